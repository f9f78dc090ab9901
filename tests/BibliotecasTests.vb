Imports System.ComponentModel

Public Class DeINIsTests
    <Fact>
    Public Sub EscribeYLeeConAcentosYGrabaElDefaultQueFalta()
        ' A GUID in the name gives every run its own INI file in the temp folder.
        Dim stArchivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "pruebaini" & Guid.NewGuid.ToString("N") & ".ini")
        Dim deIni As New pelmeDex.DeINIs
        ' The section is written with brackets and read without them and in capitals, and the key
        ' is read in lower case. The pair is still found, and the accented text comes back
        ' unchanged.
        deIni.EscribeIni("[Conexión]", "Contraseña", "clave ñ", stArchivo)
        Assert.Equal("clave ñ", deIni.LeeIni("CONEXIÓN", "contraseña", stArchivo))
        ' A missing key returns the default, and the next assert shows that the default is also
        ' written into the file.
        Assert.Equal("3306", deIni.LeerInicialesDelIni("Conexión", "Puerto", "3306", stArchivo))
        Assert.Contains("Puerto=3306", IO.File.ReadAllText(stArchivo))
        ' The call runs on a task with a 5-second wait, so a blank default that never returns
        ' fails the test instead of hanging it. The three spaces must come back untrimmed.
        Dim tarBlancos As Task(Of String) = Task.Run(Function() deIni.LeerInicialesDelIni("Conexión", "Blancos", Space(3), stArchivo))
        Assert.True(tarBlancos.Wait(5000))
        Assert.Equal(Space(3), tarBlancos.Result)
        ' Writing an empty string keeps the key with an empty value, which reads back as "".
        deIni.EscribeIni("Conexión", "Contraseña", "", stArchivo)
        Assert.Equal("", deIni.LeeIni("Conexión", "Contraseña", stArchivo))
        IO.File.Delete(stArchivo)
    End Sub
End Class

Public Class CriptografiaTests
    <Fact>
    Public Sub CifraYDescifra()
        ' frmDatosDeConexion depends on this round trip for its encrypted defaults. Encripta must
        ' change the text, and Desencripta must restore it exactly.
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
        ' EndInit creates the underlying control. SinControlLanzaInvalidActiveXState shows that
        ' without it every member throws.
        CType(crp, ISupportInitialize).EndInit()
        crp.ReportFileName = "receta.rpt"
        crp.SelectionFormula = "{consultas.Id}=5"
        crp.set_Formulas(0, "Titulo='Receta'")
        Assert.Equal("Titulo='Receta'", crp.get_Formulas(0))
        Dim swSalida As New IO.StringWriter
        Dim twAntes As IO.TextWriter = Console.Out
        ' Running the report writes its file name and formula to the console. Console.Out is
        ' captured here and restored in Finally so later output is not lost.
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
    Public Sub LosMetodosLleganAlControl()
        Dim crp As New AxCrystal.AxCrystalReport
        CType(crp, ISupportInitialize).EndInit()
        ' The selection formula set by ReplaceSelectionFormula is the one FetchSelectionFormula
        ' returns. SortFields is indexed, and an index never set gives "".
        crp.ReplaceSelectionFormula("{consultas.Id}=9")
        Assert.Equal("{consultas.Id}=9", crp.FetchSelectionFormula())
        crp.set_SortFields(2, "+{consultas.Fecha}")
        Assert.Equal("+{consultas.Fecha}", crp.get_SortFields(2))
        Assert.Equal("", crp.get_SortFields(1))
        ' Two logons with identical arguments must return different values, so each call gets a
        ' result of its own.
        Assert.NotEqual(crp.LogOnServer("p2sodbc.dll", "localhost", "datos1", "root", ""), crp.LogOnServer("p2sodbc.dll", "localhost", "datos1", "root", ""))
    End Sub

    <Fact>
    Public Sub SinControlLanzaInvalidActiveXState()
        Dim crp As New AxCrystal.AxCrystalReport
        ' Each exception message names the member that was used, here Action, PrintReport and
        ' Formulas.
        Dim ex = Assert.Throws(Of AxCrystal.AxHost.InvalidActiveXStateException)(Sub() crp.Action = 1)
        Assert.Contains("Action", ex.Message)
        Assert.Contains("PrintReport", Assert.Throws(Of AxCrystal.AxHost.InvalidActiveXStateException)(Sub() crp.PrintReport()).Message)
        Assert.Contains("Formulas", Assert.Throws(Of AxCrystal.AxHost.InvalidActiveXStateException)(Sub() crp.get_Formulas(0)).Message)
    End Sub
End Class

Public Class ControlesTests
    <Fact>
    Public Sub JlEnterAplicaLasPlantillas()
        Dim ctl As New pelmeDex.Controles
        ' Tecla returns the resulting KeyChar, plus "+" when jlEnter marked the key handled.
        Dim Tecla = Function(chTecla As Char, stPlantilla As String)
                        Dim e As New KeyPressEventArgs(chTecla)
                        ctl.jlEnter(e, stPlantilla)
                        Return e.KeyChar & If(e.Handled, "+", "")
                    End Function
        ' Enter is kept from the control and sent on as a Tab.
        Assert.Equal({"A", "\+", "a", "'", ChrW(27), "5", "-", ":", ChrW(27), ChrW(13) & "+"},
                     {Tecla("a"c, "!"), Tecla("\"c, "!"), Tecla("A"c, "¡"), Tecla("'"c, ""), Tecla("a"c, "9"), Tecla("5"c, "9"), Tecla("-"c, "9"), Tecla(":"c, "T"), Tecla("-"c, "T"), Tecla(ChrW(13), "9")})
    End Sub

    <Fact>
    Public Sub ValidaYResaltaLaFechaDeLaMascara()
        Dim ctl As New pelmeDex.Controles
        ' The mask expects the digits only; "15122026" fills it as 15/12/2026.
        Dim mkeFecha As New MaskedTextBox With {.Mask = "00/00/0000", .Text = "15122026"}
        ' A valid date is shown as dd/MMM/yyyy with the mask removed. ResaltaMaskEdit puts the
        ' mask back and shows the digits as dd/MM/yyyy.
        ctl.ValidaMaskEdit(mkeFecha)
        Assert.Equal(Format(#12/15/2026#, "dd/MMM/yyyy"), mkeFecha.Text)
        Assert.Equal("", mkeFecha.Mask)
        ctl.ResaltaMaskEdit(mkeFecha)
        Assert.Equal("00/00/0000", mkeFecha.Mask)
        Assert.Equal("15/12/2026", mkeFecha.Text)
        mkeFecha.Text = "99992026"
        ' For 99/99/2026, which is not a date, the mask stays and its digits are cleared.
        ctl.ValidaMaskEdit(mkeFecha)
        Assert.Equal("00/00/0000", mkeFecha.Mask)
        Assert.Equal("", mkeFecha.Text.Replace("/", "").Trim)
    End Sub
End Class

Public Class DelRegistroTests
    <Fact>
    Public Sub GrabarCadenaEscribeEnCadaLlave()
        Dim deReg As New pelmeDex.DelRegistro
        ' The array index matches each Direcs value from 0 to 4, so the loop can check the root it
        ' wrote to.
        Dim rkRaices As Microsoft.Win32.RegistryKey() = {Microsoft.Win32.Registry.ClassesRoot, Microsoft.Win32.Registry.CurrentUser, Microsoft.Win32.Registry.LocalMachine, Microsoft.Win32.Registry.Users, Microsoft.Win32.Registry.CurrentConfig}
        For byLlave As Byte = 0 To 4
            deReg.GrabarCadena("Software\PruebasPelmeDex", "Dato", "valor " & byLlave, CType(byLlave, pelmeDex.DelRegistro.Direcs))
            Assert.Equal("valor " & byLlave, rkRaices(byLlave).OpenSubKey("Software\PruebasPelmeDex").GetValue("Dato"))
        Next
    End Sub

    <Fact>
    Public Sub BuscaLaSubllaveP0WPorSuRutaYLeeYGrabaEnElla()
        Dim deReg As New pelmeDex.DelRegistro
        ' Two subkeys under SOFTWARE\Dicom carry different Ruta values. Only p01 matches, even
        ' though the search text is in lower case.
        deReg.GrabarCadena("SOFTWARE\Dicom\p00", "Ruta", "C:\Otro", pelmeDex.DelRegistro.Direcs.LOCAL_MACHINE)
        deReg.GrabarCadena("SOFTWARE\Dicom\p01", "Ruta", "C:\Farmacia", pelmeDex.DelRegistro.Direcs.LOCAL_MACHINE)
        deReg.GrabarCadena("SOFTWARE\Dicom\p01", "Licencia", "57", pelmeDex.DelRegistro.Direcs.LOCAL_MACHINE)
        Assert.Equal("SOFTWARE\Dicom\p01", deReg.BuscarRegistroP0W("c:\farmacia"))
        ' Once BuscarRegistroP0W has chosen a subkey, DatosP0W and GuardaDatosP0W read and write
        ' in that subkey.
        Assert.Equal("57", deReg.DatosP0W("Licencia"))
        deReg.GuardaDatosP0W("Licencia", "58")
        Assert.Equal("58", deReg.DatosP0W("Licencia"))
        ' A failed search returns "" and leaves no subkey chosen, so DatosP0W then gives "".
        Assert.Equal("", deReg.BuscarRegistroP0W("C:\NoEsta"))
        Assert.Equal("", deReg.DatosP0W("Licencia"))
    End Sub
End Class

Public Class PluginsTests
    <Fact>
    Public Sub SinDatosDeLicenciaNadaEstaComprado()
        Dim plLicencia As New pelmeDex.Plugins
        Dim deLocal As New pelmeDex.BasesDD With {.cRuta = "localhost", .cUsuario = "root", .cPassword = "", .cPuerto = 3306, .cMiBase = "datos1"}
        ' The result is true when the character at 1-based position n is "S" in either case. In
        ' "nnsN" position 3 is "s", and in "NNSN" position 4 is "N". Position 9 of "NNS" lies
        ' beyond the text.
        Assert.True(plLicencia.PluginCorrecto("nnsN", 3))
        Assert.False(plLicencia.PluginCorrecto("NNSN", 4))
        Assert.False(plLicencia.PluginCorrecto("NNS", 9))
        ' With no licence data in datos1, the licence is 0 and the purchase string is 1000 "N"
        ' characters.
        Assert.Equal(0L, plLicencia.LicenciaDePlugins(deLocal))
        Assert.Equal(StrDup(1000, "N"), plLicencia.PluginsComprados(deLocal))
    End Sub
End Class

Public Class ArchivosTests
    <Fact>
    Public Sub HayBorraYAbreArchivos()
        Dim arc As New pelmeDex.Archivos
        Dim stCarpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "archivos" & Guid.NewGuid.ToString("N"))
        Dim stArchivo As String = IO.Path.Combine(stCarpeta, "nota.txt")
        Assert.False(arc.HayCarpeta(stCarpeta))
        IO.Directory.CreateDirectory(stCarpeta)
        IO.File.WriteAllText(stArchivo, "hola")
        Assert.True(arc.HayCarpeta(stCarpeta))
        Assert.True(arc.HayArchivo(stArchivo))
        ' An empty path counts as no file.
        Assert.False(arc.HayArchivo(""))

        ' The system's program for documents is xdg-open; one of the test's own records what it gets.
        IO.File.WriteAllText(IO.Path.Combine(stCarpeta, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & stCarpeta & "/abierto" & vbLf)
        ' The script must be executable before it can be called. Shell waits for chmod to finish
        ' because of its last argument, True.
        Shell("chmod +x " & IO.Path.Combine(stCarpeta, "xdg-open"), AppWinStyle.Hide, True)
        Dim stRuta As String = Environment.GetEnvironmentVariable("PATH")
        ' The test folder goes first in PATH, so AbreDocumento's call to xdg-open runs the script.
        ' PATH is restored in Finally.
        Environment.SetEnvironmentVariable("PATH", stCarpeta & ":" & stRuta)
        Try
            arc.AbreDocumento(stArchivo, 0, 1)
            ' The document is opened without waiting for the process, so the test polls until the
            ' script has written its record.
            Espera(Function() arc.HayArchivo(IO.Path.Combine(stCarpeta, "abierto")))
        Finally
            Environment.SetEnvironmentVariable("PATH", stRuta)
        End Try
        ' The script echoes only its first argument, so the whole path arriving there shows it was
        ' passed as a single argument.
        Assert.Equal(stArchivo, IO.File.ReadAllText(IO.Path.Combine(stCarpeta, "abierto")).Trim)

        ' The first delete removes the file. The second returns False because BorrarArchivo only
        ' reports files that were there.
        Assert.True(arc.BorrarArchivo(stArchivo))
        Assert.False(arc.HayArchivo(stArchivo))
        Assert.False(arc.BorrarArchivo(stArchivo))
    End Sub
End Class
