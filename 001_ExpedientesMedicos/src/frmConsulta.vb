' Runs a medical consultation screen. The user types or searches a patient name, and
' btnAceptar_Click loads that patient from the clientes and textosclientes tables, fills the
' history grid from consultas, and copies the patient into the deBdD database when its Clave is
' absent there. An unknown name can instead be registered on the general-data tab, and
' btnGrabar_Click inserts it or updates an existing one. The consultation tab holds symptoms,
' diagnosis and an MSHFlexGrid of medicines edited through deEdic; btnGrabar2_Click stores the
' consultation with its detail rows and prints it through a Crystal report. The shared lnId
' decides insert versus update, and Inicia returns the form to name entry.
Imports System.Data.Odbc

Imports pelmeDex

Imports AxCrystal
Imports AxMSHierarchicalFlexGridLib

Public Class frmConsulta

    ''' <summary>
    ''' True until the first Activated event, so the one-time setup there runs once although
    ''' Activated fires each time the form regains focus.
    ''' </summary>
    Dim blEntrando As Boolean = True
    ''' <summary>
    ''' Id of the loaded patient in clientes; 0 means no patient is loaded or a new one is being
    ''' registered, which makes btnGrabar_Click insert rather than update.
    ''' </summary>
    Dim lnId As Integer

    ''' <summary>
    ''' INI section holding the medicine grid's column widths and deEdic's two factors.
    ''' </summary>
    Dim prSeccionDtGMed As String = "Lista de medicinas"

    ''' <summary>
    ''' Grid editor bound to mhgMedicina in Load; mhgMedicina_KeyPressEvent hands it every key typed
    ''' in the grid.
    ''' </summary>
    Dim deEdic As New pelmeDex.EdicionGrid
    ''' <summary>
    ''' Id of the consultation in the history row last entered; btnImprimir_Click prints this one,
    ''' and it keeps its old value when the history is cleared.
    ''' </summary>
    Dim lnIdReceta As Integer

    ''' <summary>
    ''' Doubles backslashes and single quotes so a value can sit inside a quoted SQL literal; for
    ''' example O'Neil\A becomes O''Neil\\A.
    ''' </summary>
    Private Function TextoSQL(ByVal strValor As String) As String
        Return strValor.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' A row with an empty key column holds nothing to lose, so it is removed without asking;
    ''' otherwise the user confirms, shown the name from column 2.
    ''' </summary>
    Private Function SiQuitaMedicina(ByVal inR As Integer) As Boolean
        If mhgMedicina.TextMatrix(inR, 1) = Space(0) Then
            SiQuitaMedicina = True
        Else
            SiQuitaMedicina = SiOno("Desea quitar de la lista el medicamento" & vbCr & CambXXX("«XXX»?", mhgMedicina.TextMatrix(inR, 2)), "Quitar medicina")
        End If
    End Function

    Private Sub frmConsulta_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If blEntrando Then
            blEntrando = False

            ' Shows the Shift+F1 shortcut that txtNombre_KeyDown handles.
            Label1.Text = "Nombre:" & vbCrLf & "(SHIFT + F1: buscar)"
            For Each tpaActual As TabPage In TabControl.TabPages
                tpaActual.BackColor = frmInicial.MenuStrip.BackColor
            Next
            lblMedicina.BackColor = frmInicial.MenuStrip.BackColor
            ' Inicia runs after the colours are set, leaving only the name tab attached and focus
            ' on txtNombre.
            Inicia()

            ' The mask's text at this point is kept as the "no date" value; btnAceptar_Click
            ' restores it for a patient without a valid birth date or for a new patient.
            mkeFecha.Tag = mkeFecha.Text
        End If
    End Sub

    Private Sub frmConsulta_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim deIniConsulta As New DeINIs
        Dim bytC As Byte
        Dim intW As Short

        ' Every column width is saved, including hidden column 4 at 0; Load reads back only
        ' positive widths, so that column stays hidden.
        For bytC = 0 To mhgMedicina.Cols - 1
            intW = mhgMedicina.ColWidth(bytC)

            deIniConsulta.EscribeIni(prSeccionDtGMed, "Columna " & bytC.ToString, intW, cApp.cElINI)
        Next bytC

        ' Paired with LeerCoordenadas in Load.
        GrabaCoordenadas(Me)

        deIniConsulta = Nothing
    End Sub

    Private Sub frmConsulta_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim deIniConsulta As New DeINIs
        Dim intW As Short
        Dim bytC As Byte

        LeerCoordenadas(Me)

        With mhgMedicina
            ' Column 0 is the row-header column, 1 the key, 2 the medicine name, 3 the quantity
            ' and 4 the hidden indications; the rest of the form indexes TextMatrix by these
            ' numbers.
            .Cols = 5

            .ColWidth(0) = 500
            ' Flex grid alignment 1 is left-centre and 7 (used for quantities) is right-centre.
            .ColAlignment(0) = 1

            .ColWidth(1) = 2000
            .ColAlignment(1) = 1
            .TextMatrix(0, 1) = "Clave"

            .ColWidth(2) = 6000
            .ColAlignment(2) = 1
            .TextMatrix(0, 2) = "Medicamento"

            .ColWidth(3) = 1100
            .ColAlignment(3) = 7
            .TextMatrix(0, 3) = "Cantidad"

            .ColWidth(4) = 0

            'Esta columna oculta guarda las indicaciones

            For bytC = 0 To mhgMedicina.Cols - 1
                ' Only visible columns take a stored width, with the width just set as the default
                ' when the INI has no entry.
                If .ColWidth(bytC) > 0 Then
                    intW = deIniConsulta.LeerInicialesDelIni(prSeccionDtGMed, "Columna " & bytC.ToString, .ColWidth(bytC), cApp.cElINI)
                    .ColWidth(bytC) = intW
                End If
            Next bytC

        End With

        mhgMedicina.FocusRect = MSHierarchicalFlexGridLib.FocusRectSettings.flexFocusHeavy

        With deEdic
            .frmVentana = Me
            .FlexGrid = mhgMedicina
            ' The key column is the principal one; rows are not added by deEdic itself, since
            ' AgregaReng and the Insert key in mhgMedicina_KeyDownEvent add them.
            .ColumnaPrincipal = 1
            .CambioAutomatico = False
            .AgregarRenglones = False
            ' Defaults 3 and 25 apply when the INI holds no factors.
            .FactorHorizontal = deIniConsulta.LeerInicialesDelIni(prSeccionDtGMed, "Factor H", 3, cApp.cElINI)
            .FactorVertical = deIniConsulta.LeerInicialesDelIni(prSeccionDtGMed, "Factor V", 25, cApp.cElINI)
            .BorrarRenglones = True
            ' The public QuitaMedicina is named here as a string, which is why it and AgregaReng
            ' are Public.
            .SuprimeLinea = "QuitaMedicina"

            ' Column 3 (Cantidad) is the only column registered with deEdic here; the name
            ' "AgregaReng" passed with it matches the public AgregaReng below.
            .AgregaColumna(3, 0, "9", 5, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "AgregaReng", Nothing)
        End With

        deIniConsulta = Nothing
    End Sub

    ''' <summary>
    ''' True puts the form in name-entry mode and False in consultation mode; the two groups of
    ''' controls are always enabled opposite to each other.
    ''' </summary>
    Private Sub Controles(ByVal blValor As Boolean)
        txtNombre.Enabled = blValor
        btnAceptar.Enabled = blValor
        btnBuscar.Enabled = blValor

        btnGrabar2.Enabled = Not blValor
        txtSintomas.Enabled = Not blValor
        txtDiagnostico.Enabled = Not blValor
        mhgMedicina.Enabled = Not blValor
        txtMedicina.Enabled = Not blValor
    End Sub

    Private Sub IniciaReja()
        ' Setting Rows to 1 drops every data row, then 2 adds one blank data row; FixedRows is set
        ' afterwards because it must stay below Rows.
        mhgMedicina.Rows = 1
        mhgMedicina.Rows = 2
        mhgMedicina.FixedRows = 1
        mhgMedicina.Row = 1

        PintarRenglon(mhgMedicina, 1, 1, True)

        txtMedicina.Text = Space(0)
    End Sub

    Private Sub Inicia()
        ' lnId goes back to 0 so a later save on the general-data tab inserts a new patient.
        lnId = 0
        lblClave.Text = Space(0)
        txtSintomas.Text = Space(0)
        txtDiagnostico.Text = Space(0)
        txtMedicina.Text = Space(0)

        IniciaReja()

        Controles(True)

        btnContinuar.Enabled = False

        ' TabPage1 is attached and selected before the other two are removed, leaving the tab
        ' control never without pages, as in btnAceptar_Click.
        TabPage1.Parent = TabControl
        TabControl.SelectedTab = TabPage1
        TabPage3.Parent = Nothing
        TabPage2.Parent = Nothing

        ' txtNombre keeps the previous name; its GotFocus handler selects it so typing replaces
        ' it.
        txtNombre.Focus()
    End Sub

    Private Sub txtNombre_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNombre.GotFocus
        txtNombre.SelectAll()
    End Sub

    Private Sub txtNombre_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNombre.KeyDown
        ' Shift+F1 runs the search; any other key goes to Teclas.
        If e.KeyCode = Keys.F1 And e.Shift Then
            btnBuscar_Click(sender, e)
        Else
            Teclas(e.KeyCode)
        End If
    End Sub

    Private Sub txtNombre_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNombre.KeyPress
        ' Enter (code 13) is consumed and runs the patient lookup.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            btnAceptar_Click(sender, e)
        Else
            jlEnter(e, "!")
        End If
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        ' Cleared first so a failed lookup leaves 0, which makes a later registration an insert.
        lnId = 0

        ' A blank name only beeps.
        If txtNombre.Text.Trim = Space(0) Then
            Beep()
        Else
            Dim drwCliente As DataRow = Nothing
            Dim drw As DataRow

            ' Exact match on the trimmed, escaped name, first row only; a result of 0 is taken as
            ' the row being found.
            If AbrirDataRow(drwCliente, "clientes WHERE Nombre='" & txtNombre.Text.Trim.Replace("\", "\\").Replace("'", "''") & "' LIMIT 1", , True) = 0 Then
                btnCancelar.Visible = False

                With drwCliente
                    lnId = CInt(.Item("Id"))

                    lblClave.Text = CStr(.Item("Clave"))
                    Label3.Text = CStr(.Item("Nombre"))

                    ' A missing or invalid birth date resets the box to the empty mask text kept
                    ' in Tag.
                    If IsDate(.Item("FechaNacimiento")) Then
                        mkeFecha.Text = CStr(.Item("FechaNacimiento"))
                    Else
                        mkeFecha.Text = mkeFecha.Tag
                    End If

                    ' Any gender other than "M" shows as female.
                    If .Item("Genero") = "M" Then
                        rdbMasculino.Checked = True
                    Else
                        rdbFemenino.Checked = True
                    End If

                    ' Codes S, C, V and D map to combo indexes 0 to 3, and an unknown code leaves
                    ' the selection unchanged; btnGrabar_Click stores the first letter of the
                    ' combo text, so the item order and initials must match these codes.
                    Select Case .Item("EstadoCivil")
                        Case "S"
                            cmbEstadoCivil.SelectedIndex = 0
                        Case "C"
                            cmbEstadoCivil.SelectedIndex = 1
                        Case "V"
                            cmbEstadoCivil.SelectedIndex = 2
                        Case "D"
                            cmbEstadoCivil.SelectedIndex = 3
                    End Select

                    ' Each flag column is shown checked only when it holds 1.
                    chkGluten.Checked = .Item("NoGluten") = 1
                    chkCarne.Checked = .Item("NoCarne") = 1
                    chkAzucar.Checked = .Item("NoAzucar") = 1
                    chkLacteos.Checked = .Item("NoLacteos") = 1
                    chkSal.Checked = .Item("NoSal") = 1
                    chkHarinas.Checked = .Item("NoHarinas") = 1
                    chkCardiacos.Checked = .Item("Cardiacos") = 1
                    chkRiñones.Checked = .Item("Renales") = 1
                    chkDiabetes.Checked = .Item("Diabetes") = 1
                    chkHipertension.Checked = .Item("Hipertension") = 1
                    chkCeliaco.Checked = .Item("Celiaco") = 1
                End With

                drw = Nothing

                ' Notes are looked up by Clave; a patient without a notes row gets an empty box.
                If AbrirDataRow(drw, "textosclientes WHERE Clave='" + TextoSQL(CStr(drwCliente.Item("Clave"))) + "' LIMIT 1", , True) = 0 Then
                    txtFicha.Text = drw.Item("Notas")
                Else
                    txtFicha.Text = Space(0)
                End If

                ' An existing patient gets both the general-data and the consultation tabs.
                TabPage2.Parent = TabControl
                TabPage3.Parent = TabControl

                btnCancelar.Visible = False

                Dim deIniConsultas As New DeINIs
                Dim ds As New DataSet

                ' History is listed newest first with only Id, Fecha and Hora; with no rows,
                ' printing is disabled and the detail boxes and grids are cleared so no previous
                ' patient's history remains.
                If AbrirDataSet(ds, "consultas WHERE IdCliente=" + lnId.ToString + " ORDER BY Id DESC", "Id,Fecha,Hora", True) = 0 Then
                    Application.DoEvents()

                    With dtgHistorial
                        ' Made before binding: Mono rebuilds the bound columns when the grid's
                        ' window is made, which is only when its page first shows.
                        Dim ptrVentana As IntPtr = .Handle
                        ' The bound columns come in the order of the select list, so indexes 0, 1
                        ' and 2 below are Id, Fecha and Hora.
                        .DataSource = ds
                        .DataMember = "consultas"

                        .Columns(0).HeaderText = "No. receta"
                        dtgHistorial.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        dtgHistorial.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' Shows two-digit day, abbreviated month name and two-digit year, the
                        ' month text depending on the current culture.
                        .Columns(1).DefaultCellStyle.Format = "dd/MMM/yy"
                        .Columns(1).HeaderText = "Fecha"

                        .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .Columns(2).HeaderText = "Hora"

                        Dim intC As Integer

                        For intC = 0 To .Columns.Count - 1
                            ' Widths saved by dtgHistorial_ColumnWidthChanged under "Historial"
                            ' override the defaults.
                            .Columns(intC).Width = deIniConsultas.LeerInicialesDelIni("Historial", "Columna " & intC, .Columns(intC).Width, cApp.cElINI)
                        Next intC

                        .RowsDefaultCellStyle.BackColor = Color.Beige
                        .AlternatingRowsDefaultCellStyle.BackColor = Color.Bisque

                        .Focus()
                    End With

                    btnImprimir.Enabled = True
                Else
                    btnImprimir.Enabled = False
                    dtgHistorial.DataSource = Nothing

                    txtSintomas2.Text = Space(0)
                    txtDiagnostico2.Text = Space(0)
                    txtMedicina2.Text = Space(0)

                    dtgMedicina.DataSource = Nothing
                End If

                ' Copies the patient into deBdD only when its Clave has no row there; an existing
                ' copy is never updated here.
                If AbrirBDpzp(True) Then
                    Dim drwPzp As DataRow

                    drwPzp = Nothing

                    If AbrirDataRow(drwPzp, "clientes WHERE Clave='" + TextoSQL(lblClave.Text) + "' LIMIT 1", , False) = 1 Then
                        With deBdD
                            .AgregaCampo("Clave", lblClave.Text, "'")
                            .AgregaCampo("Nombre", drwCliente.Item("Nombre"), "'")

                            If IsDate(drwCliente.Item("FechaNacimiento")) Then
                                .AgregaCampo("FechaNacimiento", Format(DateValue(drwCliente.Item("FechaNacimiento")), cApp.cPlantillaFecha), "'")
                            End If

                            .AgregaCampo("Genero", drwCliente.Item("Genero"), "'")
                            .AgregaCampo("EstadoCivil", drwCliente.Item("EstadoCivil"), "'")
                            ' The copy's FechaRegistro is today's date, not the date stored in the
                            ' source row.
                            .AgregaCampo("FechaRegistro", Format(Now, "yyyy-MM-dd"), "'")
                            .AgregaCampo("NoGluten", drwCliente.Item("NoGluten"), "'")
                            .AgregaCampo("NoCarne", drwCliente.Item("NoCarne"), "'")
                            .AgregaCampo("NoAzucar", drwCliente.Item("NoAzucar"), "'")
                            .AgregaCampo("NoLacteos", drwCliente.Item("NoLacteos"), "'")
                            .AgregaCampo("NoSal", drwCliente.Item("NoSal"), "'")
                            .AgregaCampo("NoHarinas", drwCliente.Item("NoHarinas"), "'")
                            .AgregaCampo("Cardiacos", drwCliente.Item("Cardiacos"), "'")
                            .AgregaCampo("Renales", drwCliente.Item("Renales"), "'")
                            .AgregaCampo("Diabetes", drwCliente.Item("Diabetes"), "'")
                            .AgregaCampo("Hipertension", drwCliente.Item("Hipertension"), "'")
                            .AgregaCampo("Celiaco", drwCliente.Item("Celiaco"), "'")

                            .AgregarRegistro(cApp.cnnBdD, "clientes")

                            ' drwCliente is reused for the source notes row, and drw checks that
                            ' deBdD has none before the notes are copied.
                            If AbrirDataRow(drwCliente, "textosclientes WHERE Clave='" + TextoSQL(lblClave.Text) + "' LIMIT 1", , True) = 0 Then
                                If AbrirDataRow(drw, "textosclientes WHERE Clave='" + TextoSQL(lblClave.Text) + "' LIMIT 1", , False) = 1 Then
                                    .AgregaCampo("Clave", lblClave.Text, "'")
                                    .AgregaCampo("Notas", drwCliente.Item("Notas"), "'")

                                    .AgregarRegistro(cApp.cnnBdD, "textosclientes")
                                End If
                            End If
                        End With
                    End If

                    CierraConexion(cApp.cnnBdD)
                End If

                ' The cloud connection is closed whether or not the copy ran.
                CierraConexion(cApp.cnnNube)
                deIniConsultas = Nothing
                drwCliente = Nothing

                ' The form moves to consultation mode with this patient's lnId set, ready for
                ' btnGrabar2_Click.
                Controles(False)

                btnContinuar.Enabled = True

                txtSintomas.Focus()
            Else
                If SiOno("El nombre indicado no está registrado en la base de datos. ¿Desea registrarlo?", "Paciente nuevo") Then
                    btnCancelar.Visible = True

                    ' The general-data tab goes in and is selected before the consultation tab
                    ' leaves: Mono fails on a tab control left without pages, and doesn't show a
                    ' page that becomes selected only because another one left.
                    TabPage2.Parent = TabControl
                    ' Only the general-data tab remains, and btnCancelar lets the user back out
                    ' through Inicia.
                    TabControl.SelectedTab = TabPage2
                    TabPage1.Parent = Nothing

                    ' Label3 carries the name that btnGrabar_Click inserts for a new patient.
                    Label3.Text = txtNombre.Text.Trim
                    rdbMasculino.Checked = True

                    cmbEstadoCivil.SelectedIndex = 0

                    chkGluten.Checked = False
                    chkCarne.Checked = False
                    chkAzucar.Checked = False
                    chkLacteos.Checked = False
                    chkSal.Checked = False
                    chkHarinas.Checked = False
                    chkCardiacos.Checked = False
                    chkRiñones.Checked = False
                    chkDiabetes.Checked = False
                    chkHipertension.Checked = False
                    chkCeliaco.Checked = False

                    ' New patients start with the empty mask text, male, the first marital status
                    ' and no flags.
                    mkeFecha.Text = mkeFecha.Tag
                    txtFicha.Text = Space(0)

                    rdbMasculino.Focus()
                Else
                    txtNombre.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        ' The box takes whatever BuscarPaciente returns, so an empty return clears the typed name.
        txtNombre.Text = BuscarPaciente(txtNombre.Text.Trim)

        ' Focus is brought back to this form after the search.
        Activate()
        BringToFront()
        Focus()

        ' A chosen name is loaded just as if Enter had been pressed.
        If txtNombre.Text.Trim <> Space(0) Then
            btnAceptar_Click(sender, e)
        End If
    End Sub

    Private Sub rdbMasculino_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles rdbMasculino.KeyPress
        ' Each general-data control passes its key to jlEnter with an empty second argument; the
        ' date box passes "9" and the name box "!".
        jlEnter(e, "")
    End Sub

    Private Sub rdbFemenino_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles rdbFemenino.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub cmbEstadoCivil_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbEstadoCivil.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub chkGluten_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkGluten.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub chkCarne_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkCarne.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub chkAzucar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkAzucar.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub chkLacteos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkLacteos.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub chkSal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkSal.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub chkHarinas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkHarinas.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub chkCardiacos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkCardiacos.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub chkRiñones_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkRiñones.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub chkHipertension_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkHipertension.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub chkDiabetes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkDiabetes.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub chkCeliaco_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkCeliaco.KeyPress
        jlEnter(e, "")
    End Sub

    Private Sub mkeFecha_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles mkeFecha.GotFocus
        Dim cnt As New pelmeDex.Controles
        ' While edited the date uses the dd/MM/yyyy format with the numeric mask.
        cnt.ResaltaMaskEdit(mkeFecha, "00/00/0000", "dd/MM/yyyy")
        cnt = Nothing
    End Sub

    Private Sub mkeFecha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mkeFecha.KeyDown
        Teclas(e.KeyCode)
        ' Mono's masked box raises no KeyPress, and a Tab sent from it doesn't reach the group box
        ' that follows, so Enter moves on from here; the KeyPress that Windows raises is suppressed.
        If e.KeyCode = Keys.Enter Then e.SuppressKeyPress = True : SelectNextControl(mkeFecha, True, True, True, True)
    End Sub

    Private Sub mkeFecha_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mkeFecha.KeyPress
        jlEnter(e, "9")
    End Sub

    Private Sub mkeFecha_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mkeFecha.Validating
        Dim cnt As New pelmeDex.Controles
        ' On validation the same mask is checked with the dd/MMM/yyyy format.
        cnt.ValidaMaskEdit(mkeFecha, "00/00/0000", "dd/MMM/yyyy")
        cnt = Nothing
    End Sub

    ''' <summary>
    ''' Saves the general-data tab to the cloud tables: a new patient (lnId = 0) is inserted with a
    ''' generated Clave, an existing one is updated by Id.
    ''' </summary>
    Private Sub btnGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrabar.Click
        If SiOno("Confirme si se graban los datos:", "Grabar datos del paciente") Then
            If AbrirBDnube(True) Then
                Dim odrMax As OdbcDataReader
                Dim strClave As String

                ' max(Id) of clientes gives the next number: with a maximum of 41 the Clave ends
                ' in "-0000042", and an empty table gives "-0000001", each prefixed with
                ' cClaveFarmacia.
                If deNube.AbrirConsulta(odrMax, cApp.cnnNube, "clientes limit 1", "max(Id)") Then
                    If lnId = 0 Then
                        If IsDBNull(odrMax.Item(0)) Then
                            strClave = "1"
                        Else
                            strClave = odrMax.Item(0) + 1
                        End If

                        strClave = cApp.cClaveFarmacia + "-" + strClave.PadLeft(7, "0")
                    End If

                    ' Fields accumulate in deNube until a write call; the textosclientes record is
                    ' built after the clientes write with the same object.
                    With deNube
                        If lnId = 0 Then
                            .AgregaCampo("Clave", strClave, "'")
                            .AgregaCampo("FechaRegistro", Format(Now, cApp.cPlantillaFecha), "'")
                            ' The name is written only on insert, so an existing patient's name is
                            ' not changed from here.
                            .AgregaCampo("Nombre", Label3.Text, "'")
                        Else
                            .AgregaCampo("FechaCambios", Format(Now, cApp.cPlantillaFecha), "'")
                        End If

                        .AgregaCampo("Genero", IIf(rdbMasculino.Checked, "M", "F"), "'")
                        ' The marital status code is the first letter of the combo text, matching
                        ' the S, C, V and D read in btnAceptar_Click.
                        .AgregaCampo("EstadoCivil", vbLeft(cmbEstadoCivil.Text, 1), "'")

                        ' An invalid date sends no FechaNacimiento, so an update keeps the stored
                        ' value.
                        If IsDate(mkeFecha.Text) Then
                            .AgregaCampo("FechaNacimiento", Format(DateValue(mkeFecha.Text), cApp.cPlantillaFecha), "'")
                        End If

                        .AgregaCampo("NoGluten", IIf(chkGluten.Checked, 1, 0), "'")
                        .AgregaCampo("NoCarne", IIf(chkCarne.Checked, 1, 0), "'")
                        .AgregaCampo("NoAzucar", IIf(chkAzucar.Checked, 1, 0), "'")
                        .AgregaCampo("NoLacteos", IIf(chkLacteos.Checked, 1, 0), "'")
                        .AgregaCampo("NoSal", IIf(chkSal.Checked, 1, 0), "'")
                        .AgregaCampo("NoHarinas", IIf(chkHarinas.Checked, 1, 0), "'")
                        .AgregaCampo("Cardiacos", IIf(chkCardiacos.Checked, 1, 0), "'")
                        .AgregaCampo("Renales", IIf(chkRiñones.Checked, 1, 0), "'")
                        .AgregaCampo("Hipertension", IIf(chkHipertension.Checked, 1, 0), "'")
                        .AgregaCampo("Diabetes", IIf(chkDiabetes.Checked, 1, 0), "'")
                        .AgregaCampo("Celiaco", IIf(chkCeliaco.Checked, 1, 0), "'")

                        If lnId = 0 Then
                            .AgregarRegistro(cApp.cnnNube, "clientes")
                        Else
                            ' Updates match the loaded Id, while the notes update below matches
                            ' lblClave's Clave.
                            .ActualizarRegistro(cApp.cnnNube, "clientes", "Id=" & lnId.ToString & " LIMIT 1")
                        End If

                        If lnId = 0 Then
                            .AgregaCampo("Clave", strClave, "'")
                        End If

                        .AgregaCampo("Notas", txtFicha.Text, "'")

                        If lnId = 0 Then
                            .AgregarRegistro(cApp.cnnNube, "textosclientes")
                        Else
                            .ActualizarRegistro(cApp.cnnNube, "textosclientes", "Clave='" & TextoSQL(lblClave.Text) & "' LIMIT 1")
                        End If
                    End With
                End If
                odrMax.Close()
                CierraConexion(cApp.cnnNube)

                ' A new patient returns to name entry, since lnId was never set for it; the name
                ' must be entered again to start a consultation.
                If lnId = 0 Then
                    Inicia()
                End If
            End If
        End If
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        If SiOno("Los datos no serán grabados ¿Está seguro de cancelar?", "No grabar cambios") Then
            Inicia()
        End If
    End Sub

    ''' <summary>
    ''' Swaps a typed ' or " for Space(0) in the free-text boxes.
    ''' </summary>
    Private Sub NoComillas(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = "'" Or e.KeyChar = """" Then e.KeyChar = Space(0)
    End Sub

    Private Sub txtFicha_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFicha.KeyPress
        NoComillas(e)
    End Sub

    Private Sub btnContinuar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinuar.Click
        Dim blContinuar As Boolean = True

        ' Confirmation is asked only when symptoms or diagnosis hold text; medicines alone are
        ' discarded without asking.
        If Trim(txtSintomas.Text) <> Space(0) Or Trim(txtDiagnostico.Text) <> Space(0) Then
            blContinuar = SiOno("¿Desea continuar, SIN GRABAR esta consulta?", "Los datos se perderán")
        End If

        If blContinuar Then
            Inicia()
        End If
    End Sub

    Private Sub txtSintomas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSintomas.KeyPress
        NoComillas(e)
    End Sub

    Private Sub txtDiagnostico_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDiagnostico.KeyPress
        NoComillas(e)
    End Sub

    Private Sub txtMedicina_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMedicina.KeyPress
        NoComillas(e)
    End Sub

    Private Sub mhgMedicina_KeyDownEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles mhgMedicina.KeyDownEvent
        'Esta función sirve para marcar una tecla especial que la reja NO la
        'recibe con el evento keypress... normalmente las flechas de dirección

        With mhgMedicina

            'Revisa si se presionó la tecla Insert o Enter estando en la
            'columna del medicamento
            If (e.keyCode = Keys.Insert Or e.keyCode = Keys.Return) AndAlso .Col = 2 Then
                'Si es así, regresa a la columna Clave
                .Col = 1
            End If

            ' Read after the possible move to column 1, so Insert or Enter on the medicine name is
            ' handled as a key-column action.
            Dim bytCol As Byte = CByte(.Col)
            Dim intReng As Short = CShort(.Row)

            Dim drwReg As DataRow

            Select Case bytCol
                Case 1
                    ' And binds tighter than Or, so this is Enter, or Shift+F1, or Insert.
                    If e.keyCode = Keys.Return Or e.keyCode = Keys.F1 And e.shift <> 0 Or e.keyCode = Keys.Insert Then
                        ' Insert works on the last row, adding a blank one only when its key is
                        ' filled, so at most one empty row stays at the end.
                        If e.keyCode = Keys.Insert Then
                            .Row = .Rows - 1

                            If .TextMatrix(.Row, 1) <> Space(0) Then
                                .AddItem(Space(0))
                                .Row = .Rows - 1

                                PintarRenglon(mhgMedicina, .Row, 1)

                                txtMedicina.Text = Space(0)
                            End If

                            intReng = CShort(.Row)
                        End If

                        Dim strClave As String
                        Dim strNombre As String

                        ' The search starts from the text in the name column of the row being
                        ' worked.
                        strNombre = Trim(.TextMatrix(intReng, 2))
                        strClave = BuscarProducto(strNombre)

                        If strClave <> Space(0) Then
                            ' The product's description replaces the typed name; quantity starts
                            ' at 1 and CellAlignment applies to the current cell, which is why Col
                            ' moves before each alignment.
                            If AbrirDataRow(drwReg, "productos WHERE Clave='" + TextoSQL(strClave) + "' LIMIT 1", "Descrip", False) = 0 Then
                                strNombre = CStr(drwReg(0))

                                .TextMatrix(.Row, bytCol) = strClave

                                .CellAlignment = 1

                                .Col = 2
                                .TextMatrix(.Row, 2) = strNombre

                                .CellAlignment = 1

                                .Col = 3
                                .TextMatrix(.Row, 3) = 1

                                .CellAlignment = 7

                                PintarRenglon(mhgMedicina, .Row, 1)

                                txtMedicina.Text = Space(0)
                                ' Refreshes the indications box for the newly filled row.
                                VerIndicaciones()
                            End If
                        End If
                    End If

                Case 3

            End Select
        End With
    End Sub

    Private Sub mhgMedicina_KeyPressEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles mhgMedicina.KeyPressEvent
        'Esta función procesa el evento keypress de la reja, para mandar las
        'teclas correspondientes

        'Usa las funciones pelmeDex para modificar las celdas de la reja
        deEdic.EditaCelda(e.keyAscii)
    End Sub

    ''' <summary>
    ''' Shows the hidden column 4 of the current row; the box is read-only while the row has no
    ''' medicine name, and it takes the current cell's colour so it matches the row painted by
    ''' PintarRenglon.
    ''' </summary>
    Private Sub VerIndicaciones()
        txtMedicina.Text = mhgMedicina.TextMatrix(mhgMedicina.Row, 4)
        txtMedicina.ReadOnly = mhgMedicina.TextMatrix(mhgMedicina.Row, 2) = Space(0)

        lblMedicina.BackColor = mhgMedicina.CellBackColor
        txtMedicina.BackColor = lblMedicina.BackColor

        lblMedicina.Text = mhgMedicina.TextMatrix(mhgMedicina.Row, 2)
    End Sub

    Private Sub mhgMedicina_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles mhgMedicina.RowColChange
        VerIndicaciones()
    End Sub

    Private Sub mhgMedicina_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mhgMedicina.Enter
        ' Entering the grid refreshes the indications box as a row change would.
        mhgMedicina_RowColChange(sender, e)
    End Sub

    ''' <summary>
    ''' The typed indications reach hidden column 4 only when focus leaves the box. On Leave, since
    ''' Mono raises LostFocus only after the grid's Enter has refilled the box.
    ''' </summary>
    Private Sub txtMedicina_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMedicina.Leave
        mhgMedicina.TextMatrix(mhgMedicina.Row, 4) = txtMedicina.Text
    End Sub

    ''' <summary>
    ''' Both parameters go unused: a blank row is added only when the last row's key is filled, and
    ''' the cursor moves to its key column.
    ''' </summary>
    Public Sub AgregaReng(ByVal inR As Integer, ByVal shC As Short)
        With mhgMedicina
            .Row = .Rows - 1

            If .TextMatrix(.Row, 1) <> Space(0) Then
                .AddItem(Space(0))
                .Row = .Rows - 1

                PintarRenglon(mhgMedicina, .Row, 1)

                .Col = 1
                txtMedicina.Text = Space(0)
            End If
        End With
    End Sub

    ''' <summary>
    ''' With one data row left (Rows = 2, so inR = 1) the grid is reset by IniciaReja instead of
    ''' RemoveItem, keeping one data row present; the indications box is then refreshed for the new
    ''' current row.
    ''' </summary>
    Public Sub QuitaMedicina(ByVal inR As Integer)
        With mhgMedicina
            If SiQuitaMedicina(inR) Then
                If inR = .Rows - 1 And .Rows = 2 Then
                    IniciaReja()
                Else
                    .RemoveItem(inR)
                End If

                VerIndicaciones()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the consultation header, then one consultasdetalle row per grid row with a key,
    ''' linked by the header's new Id, then prints and resets.
    ''' </summary>
    Private Sub btnGrabar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrabar2.Click
        If SiOno("Confirme si se graba esta consulta:", "Grabar consulta") Then
            Dim inIdConsulta As Integer
            Dim intR As Integer

            If AbrirBDnube(True) Then
                With deNube
                    .AgregaCampo("IdCliente", lnId, "'")
                    .AgregaCampo("Sintomas", txtSintomas.Text, "'")
                    ' The diagnosis is stored in the Indicaciones column of consultas, which
                    ' dtgHistorial_RowEnter reads back into txtDiagnostico2.
                    .AgregaCampo("Indicaciones", txtDiagnostico.Text, "'")
                    .AgregaCampo("Fecha", Format(Now, cApp.cPlantillaFecha), "'")
                    .AgregaCampo("Hora", Format(Now, "HH:mm:ss"), "'")

                    .AgregaCampo("ClaveFarmacia", cApp.cClaveFarmacia, "'")
                    .AgregaCampo("Usuario", pbUsers.Usuario, "'")
                    .AgregaCampo("Nombre", pbUsers.Nombre, "'")
                    .AgregaCampo("Cedula", pbUsers.Cedula, "'")

                    .AgregarRegistro(cApp.cnnNube, "consultas")

                    ' LastId is read right after the header insert so the detail rows carry the
                    ' new consultation's Id.
                    inIdConsulta = .LastId(cApp.cnnNube, "consultas")

                    For intR = 1 To mhgMedicina.Rows - 1
                        If Trim(mhgMedicina.TextMatrix(intR, 1)) <> Space(0) Then
                            .AgregaCampo("IdReceta", inIdConsulta, "'")
                            ' NoMedicamento is the grid row number, so skipped blank rows leave
                            ' gaps; rows 1 and 3 filled give 1 and 3.
                            .AgregaCampo("NoMedicamento", intR, "'")
                            .AgregaCampo("Clave", mhgMedicina.TextMatrix(intR, 1), "'")
                            .AgregaCampo("Descripcion", mhgMedicina.TextMatrix(intR, 2), "'")
                            ' Val turns the quantity text into a number; "2" gives 2 and empty
                            ' text gives 0.
                            .AgregaCampo("Cantidad", Val(mhgMedicina.TextMatrix(intR, 3)), "'")
                            .AgregaCampo("Indicaciones", mhgMedicina.TextMatrix(intR, 4), "'")

                            .AgregarRegistro(cApp.cnnNube, "consultasdetalle")
                        End If
                    Next

                    ImprimirReceta(inIdConsulta)
                End With
            End If

            ' Closing and resetting run even when AbrirBDnube returned False.
            CierraConexion(cApp.cnnNube)
            Inicia()
        End If
    End Sub

    Private Sub dtgHistorial_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dtgHistorial.ColumnWidthChanged
        Dim deIniConsulta As New DeINIs

        ' Stored under "Historial", the section btnAceptar_Click reads widths from.
        deIniConsulta.EscribeIni("Historial", "Columna " & e.Column.Index.ToString, e.Column.Width, cApp.cElINI)

        deIniConsulta = Nothing
    End Sub

    Private Sub dtgHistorial_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dtgHistorial.RowEnter
        Dim drwConsulta As DataRow = Nothing

        ' The receta Id is taken before the check below, so printing follows the selected row even
        ' when the details are not loaded.
        lnIdReceta = dtgHistorial.Item(0, e.RowIndex).Value

        ' With the history tab detached, as after Inicia, no details are loaded.
        If IsNothing(TabPage3.Parent) Then
            Exit Sub
        End If

        txtSintomas2.Text = Space(0)
        txtDiagnostico2.Text = Space(0)
        txtMedicina2.Text = Space(0)

        ' Symptoms and diagnosis come from the consultas header; the detail grid follows, ordered
        ' by NoMedicamento.
        If AbrirDataRow(drwConsulta, "consultas WHERE Id=" + lnIdReceta.ToString + " LIMIT 1", "Sintomas,Indicaciones", True) = 0 Then
            txtSintomas2.Text = drwConsulta.Item(0).ToString
            txtDiagnostico2.Text = drwConsulta.Item(1).ToString

            Dim deIniConsulta As New DeINIs
            Dim ds As New DataSet
            Dim intC As Integer

            If AbrirDataSet(ds, "consultasdetalle WHERE IdReceta=" + lnIdReceta.ToString + " ORDER BY NoMedicamento", "Clave,Descripcion,Cantidad,Indicaciones", True) = 0 Then
                TabPage3.Parent = TabControl

                Application.DoEvents()

                With dtgMedicina
                    ' Made before binding, as dtgHistorial's.
                    Dim ptrVentana As IntPtr = .Handle
                    .DataSource = ds
                    .DataMember = "consultasdetalle"

                    .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    ' Column 3 holds the indications, shown instead in txtMedicina2 by
                    ' dtgMedicina_RowEnter.
                    .Columns(3).Visible = False

                    For intC = 0 To .Columns.Count - 1
                        ' Widths saved by dtgMedicina_ColumnWidthChanged under "Historial 2"
                        ' override the defaults.
                        .Columns(intC).Width = deIniConsulta.LeerInicialesDelIni("Historial 2", "Columna " + intC.ToString, .Columns(intC).Width, cApp.cElINI)
                    Next intC

                    .RowsDefaultCellStyle.BackColor = Color.Beige
                    .AlternatingRowsDefaultCellStyle.BackColor = Color.Bisque
                End With
            Else
                ' A consultation without detail rows leaves the medicine grid unbound and the
                ' indications box empty.
                dtgMedicina.DataSource = Nothing
            End If

            deIniConsulta = Nothing
        End If
    End Sub

    Private Sub dtgMedicina_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dtgMedicina.ColumnWidthChanged
        Dim deIniConsulta As New DeINIs

        ' Stored under "Historial 2", the section dtgHistorial_RowEnter reads widths from.
        deIniConsulta.EscribeIni("Historial 2", "Columna " & e.Column.Index.ToString, e.Column.Width, cApp.cElINI)

        deIniConsulta = Nothing
    End Sub

    Private Sub dtgMedicina_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dtgMedicina.RowEnter
        ' Shows the hidden Indicaciones column of the entered detail row.
        txtMedicina2.Text = dtgMedicina.Item(3, e.RowIndex).Value
    End Sub

    Private Sub btnImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImprimir.Click
        ' Prints the consultation last entered in the history grid.
        ImprimirReceta(lnIdReceta)
    End Sub

    ''' <summary>
    ''' Extracts the receta.rpt template into cRutaRPTs, points the shared report control on
    ''' frmInicial at deNube's server, database and user, filters it to one consultas.Id, runs it
    ''' with Action = 1 and then deletes the extracted file; nothing happens if the file is not
    ''' there.
    ''' </summary>
    Private Sub ImprimirReceta(ByVal inReceta As Integer)
        Dim crp As AxCrystalReport
        Dim arc As New pelmeDex.Archivos
        Dim strRPT As String

        crp = frmInicial.crpReport

        strRPT = "receta.rpt"

        GuardaEnODBCs()
        ExtraerArchivo("receta.rpt")

        strRPT = cApp.cRutaRPTs + strRPT

        If arc.HayArchivo(strRPT) Then
            crp.ReportFileName = strRPT
            crp.Connect = "DSN=myodbc3-test;" + _
                                    "SERVER=" + deNube.cRuta + ";" + _
                                    "DB=" + deNube.cMiBase + ";" + _
                                    "UID=" + deNube.cUsuario + ";" + _
                                    "PWD=" + deNube.cPassword + ";"
            crp.SelectionFormula = "{consultas.Id}=" + inReceta.ToString
            crp.Action = 1

            arc.BorrarArchivo(strRPT)
        End If

        crp = Nothing
    End Sub

    Private Sub btnImprimir_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnImprimir.MouseDown
        ' A right click extracts the same template and opens it with AbreDocumento instead of
        ' running it; unlike ImprimirReceta, the extracted file is not deleted afterwards.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim arc As New pelmeDex.Archivos
            Dim strRPT As String

            strRPT = "receta.rpt"

            ExtraerArchivo("receta.rpt")

            strRPT = cApp.cRutaRPTs + strRPT

            If arc.HayArchivo(strRPT) Then
                arc.AbreDocumento(strRPT)
            End If

            arc = Nothing
        End If
    End Sub

End Class
