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
        cApp.VesionTablas = 1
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
    Friend Function Consulta(ByVal stSQL As String) As String
        Dim cnn As Odbc.OdbcConnection = Nothing
        deNube.AbrirBdD(cnn, deNube, BasePruebas)
        Consulta = New Odbc.OdbcCommand(stSQL, cnn).ExecuteScalar & ""
        cnn.Close()
    End Function
End Module
