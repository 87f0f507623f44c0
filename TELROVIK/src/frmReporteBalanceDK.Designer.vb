<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReporteBalanceDK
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReporteBalanceDK))
        Me.tbBalance = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.pnlFiltros = New System.Windows.Forms.Panel()
        Me.ipFiltros = New C1.Win.C1InputPanel.C1InputPanel()
        Me.lblDK = New C1.Win.C1InputPanel.InputLabel()
        Me.txtDK = New C1.Win.C1InputPanel.InputTextBox()
        Me.btnVerReporte = New C1.Win.C1InputPanel.InputButton()
        Me.crvBalance = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.pnlFiltros.SuspendLayout()
        CType(Me.ipFiltros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbBalance
        '
        Me.tbBalance.BackColor = System.Drawing.Color.Transparent
        Me.tbBalance.Bar.BarName = ""
        Me.tbBalance.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo, Me.biCerrar})
        Me.tbBalance.Bar.Manager = Nothing
        Me.tbBalance.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbBalance.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbBalance.Location = New System.Drawing.Point(0, 0)
        Me.tbBalance.Name = "tbBalance"
        Me.tbBalance.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbBalance.Size = New System.Drawing.Size(1008, 25)
        Me.tbBalance.Style = Syncfusion.Windows.Forms.VisualStyle.Office2010
        Me.tbBalance.TabIndex = 18
        Me.tbBalance.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "BalanceDK"
        '
        'biCerrar
        '
        Me.biCerrar.BarName = "biCerrar"
        Me.biCerrar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biCerrar.ID = "BarItem"
        Me.biCerrar.Image = CType(resources.GetObject("biCerrar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biCerrar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biCerrar.ShowToolTipInPopUp = False
        Me.biCerrar.SizeToFit = True
        Me.biCerrar.Text = "Cerrar"
        '
        'pnlFiltros
        '
        Me.pnlFiltros.Controls.Add(Me.ipFiltros)
        Me.pnlFiltros.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFiltros.Location = New System.Drawing.Point(0, 25)
        Me.pnlFiltros.Name = "pnlFiltros"
        Me.pnlFiltros.Size = New System.Drawing.Size(1008, 43)
        Me.pnlFiltros.TabIndex = 19
        '
        'ipFiltros
        '
        Me.ipFiltros.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipFiltros.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipFiltros.Items.Add(Me.lblDK)
        Me.ipFiltros.Items.Add(Me.txtDK)
        Me.ipFiltros.Items.Add(Me.btnVerReporte)
        Me.ipFiltros.Location = New System.Drawing.Point(0, 0)
        Me.ipFiltros.Name = "ipFiltros"
        Me.ipFiltros.Size = New System.Drawing.Size(1008, 43)
        Me.ipFiltros.TabIndex = 1
        Me.ipFiltros.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
        '
        'lblDK
        '
        Me.lblDK.Name = "lblDK"
        Me.lblDK.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.lblDK.Text = "DK:"
        '
        'txtDK
        '
        Me.txtDK.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtDK.Name = "txtDK"
        Me.txtDK.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        '
        'btnVerReporte
        '
        Me.btnVerReporte.Name = "btnVerReporte"
        Me.btnVerReporte.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.btnVerReporte.Text = "Ver Reporte"
        '
        'crvBalance
        '
        Me.crvBalance.ActiveViewIndex = -1
        Me.crvBalance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.crvBalance.Cursor = System.Windows.Forms.Cursors.Default
        Me.crvBalance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crvBalance.Location = New System.Drawing.Point(0, 68)
        Me.crvBalance.Name = "crvBalance"
        Me.crvBalance.Size = New System.Drawing.Size(1008, 662)
        Me.crvBalance.TabIndex = 20
        '
        'frmReporteBalanceDK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.crvBalance)
        Me.Controls.Add(Me.pnlFiltros)
        Me.Controls.Add(Me.tbBalance)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReporteBalanceDK"
        Me.Text = "Balance DK"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlFiltros.ResumeLayout(False)
        CType(Me.ipFiltros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbBalance As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents pnlFiltros As System.Windows.Forms.Panel
    Friend WithEvents crvBalance As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents sbiTitulo As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biCerrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents ipFiltros As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents lblDK As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtDK As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents btnVerReporte As C1.Win.C1InputPanel.InputButton
End Class
