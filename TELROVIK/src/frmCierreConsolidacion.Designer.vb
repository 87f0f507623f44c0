<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCierreConsolidacion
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCierreConsolidacion))
        Me.tbFiltros = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTituloFiltros = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.sbiCobros = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biGuardar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biFiltrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelCond = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.sbiCondiciones = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.tvFiltros = New System.Windows.Forms.TreeView()
        Me.imglAdminPagos = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.fgCond = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.XpToolBar1 = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.tvEventos = New System.Windows.Forms.TreeView()
        Me.tbEventos = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTituloEventos = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biObtieneCierres = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.tvCierres = New System.Windows.Forms.TreeView()
        Me.tbCierres = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTituloCierres = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biVerReporte = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.crvCotizacion = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.fgPagos = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.fgCond, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.fgPagos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbFiltros
        '
        Me.tbFiltros.BackColor = System.Drawing.Color.Transparent
        Me.tbFiltros.Bar.BarName = ""
        Me.tbFiltros.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTituloFiltros})
        Me.tbFiltros.Bar.Manager = Nothing
        Me.tbFiltros.Bar.SeparatorIndices.AddRange(New Integer() {1, 6})
        Me.tbFiltros.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbFiltros.Location = New System.Drawing.Point(0, 0)
        Me.tbFiltros.Name = "tbFiltros"
        Me.tbFiltros.Size = New System.Drawing.Size(336, 25)
        Me.tbFiltros.Style = Syncfusion.Windows.Forms.VisualStyle.Autumn
        Me.tbFiltros.TabIndex = 17
        Me.tbFiltros.Text = "XpToolBar1"
        '
        'sbiTituloFiltros
        '
        Me.sbiTituloFiltros.BarName = "sbiTituloFiltros"
        Me.sbiTituloFiltros.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTituloFiltros.ID = "BarItem"
        Me.sbiTituloFiltros.ShowToolTipInPopUp = False
        Me.sbiTituloFiltros.SizeToFit = True
        Me.sbiTituloFiltros.Text = "Filtros"
        '
        'sbiCobros
        '
        Me.sbiCobros.BarName = "sbiCobros"
        Me.sbiCobros.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiCobros.ID = "BarItem"
        Me.sbiCobros.ShowToolTipInPopUp = False
        Me.sbiCobros.SizeToFit = True
        Me.sbiCobros.Text = "Cobros"
        '
        'biGuardar
        '
        Me.biGuardar.BarName = "biGuardar"
        Me.biGuardar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biGuardar.ID = "BarItem"
        Me.biGuardar.Image = CType(resources.GetObject("biGuardar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biGuardar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnGlass
        Me.biGuardar.ShowToolTipInPopUp = False
        Me.biGuardar.SizeToFit = True
        Me.biGuardar.Text = "Guardar"
        Me.biGuardar.Tooltip = "Pagar"
        '
        'biCerrar
        '
        Me.biCerrar.BarName = "biCerrar"
        Me.biCerrar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biCerrar.ID = "BarItem"
        Me.biCerrar.Image = CType(resources.GetObject("biCerrar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biCerrar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnGlass
        Me.biCerrar.ShowToolTipInPopUp = False
        Me.biCerrar.SizeToFit = True
        Me.biCerrar.Text = "Cerrar"
        '
        'biFiltrar
        '
        Me.biFiltrar.BarName = "biFiltrar"
        Me.biFiltrar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biFiltrar.ID = "BarItem"
        Me.biFiltrar.Image = CType(resources.GetObject("biFiltrar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biFiltrar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnGlass
        Me.biFiltrar.ShowToolTipInPopUp = False
        Me.biFiltrar.SizeToFit = True
        Me.biFiltrar.Text = "Filtrar"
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
        'sbiCondiciones
        '
        Me.sbiCondiciones.BarName = "sbiCondiciones"
        Me.sbiCondiciones.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiCondiciones.ID = "BarItem"
        Me.sbiCondiciones.ShowToolTipInPopUp = False
        Me.sbiCondiciones.SizeToFit = True
        Me.sbiCondiciones.Text = "Condiciones"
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
        Me.SplitContainer1.Panel2.Controls.Add(Me.crvCotizacion)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 729)
        Me.SplitContainer1.SplitterDistance = 336
        Me.SplitContainer1.TabIndex = 28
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
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(336, 704)
        Me.SplitContainer2.SplitterDistance = 137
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
        Me.tvFiltros.Size = New System.Drawing.Size(336, 137)
        Me.tvFiltros.TabIndex = 0
        '
        'imglAdminPagos
        '
        Me.imglAdminPagos.ImageStream = CType(resources.GetObject("imglAdminPagos.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglAdminPagos.TransparentColor = System.Drawing.Color.Transparent
        Me.imglAdminPagos.Images.SetKeyName(0, "Filter-Add.png")
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.fgCond)
        Me.SplitContainer3.Panel1.Controls.Add(Me.XpToolBar1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(336, 563)
        Me.SplitContainer3.SplitterDistance = 178
        Me.SplitContainer3.TabIndex = 0
        '
        'fgCond
        '
        Me.fgCond.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgCond.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgCond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCond.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
        Me.fgCond.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgCond.Location = New System.Drawing.Point(0, 25)
        Me.fgCond.Name = "fgCond"
        Me.fgCond.Rows.DefaultSize = 20
        Me.fgCond.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCond.Size = New System.Drawing.Size(336, 153)
        Me.fgCond.StyleInfo = resources.GetString("fgCond.StyleInfo")
        Me.fgCond.TabIndex = 28
        Me.fgCond.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'XpToolBar1
        '
        Me.XpToolBar1.BackColor = System.Drawing.Color.Transparent
        Me.XpToolBar1.Bar.BarName = ""
        Me.XpToolBar1.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiCondiciones, Me.biDelCond, Me.biFiltrar})
        Me.XpToolBar1.Bar.Manager = Nothing
        Me.XpToolBar1.Bar.SeparatorIndices.AddRange(New Integer() {1, 2})
        Me.XpToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.XpToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.XpToolBar1.Name = "XpToolBar1"
        Me.XpToolBar1.SeparatorIndices.AddRange(New Integer() {1, 2})
        Me.XpToolBar1.Size = New System.Drawing.Size(336, 25)
        Me.XpToolBar1.Style = Syncfusion.Windows.Forms.VisualStyle.Autumn
        Me.XpToolBar1.TabIndex = 29
        Me.XpToolBar1.Text = "XpToolBar1"
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.tvEventos)
        Me.SplitContainer4.Panel1.Controls.Add(Me.tbEventos)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.tvCierres)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbCierres)
        Me.SplitContainer4.Size = New System.Drawing.Size(336, 381)
        Me.SplitContainer4.SplitterDistance = 182
        Me.SplitContainer4.TabIndex = 0
        '
        'tvEventos
        '
        Me.tvEventos.AllowDrop = True
        Me.tvEventos.CheckBoxes = True
        Me.tvEventos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvEventos.Location = New System.Drawing.Point(0, 25)
        Me.tvEventos.Name = "tvEventos"
        Me.tvEventos.Size = New System.Drawing.Size(336, 157)
        Me.tvEventos.TabIndex = 20
        '
        'tbEventos
        '
        Me.tbEventos.BackColor = System.Drawing.Color.Transparent
        Me.tbEventos.Bar.BarName = ""
        Me.tbEventos.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTituloEventos, Me.biObtieneCierres})
        Me.tbEventos.Bar.Manager = Nothing
        Me.tbEventos.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbEventos.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbEventos.Location = New System.Drawing.Point(0, 0)
        Me.tbEventos.Name = "tbEventos"
        Me.tbEventos.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbEventos.Size = New System.Drawing.Size(336, 25)
        Me.tbEventos.Style = Syncfusion.Windows.Forms.VisualStyle.Autumn
        Me.tbEventos.TabIndex = 21
        Me.tbEventos.Text = "XpToolBar2"
        '
        'sbiTituloEventos
        '
        Me.sbiTituloEventos.BarName = "sbiTituloEventos"
        Me.sbiTituloEventos.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTituloEventos.ID = "BarItem"
        Me.sbiTituloEventos.ShowToolTipInPopUp = False
        Me.sbiTituloEventos.SizeToFit = True
        Me.sbiTituloEventos.Text = "Eventos"
        '
        'biObtieneCierres
        '
        Me.biObtieneCierres.BarName = "biObtieneCierres"
        Me.biObtieneCierres.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biObtieneCierres.ID = "BarItem"
        Me.biObtieneCierres.Image = CType(resources.GetObject("biObtieneCierres.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biObtieneCierres.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnGlass
        Me.biObtieneCierres.ShowToolTipInPopUp = False
        Me.biObtieneCierres.SizeToFit = True
        Me.biObtieneCierres.Text = "Obtiene Cierres"
        '
        'tvCierres
        '
        Me.tvCierres.AllowDrop = True
        Me.tvCierres.CheckBoxes = True
        Me.tvCierres.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvCierres.Location = New System.Drawing.Point(0, 25)
        Me.tvCierres.Name = "tvCierres"
        Me.tvCierres.Size = New System.Drawing.Size(336, 170)
        Me.tvCierres.TabIndex = 22
        '
        'tbCierres
        '
        Me.tbCierres.BackColor = System.Drawing.Color.Transparent
        Me.tbCierres.Bar.BarName = ""
        Me.tbCierres.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTituloCierres, Me.biVerReporte})
        Me.tbCierres.Bar.Manager = Nothing
        Me.tbCierres.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbCierres.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbCierres.Location = New System.Drawing.Point(0, 0)
        Me.tbCierres.Name = "tbCierres"
        Me.tbCierres.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbCierres.Size = New System.Drawing.Size(336, 25)
        Me.tbCierres.Style = Syncfusion.Windows.Forms.VisualStyle.Autumn
        Me.tbCierres.TabIndex = 23
        Me.tbCierres.Text = "XpToolBar2"
        '
        'sbiTituloCierres
        '
        Me.sbiTituloCierres.BarName = "sbiTituloCierres"
        Me.sbiTituloCierres.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTituloCierres.ID = "BarItem"
        Me.sbiTituloCierres.ShowToolTipInPopUp = False
        Me.sbiTituloCierres.SizeToFit = True
        Me.sbiTituloCierres.Text = "Cierres"
        '
        'biVerReporte
        '
        Me.biVerReporte.BarName = "biVerReporte"
        Me.biVerReporte.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biVerReporte.ID = "BarItem"
        Me.biVerReporte.Image = CType(resources.GetObject("biVerReporte.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biVerReporte.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnGlass
        Me.biVerReporte.ShowToolTipInPopUp = False
        Me.biVerReporte.SizeToFit = True
        Me.biVerReporte.Text = "Ver Reporte"
        '
        'crvCotizacion
        '
        Me.crvCotizacion.ActiveViewIndex = -1
        Me.crvCotizacion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.crvCotizacion.Cursor = System.Windows.Forms.Cursors.Default
        Me.crvCotizacion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crvCotizacion.Location = New System.Drawing.Point(0, 0)
        Me.crvCotizacion.Name = "crvCotizacion"
        Me.crvCotizacion.Size = New System.Drawing.Size(668, 729)
        Me.crvCotizacion.TabIndex = 1
        '
        'fgPagos
        '
        Me.fgPagos.AllowFiltering = True
        Me.fgPagos.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgPagos.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgPagos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgPagos.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgPagos.Location = New System.Drawing.Point(0, 0)
        Me.fgPagos.Name = "fgPagos"
        Me.fgPagos.Rows.DefaultSize = 20
        Me.fgPagos.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgPagos.Size = New System.Drawing.Size(1008, 729)
        Me.fgPagos.StyleInfo = resources.GetString("fgPagos.StyleInfo")
        Me.fgPagos.TabIndex = 29
        Me.fgPagos.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'frmCierreConsolidacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 729)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.fgPagos)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCierreConsolidacion"
        Me.Text = "Consolidación Cierres"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.fgCond, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.fgPagos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbFiltros As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiTituloFiltros As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents sbiCobros As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biGuardar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biCerrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biFiltrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelCond As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents sbiCondiciones As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tvFiltros As System.Windows.Forms.TreeView
    Friend WithEvents imglAdminPagos As System.Windows.Forms.ImageList
    Friend WithEvents fgPagos As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents fgCond As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents XpToolBar1 As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents tvEventos As System.Windows.Forms.TreeView
    Friend WithEvents tvCierres As System.Windows.Forms.TreeView
    Friend WithEvents crvCotizacion As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents tbEventos As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiTituloEventos As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents tbCierres As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiTituloCierres As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biObtieneCierres As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biVerReporte As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
End Class
