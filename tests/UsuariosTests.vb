Imports System.Reflection

''' <summary>
''' Drives abcUsuarios and frmLogin over the tests' database, with PEDRO added beside the seeded
''' SUPERVISOR.
''' </summary>
Public Class UsuariosTests
    ''' <summary>
    ''' Opens abcUsuarios as tlsCatUsuarios_Click does, with the given access flags for the
    ''' signed-in user.
    ''' </summary>
    Private Function AbreUsuarios(Optional ByVal stModulos As String = Nothing) As abcUsuarios
        Inicio()
        ' PEDRO has an empty password and 500 "N" flags. Each field is encoded with the same
        ' per-field key that Valor decodes with.
        Consulta("INSERT INTO usuarios (Usuario,Nombre,Codigo,Modulos,Cedula) VALUES (Encode('PEDRO','963'),Encode('PEDRO PEREZ','369'),Encode('','693'),Encode('" & StrDup(500, "N") & "','936'),Encode('123','396'))")
        ' With no flags given, the signed-in user gets all 500 as "S".
        pbUsers.Modulos = If(stModulos, StrDup(500, "S"))
        Dim frm As abcUsuarios = Global.ExpedientesMedicos.My.MyProject.Forms.abcUsuarios
        AbreHija(frm, frm.TabPage2)
        Return frm
    End Function

    Private Sub Busca(ByVal frm As abcUsuarios, ByVal stUsuario As String)
        frm.txtUsuario.Text = stUsuario
        frm.cmdAceptar.PerformClick()
    End Sub

    Private Function Valor(ByVal stCampo As String, ByVal stClave As String, ByVal stUsuario As String) As String
        Return Consulta("SELECT Cast(Decode(" & stCampo & ",'" & stClave & "') as char) FROM usuarios WHERE Decode(Usuario,'963')='" & stUsuario & "'")
    End Function

    ''' <summary>
    ''' Signs in through frmLogin, returning the titles of the messages that it shows.
    ''' </summary>
    Private Function Entra(ByVal stUsuario As String, ByVal stClave As String) As List(Of String)
        pbUsers.Usuario = Space(0)
        Dim frmEntrada As New frmLogin
        ' PerformClick does nothing on a button that can't be selected, so the form is shown
        ' before the click.
        frmEntrada.Show()
        frmEntrada.txtUsuario.Text = stUsuario
        frmEntrada.txtPassword.Text = stClave
        Entra = Responde(Sub() frmEntrada.btnAceptar.PerformClick(), AddressOf CierraMensaje)
        frmEntrada.Close()
    End Function

    <Fact>
    Public Sub AceptarMuestraAlUsuarioSegunLosAccesos()
        ' Only the first four flags are "S". Under these flags PEDRO's delete and modules buttons
        ' stay disabled.
        Dim frm As abcUsuarios = AbreUsuarios(StrDup(4, "S") & "N")
        Busca(frm, "")
        Assert.False(frm.txtNombre.Enabled)

        Busca(frm, "SUPERVISOR")
        Assert.Equal("ADMINISTRADOR DEL SISTEMA", frm.txtNombre.Text)
        Assert.Equal("CEDULA", frm.txtCedula.Text)
        ' The supervisor row is never offered for deletion.
        Assert.False(frm.btnEliminar.Visible)
        frm.cmdCancelar.PerformClick()
        Busca(frm, "PEDRO")
        Assert.True(frm.btnEliminar.Visible)
        Assert.True(frm.cmdGrabar.Enabled)
        Assert.False(frm.btnEliminar.Enabled)
        Assert.False(frm.btnModulos.Enabled)
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub GrabarRegistraAlNuevoSinAccesosYCambiaNombreYContraseña()
        Dim frm As abcUsuarios = AbreUsuarios()
        ' An unknown user raises "Nuevo usuario". Answering Yes opens registration, showing only
        ' the two new-password boxes.
        Assert.Equal({"Nuevo usuario"}, Responde(Sub() Busca(frm, "LUIS"), Contesta(DialogResult.Yes)))
        Assert.Equal({False, True, True, True, True}, {frm.Label5.Visible, frm.Label3.Visible, frm.txtPass2.Visible, frm.Label4.Visible, frm.txtPass3.Visible})
        frm.txtNombre.Text = "LUIS LOPEZ"
        frm.txtCedula.Text = "456"
        frm.txtPass2.Text = "CLAVE"
        frm.txtPass3.Text = "OTRA"
        ' The two new passwords differ, so saving is refused with a message.
        Assert.Equal({"Alerta"}, Responde(Sub() frm.cmdGrabar.PerformClick(), AddressOf CierraMensaje))
        frm.txtPass3.Text = "CLAVE"
        Responde(Sub() frm.cmdGrabar.PerformClick(), Contesta(DialogResult.Yes))
        ' A newly registered user starts with every access flag "N".
        Assert.Equal(StrDup(500, "N"), Valor("Modulos", "936", "LUIS"))
        Assert.Equal("456", Valor("Cedula", "396", "LUIS"))

        Busca(frm, "PEDRO")
        Assert.False(frm.txtPass2.Visible Or frm.txtPass3.Visible)
        frm.txtNombre.Text = "PEDRO PAZ"
        frm.cmdCambiar.PerformClick()
        frm.txtPass1.Text = ""
        ' Validating is raised directly because no focus change happens in the test. PEDRO's old
        ' password is empty, so it matches and the new-password boxes appear.
        GetType(Control).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.txtPass1, {New ComponentModel.CancelEventArgs})
        Assert.True(frm.txtPass3.Visible)
        frm.txtPass2.Text = "NUEVA"
        frm.txtPass3.Text = "OTRA"
        Assert.Equal({"Alerta"}, Responde(Sub() frm.cmdGrabar.PerformClick(), AddressOf CierraMensaje))
        ' The refused save also leaves the name unchanged.
        Assert.Equal("PEDRO PEREZ", Valor("Nombre", "369", "PEDRO"))
        frm.txtPass3.Text = "NUEVA"
        Responde(Sub() frm.cmdGrabar.PerformClick(), Contesta(DialogResult.Yes))
        Assert.Equal("PEDRO PAZ|NUEVA", Valor("Nombre", "369", "PEDRO") & "|" & Valor("Codigo", "693", "PEDRO"))

        Busca(frm, "PEDRO")
        frm.txtCedula.Text = "789"
        ' A later save that doesn't touch the passwords keeps NUEVA.
        Responde(Sub() frm.cmdGrabar.PerformClick(), Contesta(DialogResult.Yes))
        Assert.Equal("789|NUEVA", Valor("Cedula", "396", "PEDRO") & "|" & Valor("Codigo", "693", "PEDRO"))
        ' A wrong password shows the login message, and the right one signs in silently.
        Assert.Equal({"Entrada al sistema"}, Entra("LUIS", ""))
        Assert.Empty(Entra("LUIS", "CLAVE"))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub EliminarBorraAlUsuarioAlConfirmar()
        Dim frm As abcUsuarios = AbreUsuarios()
        Busca(frm, "PEDRO")
        Assert.Equal({"Borrar usuario"}, Responde(Sub() frm.btnEliminar.PerformClick(), Contesta(DialogResult.Yes)))
        Assert.Equal("1", Consulta("SELECT count(*) FROM usuarios"))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub ModulosGuardaLosAccesosQueElUsuarioRecibeAlEntrar()
        Dim frm As abcUsuarios = AbreUsuarios()
        Busca(frm, "PEDRO")
        frm.btnModulos.PerformClick()
        Assert.True(frm.btnGrabar.CanSelect)
        Dim trvNodos As TreeNodeCollection = frm.trvModulos.Nodes
        Assert.Equal({"Consultas", "Catálogo de usuarios"}, trvNodos.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal(5, trvNodos(1).Nodes.Count)
        trvNodos(1).Nodes(0).Checked = True
        ' A child can't be checked while its parent is unchecked.
        Assert.False(trvNodos(1).Nodes(0).Checked)
        trvNodos(1).Checked = True
        Assert.True(trvNodos(1).Nodes.Cast(Of TreeNode).All(Function(n) n.Checked))
        trvNodos(1).Nodes(2).Checked = False
        frm.btnGrabar.PerformClick()
        ' Consultas unchecked gives flag 1 "N" and the catalogue parent gives flag 2 "S". Its five
        ' children take flags 3 to 7, so the unchecked third child is flag 5.
        Assert.Equal("NSSSNSS" & StrDup(493, "N"), Valor("Modulos", "936", "PEDRO"))
        Assert.True(frm.txtNombre.CanSelect)

        Entra("PEDRO", "")
        ' After PEDRO signs in, Accede reads the saved flags: 1 and 5 are denied, and 2, 3 and 7
        ' are granted.
        Assert.Equal({False, True, True, False, True}, {Accede(1), Accede(2), Accede(3), Accede(5), Accede(7)})
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub ListarMuestraLosUsuariosYEnterBuscaAlElegido()
        Dim frm As abcUsuarios = AbreUsuarios()
        frm.cmdListar.PerformClick()
        Assert.True(frm.DataGridView1.CanSelect)
        Assert.Equal({"SUPERVISOR", "PEDRO"}, frm.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
        frm.DataGridView1.Columns(1).Width = 321
        frm.DataGridView1.CurrentCell = frm.DataGridView1.Item(0, 1)
        Tecla(frm.DataGridView1, Keys.Enter)
        Assert.Equal("PEDRO PEREZ", frm.txtNombre.Text)
        Assert.True(frm.txtNombre.CanSelect)
        frm.Left = 44
        frm.MdiParent.Close()
        Dim deIni As New pelmeDex.DeINIs
        Assert.Equal("321", deIni.LeeIni("Lista usuarios", "Columna 1", cApp.cElINI))
        Assert.Equal("44", deIni.LeeIni("abcUsuarios", "Izquierda", cApp.cElINI))
    End Sub

    <Fact>
    Public Sub CargarModulosPoneCadaRenglonBajoSuPadre()
        Inicio()
        ' Each new row has to land under its parent in the tree: Registrar con receta under the
        ' catalogue's first child, Reportes at the top, and Recetas under Reportes.
        Consulta("INSERT INTO modulos (Modulo,Nivel,Nombre,Acceso) VALUES (35,3,'Registrar con receta','008'),(80,1,'Reportes','009'),(90,2,'Recetas','010')")
        Dim trvArbol As New TreeView
        Call New clsDeModulos().CargarModulos(trvArbol, StrDup(500, "S"))
        Assert.Equal({"Consultas", "Catálogo de usuarios", "Reportes"}, trvArbol.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal({"Registrar usuario", "Modificar usuario", "Eliminar usuario", "Definir accesos", "Listar usuarios"}, trvArbol.Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal("Registrar con receta", trvArbol.Nodes(1).Nodes(0).Nodes(0).Text)
        Assert.Equal("Recetas", trvArbol.Nodes(2).Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub CadenaModulosSoloDaSAHijosDePadresMarcados()
        Dim trvArbol As New TreeView
        trvArbol.Nodes.Add("A").Tag = 1
        trvArbol.Nodes(0).Nodes.Add("A1").Tag = 3
        trvArbol.Nodes.Add("B").Tag = 2
        trvArbol.Nodes(1).Nodes.Add("B1").Tag = 4
        trvArbol.Nodes(1).Nodes(0).Nodes.Add("B11").Tag = 5
        trvArbol.Nodes(0).Nodes(0).Checked = True
        trvArbol.Nodes(1).Checked = True
        trvArbol.Nodes(1).Nodes(0).Nodes(0).Checked = True
        ' Tags give flag positions. A is unchecked, so 1 is "N", and A1 is checked under it but
        ' still gets "N" at 3. B gives "S" at 2, and B1 gives "N" at 4. B11 is checked but its
        ' parent is unchecked, so 5 is "N". Position 6 has no node and keeps the input's "S".
        Assert.Equal("NSNNNS", New clsDeModulos().CadenaModulos(trvArbol, "SSSSSS"))
    End Sub

    <Fact>
    Public Sub NodoCheckRehusaHijosSinPadreYDesmarcaElSubarbol()
        Dim trvArbol As New TreeView
        Dim stModulos As String = ""
        trvArbol.Nodes.Add("A").Nodes.Add("A1").Nodes.Add("A11")
        ' NodoCheck runs from AfterCheck, so it sees every check change, including the ones it
        ' makes itself.
        AddHandler trvArbol.AfterCheck, Sub(s, e) Call New clsDeModulos().NodoCheck(e, trvArbol, stModulos)
        Dim tnHijo As TreeNode = trvArbol.Nodes(0).Nodes(0)
        tnHijo.Checked = True
        Assert.False(tnHijo.Checked)
        trvArbol.Nodes(0).Checked = True
        Assert.True(tnHijo.Nodes(0).Checked)
        ' Unchecking the root clears every checked node below it.
        trvArbol.Nodes(0).Checked = False
        Assert.False(tnHijo.Checked Or tnHijo.Nodes(0).Checked)
    End Sub
End Class
