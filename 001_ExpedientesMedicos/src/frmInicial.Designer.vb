<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInicial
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInicial))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.tlsConsultas = New System.Windows.Forms.ToolStripMenuItem()
        Me.VentanasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsCatUsuarios = New System.Windows.Forms.ToolStripMenuItem()
        Me.crpReport = New AxCrystal.AxCrystalReport()
        Me.MenuStrip.SuspendLayout()
        CType(Me.crpReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.Color.PaleTurquoise
        Me.MenuStrip.ImageScalingSize = New System.Drawing.Size(40, 40)
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsConsultas, Me.VentanasToolStripMenuItem, Me.tlsCatUsuarios})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.MdiWindowListItem = Me.VentanasToolStripMenuItem
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1040, 48)
        Me.MenuStrip.TabIndex = 8
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'tlsConsultas
        '
        Me.tlsConsultas.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.tlsConsultas.Image = CType(resources.GetObject("tlsConsultas.Image"), System.Drawing.Image)
        Me.tlsConsultas.Name = "tlsConsultas"
        Me.tlsConsultas.Size = New System.Drawing.Size(191, 44)
        Me.tlsConsultas.Text = "Consultas médicas"
        '
        'VentanasToolStripMenuItem
        '
        Me.VentanasToolStripMenuItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.VentanasToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.VentanasToolStripMenuItem.Image = CType(resources.GetObject("VentanasToolStripMenuItem.Image"), System.Drawing.Image)
        Me.VentanasToolStripMenuItem.Name = "VentanasToolStripMenuItem"
        Me.VentanasToolStripMenuItem.Size = New System.Drawing.Size(126, 44)
        Me.VentanasToolStripMenuItem.Text = "Ventanas"
        '
        'tlsCatUsuarios
        '
        Me.tlsCatUsuarios.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.tlsCatUsuarios.Image = CType(My.Resources.Resources.Usuarios, System.Drawing.Image)
        Me.tlsCatUsuarios.Name = "tlsCatUsuarios"
        Me.tlsCatUsuarios.Size = New System.Drawing.Size(208, 44)
        Me.tlsCatUsuarios.Text = "Catálogo de usuarios"
        '
        'crpReport
        '
        Me.crpReport.Enabled = True
        Me.crpReport.Location = New System.Drawing.Point(12, 62)
        Me.crpReport.Name = "crpReport"
        Me.crpReport.OcxState = CType(resources.GetObject("crpReport.OcxState"), System.Windows.Forms.AxHost.State)
        Me.crpReport.Size = New System.Drawing.Size(28, 28)
        Me.crpReport.TabIndex = 10
        '
        'frmInicial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1040, 522)
        Me.Controls.Add(Me.crpReport)
        Me.Controls.Add(Me.MenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "frmInicial"
        Me.Text = "Expedientes médicos"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        CType(Me.crpReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents tlsConsultas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VentanasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents crpReport As AxCrystal.AxCrystalReport
    Friend WithEvents tlsCatUsuarios As System.Windows.Forms.ToolStripMenuItem

End Class
