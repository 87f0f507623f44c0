<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEventoEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEventoEdit))
        Me.tabEvento = New C1.Win.C1Command.C1DockingTab()
        Me.tpDatosGenerales = New C1.Win.C1Command.C1DockingTabPage()
        Me.scDatosGenerales = New System.Windows.Forms.SplitContainer()
        Me.ipDatosGenerales = New C1.Win.C1InputPanel.C1InputPanel()
        Me.ighDatosGenerales = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblFileEvento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtFileEvento = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCancelado = New C1.Win.C1InputPanel.InputLabel()
        Me.lblFechaCaptura = New C1.Win.C1InputPanel.InputLabel()
        Me.dtFechaCaptura = New C1.Win.C1InputPanel.InputDatePicker()
        Me.lblNombreEvento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtNombreEvento = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblTratamiento = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbClasificacionEvento = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblCliente = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbCliente = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblTipoEvento = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbTipoEvento = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblTipoAsistentes = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbTipoAsistentes = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblAsistentes = New C1.Win.C1InputPanel.InputLabel()
        Me.txtAsistentes = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMoneda = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbMoneda = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblMultiMoneda = New C1.Win.C1InputPanel.InputLabel()
        Me.chbMultiMoneda = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblServTerrestres = New C1.Win.C1InputPanel.InputLabel()
        Me.chbServTerrestres = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblServAereos = New C1.Win.C1InputPanel.InputLabel()
        Me.chbServAereos = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblPreRegistro = New C1.Win.C1InputPanel.InputLabel()
        Me.chbPreRegistro = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblRegistroSitio = New C1.Win.C1InputPanel.InputLabel()
        Me.chbRegistroSitio = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblUsuario = New C1.Win.C1InputPanel.InputLabel()
        Me.txtUsuario = New C1.Win.C1InputPanel.InputTextBox()
        Me.scContactosResponsables = New System.Windows.Forms.SplitContainer()
        Me.fgCon = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbContactos = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiContactos = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biAddCon = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelCon = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.fgResp = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbResponsables = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiResponsables = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biAddResp = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelResp = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biUpResp = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.tpSedes = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgSede = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbSedes = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiSedes = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biAddSede = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelSede = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biUpSede = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.tpObservaciones = New C1.Win.C1Command.C1DockingTabPage()
        Me.c1eObservaciones = New C1.Win.C1Editor.C1Editor()
        Me.tsoObservaciones = New C1.Win.C1Editor.ToolStrips.C1EditorToolStripObjects()
        Me.tstObservaciones = New C1.Win.C1Editor.ToolStrips.C1EditorToolStripTable()
        Me.tssObservaciones = New C1.Win.C1Editor.ToolStrips.C1EditorToolStripStyle()
        Me.tbModulo = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biConsultar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biNuevo = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biGuardar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCancelar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.lblDepartamento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtDepartamento = New C1.Win.C1InputPanel.InputTextBox()
        CType(Me.tabEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEvento.SuspendLayout()
        Me.tpDatosGenerales.SuspendLayout()
        CType(Me.scDatosGenerales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scDatosGenerales.Panel1.SuspendLayout()
        Me.scDatosGenerales.Panel2.SuspendLayout()
        Me.scDatosGenerales.SuspendLayout()
        CType(Me.ipDatosGenerales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scContactosResponsables, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scContactosResponsables.Panel1.SuspendLayout()
        Me.scContactosResponsables.Panel2.SuspendLayout()
        Me.scContactosResponsables.SuspendLayout()
        CType(Me.fgCon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgResp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpSedes.SuspendLayout()
        CType(Me.fgSede, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpObservaciones.SuspendLayout()
        CType(Me.c1eObservaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabEvento
        '
        Me.tabEvento.Controls.Add(Me.tpDatosGenerales)
        Me.tabEvento.Controls.Add(Me.tpSedes)
        Me.tabEvento.Controls.Add(Me.tpObservaciones)
        Me.tabEvento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabEvento.Location = New System.Drawing.Point(0, 25)
        Me.tabEvento.Name = "tabEvento"
        Me.tabEvento.Size = New System.Drawing.Size(1008, 705)
        Me.tabEvento.TabIndex = 12
        Me.tabEvento.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.tabEvento.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.tabEvento.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'tpDatosGenerales
        '
        Me.tpDatosGenerales.Controls.Add(Me.scDatosGenerales)
        Me.tpDatosGenerales.Location = New System.Drawing.Point(1, 25)
        Me.tpDatosGenerales.Name = "tpDatosGenerales"
        Me.tpDatosGenerales.Size = New System.Drawing.Size(1006, 679)
        Me.tpDatosGenerales.TabIndex = 0
        Me.tpDatosGenerales.Text = "Datos Generales"
        '
        'scDatosGenerales
        '
        Me.scDatosGenerales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scDatosGenerales.Location = New System.Drawing.Point(0, 0)
        Me.scDatosGenerales.Name = "scDatosGenerales"
        Me.scDatosGenerales.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scDatosGenerales.Panel1
        '
        Me.scDatosGenerales.Panel1.Controls.Add(Me.ipDatosGenerales)
        '
        'scDatosGenerales.Panel2
        '
        Me.scDatosGenerales.Panel2.Controls.Add(Me.scContactosResponsables)
        Me.scDatosGenerales.Size = New System.Drawing.Size(1006, 679)
        Me.scDatosGenerales.SplitterDistance = 404
        Me.scDatosGenerales.TabIndex = 0
        '
        'ipDatosGenerales
        '
        Me.ipDatosGenerales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipDatosGenerales.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipDatosGenerales.Items.Add(Me.ighDatosGenerales)
        Me.ipDatosGenerales.Items.Add(Me.lblFileEvento)
        Me.ipDatosGenerales.Items.Add(Me.txtFileEvento)
        Me.ipDatosGenerales.Items.Add(Me.lblCancelado)
        Me.ipDatosGenerales.Items.Add(Me.lblFechaCaptura)
        Me.ipDatosGenerales.Items.Add(Me.dtFechaCaptura)
        Me.ipDatosGenerales.Items.Add(Me.lblNombreEvento)
        Me.ipDatosGenerales.Items.Add(Me.txtNombreEvento)
        Me.ipDatosGenerales.Items.Add(Me.lblTratamiento)
        Me.ipDatosGenerales.Items.Add(Me.cmbClasificacionEvento)
        Me.ipDatosGenerales.Items.Add(Me.lblCliente)
        Me.ipDatosGenerales.Items.Add(Me.cmbCliente)
        Me.ipDatosGenerales.Items.Add(Me.lblTipoEvento)
        Me.ipDatosGenerales.Items.Add(Me.cmbTipoEvento)
        Me.ipDatosGenerales.Items.Add(Me.lblTipoAsistentes)
        Me.ipDatosGenerales.Items.Add(Me.cmbTipoAsistentes)
        Me.ipDatosGenerales.Items.Add(Me.lblAsistentes)
        Me.ipDatosGenerales.Items.Add(Me.txtAsistentes)
        Me.ipDatosGenerales.Items.Add(Me.lblMoneda)
        Me.ipDatosGenerales.Items.Add(Me.cmbMoneda)
        Me.ipDatosGenerales.Items.Add(Me.lblMultiMoneda)
        Me.ipDatosGenerales.Items.Add(Me.chbMultiMoneda)
        Me.ipDatosGenerales.Items.Add(Me.lblServTerrestres)
        Me.ipDatosGenerales.Items.Add(Me.chbServTerrestres)
        Me.ipDatosGenerales.Items.Add(Me.lblServAereos)
        Me.ipDatosGenerales.Items.Add(Me.chbServAereos)
        Me.ipDatosGenerales.Items.Add(Me.lblPreRegistro)
        Me.ipDatosGenerales.Items.Add(Me.chbPreRegistro)
        Me.ipDatosGenerales.Items.Add(Me.lblRegistroSitio)
        Me.ipDatosGenerales.Items.Add(Me.chbRegistroSitio)
        Me.ipDatosGenerales.Items.Add(Me.lblUsuario)
        Me.ipDatosGenerales.Items.Add(Me.txtUsuario)
        Me.ipDatosGenerales.Items.Add(Me.lblDepartamento)
        Me.ipDatosGenerales.Items.Add(Me.txtDepartamento)
        Me.ipDatosGenerales.Location = New System.Drawing.Point(0, 0)
        Me.ipDatosGenerales.Name = "ipDatosGenerales"
        Me.ipDatosGenerales.Size = New System.Drawing.Size(1006, 404)
        Me.ipDatosGenerales.TabIndex = 1
        '
        'ighDatosGenerales
        '
        Me.ighDatosGenerales.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighDatosGenerales.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ighDatosGenerales.ForeColor = System.Drawing.Color.White
        Me.ighDatosGenerales.Name = "ighDatosGenerales"
        Me.ighDatosGenerales.Text = "Datos Generales"
        '
        'lblFileEvento
        '
        Me.lblFileEvento.Name = "lblFileEvento"
        Me.lblFileEvento.Text = "File Evento:"
        Me.lblFileEvento.Width = 120
        '
        'txtFileEvento
        '
        Me.txtFileEvento.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtFileEvento.Enabled = False
        Me.txtFileEvento.MaxLength = 6
        Me.txtFileEvento.Name = "txtFileEvento"
        Me.txtFileEvento.ReadOnly = True
        '
        'lblCancelado
        '
        Me.lblCancelado.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblCancelado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCancelado.ForeColor = System.Drawing.Color.Red
        Me.lblCancelado.Name = "lblCancelado"
        Me.lblCancelado.Text = "CANCELADO"
        Me.lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        '
        'lblFechaCaptura
        '
        Me.lblFechaCaptura.Name = "lblFechaCaptura"
        Me.lblFechaCaptura.Text = "Fecha Captura:"
        Me.lblFechaCaptura.Width = 120
        '
        'dtFechaCaptura
        '
        Me.dtFechaCaptura.Enabled = False
        Me.dtFechaCaptura.Name = "dtFechaCaptura"
        '
        'lblNombreEvento
        '
        Me.lblNombreEvento.Name = "lblNombreEvento"
        Me.lblNombreEvento.Text = "Nombre Evento:"
        Me.lblNombreEvento.Width = 120
        '
        'txtNombreEvento
        '
        Me.txtNombreEvento.Name = "txtNombreEvento"
        Me.txtNombreEvento.Width = 500
        '
        'lblTratamiento
        '
        Me.lblTratamiento.Name = "lblTratamiento"
        Me.lblTratamiento.Text = "Tratamiento:"
        Me.lblTratamiento.Width = 120
        '
        'cmbClasificacionEvento
        '
        Me.cmbClasificacionEvento.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbClasificacionEvento.Name = "cmbClasificacionEvento"
        Me.cmbClasificacionEvento.Width = 300
        '
        'lblCliente
        '
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Text = "Cliente:"
        Me.lblCliente.Width = 120
        '
        'cmbCliente
        '
        Me.cmbCliente.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbCliente.Name = "cmbCliente"
        Me.cmbCliente.Width = 500
        '
        'lblTipoEvento
        '
        Me.lblTipoEvento.Name = "lblTipoEvento"
        Me.lblTipoEvento.Text = "Tipo Evento:"
        Me.lblTipoEvento.Width = 120
        '
        'cmbTipoEvento
        '
        Me.cmbTipoEvento.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbTipoEvento.Name = "cmbTipoEvento"
        Me.cmbTipoEvento.Width = 300
        '
        'lblTipoAsistentes
        '
        Me.lblTipoAsistentes.Name = "lblTipoAsistentes"
        Me.lblTipoAsistentes.Text = "Tipo Asistentes:"
        Me.lblTipoAsistentes.Width = 120
        '
        'cmbTipoAsistentes
        '
        Me.cmbTipoAsistentes.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbTipoAsistentes.Name = "cmbTipoAsistentes"
        Me.cmbTipoAsistentes.Width = 300
        '
        'lblAsistentes
        '
        Me.lblAsistentes.Name = "lblAsistentes"
        Me.lblAsistentes.Text = "No. Asistentes:"
        Me.lblAsistentes.Width = 120
        '
        'txtAsistentes
        '
        Me.txtAsistentes.Name = "txtAsistentes"
        '
        'lblMoneda
        '
        Me.lblMoneda.Name = "lblMoneda"
        Me.lblMoneda.Text = "Moneda Default:"
        Me.lblMoneda.Width = 120
        '
        'cmbMoneda
        '
        Me.cmbMoneda.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbMoneda.Name = "cmbMoneda"
        Me.cmbMoneda.Width = 300
        '
        'lblMultiMoneda
        '
        Me.lblMultiMoneda.Name = "lblMultiMoneda"
        Me.lblMultiMoneda.Text = "Multi-moneda:"
        Me.lblMultiMoneda.Width = 120
        '
        'chbMultiMoneda
        '
        Me.chbMultiMoneda.Name = "chbMultiMoneda"
        Me.chbMultiMoneda.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'lblServTerrestres
        '
        Me.lblServTerrestres.Name = "lblServTerrestres"
        Me.lblServTerrestres.Text = "Servicios Terrestres:"
        Me.lblServTerrestres.Width = 120
        '
        'chbServTerrestres
        '
        Me.chbServTerrestres.Name = "chbServTerrestres"
        Me.chbServTerrestres.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'lblServAereos
        '
        Me.lblServAereos.Name = "lblServAereos"
        Me.lblServAereos.Text = "Servicios Aéreos:"
        Me.lblServAereos.Width = 120
        '
        'chbServAereos
        '
        Me.chbServAereos.Name = "chbServAereos"
        Me.chbServAereos.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'lblPreRegistro
        '
        Me.lblPreRegistro.Name = "lblPreRegistro"
        Me.lblPreRegistro.Text = "Pre-Registro Web:"
        Me.lblPreRegistro.Width = 120
        '
        'chbPreRegistro
        '
        Me.chbPreRegistro.Name = "chbPreRegistro"
        Me.chbPreRegistro.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'lblRegistroSitio
        '
        Me.lblRegistroSitio.Name = "lblRegistroSitio"
        Me.lblRegistroSitio.Text = "Registro en Sitio:"
        Me.lblRegistroSitio.Width = 120
        '
        'chbRegistroSitio
        '
        Me.chbRegistroSitio.Name = "chbRegistroSitio"
        Me.chbRegistroSitio.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'lblUsuario
        '
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Text = "Capturado Por:"
        Me.lblUsuario.Width = 120
        '
        'txtUsuario
        '
        Me.txtUsuario.Enabled = False
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.ReadOnly = True
        Me.txtUsuario.Width = 300
        '
        'scContactosResponsables
        '
        Me.scContactosResponsables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scContactosResponsables.Location = New System.Drawing.Point(0, 0)
        Me.scContactosResponsables.Name = "scContactosResponsables"
        '
        'scContactosResponsables.Panel1
        '
        Me.scContactosResponsables.Panel1.Controls.Add(Me.fgCon)
        Me.scContactosResponsables.Panel1.Controls.Add(Me.tbContactos)
        '
        'scContactosResponsables.Panel2
        '
        Me.scContactosResponsables.Panel2.Controls.Add(Me.fgResp)
        Me.scContactosResponsables.Panel2.Controls.Add(Me.tbResponsables)
        Me.scContactosResponsables.Size = New System.Drawing.Size(1006, 271)
        Me.scContactosResponsables.SplitterDistance = 480
        Me.scContactosResponsables.TabIndex = 0
        '
        'fgCon
        '
        Me.fgCon.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgCon.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgCon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCon.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgCon.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCon.Location = New System.Drawing.Point(0, 25)
        Me.fgCon.Name = "fgCon"
        Me.fgCon.Rows.DefaultSize = 20
        Me.fgCon.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCon.Size = New System.Drawing.Size(480, 246)
        Me.fgCon.StyleInfo = resources.GetString("fgCon.StyleInfo")
        Me.fgCon.TabIndex = 18
        Me.fgCon.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbContactos
        '
        Me.tbContactos.BackColor = System.Drawing.Color.Transparent
        Me.tbContactos.Bar.BarName = ""
        Me.tbContactos.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiContactos, Me.biAddCon, Me.biDelCon})
        Me.tbContactos.Bar.Manager = Nothing
        Me.tbContactos.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbContactos.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbContactos.Location = New System.Drawing.Point(0, 0)
        Me.tbContactos.Name = "tbContactos"
        Me.tbContactos.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbContactos.Size = New System.Drawing.Size(480, 25)
        Me.tbContactos.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007
        Me.tbContactos.TabIndex = 19
        Me.tbContactos.Text = "XpToolBar1"
        '
        'sbiContactos
        '
        Me.sbiContactos.BarName = "sbiContactos"
        Me.sbiContactos.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiContactos.ID = "BarItem"
        Me.sbiContactos.ShowToolTipInPopUp = False
        Me.sbiContactos.SizeToFit = True
        Me.sbiContactos.Text = "Contactos Cliente"
        '
        'biAddCon
        '
        Me.biAddCon.BarName = "biAddCon"
        Me.biAddCon.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddCon.ID = "BarItem"
        Me.biAddCon.Image = CType(resources.GetObject("biAddCon.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddCon.ShowToolTipInPopUp = False
        Me.biAddCon.SizeToFit = True
        Me.biAddCon.Tooltip = "Agregar contacto"
        '
        'biDelCon
        '
        Me.biDelCon.BarName = "biDelCon"
        Me.biDelCon.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelCon.ID = "BarItem"
        Me.biDelCon.Image = CType(resources.GetObject("biDelCon.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelCon.ShowToolTipInPopUp = False
        Me.biDelCon.SizeToFit = True
        Me.biDelCon.Tooltip = "Eliminar contacto"
        '
        'fgResp
        '
        Me.fgResp.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgResp.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgResp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgResp.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgResp.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgResp.Location = New System.Drawing.Point(0, 25)
        Me.fgResp.Name = "fgResp"
        Me.fgResp.Rows.DefaultSize = 20
        Me.fgResp.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgResp.Size = New System.Drawing.Size(522, 246)
        Me.fgResp.StyleInfo = resources.GetString("fgResp.StyleInfo")
        Me.fgResp.TabIndex = 18
        Me.fgResp.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbResponsables
        '
        Me.tbResponsables.BackColor = System.Drawing.Color.Transparent
        Me.tbResponsables.Bar.BarName = ""
        Me.tbResponsables.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiResponsables, Me.biAddResp, Me.biDelResp, Me.biUpResp})
        Me.tbResponsables.Bar.Manager = Nothing
        Me.tbResponsables.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbResponsables.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbResponsables.Location = New System.Drawing.Point(0, 0)
        Me.tbResponsables.Name = "tbResponsables"
        Me.tbResponsables.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbResponsables.Size = New System.Drawing.Size(522, 25)
        Me.tbResponsables.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007
        Me.tbResponsables.TabIndex = 19
        Me.tbResponsables.Text = "XpToolBar1"
        '
        'sbiResponsables
        '
        Me.sbiResponsables.BarName = "sbiResponsables"
        Me.sbiResponsables.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiResponsables.ID = "BarItem"
        Me.sbiResponsables.ShowToolTipInPopUp = False
        Me.sbiResponsables.SizeToFit = True
        Me.sbiResponsables.Text = "Responsables Agencia"
        '
        'biAddResp
        '
        Me.biAddResp.BarName = "biAddResp"
        Me.biAddResp.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddResp.ID = "BarItem"
        Me.biAddResp.Image = CType(resources.GetObject("biAddResp.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddResp.ShowToolTipInPopUp = False
        Me.biAddResp.SizeToFit = True
        Me.biAddResp.Tooltip = "Agregar responsable"
        '
        'biDelResp
        '
        Me.biDelResp.BarName = "biDelResp"
        Me.biDelResp.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelResp.ID = "BarItem"
        Me.biDelResp.Image = CType(resources.GetObject("biDelResp.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelResp.ShowToolTipInPopUp = False
        Me.biDelResp.SizeToFit = True
        Me.biDelResp.Tooltip = "Eliminar responsable"
        '
        'biUpResp
        '
        Me.biUpResp.BarName = "biUpResp"
        Me.biUpResp.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biUpResp.ID = "BarItem"
        Me.biUpResp.Image = CType(resources.GetObject("biUpResp.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biUpResp.ShowToolTipInPopUp = False
        Me.biUpResp.SizeToFit = True
        Me.biUpResp.Tooltip = "Actualizar responsables"
        '
        'tpSedes
        '
        Me.tpSedes.Controls.Add(Me.fgSede)
        Me.tpSedes.Controls.Add(Me.tbSedes)
        Me.tpSedes.Location = New System.Drawing.Point(1, 25)
        Me.tpSedes.Name = "tpSedes"
        Me.tpSedes.Size = New System.Drawing.Size(1006, 679)
        Me.tpSedes.TabIndex = 1
        Me.tpSedes.Text = "Sedes"
        '
        'fgSede
        '
        Me.fgSede.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgSede.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgSede.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgSede.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgSede.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgSede.Location = New System.Drawing.Point(0, 25)
        Me.fgSede.Name = "fgSede"
        Me.fgSede.Rows.DefaultSize = 20
        Me.fgSede.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgSede.Size = New System.Drawing.Size(1006, 654)
        Me.fgSede.StyleInfo = resources.GetString("fgSede.StyleInfo")
        Me.fgSede.TabIndex = 20
        Me.fgSede.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbSedes
        '
        Me.tbSedes.BackColor = System.Drawing.Color.Transparent
        Me.tbSedes.Bar.BarName = ""
        Me.tbSedes.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiSedes, Me.biAddSede, Me.biDelSede, Me.biUpSede})
        Me.tbSedes.Bar.Manager = Nothing
        Me.tbSedes.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbSedes.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbSedes.Location = New System.Drawing.Point(0, 0)
        Me.tbSedes.Name = "tbSedes"
        Me.tbSedes.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbSedes.Size = New System.Drawing.Size(1006, 25)
        Me.tbSedes.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007
        Me.tbSedes.TabIndex = 21
        Me.tbSedes.Text = "XpToolBar1"
        '
        'sbiSedes
        '
        Me.sbiSedes.BarName = "sbiSedes"
        Me.sbiSedes.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiSedes.ID = "BarItem"
        Me.sbiSedes.ShowToolTipInPopUp = False
        Me.sbiSedes.SizeToFit = True
        Me.sbiSedes.Text = "Sedes"
        '
        'biAddSede
        '
        Me.biAddSede.BarName = "biAddSede"
        Me.biAddSede.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddSede.ID = "BarItem"
        Me.biAddSede.Image = CType(resources.GetObject("biAddSede.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddSede.ShowToolTipInPopUp = False
        Me.biAddSede.SizeToFit = True
        Me.biAddSede.Tooltip = "Agregar sede"
        '
        'biDelSede
        '
        Me.biDelSede.BarName = "biDelSede"
        Me.biDelSede.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelSede.ID = "BarItem"
        Me.biDelSede.Image = CType(resources.GetObject("biDelSede.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelSede.ShowToolTipInPopUp = False
        Me.biDelSede.SizeToFit = True
        Me.biDelSede.Tooltip = "Eliminar sede"
        '
        'biUpSede
        '
        Me.biUpSede.BarName = "biUpSede"
        Me.biUpSede.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biUpSede.ID = "BarItem"
        Me.biUpSede.Image = CType(resources.GetObject("biUpSede.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biUpSede.ShowToolTipInPopUp = False
        Me.biUpSede.SizeToFit = True
        Me.biUpSede.Tooltip = "Actualizar sedes"
        '
        'tpObservaciones
        '
        Me.tpObservaciones.Controls.Add(Me.c1eObservaciones)
        Me.tpObservaciones.Controls.Add(Me.tsoObservaciones)
        Me.tpObservaciones.Controls.Add(Me.tstObservaciones)
        Me.tpObservaciones.Controls.Add(Me.tssObservaciones)
        Me.tpObservaciones.Location = New System.Drawing.Point(1, 25)
        Me.tpObservaciones.Name = "tpObservaciones"
        Me.tpObservaciones.Size = New System.Drawing.Size(1006, 679)
        Me.tpObservaciones.TabIndex = 2
        Me.tpObservaciones.Text = "Observaciones"
        '
        'c1eObservaciones
        '
        Me.c1eObservaciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c1eObservaciones.Location = New System.Drawing.Point(0, 75)
        Me.c1eObservaciones.MinimumSize = New System.Drawing.Size(233, 200)
        Me.c1eObservaciones.Name = "c1eObservaciones"
        Me.c1eObservaciones.Size = New System.Drawing.Size(1006, 604)
        Me.c1eObservaciones.TabIndex = 0
        Me.c1eObservaciones.Xml = resources.GetString("c1eObservaciones.Xml")
        '
        'tsoObservaciones
        '
        Me.tsoObservaciones.Editor = Me.c1eObservaciones
        Me.tsoObservaciones.Location = New System.Drawing.Point(0, 50)
        Me.tsoObservaciones.Name = "tsoObservaciones"
        Me.tsoObservaciones.Size = New System.Drawing.Size(1006, 25)
        Me.tsoObservaciones.TabIndex = 4
        Me.tsoObservaciones.Text = "C1EditorToolStripObjects1"
        '
        'tstObservaciones
        '
        Me.tstObservaciones.Editor = Me.c1eObservaciones
        Me.tstObservaciones.Location = New System.Drawing.Point(0, 25)
        Me.tstObservaciones.Name = "tstObservaciones"
        Me.tstObservaciones.Size = New System.Drawing.Size(1006, 25)
        Me.tstObservaciones.TabIndex = 3
        Me.tstObservaciones.Text = "C1EditorToolStripTable1"
        '
        'tssObservaciones
        '
        Me.tssObservaciones.Editor = Me.c1eObservaciones
        Me.tssObservaciones.Location = New System.Drawing.Point(0, 0)
        Me.tssObservaciones.Name = "tssObservaciones"
        Me.tssObservaciones.Size = New System.Drawing.Size(1006, 25)
        Me.tssObservaciones.TabIndex = 2
        Me.tssObservaciones.Text = "C1EditorToolStripStyle1"
        '
        'tbModulo
        '
        Me.tbModulo.BackColor = System.Drawing.Color.Transparent
        Me.tbModulo.Bar.BarName = ""
        Me.tbModulo.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo, Me.biConsultar, Me.biNuevo, Me.biGuardar, Me.biCancelar, Me.biCerrar})
        Me.tbModulo.Bar.Manager = Nothing
        Me.tbModulo.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbModulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbModulo.Location = New System.Drawing.Point(0, 0)
        Me.tbModulo.Name = "tbModulo"
        Me.tbModulo.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tbModulo.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007
        Me.tbModulo.TabIndex = 13
        Me.tbModulo.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "Evento"
        '
        'biConsultar
        '
        Me.biConsultar.BarName = "biConsultar"
        Me.biConsultar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biConsultar.ID = "BarItem"
        Me.biConsultar.Image = CType(resources.GetObject("biConsultar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biConsultar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnRightDown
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
        Me.biNuevo.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnRightDown
        Me.biNuevo.ShowToolTipInPopUp = False
        Me.biNuevo.SizeToFit = True
        Me.biNuevo.Text = "Nuevo"
        Me.biNuevo.Tooltip = "Nuevo"
        '
        'biGuardar
        '
        Me.biGuardar.BarName = "biGuardar"
        Me.biGuardar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biGuardar.ID = "BarItem"
        Me.biGuardar.Image = CType(resources.GetObject("biGuardar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biGuardar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnRightDown
        Me.biGuardar.ShowToolTipInPopUp = False
        Me.biGuardar.SizeToFit = True
        Me.biGuardar.Text = "Guardar"
        Me.biGuardar.Tooltip = "Guardar"
        '
        'biCancelar
        '
        Me.biCancelar.BarName = "biCancelar"
        Me.biCancelar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biCancelar.ID = "BarItem"
        Me.biCancelar.Image = CType(resources.GetObject("biCancelar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biCancelar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnRightDown
        Me.biCancelar.ShowToolTipInPopUp = False
        Me.biCancelar.SizeToFit = True
        Me.biCancelar.Text = "Cancelar"
        Me.biCancelar.Tooltip = "Cancelar"
        '
        'biCerrar
        '
        Me.biCerrar.BarName = "biCerrar"
        Me.biCerrar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biCerrar.ID = "BarItem"
        Me.biCerrar.Image = CType(resources.GetObject("biCerrar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biCerrar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnRightDown
        Me.biCerrar.ShowToolTipInPopUp = False
        Me.biCerrar.SizeToFit = True
        Me.biCerrar.Text = "Cerrar"
        Me.biCerrar.Tooltip = "Cerrar"
        '
        'lblDepartamento
        '
        Me.lblDepartamento.Name = "lblDepartamento"
        Me.lblDepartamento.Text = "Departamento:"
        Me.lblDepartamento.Width = 120
        '
        'txtDepartamento
        '
        Me.txtDepartamento.Enabled = False
        Me.txtDepartamento.Name = "txtDepartamento"
        Me.txtDepartamento.Width = 300
        '
        'frmEventoEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.tabEvento)
        Me.Controls.Add(Me.tbModulo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEventoEdit"
        Me.Tag = ""
        Me.Text = "Evento"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.tabEvento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEvento.ResumeLayout(False)
        Me.tpDatosGenerales.ResumeLayout(False)
        Me.scDatosGenerales.Panel1.ResumeLayout(False)
        Me.scDatosGenerales.Panel2.ResumeLayout(False)
        CType(Me.scDatosGenerales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scDatosGenerales.ResumeLayout(False)
        CType(Me.ipDatosGenerales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scContactosResponsables.Panel1.ResumeLayout(False)
        Me.scContactosResponsables.Panel2.ResumeLayout(False)
        CType(Me.scContactosResponsables, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scContactosResponsables.ResumeLayout(False)
        CType(Me.fgCon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgResp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpSedes.ResumeLayout(False)
        CType(Me.fgSede, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpObservaciones.ResumeLayout(False)
        Me.tpObservaciones.PerformLayout()
        CType(Me.c1eObservaciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabEvento As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tpDatosGenerales As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents scDatosGenerales As System.Windows.Forms.SplitContainer
    Friend WithEvents ipDatosGenerales As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents ighDatosGenerales As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblFileEvento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtFileEvento As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblNombreEvento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtNombreEvento As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblTratamiento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbClasificacionEvento As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblCliente As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbCliente As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblTipoEvento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbTipoEvento As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblTipoAsistentes As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbTipoAsistentes As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblAsistentes As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtAsistentes As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblMoneda As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbMoneda As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents scContactosResponsables As System.Windows.Forms.SplitContainer
    Friend WithEvents fgCon As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgResp As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tpSedes As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents fgSede As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tpObservaciones As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents c1eObservaciones As C1.Win.C1Editor.C1Editor
    Friend WithEvents tssObservaciones As C1.Win.C1Editor.ToolStrips.C1EditorToolStripStyle
    Friend WithEvents lblServTerrestres As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbServTerrestres As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblServAereos As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbServAereos As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblFechaCaptura As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents dtFechaCaptura As C1.Win.C1InputPanel.InputDatePicker
    Friend WithEvents lblPreRegistro As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbPreRegistro As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblRegistroSitio As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbRegistroSitio As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblMultiMoneda As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbMultiMoneda As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblUsuario As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtUsuario As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents tbContactos As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiContactos As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biAddCon As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelCon As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents tbResponsables As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiResponsables As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biAddResp As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelResp As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents tbModulo As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiTitulo As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biConsultar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biNuevo As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biGuardar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biCancelar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biCerrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents tbSedes As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiSedes As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biAddSede As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelSede As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents tsoObservaciones As C1.Win.C1Editor.ToolStrips.C1EditorToolStripObjects
    Friend WithEvents tstObservaciones As C1.Win.C1Editor.ToolStrips.C1EditorToolStripTable
    Friend WithEvents biUpResp As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biUpSede As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents lblCancelado As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblDepartamento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtDepartamento As C1.Win.C1InputPanel.InputTextBox

End Class
