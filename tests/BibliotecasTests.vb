Imports System.ComponentModel

Public Class DeINIsTests
    <Fact>
    Public Sub EscribeYLeeConAcentosYGrabaElDefaultQueFalta()
        Dim stArchivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "pruebaini" & Guid.NewGuid.ToString("N") & ".ini")
        Dim deIni As New pelmeDex.DeINIs
        deIni.EscribeIni("[Conexión]", "Contraseña", "clave ñ", stArchivo)
        Assert.Equal("clave ñ", deIni.LeeIni("CONEXIÓN", "contraseña", stArchivo))
        Assert.Equal("3306", deIni.LeerInicialesDelIni("Conexión", "Puerto", "3306", stArchivo))
        Assert.Contains("Puerto=3306", IO.File.ReadAllText(stArchivo))
        deIni.EscribeIni("Conexión", "Contraseña", "", stArchivo)
        Assert.Equal("", deIni.LeeIni("Conexión", "Contraseña", stArchivo))
        IO.File.Delete(stArchivo)
    End Sub
End Class

Public Class CriptografiaTests
    <Fact>
    Public Sub CifraYDescifra()
        Dim laCripto As New pelmeDex.Criptografia
        Dim stCifrado As String = laCripto.Encripta("localhost")
        Assert.NotEqual("localhost", stCifrado)
        Assert.Equal("localhost", laCripto.Desencripta(stCifrado))
    End Sub
End Class

Public Class AxCrystalReportTests
    <Fact>
    Public Sub EntregaLasPropiedadesAlControlYCorreElReporte()
        Dim crp As New AxCrystal.AxCrystalReport
        CType(crp, ISupportInitialize).EndInit()
        crp.ReportFileName = "receta.rpt"
        crp.SelectionFormula = "{consultas.Id}=5"
        crp.set_Formulas(0, "Titulo='Receta'")
        Assert.Equal("Titulo='Receta'", crp.get_Formulas(0))
        Dim swSalida As New IO.StringWriter
        Dim twAntes As IO.TextWriter = Console.Out
        Console.SetOut(swSalida)
        Try
            crp.Action = 1
        Finally
            Console.SetOut(twAntes)
        End Try
        Assert.Contains("receta.rpt", swSalida.ToString)
        Assert.Contains("{consultas.Id}=5", swSalida.ToString)
    End Sub

    <Fact>
    Public Sub SinControlLanzaInvalidActiveXState()
        Dim crp As New AxCrystal.AxCrystalReport
        Dim ex = Assert.Throws(Of AxCrystal.AxHost.InvalidActiveXStateException)(Sub() crp.Action = 1)
        Assert.Contains("Action", ex.Message)
    End Sub
End Class
