Partial Public Class frmRooming
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Class-level Dim makes these fields Private to the form, and each new form instance starts
    ''' all five at 0.
    ''' </summary>
    Dim dblCatId As Double = 0, dblEveId As Double = 0, dblCotId As Double = 0, dblCteId As Double = 0, dblClave As Double = 0
    ''' <summary>
    ''' Starting at "" instead of Nothing means string methods called on it before it is assigned do
    ''' not throw a null reference error.
    ''' </summary>
    Dim strHotel As String = ""
    ''' <summary>
    ''' These are left unassigned, so both hold DateTime.MinValue until set, and any date arithmetic
    ''' on them before then uses that value.
    ''' </summary>
    Dim dtFechaIn, dtFechaOut As DateTime
    ''' <summary>
    ''' New Integer just yields 0, the same as a plain Integer declaration.
    ''' </summary>
    Dim intNoches As New Integer
    Dim strNomHotelAnt As String = ""

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' InitializeComponent must run before any code touches the controls, because they are all
    ''' Nothing until then.
    ''' </summary>
    Public Sub New()
        ' VB requires MyBase.New to be the constructor's first statement, so the Form base is
        ' fully built before InitializeComponent adds child controls to it.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws.
        Try
            ' The container is released only on a managed Dispose call, not from the finalizer.
            ' InitializeComponent here never assigns it, so it stays Nothing unless other code
            ' does.
            If Disposing AndAlso components IsNot Nothing Then
                ' Disposing the container releases every component that was registered in it.
                components.Dispose()
            End If
        Finally
            ' The base Form disposes its child controls, so this call releases the four docked
            ' controls that InitializeComponent adds to Controls.
            MyBase.Dispose(Disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRooming))
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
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
        Me.lblHotel = New C1.Win.C1InputPanel.InputLabel()
        Me.txtHotel = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblFechas = New C1.Win.C1InputPanel.InputLabel()
        Me.txtFechaIni = New C1.Win.C1InputPanel.InputTextBox()
        Me.txtFechaFin = New C1.Win.C1InputPanel.InputTextBox()
        Me.biGuardar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.pnlDatosEvento = New System.Windows.Forms.Panel()
        Me.tbModulo = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biImportar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biConsultar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biNuevo = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.fgRoom = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tbRooming = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.biAddRoom = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biDelRoom = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biImpExl = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biExpExl = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.ofdRooming = New System.Windows.Forms.OpenFileDialog()
        Me.sfdRooming = New System.Windows.Forms.SaveFileDialog()
        CType(Me.ipDatosEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDatosEvento.SuspendLayout()
        CType(Me.fgRoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.ipDatosEvento.Items.Add(Me.lblHotel)
        Me.ipDatosEvento.Items.Add(Me.txtHotel)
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
        Me.lblDK.Break = C1.Win.C1InputPanel.BreakType.Column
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
        Me.lblDKGM.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.lblDKGM.Name = "lblDKGM"
        Me.lblDKGM.Text = "DK GM:"
        '
        'txtDKGM
        '
        Me.txtDKGM.Break = C1.Win.C1InputPanel.BreakType.Group
        Me.txtDKGM.Enabled = False
        Me.txtDKGM.Name = "txtDKGM"
        '
        'lblNombreEvento
        '
        Me.lblNombreEvento.Break = C1.Win.C1InputPanel.BreakType.Column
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
        Me.lblClienteEvento.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.lblClienteEvento.Name = "lblClienteEvento"
        Me.lblClienteEvento.Text = "Cliente:"
        '
        'txtCliente
        '
        Me.txtCliente.Break = C1.Win.C1InputPanel.BreakType.Group
        Me.txtCliente.Enabled = False
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.Width = 300
        '
        'lblSubEvento
        '
        Me.lblSubEvento.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.lblSubEvento.Name = "lblSubEvento"
        Me.lblSubEvento.Text = "Sub-Evento:"
        '
        'txtSubEvento
        '
        Me.txtSubEvento.Enabled = False
        Me.txtSubEvento.Name = "txtSubEvento"
        Me.txtSubEvento.Width = 300
        '
        'lblHotel
        '
        Me.lblHotel.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.lblHotel.Name = "lblHotel"
        Me.lblHotel.Text = "Hotel:"
        '
        'txtHotel
        '
        Me.txtHotel.Break = C1.Win.C1InputPanel.BreakType.Group
        Me.txtHotel.Name = "txtHotel"
        Me.txtHotel.Width = 300
        '
        'lblFechas
        '
        Me.lblFechas.Break = C1.Win.C1InputPanel.BreakType.Column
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
        Me.txtFechaFin.Break = C1.Win.C1InputPanel.BreakType.Group
        Me.txtFechaFin.Enabled = False
        Me.txtFechaFin.Name = "txtFechaFin"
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
        Me.biGuardar.Visible = False
        '
        'pnlDatosEvento
        '
        Me.pnlDatosEvento.Controls.Add(Me.ipDatosEvento)
        Me.pnlDatosEvento.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDatosEvento.Location = New System.Drawing.Point(0, 25)
        Me.pnlDatosEvento.Name = "pnlDatosEvento"
        Me.pnlDatosEvento.Size = New System.Drawing.Size(1008, 91)
        Me.pnlDatosEvento.TabIndex = 24
        '
        'tbModulo
        '
        Me.tbModulo.BackColor = System.Drawing.Color.Transparent
        Me.tbModulo.Bar.BarName = ""
        Me.tbModulo.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo, Me.biImportar, Me.biConsultar, Me.biNuevo, Me.biGuardar, Me.biCerrar})
        Me.tbModulo.Bar.Manager = Nothing
        Me.tbModulo.Bar.SeparatorIndices.AddRange(New Integer() {1, 2})
        Me.tbModulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbModulo.Location = New System.Drawing.Point(0, 0)
        Me.tbModulo.Name = "tbModulo"
        Me.tbModulo.SeparatorIndices.AddRange(New Integer() {1, 2})
        Me.tbModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tbModulo.Style = Syncfusion.Windows.Forms.VisualStyle.Office2010
        Me.tbModulo.TabIndex = 23
        Me.tbModulo.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "Traslados"
        '
        'biImportar
        '
        Me.biImportar.BarName = "biImportar"
        Me.biImportar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biImportar.ID = "BarItem"
        Me.biImportar.Image = CType(resources.GetObject("biImportar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biImportar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnGlass
        Me.biImportar.ShowToolTipInPopUp = False
        Me.biImportar.SizeToFit = True
        Me.biImportar.Text = "Importar Evento"
        Me.biImportar.TextAlignment = Syncfusion.Windows.Forms.Tools.XPMenus.TextAlignment.Far
        '
        'biConsultar
        '
        Me.biConsultar.BarName = "biConsultar"
        Me.biConsultar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biConsultar.ID = "BarItem"
        Me.biConsultar.Image = CType(resources.GetObject("biConsultar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biConsultar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnGlass
        Me.biConsultar.ShowToolTipInPopUp = False
        Me.biConsultar.SizeToFit = True
        Me.biConsultar.Text = "Consultar"
        Me.biConsultar.Visible = False
        '
        'biNuevo
        '
        Me.biNuevo.BarName = "biNuevo"
        Me.biNuevo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biNuevo.ID = "BarItem"
        Me.biNuevo.Image = CType(resources.GetObject("biNuevo.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biNuevo.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndTextOnGlass
        Me.biNuevo.ShowToolTipInPopUp = False
        Me.biNuevo.SizeToFit = True
        Me.biNuevo.Text = "Nuevo"
        Me.biNuevo.Visible = False
        '
        'fgRoom
        '
        Me.fgRoom.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgRoom.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgRoom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgRoom.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgRoom.Location = New System.Drawing.Point(0, 141)
        Me.fgRoom.Name = "fgRoom"
        Me.fgRoom.Rows.DefaultSize = 20
        Me.fgRoom.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgRoom.Size = New System.Drawing.Size(1008, 589)
        Me.fgRoom.StyleInfo = resources.GetString("fgRoom.StyleInfo")
        Me.fgRoom.TabIndex = 25
        Me.fgRoom.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tbRooming
        '
        Me.tbRooming.BackColor = System.Drawing.Color.Transparent
        Me.tbRooming.Bar.BarName = ""
        Me.tbRooming.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.biAddRoom, Me.biDelRoom, Me.biImpExl, Me.biExpExl})
        Me.tbRooming.Bar.Manager = Nothing
        Me.tbRooming.Bar.SeparatorIndices.AddRange(New Integer() {2})
        Me.tbRooming.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbRooming.Location = New System.Drawing.Point(0, 116)
        Me.tbRooming.Name = "tbRooming"
        Me.tbRooming.SeparatorIndices.AddRange(New Integer() {2})
        Me.tbRooming.Size = New System.Drawing.Size(1008, 25)
        Me.tbRooming.Style = Syncfusion.Windows.Forms.VisualStyle.Office2010
        Me.tbRooming.TabIndex = 26
        Me.tbRooming.Text = "XpToolBar1"
        '
        'biAddRoom
        '
        Me.biAddRoom.BarName = "biAddRoom"
        Me.biAddRoom.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biAddRoom.ID = "BarItem"
        Me.biAddRoom.Image = CType(resources.GetObject("biAddRoom.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biAddRoom.ShowToolTipInPopUp = False
        Me.biAddRoom.SizeToFit = True
        '
        'biDelRoom
        '
        Me.biDelRoom.BarName = "biDelRoom"
        Me.biDelRoom.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biDelRoom.ID = "BarItem"
        Me.biDelRoom.Image = CType(resources.GetObject("biDelRoom.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biDelRoom.ShowToolTipInPopUp = False
        Me.biDelRoom.SizeToFit = True
        '
        'biImpExl
        '
        Me.biImpExl.BarName = "biImpExl"
        Me.biImpExl.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biImpExl.ID = "BarItem"
        Me.biImpExl.Image = CType(resources.GetObject("biImpExl.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biImpExl.ShowToolTipInPopUp = False
        Me.biImpExl.SizeToFit = True
        Me.biImpExl.Tooltip = "Importar desde Excel"
        '
        'biExpExl
        '
        Me.biExpExl.BarName = "biExpExl"
        Me.biExpExl.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biExpExl.ID = "BarItem"
        Me.biExpExl.Image = CType(resources.GetObject("biExpExl.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biExpExl.ShowToolTipInPopUp = False
        Me.biExpExl.SizeToFit = True
        Me.biExpExl.Tooltip = "Exportar a Excel"
        '
        'frmRooming
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.fgRoom)
        Me.Controls.Add(Me.tbRooming)
        Me.Controls.Add(Me.pnlDatosEvento)
        Me.Controls.Add(Me.tbModulo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRooming"
        Me.Text = "Rooming"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.ipDatosEvento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDatosEvento.ResumeLayout(False)
        CType(Me.fgRoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls. Assigning a new instance moves the
    ''' handlers to it.
    ''' </summary>
    Friend WithEvents biCerrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    ''' <summary>
    ''' The labels and text boxes are Items of this panel, not Controls of the form, and the panel
    ''' fills pnlDatosEvento.
    ''' </summary>
    Friend WithEvents ipDatosEvento As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents lblDK As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtDK As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblDKGM As C1.Win.C1InputPanel.InputLabel
    ''' <summary>
    ''' Unlike txtDK, this box is disabled but not ReadOnly, and its Group break ends the first row
    ''' after it.
    ''' </summary>
    Friend WithEvents txtDKGM As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblNombreEvento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtNombreEvento As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblClienteEvento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtCliente As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblSubEvento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSubEvento As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblFechas As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtFechaIni As C1.Win.C1InputPanel.InputTextBox
    ''' <summary>
    ''' txtFechaIni has Break None, so this box sits on the same row beside it, and its Group break
    ''' then closes that row.
    ''' </summary>
    Friend WithEvents txtFechaFin As C1.Win.C1InputPanel.InputTextBox
    ''' <summary>
    ''' biGuardar, biConsultar and biNuevo all start hidden, so at first tbModulo shows only the
    ''' title, Importar Evento and Cerrar.
    ''' </summary>
    Friend WithEvents biGuardar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents pnlDatosEvento As System.Windows.Forms.Panel
    Friend WithEvents tbModulo As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiTitulo As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biImportar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    ''' <summary>
    ''' The grid is added to Controls first and docked Fill, so it takes whatever space the three
    ''' Top-docked controls leave. SelectionMode Row selects whole rows at a time.
    ''' </summary>
    Friend WithEvents fgRoom As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblHotel As C1.Win.C1InputPanel.InputLabel
    ''' <summary>
    ''' The separator index 2 splits the add and delete buttons from the two Excel buttons.
    ''' </summary>
    Friend WithEvents tbRooming As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents biAddRoom As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelRoom As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    ''' <summary>
    ''' txtHotel is the only text box in the panel that is left enabled and not read-only.
    ''' </summary>
    Friend WithEvents txtHotel As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents biConsultar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biNuevo As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biImpExl As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biExpExl As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    ''' <summary>
    ''' No properties are set on either dialog here, so both use their defaults.
    ''' </summary>
    Friend WithEvents ofdRooming As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sfdRooming As System.Windows.Forms.SaveFileDialog
#End Region

End Class
