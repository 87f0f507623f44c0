Partial Class frmSolicitudPago
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSolicitudPago))
        Me.pnlDatosEvento = New System.Windows.Forms.Panel()
        Me.ipDatosEvento = New C1.Win.C1InputPanel.C1InputPanel()
        Me.lblDK = New C1.Win.C1InputPanel.InputLabel()
        Me.txtDK = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblDKGM = New C1.Win.C1InputPanel.InputLabel()
        Me.txtDKGM = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblNombreEvento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtNombreEvento = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCliente = New C1.Win.C1InputPanel.InputLabel()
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
        Me.tabSolicitudPago = New C1.Win.C1Command.C1DockingTab()
        Me.tpDatosGenerales = New C1.Win.C1Command.C1DockingTabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tvProv = New System.Windows.Forms.TreeView()
        Me.imlSoporte = New System.Windows.Forms.ImageList(Me.components)
        Me.tbProveedores = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiProveedores = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.txtFiltro = New Syncfusion.Windows.Forms.Tools.XPMenus.TextBoxBarItem()
        Me.biFiltrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.ipDatosGenerales = New C1.Win.C1InputPanel.C1InputPanel()
        Me.ighDatosProveedor = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblRFCProv = New C1.Win.C1InputPanel.InputLabel()
        Me.txtRFCProv = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblRSProv = New C1.Win.C1InputPanel.InputLabel()
        Me.txtRSProv = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblEnviarMailA = New C1.Win.C1InputPanel.InputLabel()
        Me.txtEnviarMailA = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMailProv = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMailProv = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblDatosBanco = New C1.Win.C1InputPanel.InputLabel()
        Me.txtBanco = New C1.Win.C1InputPanel.InputTextBox()
        Me.txtCuenta = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblOtrosDatosBanco = New C1.Win.C1InputPanel.InputLabel()
        Me.txtABA = New C1.Win.C1InputPanel.InputTextBox()
        Me.txtSWIFT = New C1.Win.C1InputPanel.InputTextBox()
        Me.txtIban = New C1.Win.C1InputPanel.InputTextBox()
        Me.ighDatosSolicitud = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblCancelado = New C1.Win.C1InputPanel.InputLabel()
        Me.lblIdSolicitud = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIdSolicitud = New C1.Win.C1InputPanel.InputTextBox()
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
        Me.lblClasificacionPago = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbClasificacionPago = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblTipoPago = New C1.Win.C1InputPanel.InputLabel()
        Me.rbTransferencia = New C1.Win.C1InputPanel.InputRadioButton()
        Me.rbCheque = New C1.Win.C1InputPanel.InputRadioButton()
        Me.rbEfectivo = New C1.Win.C1InputPanel.InputRadioButton()
        Me.rbPagoTC = New C1.Win.C1InputPanel.InputRadioButton()
        Me.lblTc = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbTc = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblMoneda = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbMoneda = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblTipoCambio = New C1.Win.C1InputPanel.InputLabel()
        Me.txtTipoCambio = New C1.Win.C1InputPanel.InputTextBox()
        Me.chbNoDesglosaIVA = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblSubTotal = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubTotal = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIva = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIva = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIsh = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIsh = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblServicio = New C1.Win.C1InputPanel.InputLabel()
        Me.txtServicio = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblOtrosImpuestos = New C1.Win.C1InputPanel.InputLabel()
        Me.txtOtrosImpuestos = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCantidadMN = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCantidadMN = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblFacturaPagar = New C1.Win.C1InputPanel.InputLabel()
        Me.txtFacturaPagar = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCantidadExt = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCantidadExt = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblPagarAntesDe = New C1.Win.C1InputPanel.InputLabel()
        Me.dtPagarAntesDe = New C1.Win.C1InputPanel.InputDatePicker()
        Me.lblConcepto = New C1.Win.C1InputPanel.InputLabel()
        Me.txtConcepto = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblObservaciones = New C1.Win.C1InputPanel.InputLabel()
        Me.txtObservaciones = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCapturadaPor = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCapturadaPor = New C1.Win.C1InputPanel.InputTextBox()
        Me.ighDatosPago = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblPagada = New C1.Win.C1InputPanel.InputLabel()
        Me.chbPagada = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblFechaPago = New C1.Win.C1InputPanel.InputLabel()
        Me.dtFechaPago = New C1.Win.C1InputPanel.InputDatePicker()
        Me.lblMontoPago = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMontoPago = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblReferenciaPago = New C1.Win.C1InputPanel.InputLabel()
        Me.txtReferenciaPago = New C1.Win.C1InputPanel.InputTextBox()
        Me.tpArchivosAdjuntos = New C1.Win.C1Command.C1DockingTabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.tvSop = New System.Windows.Forms.TreeView()
        Me.cmsSoportes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiDescargarArchivo = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlProgress = New System.Windows.Forms.Panel()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.pbProgress = New System.Windows.Forms.PictureBox()
        Me.pdfvcSoporte = New Syncfusion.Windows.Forms.PdfViewer.PdfViewerControl()
        Me.wbSop = New System.Windows.Forms.WebBrowser()
        Me.tbArchivos = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.biAddSop = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelSop = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.tpImpresion = New C1.Win.C1Command.C1DockingTabPage()
        Me.crvSolicitud = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.tpBitacora = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgBit = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblBitacora = New System.Windows.Forms.Label()
        Me.ofdSoporte = New System.Windows.Forms.OpenFileDialog()
        Me.bgwUSoporte = New System.ComponentModel.BackgroundWorker()
        Me.bgwDSoporte = New System.ComponentModel.BackgroundWorker()
        Me.fbdSoporte = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnlDatosEvento.SuspendLayout()
        CType(Me.ipDatosEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabSolicitudPago, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSolicitudPago.SuspendLayout()
        Me.tpDatosGenerales.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.ipDatosGenerales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpArchivosAdjuntos.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.cmsSoportes.SuspendLayout()
        Me.pnlProgress.SuspendLayout()
        CType(Me.pbProgress, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.pnlDatosEvento.TabIndex = 14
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
        Me.ipDatosEvento.Items.Add(Me.lblCliente)
        Me.ipDatosEvento.Items.Add(Me.txtCliente)
        Me.ipDatosEvento.Items.Add(Me.lblSubEvento)
        Me.ipDatosEvento.Items.Add(Me.txtSubEvento)
        Me.ipDatosEvento.Items.Add(Me.lblFechas)
        Me.ipDatosEvento.Items.Add(Me.txtFechaIni)
        Me.ipDatosEvento.Items.Add(Me.txtFechaFin)
        Me.ipDatosEvento.Location = New System.Drawing.Point(0, 0)
        Me.ipDatosEvento.Name = "ipDatosEvento"
        Me.ipDatosEvento.Size = New System.Drawing.Size(1008, 91)
        Me.ipDatosEvento.TabIndex = 26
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
        'lblCliente
        '
        Me.lblCliente.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Text = "Cliente:"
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
        Me.tbModulo.Style = Syncfusion.Windows.Forms.VisualStyle.Office2010
        Me.tbModulo.TabIndex = 16
        Me.tbModulo.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "Solicitud Pago"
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
        'tabSolicitudPago
        '
        Me.tabSolicitudPago.Controls.Add(Me.tpDatosGenerales)
        Me.tabSolicitudPago.Controls.Add(Me.tpArchivosAdjuntos)
        Me.tabSolicitudPago.Controls.Add(Me.tpImpresion)
        Me.tabSolicitudPago.Controls.Add(Me.tpBitacora)
        Me.tabSolicitudPago.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabSolicitudPago.Enabled = False
        Me.tabSolicitudPago.Location = New System.Drawing.Point(0, 116)
        Me.tabSolicitudPago.Name = "tabSolicitudPago"
        Me.tabSolicitudPago.SelectedIndex = 3
        Me.tabSolicitudPago.Size = New System.Drawing.Size(1008, 614)
        Me.tabSolicitudPago.TabIndex = 17
        Me.tabSolicitudPago.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.tabSolicitudPago.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.tabSolicitudPago.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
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
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvProv)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tbProveedores)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ipDatosGenerales)
        Me.SplitContainer1.Size = New System.Drawing.Size(1006, 588)
        Me.SplitContainer1.SplitterDistance = 313
        Me.SplitContainer1.TabIndex = 16
        '
        'tvProv
        '
        Me.tvProv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvProv.ImageIndex = 1
        Me.tvProv.ImageList = Me.imlSoporte
        Me.tvProv.Location = New System.Drawing.Point(0, 25)
        Me.tvProv.Name = "tvProv"
        Me.tvProv.SelectedImageIndex = 0
        Me.tvProv.Size = New System.Drawing.Size(313, 563)
        Me.tvProv.TabIndex = 15
        '
        'imlSoporte
        '
        Me.imlSoporte.ImageStream = CType(resources.GetObject("imlSoporte.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlSoporte.TransparentColor = System.Drawing.Color.Transparent
        Me.imlSoporte.Images.SetKeyName(0, "File.png")
        Me.imlSoporte.Images.SetKeyName(1, "Truck.png")
        '
        'tbProveedores
        '
        Me.tbProveedores.BackColor = System.Drawing.Color.Transparent
        Me.tbProveedores.Bar.BarName = ""
        Me.tbProveedores.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiProveedores, Me.txtFiltro, Me.biFiltrar})
        Me.tbProveedores.Bar.Manager = Nothing
        Me.tbProveedores.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbProveedores.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbProveedores.Location = New System.Drawing.Point(0, 0)
        Me.tbProveedores.Name = "tbProveedores"
        Me.tbProveedores.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbProveedores.Size = New System.Drawing.Size(313, 25)
        Me.tbProveedores.Style = Syncfusion.Windows.Forms.VisualStyle.Office2010
        Me.tbProveedores.TabIndex = 16
        Me.tbProveedores.Text = "XpToolBar1"
        '
        'sbiProveedores
        '
        Me.sbiProveedores.BarName = "sbiProveedores"
        Me.sbiProveedores.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiProveedores.ID = "BarItem"
        Me.sbiProveedores.ShowToolTipInPopUp = False
        Me.sbiProveedores.SizeToFit = True
        Me.sbiProveedores.Text = "Proveedores"
        '
        'txtFiltro
        '
        Me.txtFiltro.BarName = "txtFiltro"
        Me.txtFiltro.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.txtFiltro.ID = "BarItem"
        Me.txtFiltro.MinWidth = 150
        Me.txtFiltro.ShowToolTipInPopUp = False
        Me.txtFiltro.SizeToFit = True
        Me.txtFiltro.Value = ""
        '
        'biFiltrar
        '
        Me.biFiltrar.BarName = "biFiltrar"
        Me.biFiltrar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biFiltrar.ID = "BarItem"
        Me.biFiltrar.Image = CType(resources.GetObject("biFiltrar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biFiltrar.ShowToolTipInPopUp = False
        Me.biFiltrar.SizeToFit = True
        Me.biFiltrar.Tooltip = "Filtrar"
        '
        'ipDatosGenerales
        '
        Me.ipDatosGenerales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipDatosGenerales.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipDatosGenerales.Items.Add(Me.ighDatosProveedor)
        Me.ipDatosGenerales.Items.Add(Me.lblRFCProv)
        Me.ipDatosGenerales.Items.Add(Me.txtRFCProv)
        Me.ipDatosGenerales.Items.Add(Me.lblRSProv)
        Me.ipDatosGenerales.Items.Add(Me.txtRSProv)
        Me.ipDatosGenerales.Items.Add(Me.lblEnviarMailA)
        Me.ipDatosGenerales.Items.Add(Me.txtEnviarMailA)
        Me.ipDatosGenerales.Items.Add(Me.lblMailProv)
        Me.ipDatosGenerales.Items.Add(Me.txtMailProv)
        Me.ipDatosGenerales.Items.Add(Me.lblDatosBanco)
        Me.ipDatosGenerales.Items.Add(Me.txtBanco)
        Me.ipDatosGenerales.Items.Add(Me.txtCuenta)
        Me.ipDatosGenerales.Items.Add(Me.lblOtrosDatosBanco)
        Me.ipDatosGenerales.Items.Add(Me.txtABA)
        Me.ipDatosGenerales.Items.Add(Me.txtSWIFT)
        Me.ipDatosGenerales.Items.Add(Me.txtIban)
        Me.ipDatosGenerales.Items.Add(Me.ighDatosSolicitud)
        Me.ipDatosGenerales.Items.Add(Me.lblCancelado)
        Me.ipDatosGenerales.Items.Add(Me.lblIdSolicitud)
        Me.ipDatosGenerales.Items.Add(Me.txtIdSolicitud)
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
        Me.ipDatosGenerales.Items.Add(Me.lblClasificacionPago)
        Me.ipDatosGenerales.Items.Add(Me.cmbClasificacionPago)
        Me.ipDatosGenerales.Items.Add(Me.lblTipoPago)
        Me.ipDatosGenerales.Items.Add(Me.rbTransferencia)
        Me.ipDatosGenerales.Items.Add(Me.rbCheque)
        Me.ipDatosGenerales.Items.Add(Me.rbEfectivo)
        Me.ipDatosGenerales.Items.Add(Me.rbPagoTC)
        Me.ipDatosGenerales.Items.Add(Me.lblTc)
        Me.ipDatosGenerales.Items.Add(Me.cmbTc)
        Me.ipDatosGenerales.Items.Add(Me.lblMoneda)
        Me.ipDatosGenerales.Items.Add(Me.cmbMoneda)
        Me.ipDatosGenerales.Items.Add(Me.lblTipoCambio)
        Me.ipDatosGenerales.Items.Add(Me.txtTipoCambio)
        Me.ipDatosGenerales.Items.Add(Me.chbNoDesglosaIVA)
        Me.ipDatosGenerales.Items.Add(Me.lblSubTotal)
        Me.ipDatosGenerales.Items.Add(Me.txtSubTotal)
        Me.ipDatosGenerales.Items.Add(Me.lblIva)
        Me.ipDatosGenerales.Items.Add(Me.txtIva)
        Me.ipDatosGenerales.Items.Add(Me.lblIsh)
        Me.ipDatosGenerales.Items.Add(Me.txtIsh)
        Me.ipDatosGenerales.Items.Add(Me.lblServicio)
        Me.ipDatosGenerales.Items.Add(Me.txtServicio)
        Me.ipDatosGenerales.Items.Add(Me.lblOtrosImpuestos)
        Me.ipDatosGenerales.Items.Add(Me.txtOtrosImpuestos)
        Me.ipDatosGenerales.Items.Add(Me.lblCantidadMN)
        Me.ipDatosGenerales.Items.Add(Me.txtCantidadMN)
        Me.ipDatosGenerales.Items.Add(Me.lblFacturaPagar)
        Me.ipDatosGenerales.Items.Add(Me.txtFacturaPagar)
        Me.ipDatosGenerales.Items.Add(Me.lblCantidadExt)
        Me.ipDatosGenerales.Items.Add(Me.txtCantidadExt)
        Me.ipDatosGenerales.Items.Add(Me.lblPagarAntesDe)
        Me.ipDatosGenerales.Items.Add(Me.dtPagarAntesDe)
        Me.ipDatosGenerales.Items.Add(Me.lblConcepto)
        Me.ipDatosGenerales.Items.Add(Me.txtConcepto)
        Me.ipDatosGenerales.Items.Add(Me.lblObservaciones)
        Me.ipDatosGenerales.Items.Add(Me.txtObservaciones)
        Me.ipDatosGenerales.Items.Add(Me.lblCapturadaPor)
        Me.ipDatosGenerales.Items.Add(Me.txtCapturadaPor)
        Me.ipDatosGenerales.Items.Add(Me.ighDatosPago)
        Me.ipDatosGenerales.Items.Add(Me.lblPagada)
        Me.ipDatosGenerales.Items.Add(Me.chbPagada)
        Me.ipDatosGenerales.Items.Add(Me.lblFechaPago)
        Me.ipDatosGenerales.Items.Add(Me.dtFechaPago)
        Me.ipDatosGenerales.Items.Add(Me.lblMontoPago)
        Me.ipDatosGenerales.Items.Add(Me.txtMontoPago)
        Me.ipDatosGenerales.Items.Add(Me.lblReferenciaPago)
        Me.ipDatosGenerales.Items.Add(Me.txtReferenciaPago)
        Me.ipDatosGenerales.Location = New System.Drawing.Point(0, 0)
        Me.ipDatosGenerales.Name = "ipDatosGenerales"
        Me.ipDatosGenerales.Size = New System.Drawing.Size(689, 588)
        Me.ipDatosGenerales.TabIndex = 3
        Me.ipDatosGenerales.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
        '
        'ighDatosProveedor
        '
        Me.ighDatosProveedor.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighDatosProveedor.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ighDatosProveedor.ForeColor = System.Drawing.Color.White
        Me.ighDatosProveedor.Name = "ighDatosProveedor"
        Me.ighDatosProveedor.Text = "Datos Proveedor"
        '
        'lblRFCProv
        '
        Me.lblRFCProv.Name = "lblRFCProv"
        Me.lblRFCProv.Text = "R.F.C.:"
        Me.lblRFCProv.Width = 150
        '
        'txtRFCProv
        '
        Me.txtRFCProv.Name = "txtRFCProv"
        Me.txtRFCProv.ReadOnly = True
        Me.txtRFCProv.Width = 150
        '
        'lblRSProv
        '
        Me.lblRSProv.Name = "lblRSProv"
        Me.lblRSProv.Text = "Razón Social:"
        Me.lblRSProv.Width = 150
        '
        'txtRSProv
        '
        Me.txtRSProv.Name = "txtRSProv"
        Me.txtRSProv.ReadOnly = True
        Me.txtRSProv.Width = 500
        '
        'lblEnviarMailA
        '
        Me.lblEnviarMailA.Name = "lblEnviarMailA"
        Me.lblEnviarMailA.Text = "Enviar Mail A:"
        Me.lblEnviarMailA.Width = 150
        '
        'txtEnviarMailA
        '
        Me.txtEnviarMailA.Name = "txtEnviarMailA"
        Me.txtEnviarMailA.Width = 500
        '
        'lblMailProv
        '
        Me.lblMailProv.Name = "lblMailProv"
        Me.lblMailProv.Text = "Email:"
        Me.lblMailProv.Width = 150
        '
        'txtMailProv
        '
        Me.txtMailProv.Name = "txtMailProv"
        Me.txtMailProv.Width = 500
        '
        'lblDatosBanco
        '
        Me.lblDatosBanco.Name = "lblDatosBanco"
        Me.lblDatosBanco.Text = "Banco / Cuenta:"
        Me.lblDatosBanco.Width = 150
        '
        'txtBanco
        '
        Me.txtBanco.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtBanco.Name = "txtBanco"
        Me.txtBanco.ReadOnly = True
        Me.txtBanco.Width = 150
        '
        'txtCuenta
        '
        Me.txtCuenta.Name = "txtCuenta"
        Me.txtCuenta.ReadOnly = True
        Me.txtCuenta.Width = 346
        '
        'lblOtrosDatosBanco
        '
        Me.lblOtrosDatosBanco.Name = "lblOtrosDatosBanco"
        Me.lblOtrosDatosBanco.Text = "ABA/SWIFT/Iban:"
        Me.lblOtrosDatosBanco.Width = 150
        '
        'txtABA
        '
        Me.txtABA.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtABA.Name = "txtABA"
        Me.txtABA.ReadOnly = True
        Me.txtABA.Width = 150
        '
        'txtSWIFT
        '
        Me.txtSWIFT.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSWIFT.Name = "txtSWIFT"
        Me.txtSWIFT.ReadOnly = True
        Me.txtSWIFT.Width = 150
        '
        'txtIban
        '
        Me.txtIban.Name = "txtIban"
        Me.txtIban.ReadOnly = True
        Me.txtIban.Width = 150
        '
        'ighDatosSolicitud
        '
        Me.ighDatosSolicitud.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighDatosSolicitud.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ighDatosSolicitud.ForeColor = System.Drawing.Color.White
        Me.ighDatosSolicitud.Name = "ighDatosSolicitud"
        Me.ighDatosSolicitud.Text = "Datos Solicitud"
        '
        'lblCancelado
        '
        Me.lblCancelado.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblCancelado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCancelado.ForeColor = System.Drawing.Color.Red
        Me.lblCancelado.Name = "lblCancelado"
        Me.lblCancelado.Text = "CANCELADA"
        Me.lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
        '
        'lblIdSolicitud
        '
        Me.lblIdSolicitud.Name = "lblIdSolicitud"
        Me.lblIdSolicitud.Text = "ID Solicitud:"
        Me.lblIdSolicitud.Width = 150
        '
        'txtIdSolicitud
        '
        Me.txtIdSolicitud.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtIdSolicitud.Enabled = False
        Me.txtIdSolicitud.Name = "txtIdSolicitud"
        Me.txtIdSolicitud.ReadOnly = True
        Me.txtIdSolicitud.Width = 150
        '
        'lblFechaCaptura
        '
        Me.lblFechaCaptura.Name = "lblFechaCaptura"
        Me.lblFechaCaptura.Text = "Fecha Captura:"
        Me.lblFechaCaptura.Width = 150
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
        Me.lblRubro.Width = 150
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
        'lblClasificacionPago
        '
        Me.lblClasificacionPago.Name = "lblClasificacionPago"
        Me.lblClasificacionPago.Text = "Clasificación Pago:"
        Me.lblClasificacionPago.Width = 150
        '
        'cmbClasificacionPago
        '
        Me.cmbClasificacionPago.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbClasificacionPago.Name = "cmbClasificacionPago"
        Me.cmbClasificacionPago.Width = 300
        '
        'lblTipoPago
        '
        Me.lblTipoPago.Name = "lblTipoPago"
        Me.lblTipoPago.Text = "Tipo Pago:"
        Me.lblTipoPago.Width = 150
        '
        'rbTransferencia
        '
        Me.rbTransferencia.Break = C1.Win.C1InputPanel.BreakType.None
        Me.rbTransferencia.Checked = True
        Me.rbTransferencia.Name = "rbTransferencia"
        Me.rbTransferencia.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.rbTransferencia.Text = "Transferencia"
        '
        'rbCheque
        '
        Me.rbCheque.Break = C1.Win.C1InputPanel.BreakType.None
        Me.rbCheque.Name = "rbCheque"
        Me.rbCheque.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.rbCheque.Text = "Cheque"
        '
        'rbEfectivo
        '
        Me.rbEfectivo.Break = C1.Win.C1InputPanel.BreakType.None
        Me.rbEfectivo.Name = "rbEfectivo"
        Me.rbEfectivo.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.rbEfectivo.Text = "Efectivo"
        '
        'rbPagoTC
        '
        Me.rbPagoTC.Name = "rbPagoTC"
        Me.rbPagoTC.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.rbPagoTC.Text = "Pago a tarjeta de crédito"
        '
        'lblTc
        '
        Me.lblTc.Name = "lblTc"
        Me.lblTc.Text = "Tarjeta Crédito:"
        Me.lblTc.Width = 150
        '
        'cmbTc
        '
        Me.cmbTc.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbTc.Enabled = False
        Me.cmbTc.Name = "cmbTc"
        Me.cmbTc.Width = 300
        '
        'lblMoneda
        '
        Me.lblMoneda.Name = "lblMoneda"
        Me.lblMoneda.Text = "Moneda:"
        Me.lblMoneda.Width = 150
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
        Me.lblTipoCambio.Width = 150
        '
        'txtTipoCambio
        '
        Me.txtTipoCambio.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtTipoCambio.Name = "txtTipoCambio"
        '
        'chbNoDesglosaIVA
        '
        Me.chbNoDesglosaIVA.Name = "chbNoDesglosaIVA"
        Me.chbNoDesglosaIVA.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.chbNoDesglosaIVA.Text = "No desglosar I.V.A."
        '
        'lblSubTotal
        '
        Me.lblSubTotal.Name = "lblSubTotal"
        Me.lblSubTotal.Text = "Subtotal:"
        Me.lblSubTotal.Width = 150
        '
        'txtSubTotal
        '
        Me.txtSubTotal.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtSubTotal.Name = "txtSubTotal"
        '
        'lblIva
        '
        Me.lblIva.Name = "lblIva"
        Me.lblIva.Text = "I.V.A.:"
        '
        'txtIva
        '
        Me.txtIva.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtIva.Name = "txtIva"
        '
        'lblIsh
        '
        Me.lblIsh.Name = "lblIsh"
        Me.lblIsh.Text = "ISH:"
        '
        'txtIsh
        '
        Me.txtIsh.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtIsh.Name = "txtIsh"
        '
        'lblServicio
        '
        Me.lblServicio.Name = "lblServicio"
        Me.lblServicio.Text = "Serv:"
        '
        'txtServicio
        '
        Me.txtServicio.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtServicio.Name = "txtServicio"
        '
        'lblOtrosImpuestos
        '
        Me.lblOtrosImpuestos.Name = "lblOtrosImpuestos"
        Me.lblOtrosImpuestos.Text = "OI:"
        '
        'txtOtrosImpuestos
        '
        Me.txtOtrosImpuestos.Name = "txtOtrosImpuestos"
        '
        'lblCantidadMN
        '
        Me.lblCantidadMN.Name = "lblCantidadMN"
        Me.lblCantidadMN.Text = "Cantidad MN:"
        Me.lblCantidadMN.Width = 150
        '
        'txtCantidadMN
        '
        Me.txtCantidadMN.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtCantidadMN.Name = "txtCantidadMN"
        Me.txtCantidadMN.ReadOnly = True
        '
        'lblFacturaPagar
        '
        Me.lblFacturaPagar.Name = "lblFacturaPagar"
        Me.lblFacturaPagar.Text = "No. Factura:"
        Me.lblFacturaPagar.Width = 159
        '
        'txtFacturaPagar
        '
        Me.txtFacturaPagar.Name = "txtFacturaPagar"
        '
        'lblCantidadExt
        '
        Me.lblCantidadExt.Name = "lblCantidadExt"
        Me.lblCantidadExt.Text = "Cantidad EXT:"
        Me.lblCantidadExt.Width = 150
        '
        'txtCantidadExt
        '
        Me.txtCantidadExt.Name = "txtCantidadExt"
        Me.txtCantidadExt.ReadOnly = True
        '
        'lblPagarAntesDe
        '
        Me.lblPagarAntesDe.Name = "lblPagarAntesDe"
        Me.lblPagarAntesDe.Text = "Pagar Antes De:"
        Me.lblPagarAntesDe.Width = 150
        '
        'dtPagarAntesDe
        '
        Me.dtPagarAntesDe.Name = "dtPagarAntesDe"
        '
        'lblConcepto
        '
        Me.lblConcepto.Name = "lblConcepto"
        Me.lblConcepto.Text = "Por Concepto De:"
        Me.lblConcepto.Width = 150
        '
        'txtConcepto
        '
        Me.txtConcepto.AcceptsReturn = True
        Me.txtConcepto.Height = 40
        Me.txtConcepto.Multiline = True
        Me.txtConcepto.Name = "txtConcepto"
        Me.txtConcepto.VerticalAlign = C1.Win.C1InputPanel.InputContentAlignment.Spread
        Me.txtConcepto.Width = 500
        '
        'lblObservaciones
        '
        Me.lblObservaciones.Name = "lblObservaciones"
        Me.lblObservaciones.Text = "Observaciones:"
        Me.lblObservaciones.Width = 150
        '
        'txtObservaciones
        '
        Me.txtObservaciones.AcceptsReturn = True
        Me.txtObservaciones.Height = 50
        Me.txtObservaciones.Multiline = True
        Me.txtObservaciones.Name = "txtObservaciones"
        Me.txtObservaciones.VerticalAlign = C1.Win.C1InputPanel.InputContentAlignment.Spread
        Me.txtObservaciones.Width = 500
        '
        'lblCapturadaPor
        '
        Me.lblCapturadaPor.Name = "lblCapturadaPor"
        Me.lblCapturadaPor.Text = "Capturada Por:"
        Me.lblCapturadaPor.Width = 150
        '
        'txtCapturadaPor
        '
        Me.txtCapturadaPor.Enabled = False
        Me.txtCapturadaPor.Name = "txtCapturadaPor"
        Me.txtCapturadaPor.ReadOnly = True
        Me.txtCapturadaPor.Width = 300
        '
        'ighDatosPago
        '
        Me.ighDatosPago.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighDatosPago.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ighDatosPago.ForeColor = System.Drawing.Color.White
        Me.ighDatosPago.Name = "ighDatosPago"
        Me.ighDatosPago.Text = "Datos Pago"
        '
        'lblPagada
        '
        Me.lblPagada.Name = "lblPagada"
        Me.lblPagada.Text = "Solicitud Pagada:"
        Me.lblPagada.Width = 150
        '
        'chbPagada
        '
        Me.chbPagada.Enabled = False
        Me.chbPagada.Name = "chbPagada"
        Me.chbPagada.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'lblFechaPago
        '
        Me.lblFechaPago.Name = "lblFechaPago"
        Me.lblFechaPago.Text = "Fecha Pago:"
        Me.lblFechaPago.Width = 150
        '
        'dtFechaPago
        '
        Me.dtFechaPago.Name = "dtFechaPago"
        Me.dtFechaPago.ReadOnly = True
        '
        'lblMontoPago
        '
        Me.lblMontoPago.Name = "lblMontoPago"
        Me.lblMontoPago.Text = "Monto Pagado:"
        Me.lblMontoPago.Width = 150
        '
        'txtMontoPago
        '
        Me.txtMontoPago.Name = "txtMontoPago"
        Me.txtMontoPago.ReadOnly = True
        '
        'lblReferenciaPago
        '
        Me.lblReferenciaPago.Name = "lblReferenciaPago"
        Me.lblReferenciaPago.Text = "Referencia Pago:"
        Me.lblReferenciaPago.Width = 150
        '
        'txtReferenciaPago
        '
        Me.txtReferenciaPago.Height = 40
        Me.txtReferenciaPago.Multiline = True
        Me.txtReferenciaPago.Name = "txtReferenciaPago"
        Me.txtReferenciaPago.ReadOnly = True
        Me.txtReferenciaPago.VerticalAlign = C1.Win.C1InputPanel.InputContentAlignment.Spread
        Me.txtReferenciaPago.Width = 500
        '
        'tpArchivosAdjuntos
        '
        Me.tpArchivosAdjuntos.Controls.Add(Me.SplitContainer2)
        Me.tpArchivosAdjuntos.Controls.Add(Me.tbArchivos)
        Me.tpArchivosAdjuntos.Location = New System.Drawing.Point(1, 25)
        Me.tpArchivosAdjuntos.Name = "tpArchivosAdjuntos"
        Me.tpArchivosAdjuntos.Size = New System.Drawing.Size(1006, 588)
        Me.tpArchivosAdjuntos.TabIndex = 1
        Me.tpArchivosAdjuntos.Text = "Archivos Adjuntos"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.tvSop)
        Me.SplitContainer2.Panel1.Controls.Add(Me.pnlProgress)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.pdfvcSoporte)
        Me.SplitContainer2.Panel2.Controls.Add(Me.wbSop)
        Me.SplitContainer2.Size = New System.Drawing.Size(1006, 563)
        Me.SplitContainer2.SplitterDistance = 339
        Me.SplitContainer2.TabIndex = 0
        '
        'tvSop
        '
        Me.tvSop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvSop.ContextMenuStrip = Me.cmsSoportes
        Me.tvSop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvSop.ImageIndex = 0
        Me.tvSop.ImageList = Me.imlSoporte
        Me.tvSop.Location = New System.Drawing.Point(0, 25)
        Me.tvSop.Name = "tvSop"
        Me.tvSop.SelectedImageIndex = 0
        Me.tvSop.Size = New System.Drawing.Size(339, 538)
        Me.tvSop.TabIndex = 2
        '
        'cmsSoportes
        '
        Me.cmsSoportes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiDescargarArchivo})
        Me.cmsSoportes.Name = "cmsSoportes"
        Me.cmsSoportes.Size = New System.Drawing.Size(171, 26)
        '
        'tsmiDescargarArchivo
        '
        Me.tsmiDescargarArchivo.Name = "tsmiDescargarArchivo"
        Me.tsmiDescargarArchivo.Size = New System.Drawing.Size(170, 22)
        Me.tsmiDescargarArchivo.Text = "Descargar Archivo"
        '
        'pnlProgress
        '
        Me.pnlProgress.Controls.Add(Me.lblProgress)
        Me.pnlProgress.Controls.Add(Me.pbProgress)
        Me.pnlProgress.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlProgress.Location = New System.Drawing.Point(0, 0)
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Size = New System.Drawing.Size(339, 25)
        Me.pnlProgress.TabIndex = 3
        Me.pnlProgress.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblProgress.Location = New System.Drawing.Point(19, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(109, 13)
        Me.lblProgress.TabIndex = 74
        Me.lblProgress.Text = "Cargando archivo"
        '
        'pbProgress
        '
        Me.pbProgress.Dock = System.Windows.Forms.DockStyle.Left
        Me.pbProgress.Image = CType(resources.GetObject("pbProgress.Image"), System.Drawing.Image)
        Me.pbProgress.Location = New System.Drawing.Point(0, 0)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(19, 25)
        Me.pbProgress.TabIndex = 73
        Me.pbProgress.TabStop = False
        '
        'pdfvcSoporte
        '
        Me.pdfvcSoporte.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pdfvcSoporte.EnableNotificationBar = True
        Me.pdfvcSoporte.Location = New System.Drawing.Point(0, 0)
        Me.pdfvcSoporte.Name = "pdfvcSoporte"
        Me.pdfvcSoporte.ShowToolBar = True
        Me.pdfvcSoporte.Size = New System.Drawing.Size(663, 563)
        Me.pdfvcSoporte.TabIndex = 2
        Me.pdfvcSoporte.Visible = False
        '
        'wbSop
        '
        Me.wbSop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbSop.Location = New System.Drawing.Point(0, 0)
        Me.wbSop.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbSop.Name = "wbSop"
        Me.wbSop.Size = New System.Drawing.Size(663, 563)
        Me.wbSop.TabIndex = 1
        Me.wbSop.Visible = False
        '
        'tbArchivos
        '
        Me.tbArchivos.BackColor = System.Drawing.Color.Transparent
        Me.tbArchivos.Bar.BarName = ""
        Me.tbArchivos.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddSop, Me.biDelSop})
        Me.tbArchivos.Bar.Manager = Nothing
        Me.tbArchivos.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbArchivos.Location = New System.Drawing.Point(0, 0)
        Me.tbArchivos.Name = "tbArchivos"
        Me.tbArchivos.Size = New System.Drawing.Size(1006, 25)
        Me.tbArchivos.Style = Syncfusion.Windows.Forms.VisualStyle.Office2010
        Me.tbArchivos.TabIndex = 1
        Me.tbArchivos.Text = "XpToolBar1"
        '
        'biAddSop
        '
        Me.biAddSop.BarName = "biAddSop"
        Me.biAddSop.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddSop.ID = "BarItem"
        Me.biAddSop.Image = CType(resources.GetObject("biAddSop.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddSop.ShowToolTipInPopUp = False
        Me.biAddSop.SizeToFit = True
        Me.biAddSop.Text = "Agregar soporte"
        '
        'biDelSop
        '
        Me.biDelSop.BarName = "biDelSop"
        Me.biDelSop.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelSop.ID = "BarItem"
        Me.biDelSop.Image = CType(resources.GetObject("biDelSop.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelSop.ShowToolTipInPopUp = False
        Me.biDelSop.SizeToFit = True
        Me.biDelSop.Tooltip = "Eliminar soporte"
        '
        'tpImpresion
        '
        Me.tpImpresion.Controls.Add(Me.crvSolicitud)
        Me.tpImpresion.Location = New System.Drawing.Point(1, 25)
        Me.tpImpresion.Name = "tpImpresion"
        Me.tpImpresion.Size = New System.Drawing.Size(1006, 588)
        Me.tpImpresion.TabIndex = 2
        Me.tpImpresion.Text = "Impresión"
        '
        'crvSolicitud
        '
        Me.crvSolicitud.ActiveViewIndex = -1
        Me.crvSolicitud.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.crvSolicitud.CachedPageNumberPerDoc = 10
        Me.crvSolicitud.Cursor = System.Windows.Forms.Cursors.Default
        Me.crvSolicitud.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crvSolicitud.Location = New System.Drawing.Point(0, 0)
        Me.crvSolicitud.Name = "crvSolicitud"
        Me.crvSolicitud.Size = New System.Drawing.Size(1006, 588)
        Me.crvSolicitud.TabIndex = 1
        '
        'tpBitacora
        '
        Me.tpBitacora.Controls.Add(Me.fgBit)
        Me.tpBitacora.Controls.Add(Me.lblBitacora)
        Me.tpBitacora.Location = New System.Drawing.Point(1, 25)
        Me.tpBitacora.Name = "tpBitacora"
        Me.tpBitacora.Size = New System.Drawing.Size(1006, 588)
        Me.tpBitacora.TabIndex = 3
        Me.tpBitacora.Text = "Bitácora"
        '
        'fgBit
        '
        Me.fgBit.AllowEditing = False
        Me.fgBit.AllowFiltering = True
        Me.fgBit.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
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
        Me.fgBit.TabIndex = 22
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
        Me.lblBitacora.TabIndex = 21
        Me.lblBitacora.Text = "Bitácora"
        Me.lblBitacora.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bgwUSoporte
        '
        Me.bgwUSoporte.WorkerSupportsCancellation = True
        '
        'bgwDSoporte
        '
        Me.bgwDSoporte.WorkerSupportsCancellation = True
        '
        'frmSolicitudPago
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.tabSolicitudPago)
        Me.Controls.Add(Me.pnlDatosEvento)
        Me.Controls.Add(Me.tbModulo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSolicitudPago"
        Me.Text = "Solicitud Pago"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlDatosEvento.ResumeLayout(False)
        CType(Me.ipDatosEvento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabSolicitudPago, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSolicitudPago.ResumeLayout(False)
        Me.tpDatosGenerales.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.ipDatosGenerales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpArchivosAdjuntos.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.cmsSoportes.ResumeLayout(False)
        Me.pnlProgress.ResumeLayout(False)
        Me.pnlProgress.PerformLayout()
        CType(Me.pbProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpImpresion.ResumeLayout(False)
        Me.tpBitacora.ResumeLayout(False)
        CType(Me.fgBit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
