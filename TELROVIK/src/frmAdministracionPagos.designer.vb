<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdministracionPagos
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdministracionPagos))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.tvFiltros = New System.Windows.Forms.TreeView
        Me.imglAdminPagos = New System.Windows.Forms.ImageList(Me.components)
        Me.fgCond = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.XpToolBar1 = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
        Me.sbiCondiciones = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
        Me.biDelCond = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.biVerPagos = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.tbFiltros = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
        Me.fgPagos = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tbPagos = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
        Me.sbiPagos = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
        Me.biPagar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.biExcel = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.sfdExportar = New System.Windows.Forms.SaveFileDialog
        Me.biAdjuntar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.ofdAdjuntar = New System.Windows.Forms.OpenFileDialog
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.fgCond, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPagos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tbFiltros)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.fgPagos)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbPagos)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 730)
        Me.SplitContainer1.SplitterDistance = 336
        Me.SplitContainer1.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.tvFiltros)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.fgCond)
        Me.SplitContainer2.Panel2.Controls.Add(Me.XpToolBar1)
        Me.SplitContainer2.Size = New System.Drawing.Size(336, 705)
        Me.SplitContainer2.SplitterDistance = 364
        Me.SplitContainer2.TabIndex = 18
        '
        'tvFiltros
        '
        Me.tvFiltros.AllowDrop = True
        Me.tvFiltros.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFiltros.ImageIndex = 0
        Me.tvFiltros.ImageList = Me.imglAdminPagos
        Me.tvFiltros.Location = New System.Drawing.Point(0, 0)
        Me.tvFiltros.Name = "tvFiltros"
        Me.tvFiltros.SelectedImageIndex = 0
        Me.tvFiltros.Size = New System.Drawing.Size(336, 364)
        Me.tvFiltros.TabIndex = 0
        '
        'imglAdminPagos
        '
        Me.imglAdminPagos.ImageStream = CType(resources.GetObject("imglAdminPagos.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglAdminPagos.TransparentColor = System.Drawing.Color.Transparent
        Me.imglAdminPagos.Images.SetKeyName(0, "Filter-Add.png")
        '
        'fgCond
        '
        Me.fgCond.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.fgCond.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgCond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCond.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
        Me.fgCond.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgCond.Location = New System.Drawing.Point(0, 25)
        Me.fgCond.Name = "fgCond"
        Me.fgCond.Rows.DefaultSize = 20
        Me.fgCond.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCond.Size = New System.Drawing.Size(336, 312)
        Me.fgCond.StyleInfo = resources.GetString("fgCond.StyleInfo")
        Me.fgCond.TabIndex = 26
        Me.fgCond.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'XpToolBar1
        '
        Me.XpToolBar1.BackColor = System.Drawing.Color.Transparent
        Me.XpToolBar1.Bar.BarName = ""
        Me.XpToolBar1.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiCondiciones, Me.biDelCond, Me.biVerPagos})
        Me.XpToolBar1.Bar.Manager = Nothing
        Me.XpToolBar1.Bar.SeparatorIndices.AddRange(New Integer() {1, 2})
        Me.XpToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.XpToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.XpToolBar1.Name = "XpToolBar1"
        Me.XpToolBar1.SeparatorIndices.AddRange(New Integer() {1, 2})
        Me.XpToolBar1.Size = New System.Drawing.Size(336, 25)
        Me.XpToolBar1.Style = Syncfusion.Windows.Forms.VisualStyle.Office2010
        Me.XpToolBar1.TabIndex = 27
        Me.XpToolBar1.Text = "XpToolBar1"
        '
        'sbiCondiciones
        '
        Me.sbiCondiciones.BarName = "sbiCondiciones"
        Me.sbiCondiciones.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiCondiciones.ID = "BarItem"
        Me.sbiCondiciones.ShowToolTipInPopUp = False
        Me.sbiCondiciones.SizeToFit = True
        Me.sbiCondiciones.Text = "Condiciones"
        '
        'biDelCond
        '
        Me.biDelCond.BarName = "biDelCond"
        Me.biDelCond.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelCond.ID = "BarItem"
        Me.biDelCond.Image = CType(resources.GetObject("biDelCond.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelCond.ShowToolTipInPopUp = False
        Me.biDelCond.SizeToFit = True
        Me.biDelCond.Tooltip = "Eliminar condición"
        '
        'biVerPagos
        '
        Me.biVerPagos.BarName = "biVerPagos"
        Me.biVerPagos.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biVerPagos.ID = "BarItem"
        Me.biVerPagos.Image = CType(resources.GetObject("biVerPagos.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biVerPagos.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biVerPagos.ShowToolTipInPopUp = False
        Me.biVerPagos.SizeToFit = True
        Me.biVerPagos.Text = "Ver Pagos"
        '
        'tbFiltros
        '
        Me.tbFiltros.BackColor = System.Drawing.Color.Transparent
        Me.tbFiltros.Bar.BarName = ""
        Me.tbFiltros.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo})
        Me.tbFiltros.Bar.Manager = Nothing
        Me.tbFiltros.Bar.SeparatorIndices.AddRange(New Integer() {1, 6})
        Me.tbFiltros.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbFiltros.Location = New System.Drawing.Point(0, 0)
        Me.tbFiltros.Name = "tbFiltros"
        Me.tbFiltros.Size = New System.Drawing.Size(336, 25)
        Me.tbFiltros.Style = Syncfusion.Windows.Forms.VisualStyle.Office2010
        Me.tbFiltros.TabIndex = 17
        Me.tbFiltros.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "Filtros"
        '
        'fgPagos
        '
        Me.fgPagos.AllowFiltering = True
        Me.fgPagos.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.fgPagos.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgPagos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgPagos.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgPagos.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgPagos.Location = New System.Drawing.Point(0, 25)
        Me.fgPagos.Name = "fgPagos"
        Me.fgPagos.Rows.DefaultSize = 20
        Me.fgPagos.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgPagos.Size = New System.Drawing.Size(668, 705)
        Me.fgPagos.StyleInfo = resources.GetString("fgPagos.StyleInfo")
        Me.fgPagos.TabIndex = 27
        Me.fgPagos.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbPagos
        '
        Me.tbPagos.BackColor = System.Drawing.Color.Transparent
        Me.tbPagos.Bar.BarName = ""
        Me.tbPagos.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiPagos, Me.biPagar, Me.biAdjuntar, Me.biExcel, Me.biCerrar})
        Me.tbPagos.Bar.Manager = Nothing
        Me.tbPagos.Bar.SeparatorIndices.AddRange(New Integer() {1, 2, 3})
        Me.tbPagos.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbPagos.Location = New System.Drawing.Point(0, 0)
        Me.tbPagos.Name = "tbPagos"
        Me.tbPagos.SeparatorIndices.AddRange(New Integer() {1, 2, 3})
        Me.tbPagos.Size = New System.Drawing.Size(668, 25)
        Me.tbPagos.Style = Syncfusion.Windows.Forms.VisualStyle.Office2010
        Me.tbPagos.TabIndex = 17
        Me.tbPagos.Text = "XpToolBar1"
        '
        'sbiPagos
        '
        Me.sbiPagos.BarName = "sbiPagos"
        Me.sbiPagos.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiPagos.ID = "BarItem"
        Me.sbiPagos.ShowToolTipInPopUp = False
        Me.sbiPagos.SizeToFit = True
        Me.sbiPagos.Text = "Pagos"
        '
        'biPagar
        '
        Me.biPagar.BarName = "biPagar"
        Me.biPagar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biPagar.ID = "BarItem"
        Me.biPagar.Image = CType(resources.GetObject("biPagar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biPagar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biPagar.ShowToolTipInPopUp = False
        Me.biPagar.SizeToFit = True
        Me.biPagar.Text = "Pagar"
        Me.biPagar.Tooltip = "Pagar"
        '
        'biExcel
        '
        Me.biExcel.BarName = "biExcel"
        Me.biExcel.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biExcel.ID = "BarItem"
        Me.biExcel.Image = CType(resources.GetObject("biExcel.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biExcel.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biExcel.ShowToolTipInPopUp = False
        Me.biExcel.SizeToFit = True
        Me.biExcel.Text = "Exportar a Excel"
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
        'biAdjuntar
        '
        Me.biAdjuntar.BarName = "biAdjuntar"
        Me.biAdjuntar.ID = "BarItem"
        Me.biAdjuntar.Image = CType(resources.GetObject("biAdjuntar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAdjuntar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biAdjuntar.ShowToolTipInPopUp = False
        Me.biAdjuntar.SizeToFit = True
        Me.biAdjuntar.Text = "Adjuntar Comprobante Pago"
        '
        'ofdAdjuntar
        '
        Me.ofdAdjuntar.FileName = "OpenFileDialog1"
        '
        'frmAdministracionPagos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAdministracionPagos"
        Me.Tag = "14"
        Me.Text = "Administración de Pagos"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.fgCond, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPagos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tbFiltros As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents tbPagos As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents tvFiltros As System.Windows.Forms.TreeView
    Friend WithEvents imglAdminPagos As System.Windows.Forms.ImageList
    Friend WithEvents fgCond As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents XpToolBar1 As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiCondiciones As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biDelCond As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents sbiTitulo As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents fgPagos As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents sbiPagos As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biVerPagos As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biPagar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biCerrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biExcel As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents sfdExportar As System.Windows.Forms.SaveFileDialog
    Friend WithEvents biAdjuntar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents ofdAdjuntar As System.Windows.Forms.OpenFileDialog
End Class
