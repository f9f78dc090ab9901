''' <summary>
''' Drives frmConsulta through its buttons, grid keys and dialogs, and checks both the controls and
''' the rows written to the databases. Paciente puts two known patients in the default database and
''' two products in datos1, then opens a fresh form; each test ends with Cierra. Any dialog opened
''' by an action is handled by the callback given to Responde: Contesta answers a message with a
''' fixed button, CierraMensaje closes it, and lambdas drive frmBusqueda. Responde returns the
''' messages it met, so an empty result means no message appeared. Consultar builds one consultation
''' with two medicines while capturing the console.
''' </summary>
Public Class ConsultaTests
    Private Function Paciente() As frmConsulta
        Inicio()
        ' clientes and textosclientes are emptied in datos1 but filled in the default database, so
        ' Aceptar has to copy a patient into datos1.
        Consulta("DELETE FROM clientes", "datos1")
        Consulta("DELETE FROM textosclientes", "datos1")
        Consulta("DELETE FROM productos", "datos1")
        Consulta("INSERT INTO productos (Id,Clave,Descrip) VALUES (1,'AMX500','AMOXICILINA 500 MG'),(2,'PAR500','PARACETAMOL 500 MG')", "datos1")
        ' Patient 41 has a birth date and flags set. Patient 7 has a NULL birth date, which is
        ' used to check empty fields.
        Consulta("INSERT INTO clientes (Id,Clave,Nombre,Genero,EstadoCivil,FechaNacimiento,NoSal,Diabetes) VALUES (41,'00-0000041','JUAN PEREZ','M','C','1980-05-17',1,1),(7,'00-0000007','ANA PEREZ LOPEZ','F','S',NULL,0,0)")
        Consulta("INSERT INTO textosclientes (Clave,Notas) VALUES ('00-0000041','Alergia a penicilina')")
        Return AbreConsulta()
    End Function

    Private Sub Cierra(ByVal frm As frmConsulta)
        ' Closing the MDI parent closes the form too, which also saves the grid widths and form
        ' position that the last test reads back.
        frm.MdiParent.Close()
    End Sub

    Private Sub Acepta(ByVal frm As frmConsulta, ByVal stNombre As String)
        frm.txtNombre.Text = stNombre
        frm.btnAceptar.PerformClick()
    End Sub

    <Fact>
    Public Sub AceptarMuestraAlPacienteYLoCopiaADatos1()
        Dim frm As frmConsulta = Paciente()
        ' A blank name shows no message and leaves the name box enabled, so nothing was accepted.
        Assert.Empty(Responde(Sub() Acepta(frm, "  "), AddressOf CierraMensaje))
        Assert.True(frm.txtNombre.Enabled)

        Acepta(frm, "JUAN PEREZ")

        ' Aceptar on an exact name loads the patient: 1980-05-17 appears as 17/05/1980, 'C'
        ' selects index 1 and NoSal=1 ticks chkSal.
        Assert.Equal("00-0000041", frm.lblClave.Text)
        Assert.Equal("Alergia a penicilina", frm.txtFicha.Text)
        Assert.Equal("17/05/1980", frm.mkeFecha.Text)
        Assert.True(frm.rdbMasculino.Checked)
        Assert.Equal(1, frm.cmbEstadoCivil.SelectedIndex)
        Assert.True(frm.chkSal.Checked And frm.chkDiabetes.Checked And Not frm.chkGluten.Checked)
        Assert.True(frm.txtSintomas.Enabled And Not frm.txtNombre.Enabled)
        ' The patient's row and notes must now also exist in datos1 with the same values.
        Assert.Equal("JUAN PEREZ|1980-05-17|1", Consulta("SELECT CONCAT_WS('|',Nombre,FechaNacimiento,Diabetes) FROM clientes WHERE Clave='00-0000041'", "datos1"))
        Assert.Equal("Alergia a penicilina", Consulta("SELECT Notas FROM textosclientes WHERE Clave='00-0000041'", "datos1"))

        frm.btnContinuar.PerformClick()
        Acepta(frm, "ANA PEREZ LOPEZ")
        ' With a NULL birth date the field shows its Tag text and the notes stay empty.
        Assert.Equal(frm.mkeFecha.Tag & "|", frm.mkeFecha.Text & "|" & frm.txtFicha.Text)
        Cierra(frm)
    End Sub

    <Fact>
    Public Sub BuscarEncuentraPorTodasLasPalabrasYEscapeNoDevuelveNada()
        Dim frm As frmConsulta = Paciente()
        Dim inRenglones As Integer
        ' Every word must appear, in any order, so "perez juan" finds JUAN PEREZ but not ANA PEREZ
        ' LOPEZ: one row.
        frm.txtNombre.Text = "perez juan"
        Responde(Sub() frm.btnBuscar.PerformClick(),
                 Function(frmAbierta)
                     Dim frmB As frmBusqueda = TryCast(frmAbierta, frmBusqueda)
                     If frmB Is Nothing Then Return False
                     frmB.btnBuscar.PerformClick()
                     inRenglones = frmB.DataGridView1.Rows.Count
                     frmB.btnAceptar.PerformClick()
                     Return True
                 End Function)
        Assert.Equal(1, inRenglones)
        Assert.Equal("00-0000041", frm.lblClave.Text)

        frm.btnContinuar.PerformClick()
        frm.txtNombre.Text = "perez"
        Responde(Sub() frm.btnBuscar.PerformClick(),
                 Function(frmAbierta)
                     Dim frmB As frmBusqueda = TryCast(frmAbierta, frmBusqueda)
                     If frmB Is Nothing Then Return False
                     ' Escape in the search box returns nothing, and both the name and the key are
                     ' cleared.
                     Tecla(frmB.txtBuscar, Keys.Escape)
                     Return True
                 End Function)
        Assert.Equal("", frm.txtNombre.Text)
        Assert.Equal("", frm.lblClave.Text)
        Cierra(frm)
    End Sub

    <Fact>
    Public Sub GrabarRegistraAlPacienteNuevoYActualizaAlConocido()
        Dim frm As frmConsulta = Paciente()
        ' The new key takes this prefix and the next Id. With 41 as the highest Id, the new
        ' patient is AB-0000042.
        cApp.cClaveFarmacia = "AB"
        ' An unknown name asks whether to register a new patient, and Yes makes Grabar selectable.
        Responde(Sub() Acepta(frm, "MARIA LOPEZ"), Contesta(DialogResult.Yes))
        Assert.True(frm.btnGrabar.CanSelect)
        frm.mkeFecha.Focus()
        ' Enter in the date field moves focus on to chkGluten.
        Tecla(frm.mkeFecha, Keys.Enter)
        Assert.Same(frm.chkGluten, frm.ActiveControl)
        frm.rdbFemenino.Checked = True
        frm.cmbEstadoCivil.SelectedIndex = 3
        frm.chkCeliaco.Checked = True
        frm.txtFicha.Text = "Operada del apéndice"
        Assert.Equal({"Grabar datos del paciente"}, Responde(Sub() frm.btnGrabar.PerformClick(), Contesta(DialogResult.Yes)))
        ' The marital status at index 3 is stored as 'D', and FechaRegistro is today's date.
        Assert.Equal("AB-0000042|MARIA LOPEZ|F|D|1|" & Format(Now, "yyyy-MM-dd"), Consulta("SELECT CONCAT_WS('|',Clave,Nombre,Genero,EstadoCivil,Celiaco,FechaRegistro) FROM clientes WHERE Id=42"))
        Assert.Equal("Operada del apéndice", Consulta("SELECT Notas FROM textosclientes WHERE Clave='AB-0000042'"))
        ' After saving, the form goes back to name entry.
        Assert.True(frm.txtNombre.CanSelect)

        Acepta(frm, "JUAN PEREZ")
        frm.chkSal.Checked = False
        frm.txtFicha.Text = "Sin alergias"
        ' Saving from the second tab still updates the known patient: NoSal becomes 0 and
        ' FechaCambios gets today's date.
        frm.TabControl.SelectedTab = frm.TabPage2
        Responde(Sub() frm.btnGrabar.PerformClick(), Contesta(DialogResult.Yes))
        Assert.Equal("0|" & Format(Now, "yyyy-MM-dd"), Consulta("SELECT CONCAT_WS('|',NoSal,FechaCambios) FROM clientes WHERE Id=41"))
        Assert.Equal("Sin alergias", Consulta("SELECT Notas FROM textosclientes WHERE Clave='00-0000041'"))
        Cierra(frm)
    End Sub

    ''' <summary>
    ''' Picks a product for the current row as Enter in the key column does.
    ''' </summary>
    Private Sub EligeProducto(ByVal frm As frmConsulta, ByVal stBuscar As String)
        ' Column 1 holds the key, and Enter there opens frmBusqueda. The product chosen there
        ' fills the current row.
        frm.mhgMedicina.Col = 1
        Responde(Sub() Tecla(frm.mhgMedicina, Keys.Return),
                 Function(frmAbierta)
                     Dim frmB As frmBusqueda = TryCast(frmAbierta, frmBusqueda)
                     If frmB Is Nothing Then Return False
                     frmB.txtBuscar.Text = stBuscar
                     frmB.btnBuscar.PerformClick()
                     frmB.btnAceptar.PerformClick()
                     Return True
                 End Function)
    End Sub

    ''' <summary>
    ''' Types the quantity into the cell editor that EdicionGrid opens, then Enter.
    ''' </summary>
    Private Sub Cantidad(ByVal frm As frmConsulta, ByVal chCantidad As Char)
        ' Typing in column 3 opens a TextBox cell editor; the first visible TextBox on the form is
        ' taken as that editor, and Enter commits it.
        frm.mhgMedicina.Col = 3
        Caracter(frm.mhgMedicina, chCantidad)
        Dim txtCelda As TextBox = frm.Controls.OfType(Of TextBox).FirstOrDefault(Function(t) t.Visible)
        If txtCelda IsNot Nothing Then Caracter(txtCelda, ChrW(13))
    End Sub

    Private Function Consultar(ByVal frm As frmConsulta) As String
        Dim swSalida As New IO.StringWriter
        Dim twAntes As IO.TextWriter = Console.Out
        Console.SetOut(swSalida)
        Try
            Acepta(frm, "JUAN PEREZ")
            frm.txtSintomas.Text = "Dolor de garganta"
            frm.txtDiagnostico.Text = "Faringitis"
            EligeProducto(frm, "amox")
            ' "x" is not a digit, so the quantity keeps the "1" given when the product was picked.
            ' "3" then replaces it.
            Cantidad(frm, "x"c)
            Assert.Equal("1", frm.mhgMedicina.TextMatrix(1, 3))
            Cantidad(frm, "3"c)
            ' txtMedicina shows the indications of the current row. Moving to row 2 shows it
            ' empty, which proves the text typed belongs to row 1.
            frm.mhgMedicina.Row = 1
            frm.txtMedicina.Focus()
            frm.txtMedicina.Text = "Una cada 8 horas"
            frm.mhgMedicina.Focus()
            Application.DoEvents()
            frm.mhgMedicina.Row = 2
            Assert.Equal("", frm.txtMedicina.Text)
            EligeProducto(frm, "para")
            ' btnGrabar2 saves the consultation. The console is captured because printing the
            ' receta writes its details there.
            Responde(Sub() frm.btnGrabar2.PerformClick(), Contesta(DialogResult.Yes))
        Finally
            Console.SetOut(twAntes)
        End Try
        Return swSalida.ToString
    End Function

    <Fact>
    Public Sub GrabarConsultaGuardaLaVisitaYSusMedicinas()
        Dim frm As frmConsulta = Paciente()
        Acepta(frm, "JUAN PEREZ")
        frm.txtSintomas.Text = "Tos"
        ' Continuar with unsaved symptoms warns first. No keeps the patient, and Yes drops them
        ' and reopens name entry.
        Assert.Equal({"Los datos se perderán"}, Responde(Sub() frm.btnContinuar.PerformClick(), Contesta(DialogResult.No)))
        Assert.False(frm.txtNombre.Enabled)
        Responde(Sub() frm.btnContinuar.PerformClick(), Contesta(DialogResult.Yes))
        Assert.True(frm.txtNombre.Enabled)

        ' With no receta report set up here, saving prints nothing.
        Assert.Equal("", Consultar(frm))

        Assert.Equal("41|Dolor de garganta|Faringitis|00|SUPERVISOR|ADMINISTRADOR DEL SISTEMA|CEDULA|" & Format(Now, "yyyy-MM-dd"),
                     Consulta("SELECT CONCAT_WS('|',IdCliente,Sintomas,Indicaciones,ClaveFarmacia,Usuario,Nombre,Cedula,Fecha) FROM consultas"))
        ' NoMedicamento numbers the rows in grid order. The second medicine keeps the default
        ' quantity 1 and has no indications.
        Assert.Equal("1,AMX500,3,Una cada 8 horas;2,PAR500,1,",
                     Consulta("SELECT GROUP_CONCAT(CONCAT_WS(',',NoMedicamento,Clave,Cantidad,Indicaciones) ORDER BY NoMedicamento SEPARATOR ';') FROM consultasdetalle"))
        Assert.True(frm.txtNombre.Enabled)
        Cierra(frm)
    End Sub

    <Fact>
    Public Sub SuprimirQuitaRenglonesVaciosSinPreguntarYLlenosAlConfirmar()
        Dim frm As frmConsulta = Paciente()
        Acepta(frm, "JUAN PEREZ")
        EligeProducto(frm, "amox")
        Cantidad(frm, "2"c)
        ' The rows are the header row, the filled row and the trailing empty row, for 3 in all.
        Assert.Equal(3, frm.mhgMedicina.Rows)
        frm.mhgMedicina.Row = 2
        ' Delete on the empty row removes it without asking.
        Assert.Empty(Responde(Sub() Tecla(frm.mhgMedicina, Keys.Delete), AddressOf CierraMensaje))
        Assert.Equal(2, frm.mhgMedicina.Rows)
        frm.mhgMedicina.Row = 1
        ' Delete on a filled row asks first. After Yes the count stays 2 because row 1 is cleared
        ' and becomes the empty row.
        Assert.Equal({"Quitar medicina"}, Responde(Sub() Tecla(frm.mhgMedicina, Keys.Delete), Contesta(DialogResult.Yes)))
        Assert.Equal(2, frm.mhgMedicina.Rows)
        Assert.Equal("", frm.mhgMedicina.TextMatrix(1, 1))
        Cierra(frm)
    End Sub

    <Fact>
    Public Sub HistorialMuestraLasVisitasYSusMedicinas()
        Dim frm As frmConsulta = Paciente()
        Consultar(frm)
        ' A second consultation, Id 2, is inserted directly with one detail row.
        Consulta("INSERT INTO consultas (IdCliente,Sintomas,Indicaciones) VALUES (41,'Fiebre','Reposo')")
        Consulta("INSERT INTO consultasdetalle (IdReceta,NoMedicamento,Clave,Indicaciones) VALUES (2,1,'PAR500','Cada 6 horas')")
        ' The INI width for history column 1 must be applied when the history grid is built.
        Call New pelmeDex.DeINIs().EscribeIni("Historial", "Columna 1", "150", cApp.cElINI)
        Acepta(frm, "JUAN PEREZ")
        frm.TabControl.SelectedTab = frm.TabPage3
        Application.DoEvents()
        Assert.Equal({"No. receta", "150", "False"}, {frm.dtgHistorial.Columns(0).HeaderText, CStr(frm.dtgHistorial.Columns(1).Width), CStr(frm.dtgMedicina.Columns(3).Visible)})
        ' The history lists the newest consultation first.
        Assert.Equal({2, 1}, frm.dtgHistorial.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells(0).Value)))
        ' Choosing consultation 1 loads its details after a delay, so the test waits for the
        ' symptoms box to fill.
        frm.dtgHistorial.CurrentCell = frm.dtgHistorial.Item(0, 1)
        Espera(Function() frm.txtSintomas2.Text <> "")
        Assert.Equal("Dolor de garganta", frm.txtSintomas2.Text)
        Assert.Equal("Faringitis", frm.txtDiagnostico2.Text)
        Assert.Equal("AMX500", frm.dtgMedicina.Item(0, 0).Value)
        Assert.Equal("Una cada 8 horas", frm.txtMedicina2.Text)
        Cierra(frm)
    End Sub

    <Fact>
    Public Sub LaRecetaSeImprimeConSuFormulaYSeBorra()
        Dim frm As frmConsulta = Paciente()
        Dim stCarpeta As String = IO.Path.Combine(Global.ExpedientesMedicos.My.MyProject.Application.Info.DirectoryPath, "ParaSubir")
        IO.Directory.CreateDirectory(stCarpeta)
        IO.File.WriteAllText(IO.Path.Combine(stCarpeta, "receta.rpt"), "reporte")
        ' SiSubeAlgo takes receta.rpt from ParaSubir into cRutaRPTs, where the report is looked
        ' for.
        Invoca(Global.ExpedientesMedicos.My.MyProject.Forms.frmInicial, "SiSubeAlgo")
        ' EndInit creates the report control so that printing reaches it.
        CType(Global.ExpedientesMedicos.My.MyProject.Forms.frmInicial.crpReport, ComponentModel.ISupportInitialize).EndInit()

        Dim stSalida As String = Consultar(frm)

        Dim stRPT As String = cApp.cRutaRPTs & "receta.rpt"
        Assert.Contains("Crystal report: " & stRPT, stSalida)
        ' The report logs on to the test database and filters by the new consultation, Id 1.
        ' Afterwards the .rpt file is deleted.
        Assert.Contains("DB=" & BasePruebas & ";", stSalida)
        Assert.Contains("Crystal selection formula: {consultas.Id}=1", stSalida)
        Assert.False(New pelmeDex.Archivos().HayArchivo(stRPT))
        Cierra(frm)
    End Sub

    <Fact>
    Public Sub LasMedidasDeLaRejaSeGuardanEnElIni()
        Dim frm As frmConsulta = Paciente()
        ' The grid widths and form position are written to the INI on close and restored on
        ' reopen. Column 4 comes back with width 0.
        frm.mhgMedicina.ColWidth(2) = 4000
        frm.Left = 33
        Cierra(frm)
        frm = AbreConsulta()
        Assert.Equal(4000, frm.mhgMedicina.ColWidth(2))
        Assert.Equal(0, frm.mhgMedicina.ColWidth(4))
        Assert.Equal(33, frm.Left)
        Cierra(frm)
    End Sub
End Class
