Option Explicit On
Imports pelmeDex, System.ComponentModel
''' <summary>
''' A window for looking up, creating, editing and deleting one user record at a time, built on
''' three tab pages. TabPage1 holds the lookup and edit fields, TabPage2 the module tree and
''' TabPage3 the user list. Only one page stays attached to TabControl1 at a time, and pages are
''' swapped by setting their Parent. lnId records which row is loaded: 0 means none, so Grabar
''' inserts a new row; any other value makes it update that Id.
''' </summary>
Public Class abcUsuarios
    Private blEntrando As Boolean 'Para controlar el evento activate el foco inicial
    Private lnId As Long 'Cód. del usuario
    Private stModulos As String 'Módulos a los que tendrá acceso o le son revocados
    Private stPassword As String 'El password del usuario
    ''' <summary>
    ''' CargarModulos, NodoCheck and CadenaModulos all use this one instance, always with trvModulos
    ''' and stModulos. It is released when the form closes.
    ''' </summary>
    Private deMods As New clsDeModulos 'Inicialización del objeto

    ''' <summary>
    ''' Activated fires each time the form regains focus. Load sets blEntrando, and this handler
    ''' clears it, so Inicia runs only on the first activation. Later activations do not wipe an
    ''' edit in progress.
    ''' </summary>
    Private Sub abcUsuarios_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If blEntrando = True Then 'Sólo entra al activarce la primera vez
            blEntrando = False
            Call Inicia()
        End If
    End Sub
    Private Sub abcUsuarios_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        deMods = Nothing
    End Sub
    Private Sub abcUsuarios_FormClosing(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing
        ' Saves the window position that LeerCoordenadas restores in Load.
        Modulo.GrabaCoordenadas(Me)
    End Sub
    ''' <summary>
    ''' Load runs before the first Activated, so setting blEntrando here is what lets Inicia run
    ''' once. Every tab page takes the main menu's back colour.
    ''' </summary>
    Private Sub abcUsuarios_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tpaActual As TabPage
        blEntrando = True
        Modulo.LeerCoordenadas(Me)
        For Each tpaActual In TabControl1.TabPages
            tpaActual.BackColor = frmInicial.MenuStrip.BackColor
        Next
    End Sub
    ''' <summary>
    ''' Used wherever typed text goes inside a single-quoted SQL literal in the lookup and save
    ''' statements. For example, a\b'c becomes a\\b''c.
    ''' </summary>
    Private Function TextoSQL(ByVal stTexto As String) As String
        'Duplica comillas y diagonales para usar el texto dentro de una cadena SQL
        Return stTexto.Replace("\", "\\").Replace("'", "''")
    End Function
    ''' <summary>
    ''' True puts the form in edit mode and False in lookup mode. cmdAceptar and cmdListar are
    ''' enabled exactly when cmdGrabar and cmdCancelar are not. Passing False also hides every
    ''' password box and cmdCambiar. Passing True reveals none of them, so each caller decides which
    ''' password boxes to show.
    ''' </summary>
    Private Sub Controles(ByVal blValor As Boolean)
        'Prender/apagar controles para limpiar las cajas de textos
        Label2.Enabled = blValor
        Label3.Enabled = blValor
        Label4.Enabled = blValor
        Label5.Enabled = blValor
        Label6.Enabled = blValor
        txtNombre.Enabled = blValor
        txtPass1.Enabled = blValor
        txtPass2.Enabled = blValor
        txtPass3.Enabled = blValor
        txtCedula.Enabled = blValor


        If blValor = False Then
            Label3.Visible = False
            Label4.Visible = False
            Label5.Visible = False
            txtPass1.Visible = False
            txtPass2.Visible = False
            txtPass3.Visible = False
            cmdCambiar.Visible = False
        End If
        cmdGrabar.Enabled = blValor
        cmdCancelar.Enabled = blValor
        cmdAceptar.Enabled = Not blValor
        cmdListar.Enabled = Not blValor
    End Sub
    ''' <summary>
    ''' Returns the form to lookup mode. lnId is set to 0, and only TabPage1 stays attached.
    ''' AcceptButton is restored so Enter triggers the lookup again after cmdAceptar_Click cleared
    ''' it. txtUsuario keeps its text; its GotFocus handler selects the text for retyping.
    ''' </summary>
    Private Sub Inicia()
        lnId = 0 'Id, nuevo usuario
        trvModulos.Visible = False
        stModulos = Space(0)
        btnModulos.Visible = False
        TabPage2.Parent = Nothing
        TabPage3.Parent = Nothing
        With Me
            txtNombre.Text = Space(0)
            txtPass1.Text = Space(0)
            txtPass2.Text = Space(0)
            txtPass3.Text = Space(0)
            txtCedula.Text = Space(0)
            btnEliminar.Visible = False
            Call Controles(False)
            .AcceptButton = cmdAceptar
            txtUsuario.Focus()
        End With
    End Sub
    Private Sub txtUsuario_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsuario.GotFocus
        txtUsuario.SelectAll()
    End Sub
    Private Sub txtUsuario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUsuario.KeyDown
        Call Modulo.Teclas(e.KeyCode)
    End Sub
    Private Sub txtUsuario_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUsuario.KeyPress
        ' While cmdAceptar is enabled (lookup mode), Enter runs the lookup directly. In edit mode,
        ' and for any other key, the keystroke goes to jlEnter.
        If Asc(e.KeyChar) = 13 Then
            If cmdAceptar.Enabled = True Then 'Si se puede grabar
                e.Handled = True 'Evita el sonido de la tecla
                Call cmdAceptar_Click(sender, e) 'Para que muéstre los datos
            Else
                Modulo.jlEnter(e, "!")
            End If 'Caso contrario, procede con <enter> al siguiente control
        Else
            Modulo.jlEnter(e, "!")
        End If
    End Sub
    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Dim drw As DataRow

        ' A blank or spaces-only user name only beeps and keeps the focus on the name box.
        If txtUsuario.Text.Trim = Space(0) Then
            Beep()
            txtUsuario.Focus()
            Exit Sub
        End If

        ' Cleared so that Enter in the edit fields goes through jlEnter instead of re-running the
        ' lookup.
        Me.AcceptButton = Nothing
        drw = Nothing
        ' Matches the decoded Usuario column against the typed name and takes at most one row.
        ' Each column is decoded with its own key literal and cast to char. A return of 0 is
        ' treated as a row found.
        If Búsquedas.AbrirDataRow(drw, "usuarios where Decode(Usuario,'963')='" + TextoSQL(txtUsuario.Text) + "' LIMIT 1", _
        "Cast(Decode(Nombre,'369') as char) as Nombre,Cast(Decode(Codigo,'693') as char) as Codigo,Cast(Decode(Modulos,'936') as char) as Modulos,Cast(Decode(Cedula,'396') as char) as Cedula,Id", True) = 0 Then
            ' A non-zero lnId makes a later Grabar update this row rather than insert one.
            lnId = drw("Id").ToString 'Guardamos la llave primaria
            Call Controles(True) 'Si ya existe, mostramos sus datos
            stModulos = drw("Modulos").ToString 'Guarda los modulos que tiene acceso
            txtNombre.Text = drw("Nombre").ToString
            txtCedula.Text = drw("Cedula").ToString
            ' Kept so that txtPass1_Validating can check the old password before allowing a
            ' change.
            stPassword = drw("Codigo").ToString 'Guardamos la password    
            cmdCambiar.Visible = True
            ' The user with Id 1 never gets the delete or module buttons. Any higher Id gets both,
            ' which is why btnGrabar_Click and btnEliminar_Click can rely on lnId being above 1.
            If lnId > 1 Then
                btnEliminar.Visible = True  'Si no es el administrador, puede borrarse
                btnModulos.Visible = True

            End If
            txtNombre.Focus()
            ' Buttons are first made visible above, then disabled one by one when the matching
            ' permission is missing. Editar governs both cmdCambiar and cmdGrabar.
            If Not Modulo.Accede(AccesoA.Editar, False) Then
                cmdCambiar.Enabled = False
                cmdGrabar.Enabled = False
            End If
            If Not Modulo.Accede(AccesoA.Eliminar, False) Then
                btnEliminar.Enabled = False
            End If
            If Not Modulo.Accede(AccesoA.Modulos, False) Then btnModulos.Enabled = False


        ElseIf Modulo.Accede(AccesoA.Crear, False) Then 'Tiene permiso de crear usuario
            'No existe el usuario, ¿Lo registra?
            If SiOno("El usuario indicado no existe. ¿Desea registrarlo?", "Nuevo usuario", True) Then
                ' A new user keeps lnId at 0 from Inicia, so Grabar inserts. The old-password box
                ' stays hidden, and the new and confirmation boxes show at once because there is
                ' no previous password to check.
                Call Controles(True) 'Hace el ingreso del nuevo usuario        
                Label5.Visible = False
                txtPass1.Visible = False
                Label3.Visible = True
                Label4.Visible = True
                txtPass2.Visible = True
                txtPass3.Visible = True
                txtNombre.Focus()
            Else
                txtUsuario.Focus()
            End If
        Else
            ' Without Crear permission, an unknown name just returns the focus to the name box,
            ' with no message.
            txtUsuario.Focus() 'No existe el usuario
        End If
        drw = Nothing
    End Sub
    Private Sub txtNombre_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNombre.GotFocus
        txtNombre.SelectAll()
    End Sub
    Private Sub txtNombre_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNombre.KeyDown
        Call Modulo.Teclas(e.KeyCode)
    End Sub
    Private Sub txtNombre_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNombre.KeyPress
        Modulo.jlEnter(e, "!")
    End Sub
    Private Sub txtPass1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPass1.GotFocus
        txtPass1.SelectAll()
    End Sub
    Private Sub txtPass2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPass2.GotFocus
        txtPass2.SelectAll()
    End Sub
    Private Sub txtPass2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPass2.KeyDown
        Call Modulo.Teclas(e.KeyCode)
    End Sub
    Private Sub txtPass2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPass2.KeyPress
        Modulo.jlEnter(e, "!")
    End Sub
    Private Sub txtPass3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPass3.GotFocus
        txtPass3.SelectAll()
    End Sub
    Private Sub txtPass3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPass3.KeyDown
        Call Modulo.Teclas(e.KeyCode)
    End Sub
    Private Sub txtPass3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPass3.KeyPress
        Modulo.jlEnter(e, "!")
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Inicia()
    End Sub
    ''' <summary>
    ''' Saving passes three gates in order: the new password must match its confirmation, the user
    ''' needs Crear (new row) or Editar (existing row), and the user must confirm. Failing any gate
    ''' leaves the form as it is.
    ''' </summary>
    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Dim blGraba As Boolean
        blGraba = True
        ' txtPass3 is visible only for a new user or after the old password was verified. Both
        ' sides are trimmed, so "abc " and "abc" count as equal.
        If txtPass3.Visible = True Then 'Validamos que si cambio la clave esta sea igual
            If txtPass3.Text.Trim <> txtPass2.Text.Trim Then
                MsgBox("La confirmación de contraseña es diferente", MsgBoxStyle.Critical, "Alerta")
                txtPass3.Focus()
                blGraba = False
            End If
        End If
        If blGraba Then
            If lnId = 0 Then
                blGraba = Modulo.Accede(AccesoA.Crear, False)
            Else
                blGraba = Modulo.Accede(AccesoA.Editar, False)
            End If
        End If
        If blGraba Then
            If Modulo.SiOno("Confirme si desea grabar los datos del usuario", "Grabar usuario", True) = True Then
                If AbrirBDnube(True) Then
                    Dim stSinAccesos As String
                    With deNube
                        ' Each column is written through Encode with a per-column key literal. The
                        ' same literal must appear in the matching Decode in cmdAceptar_Click and
                        ' cmdListar_Click, or the values will not read back or match.
                        .AgregaCampo("Usuario", "Encode('" + TextoSQL(txtUsuario.Text) + "','963')", Space(0))
                        .AgregaCampo("Nombre", "Encode('" + TextoSQL(txtNombre.Text) + "','369')", Space(0))
                        ' The password is written only for a new user or after Cambiar, so other
                        ' changes keep it.
                        If lnId = 0 Or txtPass3.Visible Then .AgregaCampo("Codigo", "Encode('" + TextoSQL(txtPass3.Text) + "','693')", Space(0))
                        .AgregaCampo("Cedula", "Encode('" + TextoSQL(txtCedula.Text) + "','396')", Space(0))

                        ' New rows start with a module string of 500 'N' characters. Updates never
                        ' add the Modulos field, so an edit keeps the existing module string; only
                        ' btnGrabar_Click changes it.
                        If lnId = 0 Then
                            stSinAccesos = New String("N", 500) 'Agregamos la cadena de modulos
                            .AgregaCampo("Modulos", "Encode('" + stSinAccesos + "','936')", Space(0))
                            .AgregarRegistro(cApp.cnnNube, "usuarios")
                        Else
                            ' Updates only the row whose Id was loaded by the lookup.
                            .ActualizarRegistro(cApp.cnnNube, "usuarios", "Id=" + lnId.ToString)
                        End If
                    End With
                End If
                ' Runs whenever the user confirmed, whether or not the connection opened, so the
                ' form always goes back to lookup mode.
                Inicia() 'Si aceptó, la graba
            End If
        End If
    End Sub
    Private Sub txtPass2_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtPass2.Validating
    End Sub
    Private Sub txtPass3_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtPass3.Validating
    End Sub
    Private Sub cmdCambiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCambiar.Click
        'Cambio de contraseña
        cmdCambiar.Visible = False
        Label5.Visible = True
        txtPass1.Visible = True
        txtPass1.Text = Space(10)
        txtPass1.Focus()
    End Sub
    Private Sub txtPass1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPass1.KeyDown
        Call Modulo.Teclas(e.KeyCode)
    End Sub
    Private Sub txtPass1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPass1.KeyPress
        Modulo.jlEnter(e, "!")
    End Sub
    ''' <summary>
    ''' Fires when the focus leaves txtPass1. A trimmed match with the stored password swaps in the
    ''' new and confirmation boxes. A mismatch only shows a message and does not cancel, so the
    ''' focus moves on with txtPass3 still hidden; a save on an existing user then leaves Codigo
    ''' unchanged.
    ''' </summary>
    Private Sub txtPass1_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtPass1.Validating
        If txtPass1.Text.Trim = stPassword Then
            'Si la password es la que existe
            Label5.Visible = False
            txtPass1.Visible = False
            Label3.Visible = True
            Label4.Visible = True
            txtPass2.Visible = True
            txtPass3.Visible = True
            txtPass2.Focus()
        Else
            If txtPass1.Text.Trim <> Space(0) Then 'No es la misma contraseña
                MsgBox("Contraseña incorrecta", MsgBoxStyle.Critical, "Error")
            End If
        End If
    End Sub
    Private Sub cmdListar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListar.Click
        ' Passing True here, unlike the silent checks elsewhere, is the only difference from those
        ' permission checks.
        If Modulo.Accede(AccesoA.Buscar, True) Then
            ' The page to show goes in and is selected before the others leave: Mono fails on a
            ' tab control left without pages, and doesn't show a page selected only by removal.
            TabPage3.Parent = TabControl1
            TabControl1.SelectedTab = TabPage3
            TabPage1.Parent = Nothing
            TabPage2.Parent = Nothing
            If Modulo.AbrirBDnube(True) Then
                Dim ds As New DataSet
                If Búsquedas.AbrirDataSet(ds, "usuarios order by Nombre", "Cast(Decode(Usuario,'963') as char) as Usuario,Cast(Decode(Nombre,'369') as char) as Nombre,Id", True) = 0 Then
                    ' The grid columns come from the select list: 0 is Usuario, 1 is Nombre and 2
                    ' is Id, which is hidden. btnAceptar_Click reads the user name from column 0.
                    DataGridView1.DataSource = ds
                    DataGridView1.DataMember = "usuarios"
                    DataGridView1.Columns(2).Visible = False
                    DataGridView1.Font = New System.Drawing.Font("Arial ", 12)
                    DataGridView1.Columns(0).DefaultCellStyle.BackColor = System.Drawing.Color.Silver
                    DataGridView1.Columns(1).DefaultCellStyle.BackColor = System.Drawing.Color.Silver


                    ' Each width is read from section "Lista usuarios", key "Columna n", with the
                    ' current width as the default. DataGridView1_ColumnWidthChanged writes these
                    ' same keys back.
                    Dim ini As New DeINIs
                    Dim x As Int16
                    For x = 0 To (DataGridView1.Columns.Count - 1)
                        DataGridView1.Columns.Item(x).Width = ini.LeerInicialesDelIni("Lista usuarios", "Columna " & x, DataGridView1.Columns.Item(x).Width, cApp.cElINI)
                    Next
                    ini = Nothing
                    DataGridView1.Focus()
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Goes back to TabPage1 first, then puts the selected row's user name into txtUsuario. The
    ''' same lookup as typing the name then loads the user.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Call btnRegresar_Click(sender, e)
        txtUsuario.Text = DataGridView1.Item(0, DataGridView1.CurrentRow.Index).Value
        Call cmdAceptar_Click(sender, e)
        txtUsuario.Focus()
    End Sub
    Private Sub btnRegresar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegresar.Click
        ' Attaches and selects TabPage1 before detaching TabPage3, in the same order and for the
        ' same reason as in cmdListar_Click.
        TabPage1.Parent = TabControl1
        TabControl1.SelectedTab = TabPage1
        TabPage3.Parent = Nothing
        txtUsuario.Focus()
    End Sub
    Private Sub btnRegresar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegresar2.Click
        ' Hiding the tree makes trvModulos_AfterCheck ignore check changes until the module page
        ' is opened again.
        trvModulos.Visible = False
        TabPage1.Parent = TabControl1
        TabControl1.SelectedTab = TabPage1
        TabPage2.Parent = Nothing
    End Sub
    Private Sub btnGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrabar.Click
        ' CadenaModulos builds the new module string from the tree and the previous string. Only
        ' Modulos is written, for the row in lnId, and the form goes back to TabPage1 before the
        ' connection is closed.
        stModulos = deMods.CadenaModulos(trvModulos, stModulos)
        If AbrirBDnube(True) Then
            deNube.AgregaCampo("Modulos", "Encode('" + stModulos + "','936')", Space(0))
            deNube.ActualizarRegistro(cApp.cnnNube, "usuarios", "Id=" + lnId.ToString)
            Call btnRegresar2_Click(sender, e)
            CierraConexion(cApp.cnnNube)
        End If
    End Sub
    Private Sub btnModulos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModulos.Click
        If Modulo.Accede(AccesoA.Modulos, True) Then
            ' The tree is filled while still hidden, so checks set during loading skip NodoCheck
            ' in the AfterCheck handler. It is shown only afterwards.
            deMods.CargarModulos(trvModulos, stModulos)
            trvModulos.Visible = True
            TabPage2.Parent = TabControl1
            TabControl1.SelectedTab = TabPage2
            TabPage1.Parent = Nothing
        End If
    End Sub
    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click
        If Modulo.Accede(AccesoA.Eliminar, True) Then
            If Modulo.SiOno("¿Está seguro de borrar al usuario?", "Borrar usuario", True) Then
                ' Deletes by lnId. The button is only visible for Ids above 1, so the user with Id
                ' 1 cannot be deleted from here. Inicia then clears the form.
                deNube.EjecutarSQL(deNube, "DELETE FROM usuarios where Id=" + lnId.ToString, True)
                Call Inicia()
            End If
        End If
    End Sub
    Private Sub trvModulos_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvModulos.AfterCheck
        'Hace que los ciclos peque funcionen apropiadamente al editar el stModulos
        If trvModulos.Visible = True Then Call deMods.NodoCheck(e, trvModulos, stModulos)
    End Sub
    Private Sub cmbGrupos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Modulo.jlEnter(e, "!")
    End Sub
    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        Dim ini As New DeINIs
        ' Stores every width change, including those made by the loading loop in cmdListar_Click,
        ' under the key for that column index.
        Call ini.EscribeIni("Lista usuarios", "Columna " + e.Column.Index.ToString, e.Column.Width, cApp.cElINI)
        ini = Nothing
    End Sub
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        'Para que se seleccione el usuario al presionar enter
        If e.KeyCode = Keys.Enter Then
            btnAceptar_Click(sender, e)
        End If
    End Sub
    Private Sub DataGridView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDoubleClick
        'Para que se seleccione el usuario al hacer doble clic
        btnAceptar_Click(sender, e)
    End Sub
    Private Sub txtCedula_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCedula.GotFocus
        txtCedula.SelectAll()
    End Sub
    Private Sub txtCedula_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCedula.KeyDown
        Call Modulo.Teclas(e.KeyCode)
    End Sub
    Private Sub txtCedula_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCedula.KeyPress
        Modulo.jlEnter(e, "!")
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
End Class
