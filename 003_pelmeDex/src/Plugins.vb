Imports System.Data.Odbc

Public Class Plugins
    Const LOSPLUGINS As Short = 1000

    ''' <summary>
    ''' License this instance works with. HayRegistro overwrites it with the value read from the
    ''' database. PluginsComprados uses it inside the decode key and to check the first six decoded
    ''' characters.
    ''' </summary>
    Private mvLicencia As Integer = 0
    ''' <summary>
    ''' While HayArchivo_ reports true for this name, PluginsComprados shows message boxes with the
    ''' connection outcome and the resulting plugin list.
    ''' </summary>
    Private mvArchivoBandera As String = Space(0)

    Public WriteOnly Property ArchivoBandera() As String
        Set(ByVal value As String)
            mvArchivoBandera = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before PluginsComprados runs, because that method's decode key is built from
    ''' this license.
    ''' </summary>
    Public WriteOnly Property Licencia() As Integer
        Set(ByVal value As Integer)
            mvLicencia = value
        End Set
    End Property

    'stArchivoIni es el archivo necesario para hacer la conexion con la bd
    Private Function HayRegistro( _
    ByRef deBaseDD As BasesDD, _
    ByVal inPlugin As Integer, _
    ByVal cElINI As String, _
    ByVal frmConex As Object) As Byte
        ' INI section from which every connection setting below is read.
        Dim Dato As String = "Conexión"
        Dim cCn As OdbcConnection
        Dim deIni As DeINIs
        Dim Correcto As Byte = 0

        deIni = New DeINIs
        cCn = New OdbcConnection
        'vemos si existe el rastro
        While True
            ' Correcto records the stage being tried (1 is the connection, 2 is the plugin check)
            ' and goes back to 0 when that stage succeeds. The loop only exits after a successful
            ' connection, and the INI is reread on every pass.
            Correcto = 1
            deBaseDD.cPuerto = deIni.LeerInicialesDelIni(Dato, "Puerto", 3306, cElINI) 'cPuerto
            ' The default is encoded before being passed, so that decoding gives "DATO VACIO"
            ' back; the next line turns that into an empty password. The user and server defaults
            ' make the same round trip.
            deBaseDD.cPassword = SuModulo.DEncriptar(deIni.LeerInicialesDelIni(Dato, "Contraseña", SuModulo.DEncriptar("DATO VACIO", True), cElINI), False) 'cPassword
            If deBaseDD.cPassword = "DATO VACIO" Then deBaseDD.cPassword = Space(0)
            deBaseDD.cUsuario = SuModulo.DEncriptar(deIni.LeerInicialesDelIni(Dato, "Usuario", SuModulo.DEncriptar("root", True), cElINI), False) 'cUsuario
            deBaseDD.cRuta = SuModulo.DEncriptar(deIni.LeerInicialesDelIni(Dato, "Servidor", SuModulo.DEncriptar("localhost", True), cElINI), False) 'cRuta
            deBaseDD.cMiBase = deIni.LeerInicialesDelIni(Dato, "Base de datos a usar", "datos1", cElINI)
            ' This connection is only a test and is closed at once. Later methods open their own
            ' connections from the fields filled in here.
            If deBaseDD.AbrirBdD(cCn, deBaseDD, deBaseDD.cMiBase, False) Then
                Correcto = 0
                cCn.Close()
                Exit While
            Else
                ' frmConex is late bound, so any form that exposes blEntrando and ShowDialog fits.
                ' After the dialog closes, the loop retries.
                frmConex.blEntrando = True
                frmConex.ShowDialog()
            End If
        End While

        ' The license is read only after a connection works, because it is stored in the database.
        mvLicencia = LicenciaDePlugins(deBaseDD)

        ' -9 is the default inPlugin of LeerDeConexion and skips the plugin check, so only the
        ' connection is validated.
        If inPlugin <> -9 Then
            While True
                Correcto = 2
                ' PluginComprado shows its own alert on failure, then the dialog is offered and
                ' the check repeats.
                If PluginComprado(inPlugin, mvLicencia, deBaseDD) Then
                    Correcto = 0
                    Exit While
                Else
                    frmConex.blEntrando = True
                    frmConex.ShowDialog()
                End If
            End While
        End If
        HayRegistro = Correcto

    End Function


    'blEntra valdrá siempre TRUE a menos que no se pueda conectar en este momento.
    'Devolviendo False sin importar el caso.
    Public Function LeerDeConexion( _
    ByRef deBaseDD As BasesDD, _
    ByVal stArchivoIni As String, _
    ByVal frmConex As Object, _
    Optional ByVal inPlugin As Integer = -9) As Object
        Dim cCuantoHay As Integer
        Dim blEntra As Object = True

        'Una vez validada las conexiones y plugins, hacemos la conexión
        deBaseDD.cPuerto = 0
        ' Clears the previous connection details. HayRegistro then refills every field from the
        ' INI or from its defaults.
        deBaseDD.cPassword = Space(0)
        deBaseDD.cUsuario = Space(0)
        deBaseDD.cRuta = Space(0)
        'Como es posible ocupar una base de datos distinta a generalpuntozero se deberá utilizar el String stArchivoIni
        'para obtener el nombre de la base de datos a usar
        cCuantoHay = HayRegistro(deBaseDD, inPlugin, stArchivoIni, frmConex)
        If cCuantoHay <> 0 Then
            blEntra = False
        End If
        LeerDeConexion = blEntra
    End Function

    ''' <summary>
    ''' Returns 0 when the database or the REGISTRO row can't be read. Otherwise it returns the
    ''' number held in characters 31 to 36 of the decoded value.
    ''' </summary>
    Public Function LicenciaDePlugins(ByVal deBaseDD As BasesDD) As Long
        Dim cCnBase As OdbcConnection
        Dim cDaBase As OdbcDataAdapter
        Dim cDsBase As DataSet

        cDaBase = New OdbcDataAdapter
        cDsBase = New DataSet
        Dim cDrBase As DataRow
        cDrBase = Nothing
        Dim cDatos As String

        cCnBase = New OdbcConnection
        Dim cLicencia As String
        LicenciaDePlugins = 0L
        If deBaseDD.AbrirBdD(cCnBase, deBaseDD, "generalpuntozero", False) Then
            If deBaseDD.AbrirTabla(cDaBase, cDsBase, cCnBase, "paneldecontrol where Dato='REGISTRO'", _
               "Cast(DeCode(Agregado,'333') as char) as Licencia", cDrBase) Then
                cDatos = cDrBase.Item(0).ToString
                ' Mid is 1-based, so this takes six characters starting at the 31st. A shorter
                ' value yields fewer characters or none.
                cLicencia = Mid(cDatos, 31, 6)
                LicenciaDePlugins = jlVal_(cLicencia)
            End If
            cCnBase.Close()
        End If
    End Function

    ''' <summary>
    ''' Saves a plugin's connection settings for a license in the remote plugins_conexiones table.
    ''' It writes only when the row is missing or one of its five settings differs.
    ''' </summary>
    Public Sub PluginConexiones(ByVal shPlugin As Short, ByVal inLicencia As Integer, ByVal stRuta As String, ByVal stBaseDeDatos As String, _
    ByVal stUsuario As String, ByVal stPassword As String, ByVal shPuerto As Short)
        Dim cnOdbc As Odbc.OdbcConnection = Nothing
        Dim dbL As New BasesDD
        With dbL
            .cMiBase = "base_remota"
            ' The server comes from application settings and the other values are fixed, so the
            ' caller's connection is not used.
            .cRuta = My.Settings.ServidorPlugins
            .cUsuario = "usuario_plugins"
            .cPassword = "<PASSWORD>"
            .cPuerto = 3306

            If .AbrirBdD(cnOdbc, dbL, .cMiBase, True) Then
                Dim drCursor As DataRow = Nothing
                Dim blHayCambios As Boolean = False
                ' True when a row for this plugin and license already exists, with drCursor
                ' holding that row for comparison.
                Dim blHayQueGrabar As Boolean = .AbrirDataRow(cnOdbc, drCursor, "plugins_conexiones WHERE Plugin=" & shPlugin.ToString & " AND Licencia=" & inLicencia.ToString & " LIMIT 1", "*")
                If blHayQueGrabar Then
                    ' Each later comparison runs only while no difference has been found, so the
                    ' first mismatch ends the checks.
                    blHayCambios = (drCursor("Ruta") <> stRuta)
                    If Not blHayCambios Then blHayCambios = (drCursor("BaseDeDatos") <> stBaseDeDatos)
                    If Not blHayCambios Then blHayCambios = (drCursor("Usuario") <> stUsuario)
                    If Not blHayCambios Then blHayCambios = (drCursor("Password") <> stPassword)
                    If Not blHayCambios Then blHayCambios = (drCursor("Puerto") <> shPuerto)
                End If

                If Not blHayQueGrabar Or blHayCambios Then
                    If Not blHayQueGrabar Then
                        ' Plugin and Licencia are added only for a new row, because an update
                        ' finds the row by these two values.
                        .AgregaCampo("Plugin", shPlugin, "'")
                        .AgregaCampo("Licencia", inLicencia, "'")
                    End If

                    .AgregaCampo("Ruta", stRuta, "'")
                    .AgregaCampo("BaseDeDatos", stBaseDeDatos, "'")
                    .AgregaCampo("Usuario", stUsuario, "'")
                    .AgregaCampo("Password", stPassword, "'")
                    .AgregaCampo("Puerto", shPuerto, "'")

                    ' The fields queued by AgregaCampo become an insert for a new row, or an
                    ' update of the matching one.
                    If Not blHayQueGrabar Then
                        .AgregarRegistro(cnOdbc, "plugins_conexiones")
                    Else
                        .ActualizarRegistro(cnOdbc, "plugins_conexiones", "Plugin=" & shPlugin.ToString & " AND Licencia=" & inLicencia.ToString)
                    End If
                End If
                cnOdbc.Close()
            End If
        End With
        dbL = Nothing
    End Sub

    ''' <summary>
    ''' A new Plugins instance takes the given license as its decode key, leaving this instance's
    ''' license unchanged.
    ''' </summary>
    Public Function PluginComprado(ByVal inPlugin As Integer, ByVal lnLicencia As Long, ByVal deBaseDD As BasesDD) As Boolean
        Dim plMaestro As New Plugins

        plMaestro.Licencia = lnLicencia
        ' The list holds one S or N per plugin number, starting at position 1. With "NNSN", plugin
        ' 3 gives True and plugin 4 gives False. A number past the end reads an empty string and
        ' gives False.
        PluginComprado = plMaestro.PluginCorrecto(PluginsComprados(deBaseDD), inPlugin)
        If Not PluginComprado Then
            MsgBox("Este programa no fue adquirido para la licencia " & lnLicencia & " de PuntoZero Premium", _
            MsgBoxStyle.Critical, "Alerta")
        End If
        plMaestro = Nothing
    End Function

    ''' <summary>
    ''' Starts from LOSPLUGINS "N" characters, meaning nothing bought. That list is returned
    ''' unchanged when the connection, the LDPIC row or the license check fails.
    ''' </summary>
    Public Function PluginsComprados(ByVal deBdD As BasesDD) As String
        Dim cnOdbc As OdbcConnection
        Dim daGConf As New OdbcDataAdapter
        Dim dsGConf As New DataSet
        Dim drGConf As DataRow = Nothing


        Dim Datos As String
        Dim stPluginsComprados As String
        Dim ListaPlugin As String
        cnOdbc = New OdbcConnection
        ListaPlugin = New String("N"c, LOSPLUGINS)
        stPluginsComprados = ListaPlugin

        If deBdD.AbrirBdD(cnOdbc, deBdD, "generalpuntozero", True) Then
            If HayArchivo_(mvArchivoBandera) Then
                MsgBox("Sí conectó a la base de datos")
            End If
            ' The decode key embeds mvLicencia, so Licencia must be set first. The decoded text is
            ' then checked against that same license.
            If deBdD.AbrirTabla(daGConf, dsGConf, cnOdbc, "configuracion where Dato='LDPIC'", _
               "Cast(Decode(Agregado,'P" & mvLicencia & "ZP') as char) as Plugins", drGConf) Then

                Datos = drGConf.Item(0).ToString
                ' The decoded value starts with a six-character license. For license 42,
                ' "000042SNS" passes because Val gives 42, and the list becomes "SNS", so plugins
                ' 1 and 3 count as bought.
                If Val(Left(Datos, 6)) = mvLicencia Then
                    stPluginsComprados = Mid(Datos, 7)
                Else
                    stPluginsComprados = ListaPlugin
                End If
            End If
            If HayArchivo_(mvArchivoBandera) Then
                MsgBox(stPluginsComprados)
            End If
            cnOdbc.Close()
        ElseIf HayArchivo_(mvArchivoBandera) Then
            MsgBox("No conectó a la base de datos")
        End If
        PluginsComprados = stPluginsComprados
    End Function

    'Cotejamos si el plugin con PlugIn está en la lista de plugins ligado a la licencia
    Public Function PluginCorrecto(ByRef stListaPlugIns As String, ByRef inPlugIn As Short) As Boolean
        'Si la letra en la posicion de Plugin es S, entonces está el plugin, de lo contrario no está.
        Return (Mid(stListaPlugIns.ToUpper, inPlugIn, 1) = "S")
    End Function
End Class
