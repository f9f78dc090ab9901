''' <summary>
''' Startup MDI parent form for the medical records program. Load builds the settings path and the
''' application-wide values in cApp, reads the local connection through the plugin helper, and then
''' connects to the cloud database. Once connected, it creates the tables, passes the cloud
''' connection values to the plugins and uploads any pending files. Shown opens the login dialog
''' once and ends the program if no user was set. Each toolbar button opens its child form only
''' after Accede grants access. Load must run before ConectaAlaNube and SiSubeAlgo, because both
''' depend on the paths it sets in cApp.
''' </summary>
Public Class frmInicial
    ''' <summary>
    ''' Load sets this to True and the first Shown clears it, so the login dialog is shown only
    ''' once.
    ''' </summary>
    Private blEntrando As Boolean

#Region "Conecta a la nube"

    Private Function ConectaAlaNube() As Boolean
        Dim stSeccionNube As String
        Dim deIni As pelmeDex.DeINIs
        Dim laCripto As pelmeDex.Criptografia
        Dim lbConectoNube As Boolean

        stSeccionNube = "Conexión a la nube"
        deIni = New pelmeDex.DeINIs
        laCripto = New pelmeDex.Criptografia
        lbConectoNube = False

        'Checamos la clave de la Farmacia
        Dim ClaveFarmacia As String

        ' The key is cut to two characters and written back only when it changed. For example, a
        ' stored "123" becomes "12" and is saved, while " 05 " trims to "05" and is left as it is.
        ' A missing key gives "00".
        ClaveFarmacia = deIni.LeerInicialesDelIni("Identificación farmacia", "Clave", "00", cApp.cElINI).Trim
        cApp.cClaveFarmacia = vbLeft(ClaveFarmacia, 2)

        If ClaveFarmacia <> cApp.cClaveFarmacia Then deIni.EscribeIni("Identificación farmacia", "Clave", cApp.cClaveFarmacia, cApp.cElINI)

        ' The loop is left only after the server connection and the database open both succeed, so
        ' this function returns True whenever it returns. When either fails, the connection dialog
        ' lets the user change the settings, which are read again on the next pass.
        Do While True
            ' Every value is read again on each pass, so changes saved by the connection dialog
            ' take effect on the next try. The port defaults to 3306.
            deNube.cPuerto = CInt(deIni.LeerInicialesDelIni(stSeccionNube, "Puerto", 3306.ToString, cApp.cElINI))

            ' The password is stored encrypted. Its default is the encrypted marker "DATO VACIO",
            ' which decrypts back to the marker and is then turned into an empty password.
            deNube.cPassword = laCripto.Desencripta(deIni.LeerInicialesDelIni(stSeccionNube, "Contraseña", laCripto.Encripta("DATO VACIO"), cApp.cElINI))
            If deNube.cPassword = "DATO VACIO" Then deNube.cPassword = Space(0)

            ' The user and server are also stored encrypted, with defaults of root and localhost.
            ' The database name on the next line is stored in plain text.
            deNube.cUsuario = laCripto.Desencripta(deIni.LeerInicialesDelIni(stSeccionNube, "Usuario", laCripto.Encripta("root"), cApp.cElINI))
            deNube.cRuta = laCripto.Desencripta(deIni.LeerInicialesDelIni(stSeccionNube, "Servidor", laCripto.Encripta("localhost"), cApp.cElINI))

            deNube.cMiBase = deIni.LeerInicialesDelIni(stSeccionNube, "Base de datos a usar", "expedientespzp", cApp.cElINI)

            If deNube.AbrirConexion(cApp.cnnNube, deNube, False) Then

                'Debemos de crear la base de datos en caso de que no exista
                'Lo haremos en este momento antes de conectarnos

                deNube.EjecutarSQL(deNube, "CREATE DATABASE IF NOT EXISTS `" & Replace(deNube.cMiBase, "`", "``") & "`", False)

                ' The database is created before it is opened by name. Any backticks in the name
                ' are doubled so it stays a single quoted identifier. If the open fails, the
                ' dialog is shown and GoTo jumps to the Loop line, which starts the next pass.
                If Not AbrirBDnube(False) Then
                    frmConexionNube.blEntrando = True
                    frmConexionNube.ShowDialog()
                    GoTo DeNuevo
                End If
                ' This is the only place the flag becomes True.
                lbConectoNube = True
                Exit Do
            Else
                frmConexionNube.blEntrando = True
                frmConexionNube.ShowDialog()
            End If
DeNuevo:
        Loop

        deIni = Nothing
        laCripto = Nothing

        Return lbConectoNube

    End Function

#End Region

    Private Sub frmInicial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ElPath As String
        Dim lasPlug As pelmeDex.Plugins
        Dim lasTablas As clsTablas

        ElPath = My.Application.Info.DirectoryPath
        lasPlug = New pelmeDex.Plugins
        lasTablas = New clsTablas

        blEntrando = True

        ' ChDrive runs only when the path does not start with "\", so a network path skips the
        ' drive change.
        ChDir(ElPath)
        If vbLeft(ElPath, 1) <> "\" Then
            ChDrive(ElPath)
        End If
        ' A trailing backslash is added so that file names can be joined directly to the path.
        If vbRight(ElPath, 1) <> "\" Then
            ElPath = ElPath & "\"
        End If

        ' The INI and help files are named after the assembly and kept in the program folder.
        cApp.cElINI = ElPath & My.Application.Info.AssemblyName & ".ini"
        cApp.cDeAyuda = ElPath & My.Application.Info.AssemblyName & ".txt"

        cApp.cNumeroPlugIn = 57

        cApp.VersionPrograma = "   v " & My.Application.Info.Version.Major & "." & _
                                         My.Application.Info.Version.Minor & "." & _
                                         My.Application.Info.Version.Build & "." & _
                                         My.Application.Info.Version.Revision

        cApp.VersionTablas = 1
        cApp.cFormatoFechaEd = "dd/MM/yy"
        cApp.cFormatoFechaLe = "dd/MMM/yyyy"
        cApp.cMascaraFecha = "00/00/0000"
        cApp.cPlantillaFecha = "yyyy-MM-dd"

        Me.Text = Trim(Me.Text) & cApp.VersionPrograma

        ' If the local connection cannot be read, the program ends at once.
        If Not lasPlug.LeerDeConexion(deBdD, cApp.cElINI, frmDatosDeConexion, cApp.cNumeroPlugIn) Then
            End
        Else
            ' The cloud values are cleared here and then filled from the INI by ConectaAlaNube.
            deNube.cPuerto = 0
            deNube.cPassword = Space(0)
            deNube.cUsuario = Space(0)
            deNube.cRuta = Space(0)

            If ConectaAlaNube() Then
                lasTablas.CrearTablas()
                ' The plugins receive the cloud connection that ConectaAlaNube loaded. The port is
                ' narrowed to Short.
                lasPlug.PluginConexiones(CShort(cApp.cNumeroPlugIn), CInt(lasPlug.LicenciaDePlugins(deBdD)), deNube.cRuta, deNube.cMiBase, deNube.cUsuario, deNube.cPassword, CShort(deNube.cPuerto))

                'Subimos todo lo que esté en la carpeta ParaSubir
                SiSubeAlgo()

            Else
                End
            End If
        End If

        lasTablas = Nothing
        lasPlug = Nothing

    End Sub

    Private Sub frmInicial_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        If blEntrando Then
            blEntrando = False
            pbUsers.Usuario = Space(0)
            frmLogin.ShowDialog()
            ' The login form must set pbUsers.Usuario. If it is still empty, for example because
            ' login was cancelled, the program beeps and ends.
            If pbUsers.Usuario = Space(0) Then
                Beep()
                End
            End If
        End If

    End Sub

    ''' <summary>
    ''' The child form opens inside this MDI window only when Accede(1, True) allows it.
    ''' </summary>
    Private Sub tlsConsultas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsConsultas.Click
        'Comprobamos que tenga acceso a estas pantallas
        If Accede(1, True) Then
            frmConsulta.MdiParent = Me
            frmConsulta.Show()
        End If
    End Sub

    ''' <summary>
    ''' Also sets cApp.cRutaRPTs and creates the ParaRPTs folder if needed, so it must run before
    ''' that path is used.
    ''' </summary>
    Private Sub SiSubeAlgo()
        Dim deArchivos As pelmeDex.Archivos
        Dim elArchivo As String
        Dim laRuta As String

        deArchivos = New pelmeDex.Archivos

        laRuta = My.Application.Info.DirectoryPath

        If vbRight(laRuta, 1) <> "\" Then
            laRuta = laRuta & "\"
        End If

        'Este directorio es para los RPT++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        cApp.cRutaRPTs = laRuta & "ParaRPTs"

        If Not deArchivos.HayCarpeta(cApp.cRutaRPTs) Then
            MkDir(cApp.cRutaRPTs)
        End If
        cApp.cRutaRPTs = cApp.cRutaRPTs & "\"
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        laRuta = laRuta & "ParaSubir"

        If Not deArchivos.HayCarpeta(laRuta) Then
            MkDir(laRuta)
        End If

        laRuta = laRuta & "\"

        ' Dir lists normal files in ParaSubir. Calling Dir() with no arguments continues the same
        ' listing until no names remain.
        elArchivo = Dir(laRuta & "*.*", FileAttribute.Normal)

        Do While elArchivo <> Space(0)
            GuardarArchivo(laRuta & elArchivo)
            ' Each file is deleted right after GuardarArchivo, so it is not uploaded again on the
            ' next start.
            deArchivos.BorrarArchivo(laRuta & elArchivo)
            elArchivo = Dir()
        Loop

        deArchivos = Nothing

    End Sub

    ''' <summary>
    ''' The user catalog opens as an MDI child only when Accede(2, True) allows it.
    ''' </summary>
    Private Sub tlsCatUsuarios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsCatUsuarios.Click
        'Comprobamos que tenga acceso a estas pantallas
        If Accede(2, True) Then
            abcUsuarios.MdiParent = Me
            abcUsuarios.Show()
        End If
    End Sub
End Class
