''' <summary>
''' Drives the program's start-up path against a live database server: connecting to the cloud
''' database through its dialog, building and rebuilding the table set, registering plugin
''' connections, storing uploaded report files, signing in, and gating menus by access flags. Each
''' test starts from Inicio, which points the settings at a fresh temporary INI, drops the tests'
''' database, reconnects and by default creates the tables. Results are read back through Consulta.
''' Modal dialogs the program shows are answered by Responde, which returns the titles of the forms
''' its responder answered. All tests share the cApp, deBdD, deNube and pbUsers globals and one
''' database, so test parallelization is turned off.
''' </summary>
Public Class DetrasDeLaLicenciaTests
    <Fact>
    Public Sub ConectaAlaNubeCreaLaBaseYAcortaLaClaveDeFarmacia()
        Dim deIni As New pelmeDex.DeINIs
        Dim laCripto As New pelmeDex.Criptografia
        Dim frm As frmInicial = Inicio(False)
        ' Before the connect, the key is still the default. The three-letter "ABC" written next
        ' must come back cut to two characters.
        Assert.Equal("00", cApp.cClaveFarmacia)
        deBdD.EjecutarSQL(deBdD, "DROP DATABASE " & BasePruebas, False)
        deIni.EscribeIni("Identificación farmacia", "Clave", "ABC", cApp.cElINI)
        deIni.EscribeIni("Conexión a la nube", "Servidor", laCripto.Encripta("127.0.0.2"), cApp.cElINI)
        ' The user is created on datos1, so it exists but holds no rights, and the server counts
        ' its refused logins in ACCESS_DENIED_ERRORS.
        Consulta("CREATE USER IF NOT EXISTS sinderechos@localhost", "datos1")
        deIni.EscribeIni("Conexión a la nube", "Usuario", laCripto.Encripta("sinderechos"), cApp.cElINI)
        Dim blConecto As Boolean
        Dim stNegados As String = "SELECT VARIABLE_VALUE FROM information_schema.GLOBAL_STATUS WHERE VARIABLE_NAME='ACCESS_DENIED_ERRORS'"
        Dim inNegados As Integer = CInt(Consulta(stNegados, "datos1"))

        ' ConectaAlaNube is private, so Invoca calls it through reflection while the responder
        ' below answers each dialog that it opens.
        Dim stDialogos As List(Of String) = Responde(Sub() blConecto = CBool(Invoca(frm, "ConectaAlaNube")),
            Function(frmAbierta)
                Dim frmNube As frmConexionNube = TryCast(frmAbierta, frmConexionNube)
                ' Any other modal form, or this one while its blEntrando is set, is left untouched
                ' until a later tick.
                If frmNube Is Nothing OrElse frmNube.blEntrando Then Return False
                If frmNube.txtServidor.Text = "localhost" Then frmNube.txtUsuario.Text = "root"
                frmNube.txtServidor.Text = "localhost"
                frmNube.btnAceptar.PerformClick()
                Return True
            End Function)

        Assert.True(blConecto)
        ' Two answered showings match the trace: the INI values and the first retry are refused,
        ' and the root retry gets in.
        Assert.Equal({"Conexión a la nube", "Conexión a la nube"}, stDialogos)
        ' Those two refused logins, from the INI values and the localhost retry, raise the counter
        ' by exactly 2.
        Assert.Equal(2, CInt(Consulta(stNegados, "datos1")) - inNegados)
        Assert.Equal("AB", cApp.cClaveFarmacia)
        Assert.Equal("AB", deIni.LeeIni("Identificación farmacia", "Clave", cApp.cElINI))
        ' After the connect, deNube holds the database name from the INI and the server typed in
        ' the dialog.
        Assert.Equal(BasePruebas, deNube.cMiBase)
        Assert.Equal("localhost", deNube.cRuta)
        Assert.True(deNube.HayBaseDD(cApp.cnnNube, BasePruebas))
    End Sub

    ''' <summary>
    ''' Checks a first CrearTablas on an empty database: every table exists, clientes matches the
    ''' reference layout in datos1, and the modules, supervisor and table version are seeded.
    ''' </summary>
    <Fact>
    Public Sub CrearTablasCreaLasTablasYSiembraModulosYSupervisor()
        Inicio()
        ' A missing table makes SHOW TABLES return no row, which Consulta turns into "", so the
        ' assertion names the absent table.
        For Each stTabla As String In {"clientes", "textosclientes", "archivos", "configuracion", "consultas", "consultasdetalle", "modulos", "usuarios"}
            Assert.Equal(stTabla, Consulta("SHOW TABLES LIKE '" & stTabla & "'"))
        Next
        Dim stColumnas As String = "SELECT GROUP_CONCAT(COLUMN_NAME ORDER BY ORDINAL_POSITION) FROM information_schema.COLUMNS WHERE TABLE_NAME='clientes' AND TABLE_SCHEMA="
        ' GROUP_CONCAT in ordinal order compares the column names and their order as one comma
        ' list against datos1.
        Assert.Equal(Consulta(stColumnas & "'datos1'"), Consulta(stColumnas & "'" & BasePruebas & "'"))
        Assert.Equal("7", Consulta("SELECT count(*) FROM modulos"))
        Assert.Equal("Definir accesos", Consulta("SELECT Nombre FROM modulos WHERE Acceso='006'"))
        ' Usuario and Codigo are stored encoded, each with its own key, so both are decoded to
        ' match the seeded row.
        Assert.Equal("SUPERVISOR", Consulta("SELECT Cast(Decode(Usuario,'963') as char) FROM usuarios WHERE Cast(Decode(Codigo,'693') as char)='SUPERVISOR'"))
        Assert.Equal("1", Consulta("SELECT Contenido FROM configuracion WHERE Dato='VersionTablas'"))
    End Sub

    ''' <summary>
    ''' Shows that running CrearTablas again adds no seed rows twice and keeps user data. The stored
    ''' VersionTablas is only ever raised to cApp.VersionTablas, which Inicio sets to 1, and never
    ''' lowered.
    ''' </summary>
    <Fact>
    Public Sub CrearTablasOtraVezConservaLosRenglonesYSoloSubeLaVersion()
        Inicio()
        Consulta("INSERT INTO archivos (Archivo) VALUES ('uno.txt')")
        Consulta("UPDATE configuracion SET Contenido='5' WHERE Dato='VersionTablas'")
        Call New clsTablas().CrearTablas()
        Assert.Equal("7", Consulta("SELECT count(*) FROM modulos"))
        Assert.Equal("1", Consulta("SELECT count(*) FROM usuarios"))
        Assert.Equal("1", Consulta("SELECT count(*) FROM archivos"))
        Assert.Equal("5", Consulta("SELECT Contenido FROM configuracion WHERE Dato='VersionTablas'"))
        ' Setting it to 0 puts it below 1, so the second rerun raises it to 1.
        Consulta("UPDATE configuracion SET Contenido='0' WHERE Dato='VersionTablas'")
        Call New clsTablas().CrearTablas()
        Assert.Equal("1", Consulta("SELECT Contenido FROM configuracion WHERE Dato='VersionTablas'"))
    End Sub

    ''' <summary>
    ''' PluginConexiones inserts a row for a new plugin and licence pair. An identical call writes
    ''' nothing, and a changed field updates the row in place.
    ''' </summary>
    <Fact>
    Public Sub PluginConexionesRegistraYSoloActualizaLoQueCambio()
        Dim plConex As New pelmeDex.Plugins
        Inicio(False)
        ' Removing any earlier row for plugin 57 and licence 0 makes the first call take the
        ' insert path.
        Consulta("DELETE FROM base_remota.plugins_conexiones WHERE Plugin=57 AND Licencia=0")
        plConex.PluginConexiones(57, 0, "localhost", BasePruebas, "root", "", 3306)
        ' CONCAT_WS joins the stored fields with '|'. The empty password shows up as the empty
        ' field between "root" and "3306".
        Assert.Equal("localhost|" & BasePruebas & "|root||3306", Consulta("SELECT CONCAT_WS('|',Ruta,BaseDeDatos,Usuario,Password,Puerto) FROM base_remota.plugins_conexiones WHERE Plugin=57 AND Licencia=0"))

        ' COM_UPDATE is the server-wide count of UPDATE statements. If it is unchanged after a
        ' repeat call, that call issued no UPDATE.
        Dim stActualizaciones As String = Consulta("SELECT VARIABLE_VALUE FROM information_schema.GLOBAL_STATUS WHERE VARIABLE_NAME='COM_UPDATE'")
        plConex.PluginConexiones(57, 0, "localhost", BasePruebas, "root", "", 3306)
        Assert.Equal(stActualizaciones, Consulta("SELECT VARIABLE_VALUE FROM information_schema.GLOBAL_STATUS WHERE VARIABLE_NAME='COM_UPDATE'"))

        plConex.PluginConexiones(57, 0, "localhost", BasePruebas, "root", "", 3307)
        Assert.Equal("3307", Consulta("SELECT Puerto FROM base_remota.plugins_conexiones WHERE Plugin=57 AND Licencia=0"))
        ' After the port change, the table holds one row, so the change updated the row and
        ' inserted none.
        Assert.Equal("1", Consulta("SELECT count(*) FROM base_remota.plugins_conexiones"))
    End Sub

    ''' <summary>
    ''' SiSubeAlgo takes every file in ParaSubir into the archivos table and deletes it from disk.
    ''' ExtraerArchivo writes a stored file back out under ParaRPTs.
    ''' </summary>
    <Fact>
    Public Sub SiSubeAlgoGuardaYBorraLosArchivosYExtraerArchivoLosDevuelve()
        Dim frm As frmInicial = Inicio()
        Dim stCarpeta As String = IO.Path.Combine(Global.ExpedientesMedicos.My.MyProject.Application.Info.DirectoryPath, "ParaSubir")
        ' The bytes include zero, a high byte, CR LF, a quote and a backslash, so the round trip
        ' shows the content is stored byte for byte.
        Dim byDatos As Byte() = {0, 1, 2, 250, 13, 10, 39, 92}
        IO.Directory.CreateDirectory(stCarpeta)
        ' The first upload, {7}, is replaced by the second one under the same name. The table
        ' keeps one row, named in lower case, with the later content.
        IO.File.WriteAllBytes(IO.Path.Combine(stCarpeta, "Receta.RPT"), {7})
        Invoca(frm, "SiSubeAlgo")
        IO.File.WriteAllBytes(IO.Path.Combine(stCarpeta, "Receta.RPT"), byDatos)
        Invoca(frm, "SiSubeAlgo")

        Assert.Empty(IO.Directory.GetFiles(stCarpeta))
        Assert.Equal("receta.rpt", Consulta("SELECT GROUP_CONCAT(Archivo) FROM archivos"))
        ExtraerArchivo("receta.rpt")
        Assert.Equal(byDatos, IO.File.ReadAllBytes(IO.Path.Combine(Global.ExpedientesMedicos.My.MyProject.Application.Info.DirectoryPath, "ParaRPTs", "receta.rpt")))
    End Sub

    <Fact>
    Public Sub FrmLoginAceptaAlSupervisorYRehusaLaContraseñaEquivocada()
        Inicio()
        ' Clearing all of pbUsers makes the name, flags and id asserted below come only from this
        ' login.
        pbUsers = Nothing
        pbUsers.Usuario = Space(0)
        Dim frmEntrada As New frmLogin
        ' The pairs are dequeued as user and password. NOEXISTE/SUPERVISOR is refused, and
        ' SUPERVISOR/SUPERVISOR gets in.
        Dim stClaves As New Queue(Of String)({"NOEXISTE", "SUPERVISOR", "SUPERVISOR", "SUPERVISOR"})
        Dim stDialogos As List(Of String) = Responde(Sub() frmEntrada.ShowDialog(),
            Function(frm)
                If CierraMensaje(frm) Then Return True
                ' The login form is filled only while its password box is empty, which is true at
                ' first and again after a refused try. An empty queue stops further answers.
                If frm IsNot frmEntrada OrElse Not frmEntrada.txtPassword.Text = Space(0) OrElse stClaves.Count = 0 Then Return False
                frmEntrada.txtUsuario.Text = stClaves.Dequeue
                frmEntrada.txtPassword.Text = stClaves.Dequeue
                frmEntrada.btnAceptar.PerformClick()
                Return True
            End Function)

        ' The three titles are the two filled login forms plus the refusal message, all titled the
        ' same.
        Assert.Equal({"Entrada al sistema", "Entrada al sistema", "Entrada al sistema"}, stDialogos)
        Assert.Equal("SUPERVISOR", pbUsers.Usuario)
        Assert.Equal("ADMINISTRADOR DEL SISTEMA", pbUsers.Nombre)
        ' The supervisor's access string has 500 flags, all "S".
        Assert.Equal(StrDup(500, "S"), pbUsers.Modulos)
        Assert.Equal(1, pbUsers.IdUsuario)
    End Sub

    <Fact>
    Public Sub FrmLoginCerradoNoDejaUsuario()
        Inicio()
        pbUsers.Usuario = Space(0)
        Dim frmEntrada As New frmLogin
        ' The inline function closes the login form and yields True, so the close counts as an
        ' answer. The Visible check skips ticks before the dialog is up.
        Responde(Sub() frmEntrada.ShowDialog(), Function(frm) frm Is frmEntrada AndAlso frm.Visible AndAlso CBool(Function()
                                                                                                               frm.Close()
                                                                                                               Return True
                                                                                                           End Function()))
        Assert.Equal(Space(0), pbUsers.Usuario)
    End Sub

    <Fact>
    Public Sub LosMenusSoloAbrenConSuAcceso()
        Dim frm As frmInicial = Inicio()
        ' With both flags "N", each menu shows a message and its form is never made an MDI child
        ' of frm.
        pbUsers.Modulos = "NN"
        Dim stAvisos As List(Of String) = Responde(Sub()
                                                       frm.tlsConsultas.PerformClick()
                                                       frm.tlsCatUsuarios.PerformClick()
                                                   End Sub, AddressOf CierraMensaje)
        Assert.Equal({"ALerta", "ALerta"}, stAvisos)
        Assert.Null(Global.ExpedientesMedicos.My.MyProject.Forms.frmConsulta.MdiParent)
        Assert.Null(Global.ExpedientesMedicos.My.MyProject.Forms.abcUsuarios.MdiParent)
        ' A module number past the two flags also gets no access.
        Assert.False(Accede(500))
        pbUsers.Modulos = "SS"
        Assert.Empty(Responde(Sub()
                                  frm.tlsConsultas.PerformClick()
                                  frm.tlsCatUsuarios.PerformClick()
                              End Sub, AddressOf CierraMensaje))
        Assert.Same(frm, Global.ExpedientesMedicos.My.MyProject.Forms.frmConsulta.MdiParent)
        Assert.Same(frm, Global.ExpedientesMedicos.My.MyProject.Forms.abcUsuarios.MdiParent)
        ' Closing the two default instances lets later tests get fresh ones from My.Forms.
        Global.ExpedientesMedicos.My.MyProject.Forms.frmConsulta.Close()
        Global.ExpedientesMedicos.My.MyProject.Forms.abcUsuarios.Close()
    End Sub
End Class
