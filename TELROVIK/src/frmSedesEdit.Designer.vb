<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSedesEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSedesEdit))
        Me.tsModulo = New System.Windows.Forms.ToolStrip()
        Me.lblNombreModulo = New System.Windows.Forms.ToolStripLabel()
        Me.tsbCerrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbGuardar = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbNuevo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabSede = New C1.Win.C1Command.C1DockingTab()
        Me.tpDatosGenerales = New C1.Win.C1Command.C1DockingTabPage()
        Me.ipModulo = New C1.Win.C1InputPanel.C1InputPanel()
        Me.tpWeb = New C1.Win.C1Command.C1DockingTabPage()
        Me.wbSede = New System.Windows.Forms.WebBrowser()
        Me.tsModulo.SuspendLayout()
        CType(Me.tabSede, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSede.SuspendLayout()
        Me.tpDatosGenerales.SuspendLayout()
        CType(Me.ipModulo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpWeb.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsModulo
        '
        Me.tsModulo.BackgroundImage = CType(resources.GetObject("tsModulo.BackgroundImage"), System.Drawing.Image)
        Me.tsModulo.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsModulo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblNombreModulo, Me.tsbCerrar, Me.tsbGuardar, Me.tsbNuevo})
        Me.tsModulo.Location = New System.Drawing.Point(0, 0)
        Me.tsModulo.Name = "tsModulo"
        Me.tsModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tsModulo.TabIndex = 12
        Me.tsModulo.Text = "ToolStrip1"
        '
        'lblNombreModulo
        '
        Me.lblNombreModulo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreModulo.ForeColor = System.Drawing.Color.White
        Me.lblNombreModulo.Name = "lblNombreModulo"
        Me.lblNombreModulo.Size = New System.Drawing.Size(43, 22)
        Me.lblNombreModulo.Text = "Sedes"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(95, 25)
        Me.tsbCerrar.Text = "Cerrar Sede"
        Me.tsbCerrar.ToolTipText = "Cerrar módulo"
        '
        'tsbGuardar
        '
        Me.tsbGuardar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbGuardar.ForeColor = System.Drawing.Color.White
        Me.tsbGuardar.Image = CType(resources.GetObject("tsbGuardar.Image"), System.Drawing.Image)
        Me.tsbGuardar.Name = "tsbGuardar"
        Me.tsbGuardar.Size = New System.Drawing.Size(105, 25)
        Me.tsbGuardar.Text = "Guardar Sede"
        Me.tsbGuardar.ToolTipText = "Guardar Sede"
        '
        'tsbNuevo
        '
        Me.tsbNuevo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbNuevo.ForeColor = System.Drawing.Color.White
        Me.tsbNuevo.Image = CType(resources.GetObject("tsbNuevo.Image"), System.Drawing.Image)
        Me.tsbNuevo.Name = "tsbNuevo"
        Me.tsbNuevo.Size = New System.Drawing.Size(97, 25)
        Me.tsbNuevo.Text = "Nueva Sede"
        Me.tsbNuevo.ToolTipText = "Nueva Sede"
        '
        'tabSede
        '
        Me.tabSede.Controls.Add(Me.tpDatosGenerales)
        Me.tabSede.Controls.Add(Me.tpWeb)
        Me.tabSede.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabSede.Location = New System.Drawing.Point(0, 25)
        Me.tabSede.Name = "tabSede"
        Me.tabSede.Size = New System.Drawing.Size(1008, 705)
        Me.tabSede.TabIndex = 13
        Me.tabSede.TabStyle = C1.Win.C1Command.TabStyleEnum.Flat
        Me.tabSede.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.tabSede.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'tpDatosGenerales
        '
        Me.tpDatosGenerales.Controls.Add(Me.ipModulo)
        Me.tpDatosGenerales.Location = New System.Drawing.Point(1, 25)
        Me.tpDatosGenerales.Name = "tpDatosGenerales"
        Me.tpDatosGenerales.Size = New System.Drawing.Size(1006, 679)
        Me.tpDatosGenerales.TabIndex = 0
        Me.tpDatosGenerales.Text = "Datos Generales"
        '
        'ipModulo
        '
        Me.ipModulo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipModulo.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipModulo.Location = New System.Drawing.Point(0, 0)
        Me.ipModulo.Name = "ipModulo"
        Me.ipModulo.Size = New System.Drawing.Size(1006, 680)
        Me.ipModulo.TabIndex = 14
        Me.ipModulo.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
        '
        'tpWeb
        '
        Me.tpWeb.Controls.Add(Me.wbSede)
        Me.tpWeb.Location = New System.Drawing.Point(1, 25)
        Me.tpWeb.Name = "tpWeb"
        Me.tpWeb.Size = New System.Drawing.Size(1006, 679)
        Me.tpWeb.TabIndex = 1
        Me.tpWeb.Text = "Web"
        '
        'wbSede
        '
        Me.wbSede.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbSede.Location = New System.Drawing.Point(0, 0)
        Me.wbSede.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbSede.Name = "wbSede"
        Me.wbSede.ScriptErrorsSuppressed = True
        Me.wbSede.Size = New System.Drawing.Size(1006, 680)
        Me.wbSede.TabIndex = 0
        Me.wbSede.Url = New System.Uri("", System.UriKind.Relative)
        '
        'frmSedesEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.tabSede)
        Me.Controls.Add(Me.tsModulo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSedesEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sedes"
        Me.tsModulo.ResumeLayout(False)
        Me.tsModulo.PerformLayout()
        CType(Me.tabSede, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSede.ResumeLayout(False)
        Me.tpDatosGenerales.ResumeLayout(False)
        CType(Me.ipModulo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpWeb.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsModulo As System.Windows.Forms.ToolStrip
    Friend WithEvents lblNombreModulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbGuardar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbNuevo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabSede As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tpDatosGenerales As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents ipModulo As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents tpWeb As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents wbSede As System.Windows.Forms.WebBrowser
End Class
