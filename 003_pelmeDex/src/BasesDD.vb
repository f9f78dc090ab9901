#Region "Declarativos"

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.Odbc
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data

#End Region   'Declarativos

Public Class BasesDD
	Private clnCampos As New Collection
	Public Structure Campos
		Public Campo As String
		Public Valor As String
		Public Tipo As OdbcType
	End Structure

	Private mvarcRuta As String  'copia local
	Private mvarcPuerto As Integer  'copia local
	Private mvarcUsuario As String  'copia local
	Private mvarcPassword As String  'copia local
	Private mvarcMiBase As String  'copia local
	Private mvArchivoBandera As String = Space(0)

	Public WriteOnly Property ArchivoBandera() As String
		Set(ByVal Value As String)
			mvArchivoBandera = Value
		End Set
	End Property

	Public Property cMiBase() As String
		Get
			'se usa cuando se pasa una propiedad, en el lado derecho de una asignación.
			'Syntaxis: Debug.Print X.cMiBase
			cMiBase = mvarcMiBase
		End Get
		Set(ByVal Value As String)
			'se usa cuando se asigna un valor a la propiedad, en el lado izquierdo de una asignación.
			'Syntaxis: X.cMiBase = 5
			mvarcMiBase = Value
		End Set
	End Property

	Public Property cPassword() As String
		Get
			'se usa cuando se pasa una propiedad, en el lado derecho de una asignación.
			'Syntaxis: Debug.Print X.cPassword
			cPassword = mvarcPassword
		End Get
		Set(ByVal Value As String)
			'se usa cuando se asigna un valor a la propiedad, en el lado izquierdo de una asignación.
			'Syntaxis: X.cPassword = 5
			mvarcPassword = Value
		End Set
	End Property

	Public Property cUsuario() As String
		Get
			'se usa cuando se pasa una propiedad, en el lado derecho de una asignación.
			'Syntaxis: Debug.Print X.cUsuario
			cUsuario = mvarcUsuario
		End Get
		Set(ByVal Value As String)
			'se usa cuando se asigna un valor a la propiedad, en el lado izquierdo de una asignación.
			'Syntaxis: X.cUsuario = 5
			mvarcUsuario = Value
		End Set
	End Property

	Public Property cPuerto() As Integer
		Get
			'se usa cuando se pasa una propiedad, en el lado derecho de una asignación.
			'Syntaxis: Debug.Print X.cPuerto
			cPuerto = mvarcPuerto
		End Get
		Set(ByVal Value As Integer)
			'se usa cuando se asigna un valor a la propiedad, en el lado izquierdo de una asignación.
			'Syntaxis: X.cPuerto = 5
			mvarcPuerto = Value
		End Set
	End Property

	Public Property cRuta() As String
		Get
			'se usa cuando se pasa una propiedad, en el lado derecho de una asignación.
			'Syntaxis: Debug.Print X.cRuta
			cRuta = mvarcRuta
		End Get
		Set(ByVal Value As String)
			'se usa cuando se asigna un valor a la propiedad, en el lado izquierdo de una asignación.
			'Syntaxis: X.cRuta = 5
			mvarcRuta = Value
		End Set
	End Property

	Private Function AbrirBdD_(ByRef BD As OdbcConnection, ByVal stBdD As String, ByVal deConex As BasesDD, Optional ByVal blAvisarSiError As Boolean = True) As Boolean
		'
		'Abre una conexion con el motor de base de datos y con una base de datos en particular
		'dentro de ese motor de base de datos.
		'
		Dim blr As Boolean = True
		BD = New OdbcConnection
		BD.ConnectionString = "Dsn=myodbc3-test;" & _
			"description=Driver 3.51.27;SERVER=" & deConex.cRuta & _
		  ";" & _
		  "PORT=" & _
		  deConex.cPuerto.ToString & _
		  ";" & _
		  IIf(stBdD = Space(0), Space(0), "DATABASE=" & stBdD & ";") & _
		  "UID=" & _
		  deConex.cUsuario & _
		  ";" & "PWD=" & _
		  deConex.cPassword & ";" & _
		  "OPTION=" & _
		  CStr(&H482B)
		If SuModulo.HayArchivo_(mvArchivoBandera) Then
			MsgBox("Cadena de conexión" & vbCrLf & BD.ConnectionString)
		End If

		Try
			If BD.State = ConnectionState.Closed Then
				BD.Open()
			End If
		Catch ex As Exception
			blr = False
			If blAvisarSiError Then
				MsgBox("Ocurrió un error al tratar de conectar al servidor '" & _
				  deConex.cRuta & "'" & _
				  IIf(stBdD = Space(0), Space(0), " o a la base de datos '" & stBdD & "'") & _
				  vbCrLf & "Error: " & ex.Message, MsgBoxStyle.Critical, "Error")
			End If
		Finally
		End Try

		AbrirBdD_ = blr
	End Function

	Private Function AbrirTablaDataRow_(ByRef dtAdapter As OdbcDataAdapter, ByRef dtSet As Data.DataSet, ByRef cnn As OdbcConnection, ByVal stConsulta As String, Optional ByVal stCampos As String = "*", Optional ByRef dtRow As DataRow = Nothing, Optional ByVal blEnDataRow As Boolean = False) As Boolean
		Dim cm As New OdbcCommand
		Dim iPosSpace As Short
		Dim stSql As String
		Dim stTabla As String


		'
		'Define qué tipo de consulta es  para definir si ésta es
		'una consulta completa o incompleta
		'
		If InStr(LCase(stConsulta), "select ") = 0 Then
			'Si no tiene un Select, su definición esta incompleta
			'entonces le construyo el SQL comleto
			iPosSpace = InStr(stConsulta, Space(1))
			If iPosSpace = 0 Then
				stConsulta = LCase(stConsulta)
			Else
				stConsulta = LCase(Left(stConsulta, iPosSpace - 1)) & Mid(stConsulta, iPosSpace)
			End If
			stSql = "Select " & stCampos & " from " & stConsulta
		Else
			stSql = stConsulta
		End If
		If blEnDataRow Then
			If InStr(LCase(stSql), " limit") = 0 Then stSql = stSql & " limit 1"
		End If
		iPosSpace = InStr(LCase(stSql), "from ")
		stTabla = Mid(stSql, iPosSpace + 5)
		iPosSpace = InStr(stTabla, Space(1))
		If iPosSpace > 0 Then stTabla = Left(stTabla, iPosSpace - 1)

		dtSet.Clear()

		cm.CommandText = stSql
		cm.Connection = cnn
		dtAdapter.SelectCommand = cm

		dtAdapter.Fill(dtSet, stTabla)

		AbrirTablaDataRow_ = (dtSet.Tables(stTabla).Rows.Count > 0)

		If AbrirTablaDataRow_ Then
			Try
				dtRow = dtSet.Tables(stTabla).Rows(0)
			Catch ex As Exception
			End Try
		End If
	End Function

	Private Sub CompararTipo(ByRef Tipo As OdbcType, ByRef Valor As String, ByRef Englobador As String)
		If Tipo = OdbcType.Char Or Tipo = OdbcType.VarChar Or Tipo = OdbcType.Time Then
			Englobador = "'"
			Valor = Valor.Replace("'", """")
		ElseIf Tipo = OdbcType.Date Then
			Englobador = "'"

			If IsDate(Valor) Then
				Valor = Format(DateValue(Valor), "yyyy-MM-dd")
			Else
				Valor = "0000-00-00"
			End If
		End If

	End Sub

	Public Function AbrirBdD(ByRef BD As OdbcConnection, ByVal deConex As BasesDD, Optional ByVal stBdD As String = "", Optional ByVal blAvisarSiError As Boolean = True) As Boolean
		'
		'Abre una conexion con el motor de base de datos y con una base de datos en particular
		'dentro de ese motor de base de datos.
		'
		If stBdD = Space(0) Then
			stBdD = deConex.cMiBase
		End If
		AbrirBdD = AbrirBdD_(BD, stBdD, deConex, blAvisarSiError)
	End Function

	Public Function AbrirConexion(ByRef BD As OdbcConnection, ByVal deConex As BasesDD, Optional ByVal blAvisarSiError As Boolean = True) As Boolean
		'
		'Abre una conexion con el motor de base de datos
		'
		AbrirConexion = AbrirBdD_(BD, Space(0), deConex, blAvisarSiError)
	End Function

	Public Function AbrirConsulta(ByRef drRegis As OdbcDataReader, ByRef cnn As OdbcConnection, ByVal stConsulta As String, Optional ByVal stCampos As String = "*") As Boolean
		Dim com As New OdbcCommand
		Dim i As Short
		Dim stSql As String

		'
		'Define qué tipo de consulta es  para definir si ésta es
		'una consulta completa o incompleta
		'
		If InStr(LCase(stConsulta), "select ") = 0 Then
			'Si no tiene un Select, su definición esta incompleta
			'entonces le construyo el SQL comleto
			i = InStr(stConsulta, Space(1))
			If i = 0 Then
				stConsulta = LCase(stConsulta)
			Else
				stConsulta = LCase(Left(stConsulta, i - 1)) & Mid(stConsulta, i)
			End If
			stSql = "Select " & stCampos & " from " & stConsulta
		Else
			stSql = stConsulta
		End If
		com = New OdbcCommand(stSql, cnn)
		drRegis = com.ExecuteReader()
		AbrirConsulta = drRegis.HasRows
	End Function

	Public Function AbrirTabla(ByRef dtAdapter As OdbcDataAdapter, ByRef dtSet As Data.DataSet, ByRef cnn As OdbcConnection, ByVal stConsulta As String, Optional ByVal stCampos As String = "*", Optional ByRef dtRow As DataRow = Nothing) As Boolean
		AbrirTabla = AbrirTablaDataRow_(dtAdapter, dtSet, cnn, stConsulta, stCampos, dtRow)
	End Function

	Public Function AbrirDataRow(ByVal cnn As OdbcConnection, ByRef dtRow As DataRow, ByVal stConsulta As String, Optional ByVal stCampos As String = "*") As Boolean
		Dim dac As New OdbcDataAdapter
		Dim dst As New DataSet

		AbrirDataRow = AbrirTablaDataRow_(dac, dst, cnn, stConsulta, stCampos, dtRow, True)

		dst = Nothing
		dac = Nothing
	End Function

	Public Sub ActualizarRegistro(ByRef cnn As OdbcConnection, ByVal stTabla As String, Optional ByVal stCondicion As String = "")
		Dim cm As New OdbcCommand
		Dim Campo As Campos = Nothing
		Dim i As Short = 1
		Dim Sql As String

		cm.Connection = cnn
		Sql = "Update " & stTabla & " set "
		For Each Campo In clnCampos
			If Campo.Tipo = OdbcType.VarChar Then
				Sql = Sql & Campo.Campo & "=?"
				cm.Parameters.AddWithValue(Campo.Campo, Campo.Valor)
			Else
				Sql = Sql & Campo.Campo & "=" & Campo.Valor
			End If
			If i < clnCampos.Count Then
				Sql = Sql & ","
			End If
			i = i + 1
		Next

		If stCondicion.Trim <> Space(0) Then
			If InStr(stCondicion, "where", CompareMethod.Text) = 0 Then
				stCondicion = " where " & stCondicion
			End If
		End If

		' A condition given with its own "where" is set apart from the last value too.
		Sql = Sql & Space(1) & stCondicion
		cm.CommandText = Sql
		cm.ExecuteNonQuery()
		clnCampos = New Collection
	End Sub

	Public Sub AddNewEdit()
		clnCampos = New Collection
	End Sub

	Public Sub AgregaCampo(ByVal Campo As String, ByVal Valor As String, Optional ByVal stDelimitador As String = "'")
		Dim resu As Campos

		resu.Campo = Campo
		If stDelimitador = "'" Then
			resu.Valor = Valor & Space(0)
			resu.Tipo = OdbcType.VarChar
		Else
			resu.Valor = stDelimitador & Valor & stDelimitador
		End If
		clnCampos.Add(resu)
	End Sub

	Public Sub AgregarRegistro(ByRef cnn As OdbcConnection, ByVal stTabla As String)
		Dim cm As New OdbcCommand
		Dim Campo As Campos = Nothing
		Dim i As Short = 1
		Dim stSql, stCampos, stValores As String

		stCampos = Space(0)
		stValores = Space(0)
		cm.Connection = cnn
		stSql = "Insert into " & stTabla

		For Each Campo In clnCampos

			stCampos = stCampos & Campo.Campo
			If Campo.Tipo = OdbcType.VarChar Then
				stValores = stValores & "?"
				cm.Parameters.AddWithValue(Campo.Campo, Campo.Valor)
			Else
				stValores = stValores & Campo.Valor
			End If

			If i < clnCampos.Count Then
				stCampos = stCampos & ","
				stValores = stValores & ","
			End If
			i = i + 1
		Next

		stSql = stSql & " (" & stCampos & ") values(" & stValores & ")"
		cm.CommandText = stSql
		cm.ExecuteNonQuery()
		clnCampos = New Collection
	End Sub

	Public Function EjecutarConsulta(ByRef drRegis As OdbcDataReader, ByRef cnn As OdbcConnection, ByVal stConsulta As String) As Boolean
		'
		'Ejecuta una sentencia sql que devuelve registros
		'
		Dim cmdSql As New OdbcCommand

		cmdSql = New OdbcCommand(stConsulta, cnn)
		drRegis = cmdSql.ExecuteReader()

		EjecutarConsulta = drRegis.HasRows
	End Function

	Public Function EjecutarSQL(ByVal deBdD As BasesDD, ByVal stSQL As String, Optional ByVal blEnBaseDeDatos As Boolean = True) As Boolean
		'
		'Ejecuta una sentencia sql que NO devuelve registros:Update,Alter,Insert,Delete,Drop MiBD,CreateIndex
		'
		Dim Resu As Boolean
		Dim cmdSql As New OdbcCommand
		Dim BdD As New OdbcConnection
		Dim blAbrioBdD As Boolean = False

		blAbrioBdD = AbrirBdD_(BdD, IIf(blEnBaseDeDatos, deBdD.cMiBase, Space(0)), deBdD, False)

		If blAbrioBdD Then

			With cmdSql
				.Connection = BdD
				.CommandText = stSQL
				Try
					.ExecuteNonQuery()
					Resu = True
				Catch ex As Exception
					Resu = False
				End Try


			End With
			BdD.Close()
		End If

		EjecutarSQL = Resu
	End Function

	Public Function FuncionSQL(ByRef cnn As OdbcConnection, ByVal stConsulta As String, ByVal stFuncionYcampos As String) As Object
		Dim cmd As New OdbcCommand

		cmd = New OdbcCommand("Select " & stFuncionYcampos & " from " & stConsulta, cnn)
		FuncionSQL = cmd.ExecuteScalar & Space(0)
	End Function

	Public Function GrabaDato(ByVal sDato As String, ByVal vValor As Object, ByRef BdD As OdbcConnection, Optional ByVal stTabla As String = "configuracion") As String
		'Graba elcontenido de un Dato en configuracion
		Dim cm As New OdbcCommand
		Dim sSql As String = Space(0)
		Dim dr As OdbcDataReader
		Dim stTipo As String


		cm.Connection = BdD
		cm.CommandText = "Select * from " & stTabla & " where Dato=?"
		cm.Parameters.AddWithValue("Dato", sDato & Space(0))
		dr = cm.ExecuteReader
		If dr.Read Then

			sSql = "Update " & stTabla & " set Contenido="

			stTipo = UCase(dr.Item("Tipo").ToString)
			cm.Parameters.Clear()

			If stTipo = "C" Or stTipo = "B" Or stTipo = "S" Or stTipo = "T" Then
				'Caracter
				sSql += "?"
				cm.Parameters.AddWithValue("Contenido", vValor & Space(0))

			ElseIf stTipo = "N" Then
				'Numérico
				sSql += "?"
				cm.Parameters.AddWithValue("Contenido", CStr(vValor))

			ElseIf stTipo = "F" Or stTipo = "D" Then
				'Fecha
				If IsDate(vValor) Then
					sSql = sSql & "'" & Format(vValor, "yyyy-MM-dd") & "'"
				Else
					sSql += "'0000-00-00'"
				End If
			ElseIf stTipo = "L" Then
				'Lógico
				sSql += IIf(CBool(vValor), "1", "0")

			End If

			sSql += " where Dato=?"
			cm.Parameters.AddWithValue("Dato", sDato & Space(0))
			dr.Close()
			cm.CommandText = sSql
			cm.ExecuteNonQuery()
		Else
			dr.Close()
		End If

		cm = Nothing
		GrabaDato = sSql
	End Function

	Public Function HayBaseDD(ByRef BD As OdbcConnection, ByVal stBaseDD As String) As Boolean
		Dim cm As New OdbcCommand
		Dim dr As OdbcDataReader
		Dim resu As Boolean = False

		cm = New OdbcCommand("Show databases", BD)
		dr = cm.ExecuteReader
		While dr.Read
			If LCase(dr.Item(0).ToString) = LCase(stBaseDD) Then
				resu = True
				Exit While
			End If
		End While
		dr.Close()

		HayBaseDD = resu
	End Function

	Public Function HayTabla(ByRef BD As OdbcConnection, ByVal stTabla As String) As Boolean
		Dim cm As New OdbcCommand
		Dim dr As OdbcDataReader
		Dim resu As Boolean = False

		cm = New OdbcCommand("Show tables", BD)
		dr = cm.ExecuteReader
		While dr.Read
			If LCase(dr.Item(0).ToString) = LCase(stTabla) Then
				resu = True
				Exit While
			End If
		End While
		dr.Close()
		HayTabla = resu
	End Function

	Public Sub IniciaDato(ByVal sDato As String, ByVal vValor As Object, ByVal stTipo As String, ByVal stComentario As String, ByRef BdD As OdbcConnection, Optional ByVal stTabla As String = "configuracion")
		'Graba un valor en un campo de texto de Configuracion
		Dim cm As New OdbcCommand
		Dim sSql As String = Space(0)
		Dim dr As OdbcDataReader

		cm.Connection = BdD
		cm.CommandText = "Select * from " & stTabla & " where Dato=?"
		cm.Parameters.AddWithValue("Dato", sDato & Space(0))
		dr = cm.ExecuteReader
		If Not dr.Read Then
			cm.Parameters.Clear()
			stTipo = stTipo.ToUpper
			sSql = "Insert into " & stTabla & " (Dato,Contenido,Tipo,Comentario) Values(?,"
			cm.Parameters.AddWithValue("Dato", sDato.ToUpper)
			If stTipo = "C" Or stTipo = "B" Or stTipo = "S" Or stTipo = "T" Then
				sSql += "?"
				cm.Parameters.AddWithValue("Contenido", vValor & Space(0))
			ElseIf stTipo = "N" Then
				sSql += "?"
				cm.Parameters.AddWithValue("Contenido", CStr(vValor))
			ElseIf stTipo = "F" Or stTipo = "D" Then
				If IsDate(vValor) Then
					sSql = sSql & "'" & Format(vValor, "yyyy-MM-dd") & "'"
				Else
					sSql += "'0000-00-00'"
				End If
			ElseIf stTipo = "L" Then
				sSql += IIf(CBool(vValor), "1", "0")
			End If
			sSql = sSql & ",?,?)"
			cm.Parameters.AddWithValue("Tipo", stTipo)
			cm.Parameters.AddWithValue("Comentario", stComentario & Space(0))
			dr.Close()
			cm.CommandText = sSql
			cm.ExecuteNonQuery()
		Else
			dr.Close()
		End If

		cm = Nothing
	End Sub

	Public Function LastId(ByRef cnn As OdbcConnection, ByVal stTabla As String, Optional ByVal stCampo As String = "Id") As Long
		Dim dr As OdbcDataReader = Nothing
		Dim id As Long = 0

		If AbrirConsulta(dr, cnn, "Select " & stCampo & " from " & stTabla & " where " & stCampo & "=last_insert_id()") Then
			id = dr.Item(0)
		End If

		dr.Close()
		LastId = id
	End Function

	Public Function LastRec(ByRef cnn As OdbcConnection, ByVal stConsulta As String) As Integer
		Dim dr As OdbcDataReader = Nothing

		If AbrirConsulta(dr, cnn, "Select count(*) from " & stConsulta) Then
			LastRec = dr.Item(0)
		End If

		dr.Close()
	End Function

	Public Function LeeDato(ByVal sDato As String, ByRef BdD As OdbcConnection, Optional ByVal stTablaSiNoEsConfig As String = "configuracion") As Object
		'Devuelve el contenido de un campo de texto
		Dim cm As New OdbcCommand
		Dim dr As OdbcDataReader
		Dim stTipo As String

		LeeDato = Space(0)
		cm.Connection = BdD
		cm.CommandText = "Select * from " & stTablaSiNoEsConfig & " where Dato=?"
		cm.Parameters.AddWithValue("Dato", sDato & Space(0))
		dr = cm.ExecuteReader
		If dr.Read Then
			stTipo = UCase(dr.Item("Tipo").ToString)
			If stTipo = "C" Or stTipo = "S" Or stTipo = "T" Then
				'Caracter.Contemplo grabar los datos en el tipo S.
				LeeDato = dr.Item("Contenido").ToString
			ElseIf stTipo = "N" Then
				'Numérico
				LeeDato = jlVal_(dr.Item("Contenido").ToString)
			ElseIf stTipo = "F" Or stTipo = "D" Then
				'Fecha
				If IsDate(dr.Item("Contenido").ToString & Space(0)) Then
					LeeDato = DateValue(dr.Item("Contenido").ToString)
				Else
					LeeDato = Space(0)
				End If
			ElseIf stTipo = "B" Or stTipo = "L" Then
				'Lógico
				LeeDato = (jlVal_(dr.Item("Contenido").ToString) <> 0)
			End If
		Else
			LeeDato = False
		End If

		dr.Close()
		cm = Nothing

	End Function

	Public Function Sum(ByRef cnn As OdbcConnection, ByVal stConsulta As String, ByVal stCampos As String) As Double
		Dim dr As OdbcDataReader = Nothing

		If AbrirConsulta(dr, cnn, "Select sum(" & stCampos & ") from " & stConsulta) Then
			Sum = jlVal_(dr.Item(0).ToString)
		End If

		dr.Close()

	End Function
End Class
