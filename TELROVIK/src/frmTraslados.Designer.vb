<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTraslados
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTraslados))
        Me.tbModulo = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biImportar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biGuardar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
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
        Me.fgTras = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pnlDatosEvento.SuspendLayout()
        CType(Me.ipDatosEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgTras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbModulo
        '
        Me.tbModulo.BackColor = System.Drawing.Color.Transparent
        Me.tbModulo.Bar.BarName = ""
        Me.tbModulo.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo, Me.biImportar, Me.biGuardar, Me.biCerrar})
        Me.tbModulo.Bar.Manager = Nothing
        Me.tbModulo.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbModulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbModulo.Location = New System.Drawing.Point(0, 0)
        Me.tbModulo.Name = "tbModulo"
        Me.tbModulo.SeparatorIndices.AddRange(New Integer() {1})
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
        Me.sbiTitulo.Text = "Traslados"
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
        Me.biImportar.Text = "Importar Evento"
        Me.biImportar.TextAlignment = Syncfusion.Windows.Forms.Tools.XPMenus.TextAlignment.right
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
        'pnlDatosEvento
        '
        Me.pnlDatosEvento.Controls.Add(Me.ipDatosEvento)
        Me.pnlDatosEvento.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDatosEvento.Location = New System.Drawing.Point(0, 25)
        Me.pnlDatosEvento.Name = "pnlDatosEvento"
        Me.pnlDatosEvento.Size = New System.Drawing.Size(1008, 91)
        Me.pnlDatosEvento.TabIndex = 17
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
        Me.txtDKGM.Break = C1.Win.C1InputPanel.BreakType.Row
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
        Me.txtCliente.Break = C1.Win.C1InputPanel.BreakType.Row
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
        Me.txtSubEvento.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.txtSubEvento.Enabled = False
        Me.txtSubEvento.Name = "txtSubEvento"
        Me.txtSubEvento.Width = 300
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
        Me.txtFechaFin.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.txtFechaFin.Enabled = False
        Me.txtFechaFin.Name = "txtFechaFin"
        '
        'fgTras
        '
        Me.fgTras.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgTras.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgTras.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgTras.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgTras.Location = New System.Drawing.Point(0, 116)
        Me.fgTras.Name = "fgTras"
        Me.fgTras.Rows.DefaultSize = 20
        Me.fgTras.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgTras.Size = New System.Drawing.Size(1008, 614)
        Me.fgTras.StyleInfo = resources.GetString("fgTras.StyleInfo")
        Me.fgTras.TabIndex = 22
        Me.fgTras.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'frmTraslados
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.fgTras)
        Me.Controls.Add(Me.pnlDatosEvento)
        Me.Controls.Add(Me.tbModulo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTraslados"
        Me.Text = "Traslados"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlDatosEvento.ResumeLayout(False)
        CType(Me.ipDatosEvento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgTras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbModulo As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents pnlDatosEvento As System.Windows.Forms.Panel
    Friend WithEvents ipDatosEvento As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents lblDK As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtDK As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblDKGM As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtDKGM As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblNombreEvento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtNombreEvento As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblClienteEvento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtCliente As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblSubEvento As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSubEvento As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblFechas As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtFechaIni As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents txtFechaFin As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents sbiTitulo As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biImportar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biGuardar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biCerrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents fgTras As C1.Win.C1FlexGrid.C1FlexGrid
End Class
