''' <summary>
''' Tests two pelmeDex.Plugins start-up calls. LeerDeConexion must show frmDatosDeConexion when the
''' INI's server fails, then open datos1 with the values corrected there. PluginComprado must refuse
''' plugin 57 under the licence that LicenciaDePlugins reads from datos1, showing one message.
''' </summary>
Public Class InicioTests
    <Fact>
    Public Sub LeerDeConexionAbreDatos1ConLosDatosQueCorrigeElDialogo()
        Dim laCripto As New pelmeDex.Criptografia
        cApp.cElINI = IniDePrueba()
        Call New pelmeDex.DeINIs().EscribeIni("Conexión", "Servidor", laCripto.Encripta("127.0.0.2"), cApp.cElINI)
        Dim frmConexion As New frmDatosDeConexion
        Dim deLocal As New pelmeDex.BasesDD
        Dim stMostrado As String = Nothing
        Dim blEntra As Object = Nothing

        Responde(Sub() blEntra = New pelmeDex.Plugins().LeerDeConexion(deLocal, cApp.cElINI, frmConexion),
                 Function(frm)
                     ' Only the first showing of the dialog is answered, once blEntrando is clear.
                     ' The server typed there is what deLocal ends up with.
                     If frm IsNot frmConexion OrElse frmConexion.blEntrando Then Return False
                     stMostrado = frmConexion.txtServidor.Text
                     frmConexion.txtServidor.Text = "localhost"
                     frmConexion.btnAceptar.PerformClick()
                     Return True
                 End Function)

        Assert.True(CBool(blEntra))
        Assert.Equal("127.0.0.2", stMostrado)
        Assert.Equal("localhost", deLocal.cRuta)
        Assert.Equal("datos1", deLocal.cMiBase)
        ' Every test writes a new temporary INI, so this one removes its own.
        IO.File.Delete(cApp.cElINI)
    End Sub

    <Fact>
    Public Sub PluginCompradoRehusaElPlugin57()
        Dim plLicencia As New pelmeDex.Plugins
        Dim deLocal As New pelmeDex.BasesDD With {.cRuta = "localhost", .cUsuario = "root", .cPassword = "", .cPuerto = 3306, .cMiBase = "datos1"}
        Dim blComprado As Boolean = True

        Dim stMensajes As List(Of String) = Responde(Sub() blComprado = plLicencia.PluginComprado(57, plLicencia.LicenciaDePlugins(deLocal), deLocal), AddressOf CierraMensaje)

        Assert.False(blComprado)
        Assert.Equal({"Alerta"}, stMensajes)
    End Sub
End Class
