<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCiudadesEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCiudadesEdit))
        Me.ipModulo = New C1.Win.C1InputPanel.C1InputPanel()
        Me.tsModulo = New System.Windows.Forms.ToolStrip()
        Me.lblNombreModulo = New System.Windows.Forms.ToolStripLabel()
        Me.tsbCerrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbGuardar = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbNuevo = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.ipModulo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsModulo.SuspendLayout()
        Me.SuspendLayout()
        '
        'ipModulo
        '
        Me.ipModulo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipModulo.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipModulo.Location = New System.Drawing.Point(0, 25)
        Me.ipModulo.Name = "ipModulo"
        Me.ipModulo.Size = New System.Drawing.Size(1008, 705)
        Me.ipModulo.TabIndex = 17
        Me.ipModulo.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
        '
        'tsModulo
        '
        Me.tsModulo.BackgroundImage = CType(resources.GetObject("tsModulo.BackgroundImage"), System.Drawing.Image)
        Me.tsModulo.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsModulo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblNombreModulo, Me.tsbCerrar, Me.tsbGuardar, Me.tsbNuevo})
        Me.tsModulo.Location = New System.Drawing.Point(0, 0)
        Me.tsModulo.Name = "tsModulo"
        Me.tsModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tsModulo.TabIndex = 16
        Me.tsModulo.Text = "ToolStrip1"
        '
        'lblNombreModulo
        '
        Me.lblNombreModulo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreModulo.ForeColor = System.Drawing.Color.White
        Me.lblNombreModulo.Name = "lblNombreModulo"
        Me.lblNombreModulo.Size = New System.Drawing.Size(64, 22)
        Me.lblNombreModulo.Text = "Ciudades"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(119, 25)
        Me.tsbCerrar.Text = "Cerrar Ciudades"
        Me.tsbCerrar.ToolTipText = "Cerrar módulo"
        '
        'tsbGuardar
        '
        Me.tsbGuardar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbGuardar.ForeColor = System.Drawing.Color.White
        Me.tsbGuardar.Image = CType(resources.GetObject("tsbGuardar.Image"), System.Drawing.Image)
        Me.tsbGuardar.Name = "tsbGuardar"
        Me.tsbGuardar.Size = New System.Drawing.Size(118, 25)
        Me.tsbGuardar.Text = "Guardar Ciudad"
        Me.tsbGuardar.ToolTipText = "Guardar Ciudad"
        '
        'tsbNuevo
        '
        Me.tsbNuevo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbNuevo.ForeColor = System.Drawing.Color.White
        Me.tsbNuevo.Image = CType(resources.GetObject("tsbNuevo.Image"), System.Drawing.Image)
        Me.tsbNuevo.Name = "tsbNuevo"
        Me.tsbNuevo.Size = New System.Drawing.Size(110, 25)
        Me.tsbNuevo.Text = "Nueva Ciudad"
        Me.tsbNuevo.ToolTipText = "Nueva Ciudad"
        '
        'frmCiudadesEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.ipModulo)
        Me.Controls.Add(Me.tsModulo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCiudadesEdit"
        Me.Text = "Ciudades"
        CType(Me.ipModulo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsModulo.ResumeLayout(False)
        Me.tsModulo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ipModulo As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents tsModulo As System.Windows.Forms.ToolStrip
    Friend WithEvents lblNombreModulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbGuardar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbNuevo As System.Windows.Forms.ToolStripMenuItem
End Class
