' Holds the state shared across the application and the helpers that use it: the settings record
' cApp, the signed-in user pbUsers, and two BasesDD handles for the local and cloud ODBC
' databases. Cloud helpers open cnnNube through AbrirBDnube, work on the archivos table, and close
' the connection through CierraConexion before returning. Form position and size are kept in the
' INI file named by cApp.cElINI, keyed by each form's Name. cApp and pbUsers must be filled before
' any of these helpers run.
Imports pelmeDex

Module Modulo

    ''' <summary>
    ''' cnnBdD and cnnNube are the connections the two Abrir functions hand to BasesDD. cRutaRPTs is
    ''' joined directly to a file name in ExtraerArchivo, so it needs its own trailing separator.
    ''' </summary>
    Friend Structure Datos
        Dim cElINI As String
        Dim cDeAyuda As String
        Dim cNumeroPlugIn As Integer
        Dim VersionPrograma As String
        Dim cnnBdD As System.Data.Odbc.OdbcConnection
        Dim cnnNube As System.Data.Odbc.OdbcConnection
        Dim VersionTablas As Byte

        Dim cClaveFarmacia As String
        Dim cFormatoFechaEd As String  'formato extendido (FECHA COMPLETA)
        Dim cFormatoFechaLe As String  'formato legível (INICIO DE LAS CADENAS)
        Dim cPlantillaFecha As String  'dd/mmm/yyyy
        Dim cMascaraFecha As String
        Dim cRutaRPTs As String

    End Structure

    ''' <summary>
    ''' Modulos holds one character per access number, and "S" grants that access. Accede and
    ''' clsDeModulos read it by 1-based position.
    ''' </summary>
    Friend Structure Usuarios
        Dim Usuario As String
        Dim Nombre As String
        Dim Password As String
        Dim Modulos As String
        Dim IdUsuario As Integer
        Dim Cedula As String
    End Structure

    ''' <summary>
    ''' Access flags of the user actions, numbered as clsTablas seeds them in modulos.
    ''' </summary>
    Public Enum AccesoA As Short
        ''' <summary>
        ''' Each value is a 1-based position in pbUsers.Modulos, so Eliminar reads the fifth
        ''' character.
        ''' </summary>
        Crear = 3
        Editar = 4
        Eliminar = 5
        Modulos = 6
        Buscar = 7
    End Enum

    ''' <summary>
    ''' Shared by every caller. The cloud helpers close cnnNube after each use rather than keeping
    ''' it open.
    ''' </summary>
    Public deBdD As New BasesDD
    Public deNube As New BasesDD

    Public cApp As Datos
    Public pbUsers As Usuarios

    ''' <summary>
    ''' Returns whatever AbrirBdD reports, and callers query only when it is True. blAvisarSiError
    ''' is passed through unchanged.
    ''' </summary>
    Public Function AbrirBDnube(Optional ByVal blAvisarSiError As Boolean = True) As Boolean
        Return deNube.AbrirBdD(cApp.cnnNube, deNube, "", blAvisarSiError)
    End Function
    Public Function AbrirBDpzp(Optional ByVal blAvisarSiError As Boolean = True) As Boolean
        Return deBdD.AbrirBdD(cApp.cnnBdD, deBdD, "", blAvisarSiError)
    End Function
    ''' <summary>
    ''' Mid$ is 1-based, and a position past the end yields an empty string, which means no access.
    ''' For example, with Modulos "NNsS", positions 3 and 4 both grant access, because ToUpper also
    ''' accepts a lowercase "s", while position 9 does not.
    ''' </summary>
    Public Function Accede(ByVal inModulo As Short, Optional ByVal blAvisarSiNoAccede As Boolean = False)
        Accede = (Mid$(pbUsers.Modulos, inModulo, 1).ToUpper = "S")
        If blAvisarSiNoAccede And Not Accede Then
            MsgBox("Sus atributos como usuario no le permiten entrar a este módulo, o realizar la acción requerida", MsgBoxStyle.Exclamation, "ALerta")
        End If
    End Function
    ''' <summary>
    ''' CompareMethod.Text makes the match ignore case and replaces every occurrence, so "Borrar
    ''' xxx" with "la cita" gives "Borrar la cita".
    ''' </summary>
    Public Function CambXXX(ByVal stMensaje As String, ByVal stValor As String) As String
        CambXXX = Replace(stMensaje, "XXX", stValor, , , CompareMethod.Text)
    End Function
    ''' <summary>
    ''' Errors from Close are swallowed, so callers can call this unconditionally, even when opening
    ''' failed.
    ''' </summary>
    Public Sub CierraConexion(ByVal cnn As System.Data.Odbc.OdbcConnection)
        Try
            cnn.Close()
        Catch excepcion As Exception
        End Try
    End Sub
    Public Sub DoEvents()
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Public Sub EditarINI()
        Dim Ar As New Archivos
        Ar.AbreDocumento(cApp.cElINI, 0, 1)
        Ar = Nothing
    End Sub
    ''' <summary>
    ''' True only when that marker file exists at the fixed path.
    ''' </summary>
    Public Function EnVB() As Boolean
        Dim Ar As New Archivos
        EnVB = Ar.HayArchivo("C:\Trabajo\Plugins\ExpedientesMedicos\EnVB.txt")
        Ar = Nothing
    End Function
    Public Sub ExtraerArchivo(ByVal stArchivo As String)
        If AbrirBDnube() Then
            Dim Adaptador As New System.Data.Odbc.OdbcDataAdapter
            Dim dtsDatos As New System.Data.DataSet
            Dim rwsDatos As System.Data.DataRow
            ' Backslashes and single quotes are doubled so the name survives as a MySQL string
            ' literal. The name must match the stored one exactly, and GuardarArchivo stores names
            ' in lowercase.
            If deNube.AbrirTabla(Adaptador, dtsDatos, cApp.cnnNube, "archivos WHERE Archivo='" & Replace(Replace(stArchivo, "\", "\\"), "'", "''") & "' LIMIT 1", "*", Nothing) Then
                rwsDatos = dtsDatos.Tables("archivos").Rows(0)
                Dim Contenido() As Byte = rwsDatos.Item("Contenido")
                Dim lgTamaño As Long
                ' GuardarArchivo stores one extra trailing byte, and writing UBound bytes drops it
                ' again. A 10-byte file is stored as 11 bytes and written back as 10.
                lgTamaño = UBound(Contenido)
                Dim stRuta As String : stRuta = cApp.cRutaRPTs & stArchivo
                ' FileMode.Create overwrites any existing file of the same name.
                Dim fsArchivo As New System.IO.FileStream(stRuta, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                fsArchivo.Write(Contenido, 0, lgTamaño)
                fsArchivo.Close()
                fsArchivo = Nothing
                dtsDatos = Nothing
                Adaptador = Nothing
            End If
            ' Runs whether or not the row was found, so the cloud connection is not left open.
            CierraConexion(cApp.cnnNube)
        End If 'Abrir comexión con la Nube.

    End Sub 'ExtraerArchivo
    Public Sub GuardarArchivo(ByVal stArchivo As String)
        ' Names are stored in lowercase. ExtraerArchivo looks up the name exactly as it is given.
        ' The file itself is opened by its path as given, which a case-sensitive file system needs.
        Dim stNombre As String = LCase(System.IO.Path.GetFileName(stArchivo))
        With deNube
            If (AbrirBDnube()) Then
                Try
                    ' Deleting first keeps a single row per name, so the insert below replaces any
                    ' earlier copy.
                    .EjecutarSQL(deNube, "DELETE FROM archivos WHERE Archivo='" & Replace(Replace(stNombre, "\", "\\"), "'", "''") & "' LIMIT 1", True)

                    Dim dtsDatos As New System.Data.DataSet
                    Dim Adaptador As New System.Data.Odbc.OdbcDataAdapter
                    ' This only prepares the adapter's SelectCommand against cnnNube. The
                    ' OdbcCommandBuilder needs that command to generate the INSERT that Update
                    ' runs.
                    deBdD.AbrirTabla(Adaptador, dtsDatos, cApp.cnnNube, "archivos WHERE Archivo='' LIMIT 1", "*", Nothing)

                    Dim comandB As New System.Data.Odbc.OdbcCommandBuilder(Adaptador)
                    Adaptador.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
                    ' Any failure from here on, including a missing file, lands in the Catch. The
                    ' connection is still closed afterwards.
                    Dim archivo As New System.IO.FileStream(stArchivo, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Read)
                    ' The upper bound is Length, so the array holds Length+1 elements and the last
                    ' one stays zero.
                    Dim datosbin(archivo.Length) As Byte
                    archivo.Read(datosbin, 0, archivo.Length)
                    archivo.Close()
                    ' With AddWithKey, Fill brings the table's key schema, which the command
                    ' builder uses for the generated commands.
                    Adaptador.Fill(dtsDatos, "archivos")
                    Dim rwsDatos As System.Data.DataRow
                    rwsDatos = dtsDatos.Tables("archivos").NewRow
                    rwsDatos.Item("Archivo") = stNombre
                    rwsDatos.Item("Contenido") = datosbin
                    dtsDatos.Tables("archivos").Rows.Add(rwsDatos)
                    Adaptador.Update(dtsDatos, "archivos")

                    archivo = Nothing
                    comandB = Nothing
                    dtsDatos = Nothing
                    Adaptador = Nothing
                Catch excepcion As Exception
                    MsgBox(excepcion.Message)
                End Try
                ' Reached after success or after a caught error alike.
                CierraConexion(cApp.cnnNube)
            End If
        End With
    End Sub

    ''' <summary>
    ''' A minimized form is restored to Normal before its bounds are read, so the values saved are
    ''' those of a visible window. The keys sit under a section named after frm.Name.
    ''' </summary>
    Public Sub GrabaCoordenadas(ByVal frm As Form)
        Dim deIni As New DeINIs
        Dim byEstatus As Byte = 0
        byEstatus = frm.WindowState
        If byEstatus = FormWindowState.Minimized Then
            byEstatus = FormWindowState.Normal
            frm.WindowState = byEstatus
        End If
        deIni.EscribeIni(frm.Name, "Izquierda", frm.Left, cApp.cElINI)
        deIni.EscribeIni(frm.Name, "Arriba", frm.Top, cApp.cElINI)
        deIni.EscribeIni(frm.Name, "Estatus", byEstatus, cApp.cElINI)
        deIni.EscribeIni(frm.Name, "Anchura", frm.Width, cApp.cElINI)
        deIni.EscribeIni(frm.Name, "Altura", frm.Height, cApp.cElINI)
        deIni = Nothing
    End Sub
    ''' <summary>
    ''' Copies the cloud connection settings held in deNube into the current user's ODBC DSN entry
    ''' named myodbc3-test.
    ''' </summary>
    Public Sub GuardaEnODBCs()
        Dim DelReg As New pelmeDex.DelRegistro
        Dim Camino As String
        Camino = "Software\\ODBC\\ODBC.INI\\myodbc3-test"
        DelReg.GrabarCadena(Camino, "SERVER", deNube.cRuta, pelmeDex.DelRegistro.Direcs.CURRENT_USER)
        DelReg.GrabarCadena(Camino, "DATABASE", deNube.cMiBase, pelmeDex.DelRegistro.Direcs.CURRENT_USER)
        DelReg.GrabarCadena(Camino, "UID", deNube.cUsuario, pelmeDex.DelRegistro.Direcs.CURRENT_USER)
        DelReg.GrabarCadena(Camino, "PWD", deNube.cPassword, pelmeDex.DelRegistro.Direcs.CURRENT_USER)
        DelReg.GrabarCadena(Camino, "PORT", deNube.cPuerto, pelmeDex.DelRegistro.Direcs.CURRENT_USER)
        DelReg = Nothing
    End Sub
    Public Sub jlEnter(ByVal e As System.Windows.Forms.KeyPressEventArgs, Optional ByVal stPlantilla As String = "")
        Dim deControl As New pelmeDex.Controles
        deControl.jlEnter(e, stPlantilla)
        deControl = Nothing
    End Sub
    ''' <summary>
    ''' Writes the current title first, then applies saved values. Position defaults to 0,0, and
    ''' size defaults to the form's current size.
    ''' </summary>
    Public Sub LeerCoordenadas(ByVal frm As Form)
        Dim deIni As New DeINIs
        Dim byEstatus As Byte = 0

        frm.Icon = frmInicial.Icon

        deIni.EscribeIni(frm.Name, "Título", frm.Text, cApp.cElINI)

        frm.Left = deIni.LeerInicialesDelIni(frm.Name, "Izquierda", "0", cApp.cElINI)
        frm.Top = deIni.LeerInicialesDelIni(frm.Name, "Arriba", "0", cApp.cElINI)
        byEstatus = deIni.LeerInicialesDelIni(frm.Name, "Estatus", FormWindowState.Normal, cApp.cElINI)
        ' A form saved while minimized reopens as Normal rather than hidden on the taskbar.
        If byEstatus = FormWindowState.Minimized Then byEstatus = FormWindowState.Normal
        frm.WindowState = byEstatus
        frm.Width = deIni.LeerInicialesDelIni(frm.Name, "Anchura", frm.Width, cApp.cElINI)
        frm.Height = deIni.LeerInicialesDelIni(frm.Name, "Altura", frm.Height, cApp.cElINI)
        deIni = Nothing

    End Sub

    ''' <summary>
    ''' Inside a Form, Left and Right name the form's own properties, so these wrappers reach the
    ''' string functions instead.
    ''' </summary>
    Public Function vbLeft(ByVal stCadena As String, ByVal shCaracteres As Short) As String
        vbLeft = Microsoft.VisualBasic.Left(stCadena, shCaracteres)
    End Function
    Public Function vbRight(ByVal stCadena As String, ByVal shCaracteres As Short) As String
        vbRight = Microsoft.VisualBasic.Right(stCadena, shCaracteres)
    End Function
    Public Sub Sleep(ByVal Milisegundos As Short)
        System.Threading.Thread.Sleep(Milisegundos)
    End Sub
    Public Function SiOno(ByVal stPregunta As String, ByVal stTitulo As String, Optional ByVal blNoDefault As Boolean = True) As Boolean
        ' DefaultButton2 makes "No" the default, and OkOnly adds 0.
        SiOno = (MsgBox(stPregunta, MsgBoxStyle.YesNo + MsgBoxStyle.Question + IIf(blNoDefault, MsgBoxStyle.DefaultButton2, MsgBoxStyle.OkOnly), stTitulo) = MsgBoxResult.Yes)
    End Function
    Public Sub Teclas(ByVal KeyCode As Integer)
        Dim cteclas As New pelmeDex.Controles
        cteclas.Teclas(KeyCode)
        cteclas = Nothing
    End Sub
    ''' <summary>
    ''' mfgReja is late-bound, so any grid object with Row, Col, Cols, CellBackColor, Redraw and
    ''' TextMatrix works here. Even rows get LightSkyBlue and odd rows PowderBlue, so row 4 and row
    ''' 5 contrast. Redraw stays off while cells change, and Col is restored afterwards, but Row is
    ''' left at lnRenglon.
    ''' </summary>
    Public Sub PintarRenglon(ByVal mfgReja As Object, ByVal lnRenglon As Long, Optional ByVal inColInicial As Integer = 1, Optional ByVal blNumerar As Boolean = True)
        Dim inColActiva As Integer = mfgReja.Col

        mfgReja.Redraw = False
        mfgReja.Row = lnRenglon
        For a As Long = inColInicial To mfgReja.Cols - 1
            mfgReja.Col = a
            mfgReja.CellBackColor = IIf(lnRenglon Mod 2 = 0, System.Drawing.Color.LightSkyBlue, System.Drawing.Color.PowderBlue)
        Next
        ' Column 0 receives the row number itself, so row 7 shows 7.
        If blNumerar Then mfgReja.TextMatrix(lnRenglon, 0) = lnRenglon
        mfgReja.Col = inColActiva
        mfgReja.Redraw = True
    End Sub
    ''' <summary>
    ''' Twips per pixel from the VB6 compatibility library, which is 15 at 96 DPI. Multiply pixels
    ''' by it to get twips.
    ''' </summary>
    Public Function TwipsPPX() As Integer
        TwipsPPX = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsPerPixelX)
    End Function
    Public Function TwipsPPY() As Integer
        TwipsPPY = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsPerPixelY)
    End Function

End Module
