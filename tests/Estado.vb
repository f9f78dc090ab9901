Imports System.Reflection

''' <summary>
''' The state that frmInicial_Load has built once LeerDeConexion returns, with a cloud database
''' of the tests' own, created anew by the program's ConectaAlaNube.
''' </summary>
Friend Module Estado
    Friend Const BasePruebas As String = "expedientes_pruebas"

    Friend Function Inicio(Optional ByVal blCrearTablas As Boolean = True) As frmInicial
        Dim deIni As New pelmeDex.DeINIs
        ' Mono's settings provider reads the config of the entry program, here the test host, so
        ' the tests point pelmeDex's ServidorPlugins at this machine themselves.
        Dim objAjustes As Object = GetType(pelmeDex.Plugins).Assembly.GetType("pelmeDex.My.MySettings").GetProperty("Default").GetValue(Nothing)
        objAjustes("ServidorPlugins") = "127.0.0.1"
        cApp.cElINI = IniDePrueba()
        cApp.cNumeroPlugIn = 57
        cApp.VersionTablas = 1
        cApp.cFormatoFechaEd = "dd/MM/yy"
        cApp.cFormatoFechaLe = "dd/MMM/yyyy"
        cApp.cMascaraFecha = "00/00/0000"
        cApp.cPlantillaFecha = "yyyy-MM-dd"
        deIni.EscribeIni("Conexión a la nube", "Base de datos a usar", BasePruebas, cApp.cElINI)
        Assert.True(CBool(New pelmeDex.Plugins().LeerDeConexion(deBdD, cApp.cElINI, New frmDatosDeConexion)))
        deBdD.EjecutarSQL(deBdD, "DROP DATABASE IF EXISTS " & BasePruebas, False)
        deNube.cPuerto = 0
        deNube.cPassword = Space(0)
        deNube.cUsuario = Space(0)
        deNube.cRuta = Space(0)
        Dim frm As New frmInicial
        Assert.True(CBool(Invoca(frm, "ConectaAlaNube")))
        If blCrearTablas Then Call New clsTablas().CrearTablas()
        Return frm
    End Function

    Friend Function Invoca(ByVal frm As frmInicial, ByVal stMetodo As String) As Object
        Return GetType(frmInicial).GetMethod(stMetodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
    End Function

    ''' <summary>
    ''' The first column of the first row of a query on the tests' cloud database.
    ''' </summary>
    Friend Function Consulta(ByVal stSQL As String, Optional ByVal stBase As String = BasePruebas) As String
        Dim cnn As Odbc.OdbcConnection = Nothing
        deNube.AbrirBdD(cnn, deNube, stBase)
        Consulta = New Odbc.OdbcCommand(stSQL, cnn).ExecuteScalar & ""
        cnn.Close()
    End Function

    ''' <summary>
    ''' Opens a form of the program as the menus of frmInicial do, as an MDI child, here of a shown
    ''' window of the test's own: frmInicial can't be shown, since its Load runs the licence check.
    ''' It waits for the form's first Activated, which takes off the given tab.
    ''' </summary>
    Friend Sub AbreHija(ByVal frm As Form, ByVal tpaQuitada As TabPage)
        Dim frmPadre As New Form With {.IsMdiContainer = True, .Width = 1200, .Height = 700}
        frmPadre.Show()
        frm.MdiParent = frmPadre
        frm.Show()
        Espera(Function() tpaQuitada.Parent Is Nothing)
    End Sub

    Friend Function AbreConsulta() As frmConsulta
        pbUsers.Usuario = "SUPERVISOR"
        pbUsers.Nombre = "ADMINISTRADOR DEL SISTEMA"
        pbUsers.Cedula = "CEDULA"
        Dim frm As frmConsulta = Global.ExpedientesMedicos.My.MyProject.Forms.frmConsulta
        AbreHija(frm, frm.TabPage2)
        Return frm
    End Function

    Friend Sub Espera(ByVal condicion As Func(Of Boolean))
        For i As Integer = 1 To 200
            Application.DoEvents()
            If condicion() Then Exit Sub
            Threading.Thread.Sleep(20)
        Next
    End Sub

    ''' <summary>
    ''' A key as the control receives it from the keyboard.
    ''' </summary>
    Friend Sub Tecla(ByVal ctl As Control, ByVal kcTecla As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {New KeyEventArgs(kcTecla)})
    End Sub

    Friend Function Caracter(ByVal ctl As Control, ByVal chTecla As Char) As KeyPressEventArgs
        Caracter = New KeyPressEventArgs(chTecla)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {Caracter})
    End Function

    ''' <summary>
    ''' Answers a question box with the given button.
    ''' </summary>
    Friend Function Contesta(ByVal drBoton As DialogResult) As Func(Of Form, Boolean)
        Return Function(frm)
                   If frm.GetType.Name <> "MessageBoxForm" Then Return False
                   frm.DialogResult = drBoton
                   Return True
               End Function
    End Function
End Module
