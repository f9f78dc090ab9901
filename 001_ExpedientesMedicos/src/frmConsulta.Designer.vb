<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsulta
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsulta))
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.lblMedicina = New System.Windows.Forms.Label
        Me.btnGrabar2 = New System.Windows.Forms.Button
        Me.txtMedicina = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtDiagnostico = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtSintomas = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblClave = New System.Windows.Forms.Label
        Me.btnContinuar = New System.Windows.Forms.Button
        Me.btnBuscar = New System.Windows.Forms.Button
        Me.btnAceptar = New System.Windows.Forms.Button
        Me.txtNombre = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.mhgMedicina = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.btnCancelar = New System.Windows.Forms.Button
        Me.btnGrabar = New System.Windows.Forms.Button
        Me.txtFicha = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.mkeFecha = New System.Windows.Forms.MaskedTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkCeliaco = New System.Windows.Forms.CheckBox
        Me.chkDiabetes = New System.Windows.Forms.CheckBox
        Me.chkHipertension = New System.Windows.Forms.CheckBox
        Me.chkRiñones = New System.Windows.Forms.CheckBox
        Me.chkCardiacos = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkHarinas = New System.Windows.Forms.CheckBox
        Me.chkSal = New System.Windows.Forms.CheckBox
        Me.chkLacteos = New System.Windows.Forms.CheckBox
        Me.chkAzucar = New System.Windows.Forms.CheckBox
        Me.chkCarne = New System.Windows.Forms.CheckBox
        Me.chkGluten = New System.Windows.Forms.CheckBox
        Me.cmbEstadoCivil = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbFemenino = New System.Windows.Forms.RadioButton
        Me.rdbMasculino = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.btnImprimir = New System.Windows.Forms.Button
        Me.txtMedicina2 = New System.Windows.Forms.TextBox
        Me.dtgMedicina = New System.Windows.Forms.DataGridView
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtDiagnostico2 = New System.Windows.Forms.TextBox
        Me.txtSintomas2 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.dtgHistorial = New System.Windows.Forms.DataGridView
        Me.TabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.mhgMedicina, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.dtgMedicina, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtgHistorial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Controls.Add(Me.TabPage1)
        Me.TabControl.Controls.Add(Me.TabPage2)
        Me.TabControl.Controls.Add(Me.TabPage3)
        Me.TabControl.Location = New System.Drawing.Point(0, 0)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(1200, 529)
        Me.TabControl.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.lblMedicina)
        Me.TabPage1.Controls.Add(Me.btnGrabar2)
        Me.TabPage1.Controls.Add(Me.txtMedicina)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.txtDiagnostico)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.txtSintomas)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.lblClave)
        Me.TabPage1.Controls.Add(Me.btnContinuar)
        Me.TabPage1.Controls.Add(Me.btnBuscar)
        Me.TabPage1.Controls.Add(Me.btnAceptar)
        Me.TabPage1.Controls.Add(Me.txtNombre)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.mhgMedicina)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1192, 500)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Registro de la consulta"
        '
        'lblMedicina
        '
        Me.lblMedicina.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMedicina.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblMedicina.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMedicina.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMedicina.Location = New System.Drawing.Point(654, 365)
        Me.lblMedicina.Name = "lblMedicina"
        Me.lblMedicina.Size = New System.Drawing.Size(336, 17)
        Me.lblMedicina.TabIndex = 1
        '
        'btnGrabar2
        '
        Me.btnGrabar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGrabar2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrabar2.Image = My.Resources.Resources.Disquete
        Me.btnGrabar2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGrabar2.Location = New System.Drawing.Point(1092, 376)
        Me.btnGrabar2.Name = "btnGrabar2"
        Me.btnGrabar2.Size = New System.Drawing.Size(91, 44)
        Me.btnGrabar2.TabIndex = 28
        Me.btnGrabar2.Text = "Grabar"
        Me.btnGrabar2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGrabar2.UseVisualStyleBackColor = True
        '
        'txtMedicina
        '
        Me.txtMedicina.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMedicina.Location = New System.Drawing.Point(654, 385)
        Me.txtMedicina.Multiline = True
        Me.txtMedicina.Name = "txtMedicina"
        Me.txtMedicina.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMedicina.Size = New System.Drawing.Size(432, 96)
        Me.txtMedicina.TabIndex = 27
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(996, 365)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 17)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "Indicaciones:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 365)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(103, 17)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Medicamentos:"
        '
        'txtDiagnostico
        '
        Me.txtDiagnostico.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDiagnostico.Location = New System.Drawing.Point(654, 81)
        Me.txtDiagnostico.Multiline = True
        Me.txtDiagnostico.Name = "txtDiagnostico"
        Me.txtDiagnostico.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDiagnostico.Size = New System.Drawing.Size(521, 281)
        Me.txtDiagnostico.TabIndex = 23
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(651, 61)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(180, 17)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Diagnóstico e indicaciones:"
        '
        'txtSintomas
        '
        Me.txtSintomas.Location = New System.Drawing.Point(11, 81)
        Me.txtSintomas.Multiline = True
        Me.txtSintomas.Name = "txtSintomas"
        Me.txtSintomas.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSintomas.Size = New System.Drawing.Size(632, 281)
        Me.txtSintomas.TabIndex = 21
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 61)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 17)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Síntomas:"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(1090, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 17)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Cve:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblClave
        '
        Me.lblClave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClave.BackColor = System.Drawing.Color.PeachPuff
        Me.lblClave.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblClave.Location = New System.Drawing.Point(1030, 34)
        Me.lblClave.Name = "lblClave"
        Me.lblClave.Size = New System.Drawing.Size(142, 24)
        Me.lblClave.TabIndex = 18
        Me.lblClave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnContinuar
        '
        Me.btnContinuar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnContinuar.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinuar.Image = My.Resources.Resources.Continuar
        Me.btnContinuar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnContinuar.Location = New System.Drawing.Point(1093, 437)
        Me.btnContinuar.Name = "btnContinuar"
        Me.btnContinuar.Size = New System.Drawing.Size(91, 44)
        Me.btnContinuar.TabIndex = 17
        Me.btnContinuar.Text = "Continuar"
        Me.btnContinuar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnContinuar.UseVisualStyleBackColor = True
        '
        'btnBuscar
        '
        Me.btnBuscar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuscar.Image = My.Resources.Resources.Buscar
        Me.btnBuscar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscar.Location = New System.Drawing.Point(810, 0)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(96, 34)
        Me.btnBuscar.TabIndex = 1
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAceptar.Image = My.Resources.Resources.Aceptar
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(920, 17)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(91, 44)
        Me.btnAceptar.TabIndex = 3
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'txtNombre
        '
        Me.txtNombre.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNombre.Location = New System.Drawing.Point(147, 35)
        Me.txtNombre.MaxLength = 120
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(759, 23)
        Me.txtNombre.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(193, 41)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nombre:"
        '
        'mhgMedicina
        '
        Me.mhgMedicina.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mhgMedicina.DataSource = Nothing
        Me.mhgMedicina.Location = New System.Drawing.Point(11, 385)
        Me.mhgMedicina.Name = "mhgMedicina"
        Me.mhgMedicina.OcxState = CType(resources.GetObject("mhgMedicina.OcxState"), System.Windows.Forms.AxHost.State)
        Me.mhgMedicina.Size = New System.Drawing.Size(632, 96)
        Me.mhgMedicina.TabIndex = 26
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnCancelar)
        Me.TabPage2.Controls.Add(Me.btnGrabar)
        Me.TabPage2.Controls.Add(Me.txtFicha)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.mkeFecha)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.cmbEstadoCivil)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1192, 500)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Datos generales"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.Image = My.Resources.Resources.Cancelar
        Me.btnCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancelar.Location = New System.Drawing.Point(1059, 356)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(91, 44)
        Me.btnCancelar.TabIndex = 16
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnGrabar
        '
        Me.btnGrabar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGrabar.Image = My.Resources.Resources.Disquete
        Me.btnGrabar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGrabar.Location = New System.Drawing.Point(1059, 426)
        Me.btnGrabar.Name = "btnGrabar"
        Me.btnGrabar.Size = New System.Drawing.Size(91, 44)
        Me.btnGrabar.TabIndex = 15
        Me.btnGrabar.Text = "Grabar"
        Me.btnGrabar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGrabar.UseVisualStyleBackColor = True
        '
        'txtFicha
        '
        Me.txtFicha.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFicha.Location = New System.Drawing.Point(36, 202)
        Me.txtFicha.Multiline = True
        Me.txtFicha.Name = "txtFicha"
        Me.txtFicha.Size = New System.Drawing.Size(984, 268)
        Me.txtFicha.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(33, 173)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 17)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Ficha clínica:"
        '
        'mkeFecha
        '
        Me.mkeFecha.Location = New System.Drawing.Point(920, 73)
        Me.mkeFecha.Mask = "00/00/0000"
        Me.mkeFecha.Name = "mkeFecha"
        Me.mkeFecha.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.mkeFecha.Size = New System.Drawing.Size(100, 23)
        Me.mkeFecha.TabIndex = 4
        Me.mkeFecha.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.mkeFecha.ValidatingType = GetType(Date)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(757, 76)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(143, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Fecha de nacimiento:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.chkCeliaco)
        Me.GroupBox3.Controls.Add(Me.chkDiabetes)
        Me.GroupBox3.Controls.Add(Me.chkHipertension)
        Me.GroupBox3.Controls.Add(Me.chkRiñones)
        Me.GroupBox3.Controls.Add(Me.chkCardiacos)
        Me.GroupBox3.Location = New System.Drawing.Point(645, 107)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(474, 48)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Afectaciones"
        '
        'chkCeliaco
        '
        Me.chkCeliaco.AutoSize = True
        Me.chkCeliaco.Location = New System.Drawing.Point(390, 21)
        Me.chkCeliaco.Name = "chkCeliaco"
        Me.chkCeliaco.Size = New System.Drawing.Size(73, 21)
        Me.chkCeliaco.TabIndex = 17
        Me.chkCeliaco.Text = "Celíaco"
        Me.chkCeliaco.UseVisualStyleBackColor = True
        '
        'chkDiabetes
        '
        Me.chkDiabetes.AutoSize = True
        Me.chkDiabetes.Location = New System.Drawing.Point(301, 21)
        Me.chkDiabetes.Name = "chkDiabetes"
        Me.chkDiabetes.Size = New System.Drawing.Size(83, 21)
        Me.chkDiabetes.TabIndex = 16
        Me.chkDiabetes.Text = "Diabetes"
        Me.chkDiabetes.UseVisualStyleBackColor = True
        '
        'chkHipertension
        '
        Me.chkHipertension.AutoSize = True
        Me.chkHipertension.Location = New System.Drawing.Point(188, 21)
        Me.chkHipertension.Name = "chkHipertension"
        Me.chkHipertension.Size = New System.Drawing.Size(107, 21)
        Me.chkHipertension.TabIndex = 15
        Me.chkHipertension.Text = "Hipertensión"
        Me.chkHipertension.UseVisualStyleBackColor = True
        '
        'chkRiñones
        '
        Me.chkRiñones.AutoSize = True
        Me.chkRiñones.Location = New System.Drawing.Point(103, 21)
        Me.chkRiñones.Name = "chkRiñones"
        Me.chkRiñones.Size = New System.Drawing.Size(79, 21)
        Me.chkRiñones.TabIndex = 14
        Me.chkRiñones.Text = "Riñones"
        Me.chkRiñones.UseVisualStyleBackColor = True
        '
        'chkCardiacos
        '
        Me.chkCardiacos.AutoSize = True
        Me.chkCardiacos.Location = New System.Drawing.Point(7, 21)
        Me.chkCardiacos.Name = "chkCardiacos"
        Me.chkCardiacos.Size = New System.Drawing.Size(90, 21)
        Me.chkCardiacos.TabIndex = 13
        Me.chkCardiacos.Text = "Cardiacos"
        Me.chkCardiacos.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkHarinas)
        Me.GroupBox2.Controls.Add(Me.chkSal)
        Me.GroupBox2.Controls.Add(Me.chkLacteos)
        Me.GroupBox2.Controls.Add(Me.chkAzucar)
        Me.GroupBox2.Controls.Add(Me.chkCarne)
        Me.GroupBox2.Controls.Add(Me.chkGluten)
        Me.GroupBox2.Location = New System.Drawing.Point(30, 107)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(586, 48)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Especiales"
        '
        'chkHarinas
        '
        Me.chkHarinas.AutoSize = True
        Me.chkHarinas.Location = New System.Drawing.Point(480, 22)
        Me.chkHarinas.Name = "chkHarinas"
        Me.chkHarinas.Size = New System.Drawing.Size(98, 21)
        Me.chkHarinas.TabIndex = 11
        Me.chkHarinas.Text = "No Harinas"
        Me.chkHarinas.UseVisualStyleBackColor = True
        '
        'chkSal
        '
        Me.chkSal.AutoSize = True
        Me.chkSal.Location = New System.Drawing.Point(405, 22)
        Me.chkSal.Name = "chkSal"
        Me.chkSal.Size = New System.Drawing.Size(69, 21)
        Me.chkSal.TabIndex = 10
        Me.chkSal.Text = "No Sal"
        Me.chkSal.UseVisualStyleBackColor = True
        '
        'chkLacteos
        '
        Me.chkLacteos.AutoSize = True
        Me.chkLacteos.Location = New System.Drawing.Point(300, 22)
        Me.chkLacteos.Name = "chkLacteos"
        Me.chkLacteos.Size = New System.Drawing.Size(99, 21)
        Me.chkLacteos.TabIndex = 9
        Me.chkLacteos.Text = "No Lacteos" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chkLacteos.UseVisualStyleBackColor = True
        '
        'chkAzucar
        '
        Me.chkAzucar.AutoSize = True
        Me.chkAzucar.Location = New System.Drawing.Point(201, 22)
        Me.chkAzucar.Name = "chkAzucar"
        Me.chkAzucar.Size = New System.Drawing.Size(93, 21)
        Me.chkAzucar.TabIndex = 8
        Me.chkAzucar.Text = "No Azucar"
        Me.chkAzucar.UseVisualStyleBackColor = True
        '
        'chkCarne
        '
        Me.chkCarne.AutoSize = True
        Me.chkCarne.Location = New System.Drawing.Point(109, 22)
        Me.chkCarne.Name = "chkCarne"
        Me.chkCarne.Size = New System.Drawing.Size(87, 21)
        Me.chkCarne.TabIndex = 7
        Me.chkCarne.Text = "No Carne"
        Me.chkCarne.UseVisualStyleBackColor = True
        '
        'chkGluten
        '
        Me.chkGluten.AutoSize = True
        Me.chkGluten.Location = New System.Drawing.Point(6, 21)
        Me.chkGluten.Name = "chkGluten"
        Me.chkGluten.Size = New System.Drawing.Size(91, 21)
        Me.chkGluten.TabIndex = 6
        Me.chkGluten.Text = "No Gluten"
        Me.chkGluten.UseVisualStyleBackColor = True
        '
        'cmbEstadoCivil
        '
        Me.cmbEstadoCivil.BackColor = System.Drawing.Color.PeachPuff
        Me.cmbEstadoCivil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEstadoCivil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbEstadoCivil.FormattingEnabled = True
        Me.cmbEstadoCivil.Items.AddRange(New Object() {"Soltero", "Casado", "Viudo", "Divorciado"})
        Me.cmbEstadoCivil.Location = New System.Drawing.Point(554, 73)
        Me.cmbEstadoCivil.Name = "cmbEstadoCivil"
        Me.cmbEstadoCivil.Size = New System.Drawing.Size(170, 24)
        Me.cmbEstadoCivil.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(450, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 17)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Estado civil:"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.PeachPuff
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(118, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(1001, 40)
        Me.Label3.TabIndex = 0
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbFemenino)
        Me.GroupBox1.Controls.Add(Me.rdbMasculino)
        Me.GroupBox1.Location = New System.Drawing.Point(30, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(366, 45)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Género"
        '
        'rdbFemenino
        '
        Me.rdbFemenino.AutoSize = True
        Me.rdbFemenino.Location = New System.Drawing.Point(236, 18)
        Me.rdbFemenino.Name = "rdbFemenino"
        Me.rdbFemenino.Size = New System.Drawing.Size(88, 21)
        Me.rdbFemenino.TabIndex = 2
        Me.rdbFemenino.TabStop = True
        Me.rdbFemenino.Text = "Femenino"
        Me.rdbFemenino.UseVisualStyleBackColor = True
        '
        'rdbMasculino
        '
        Me.rdbMasculino.AutoSize = True
        Me.rdbMasculino.Location = New System.Drawing.Point(71, 18)
        Me.rdbMasculino.Name = "rdbMasculino"
        Me.rdbMasculino.Size = New System.Drawing.Size(89, 21)
        Me.rdbMasculino.TabIndex = 1
        Me.rdbMasculino.TabStop = True
        Me.rdbMasculino.Text = "Masculino"
        Me.rdbMasculino.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(33, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 17)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Nombre:"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.btnImprimir)
        Me.TabPage3.Controls.Add(Me.txtMedicina2)
        Me.TabPage3.Controls.Add(Me.dtgMedicina)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.Label14)
        Me.TabPage3.Controls.Add(Me.txtDiagnostico2)
        Me.TabPage3.Controls.Add(Me.txtSintomas2)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.dtgHistorial)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1192, 500)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Historial"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'btnImprimir
        '
        Me.btnImprimir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImprimir.Image = My.Resources.Resources.reportes2
        Me.btnImprimir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnImprimir.Location = New System.Drawing.Point(1093, 293)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.Size = New System.Drawing.Size(91, 44)
        Me.btnImprimir.TabIndex = 31
        Me.btnImprimir.Text = "Imprimir"
        Me.btnImprimir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnImprimir.UseVisualStyleBackColor = True
        '
        'txtMedicina2
        '
        Me.txtMedicina2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMedicina2.Location = New System.Drawing.Point(849, 360)
        Me.txtMedicina2.Multiline = True
        Me.txtMedicina2.Name = "txtMedicina2"
        Me.txtMedicina2.ReadOnly = True
        Me.txtMedicina2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMedicina2.Size = New System.Drawing.Size(335, 134)
        Me.txtMedicina2.TabIndex = 30
        '
        'dtgMedicina
        '
        Me.dtgMedicina.AllowUserToAddRows = False
        Me.dtgMedicina.AllowUserToDeleteRows = False
        Me.dtgMedicina.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtgMedicina.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dtgMedicina.Location = New System.Drawing.Point(351, 360)
        Me.dtgMedicina.MultiSelect = False
        Me.dtgMedicina.Name = "dtgMedicina"
        Me.dtgMedicina.ReadOnly = True
        Me.dtgMedicina.Size = New System.Drawing.Size(492, 134)
        Me.dtgMedicina.TabIndex = 29
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(846, 340)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(90, 17)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Indicaciones:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(351, 340)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(103, 17)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "Medicamentos:"
        '
        'txtDiagnostico2
        '
        Me.txtDiagnostico2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDiagnostico2.Location = New System.Drawing.Point(354, 190)
        Me.txtDiagnostico2.Multiline = True
        Me.txtDiagnostico2.Name = "txtDiagnostico2"
        Me.txtDiagnostico2.ReadOnly = True
        Me.txtDiagnostico2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDiagnostico2.Size = New System.Drawing.Size(733, 147)
        Me.txtDiagnostico2.TabIndex = 26
        '
        'txtSintomas2
        '
        Me.txtSintomas2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSintomas2.Location = New System.Drawing.Point(354, 23)
        Me.txtSintomas2.Multiline = True
        Me.txtSintomas2.Name = "txtSintomas2"
        Me.txtSintomas2.ReadOnly = True
        Me.txtSintomas2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSintomas2.Size = New System.Drawing.Size(830, 144)
        Me.txtSintomas2.TabIndex = 25
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(351, 170)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(180, 17)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "Diagnóstico e indicaciones:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(362, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(70, 17)
        Me.Label13.TabIndex = 23
        Me.Label13.Text = "Síntomas:"
        '
        'dtgHistorial
        '
        Me.dtgHistorial.AllowUserToAddRows = False
        Me.dtgHistorial.AllowUserToDeleteRows = False
        Me.dtgHistorial.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtgHistorial.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dtgHistorial.Location = New System.Drawing.Point(0, 0)
        Me.dtgHistorial.MultiSelect = False
        Me.dtgHistorial.Name = "dtgHistorial"
        Me.dtgHistorial.ReadOnly = True
        Me.dtgHistorial.Size = New System.Drawing.Size(334, 494)
        Me.dtgHistorial.TabIndex = 0
        '
        'frmConsulta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1200, 527)
        Me.Controls.Add(Me.TabControl)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "frmConsulta"
        Me.Text = "Módulo de consultas médicas"
        Me.TabControl.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.mhgMedicina, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.dtgMedicina, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtgHistorial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNombre As System.Windows.Forms.TextBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbFemenino As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMasculino As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbEstadoCivil As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAzucar As System.Windows.Forms.CheckBox
    Friend WithEvents chkCarne As System.Windows.Forms.CheckBox
    Friend WithEvents chkGluten As System.Windows.Forms.CheckBox
    Friend WithEvents chkLacteos As System.Windows.Forms.CheckBox
    Friend WithEvents chkHarinas As System.Windows.Forms.CheckBox
    Friend WithEvents chkSal As System.Windows.Forms.CheckBox
    Friend WithEvents chkCeliaco As System.Windows.Forms.CheckBox
    Friend WithEvents chkDiabetes As System.Windows.Forms.CheckBox
    Friend WithEvents chkHipertension As System.Windows.Forms.CheckBox
    Friend WithEvents chkRiñones As System.Windows.Forms.CheckBox
    Friend WithEvents chkCardiacos As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents mkeFecha As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtFicha As System.Windows.Forms.TextBox
    Friend WithEvents btnGrabar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnContinuar As System.Windows.Forms.Button
    Friend WithEvents lblClave As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDiagnostico As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSintomas As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtMedicina As System.Windows.Forms.TextBox
    Friend WithEvents mhgMedicina As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Friend WithEvents btnGrabar2 As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents dtgHistorial As System.Windows.Forms.DataGridView
    Friend WithEvents txtSintomas2 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtDiagnostico2 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtMedicina2 As System.Windows.Forms.TextBox
    Friend WithEvents dtgMedicina As System.Windows.Forms.DataGridView
    Friend WithEvents btnImprimir As System.Windows.Forms.Button
    Friend WithEvents lblMedicina As System.Windows.Forms.Label
End Class
