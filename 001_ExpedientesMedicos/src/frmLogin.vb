''' <summary>
''' Signs a user in against table usuarios of the cloud database and fills pbUsers. Closing it
''' without signing in leaves pbUsers.Usuario empty.
''' </summary>
Public Class frmLogin
    ''' <summary>
    ''' Focus goes back to the user box on every activation, so the dialog starts there each time it
    ''' is shown again.
    ''' </summary>
    Private Sub frmLogin_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtUsuario.Focus()
    End Sub

    ''' <summary>
    ''' One handler serves both boxes with template "!". In the jlEnter test, this template turns
    ''' "a" into "A" and swallows "\".
    ''' </summary>
    Private Sub txtUsuario_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUsuario.KeyPress, txtPassword.KeyPress
        jlEnter(e, "!")
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        ' The user and password are trimmed and compared with the stored columns after Decode, so
        ' the match is on decoded text. LIMIT 1 takes the first match when more than one row would
        ' fit.
        If AbrirBDnube(True) Then
            ' Decoded with the same keys that abcUsuarios uses.
            Dim cm As New Odbc.OdbcCommand("SELECT Id,Cast(Decode(Nombre,'369') as char) as Nombre,Cast(Decode(Codigo,'693') as char) as Codigo," _
                & "Cast(Decode(Modulos,'936') as char) as Modulos,Cast(Decode(Cedula,'396') as char) as Cedula " _
                & "FROM usuarios WHERE Decode(Usuario,'963')=? AND Decode(Codigo,'693')=? LIMIT 1", cApp.cnnNube)
            ' ODBC fills the "?" markers by position, not by name, so these two parameters must
            ' stay in this order.
            cm.Parameters.AddWithValue("Usuario", txtUsuario.Text.Trim)
            cm.Parameters.AddWithValue("Codigo", txtPassword.Text.Trim)
            Dim dr As Odbc.OdbcDataReader = cm.ExecuteReader
            If dr.Read Then
                pbUsers.Usuario = txtUsuario.Text.Trim
                pbUsers.Nombre = dr("Nombre").ToString
                pbUsers.Password = dr("Codigo").ToString
                pbUsers.Modulos = dr("Modulos").ToString
                pbUsers.IdUsuario = CInt(dr("Id"))
                pbUsers.Cedula = dr("Cedula").ToString
            End If
            dr.Close()
            ' The cloud connection is closed whether or not a row was found.
            CierraConexion(cApp.cnnNube)
        End If
        ' Success is judged from pbUsers.Usuario rather than from dr.Read, so this test also
        ' covers AbrirBDnube returning False. In both cases the user sees the same message.
        If pbUsers.Usuario = Space(0) Then
            MsgBox("El usuario o la contraseña no son correctos", MsgBoxStyle.Exclamation, "Entrada al sistema")
            txtPassword.Text = Space(0)
            txtUsuario.Focus()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub
End Class
