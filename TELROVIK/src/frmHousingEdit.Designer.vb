<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHousingEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHousingEdit))
        Me.ipDatosEvento = New C1.Win.C1InputPanel.C1InputPanel
        Me.ighDatosEvento = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblDK = New C1.Win.C1InputPanel.InputLabel
        Me.txtDK = New C1.Win.C1InputPanel.InputTextBox
        Me.lblNombreEvento = New C1.Win.C1InputPanel.InputLabel
        Me.txtNombreEvento = New C1.Win.C1InputPanel.InputTextBox
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel
        Me.txtCliente = New C1.Win.C1InputPanel.InputTextBox
        Me.lblSubEvento = New C1.Win.C1InputPanel.InputLabel
        Me.txtSubEvento = New C1.Win.C1InputPanel.InputTextBox
        Me.lblFechas = New C1.Win.C1InputPanel.InputLabel
        Me.txtFechaIni = New C1.Win.C1InputPanel.InputTextBox
        Me.txtFechaFin = New C1.Win.C1InputPanel.InputTextBox
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.fgHot = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tbHoteles = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
        Me.sbiHoteles = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
        Me.biAddHot = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.biDelHot = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.fgBloq = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tbBloqueos = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
        Me.sbiBloqueos = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
        Me.biAddBloq = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.biDelBloq = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.biLimpiar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.tbModulo = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
        Me.biImportar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.biConsultar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.biNuevo = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.biGuardar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.biCancelar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
        CType(Me.ipDatosEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.fgHot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgBloq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ipDatosEvento
        '
        Me.ipDatosEvento.Dock = System.Windows.Forms.DockStyle.Top
        Me.ipDatosEvento.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipDatosEvento.Items.Add(Me.ighDatosEvento)
        Me.ipDatosEvento.Items.Add(Me.lblDK)
        Me.ipDatosEvento.Items.Add(Me.txtDK)
        Me.ipDatosEvento.Items.Add(Me.lblNombreEvento)
        Me.ipDatosEvento.Items.Add(Me.txtNombreEvento)
        Me.ipDatosEvento.Items.Add(Me.InputLabel1)
        Me.ipDatosEvento.Items.Add(Me.txtCliente)
        Me.ipDatosEvento.Items.Add(Me.lblSubEvento)
        Me.ipDatosEvento.Items.Add(Me.txtSubEvento)
        Me.ipDatosEvento.Items.Add(Me.lblFechas)
        Me.ipDatosEvento.Items.Add(Me.txtFechaIni)
        Me.ipDatosEvento.Items.Add(Me.txtFechaFin)
        Me.ipDatosEvento.Location = New System.Drawing.Point(0, 25)
        Me.ipDatosEvento.Name = "ipDatosEvento"
        Me.ipDatosEvento.Size = New System.Drawing.Size(1008, 116)
        Me.ipDatosEvento.TabIndex = 29
        Me.ipDatosEvento.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
        '
        'ighDatosEvento
        '
        Me.ighDatosEvento.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighDatosEvento.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ighDatosEvento.ForeColor = System.Drawing.Color.White
        Me.ighDatosEvento.Name = "ighDatosEvento"
        Me.ighDatosEvento.Text = "Datos Evento"
        '
        'lblDK
        '
        Me.lblDK.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblDK.Name = "lblDK"
        Me.lblDK.Text = "DK:"
        '
        'txtDK
        '
        Me.txtDK.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.txtDK.Enabled = False
        Me.txtDK.Name = "txtDK"
        Me.txtDK.ReadOnly = True
        '
        'lblNombreEvento
        '
        Me.lblNombreEvento.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblNombreEvento.Name = "lblNombreEvento"
        Me.lblNombreEvento.Text = "Nombre Evento:"
        '
        'txtNombreEvento
        '
        Me.txtNombreEvento.Enabled = False
        Me.txtNombreEvento.Name = "txtNombreEvento"
        Me.txtNombreEvento.ReadOnly = True
        Me.txtNombreEvento.Width = 300
        '
        'InputLabel1
        '
        Me.InputLabel1.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel1.Name = "InputLabel1"
        Me.InputLabel1.Text = "Cliente:"
        '
        'txtCliente
        '
        Me.txtCliente.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.txtCliente.Enabled = False
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.Width = 300
        '
        'lblSubEvento
        '
        Me.lblSubEvento.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblSubEvento.Name = "lblSubEvento"
        Me.lblSubEvento.Text = "Sub-Evento:"
        '
        'txtSubEvento
        '
        Me.txtSubEvento.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.txtSubEvento.Enabled = False
        Me.txtSubEvento.Name = "txtSubEvento"
        Me.txtSubEvento.Width = 300
        '
        'lblFechas
        '
        Me.lblFechas.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblFechas.Name = "lblFechas"
        Me.lblFechas.Text = "Fechas:"
        '
        'txtFechaIni
        '
        Me.txtFechaIni.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtFechaIni.Enabled = False
        Me.txtFechaIni.Name = "txtFechaIni"
        '
        'txtFechaFin
        '
        Me.txtFechaFin.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.txtFechaFin.Enabled = False
        Me.txtFechaFin.Name = "txtFechaFin"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 141)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.fgHot)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tbHoteles)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.fgBloq)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbBloqueos)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 589)
        Me.SplitContainer1.SplitterDistance = 710
        Me.SplitContainer1.TabIndex = 30
        '
        'fgHot
        '
        Me.fgHot.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgHot.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgHot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgHot.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgHot.Location = New System.Drawing.Point(0, 25)
        Me.fgHot.Name = "fgHot"
        Me.fgHot.Rows.DefaultSize = 20
        Me.fgHot.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgHot.Size = New System.Drawing.Size(710, 564)
        Me.fgHot.StyleInfo = resources.GetString("fgHot.StyleInfo")
        Me.fgHot.TabIndex = 32
        Me.fgHot.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbHoteles
        '
        Me.tbHoteles.BackColor = System.Drawing.Color.Transparent
        Me.tbHoteles.Bar.BarName = ""
        Me.tbHoteles.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiHoteles, Me.biAddHot, Me.biDelHot})
        Me.tbHoteles.Bar.Manager = Nothing
        Me.tbHoteles.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbHoteles.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbHoteles.Location = New System.Drawing.Point(0, 0)
        Me.tbHoteles.Name = "tbHoteles"
        Me.tbHoteles.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbHoteles.Size = New System.Drawing.Size(710, 25)
        Me.tbHoteles.Style = Syncfusion.Windows.Forms.VisualStyle.IDE2005
        Me.tbHoteles.TabIndex = 33
        Me.tbHoteles.Text = "XpToolBar1"
        '
        'sbiHoteles
        '
        Me.sbiHoteles.BarName = "sbiHoteles"
        Me.sbiHoteles.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiHoteles.ID = "BarItem"
        Me.sbiHoteles.ShowToolTipInPopUp = False
        Me.sbiHoteles.SizeToFit = True
        Me.sbiHoteles.Text = "Hoteles"
        '
        'biAddHot
        '
        Me.biAddHot.BarName = "biAddHot"
        Me.biAddHot.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddHot.ID = "BarItem"
        Me.biAddHot.Image = CType(resources.GetObject("biAddHot.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddHot.ShowToolTipInPopUp = False
        Me.biAddHot.SizeToFit = True
        Me.biAddHot.Tooltip = "Agregar hotel"
        '
        'biDelHot
        '
        Me.biDelHot.BarName = "biDelHot"
        Me.biDelHot.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelHot.ID = "BarItem"
        Me.biDelHot.Image = CType(resources.GetObject("biDelHot.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelHot.ShowToolTipInPopUp = False
        Me.biDelHot.SizeToFit = True
        Me.biDelHot.Tooltip = "Eliminar hotel"
        '
        'fgBloq
        '
        Me.fgBloq.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgBloq.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgBloq.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgBloq.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgBloq.Location = New System.Drawing.Point(0, 25)
        Me.fgBloq.Name = "fgBloq"
        Me.fgBloq.Rows.DefaultSize = 20
        Me.fgBloq.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgBloq.Size = New System.Drawing.Size(294, 564)
        Me.fgBloq.StyleInfo = resources.GetString("fgBloq.StyleInfo")
        Me.fgBloq.TabIndex = 34
        Me.fgBloq.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbBloqueos
        '
        Me.tbBloqueos.BackColor = System.Drawing.Color.Transparent
        Me.tbBloqueos.Bar.BarName = ""
        Me.tbBloqueos.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiBloqueos, Me.biAddBloq, Me.biDelBloq, Me.biLimpiar})
        Me.tbBloqueos.Bar.Manager = Nothing
        Me.tbBloqueos.Bar.SeparatorIndices.AddRange(New Integer() {1, 3})
        Me.tbBloqueos.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbBloqueos.Location = New System.Drawing.Point(0, 0)
        Me.tbBloqueos.Name = "tbBloqueos"
        Me.tbBloqueos.SeparatorIndices.AddRange(New Integer() {1, 3})
        Me.tbBloqueos.Size = New System.Drawing.Size(294, 25)
        Me.tbBloqueos.Style = Syncfusion.Windows.Forms.VisualStyle.IDE2005
        Me.tbBloqueos.TabIndex = 35
        Me.tbBloqueos.Text = "XpToolBar2"
        '
        'sbiBloqueos
        '
        Me.sbiBloqueos.BarName = "sbiBloqueos"
        Me.sbiBloqueos.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiBloqueos.ID = "BarItem"
        Me.sbiBloqueos.ShowToolTipInPopUp = False
        Me.sbiBloqueos.SizeToFit = True
        Me.sbiBloqueos.Text = "Bloqueos"
        '
        'biAddBloq
        '
        Me.biAddBloq.BarName = "biAddBloq"
        Me.biAddBloq.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddBloq.ID = "BarItem"
        Me.biAddBloq.Image = CType(resources.GetObject("biAddBloq.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddBloq.ShowToolTipInPopUp = False
        Me.biAddBloq.SizeToFit = True
        Me.biAddBloq.Tooltip = "Agregar bloqueo"
        '
        'biDelBloq
        '
        Me.biDelBloq.BarName = "biDelBloq"
        Me.biDelBloq.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelBloq.ID = "BarItem"
        Me.biDelBloq.Image = CType(resources.GetObject("biDelBloq.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelBloq.ShowToolTipInPopUp = False
        Me.biDelBloq.SizeToFit = True
        Me.biDelBloq.Tooltip = "Eliminar bloqueo"
        '
        'biLimpiar
        '
        Me.biLimpiar.BarName = "biLimpiar"
        Me.biLimpiar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biLimpiar.ID = "BarItem"
        Me.biLimpiar.ShowToolTipInPopUp = False
        Me.biLimpiar.SizeToFit = True
        Me.biLimpiar.Text = "Limpiar"
        '
        'tbModulo
        '
        Me.tbModulo.BackColor = System.Drawing.Color.Transparent
        Me.tbModulo.Bar.BarName = ""
        Me.tbModulo.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo, Me.biImportar, Me.biConsultar, Me.biNuevo, Me.biGuardar, Me.biCancelar, Me.biCerrar})
        Me.tbModulo.Bar.Manager = Nothing
        Me.tbModulo.Bar.SeparatorIndices.AddRange(New Integer() {1, 6})
        Me.tbModulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbModulo.Location = New System.Drawing.Point(0, 0)
        Me.tbModulo.Name = "tbModulo"
        Me.tbModulo.SeparatorIndices.AddRange(New Integer() {1, 6})
        Me.tbModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tbModulo.Style = Syncfusion.Windows.Forms.VisualStyle.IDE2005
        Me.tbModulo.TabIndex = 31
        Me.tbModulo.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "Housing"
        '
        'biImportar
        '
        Me.biImportar.BarName = "biImportar"
        Me.biImportar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biImportar.ID = "BarItem"
        Me.biImportar.Image = CType(resources.GetObject("biImportar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biImportar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageBelowText
        Me.biImportar.ShowToolTipInPopUp = False
        Me.biImportar.SizeToFit = True
        Me.biImportar.Text = "Seleccionar Evento"
        '
        'biConsultar
        '
        Me.biConsultar.BarName = "biConsultar"
        Me.biConsultar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biConsultar.ID = "BarItem"
        Me.biConsultar.Image = CType(resources.GetObject("biConsultar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biConsultar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageBelowText
        Me.biConsultar.ShowToolTipInPopUp = False
        Me.biConsultar.SizeToFit = True
        Me.biConsultar.Text = "Consultar"
        '
        'biNuevo
        '
        Me.biNuevo.BarName = "biNuevo"
        Me.biNuevo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biNuevo.ID = "BarItem"
        Me.biNuevo.Image = CType(resources.GetObject("biNuevo.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biNuevo.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageBelowText
        Me.biNuevo.ShowToolTipInPopUp = False
        Me.biNuevo.SizeToFit = True
        Me.biNuevo.Text = "Nuevo"
        '
        'biGuardar
        '
        Me.biGuardar.BarName = "biGuardar"
        Me.biGuardar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biGuardar.ID = "BarItem"
        Me.biGuardar.Image = CType(resources.GetObject("biGuardar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biGuardar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageBelowText
        Me.biGuardar.ShowToolTipInPopUp = False
        Me.biGuardar.SizeToFit = True
        Me.biGuardar.Text = "Guardar"
        '
        'biCancelar
        '
        Me.biCancelar.BarName = "biCancelar"
        Me.biCancelar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biCancelar.ID = "BarItem"
        Me.biCancelar.Image = CType(resources.GetObject("biCancelar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biCancelar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageBelowText
        Me.biCancelar.ShowToolTipInPopUp = False
        Me.biCancelar.SizeToFit = True
        Me.biCancelar.Text = "Cancelar"
        '
        'biCerrar
        '
        Me.biCerrar.BarName = "biCerrar"
        Me.biCerrar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biCerrar.ID = "BarItem"
        Me.biCerrar.Image = CType(resources.GetObject("biCerrar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biCerrar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageBelowText
        Me.biCerrar.ShowToolTipInPopUp = False
        Me.biCerrar.SizeToFit = True
        Me.biCerrar.Text = "Cerrar"
        '
        'frmHousingEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ipDatosEvento)
        Me.Controls.Add(Me.tbModulo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmHousingEdit"
        Me.Text = "Housing"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.ipDatosEvento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.fgHot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgBloq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ipDatosEvento As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents lblDK As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtDK As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblNombreEvento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtNombreEvento As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtCliente As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblSubEvento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSubEvento As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblFechas As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtFechaIni As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents txtFechaFin As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents fgHot As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgBloq As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ighDatosEvento As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents tbHoteles As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiHoteles As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biAddHot As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelHot As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents tbBloqueos As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiBloqueos As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents tbModulo As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiTitulo As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biImportar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biConsultar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biNuevo As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biGuardar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biCancelar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biCerrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biAddBloq As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelBloq As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biLimpiar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
End Class
