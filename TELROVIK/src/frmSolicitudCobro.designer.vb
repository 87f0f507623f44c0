Partial Class frmSolicitudCobro
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSolicitudCobro))
        Me.pnlDatosEvento = New System.Windows.Forms.Panel()
        Me.ipDatosEvento = New C1.Win.C1InputPanel.C1InputPanel()
        Me.lblDK = New C1.Win.C1InputPanel.InputLabel()
        Me.txtDK = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblDKGM = New C1.Win.C1InputPanel.InputLabel()
        Me.txtDKGM = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblNombreEvento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtNombreEvento = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblClienteEvento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCliente = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblSubEvento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubEvento = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblFechas = New C1.Win.C1InputPanel.InputLabel()
        Me.txtFechaIni = New C1.Win.C1InputPanel.InputTextBox()
        Me.txtFechaFin = New C1.Win.C1InputPanel.InputTextBox()
        Me.tbModulo = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biImportar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biConsultar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biNueva = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biGuardar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCancelar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biAddServ = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biInsServ = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelServ = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.tabSolicitudCobro = New C1.Win.C1Command.C1DockingTab()
        Me.tpDatosGenerales = New C1.Win.C1Command.C1DockingTabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ipDatosGenerales = New C1.Win.C1InputPanel.C1InputPanel()
        Me.ighDatosCliente = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblCliente = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbCliente = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblCteRS = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCteRS = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCteRFC = New C1.Win.C1InputPanel.InputLabel()
        Me.txtRFCCte = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCteCalle = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCteCalle = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCteNoExt = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCteNoExt = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCteNoInt = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCteNoInt = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCteCol = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCteCol = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCteMun = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCteMun = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCteCP = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCteCP = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblContacto = New C1.Win.C1InputPanel.InputLabel()
        Me.txtContacto = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMaiContacto = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMailContacto = New C1.Win.C1InputPanel.InputTextBox()
        Me.ighDatosSolicitud = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblIdSolicitud = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIdSolicitud = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCancelado = New C1.Win.C1InputPanel.InputLabel()
        Me.lblFechaCaptura = New C1.Win.C1InputPanel.InputLabel()
        Me.dtFechaCaptura = New C1.Win.C1InputPanel.InputDatePicker()
        Me.lblRubro = New C1.Win.C1InputPanel.InputLabel()
        Me.chbHospedaje = New C1.Win.C1InputPanel.InputCheckBox()
        Me.chbAlimentos = New C1.Win.C1InputPanel.InputCheckBox()
        Me.chbSesion = New C1.Win.C1InputPanel.InputCheckBox()
        Me.chbAudioVideo = New C1.Win.C1InputPanel.InputCheckBox()
        Me.chbTTerrestre = New C1.Win.C1InputPanel.InputCheckBox()
        Me.chbTAereo = New C1.Win.C1InputPanel.InputCheckBox()
        Me.chbOtro = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblClasificacionCobro = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbClasificacionCobro = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblTipoDocumento = New C1.Win.C1InputPanel.InputLabel()
        Me.rbFactura = New C1.Win.C1InputPanel.InputRadioButton()
        Me.rbFacturaCom = New C1.Win.C1InputPanel.InputRadioButton()
        Me.rbDocumentoServicio = New C1.Win.C1InputPanel.InputRadioButton()
        Me.rbNotaCredito = New C1.Win.C1InputPanel.InputRadioButton()
        Me.lblComDescPago = New C1.Win.C1InputPanel.InputLabel()
        Me.chbConDescPago = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblMoneda = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbMoneda = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblTipoCambio = New C1.Win.C1InputPanel.InputLabel()
        Me.txtTipoCambio = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblObservaciones = New C1.Win.C1InputPanel.InputLabel()
        Me.txtObservaciones = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCapturadaPor = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCapturadaPor = New C1.Win.C1InputPanel.InputTextBox()
        Me.ighDatosFacturacion = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblSolFacturada = New C1.Win.C1InputPanel.InputLabel()
        Me.chbFacturada = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblFechaFactura = New C1.Win.C1InputPanel.InputLabel()
        Me.dtFechaFactura = New C1.Win.C1InputPanel.InputDatePicker()
        Me.lblReferenciaFactura = New C1.Win.C1InputPanel.InputLabel()
        Me.txtReferenciaFactura = New C1.Win.C1InputPanel.InputTextBox()
        Me.fgServ = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbDesglose = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.tpImpresion = New C1.Win.C1Command.C1DockingTabPage()
        Me.crvSolicitud = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.tpBitacora = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgBit = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblBitacora = New System.Windows.Forms.Label()
        Me.pnlDatosEvento.SuspendLayout()
        CType(Me.ipDatosEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabSolicitudCobro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSolicitudCobro.SuspendLayout()
        Me.tpDatosGenerales.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.ipDatosGenerales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgServ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpImpresion.SuspendLayout()
        Me.tpBitacora.SuspendLayout()
        CType(Me.fgBit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlDatosEvento
        '
        Me.pnlDatosEvento.Controls.Add(Me.ipDatosEvento)
        Me.pnlDatosEvento.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDatosEvento.Location = New System.Drawing.Point(0, 25)
        Me.pnlDatosEvento.Name = "pnlDatosEvento"
        Me.pnlDatosEvento.Size = New System.Drawing.Size(1008, 91)
        Me.pnlDatosEvento.TabIndex = 16
        '
        'ipDatosEvento
        '
        Me.ipDatosEvento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipDatosEvento.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipDatosEvento.Items.Add(Me.lblDK)
        Me.ipDatosEvento.Items.Add(Me.txtDK)
        Me.ipDatosEvento.Items.Add(Me.lblDKGM)
        Me.ipDatosEvento.Items.Add(Me.txtDKGM)
        Me.ipDatosEvento.Items.Add(Me.lblNombreEvento)
        Me.ipDatosEvento.Items.Add(Me.txtNombreEvento)
        Me.ipDatosEvento.Items.Add(Me.lblClienteEvento)
        Me.ipDatosEvento.Items.Add(Me.txtCliente)
        Me.ipDatosEvento.Items.Add(Me.lblSubEvento)
        Me.ipDatosEvento.Items.Add(Me.txtSubEvento)
        Me.ipDatosEvento.Items.Add(Me.lblFechas)
        Me.ipDatosEvento.Items.Add(Me.txtFechaIni)
        Me.ipDatosEvento.Items.Add(Me.txtFechaFin)
        Me.ipDatosEvento.Location = New System.Drawing.Point(0, 0)
        Me.ipDatosEvento.Name = "ipDatosEvento"
        Me.ipDatosEvento.Size = New System.Drawing.Size(1008, 91)
        Me.ipDatosEvento.TabIndex = 27
        Me.ipDatosEvento.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
        '
        'lblDK
        '
        Me.lblDK.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblDK.Name = "lblDK"
        Me.lblDK.Text = "DK:"
        '
        'txtDK
        '
        Me.txtDK.Enabled = False
        Me.txtDK.Name = "txtDK"
        Me.txtDK.ReadOnly = True
        '
        'lblDKGM
        '
        Me.lblDKGM.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblDKGM.Name = "lblDKGM"
        Me.lblDKGM.Text = "DK GM:"
        '
        'txtDKGM
        '
        Me.txtDKGM.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.txtDKGM.Enabled = False
        Me.txtDKGM.Name = "txtDKGM"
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
        'lblClienteEvento
        '
        Me.lblClienteEvento.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblClienteEvento.Name = "lblClienteEvento"
        Me.lblClienteEvento.Text = "Cliente:"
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
        'tbModulo
        '
        Me.tbModulo.BackColor = System.Drawing.Color.Transparent
        Me.tbModulo.Bar.BarName = ""
        Me.tbModulo.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo, Me.biImportar, Me.biConsultar, Me.biNueva, Me.biGuardar, Me.biCancelar, Me.biCerrar})
        Me.tbModulo.Bar.Manager = Nothing
        Me.tbModulo.Bar.SeparatorIndices.AddRange(New Integer() {1, 6})
        Me.tbModulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbModulo.Location = New System.Drawing.Point(0, 0)
        Me.tbModulo.Name = "tbModulo"
        Me.tbModulo.SeparatorIndices.AddRange(New Integer() {1, 6})
        Me.tbModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tbModulo.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007
        Me.tbModulo.TabIndex = 18
        Me.tbModulo.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "Solicitud Cobro"
        '
        'biImportar
        '
        Me.biImportar.BarName = "biImportar"
        Me.biImportar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biImportar.ID = "BarItem"
        Me.biImportar.Image = CType(resources.GetObject("biImportar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biImportar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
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
        Me.biConsultar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biConsultar.ShowToolTipInPopUp = False
        Me.biConsultar.SizeToFit = True
        Me.biConsultar.Text = "Consultar"
        Me.biConsultar.Visible = False
        '
        'biNueva
        '
        Me.biNueva.BarName = "biNueva"
        Me.biNueva.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biNueva.ID = "BarItem"
        Me.biNueva.Image = CType(resources.GetObject("biNueva.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biNueva.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biNueva.ShowToolTipInPopUp = False
        Me.biNueva.SizeToFit = True
        Me.biNueva.Text = "Nueva"
        Me.biNueva.Visible = False
        '
        'biGuardar
        '
        Me.biGuardar.BarName = "biGuardar"
        Me.biGuardar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biGuardar.ID = "BarItem"
        Me.biGuardar.Image = CType(resources.GetObject("biGuardar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biGuardar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biGuardar.ShowToolTipInPopUp = False
        Me.biGuardar.SizeToFit = True
        Me.biGuardar.Text = "Guardar"
        Me.biGuardar.Visible = False
        '
        'biCancelar
        '
        Me.biCancelar.BarName = "biCancelar"
        Me.biCancelar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biCancelar.ID = "BarItem"
        Me.biCancelar.Image = CType(resources.GetObject("biCancelar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biCancelar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biCancelar.ShowToolTipInPopUp = False
        Me.biCancelar.SizeToFit = True
        Me.biCancelar.Text = "Cancelar"
        Me.biCancelar.Visible = False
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
        'biAddServ
        '
        Me.biAddServ.BarName = "biAddServ"
        Me.biAddServ.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddServ.ID = "BarItem"
        Me.biAddServ.Image = CType(resources.GetObject("biAddServ.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddServ.ShowToolTipInPopUp = False
        Me.biAddServ.SizeToFit = True
        Me.biAddServ.Tooltip = "Agregar servicio"
        '
        'biInsServ
        '
        Me.biInsServ.BarName = "biInsServ"
        Me.biInsServ.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biInsServ.ID = "BarItem"
        Me.biInsServ.Image = CType(resources.GetObject("biInsServ.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biInsServ.ShowToolTipInPopUp = False
        Me.biInsServ.SizeToFit = True
        Me.biInsServ.Tooltip = "Insertar servicio"
        '
        'biDelServ
        '
        Me.biDelServ.BarName = "biDelServ"
        Me.biDelServ.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelServ.ID = "BarItem"
        Me.biDelServ.Image = CType(resources.GetObject("biDelServ.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelServ.ShowToolTipInPopUp = False
        Me.biDelServ.SizeToFit = True
        Me.biDelServ.Tooltip = "Eliminar servicio"
        '
        'tabSolicitudCobro
        '
        Me.tabSolicitudCobro.Controls.Add(Me.tpDatosGenerales)
        Me.tabSolicitudCobro.Controls.Add(Me.tpImpresion)
        Me.tabSolicitudCobro.Controls.Add(Me.tpBitacora)
        Me.tabSolicitudCobro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabSolicitudCobro.Enabled = False
        Me.tabSolicitudCobro.Location = New System.Drawing.Point(0, 116)
        Me.tabSolicitudCobro.Name = "tabSolicitudCobro"
        Me.tabSolicitudCobro.SelectedIndex = 2
        Me.tabSolicitudCobro.Size = New System.Drawing.Size(1008, 614)
        Me.tabSolicitudCobro.TabIndex = 19
        Me.tabSolicitudCobro.TabStyle = C1.Win.C1Command.TabStyleEnum.TopIntegrated
        Me.tabSolicitudCobro.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.tabSolicitudCobro.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'tpDatosGenerales
        '
        Me.tpDatosGenerales.Controls.Add(Me.SplitContainer1)
        Me.tpDatosGenerales.Location = New System.Drawing.Point(1, 25)
        Me.tpDatosGenerales.Name = "tpDatosGenerales"
        Me.tpDatosGenerales.Size = New System.Drawing.Size(1006, 588)
        Me.tpDatosGenerales.TabIndex = 0
        Me.tpDatosGenerales.Text = "Datos Generales"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ipDatosGenerales)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.fgServ)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbDesglose)
        Me.SplitContainer1.Size = New System.Drawing.Size(1006, 588)
        Me.SplitContainer1.SplitterDistance = 443
        Me.SplitContainer1.TabIndex = 18
        '
        'ipDatosGenerales
        '
        Me.ipDatosGenerales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipDatosGenerales.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipDatosGenerales.Items.Add(Me.ighDatosCliente)
        Me.ipDatosGenerales.Items.Add(Me.lblCliente)
        Me.ipDatosGenerales.Items.Add(Me.cmbCliente)
        Me.ipDatosGenerales.Items.Add(Me.lblCteRS)
        Me.ipDatosGenerales.Items.Add(Me.txtCteRS)
        Me.ipDatosGenerales.Items.Add(Me.lblCteRFC)
        Me.ipDatosGenerales.Items.Add(Me.txtRFCCte)
        Me.ipDatosGenerales.Items.Add(Me.lblCteCalle)
        Me.ipDatosGenerales.Items.Add(Me.txtCteCalle)
        Me.ipDatosGenerales.Items.Add(Me.lblCteNoExt)
        Me.ipDatosGenerales.Items.Add(Me.txtCteNoExt)
        Me.ipDatosGenerales.Items.Add(Me.lblCteNoInt)
        Me.ipDatosGenerales.Items.Add(Me.txtCteNoInt)
        Me.ipDatosGenerales.Items.Add(Me.lblCteCol)
        Me.ipDatosGenerales.Items.Add(Me.txtCteCol)
        Me.ipDatosGenerales.Items.Add(Me.lblCteMun)
        Me.ipDatosGenerales.Items.Add(Me.txtCteMun)
        Me.ipDatosGenerales.Items.Add(Me.lblCteCP)
        Me.ipDatosGenerales.Items.Add(Me.txtCteCP)
        Me.ipDatosGenerales.Items.Add(Me.lblContacto)
        Me.ipDatosGenerales.Items.Add(Me.txtContacto)
        Me.ipDatosGenerales.Items.Add(Me.lblMaiContacto)
        Me.ipDatosGenerales.Items.Add(Me.txtMailContacto)
        Me.ipDatosGenerales.Items.Add(Me.ighDatosSolicitud)
        Me.ipDatosGenerales.Items.Add(Me.lblIdSolicitud)
        Me.ipDatosGenerales.Items.Add(Me.txtIdSolicitud)
        Me.ipDatosGenerales.Items.Add(Me.lblCancelado)
        Me.ipDatosGenerales.Items.Add(Me.lblFechaCaptura)
        Me.ipDatosGenerales.Items.Add(Me.dtFechaCaptura)
        Me.ipDatosGenerales.Items.Add(Me.lblRubro)
        Me.ipDatosGenerales.Items.Add(Me.chbHospedaje)
        Me.ipDatosGenerales.Items.Add(Me.chbAlimentos)
        Me.ipDatosGenerales.Items.Add(Me.chbSesion)
        Me.ipDatosGenerales.Items.Add(Me.chbAudioVideo)
        Me.ipDatosGenerales.Items.Add(Me.chbTTerrestre)
        Me.ipDatosGenerales.Items.Add(Me.chbTAereo)
        Me.ipDatosGenerales.Items.Add(Me.chbOtro)
        Me.ipDatosGenerales.Items.Add(Me.lblClasificacionCobro)
        Me.ipDatosGenerales.Items.Add(Me.cmbClasificacionCobro)
        Me.ipDatosGenerales.Items.Add(Me.lblTipoDocumento)
        Me.ipDatosGenerales.Items.Add(Me.rbFactura)
        Me.ipDatosGenerales.Items.Add(Me.rbFacturaCom)
        Me.ipDatosGenerales.Items.Add(Me.rbDocumentoServicio)
        Me.ipDatosGenerales.Items.Add(Me.rbNotaCredito)
        Me.ipDatosGenerales.Items.Add(Me.lblComDescPago)
        Me.ipDatosGenerales.Items.Add(Me.chbConDescPago)
        Me.ipDatosGenerales.Items.Add(Me.lblMoneda)
        Me.ipDatosGenerales.Items.Add(Me.cmbMoneda)
        Me.ipDatosGenerales.Items.Add(Me.lblTipoCambio)
        Me.ipDatosGenerales.Items.Add(Me.txtTipoCambio)
        Me.ipDatosGenerales.Items.Add(Me.lblObservaciones)
        Me.ipDatosGenerales.Items.Add(Me.txtObservaciones)
        Me.ipDatosGenerales.Items.Add(Me.lblCapturadaPor)
        Me.ipDatosGenerales.Items.Add(Me.txtCapturadaPor)
        Me.ipDatosGenerales.Items.Add(Me.ighDatosFacturacion)
        Me.ipDatosGenerales.Items.Add(Me.lblSolFacturada)
        Me.ipDatosGenerales.Items.Add(Me.chbFacturada)
        Me.ipDatosGenerales.Items.Add(Me.lblFechaFactura)
        Me.ipDatosGenerales.Items.Add(Me.dtFechaFactura)
        Me.ipDatosGenerales.Items.Add(Me.lblReferenciaFactura)
        Me.ipDatosGenerales.Items.Add(Me.txtReferenciaFactura)
        Me.ipDatosGenerales.Location = New System.Drawing.Point(0, 0)
        Me.ipDatosGenerales.Name = "ipDatosGenerales"
        Me.ipDatosGenerales.Size = New System.Drawing.Size(1006, 443)
        Me.ipDatosGenerales.TabIndex = 4
        Me.ipDatosGenerales.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
        '
        'ighDatosCliente
        '
        Me.ighDatosCliente.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighDatosCliente.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ighDatosCliente.ForeColor = System.Drawing.Color.White
        Me.ighDatosCliente.Name = "ighDatosCliente"
        Me.ighDatosCliente.Text = "Datos Cliente"
        '
        'lblCliente
        '
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Text = "Cliente:"
        Me.lblCliente.Width = 109
        '
        'cmbCliente
        '
        Me.cmbCliente.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbCliente.Name = "cmbCliente"
        Me.cmbCliente.Width = 400
        '
        'lblCteRS
        '
        Me.lblCteRS.Name = "lblCteRS"
        Me.lblCteRS.Text = "Razón Social:"
        Me.lblCteRS.Width = 109
        '
        'txtCteRS
        '
        Me.txtCteRS.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtCteRS.Name = "txtCteRS"
        Me.txtCteRS.Width = 400
        '
        'lblCteRFC
        '
        Me.lblCteRFC.Name = "lblCteRFC"
        Me.lblCteRFC.Text = "R.F.C.:"
        Me.lblCteRFC.Width = 45
        '
        'txtRFCCte
        '
        Me.txtRFCCte.Name = "txtRFCCte"
        Me.txtRFCCte.ReadOnly = True
        Me.txtRFCCte.Width = 150
        '
        'lblCteCalle
        '
        Me.lblCteCalle.Name = "lblCteCalle"
        Me.lblCteCalle.Text = "Calle:"
        Me.lblCteCalle.Width = 109
        '
        'txtCteCalle
        '
        Me.txtCteCalle.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtCteCalle.Name = "txtCteCalle"
        Me.txtCteCalle.Width = 400
        '
        'lblCteNoExt
        '
        Me.lblCteNoExt.Name = "lblCteNoExt"
        Me.lblCteNoExt.Text = "No. Ext.:"
        Me.lblCteNoExt.Width = 45
        '
        'txtCteNoExt
        '
        Me.txtCteNoExt.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtCteNoExt.Name = "txtCteNoExt"
        Me.txtCteNoExt.Width = 150
        '
        'lblCteNoInt
        '
        Me.lblCteNoInt.Name = "lblCteNoInt"
        Me.lblCteNoInt.Text = "No. Int.:"
        '
        'txtCteNoInt
        '
        Me.txtCteNoInt.Name = "txtCteNoInt"
        Me.txtCteNoInt.Width = 150
        '
        'lblCteCol
        '
        Me.lblCteCol.Name = "lblCteCol"
        Me.lblCteCol.Text = "Colonia:"
        Me.lblCteCol.Width = 109
        '
        'txtCteCol
        '
        Me.txtCteCol.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtCteCol.Name = "txtCteCol"
        Me.txtCteCol.Width = 269
        '
        'lblCteMun
        '
        Me.lblCteMun.Name = "lblCteMun"
        Me.lblCteMun.Text = "Municipio:"
        '
        'txtCteMun
        '
        Me.txtCteMun.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtCteMun.Name = "txtCteMun"
        Me.txtCteMun.Width = 269
        '
        'lblCteCP
        '
        Me.lblCteCP.Name = "lblCteCP"
        Me.lblCteCP.Text = "C.P.:"
        Me.lblCteCP.Width = 42
        '
        'txtCteCP
        '
        Me.txtCteCP.Name = "txtCteCP"
        Me.txtCteCP.Width = 150
        '
        'lblContacto
        '
        Me.lblContacto.Name = "lblContacto"
        Me.lblContacto.Text = "Contacto:"
        Me.lblContacto.Width = 109
        '
        'txtContacto
        '
        Me.txtContacto.Name = "txtContacto"
        Me.txtContacto.Width = 603
        '
        'lblMaiContacto
        '
        Me.lblMaiContacto.Name = "lblMaiContacto"
        Me.lblMaiContacto.Text = "Mail Contacto:"
        Me.lblMaiContacto.Width = 109
        '
        'txtMailContacto
        '
        Me.txtMailContacto.Name = "txtMailContacto"
        Me.txtMailContacto.Width = 603
        '
        'ighDatosSolicitud
        '
        Me.ighDatosSolicitud.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighDatosSolicitud.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ighDatosSolicitud.ForeColor = System.Drawing.Color.White
        Me.ighDatosSolicitud.Name = "ighDatosSolicitud"
        Me.ighDatosSolicitud.Text = "Datos Solicitud"
        '
        'lblIdSolicitud
        '
        Me.lblIdSolicitud.Name = "lblIdSolicitud"
        Me.lblIdSolicitud.Text = "ID Solicitud:"
        Me.lblIdSolicitud.Width = 109
        '
        'txtIdSolicitud
        '
        Me.txtIdSolicitud.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtIdSolicitud.Enabled = False
        Me.txtIdSolicitud.Name = "txtIdSolicitud"
        Me.txtIdSolicitud.ReadOnly = True
        '
        'lblCancelado
        '
        Me.lblCancelado.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblCancelado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCancelado.ForeColor = System.Drawing.Color.Red
        Me.lblCancelado.Name = "lblCancelado"
        Me.lblCancelado.Text = "CANCELADA"
        Me.lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        '
        'lblFechaCaptura
        '
        Me.lblFechaCaptura.Name = "lblFechaCaptura"
        Me.lblFechaCaptura.Text = "Fecha Captura:"
        Me.lblFechaCaptura.Width = 109
        '
        'dtFechaCaptura
        '
        Me.dtFechaCaptura.Enabled = False
        Me.dtFechaCaptura.Name = "dtFechaCaptura"
        Me.dtFechaCaptura.ReadOnly = True
        Me.dtFechaCaptura.Width = 150
        '
        'lblRubro
        '
        Me.lblRubro.Name = "lblRubro"
        Me.lblRubro.Text = "Rubro:"
        Me.lblRubro.Width = 109
        '
        'chbHospedaje
        '
        Me.chbHospedaje.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbHospedaje.Name = "chbHospedaje"
        Me.chbHospedaje.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.chbHospedaje.Text = "Hospedaje"
        '
        'chbAlimentos
        '
        Me.chbAlimentos.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbAlimentos.Name = "chbAlimentos"
        Me.chbAlimentos.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.chbAlimentos.Text = "Alimentos"
        '
        'chbSesion
        '
        Me.chbSesion.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbSesion.Name = "chbSesion"
        Me.chbSesion.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.chbSesion.Text = "Sesión"
        '
        'chbAudioVideo
        '
        Me.chbAudioVideo.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbAudioVideo.Name = "chbAudioVideo"
        Me.chbAudioVideo.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.chbAudioVideo.Text = "Audio/Video"
        '
        'chbTTerrestre
        '
        Me.chbTTerrestre.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbTTerrestre.Name = "chbTTerrestre"
        Me.chbTTerrestre.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.chbTTerrestre.Text = "T. Terrestre"
        '
        'chbTAereo
        '
        Me.chbTAereo.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbTAereo.Name = "chbTAereo"
        Me.chbTAereo.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.chbTAereo.Text = "T. Aereo"
        '
        'chbOtro
        '
        Me.chbOtro.Name = "chbOtro"
        Me.chbOtro.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.chbOtro.Text = "Otro"
        '
        'lblClasificacionCobro
        '
        Me.lblClasificacionCobro.Name = "lblClasificacionCobro"
        Me.lblClasificacionCobro.Text = "Clasificación Cobro:"
        Me.lblClasificacionCobro.Width = 109
        '
        'cmbClasificacionCobro
        '
        Me.cmbClasificacionCobro.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbClasificacionCobro.Name = "cmbClasificacionCobro"
        Me.cmbClasificacionCobro.Width = 300
        '
        'lblTipoDocumento
        '
        Me.lblTipoDocumento.Name = "lblTipoDocumento"
        Me.lblTipoDocumento.Text = "Tipo Documento:"
        Me.lblTipoDocumento.Width = 109
        '
        'rbFactura
        '
        Me.rbFactura.Break = C1.Win.C1InputPanel.BreakType.None
        Me.rbFactura.Checked = True
        Me.rbFactura.Name = "rbFactura"
        Me.rbFactura.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.rbFactura.Text = "Factura"
        '
        'rbFacturaCom
        '
        Me.rbFacturaCom.Break = C1.Win.C1InputPanel.BreakType.None
        Me.rbFacturaCom.Name = "rbFacturaCom"
        Me.rbFacturaCom.Text = "Factura Comisión"
        '
        'rbDocumentoServicio
        '
        Me.rbDocumentoServicio.Break = C1.Win.C1InputPanel.BreakType.None
        Me.rbDocumentoServicio.Name = "rbDocumentoServicio"
        Me.rbDocumentoServicio.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.rbDocumentoServicio.Text = "Documento de Servicio"
        '
        'rbNotaCredito
        '
        Me.rbNotaCredito.Name = "rbNotaCredito"
        Me.rbNotaCredito.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.rbNotaCredito.Text = "Nota de Crédito"
        '
        'lblComDescPago
        '
        Me.lblComDescPago.Name = "lblComDescPago"
        Me.lblComDescPago.Width = 109
        '
        'chbConDescPago
        '
        Me.chbConDescPago.Name = "chbConDescPago"
        Me.chbConDescPago.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.chbConDescPago.Text = "Comisión descontada del pago"
        Me.chbConDescPago.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        '
        'lblMoneda
        '
        Me.lblMoneda.Name = "lblMoneda"
        Me.lblMoneda.Text = "Moneda:"
        Me.lblMoneda.Width = 109
        '
        'cmbMoneda
        '
        Me.cmbMoneda.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbMoneda.Name = "cmbMoneda"
        Me.cmbMoneda.Width = 300
        '
        'lblTipoCambio
        '
        Me.lblTipoCambio.Name = "lblTipoCambio"
        Me.lblTipoCambio.Text = "Tipo de Cambio:"
        Me.lblTipoCambio.Width = 109
        '
        'txtTipoCambio
        '
        Me.txtTipoCambio.Name = "txtTipoCambio"
        Me.txtTipoCambio.Width = 150
        '
        'lblObservaciones
        '
        Me.lblObservaciones.Name = "lblObservaciones"
        Me.lblObservaciones.Text = "Observaciones:"
        Me.lblObservaciones.Width = 109
        '
        'txtObservaciones
        '
        Me.txtObservaciones.AcceptsReturn = True
        Me.txtObservaciones.Height = 80
        Me.txtObservaciones.Multiline = True
        Me.txtObservaciones.Name = "txtObservaciones"
        Me.txtObservaciones.VerticalAlign = C1.Win.C1InputPanel.InputContentAlignment.Spread
        Me.txtObservaciones.Width = 868
        '
        'lblCapturadaPor
        '
        Me.lblCapturadaPor.Name = "lblCapturadaPor"
        Me.lblCapturadaPor.Text = "Capturada Por:"
        Me.lblCapturadaPor.Width = 109
        '
        'txtCapturadaPor
        '
        Me.txtCapturadaPor.Enabled = False
        Me.txtCapturadaPor.Name = "txtCapturadaPor"
        Me.txtCapturadaPor.ReadOnly = True
        Me.txtCapturadaPor.Width = 300
        '
        'ighDatosFacturacion
        '
        Me.ighDatosFacturacion.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighDatosFacturacion.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ighDatosFacturacion.ForeColor = System.Drawing.Color.White
        Me.ighDatosFacturacion.Name = "ighDatosFacturacion"
        Me.ighDatosFacturacion.Text = "Datos Facturación"
        '
        'lblSolFacturada
        '
        Me.lblSolFacturada.Name = "lblSolFacturada"
        Me.lblSolFacturada.Text = "Solicitud Facturada:"
        Me.lblSolFacturada.Width = 109
        '
        'chbFacturada
        '
        Me.chbFacturada.Enabled = False
        Me.chbFacturada.Name = "chbFacturada"
        Me.chbFacturada.Padding = New System.Windows.Forms.Padding(0)
        '
        'lblFechaFactura
        '
        Me.lblFechaFactura.Name = "lblFechaFactura"
        Me.lblFechaFactura.Text = "Fecha Factura:"
        Me.lblFechaFactura.Width = 109
        '
        'dtFechaFactura
        '
        Me.dtFechaFactura.Name = "dtFechaFactura"
        Me.dtFechaFactura.ReadOnly = True
        '
        'lblReferenciaFactura
        '
        Me.lblReferenciaFactura.Name = "lblReferenciaFactura"
        Me.lblReferenciaFactura.Text = "Referencia Factura:"
        Me.lblReferenciaFactura.Width = 109
        '
        'txtReferenciaFactura
        '
        Me.txtReferenciaFactura.Height = 40
        Me.txtReferenciaFactura.Multiline = True
        Me.txtReferenciaFactura.Name = "txtReferenciaFactura"
        Me.txtReferenciaFactura.ReadOnly = True
        Me.txtReferenciaFactura.VerticalAlign = C1.Win.C1InputPanel.InputContentAlignment.Spread
        Me.txtReferenciaFactura.Width = 500
        '
        'fgServ
        '
        Me.fgServ.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Flat
        Me.fgServ.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgServ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgServ.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgServ.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgServ.Location = New System.Drawing.Point(0, 25)
        Me.fgServ.Name = "fgServ"
        Me.fgServ.Rows.DefaultSize = 20
        Me.fgServ.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgServ.Size = New System.Drawing.Size(1006, 116)
        Me.fgServ.StyleInfo = resources.GetString("fgServ.StyleInfo")
        Me.fgServ.TabIndex = 19
        Me.fgServ.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbDesglose
        '
        Me.tbDesglose.BackColor = System.Drawing.Color.Transparent
        Me.tbDesglose.Bar.BarName = ""
        Me.tbDesglose.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddServ, Me.biInsServ, Me.biDelServ})
        Me.tbDesglose.Bar.Manager = Nothing
        Me.tbDesglose.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbDesglose.Location = New System.Drawing.Point(0, 0)
        Me.tbDesglose.Name = "tbDesglose"
        Me.tbDesglose.Size = New System.Drawing.Size(1006, 25)
        Me.tbDesglose.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007
        Me.tbDesglose.TabIndex = 20
        Me.tbDesglose.Text = "XpToolBar1"
        '
        'tpImpresion
        '
        Me.tpImpresion.Controls.Add(Me.crvSolicitud)
        Me.tpImpresion.Location = New System.Drawing.Point(1, 25)
        Me.tpImpresion.Name = "tpImpresion"
        Me.tpImpresion.Size = New System.Drawing.Size(1006, 588)
        Me.tpImpresion.TabIndex = 1
        Me.tpImpresion.Text = "Impresión"
        '
        'crvSolicitud
        '
        Me.crvSolicitud.ActiveViewIndex = -1
        Me.crvSolicitud.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.crvSolicitud.Cursor = System.Windows.Forms.Cursors.Default
        Me.crvSolicitud.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crvSolicitud.Location = New System.Drawing.Point(0, 0)
        Me.crvSolicitud.Name = "crvSolicitud"
        Me.crvSolicitud.Size = New System.Drawing.Size(1006, 588)
        Me.crvSolicitud.TabIndex = 2
        '
        'tpBitacora
        '
        Me.tpBitacora.Controls.Add(Me.fgBit)
        Me.tpBitacora.Controls.Add(Me.lblBitacora)
        Me.tpBitacora.Location = New System.Drawing.Point(1, 25)
        Me.tpBitacora.Name = "tpBitacora"
        Me.tpBitacora.Size = New System.Drawing.Size(1006, 588)
        Me.tpBitacora.TabIndex = 2
        Me.tpBitacora.Text = "Bitácora"
        '
        'fgBit
        '
        Me.fgBit.AllowEditing = False
        Me.fgBit.AllowFiltering = True
        Me.fgBit.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Flat
        Me.fgBit.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgBit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgBit.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgBit.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgBit.Location = New System.Drawing.Point(0, 24)
        Me.fgBit.Name = "fgBit"
        Me.fgBit.Rows.DefaultSize = 20
        Me.fgBit.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgBit.Size = New System.Drawing.Size(1006, 564)
        Me.fgBit.StyleInfo = resources.GetString("fgBit.StyleInfo")
        Me.fgBit.TabIndex = 24
        Me.fgBit.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'lblBitacora
        '
        Me.lblBitacora.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.lblBitacora.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblBitacora.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBitacora.ForeColor = System.Drawing.Color.White
        Me.lblBitacora.Location = New System.Drawing.Point(0, 0)
        Me.lblBitacora.Name = "lblBitacora"
        Me.lblBitacora.Size = New System.Drawing.Size(1006, 24)
        Me.lblBitacora.TabIndex = 23
        Me.lblBitacora.Text = "Bitácora"
        Me.lblBitacora.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmSolicitudCobro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.tabSolicitudCobro)
        Me.Controls.Add(Me.pnlDatosEvento)
        Me.Controls.Add(Me.tbModulo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSolicitudCobro"
        Me.Text = "Solicitud Cobro"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlDatosEvento.ResumeLayout(False)
        CType(Me.ipDatosEvento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabSolicitudCobro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSolicitudCobro.ResumeLayout(False)
        Me.tpDatosGenerales.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.ipDatosGenerales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgServ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpImpresion.ResumeLayout(False)
        Me.tpBitacora.ResumeLayout(False)
        CType(Me.fgBit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
