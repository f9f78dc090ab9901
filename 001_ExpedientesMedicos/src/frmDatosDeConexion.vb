Imports pelmeDex

''' <summary>
''' Shows and changes the connection data of INI section "Conexión" (Servidor, Usuario and
''' Contraseña kept through Criptografia) while the database can't be opened or the licence
''' refuses. Aceptar writes them and closes, so the caller tries again; leaving any other way ends
''' the program, since the callers loop until they succeed.
''' </summary>
Public Class frmDatosDeConexion
    ''' <summary>
    ''' The caller sets it before each ShowDialog, so Activated reads the INI again.
    ''' </summary>
    Public blEntrando As Boolean
    Protected stSeccion As String = "Conexión"
    Protected stBaseDeDatos As String = "datos1"

    Private Sub frmDatosDeConexion_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If blEntrando Then
            blEntrando = False
            Dim deIni As New DeINIs
            Dim laCripto As New Criptografia
            txtServidor.Text = laCripto.Desencripta(deIni.LeerInicialesDelIni(stSeccion, "Servidor", laCripto.Encripta("localhost"), cApp.cElINI))
            txtUsuario.Text = laCripto.Desencripta(deIni.LeerInicialesDelIni(stSeccion, "Usuario", laCripto.Encripta("root"), cApp.cElINI))
            txtContraseña.Text = laCripto.Desencripta(deIni.LeerInicialesDelIni(stSeccion, "Contraseña", laCripto.Encripta("DATO VACIO"), cApp.cElINI))
            If txtContraseña.Text = "DATO VACIO" Then txtContraseña.Text = Space(0)
            txtPuerto.Text = deIni.LeerInicialesDelIni(stSeccion, "Puerto", "3306", cApp.cElINI)
            txtBaseDeDatos.Text = deIni.LeerInicialesDelIni(stSeccion, "Base de datos a usar", stBaseDeDatos, cApp.cElINI)
            txtServidor.Focus()
        End If
    End Sub

    Private Sub txtPuerto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPuerto.KeyPress
        jlEnter(e, "9")
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Dim deIni As New DeINIs
        Dim laCripto As New Criptografia
        deIni.EscribeIni(stSeccion, "Servidor", laCripto.Encripta(txtServidor.Text), cApp.cElINI)
        deIni.EscribeIni(stSeccion, "Usuario", laCripto.Encripta(txtUsuario.Text), cApp.cElINI)
        ' An empty password is kept as the same marker that the readers turn back into empty.
        deIni.EscribeIni(stSeccion, "Contraseña", laCripto.Encripta(IIf(txtContraseña.Text = Space(0), "DATO VACIO", txtContraseña.Text)), cApp.cElINI)
        deIni.EscribeIni(stSeccion, "Puerto", txtPuerto.Text, cApp.cElINI)
        deIni.EscribeIni(stSeccion, "Base de datos a usar", txtBaseDeDatos.Text, cApp.cElINI)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frmDatosDeConexion_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Me.DialogResult <> DialogResult.OK Then End
    End Sub
End Class
