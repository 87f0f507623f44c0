Partial Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCierreEdit))
        Me.tpTranspAerea = New C1.Win.C1Command.C1DockingTabPage()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.fgTA = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbTA = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.biAddTA = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biInsTA = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelTA = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.ipTotalesTA = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader5 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblSubtotalTA = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubtotalTA = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIvaTA = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIvaTA = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblServTA = New C1.Win.C1InputPanel.InputLabel()
        Me.txtServTA = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIshTA = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIshTA = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMgmtFeeTA = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMgmtFeeTA = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputSeparator6 = New C1.Win.C1InputPanel.InputSeparator()
        Me.lblGranTotalTA = New C1.Win.C1InputPanel.InputLabel()
        Me.txtGranTotalTA = New C1.Win.C1InputPanel.InputTextBox()
        Me.tabCierre = New C1.Win.C1Command.C1DockingTab()
        Me.tpDatosGenerales = New C1.Win.C1Command.C1DockingTabPage()
        Me.ipDatosGenerales = New C1.Win.C1InputPanel.C1InputPanel()
        Me.ighDatosEvento = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblFileEvento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtFileEvento = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCancelado = New C1.Win.C1InputPanel.InputLabel()
        Me.lblNombreEvento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtNombreEvento = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblTratamiento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtTratamiento = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCliente = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCliente = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblSubCliente = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubCliente = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblTipoEvento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtTipoEvento = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblTipoAsistentes = New C1.Win.C1InputPanel.InputLabel()
        Me.txtTipoAsistentes = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblAsistentes = New C1.Win.C1InputPanel.InputLabel()
        Me.txtAsistentes = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblConfAsistentes = New C1.Win.C1InputPanel.InputLabel()
        Me.lblMoneda = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMoneda = New C1.Win.C1InputPanel.InputTextBox()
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
        Me.ighDatosCotizacion = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblFileCotizacion = New C1.Win.C1InputPanel.InputLabel()
        Me.txtFileCotizacion = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblInciso = New C1.Win.C1InputPanel.InputLabel()
        Me.txtInciso = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblDk = New C1.Win.C1InputPanel.InputLabel()
        Me.txtDk = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblDKGM = New C1.Win.C1InputPanel.InputLabel()
        Me.txtDKGM = New C1.Win.C1InputPanel.InputTextBox()
        Me.chbHabilitarECOnline = New C1.Win.C1InputPanel.InputCheckBox()
        Me.chbCorteEntregado = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblFechaCaptura = New C1.Win.C1InputPanel.InputLabel()
        Me.dtFechaCaptura = New C1.Win.C1InputPanel.InputDatePicker()
        Me.lblTituloAnexo = New C1.Win.C1InputPanel.InputLabel()
        Me.txtTituloAnexo = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblSubEvento = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubEvento = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblSede = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSede = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblLugar = New C1.Win.C1InputPanel.InputLabel()
        Me.txtLugar = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblFechaInicia = New C1.Win.C1InputPanel.InputLabel()
        Me.dtFechaInicia = New C1.Win.C1InputPanel.InputDatePicker()
        Me.lblFechaTermina = New C1.Win.C1InputPanel.InputLabel()
        Me.dtFechaTermina = New C1.Win.C1InputPanel.InputDatePicker()
        Me.lblOrdenCompra = New C1.Win.C1InputPanel.InputLabel()
        Me.txtOrdenCompra = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblPctMFee = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPctMFee = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblPctServicio = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPctServicio = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblPctIva = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPctIva = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblPctIsh = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPctIsh = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCerradoPor = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCerradoPor = New C1.Win.C1InputPanel.InputTextBox()
        Me.tpHospedaje = New C1.Win.C1Command.C1DockingTabPage()
        Me.scHospedaje = New System.Windows.Forms.SplitContainer()
        Me.fgHosp = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbHospedaje = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.biAddHosp = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biInsHosp = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelHosp = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.ipTotalesHosp = New C1.Win.C1InputPanel.C1InputPanel()
        Me.ighTotales = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblSubtotalHosp = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubtotalHosp = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIvaHosp = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIvaHosp = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblServHosp = New C1.Win.C1InputPanel.InputLabel()
        Me.txtServHosp = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIshHosp = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIshHosp = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMgmtFeeHosp = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMgmtFeeHosp = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator()
        Me.lblGranTotalHosp = New C1.Win.C1InputPanel.InputLabel()
        Me.txtGranTotalHosp = New C1.Win.C1InputPanel.InputTextBox()
        Me.tpAlimentos = New C1.Win.C1Command.C1DockingTabPage()
        Me.scAlimentos = New System.Windows.Forms.SplitContainer()
        Me.fgAlim = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbAlimentos = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.biAddAlim = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biInsAlim = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelAlim = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.ipTotalesAlim = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblSubtotalAlim = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubTotalAlim = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIvaAlim = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIvaAlim = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblServAlim = New C1.Win.C1InputPanel.InputLabel()
        Me.txtServAlim = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIshAlim = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIshAlim = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMgmtFeeAlim = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMgmtFeeAlim = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator()
        Me.lblGranTotalAlim = New C1.Win.C1InputPanel.InputLabel()
        Me.txtGranTotalAlim = New C1.Win.C1InputPanel.InputTextBox()
        Me.tpSesion = New C1.Win.C1Command.C1DockingTabPage()
        Me.scSesion = New System.Windows.Forms.SplitContainer()
        Me.fgSsn = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbSesion = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.biAddSsn = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biInsSsn = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelSsn = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.ipTotalesSsn = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblSubtotalSsn = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubtotalSsn = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIvaSsn = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIvaSsn = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblServSsn = New C1.Win.C1InputPanel.InputLabel()
        Me.txtServSsn = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIshSsn = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIshSsn = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMgmtFeeSsn = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMgmtFeeSsn = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputSeparator3 = New C1.Win.C1InputPanel.InputSeparator()
        Me.lblGranTotalSsn = New C1.Win.C1InputPanel.InputLabel()
        Me.txtGranTotalSsn = New C1.Win.C1InputPanel.InputTextBox()
        Me.tpAudioVideo = New C1.Win.C1Command.C1DockingTabPage()
        Me.scAudioVideo = New System.Windows.Forms.SplitContainer()
        Me.fgAV = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbAV = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.biAddAV = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biInsAV = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelAV = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.ipTotalesAV = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblSubtotalAV = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubtotalAV = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIvaAV = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIvaAV = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblServAV = New C1.Win.C1InputPanel.InputLabel()
        Me.txtServAV = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIshAV = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIshAV = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMgmtFeeAV = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMgmtFeeAV = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputSeparator4 = New C1.Win.C1InputPanel.InputSeparator()
        Me.lblGranTotalAV = New C1.Win.C1InputPanel.InputLabel()
        Me.txtGranTotalAV = New C1.Win.C1InputPanel.InputTextBox()
        Me.tpTranspTerrestre = New C1.Win.C1Command.C1DockingTabPage()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.fgTT = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbTT = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.biAddTT = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biInsTT = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelTT = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.ipTotalesTT = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader4 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblSubtotalTT = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubtotalTT = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIvaTT = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIvaTT = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblServTT = New C1.Win.C1InputPanel.InputLabel()
        Me.txtServTT = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIshTT = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIshTT = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMgmtFeeTT = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMgmtFeeTT = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputSeparator5 = New C1.Win.C1InputPanel.InputSeparator()
        Me.lblGranTotalTT = New C1.Win.C1InputPanel.InputLabel()
        Me.txtGranTotalTT = New C1.Win.C1InputPanel.InputTextBox()
        Me.tpOtros = New C1.Win.C1Command.C1DockingTabPage()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.fgOtr = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbOtros = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.biAddOtr = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biInsOtr = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelOtr = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.ipTotalesOtr = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader6 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblSubtotalOtr = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubtotalOtr = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIvaOtr = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIvaOtr = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblServOtr = New C1.Win.C1InputPanel.InputLabel()
        Me.txtServOtr = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIshOtr = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIshOtr = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMgmtFeeOtr = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMgmtFeeOtr = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputSeparator7 = New C1.Win.C1InputPanel.InputSeparator()
        Me.lblGranTotalOtr = New C1.Win.C1InputPanel.InputLabel()
        Me.txtGranTotalOtr = New C1.Win.C1InputPanel.InputTextBox()
        Me.tpExtras = New C1.Win.C1Command.C1DockingTabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.fgExt = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbExtras = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.biAddExt = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biInsExt = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelExt = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.ipTotalesExtras = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader7 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblSubtotalExt = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSubtotalExt = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIvaExt = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIvaExt = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblServExt = New C1.Win.C1InputPanel.InputLabel()
        Me.txtServExt = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIshExt = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIshExt = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMgmtFeeExt = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMgmtFeeExt = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputSeparator8 = New C1.Win.C1InputPanel.InputSeparator()
        Me.lblGranTotalExt = New C1.Win.C1InputPanel.InputLabel()
        Me.txtGranTotalExt = New C1.Win.C1InputPanel.InputTextBox()
        Me.tpObservaciones = New C1.Win.C1Command.C1DockingTabPage()
        Me.c1eObservaciones = New C1.Win.C1Editor.C1Editor()
        Me.tstObservaciones = New C1.Win.C1Editor.ToolStrips.C1EditorToolStripTable()
        Me.tsoObservaciones = New C1.Win.C1Editor.ToolStrips.C1EditorToolStripObjects()
        Me.tssObservaciones = New C1.Win.C1Editor.ToolStrips.C1EditorToolStripStyle()
        Me.tpCierre = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgRep = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.crvCotizacion = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.pnlFormatoCierre = New System.Windows.Forms.Panel()
        Me.btnExpExcelCierre = New System.Windows.Forms.Button()
        Me.rbFormatoExcelCierre = New System.Windows.Forms.RadioButton()
        Me.rbFormatoEstCierre = New System.Windows.Forms.RadioButton()
        Me.tpEstadoResultados = New C1.Win.C1Command.C1DockingTabPage()
        Me.crvEdoRes = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.pnlFormatoEdoRes = New System.Windows.Forms.Panel()
        Me.btnExpExcelEdoRes = New System.Windows.Forms.Button()
        Me.rbFormatoExcelEdoRes = New System.Windows.Forms.RadioButton()
        Me.rbFormatoEstEdoRes = New System.Windows.Forms.RadioButton()
        Me.tpSoportes = New C1.Win.C1Command.C1DockingTabPage()
        Me.tbSoporte = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.biAddSop = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelSop = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.tpBitacora = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgBit = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblBitacora = New System.Windows.Forms.Label()
        Me.lblCotizadoPor = New C1.Win.C1InputPanel.InputLabel()
        Me.sfdCierre = New System.Windows.Forms.SaveFileDialog()
        Me.tbModulo = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biImportar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biConsultar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biNueva = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biGuardar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCancelar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biMail = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biAuditar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.tvSop = New System.Windows.Forms.TreeView()
        Me.pnlProgress = New System.Windows.Forms.Panel()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.pbProgress = New System.Windows.Forms.PictureBox()
        Me.pdfvcSoporte = New Syncfusion.Windows.Forms.PdfViewer.PdfViewerControl()
        Me.wbSop = New System.Windows.Forms.WebBrowser()
        Me.bgwDSoporte = New System.ComponentModel.BackgroundWorker()
        Me.ofdSoporte = New System.Windows.Forms.OpenFileDialog()
        Me.bgwUSoporte = New System.ComponentModel.BackgroundWorker()
        Me.fbdSoporte = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmsSoportes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiDescargarArchivo = New System.Windows.Forms.ToolStripMenuItem()
        Me.imlSoporte = New System.Windows.Forms.ImageList(Me.components)
        Me.tpTranspAerea.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.fgTA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ipTotalesTA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabCierre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCierre.SuspendLayout()
        Me.tpDatosGenerales.SuspendLayout()
        CType(Me.ipDatosGenerales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpHospedaje.SuspendLayout()
        CType(Me.scHospedaje, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scHospedaje.Panel1.SuspendLayout()
        Me.scHospedaje.Panel2.SuspendLayout()
        Me.scHospedaje.SuspendLayout()
        CType(Me.fgHosp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ipTotalesHosp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAlimentos.SuspendLayout()
        CType(Me.scAlimentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scAlimentos.Panel1.SuspendLayout()
        Me.scAlimentos.Panel2.SuspendLayout()
        Me.scAlimentos.SuspendLayout()
        CType(Me.fgAlim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ipTotalesAlim, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpSesion.SuspendLayout()
        CType(Me.scSesion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scSesion.Panel1.SuspendLayout()
        Me.scSesion.Panel2.SuspendLayout()
        Me.scSesion.SuspendLayout()
        CType(Me.fgSsn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ipTotalesSsn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAudioVideo.SuspendLayout()
        CType(Me.scAudioVideo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scAudioVideo.Panel1.SuspendLayout()
        Me.scAudioVideo.Panel2.SuspendLayout()
        Me.scAudioVideo.SuspendLayout()
        CType(Me.fgAV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ipTotalesAV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpTranspTerrestre.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.fgTT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ipTotalesTT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpOtros.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.fgOtr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ipTotalesOtr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpExtras.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.fgExt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ipTotalesExtras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpObservaciones.SuspendLayout()
        CType(Me.c1eObservaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCierre.SuspendLayout()
        CType(Me.fgRep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFormatoCierre.SuspendLayout()
        Me.tpEstadoResultados.SuspendLayout()
        Me.pnlFormatoEdoRes.SuspendLayout()
        Me.tpSoportes.SuspendLayout()
        Me.tpBitacora.SuspendLayout()
        CType(Me.fgBit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.pnlProgress.SuspendLayout()
        CType(Me.pbProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsSoportes.SuspendLayout()
        Me.SuspendLayout()
        '
        'tpTranspAerea
        '
        Me.tpTranspAerea.Controls.Add(Me.SplitContainer5)
        Me.tpTranspAerea.Location = New System.Drawing.Point(1, 25)
        Me.tpTranspAerea.Name = "tpTranspAerea"
        Me.tpTranspAerea.Size = New System.Drawing.Size(1006, 679)
        Me.tpTranspAerea.TabIndex = 8
        Me.tpTranspAerea.Text = "Transporte Aéreo"
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.fgTA)
        Me.SplitContainer5.Panel1.Controls.Add(Me.tbTA)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.ipTotalesTA)
        Me.SplitContainer5.Size = New System.Drawing.Size(1006, 679)
        Me.SplitContainer5.SplitterDistance = 409
        Me.SplitContainer5.TabIndex = 1
        '
        'fgTA
        '
        Me.fgTA.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgTA.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgTA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgTA.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgTA.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgTA.Location = New System.Drawing.Point(0, 25)
        Me.fgTA.Name = "fgTA"
        Me.fgTA.Rows.DefaultSize = 20
        Me.fgTA.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgTA.Size = New System.Drawing.Size(1006, 384)
        Me.fgTA.StyleInfo = resources.GetString("fgTA.StyleInfo")
        Me.fgTA.TabIndex = 18
        Me.fgTA.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbTA
        '
        Me.tbTA.BackColor = System.Drawing.Color.Transparent
        Me.tbTA.Bar.BarName = ""
        Me.tbTA.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddTA, Me.biInsTA, Me.biDelTA})
        Me.tbTA.Bar.Manager = Nothing
        Me.tbTA.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbTA.Location = New System.Drawing.Point(0, 0)
        Me.tbTA.Name = "tbTA"
        Me.tbTA.Size = New System.Drawing.Size(1006, 25)
        Me.tbTA.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007Outlook
        Me.tbTA.TabIndex = 20
        Me.tbTA.Text = "XpToolBar1"
        '
        'biAddTA
        '
        Me.biAddTA.BarName = "biAddTA"
        Me.biAddTA.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddTA.ID = "BarItem"
        Me.biAddTA.Image = CType(resources.GetObject("biAddTA.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddTA.ShowToolTipInPopUp = False
        Me.biAddTA.SizeToFit = True
        Me.biAddTA.Tooltip = "Agregar concepto"
        '
        'biInsTA
        '
        Me.biInsTA.BarName = "biInsTA"
        Me.biInsTA.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biInsTA.ID = "BarItem"
        Me.biInsTA.Image = CType(resources.GetObject("biInsTA.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biInsTA.ShowToolTipInPopUp = False
        Me.biInsTA.SizeToFit = True
        Me.biInsTA.Tooltip = "Insertar concepto"
        '
        'biDelTA
        '
        Me.biDelTA.BarName = "biDelTA"
        Me.biDelTA.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelTA.ID = "BarItem"
        Me.biDelTA.Image = CType(resources.GetObject("biDelTA.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelTA.ShowToolTipInPopUp = False
        Me.biDelTA.SizeToFit = True
        Me.biDelTA.Tooltip = "Eliminar concepto"
        '
        'ipTotalesTA
        '
        Me.ipTotalesTA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipTotalesTA.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipTotalesTA.Items.Add(Me.InputGroupHeader5)
        Me.ipTotalesTA.Items.Add(Me.lblSubtotalTA)
        Me.ipTotalesTA.Items.Add(Me.txtSubtotalTA)
        Me.ipTotalesTA.Items.Add(Me.lblIvaTA)
        Me.ipTotalesTA.Items.Add(Me.txtIvaTA)
        Me.ipTotalesTA.Items.Add(Me.lblServTA)
        Me.ipTotalesTA.Items.Add(Me.txtServTA)
        Me.ipTotalesTA.Items.Add(Me.lblIshTA)
        Me.ipTotalesTA.Items.Add(Me.txtIshTA)
        Me.ipTotalesTA.Items.Add(Me.lblMgmtFeeTA)
        Me.ipTotalesTA.Items.Add(Me.txtMgmtFeeTA)
        Me.ipTotalesTA.Items.Add(Me.InputSeparator6)
        Me.ipTotalesTA.Items.Add(Me.lblGranTotalTA)
        Me.ipTotalesTA.Items.Add(Me.txtGranTotalTA)
        Me.ipTotalesTA.Location = New System.Drawing.Point(0, 0)
        Me.ipTotalesTA.Name = "ipTotalesTA"
        Me.ipTotalesTA.Size = New System.Drawing.Size(1006, 266)
        Me.ipTotalesTA.TabIndex = 4
        Me.ipTotalesTA.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
        '
        'InputGroupHeader5
        '
        Me.InputGroupHeader5.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.InputGroupHeader5.ForeColor = System.Drawing.Color.White
        Me.InputGroupHeader5.Name = "InputGroupHeader5"
        Me.InputGroupHeader5.Text = "TOTALES POR TIPO DE SERVICIO"
        '
        'lblSubtotalTA
        '
        Me.lblSubtotalTA.Name = "lblSubtotalTA"
        Me.lblSubtotalTA.Text = "SUBTOTAL:"
        Me.lblSubtotalTA.Width = 150
        '
        'txtSubtotalTA
        '
        Me.txtSubtotalTA.Name = "txtSubtotalTA"
        Me.txtSubtotalTA.Text = "0.00"
        Me.txtSubtotalTA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIvaTA
        '
        Me.lblIvaTA.Name = "lblIvaTA"
        Me.lblIvaTA.Text = "IVA:"
        Me.lblIvaTA.Width = 150
        '
        'txtIvaTA
        '
        Me.txtIvaTA.Name = "txtIvaTA"
        Me.txtIvaTA.Text = "0.00"
        Me.txtIvaTA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblServTA
        '
        Me.lblServTA.Name = "lblServTA"
        Me.lblServTA.Text = "SERVICIO:"
        Me.lblServTA.Width = 150
        '
        'txtServTA
        '
        Me.txtServTA.Name = "txtServTA"
        Me.txtServTA.Text = "0.00"
        Me.txtServTA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIshTA
        '
        Me.lblIshTA.Name = "lblIshTA"
        Me.lblIshTA.Text = "ISH:"
        Me.lblIshTA.Width = 150
        '
        'txtIshTA
        '
        Me.txtIshTA.Name = "txtIshTA"
        Me.txtIshTA.Text = "0.00"
        Me.txtIshTA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMgmtFeeTA
        '
        Me.lblMgmtFeeTA.Name = "lblMgmtFeeTA"
        Me.lblMgmtFeeTA.Text = "MANAGEMENT FEE:"
        Me.lblMgmtFeeTA.Width = 150
        '
        'txtMgmtFeeTA
        '
        Me.txtMgmtFeeTA.Name = "txtMgmtFeeTA"
        Me.txtMgmtFeeTA.Text = "0.00"
        Me.txtMgmtFeeTA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'InputSeparator6
        '
        Me.InputSeparator6.Name = "InputSeparator6"
        '
        'lblGranTotalTA
        '
        Me.lblGranTotalTA.Name = "lblGranTotalTA"
        Me.lblGranTotalTA.Text = "GRAN TOTAL:"
        Me.lblGranTotalTA.Width = 150
        '
        'txtGranTotalTA
        '
        Me.txtGranTotalTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGranTotalTA.Name = "txtGranTotalTA"
        Me.txtGranTotalTA.Text = "0.00"
        Me.txtGranTotalTA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tabCierre
        '
        Me.tabCierre.Controls.Add(Me.tpDatosGenerales)
        Me.tabCierre.Controls.Add(Me.tpHospedaje)
        Me.tabCierre.Controls.Add(Me.tpAlimentos)
        Me.tabCierre.Controls.Add(Me.tpSesion)
        Me.tabCierre.Controls.Add(Me.tpAudioVideo)
        Me.tabCierre.Controls.Add(Me.tpTranspTerrestre)
        Me.tabCierre.Controls.Add(Me.tpTranspAerea)
        Me.tabCierre.Controls.Add(Me.tpOtros)
        Me.tabCierre.Controls.Add(Me.tpExtras)
        Me.tabCierre.Controls.Add(Me.tpObservaciones)
        Me.tabCierre.Controls.Add(Me.tpCierre)
        Me.tabCierre.Controls.Add(Me.tpEstadoResultados)
        Me.tabCierre.Controls.Add(Me.tpSoportes)
        Me.tabCierre.Controls.Add(Me.tpBitacora)
        Me.tabCierre.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabCierre.Location = New System.Drawing.Point(0, 25)
        Me.tabCierre.Name = "tabCierre"
        Me.tabCierre.Size = New System.Drawing.Size(1008, 705)
        Me.tabCierre.TabIndex = 13
        Me.tabCierre.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.tabCierre.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.tabCierre.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'tpDatosGenerales
        '
        Me.tpDatosGenerales.Controls.Add(Me.ipDatosGenerales)
        Me.tpDatosGenerales.Location = New System.Drawing.Point(1, 25)
        Me.tpDatosGenerales.Name = "tpDatosGenerales"
        Me.tpDatosGenerales.Size = New System.Drawing.Size(1006, 679)
        Me.tpDatosGenerales.TabIndex = 0
        Me.tpDatosGenerales.Text = "Datos Generales"
        '
        'ipDatosGenerales
        '
        Me.ipDatosGenerales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipDatosGenerales.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipDatosGenerales.Items.Add(Me.ighDatosEvento)
        Me.ipDatosGenerales.Items.Add(Me.lblFileEvento)
        Me.ipDatosGenerales.Items.Add(Me.txtFileEvento)
        Me.ipDatosGenerales.Items.Add(Me.lblCancelado)
        Me.ipDatosGenerales.Items.Add(Me.lblNombreEvento)
        Me.ipDatosGenerales.Items.Add(Me.txtNombreEvento)
        Me.ipDatosGenerales.Items.Add(Me.lblTratamiento)
        Me.ipDatosGenerales.Items.Add(Me.txtTratamiento)
        Me.ipDatosGenerales.Items.Add(Me.lblCliente)
        Me.ipDatosGenerales.Items.Add(Me.txtCliente)
        Me.ipDatosGenerales.Items.Add(Me.lblSubCliente)
        Me.ipDatosGenerales.Items.Add(Me.txtSubCliente)
        Me.ipDatosGenerales.Items.Add(Me.lblTipoEvento)
        Me.ipDatosGenerales.Items.Add(Me.txtTipoEvento)
        Me.ipDatosGenerales.Items.Add(Me.lblTipoAsistentes)
        Me.ipDatosGenerales.Items.Add(Me.txtTipoAsistentes)
        Me.ipDatosGenerales.Items.Add(Me.lblAsistentes)
        Me.ipDatosGenerales.Items.Add(Me.txtAsistentes)
        Me.ipDatosGenerales.Items.Add(Me.lblConfAsistentes)
        Me.ipDatosGenerales.Items.Add(Me.lblMoneda)
        Me.ipDatosGenerales.Items.Add(Me.txtMoneda)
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
        Me.ipDatosGenerales.Items.Add(Me.ighDatosCotizacion)
        Me.ipDatosGenerales.Items.Add(Me.lblFileCotizacion)
        Me.ipDatosGenerales.Items.Add(Me.txtFileCotizacion)
        Me.ipDatosGenerales.Items.Add(Me.lblInciso)
        Me.ipDatosGenerales.Items.Add(Me.txtInciso)
        Me.ipDatosGenerales.Items.Add(Me.lblDk)
        Me.ipDatosGenerales.Items.Add(Me.txtDk)
        Me.ipDatosGenerales.Items.Add(Me.lblDKGM)
        Me.ipDatosGenerales.Items.Add(Me.txtDKGM)
        Me.ipDatosGenerales.Items.Add(Me.chbHabilitarECOnline)
        Me.ipDatosGenerales.Items.Add(Me.chbCorteEntregado)
        Me.ipDatosGenerales.Items.Add(Me.lblFechaCaptura)
        Me.ipDatosGenerales.Items.Add(Me.dtFechaCaptura)
        Me.ipDatosGenerales.Items.Add(Me.lblTituloAnexo)
        Me.ipDatosGenerales.Items.Add(Me.txtTituloAnexo)
        Me.ipDatosGenerales.Items.Add(Me.lblSubEvento)
        Me.ipDatosGenerales.Items.Add(Me.txtSubEvento)
        Me.ipDatosGenerales.Items.Add(Me.lblSede)
        Me.ipDatosGenerales.Items.Add(Me.txtSede)
        Me.ipDatosGenerales.Items.Add(Me.lblLugar)
        Me.ipDatosGenerales.Items.Add(Me.txtLugar)
        Me.ipDatosGenerales.Items.Add(Me.lblFechaInicia)
        Me.ipDatosGenerales.Items.Add(Me.dtFechaInicia)
        Me.ipDatosGenerales.Items.Add(Me.lblFechaTermina)
        Me.ipDatosGenerales.Items.Add(Me.dtFechaTermina)
        Me.ipDatosGenerales.Items.Add(Me.lblOrdenCompra)
        Me.ipDatosGenerales.Items.Add(Me.txtOrdenCompra)
        Me.ipDatosGenerales.Items.Add(Me.lblPctMFee)
        Me.ipDatosGenerales.Items.Add(Me.txtPctMFee)
        Me.ipDatosGenerales.Items.Add(Me.lblPctServicio)
        Me.ipDatosGenerales.Items.Add(Me.txtPctServicio)
        Me.ipDatosGenerales.Items.Add(Me.lblPctIva)
        Me.ipDatosGenerales.Items.Add(Me.txtPctIva)
        Me.ipDatosGenerales.Items.Add(Me.lblPctIsh)
        Me.ipDatosGenerales.Items.Add(Me.txtPctIsh)
        Me.ipDatosGenerales.Items.Add(Me.lblCerradoPor)
        Me.ipDatosGenerales.Items.Add(Me.txtCerradoPor)
        Me.ipDatosGenerales.Location = New System.Drawing.Point(0, 0)
        Me.ipDatosGenerales.Name = "ipDatosGenerales"
        Me.ipDatosGenerales.Size = New System.Drawing.Size(1006, 679)
        Me.ipDatosGenerales.TabIndex = 2
        '
        'ighDatosEvento
        '
        Me.ighDatosEvento.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighDatosEvento.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ighDatosEvento.ForeColor = System.Drawing.Color.White
        Me.ighDatosEvento.Name = "ighDatosEvento"
        Me.ighDatosEvento.Text = "Datos Evento"
        '
        'lblFileEvento
        '
        Me.lblFileEvento.Name = "lblFileEvento"
        Me.lblFileEvento.Text = "File Evento:"
        Me.lblFileEvento.Width = 150
        '
        'txtFileEvento
        '
        Me.txtFileEvento.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtFileEvento.Enabled = False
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
        'lblNombreEvento
        '
        Me.lblNombreEvento.Name = "lblNombreEvento"
        Me.lblNombreEvento.Text = "Nombre Evento:"
        Me.lblNombreEvento.Width = 150
        '
        'txtNombreEvento
        '
        Me.txtNombreEvento.Enabled = False
        Me.txtNombreEvento.Name = "txtNombreEvento"
        Me.txtNombreEvento.ReadOnly = True
        Me.txtNombreEvento.Width = 500
        '
        'lblTratamiento
        '
        Me.lblTratamiento.Name = "lblTratamiento"
        Me.lblTratamiento.Text = "Tratamiento:"
        Me.lblTratamiento.Width = 150
        '
        'txtTratamiento
        '
        Me.txtTratamiento.Enabled = False
        Me.txtTratamiento.Name = "txtTratamiento"
        Me.txtTratamiento.ReadOnly = True
        '
        'lblCliente
        '
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Text = "Cliente:"
        Me.lblCliente.Width = 150
        '
        'txtCliente
        '
        Me.txtCliente.Enabled = False
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.ReadOnly = True
        Me.txtCliente.Width = 500
        '
        'lblSubCliente
        '
        Me.lblSubCliente.Name = "lblSubCliente"
        Me.lblSubCliente.Text = "Sub-Cliente:"
        Me.lblSubCliente.Width = 150
        '
        'txtSubCliente
        '
        Me.txtSubCliente.Enabled = False
        Me.txtSubCliente.Name = "txtSubCliente"
        Me.txtSubCliente.ReadOnly = True
        Me.txtSubCliente.Width = 500
        '
        'lblTipoEvento
        '
        Me.lblTipoEvento.Name = "lblTipoEvento"
        Me.lblTipoEvento.Text = "Tipo Evento:"
        Me.lblTipoEvento.Width = 150
        '
        'txtTipoEvento
        '
        Me.txtTipoEvento.Enabled = False
        Me.txtTipoEvento.Name = "txtTipoEvento"
        Me.txtTipoEvento.ReadOnly = True
        Me.txtTipoEvento.Width = 300
        '
        'lblTipoAsistentes
        '
        Me.lblTipoAsistentes.Name = "lblTipoAsistentes"
        Me.lblTipoAsistentes.Text = "Tipo Asistentes:"
        Me.lblTipoAsistentes.Width = 150
        '
        'txtTipoAsistentes
        '
        Me.txtTipoAsistentes.Enabled = False
        Me.txtTipoAsistentes.Name = "txtTipoAsistentes"
        Me.txtTipoAsistentes.ReadOnly = True
        Me.txtTipoAsistentes.Width = 300
        '
        'lblAsistentes
        '
        Me.lblAsistentes.Name = "lblAsistentes"
        Me.lblAsistentes.Text = "No. Asistentes:"
        Me.lblAsistentes.Width = 150
        '
        'txtAsistentes
        '
        Me.txtAsistentes.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtAsistentes.Name = "txtAsistentes"
        '
        'lblConfAsistentes
        '
        Me.lblConfAsistentes.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblConfAsistentes.ForeColor = System.Drawing.Color.Red
        Me.lblConfAsistentes.Name = "lblConfAsistentes"
        Me.lblConfAsistentes.Text = "*Confirmar asistentes"
        '
        'lblMoneda
        '
        Me.lblMoneda.Name = "lblMoneda"
        Me.lblMoneda.Text = "Moneda:"
        Me.lblMoneda.Width = 150
        '
        'txtMoneda
        '
        Me.txtMoneda.Enabled = False
        Me.txtMoneda.Name = "txtMoneda"
        Me.txtMoneda.ReadOnly = True
        Me.txtMoneda.Width = 300
        '
        'lblMultiMoneda
        '
        Me.lblMultiMoneda.Name = "lblMultiMoneda"
        Me.lblMultiMoneda.Text = "Multi-Moneda:"
        Me.lblMultiMoneda.Width = 150
        '
        'chbMultiMoneda
        '
        Me.chbMultiMoneda.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbMultiMoneda.Enabled = False
        Me.chbMultiMoneda.Name = "chbMultiMoneda"
        Me.chbMultiMoneda.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'lblServTerrestres
        '
        Me.lblServTerrestres.Name = "lblServTerrestres"
        Me.lblServTerrestres.Text = "Servicios Terrestres:"
        Me.lblServTerrestres.Width = 150
        '
        'chbServTerrestres
        '
        Me.chbServTerrestres.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbServTerrestres.Enabled = False
        Me.chbServTerrestres.Name = "chbServTerrestres"
        Me.chbServTerrestres.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'lblServAereos
        '
        Me.lblServAereos.Name = "lblServAereos"
        Me.lblServAereos.Text = "Servicios Aéreos:"
        Me.lblServAereos.Width = 150
        '
        'chbServAereos
        '
        Me.chbServAereos.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbServAereos.Enabled = False
        Me.chbServAereos.Name = "chbServAereos"
        Me.chbServAereos.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'lblPreRegistro
        '
        Me.lblPreRegistro.Name = "lblPreRegistro"
        Me.lblPreRegistro.Text = "Pre-Registro Web:"
        Me.lblPreRegistro.Width = 150
        '
        'chbPreRegistro
        '
        Me.chbPreRegistro.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbPreRegistro.Enabled = False
        Me.chbPreRegistro.Name = "chbPreRegistro"
        Me.chbPreRegistro.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'lblRegistroSitio
        '
        Me.lblRegistroSitio.Name = "lblRegistroSitio"
        Me.lblRegistroSitio.Text = "Registro en Sitio:"
        Me.lblRegistroSitio.Width = 150
        '
        'chbRegistroSitio
        '
        Me.chbRegistroSitio.Enabled = False
        Me.chbRegistroSitio.Name = "chbRegistroSitio"
        Me.chbRegistroSitio.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'ighDatosCotizacion
        '
        Me.ighDatosCotizacion.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighDatosCotizacion.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ighDatosCotizacion.ForeColor = System.Drawing.Color.White
        Me.ighDatosCotizacion.Name = "ighDatosCotizacion"
        Me.ighDatosCotizacion.Text = "Datos Cierre"
        '
        'lblFileCotizacion
        '
        Me.lblFileCotizacion.Name = "lblFileCotizacion"
        Me.lblFileCotizacion.Text = "File Cotización:"
        Me.lblFileCotizacion.Width = 150
        '
        'txtFileCotizacion
        '
        Me.txtFileCotizacion.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtFileCotizacion.Enabled = False
        Me.txtFileCotizacion.Name = "txtFileCotizacion"
        Me.txtFileCotizacion.ReadOnly = True
        '
        'lblInciso
        '
        Me.lblInciso.Name = "lblInciso"
        Me.lblInciso.Text = "Inciso:"
        '
        'txtInciso
        '
        Me.txtInciso.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtInciso.Enabled = False
        Me.txtInciso.Name = "txtInciso"
        Me.txtInciso.ReadOnly = True
        '
        'lblDk
        '
        Me.lblDk.Name = "lblDk"
        Me.lblDk.Text = "DK:"
        '
        'txtDk
        '
        Me.txtDk.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtDk.Enabled = False
        Me.txtDk.Name = "txtDk"
        Me.txtDk.ReadOnly = True
        '
        'lblDKGM
        '
        Me.lblDKGM.Name = "lblDKGM"
        Me.lblDKGM.Text = "DK GM:"
        '
        'txtDKGM
        '
        Me.txtDKGM.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtDKGM.Enabled = False
        Me.txtDKGM.Name = "txtDKGM"
        Me.txtDKGM.Width = 85
        '
        'chbHabilitarECOnline
        '
        Me.chbHabilitarECOnline.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbHabilitarECOnline.Name = "chbHabilitarECOnline"
        Me.chbHabilitarECOnline.Text = "Habilitar en ECOnline"
        '
        'chbCorteEntregado
        '
        Me.chbCorteEntregado.Name = "chbCorteEntregado"
        Me.chbCorteEntregado.Text = "Corte Entregado"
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
        '
        'lblTituloAnexo
        '
        Me.lblTituloAnexo.Name = "lblTituloAnexo"
        Me.lblTituloAnexo.Text = "Label"
        Me.lblTituloAnexo.Width = 150
        '
        'txtTituloAnexo
        '
        Me.txtTituloAnexo.Name = "txtTituloAnexo"
        Me.txtTituloAnexo.Width = 500
        '
        'lblSubEvento
        '
        Me.lblSubEvento.Name = "lblSubEvento"
        Me.lblSubEvento.Text = "Sub-Evento:"
        Me.lblSubEvento.Width = 150
        '
        'txtSubEvento
        '
        Me.txtSubEvento.Enabled = False
        Me.txtSubEvento.Name = "txtSubEvento"
        Me.txtSubEvento.ReadOnly = True
        Me.txtSubEvento.Width = 500
        '
        'lblSede
        '
        Me.lblSede.Name = "lblSede"
        Me.lblSede.Text = "Sede:"
        Me.lblSede.Width = 150
        '
        'txtSede
        '
        Me.txtSede.Enabled = False
        Me.txtSede.Name = "txtSede"
        Me.txtSede.ReadOnly = True
        Me.txtSede.Width = 500
        '
        'lblLugar
        '
        Me.lblLugar.Name = "lblLugar"
        Me.lblLugar.Text = "Lugar:"
        Me.lblLugar.Width = 150
        '
        'txtLugar
        '
        Me.txtLugar.Enabled = False
        Me.txtLugar.Name = "txtLugar"
        Me.txtLugar.ReadOnly = True
        Me.txtLugar.Width = 500
        '
        'lblFechaInicia
        '
        Me.lblFechaInicia.Name = "lblFechaInicia"
        Me.lblFechaInicia.Text = "Fecha Inicia:"
        Me.lblFechaInicia.Width = 150
        '
        'dtFechaInicia
        '
        Me.dtFechaInicia.Enabled = False
        Me.dtFechaInicia.Name = "dtFechaInicia"
        Me.dtFechaInicia.ReadOnly = True
        '
        'lblFechaTermina
        '
        Me.lblFechaTermina.Name = "lblFechaTermina"
        Me.lblFechaTermina.Text = "Fecha Termina:"
        Me.lblFechaTermina.Width = 150
        '
        'dtFechaTermina
        '
        Me.dtFechaTermina.Enabled = False
        Me.dtFechaTermina.Name = "dtFechaTermina"
        Me.dtFechaTermina.ReadOnly = True
        '
        'lblOrdenCompra
        '
        Me.lblOrdenCompra.Name = "lblOrdenCompra"
        Me.lblOrdenCompra.Text = "Orden de Compra:"
        Me.lblOrdenCompra.Width = 150
        '
        'txtOrdenCompra
        '
        Me.txtOrdenCompra.Name = "txtOrdenCompra"
        Me.txtOrdenCompra.Width = 150
        '
        'lblPctMFee
        '
        Me.lblPctMFee.Name = "lblPctMFee"
        Me.lblPctMFee.Text = "% Management Fee:"
        Me.lblPctMFee.Width = 150
        '
        'txtPctMFee
        '
        Me.txtPctMFee.Enabled = False
        Me.txtPctMFee.Name = "txtPctMFee"
        Me.txtPctMFee.ReadOnly = True
        '
        'lblPctServicio
        '
        Me.lblPctServicio.Name = "lblPctServicio"
        Me.lblPctServicio.Text = "% Servicio:"
        Me.lblPctServicio.Width = 150
        '
        'txtPctServicio
        '
        Me.txtPctServicio.Enabled = False
        Me.txtPctServicio.Name = "txtPctServicio"
        Me.txtPctServicio.ReadOnly = True
        '
        'lblPctIva
        '
        Me.lblPctIva.Name = "lblPctIva"
        Me.lblPctIva.Text = "% I.V.A.:"
        Me.lblPctIva.Width = 150
        '
        'txtPctIva
        '
        Me.txtPctIva.Enabled = False
        Me.txtPctIva.Name = "txtPctIva"
        Me.txtPctIva.ReadOnly = True
        '
        'lblPctIsh
        '
        Me.lblPctIsh.Name = "lblPctIsh"
        Me.lblPctIsh.Text = "% I.S.H.:"
        Me.lblPctIsh.Width = 150
        '
        'txtPctIsh
        '
        Me.txtPctIsh.Enabled = False
        Me.txtPctIsh.Name = "txtPctIsh"
        Me.txtPctIsh.ReadOnly = True
        '
        'lblCerradoPor
        '
        Me.lblCerradoPor.Name = "lblCerradoPor"
        Me.lblCerradoPor.Text = "Cerrado Por:"
        Me.lblCerradoPor.Width = 150
        '
        'txtCerradoPor
        '
        Me.txtCerradoPor.Enabled = False
        Me.txtCerradoPor.Name = "txtCerradoPor"
        Me.txtCerradoPor.ReadOnly = True
        Me.txtCerradoPor.Width = 340
        '
        'tpHospedaje
        '
        Me.tpHospedaje.CaptionText = "Hospedaje"
        Me.tpHospedaje.Controls.Add(Me.scHospedaje)
        Me.tpHospedaje.Location = New System.Drawing.Point(1, 25)
        Me.tpHospedaje.Name = "tpHospedaje"
        Me.tpHospedaje.Size = New System.Drawing.Size(1006, 679)
        Me.tpHospedaje.TabIndex = 1
        Me.tpHospedaje.Text = "Hospedaje"
        '
        'scHospedaje
        '
        Me.scHospedaje.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scHospedaje.Location = New System.Drawing.Point(0, 0)
        Me.scHospedaje.Name = "scHospedaje"
        Me.scHospedaje.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scHospedaje.Panel1
        '
        Me.scHospedaje.Panel1.Controls.Add(Me.fgHosp)
        Me.scHospedaje.Panel1.Controls.Add(Me.tbHospedaje)
        '
        'scHospedaje.Panel2
        '
        Me.scHospedaje.Panel2.Controls.Add(Me.ipTotalesHosp)
        Me.scHospedaje.Size = New System.Drawing.Size(1006, 679)
        Me.scHospedaje.SplitterDistance = 409
        Me.scHospedaje.TabIndex = 0
        '
        'fgHosp
        '
        Me.fgHosp.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgHosp.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgHosp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgHosp.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgHosp.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgHosp.Location = New System.Drawing.Point(0, 25)
        Me.fgHosp.Name = "fgHosp"
        Me.fgHosp.Rows.DefaultSize = 20
        Me.fgHosp.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgHosp.Size = New System.Drawing.Size(1006, 384)
        Me.fgHosp.StyleInfo = resources.GetString("fgHosp.StyleInfo")
        Me.fgHosp.TabIndex = 18
        Me.fgHosp.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbHospedaje
        '
        Me.tbHospedaje.BackColor = System.Drawing.Color.Transparent
        Me.tbHospedaje.Bar.BarName = ""
        Me.tbHospedaje.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddHosp, Me.biInsHosp, Me.biDelHosp})
        Me.tbHospedaje.Bar.Manager = Nothing
        Me.tbHospedaje.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbHospedaje.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbHospedaje.Location = New System.Drawing.Point(0, 0)
        Me.tbHospedaje.Name = "tbHospedaje"
        Me.tbHospedaje.Size = New System.Drawing.Size(1006, 25)
        Me.tbHospedaje.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007Outlook
        Me.tbHospedaje.TabIndex = 21
        Me.tbHospedaje.Text = "XpToolBar1"
        '
        'biAddHosp
        '
        Me.biAddHosp.BarName = "biAddHosp"
        Me.biAddHosp.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddHosp.ID = "BarItem"
        Me.biAddHosp.Image = CType(resources.GetObject("biAddHosp.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddHosp.ShowToolTipInPopUp = False
        Me.biAddHosp.SizeToFit = True
        Me.biAddHosp.Tooltip = "Agregar concepto"
        '
        'biInsHosp
        '
        Me.biInsHosp.BarName = "biInsHosp"
        Me.biInsHosp.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biInsHosp.ID = "BarItem"
        Me.biInsHosp.Image = CType(resources.GetObject("biInsHosp.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biInsHosp.ShowToolTipInPopUp = False
        Me.biInsHosp.SizeToFit = True
        Me.biInsHosp.Tooltip = "Insertar concepto"
        '
        'biDelHosp
        '
        Me.biDelHosp.BarName = "biDelHosp"
        Me.biDelHosp.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelHosp.ID = "BarItem"
        Me.biDelHosp.Image = CType(resources.GetObject("biDelHosp.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelHosp.ShowToolTipInPopUp = False
        Me.biDelHosp.SizeToFit = True
        Me.biDelHosp.Tooltip = "Eliminar concepto"
        '
        'ipTotalesHosp
        '
        Me.ipTotalesHosp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipTotalesHosp.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipTotalesHosp.Items.Add(Me.ighTotales)
        Me.ipTotalesHosp.Items.Add(Me.lblSubtotalHosp)
        Me.ipTotalesHosp.Items.Add(Me.txtSubtotalHosp)
        Me.ipTotalesHosp.Items.Add(Me.lblIvaHosp)
        Me.ipTotalesHosp.Items.Add(Me.txtIvaHosp)
        Me.ipTotalesHosp.Items.Add(Me.lblServHosp)
        Me.ipTotalesHosp.Items.Add(Me.txtServHosp)
        Me.ipTotalesHosp.Items.Add(Me.lblIshHosp)
        Me.ipTotalesHosp.Items.Add(Me.txtIshHosp)
        Me.ipTotalesHosp.Items.Add(Me.lblMgmtFeeHosp)
        Me.ipTotalesHosp.Items.Add(Me.txtMgmtFeeHosp)
        Me.ipTotalesHosp.Items.Add(Me.InputSeparator1)
        Me.ipTotalesHosp.Items.Add(Me.lblGranTotalHosp)
        Me.ipTotalesHosp.Items.Add(Me.txtGranTotalHosp)
        Me.ipTotalesHosp.Location = New System.Drawing.Point(0, 0)
        Me.ipTotalesHosp.Name = "ipTotalesHosp"
        Me.ipTotalesHosp.Size = New System.Drawing.Size(1006, 266)
        Me.ipTotalesHosp.TabIndex = 2
        Me.ipTotalesHosp.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
        '
        'ighTotales
        '
        Me.ighTotales.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighTotales.ForeColor = System.Drawing.Color.White
        Me.ighTotales.Name = "ighTotales"
        Me.ighTotales.Text = "TOTALES POR TIPO DE SERVICIO"
        '
        'lblSubtotalHosp
        '
        Me.lblSubtotalHosp.Name = "lblSubtotalHosp"
        Me.lblSubtotalHosp.Text = "SUBTOTAL:"
        Me.lblSubtotalHosp.Width = 150
        '
        'txtSubtotalHosp
        '
        Me.txtSubtotalHosp.Name = "txtSubtotalHosp"
        Me.txtSubtotalHosp.Text = "0.00"
        Me.txtSubtotalHosp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIvaHosp
        '
        Me.lblIvaHosp.Name = "lblIvaHosp"
        Me.lblIvaHosp.Text = "IVA:"
        Me.lblIvaHosp.Width = 150
        '
        'txtIvaHosp
        '
        Me.txtIvaHosp.Name = "txtIvaHosp"
        Me.txtIvaHosp.Text = "0.00"
        Me.txtIvaHosp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblServHosp
        '
        Me.lblServHosp.Name = "lblServHosp"
        Me.lblServHosp.Text = "SERVICIO:"
        Me.lblServHosp.Width = 150
        '
        'txtServHosp
        '
        Me.txtServHosp.Name = "txtServHosp"
        Me.txtServHosp.Text = "0.00"
        Me.txtServHosp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIshHosp
        '
        Me.lblIshHosp.Name = "lblIshHosp"
        Me.lblIshHosp.Text = "ISH:"
        Me.lblIshHosp.Width = 150
        '
        'txtIshHosp
        '
        Me.txtIshHosp.Name = "txtIshHosp"
        Me.txtIshHosp.Text = "0.00"
        Me.txtIshHosp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMgmtFeeHosp
        '
        Me.lblMgmtFeeHosp.Name = "lblMgmtFeeHosp"
        Me.lblMgmtFeeHosp.Text = "MANAGEMENT FEE:"
        Me.lblMgmtFeeHosp.Width = 150
        '
        'txtMgmtFeeHosp
        '
        Me.txtMgmtFeeHosp.Name = "txtMgmtFeeHosp"
        Me.txtMgmtFeeHosp.Text = "0.00"
        Me.txtMgmtFeeHosp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        '
        'lblGranTotalHosp
        '
        Me.lblGranTotalHosp.Name = "lblGranTotalHosp"
        Me.lblGranTotalHosp.Text = "GRAN TOTAL:"
        Me.lblGranTotalHosp.Width = 150
        '
        'txtGranTotalHosp
        '
        Me.txtGranTotalHosp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGranTotalHosp.Name = "txtGranTotalHosp"
        Me.txtGranTotalHosp.Text = "0.00"
        Me.txtGranTotalHosp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tpAlimentos
        '
        Me.tpAlimentos.Controls.Add(Me.scAlimentos)
        Me.tpAlimentos.Location = New System.Drawing.Point(1, 25)
        Me.tpAlimentos.Name = "tpAlimentos"
        Me.tpAlimentos.Size = New System.Drawing.Size(1006, 679)
        Me.tpAlimentos.TabIndex = 4
        Me.tpAlimentos.Text = "Alimentos"
        '
        'scAlimentos
        '
        Me.scAlimentos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scAlimentos.Location = New System.Drawing.Point(0, 0)
        Me.scAlimentos.Name = "scAlimentos"
        Me.scAlimentos.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scAlimentos.Panel1
        '
        Me.scAlimentos.Panel1.Controls.Add(Me.fgAlim)
        Me.scAlimentos.Panel1.Controls.Add(Me.tbAlimentos)
        '
        'scAlimentos.Panel2
        '
        Me.scAlimentos.Panel2.Controls.Add(Me.ipTotalesAlim)
        Me.scAlimentos.Size = New System.Drawing.Size(1006, 679)
        Me.scAlimentos.SplitterDistance = 409
        Me.scAlimentos.TabIndex = 1
        '
        'fgAlim
        '
        Me.fgAlim.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgAlim.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgAlim.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgAlim.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgAlim.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgAlim.Location = New System.Drawing.Point(0, 25)
        Me.fgAlim.Name = "fgAlim"
        Me.fgAlim.Rows.DefaultSize = 20
        Me.fgAlim.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgAlim.Size = New System.Drawing.Size(1006, 384)
        Me.fgAlim.StyleInfo = resources.GetString("fgAlim.StyleInfo")
        Me.fgAlim.TabIndex = 18
        Me.fgAlim.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbAlimentos
        '
        Me.tbAlimentos.BackColor = System.Drawing.Color.Transparent
        Me.tbAlimentos.Bar.BarName = ""
        Me.tbAlimentos.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddAlim, Me.biInsAlim, Me.biDelAlim})
        Me.tbAlimentos.Bar.Manager = Nothing
        Me.tbAlimentos.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbAlimentos.Location = New System.Drawing.Point(0, 0)
        Me.tbAlimentos.Name = "tbAlimentos"
        Me.tbAlimentos.Size = New System.Drawing.Size(1006, 25)
        Me.tbAlimentos.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007Outlook
        Me.tbAlimentos.TabIndex = 20
        Me.tbAlimentos.Text = "XpToolBar1"
        '
        'biAddAlim
        '
        Me.biAddAlim.BarName = "biAddAlim"
        Me.biAddAlim.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddAlim.ID = "BarItem"
        Me.biAddAlim.Image = CType(resources.GetObject("biAddAlim.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddAlim.ShowToolTipInPopUp = False
        Me.biAddAlim.SizeToFit = True
        Me.biAddAlim.Tooltip = "Agregar concepto"
        '
        'biInsAlim
        '
        Me.biInsAlim.BarName = "biInsAlim"
        Me.biInsAlim.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biInsAlim.ID = "BarItem"
        Me.biInsAlim.Image = CType(resources.GetObject("biInsAlim.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biInsAlim.ShowToolTipInPopUp = False
        Me.biInsAlim.SizeToFit = True
        Me.biInsAlim.Tooltip = "Insertat concepto"
        '
        'biDelAlim
        '
        Me.biDelAlim.BarName = "biDelAlim"
        Me.biDelAlim.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelAlim.ID = "BarItem"
        Me.biDelAlim.Image = CType(resources.GetObject("biDelAlim.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelAlim.ShowToolTipInPopUp = False
        Me.biDelAlim.SizeToFit = True
        Me.biDelAlim.Tooltip = "Eliminar concepto"
        '
        'ipTotalesAlim
        '
        Me.ipTotalesAlim.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipTotalesAlim.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipTotalesAlim.Items.Add(Me.InputGroupHeader1)
        Me.ipTotalesAlim.Items.Add(Me.lblSubtotalAlim)
        Me.ipTotalesAlim.Items.Add(Me.txtSubTotalAlim)
        Me.ipTotalesAlim.Items.Add(Me.lblIvaAlim)
        Me.ipTotalesAlim.Items.Add(Me.txtIvaAlim)
        Me.ipTotalesAlim.Items.Add(Me.lblServAlim)
        Me.ipTotalesAlim.Items.Add(Me.txtServAlim)
        Me.ipTotalesAlim.Items.Add(Me.lblIshAlim)
        Me.ipTotalesAlim.Items.Add(Me.txtIshAlim)
        Me.ipTotalesAlim.Items.Add(Me.lblMgmtFeeAlim)
        Me.ipTotalesAlim.Items.Add(Me.txtMgmtFeeAlim)
        Me.ipTotalesAlim.Items.Add(Me.InputSeparator2)
        Me.ipTotalesAlim.Items.Add(Me.lblGranTotalAlim)
        Me.ipTotalesAlim.Items.Add(Me.txtGranTotalAlim)
        Me.ipTotalesAlim.Location = New System.Drawing.Point(0, 0)
        Me.ipTotalesAlim.Name = "ipTotalesAlim"
        Me.ipTotalesAlim.Size = New System.Drawing.Size(1006, 266)
        Me.ipTotalesAlim.TabIndex = 3
        Me.ipTotalesAlim.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.InputGroupHeader1.ForeColor = System.Drawing.Color.White
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "TOTALES POR TIPO DE SERVICIO"
        '
        'lblSubtotalAlim
        '
        Me.lblSubtotalAlim.Name = "lblSubtotalAlim"
        Me.lblSubtotalAlim.Text = "SUBTOTAL:"
        Me.lblSubtotalAlim.Width = 150
        '
        'txtSubTotalAlim
        '
        Me.txtSubTotalAlim.Name = "txtSubTotalAlim"
        Me.txtSubTotalAlim.Text = "0.00"
        Me.txtSubTotalAlim.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIvaAlim
        '
        Me.lblIvaAlim.Name = "lblIvaAlim"
        Me.lblIvaAlim.Text = "IVA:"
        Me.lblIvaAlim.Width = 150
        '
        'txtIvaAlim
        '
        Me.txtIvaAlim.Name = "txtIvaAlim"
        Me.txtIvaAlim.Text = "0.00"
        Me.txtIvaAlim.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblServAlim
        '
        Me.lblServAlim.Name = "lblServAlim"
        Me.lblServAlim.Text = "SERVICIO:"
        Me.lblServAlim.Width = 150
        '
        'txtServAlim
        '
        Me.txtServAlim.Name = "txtServAlim"
        Me.txtServAlim.Text = "0.00"
        Me.txtServAlim.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIshAlim
        '
        Me.lblIshAlim.Name = "lblIshAlim"
        Me.lblIshAlim.Text = "ISH:"
        Me.lblIshAlim.Width = 150
        '
        'txtIshAlim
        '
        Me.txtIshAlim.Name = "txtIshAlim"
        Me.txtIshAlim.Text = "0.00"
        Me.txtIshAlim.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMgmtFeeAlim
        '
        Me.lblMgmtFeeAlim.Name = "lblMgmtFeeAlim"
        Me.lblMgmtFeeAlim.Text = "MANAGEMENT FEE:"
        Me.lblMgmtFeeAlim.Width = 150
        '
        'txtMgmtFeeAlim
        '
        Me.txtMgmtFeeAlim.Name = "txtMgmtFeeAlim"
        Me.txtMgmtFeeAlim.Text = "0.00"
        Me.txtMgmtFeeAlim.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'InputSeparator2
        '
        Me.InputSeparator2.Name = "InputSeparator2"
        '
        'lblGranTotalAlim
        '
        Me.lblGranTotalAlim.Name = "lblGranTotalAlim"
        Me.lblGranTotalAlim.Text = "GRAN TOTAL:"
        Me.lblGranTotalAlim.Width = 150
        '
        'txtGranTotalAlim
        '
        Me.txtGranTotalAlim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGranTotalAlim.Name = "txtGranTotalAlim"
        Me.txtGranTotalAlim.Text = "0.00"
        Me.txtGranTotalAlim.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tpSesion
        '
        Me.tpSesion.Controls.Add(Me.scSesion)
        Me.tpSesion.Location = New System.Drawing.Point(1, 25)
        Me.tpSesion.Name = "tpSesion"
        Me.tpSesion.Size = New System.Drawing.Size(1006, 679)
        Me.tpSesion.TabIndex = 5
        Me.tpSesion.Text = "Sesión"
        '
        'scSesion
        '
        Me.scSesion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scSesion.Location = New System.Drawing.Point(0, 0)
        Me.scSesion.Name = "scSesion"
        Me.scSesion.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scSesion.Panel1
        '
        Me.scSesion.Panel1.Controls.Add(Me.fgSsn)
        Me.scSesion.Panel1.Controls.Add(Me.tbSesion)
        '
        'scSesion.Panel2
        '
        Me.scSesion.Panel2.Controls.Add(Me.ipTotalesSsn)
        Me.scSesion.Size = New System.Drawing.Size(1006, 679)
        Me.scSesion.SplitterDistance = 409
        Me.scSesion.TabIndex = 1
        '
        'fgSsn
        '
        Me.fgSsn.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgSsn.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgSsn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgSsn.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgSsn.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgSsn.Location = New System.Drawing.Point(0, 25)
        Me.fgSsn.Name = "fgSsn"
        Me.fgSsn.Rows.DefaultSize = 20
        Me.fgSsn.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgSsn.Size = New System.Drawing.Size(1006, 384)
        Me.fgSsn.StyleInfo = resources.GetString("fgSsn.StyleInfo")
        Me.fgSsn.TabIndex = 18
        Me.fgSsn.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbSesion
        '
        Me.tbSesion.BackColor = System.Drawing.Color.Transparent
        Me.tbSesion.Bar.BarName = ""
        Me.tbSesion.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddSsn, Me.biInsSsn, Me.biDelSsn})
        Me.tbSesion.Bar.Manager = Nothing
        Me.tbSesion.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbSesion.Location = New System.Drawing.Point(0, 0)
        Me.tbSesion.Name = "tbSesion"
        Me.tbSesion.Size = New System.Drawing.Size(1006, 25)
        Me.tbSesion.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007Outlook
        Me.tbSesion.TabIndex = 20
        Me.tbSesion.Text = "XpToolBar1"
        '
        'biAddSsn
        '
        Me.biAddSsn.BarName = "biAddSsn"
        Me.biAddSsn.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddSsn.ID = "BarItem"
        Me.biAddSsn.Image = CType(resources.GetObject("biAddSsn.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddSsn.ShowToolTipInPopUp = False
        Me.biAddSsn.SizeToFit = True
        Me.biAddSsn.Tooltip = "Agregar concepto"
        '
        'biInsSsn
        '
        Me.biInsSsn.BarName = "biInsSsn"
        Me.biInsSsn.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biInsSsn.ID = "BarItem"
        Me.biInsSsn.Image = CType(resources.GetObject("biInsSsn.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biInsSsn.ShowToolTipInPopUp = False
        Me.biInsSsn.SizeToFit = True
        Me.biInsSsn.Tooltip = "Insertar concepto"
        '
        'biDelSsn
        '
        Me.biDelSsn.BarName = "biDelSsn"
        Me.biDelSsn.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelSsn.ID = "BarItem"
        Me.biDelSsn.Image = CType(resources.GetObject("biDelSsn.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelSsn.ShowToolTipInPopUp = False
        Me.biDelSsn.SizeToFit = True
        Me.biDelSsn.Tooltip = "Eliminar concepto"
        '
        'ipTotalesSsn
        '
        Me.ipTotalesSsn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipTotalesSsn.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipTotalesSsn.Items.Add(Me.InputGroupHeader2)
        Me.ipTotalesSsn.Items.Add(Me.lblSubtotalSsn)
        Me.ipTotalesSsn.Items.Add(Me.txtSubtotalSsn)
        Me.ipTotalesSsn.Items.Add(Me.lblIvaSsn)
        Me.ipTotalesSsn.Items.Add(Me.txtIvaSsn)
        Me.ipTotalesSsn.Items.Add(Me.lblServSsn)
        Me.ipTotalesSsn.Items.Add(Me.txtServSsn)
        Me.ipTotalesSsn.Items.Add(Me.lblIshSsn)
        Me.ipTotalesSsn.Items.Add(Me.txtIshSsn)
        Me.ipTotalesSsn.Items.Add(Me.lblMgmtFeeSsn)
        Me.ipTotalesSsn.Items.Add(Me.txtMgmtFeeSsn)
        Me.ipTotalesSsn.Items.Add(Me.InputSeparator3)
        Me.ipTotalesSsn.Items.Add(Me.lblGranTotalSsn)
        Me.ipTotalesSsn.Items.Add(Me.txtGranTotalSsn)
        Me.ipTotalesSsn.Location = New System.Drawing.Point(0, 0)
        Me.ipTotalesSsn.Name = "ipTotalesSsn"
        Me.ipTotalesSsn.Size = New System.Drawing.Size(1006, 266)
        Me.ipTotalesSsn.TabIndex = 3
        Me.ipTotalesSsn.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
        '
        'InputGroupHeader2
        '
        Me.InputGroupHeader2.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.InputGroupHeader2.ForeColor = System.Drawing.Color.White
        Me.InputGroupHeader2.Name = "InputGroupHeader2"
        Me.InputGroupHeader2.Text = "TOTALES POR TIPO DE SERVICIO"
        '
        'lblSubtotalSsn
        '
        Me.lblSubtotalSsn.Name = "lblSubtotalSsn"
        Me.lblSubtotalSsn.Text = "SUBTOTAL:"
        Me.lblSubtotalSsn.Width = 150
        '
        'txtSubtotalSsn
        '
        Me.txtSubtotalSsn.Name = "txtSubtotalSsn"
        Me.txtSubtotalSsn.Text = "0.00"
        Me.txtSubtotalSsn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIvaSsn
        '
        Me.lblIvaSsn.Name = "lblIvaSsn"
        Me.lblIvaSsn.Text = "IVA:"
        Me.lblIvaSsn.Width = 150
        '
        'txtIvaSsn
        '
        Me.txtIvaSsn.Name = "txtIvaSsn"
        Me.txtIvaSsn.Text = "0.00"
        Me.txtIvaSsn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblServSsn
        '
        Me.lblServSsn.Name = "lblServSsn"
        Me.lblServSsn.Text = "SERVICIO:"
        Me.lblServSsn.Width = 150
        '
        'txtServSsn
        '
        Me.txtServSsn.Name = "txtServSsn"
        Me.txtServSsn.Text = "0.00"
        Me.txtServSsn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIshSsn
        '
        Me.lblIshSsn.Name = "lblIshSsn"
        Me.lblIshSsn.Text = "ISH:"
        Me.lblIshSsn.Width = 150
        '
        'txtIshSsn
        '
        Me.txtIshSsn.Name = "txtIshSsn"
        Me.txtIshSsn.Text = "0.00"
        Me.txtIshSsn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMgmtFeeSsn
        '
        Me.lblMgmtFeeSsn.Name = "lblMgmtFeeSsn"
        Me.lblMgmtFeeSsn.Text = "MANAGEMENT FEE:"
        Me.lblMgmtFeeSsn.Width = 150
        '
        'txtMgmtFeeSsn
        '
        Me.txtMgmtFeeSsn.Name = "txtMgmtFeeSsn"
        Me.txtMgmtFeeSsn.Text = "0.00"
        Me.txtMgmtFeeSsn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'InputSeparator3
        '
        Me.InputSeparator3.Name = "InputSeparator3"
        '
        'lblGranTotalSsn
        '
        Me.lblGranTotalSsn.Name = "lblGranTotalSsn"
        Me.lblGranTotalSsn.Text = "GRAN TOTAL:"
        Me.lblGranTotalSsn.Width = 150
        '
        'txtGranTotalSsn
        '
        Me.txtGranTotalSsn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGranTotalSsn.Name = "txtGranTotalSsn"
        Me.txtGranTotalSsn.Text = "0.00"
        Me.txtGranTotalSsn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tpAudioVideo
        '
        Me.tpAudioVideo.Controls.Add(Me.scAudioVideo)
        Me.tpAudioVideo.Location = New System.Drawing.Point(1, 25)
        Me.tpAudioVideo.Name = "tpAudioVideo"
        Me.tpAudioVideo.Size = New System.Drawing.Size(1006, 679)
        Me.tpAudioVideo.TabIndex = 6
        Me.tpAudioVideo.Text = "Audio / Video"
        '
        'scAudioVideo
        '
        Me.scAudioVideo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scAudioVideo.Location = New System.Drawing.Point(0, 0)
        Me.scAudioVideo.Name = "scAudioVideo"
        Me.scAudioVideo.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scAudioVideo.Panel1
        '
        Me.scAudioVideo.Panel1.Controls.Add(Me.fgAV)
        Me.scAudioVideo.Panel1.Controls.Add(Me.tbAV)
        '
        'scAudioVideo.Panel2
        '
        Me.scAudioVideo.Panel2.Controls.Add(Me.ipTotalesAV)
        Me.scAudioVideo.Size = New System.Drawing.Size(1006, 679)
        Me.scAudioVideo.SplitterDistance = 409
        Me.scAudioVideo.TabIndex = 1
        '
        'fgAV
        '
        Me.fgAV.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgAV.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgAV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgAV.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgAV.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgAV.Location = New System.Drawing.Point(0, 25)
        Me.fgAV.Name = "fgAV"
        Me.fgAV.Rows.DefaultSize = 20
        Me.fgAV.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgAV.Size = New System.Drawing.Size(1006, 384)
        Me.fgAV.StyleInfo = resources.GetString("fgAV.StyleInfo")
        Me.fgAV.TabIndex = 18
        Me.fgAV.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbAV
        '
        Me.tbAV.BackColor = System.Drawing.Color.Transparent
        Me.tbAV.Bar.BarName = ""
        Me.tbAV.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddAV, Me.biInsAV, Me.biDelAV})
        Me.tbAV.Bar.Manager = Nothing
        Me.tbAV.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbAV.Location = New System.Drawing.Point(0, 0)
        Me.tbAV.Name = "tbAV"
        Me.tbAV.Size = New System.Drawing.Size(1006, 25)
        Me.tbAV.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007Outlook
        Me.tbAV.TabIndex = 20
        Me.tbAV.Text = "XpToolBar1"
        '
        'biAddAV
        '
        Me.biAddAV.BarName = "biAddAV"
        Me.biAddAV.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddAV.ID = "BarItem"
        Me.biAddAV.Image = CType(resources.GetObject("biAddAV.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddAV.ShowToolTipInPopUp = False
        Me.biAddAV.SizeToFit = True
        Me.biAddAV.Tooltip = "Agregar concepto"
        '
        'biInsAV
        '
        Me.biInsAV.BarName = "biInsAV"
        Me.biInsAV.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biInsAV.ID = "BarItem"
        Me.biInsAV.Image = CType(resources.GetObject("biInsAV.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biInsAV.ShowToolTipInPopUp = False
        Me.biInsAV.SizeToFit = True
        Me.biInsAV.Tooltip = "Insertar concepto"
        '
        'biDelAV
        '
        Me.biDelAV.BarName = "biDelAV"
        Me.biDelAV.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelAV.ID = "BarItem"
        Me.biDelAV.Image = CType(resources.GetObject("biDelAV.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelAV.ShowToolTipInPopUp = False
        Me.biDelAV.SizeToFit = True
        Me.biDelAV.Tooltip = "Eliminar concepto"
        '
        'ipTotalesAV
        '
        Me.ipTotalesAV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipTotalesAV.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipTotalesAV.Items.Add(Me.InputGroupHeader3)
        Me.ipTotalesAV.Items.Add(Me.lblSubtotalAV)
        Me.ipTotalesAV.Items.Add(Me.txtSubtotalAV)
        Me.ipTotalesAV.Items.Add(Me.lblIvaAV)
        Me.ipTotalesAV.Items.Add(Me.txtIvaAV)
        Me.ipTotalesAV.Items.Add(Me.lblServAV)
        Me.ipTotalesAV.Items.Add(Me.txtServAV)
        Me.ipTotalesAV.Items.Add(Me.lblIshAV)
        Me.ipTotalesAV.Items.Add(Me.txtIshAV)
        Me.ipTotalesAV.Items.Add(Me.lblMgmtFeeAV)
        Me.ipTotalesAV.Items.Add(Me.txtMgmtFeeAV)
        Me.ipTotalesAV.Items.Add(Me.InputSeparator4)
        Me.ipTotalesAV.Items.Add(Me.lblGranTotalAV)
        Me.ipTotalesAV.Items.Add(Me.txtGranTotalAV)
        Me.ipTotalesAV.Location = New System.Drawing.Point(0, 0)
        Me.ipTotalesAV.Name = "ipTotalesAV"
        Me.ipTotalesAV.Size = New System.Drawing.Size(1006, 266)
        Me.ipTotalesAV.TabIndex = 3
        Me.ipTotalesAV.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
        '
        'InputGroupHeader3
        '
        Me.InputGroupHeader3.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.InputGroupHeader3.ForeColor = System.Drawing.Color.White
        Me.InputGroupHeader3.Name = "InputGroupHeader3"
        Me.InputGroupHeader3.Text = "TOTALES POR TIPO DE SERVICIO"
        '
        'lblSubtotalAV
        '
        Me.lblSubtotalAV.Name = "lblSubtotalAV"
        Me.lblSubtotalAV.Text = "SUBTOTAL:"
        Me.lblSubtotalAV.Width = 150
        '
        'txtSubtotalAV
        '
        Me.txtSubtotalAV.Name = "txtSubtotalAV"
        Me.txtSubtotalAV.Text = "0.00"
        Me.txtSubtotalAV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIvaAV
        '
        Me.lblIvaAV.Name = "lblIvaAV"
        Me.lblIvaAV.Text = "IVA:"
        Me.lblIvaAV.Width = 150
        '
        'txtIvaAV
        '
        Me.txtIvaAV.Name = "txtIvaAV"
        Me.txtIvaAV.Text = "0.00"
        Me.txtIvaAV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblServAV
        '
        Me.lblServAV.Name = "lblServAV"
        Me.lblServAV.Text = "SERVICIO:"
        Me.lblServAV.Width = 150
        '
        'txtServAV
        '
        Me.txtServAV.Name = "txtServAV"
        Me.txtServAV.Text = "0.00"
        Me.txtServAV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIshAV
        '
        Me.lblIshAV.Name = "lblIshAV"
        Me.lblIshAV.Text = "ISH:"
        Me.lblIshAV.Width = 150
        '
        'txtIshAV
        '
        Me.txtIshAV.Name = "txtIshAV"
        Me.txtIshAV.Text = "0.00"
        Me.txtIshAV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMgmtFeeAV
        '
        Me.lblMgmtFeeAV.Name = "lblMgmtFeeAV"
        Me.lblMgmtFeeAV.Text = "MANAGEMENT FEE:"
        Me.lblMgmtFeeAV.Width = 150
        '
        'txtMgmtFeeAV
        '
        Me.txtMgmtFeeAV.Name = "txtMgmtFeeAV"
        Me.txtMgmtFeeAV.Text = "0.00"
        Me.txtMgmtFeeAV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'InputSeparator4
        '
        Me.InputSeparator4.Name = "InputSeparator4"
        '
        'lblGranTotalAV
        '
        Me.lblGranTotalAV.Name = "lblGranTotalAV"
        Me.lblGranTotalAV.Text = "GRAN TOTAL:"
        Me.lblGranTotalAV.Width = 150
        '
        'txtGranTotalAV
        '
        Me.txtGranTotalAV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGranTotalAV.Name = "txtGranTotalAV"
        Me.txtGranTotalAV.Text = "0.00"
        Me.txtGranTotalAV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tpTranspTerrestre
        '
        Me.tpTranspTerrestre.Controls.Add(Me.SplitContainer4)
        Me.tpTranspTerrestre.Location = New System.Drawing.Point(1, 25)
        Me.tpTranspTerrestre.Name = "tpTranspTerrestre"
        Me.tpTranspTerrestre.Size = New System.Drawing.Size(1006, 679)
        Me.tpTranspTerrestre.TabIndex = 7
        Me.tpTranspTerrestre.Text = "Transporte Terrestre"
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
        Me.SplitContainer4.Panel1.Controls.Add(Me.fgTT)
        Me.SplitContainer4.Panel1.Controls.Add(Me.tbTT)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.ipTotalesTT)
        Me.SplitContainer4.Size = New System.Drawing.Size(1006, 679)
        Me.SplitContainer4.SplitterDistance = 409
        Me.SplitContainer4.TabIndex = 1
        '
        'fgTT
        '
        Me.fgTT.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgTT.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgTT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgTT.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgTT.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgTT.Location = New System.Drawing.Point(0, 25)
        Me.fgTT.Name = "fgTT"
        Me.fgTT.Rows.DefaultSize = 20
        Me.fgTT.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgTT.Size = New System.Drawing.Size(1006, 384)
        Me.fgTT.StyleInfo = resources.GetString("fgTT.StyleInfo")
        Me.fgTT.TabIndex = 18
        Me.fgTT.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbTT
        '
        Me.tbTT.BackColor = System.Drawing.Color.Transparent
        Me.tbTT.Bar.BarName = ""
        Me.tbTT.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddTT, Me.biInsTT, Me.biDelTT})
        Me.tbTT.Bar.Manager = Nothing
        Me.tbTT.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbTT.Location = New System.Drawing.Point(0, 0)
        Me.tbTT.Name = "tbTT"
        Me.tbTT.Size = New System.Drawing.Size(1006, 25)
        Me.tbTT.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007Outlook
        Me.tbTT.TabIndex = 20
        Me.tbTT.Text = "XpToolBar1"
        '
        'biAddTT
        '
        Me.biAddTT.BarName = "biAddTT"
        Me.biAddTT.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddTT.ID = "BarItem"
        Me.biAddTT.Image = CType(resources.GetObject("biAddTT.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddTT.ShowToolTipInPopUp = False
        Me.biAddTT.SizeToFit = True
        Me.biAddTT.Tooltip = "Agregar concepto"
        '
        'biInsTT
        '
        Me.biInsTT.BarName = "biInsTT"
        Me.biInsTT.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biInsTT.ID = "BarItem"
        Me.biInsTT.Image = CType(resources.GetObject("biInsTT.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biInsTT.ShowToolTipInPopUp = False
        Me.biInsTT.SizeToFit = True
        Me.biInsTT.Tooltip = "Insertar concepto"
        '
        'biDelTT
        '
        Me.biDelTT.BarName = "biDelTT"
        Me.biDelTT.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelTT.ID = "BarItem"
        Me.biDelTT.Image = CType(resources.GetObject("biDelTT.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelTT.ShowToolTipInPopUp = False
        Me.biDelTT.SizeToFit = True
        Me.biDelTT.Tooltip = "Eliminar concepto"
        '
        'ipTotalesTT
        '
        Me.ipTotalesTT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipTotalesTT.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipTotalesTT.Items.Add(Me.InputGroupHeader4)
        Me.ipTotalesTT.Items.Add(Me.lblSubtotalTT)
        Me.ipTotalesTT.Items.Add(Me.txtSubtotalTT)
        Me.ipTotalesTT.Items.Add(Me.lblIvaTT)
        Me.ipTotalesTT.Items.Add(Me.txtIvaTT)
        Me.ipTotalesTT.Items.Add(Me.lblServTT)
        Me.ipTotalesTT.Items.Add(Me.txtServTT)
        Me.ipTotalesTT.Items.Add(Me.lblIshTT)
        Me.ipTotalesTT.Items.Add(Me.txtIshTT)
        Me.ipTotalesTT.Items.Add(Me.lblMgmtFeeTT)
        Me.ipTotalesTT.Items.Add(Me.txtMgmtFeeTT)
        Me.ipTotalesTT.Items.Add(Me.InputSeparator5)
        Me.ipTotalesTT.Items.Add(Me.lblGranTotalTT)
        Me.ipTotalesTT.Items.Add(Me.txtGranTotalTT)
        Me.ipTotalesTT.Location = New System.Drawing.Point(0, 0)
        Me.ipTotalesTT.Name = "ipTotalesTT"
        Me.ipTotalesTT.Size = New System.Drawing.Size(1006, 266)
        Me.ipTotalesTT.TabIndex = 3
        Me.ipTotalesTT.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
        '
        'InputGroupHeader4
        '
        Me.InputGroupHeader4.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.InputGroupHeader4.ForeColor = System.Drawing.Color.White
        Me.InputGroupHeader4.Name = "InputGroupHeader4"
        Me.InputGroupHeader4.Text = "TOTALES POR TIPO DE SERVICIO"
        '
        'lblSubtotalTT
        '
        Me.lblSubtotalTT.Name = "lblSubtotalTT"
        Me.lblSubtotalTT.Text = "SUBTOTAL:"
        Me.lblSubtotalTT.Width = 150
        '
        'txtSubtotalTT
        '
        Me.txtSubtotalTT.Name = "txtSubtotalTT"
        Me.txtSubtotalTT.Text = "0.00"
        Me.txtSubtotalTT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIvaTT
        '
        Me.lblIvaTT.Name = "lblIvaTT"
        Me.lblIvaTT.Text = "IVA:"
        Me.lblIvaTT.Width = 150
        '
        'txtIvaTT
        '
        Me.txtIvaTT.Name = "txtIvaTT"
        Me.txtIvaTT.Text = "0.00"
        Me.txtIvaTT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblServTT
        '
        Me.lblServTT.Name = "lblServTT"
        Me.lblServTT.Text = "SERVICIO:"
        Me.lblServTT.Width = 150
        '
        'txtServTT
        '
        Me.txtServTT.Name = "txtServTT"
        Me.txtServTT.Text = "0.00"
        Me.txtServTT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIshTT
        '
        Me.lblIshTT.Name = "lblIshTT"
        Me.lblIshTT.Text = "ISH:"
        Me.lblIshTT.Width = 150
        '
        'txtIshTT
        '
        Me.txtIshTT.Name = "txtIshTT"
        Me.txtIshTT.Text = "0.00"
        Me.txtIshTT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMgmtFeeTT
        '
        Me.lblMgmtFeeTT.Name = "lblMgmtFeeTT"
        Me.lblMgmtFeeTT.Text = "MANAGEMENT FEE:"
        Me.lblMgmtFeeTT.Width = 150
        '
        'txtMgmtFeeTT
        '
        Me.txtMgmtFeeTT.Name = "txtMgmtFeeTT"
        Me.txtMgmtFeeTT.Text = "0.00"
        Me.txtMgmtFeeTT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'InputSeparator5
        '
        Me.InputSeparator5.Name = "InputSeparator5"
        '
        'lblGranTotalTT
        '
        Me.lblGranTotalTT.Name = "lblGranTotalTT"
        Me.lblGranTotalTT.Text = "GRAN TOTAL:"
        Me.lblGranTotalTT.Width = 150
        '
        'txtGranTotalTT
        '
        Me.txtGranTotalTT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGranTotalTT.Name = "txtGranTotalTT"
        Me.txtGranTotalTT.Text = "0.00"
        Me.txtGranTotalTT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tpOtros
        '
        Me.tpOtros.Controls.Add(Me.SplitContainer6)
        Me.tpOtros.Location = New System.Drawing.Point(1, 25)
        Me.tpOtros.Name = "tpOtros"
        Me.tpOtros.Size = New System.Drawing.Size(1006, 679)
        Me.tpOtros.TabIndex = 9
        Me.tpOtros.Text = "Otro"
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.fgOtr)
        Me.SplitContainer6.Panel1.Controls.Add(Me.tbOtros)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.ipTotalesOtr)
        Me.SplitContainer6.Size = New System.Drawing.Size(1006, 679)
        Me.SplitContainer6.SplitterDistance = 409
        Me.SplitContainer6.TabIndex = 1
        '
        'fgOtr
        '
        Me.fgOtr.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgOtr.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgOtr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgOtr.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgOtr.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgOtr.Location = New System.Drawing.Point(0, 25)
        Me.fgOtr.Name = "fgOtr"
        Me.fgOtr.Rows.DefaultSize = 20
        Me.fgOtr.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgOtr.Size = New System.Drawing.Size(1006, 384)
        Me.fgOtr.StyleInfo = resources.GetString("fgOtr.StyleInfo")
        Me.fgOtr.TabIndex = 18
        Me.fgOtr.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbOtros
        '
        Me.tbOtros.BackColor = System.Drawing.Color.Transparent
        Me.tbOtros.Bar.BarName = ""
        Me.tbOtros.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddOtr, Me.biInsOtr, Me.biDelOtr})
        Me.tbOtros.Bar.Manager = Nothing
        Me.tbOtros.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbOtros.Location = New System.Drawing.Point(0, 0)
        Me.tbOtros.Name = "tbOtros"
        Me.tbOtros.Size = New System.Drawing.Size(1006, 25)
        Me.tbOtros.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007Outlook
        Me.tbOtros.TabIndex = 20
        Me.tbOtros.Text = "XpToolBar1"
        '
        'biAddOtr
        '
        Me.biAddOtr.BarName = "biAddOtr"
        Me.biAddOtr.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddOtr.ID = "BarItem"
        Me.biAddOtr.Image = CType(resources.GetObject("biAddOtr.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddOtr.ShowToolTipInPopUp = False
        Me.biAddOtr.SizeToFit = True
        Me.biAddOtr.Tooltip = "Agregar concepto"
        '
        'biInsOtr
        '
        Me.biInsOtr.BarName = "biInsOtr"
        Me.biInsOtr.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biInsOtr.ID = "BarItem"
        Me.biInsOtr.Image = CType(resources.GetObject("biInsOtr.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biInsOtr.ShowToolTipInPopUp = False
        Me.biInsOtr.SizeToFit = True
        Me.biInsOtr.Tooltip = "Insertar concepto"
        '
        'biDelOtr
        '
        Me.biDelOtr.BarName = "biDelOtr"
        Me.biDelOtr.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelOtr.ID = "BarItem"
        Me.biDelOtr.Image = CType(resources.GetObject("biDelOtr.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelOtr.ShowToolTipInPopUp = False
        Me.biDelOtr.SizeToFit = True
        Me.biDelOtr.Tooltip = "Eliminar concepto"
        '
        'ipTotalesOtr
        '
        Me.ipTotalesOtr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipTotalesOtr.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipTotalesOtr.Items.Add(Me.InputGroupHeader6)
        Me.ipTotalesOtr.Items.Add(Me.lblSubtotalOtr)
        Me.ipTotalesOtr.Items.Add(Me.txtSubtotalOtr)
        Me.ipTotalesOtr.Items.Add(Me.lblIvaOtr)
        Me.ipTotalesOtr.Items.Add(Me.txtIvaOtr)
        Me.ipTotalesOtr.Items.Add(Me.lblServOtr)
        Me.ipTotalesOtr.Items.Add(Me.txtServOtr)
        Me.ipTotalesOtr.Items.Add(Me.lblIshOtr)
        Me.ipTotalesOtr.Items.Add(Me.txtIshOtr)
        Me.ipTotalesOtr.Items.Add(Me.lblMgmtFeeOtr)
        Me.ipTotalesOtr.Items.Add(Me.txtMgmtFeeOtr)
        Me.ipTotalesOtr.Items.Add(Me.InputSeparator7)
        Me.ipTotalesOtr.Items.Add(Me.lblGranTotalOtr)
        Me.ipTotalesOtr.Items.Add(Me.txtGranTotalOtr)
        Me.ipTotalesOtr.Location = New System.Drawing.Point(0, 0)
        Me.ipTotalesOtr.Name = "ipTotalesOtr"
        Me.ipTotalesOtr.Size = New System.Drawing.Size(1006, 266)
        Me.ipTotalesOtr.TabIndex = 5
        Me.ipTotalesOtr.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
        '
        'InputGroupHeader6
        '
        Me.InputGroupHeader6.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.InputGroupHeader6.ForeColor = System.Drawing.Color.White
        Me.InputGroupHeader6.Name = "InputGroupHeader6"
        Me.InputGroupHeader6.Text = "TOTALES POR TIPO DE SERVICIO"
        '
        'lblSubtotalOtr
        '
        Me.lblSubtotalOtr.Name = "lblSubtotalOtr"
        Me.lblSubtotalOtr.Text = "SUBTOTAL:"
        Me.lblSubtotalOtr.Width = 150
        '
        'txtSubtotalOtr
        '
        Me.txtSubtotalOtr.Name = "txtSubtotalOtr"
        Me.txtSubtotalOtr.Text = "0.00"
        Me.txtSubtotalOtr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIvaOtr
        '
        Me.lblIvaOtr.Name = "lblIvaOtr"
        Me.lblIvaOtr.Text = "IVA:"
        Me.lblIvaOtr.Width = 150
        '
        'txtIvaOtr
        '
        Me.txtIvaOtr.Name = "txtIvaOtr"
        Me.txtIvaOtr.Text = "0.00"
        Me.txtIvaOtr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblServOtr
        '
        Me.lblServOtr.Name = "lblServOtr"
        Me.lblServOtr.Text = "SERVICIO:"
        Me.lblServOtr.Width = 150
        '
        'txtServOtr
        '
        Me.txtServOtr.Name = "txtServOtr"
        Me.txtServOtr.Text = "0.00"
        Me.txtServOtr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIshOtr
        '
        Me.lblIshOtr.Name = "lblIshOtr"
        Me.lblIshOtr.Text = "ISH:"
        Me.lblIshOtr.Width = 150
        '
        'txtIshOtr
        '
        Me.txtIshOtr.Name = "txtIshOtr"
        Me.txtIshOtr.Text = "0.00"
        Me.txtIshOtr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMgmtFeeOtr
        '
        Me.lblMgmtFeeOtr.Name = "lblMgmtFeeOtr"
        Me.lblMgmtFeeOtr.Text = "MANAGEMENT FEE:"
        Me.lblMgmtFeeOtr.Width = 150
        '
        'txtMgmtFeeOtr
        '
        Me.txtMgmtFeeOtr.Name = "txtMgmtFeeOtr"
        Me.txtMgmtFeeOtr.Text = "0.00"
        Me.txtMgmtFeeOtr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'InputSeparator7
        '
        Me.InputSeparator7.Name = "InputSeparator7"
        '
        'lblGranTotalOtr
        '
        Me.lblGranTotalOtr.Name = "lblGranTotalOtr"
        Me.lblGranTotalOtr.Text = "GRAN TOTAL:"
        Me.lblGranTotalOtr.Width = 150
        '
        'txtGranTotalOtr
        '
        Me.txtGranTotalOtr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGranTotalOtr.Name = "txtGranTotalOtr"
        Me.txtGranTotalOtr.Text = "0.00"
        Me.txtGranTotalOtr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tpExtras
        '
        Me.tpExtras.Controls.Add(Me.SplitContainer1)
        Me.tpExtras.Location = New System.Drawing.Point(1, 25)
        Me.tpExtras.Name = "tpExtras"
        Me.tpExtras.Size = New System.Drawing.Size(1006, 679)
        Me.tpExtras.TabIndex = 10
        Me.tpExtras.Text = "Extras"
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.fgExt)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tbExtras)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ipTotalesExtras)
        Me.SplitContainer1.Size = New System.Drawing.Size(1006, 679)
        Me.SplitContainer1.SplitterDistance = 347
        Me.SplitContainer1.TabIndex = 20
        '
        'fgExt
        '
        Me.fgExt.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgExt.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgExt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgExt.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgExt.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgExt.Location = New System.Drawing.Point(0, 25)
        Me.fgExt.Name = "fgExt"
        Me.fgExt.Rows.DefaultSize = 20
        Me.fgExt.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgExt.Size = New System.Drawing.Size(1006, 322)
        Me.fgExt.StyleInfo = resources.GetString("fgExt.StyleInfo")
        Me.fgExt.TabIndex = 21
        Me.fgExt.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbExtras
        '
        Me.tbExtras.BackColor = System.Drawing.Color.Transparent
        Me.tbExtras.Bar.BarName = ""
        Me.tbExtras.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddExt, Me.biInsExt, Me.biDelExt})
        Me.tbExtras.Bar.Manager = Nothing
        Me.tbExtras.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbExtras.Location = New System.Drawing.Point(0, 0)
        Me.tbExtras.Name = "tbExtras"
        Me.tbExtras.Size = New System.Drawing.Size(1006, 25)
        Me.tbExtras.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007Outlook
        Me.tbExtras.TabIndex = 22
        Me.tbExtras.Text = "XpToolBar1"
        '
        'biAddExt
        '
        Me.biAddExt.BarName = "biAddExt"
        Me.biAddExt.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddExt.ID = "BarItem"
        Me.biAddExt.Image = CType(resources.GetObject("biAddExt.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddExt.ShowToolTipInPopUp = False
        Me.biAddExt.SizeToFit = True
        Me.biAddExt.Tooltip = "Agregar concepto"
        '
        'biInsExt
        '
        Me.biInsExt.BarName = "biInsExt"
        Me.biInsExt.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biInsExt.ID = "BarItem"
        Me.biInsExt.Image = CType(resources.GetObject("biInsExt.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biInsExt.ShowToolTipInPopUp = False
        Me.biInsExt.SizeToFit = True
        Me.biInsExt.Tooltip = "Insertar concepto"
        '
        'biDelExt
        '
        Me.biDelExt.BarName = "biDelExt"
        Me.biDelExt.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelExt.ID = "BarItem"
        Me.biDelExt.Image = CType(resources.GetObject("biDelExt.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelExt.ShowToolTipInPopUp = False
        Me.biDelExt.SizeToFit = True
        Me.biDelExt.Tooltip = "Eliminar concepto"
        '
        'ipTotalesExtras
        '
        Me.ipTotalesExtras.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipTotalesExtras.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipTotalesExtras.Items.Add(Me.InputGroupHeader7)
        Me.ipTotalesExtras.Items.Add(Me.lblSubtotalExt)
        Me.ipTotalesExtras.Items.Add(Me.txtSubtotalExt)
        Me.ipTotalesExtras.Items.Add(Me.lblIvaExt)
        Me.ipTotalesExtras.Items.Add(Me.txtIvaExt)
        Me.ipTotalesExtras.Items.Add(Me.lblServExt)
        Me.ipTotalesExtras.Items.Add(Me.txtServExt)
        Me.ipTotalesExtras.Items.Add(Me.lblIshExt)
        Me.ipTotalesExtras.Items.Add(Me.txtIshExt)
        Me.ipTotalesExtras.Items.Add(Me.lblMgmtFeeExt)
        Me.ipTotalesExtras.Items.Add(Me.txtMgmtFeeExt)
        Me.ipTotalesExtras.Items.Add(Me.InputSeparator8)
        Me.ipTotalesExtras.Items.Add(Me.lblGranTotalExt)
        Me.ipTotalesExtras.Items.Add(Me.txtGranTotalExt)
        Me.ipTotalesExtras.Location = New System.Drawing.Point(0, 0)
        Me.ipTotalesExtras.Name = "ipTotalesExtras"
        Me.ipTotalesExtras.Size = New System.Drawing.Size(1006, 328)
        Me.ipTotalesExtras.TabIndex = 6
        Me.ipTotalesExtras.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
        '
        'InputGroupHeader7
        '
        Me.InputGroupHeader7.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.InputGroupHeader7.ForeColor = System.Drawing.Color.White
        Me.InputGroupHeader7.Name = "InputGroupHeader7"
        Me.InputGroupHeader7.Text = "TOTALES POR TIPO DE SERVICIO"
        '
        'lblSubtotalExt
        '
        Me.lblSubtotalExt.Name = "lblSubtotalExt"
        Me.lblSubtotalExt.Text = "SUBTOTAL:"
        Me.lblSubtotalExt.Width = 150
        '
        'txtSubtotalExt
        '
        Me.txtSubtotalExt.Name = "txtSubtotalExt"
        Me.txtSubtotalExt.Text = "0.00"
        Me.txtSubtotalExt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIvaExt
        '
        Me.lblIvaExt.Name = "lblIvaExt"
        Me.lblIvaExt.Text = "IVA:"
        Me.lblIvaExt.Width = 150
        '
        'txtIvaExt
        '
        Me.txtIvaExt.Name = "txtIvaExt"
        Me.txtIvaExt.Text = "0.00"
        Me.txtIvaExt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblServExt
        '
        Me.lblServExt.Name = "lblServExt"
        Me.lblServExt.Text = "SERVICIO:"
        Me.lblServExt.Width = 150
        '
        'txtServExt
        '
        Me.txtServExt.Name = "txtServExt"
        Me.txtServExt.Text = "0.00"
        Me.txtServExt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIshExt
        '
        Me.lblIshExt.Name = "lblIshExt"
        Me.lblIshExt.Text = "ISH:"
        Me.lblIshExt.Width = 150
        '
        'txtIshExt
        '
        Me.txtIshExt.Name = "txtIshExt"
        Me.txtIshExt.Text = "0.00"
        Me.txtIshExt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMgmtFeeExt
        '
        Me.lblMgmtFeeExt.Name = "lblMgmtFeeExt"
        Me.lblMgmtFeeExt.Text = "MANAGEMENT FEE:"
        Me.lblMgmtFeeExt.Width = 150
        '
        'txtMgmtFeeExt
        '
        Me.txtMgmtFeeExt.Name = "txtMgmtFeeExt"
        Me.txtMgmtFeeExt.Text = "0.00"
        Me.txtMgmtFeeExt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'InputSeparator8
        '
        Me.InputSeparator8.Name = "InputSeparator8"
        '
        'lblGranTotalExt
        '
        Me.lblGranTotalExt.Name = "lblGranTotalExt"
        Me.lblGranTotalExt.Text = "GRAN TOTAL:"
        Me.lblGranTotalExt.Width = 150
        '
        'txtGranTotalExt
        '
        Me.txtGranTotalExt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGranTotalExt.Name = "txtGranTotalExt"
        Me.txtGranTotalExt.Text = "0.00"
        Me.txtGranTotalExt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tpObservaciones
        '
        Me.tpObservaciones.Controls.Add(Me.c1eObservaciones)
        Me.tpObservaciones.Controls.Add(Me.tstObservaciones)
        Me.tpObservaciones.Controls.Add(Me.tsoObservaciones)
        Me.tpObservaciones.Controls.Add(Me.tssObservaciones)
        Me.tpObservaciones.Location = New System.Drawing.Point(1, 25)
        Me.tpObservaciones.Name = "tpObservaciones"
        Me.tpObservaciones.Size = New System.Drawing.Size(1006, 679)
        Me.tpObservaciones.TabIndex = 11
        Me.tpObservaciones.Text = "Observaciones"
        '
        'c1eObservaciones
        '
        Me.c1eObservaciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c1eObservaciones.Location = New System.Drawing.Point(0, 75)
        Me.c1eObservaciones.MinimumSize = New System.Drawing.Size(315, 200)
        Me.c1eObservaciones.Name = "c1eObservaciones"
        Me.c1eObservaciones.Size = New System.Drawing.Size(1006, 604)
        Me.c1eObservaciones.TabIndex = 6
        Me.c1eObservaciones.Xml = resources.GetString("c1eObservaciones.Xml")
        '
        'tstObservaciones
        '
        Me.tstObservaciones.Editor = Me.c1eObservaciones
        Me.tstObservaciones.Location = New System.Drawing.Point(0, 50)
        Me.tstObservaciones.Name = "tstObservaciones"
        Me.tstObservaciones.Size = New System.Drawing.Size(1006, 25)
        Me.tstObservaciones.TabIndex = 10
        Me.tstObservaciones.Text = "C1EditorToolStripTable1"
        '
        'tsoObservaciones
        '
        Me.tsoObservaciones.Editor = Me.c1eObservaciones
        Me.tsoObservaciones.Location = New System.Drawing.Point(0, 25)
        Me.tsoObservaciones.Name = "tsoObservaciones"
        Me.tsoObservaciones.Size = New System.Drawing.Size(1006, 25)
        Me.tsoObservaciones.TabIndex = 9
        Me.tsoObservaciones.Text = "C1EditorToolStripObjects1"
        '
        'tssObservaciones
        '
        Me.tssObservaciones.Editor = Me.c1eObservaciones
        Me.tssObservaciones.Location = New System.Drawing.Point(0, 0)
        Me.tssObservaciones.Name = "tssObservaciones"
        Me.tssObservaciones.Size = New System.Drawing.Size(1006, 25)
        Me.tssObservaciones.TabIndex = 8
        Me.tssObservaciones.Text = "C1EditorToolStripStyle1"
        '
        'tpCierre
        '
        Me.tpCierre.Controls.Add(Me.fgRep)
        Me.tpCierre.Controls.Add(Me.crvCotizacion)
        Me.tpCierre.Controls.Add(Me.pnlFormatoCierre)
        Me.tpCierre.Location = New System.Drawing.Point(1, 25)
        Me.tpCierre.Name = "tpCierre"
        Me.tpCierre.Size = New System.Drawing.Size(1006, 679)
        Me.tpCierre.TabIndex = 2
        Me.tpCierre.Text = "Cierre"
        '
        'fgRep
        '
        Me.fgRep.AllowEditing = False
        Me.fgRep.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgRep.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgRep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgRep.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgRep.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgRep.Location = New System.Drawing.Point(0, 34)
        Me.fgRep.Name = "fgRep"
        Me.fgRep.Rows.DefaultSize = 20
        Me.fgRep.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgRep.Size = New System.Drawing.Size(1006, 645)
        Me.fgRep.StyleInfo = resources.GetString("fgRep.StyleInfo")
        Me.fgRep.TabIndex = 20
        Me.fgRep.Visible = False
        Me.fgRep.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'crvCotizacion
        '
        Me.crvCotizacion.ActiveViewIndex = -1
        Me.crvCotizacion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.crvCotizacion.CachedPageNumberPerDoc = 10
        Me.crvCotizacion.Cursor = System.Windows.Forms.Cursors.Default
        Me.crvCotizacion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crvCotizacion.Location = New System.Drawing.Point(0, 34)
        Me.crvCotizacion.Name = "crvCotizacion"
        Me.crvCotizacion.Size = New System.Drawing.Size(1006, 645)
        Me.crvCotizacion.TabIndex = 0
        '
        'pnlFormatoCierre
        '
        Me.pnlFormatoCierre.Controls.Add(Me.btnExpExcelCierre)
        Me.pnlFormatoCierre.Controls.Add(Me.rbFormatoExcelCierre)
        Me.pnlFormatoCierre.Controls.Add(Me.rbFormatoEstCierre)
        Me.pnlFormatoCierre.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFormatoCierre.Location = New System.Drawing.Point(0, 0)
        Me.pnlFormatoCierre.Name = "pnlFormatoCierre"
        Me.pnlFormatoCierre.Size = New System.Drawing.Size(1006, 34)
        Me.pnlFormatoCierre.TabIndex = 2
        '
        'btnExpExcelCierre
        '
        Me.btnExpExcelCierre.Location = New System.Drawing.Point(255, 6)
        Me.btnExpExcelCierre.Name = "btnExpExcelCierre"
        Me.btnExpExcelCierre.Size = New System.Drawing.Size(115, 23)
        Me.btnExpExcelCierre.TabIndex = 2
        Me.btnExpExcelCierre.Text = "Exportar a Excel"
        Me.btnExpExcelCierre.UseVisualStyleBackColor = True
        Me.btnExpExcelCierre.Visible = False
        '
        'rbFormatoExcelCierre
        '
        Me.rbFormatoExcelCierre.AutoSize = True
        Me.rbFormatoExcelCierre.Location = New System.Drawing.Point(143, 9)
        Me.rbFormatoExcelCierre.Name = "rbFormatoExcelCierre"
        Me.rbFormatoExcelCierre.Size = New System.Drawing.Size(106, 17)
        Me.rbFormatoExcelCierre.TabIndex = 1
        Me.rbFormatoExcelCierre.Text = "Formato Excel"
        Me.rbFormatoExcelCierre.UseVisualStyleBackColor = True
        '
        'rbFormatoEstCierre
        '
        Me.rbFormatoEstCierre.AutoSize = True
        Me.rbFormatoEstCierre.Checked = True
        Me.rbFormatoEstCierre.Location = New System.Drawing.Point(11, 9)
        Me.rbFormatoEstCierre.Name = "rbFormatoEstCierre"
        Me.rbFormatoEstCierre.Size = New System.Drawing.Size(126, 17)
        Me.rbFormatoEstCierre.TabIndex = 0
        Me.rbFormatoEstCierre.TabStop = True
        Me.rbFormatoEstCierre.Text = "Formato Estandar"
        Me.rbFormatoEstCierre.UseVisualStyleBackColor = True
        '
        'tpEstadoResultados
        '
        Me.tpEstadoResultados.Controls.Add(Me.crvEdoRes)
        Me.tpEstadoResultados.Controls.Add(Me.pnlFormatoEdoRes)
        Me.tpEstadoResultados.Location = New System.Drawing.Point(1, 25)
        Me.tpEstadoResultados.Name = "tpEstadoResultados"
        Me.tpEstadoResultados.Size = New System.Drawing.Size(1006, 679)
        Me.tpEstadoResultados.TabIndex = 12
        Me.tpEstadoResultados.Text = "Estado Resultados"
        '
        'crvEdoRes
        '
        Me.crvEdoRes.ActiveViewIndex = -1
        Me.crvEdoRes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.crvEdoRes.CachedPageNumberPerDoc = 10
        Me.crvEdoRes.Cursor = System.Windows.Forms.Cursors.Default
        Me.crvEdoRes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crvEdoRes.Location = New System.Drawing.Point(0, 34)
        Me.crvEdoRes.Name = "crvEdoRes"
        Me.crvEdoRes.Size = New System.Drawing.Size(1006, 645)
        Me.crvEdoRes.TabIndex = 4
        '
        'pnlFormatoEdoRes
        '
        Me.pnlFormatoEdoRes.Controls.Add(Me.btnExpExcelEdoRes)
        Me.pnlFormatoEdoRes.Controls.Add(Me.rbFormatoExcelEdoRes)
        Me.pnlFormatoEdoRes.Controls.Add(Me.rbFormatoEstEdoRes)
        Me.pnlFormatoEdoRes.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFormatoEdoRes.Location = New System.Drawing.Point(0, 0)
        Me.pnlFormatoEdoRes.Name = "pnlFormatoEdoRes"
        Me.pnlFormatoEdoRes.Size = New System.Drawing.Size(1006, 34)
        Me.pnlFormatoEdoRes.TabIndex = 3
        '
        'btnExpExcelEdoRes
        '
        Me.btnExpExcelEdoRes.Location = New System.Drawing.Point(255, 6)
        Me.btnExpExcelEdoRes.Name = "btnExpExcelEdoRes"
        Me.btnExpExcelEdoRes.Size = New System.Drawing.Size(115, 23)
        Me.btnExpExcelEdoRes.TabIndex = 2
        Me.btnExpExcelEdoRes.Text = "Exportar a Excel"
        Me.btnExpExcelEdoRes.UseVisualStyleBackColor = True
        Me.btnExpExcelEdoRes.Visible = False
        '
        'rbFormatoExcelEdoRes
        '
        Me.rbFormatoExcelEdoRes.AutoSize = True
        Me.rbFormatoExcelEdoRes.Location = New System.Drawing.Point(143, 9)
        Me.rbFormatoExcelEdoRes.Name = "rbFormatoExcelEdoRes"
        Me.rbFormatoExcelEdoRes.Size = New System.Drawing.Size(106, 17)
        Me.rbFormatoExcelEdoRes.TabIndex = 1
        Me.rbFormatoExcelEdoRes.Text = "Formato Excel"
        Me.rbFormatoExcelEdoRes.UseVisualStyleBackColor = True
        '
        'rbFormatoEstEdoRes
        '
        Me.rbFormatoEstEdoRes.AutoSize = True
        Me.rbFormatoEstEdoRes.Checked = True
        Me.rbFormatoEstEdoRes.Location = New System.Drawing.Point(11, 9)
        Me.rbFormatoEstEdoRes.Name = "rbFormatoEstEdoRes"
        Me.rbFormatoEstEdoRes.Size = New System.Drawing.Size(126, 17)
        Me.rbFormatoEstEdoRes.TabIndex = 0
        Me.rbFormatoEstEdoRes.TabStop = True
        Me.rbFormatoEstEdoRes.Text = "Formato Estandar"
        Me.rbFormatoEstEdoRes.UseVisualStyleBackColor = True
        '
        'tpSoportes
        '
        Me.tpSoportes.Controls.Add(Me.SplitContainer2)
        Me.tpSoportes.Controls.Add(Me.tbSoporte)
        Me.tpSoportes.Location = New System.Drawing.Point(1, 25)
        Me.tpSoportes.Name = "tpSoportes"
        Me.tpSoportes.Size = New System.Drawing.Size(1006, 679)
        Me.tpSoportes.TabIndex = 13
        Me.tpSoportes.Text = "Soportes"
        '
        'tbSoporte
        '
        Me.tbSoporte.BackColor = System.Drawing.Color.Transparent
        Me.tbSoporte.Bar.BarName = ""
        Me.tbSoporte.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddSop, Me.biDelSop})
        Me.tbSoporte.Bar.Manager = Nothing
        Me.tbSoporte.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbSoporte.Location = New System.Drawing.Point(0, 0)
        Me.tbSoporte.Name = "tbSoporte"
        Me.tbSoporte.Size = New System.Drawing.Size(1006, 25)
        Me.tbSoporte.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007Outlook
        Me.tbSoporte.TabIndex = 9
        Me.tbSoporte.Text = "XpToolBar1"
        '
        'biAddSop
        '
        Me.biAddSop.BarName = "biAddSop"
        Me.biAddSop.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddSop.ID = "BarItem"
        Me.biAddSop.Image = CType(resources.GetObject("biAddSop.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddSop.ShowToolTipInPopUp = False
        Me.biAddSop.SizeToFit = True
        Me.biAddSop.Tooltip = "Agregar soporte"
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
        'tpBitacora
        '
        Me.tpBitacora.Controls.Add(Me.fgBit)
        Me.tpBitacora.Controls.Add(Me.lblBitacora)
        Me.tpBitacora.Location = New System.Drawing.Point(1, 25)
        Me.tpBitacora.Name = "tpBitacora"
        Me.tpBitacora.Size = New System.Drawing.Size(1006, 679)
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
        Me.fgBit.Size = New System.Drawing.Size(1006, 655)
        Me.fgBit.StyleInfo = resources.GetString("fgBit.StyleInfo")
        Me.fgBit.TabIndex = 20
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
        Me.lblBitacora.TabIndex = 19
        Me.lblBitacora.Text = "Bitácora"
        Me.lblBitacora.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCotizadoPor
        '
        Me.lblCotizadoPor.Name = "lblCotizadoPor"
        Me.lblCotizadoPor.Text = "Cotizado Por:"
        Me.lblCotizadoPor.Width = 150
        '
        'tbModulo
        '
        Me.tbModulo.BackColor = System.Drawing.Color.Transparent
        Me.tbModulo.Bar.BarName = ""
        Me.tbModulo.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo, Me.biImportar, Me.biConsultar, Me.biNueva, Me.biGuardar, Me.biCancelar, Me.biMail, Me.biAuditar, Me.biCerrar})
        Me.tbModulo.Bar.Manager = Nothing
        Me.tbModulo.Bar.SeparatorIndices.AddRange(New Integer() {1, 6, 8})
        Me.tbModulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbModulo.Location = New System.Drawing.Point(0, 0)
        Me.tbModulo.Name = "tbModulo"
        Me.tbModulo.SeparatorIndices.AddRange(New Integer() {1, 6, 1, 8, 1})
        Me.tbModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tbModulo.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007Outlook
        Me.tbModulo.TabIndex = 15
        Me.tbModulo.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "Cierre"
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
        Me.biImportar.Text = "Importar Cotización"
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
        '
        'biMail
        '
        Me.biMail.BarName = "biMail"
        Me.biMail.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biMail.ID = "BarItem"
        Me.biMail.Image = CType(resources.GetObject("biMail.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biMail.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biMail.ShowToolTipInPopUp = False
        Me.biMail.SizeToFit = True
        Me.biMail.Text = "Enviar Email"
        '
        'biAuditar
        '
        Me.biAuditar.BarName = "biAuditar"
        Me.biAuditar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAuditar.ID = "BarItem"
        Me.biAuditar.Image = CType(resources.GetObject("biAuditar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAuditar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biAuditar.ShowToolTipInPopUp = False
        Me.biAuditar.SizeToFit = True
        Me.biAuditar.Text = "Auditar"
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
        Me.SplitContainer2.Size = New System.Drawing.Size(1006, 654)
        Me.SplitContainer2.SplitterDistance = 339
        Me.SplitContainer2.TabIndex = 10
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
        Me.tvSop.Size = New System.Drawing.Size(339, 629)
        Me.tvSop.TabIndex = 2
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
        Me.pdfvcSoporte.Size = New System.Drawing.Size(663, 654)
        Me.pdfvcSoporte.TabIndex = 2
        Me.pdfvcSoporte.Visible = False
        '
        'wbSop
        '
        Me.wbSop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbSop.Location = New System.Drawing.Point(0, 0)
        Me.wbSop.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbSop.Name = "wbSop"
        Me.wbSop.Size = New System.Drawing.Size(663, 654)
        Me.wbSop.TabIndex = 1
        Me.wbSop.Visible = False
        '
        'bgwDSoporte
        '
        Me.bgwDSoporte.WorkerSupportsCancellation = True
        '
        'bgwUSoporte
        '
        Me.bgwUSoporte.WorkerSupportsCancellation = True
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
        'imlSoporte
        '
        Me.imlSoporte.ImageStream = CType(resources.GetObject("imlSoporte.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlSoporte.TransparentColor = System.Drawing.Color.Transparent
        Me.imlSoporte.Images.SetKeyName(0, "File.png")
        Me.imlSoporte.Images.SetKeyName(1, "Truck.png")
        '
        'frmCierreEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.tabCierre)
        Me.Controls.Add(Me.tbModulo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCierreEdit"
        Me.Text = "Cierre"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tpTranspAerea.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.fgTA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ipTotalesTA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabCierre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCierre.ResumeLayout(False)
        Me.tpDatosGenerales.ResumeLayout(False)
        CType(Me.ipDatosGenerales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpHospedaje.ResumeLayout(False)
        Me.scHospedaje.Panel1.ResumeLayout(False)
        Me.scHospedaje.Panel2.ResumeLayout(False)
        CType(Me.scHospedaje, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scHospedaje.ResumeLayout(False)
        CType(Me.fgHosp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ipTotalesHosp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAlimentos.ResumeLayout(False)
        Me.scAlimentos.Panel1.ResumeLayout(False)
        Me.scAlimentos.Panel2.ResumeLayout(False)
        CType(Me.scAlimentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scAlimentos.ResumeLayout(False)
        CType(Me.fgAlim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ipTotalesAlim, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpSesion.ResumeLayout(False)
        Me.scSesion.Panel1.ResumeLayout(False)
        Me.scSesion.Panel2.ResumeLayout(False)
        CType(Me.scSesion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scSesion.ResumeLayout(False)
        CType(Me.fgSsn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ipTotalesSsn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAudioVideo.ResumeLayout(False)
        Me.scAudioVideo.Panel1.ResumeLayout(False)
        Me.scAudioVideo.Panel2.ResumeLayout(False)
        CType(Me.scAudioVideo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scAudioVideo.ResumeLayout(False)
        CType(Me.fgAV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ipTotalesAV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpTranspTerrestre.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.fgTT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ipTotalesTT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOtros.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.fgOtr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ipTotalesOtr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpExtras.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.fgExt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ipTotalesExtras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpObservaciones.ResumeLayout(False)
        Me.tpObservaciones.PerformLayout()
        CType(Me.c1eObservaciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCierre.ResumeLayout(False)
        CType(Me.fgRep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFormatoCierre.ResumeLayout(False)
        Me.pnlFormatoCierre.PerformLayout()
        Me.tpEstadoResultados.ResumeLayout(False)
        Me.pnlFormatoEdoRes.ResumeLayout(False)
        Me.pnlFormatoEdoRes.PerformLayout()
        Me.tpSoportes.ResumeLayout(False)
        Me.tpBitacora.ResumeLayout(False)
        CType(Me.fgBit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.pnlProgress.ResumeLayout(False)
        Me.pnlProgress.PerformLayout()
        CType(Me.pbProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsSoportes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
