<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPersonalizacion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPersonalizacion))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ipEmpresa = New C1.Win.C1InputPanel.C1InputPanel()
        Me.ighDatosGenerales = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblRazonSocial = New C1.Win.C1InputPanel.InputLabel()
        Me.txtRazonSocial = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblRFC = New C1.Win.C1InputPanel.InputLabel()
        Me.txtRFC = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMonedaDefault = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbMoneda = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblServidorBO = New C1.Win.C1InputPanel.InputLabel()
        Me.txtServidorBO = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblDirSop = New C1.Win.C1InputPanel.InputLabel()
        Me.txtDirSop = New C1.Win.C1InputPanel.InputTextBox()
        Me.btnDirSop = New C1.Win.C1InputPanel.InputButton()
        Me.lblPaginaWeb = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPaginaWeb = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblLogo = New C1.Win.C1InputPanel.InputLabel()
        Me.imgLogo = New C1.Win.C1InputPanel.InputImage()
        Me.lblDblClickLogo = New C1.Win.C1InputPanel.InputLabel()
        Me.tsModulo = New System.Windows.Forms.ToolStrip()
        Me.lblNombreModulo = New System.Windows.Forms.ToolStripLabel()
        Me.tsbCerrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbGuardar = New System.Windows.Forms.ToolStripMenuItem()
        Me.fgTC = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tsTarjetasCredito = New System.Windows.Forms.ToolStrip()
        Me.tslTarjetasCredito = New System.Windows.Forms.ToolStripLabel()
        Me.tsbAddTC = New System.Windows.Forms.ToolStripButton()
        Me.tsbDelTC = New System.Windows.Forms.ToolStripButton()
        Me.ofdImagen = New System.Windows.Forms.OpenFileDialog()
        Me.fbdPersonalizacion = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.ipEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsModulo.SuspendLayout()
        CType(Me.fgTC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsTarjetasCredito.SuspendLayout()
        Me.SuspendLayout()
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.ipEmpresa)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tsModulo)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.fgTC)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tsTarjetasCredito)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 730)
        Me.SplitContainer1.SplitterDistance = 350
        Me.SplitContainer1.TabIndex = 1
        '
        'ipEmpresa
        '
        Me.ipEmpresa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipEmpresa.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipEmpresa.Items.Add(Me.ighDatosGenerales)
        Me.ipEmpresa.Items.Add(Me.lblRazonSocial)
        Me.ipEmpresa.Items.Add(Me.txtRazonSocial)
        Me.ipEmpresa.Items.Add(Me.lblRFC)
        Me.ipEmpresa.Items.Add(Me.txtRFC)
        Me.ipEmpresa.Items.Add(Me.lblMonedaDefault)
        Me.ipEmpresa.Items.Add(Me.cmbMoneda)
        Me.ipEmpresa.Items.Add(Me.lblServidorBO)
        Me.ipEmpresa.Items.Add(Me.txtServidorBO)
        Me.ipEmpresa.Items.Add(Me.lblDirSop)
        Me.ipEmpresa.Items.Add(Me.txtDirSop)
        Me.ipEmpresa.Items.Add(Me.btnDirSop)
        Me.ipEmpresa.Items.Add(Me.lblPaginaWeb)
        Me.ipEmpresa.Items.Add(Me.txtPaginaWeb)
        Me.ipEmpresa.Items.Add(Me.lblLogo)
        Me.ipEmpresa.Items.Add(Me.imgLogo)
        Me.ipEmpresa.Items.Add(Me.lblDblClickLogo)
        Me.ipEmpresa.Location = New System.Drawing.Point(0, 25)
        Me.ipEmpresa.Name = "ipEmpresa"
        Me.ipEmpresa.Size = New System.Drawing.Size(1008, 325)
        Me.ipEmpresa.TabIndex = 1
        Me.ipEmpresa.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
        '
        'ighDatosGenerales
        '
        Me.ighDatosGenerales.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighDatosGenerales.ForeColor = System.Drawing.Color.White
        Me.ighDatosGenerales.Name = "ighDatosGenerales"
        Me.ighDatosGenerales.Text = "Datos Generales"
        '
        'lblRazonSocial
        '
        Me.lblRazonSocial.Name = "lblRazonSocial"
        Me.lblRazonSocial.Text = "Razón Social:"
        Me.lblRazonSocial.Width = 150
        '
        'txtRazonSocial
        '
        Me.txtRazonSocial.Name = "txtRazonSocial"
        Me.txtRazonSocial.ReadOnly = True
        Me.txtRazonSocial.Text = "EMPRESA DEMO, S.A. DE C.V."
        Me.txtRazonSocial.Width = 500
        '
        'lblRFC
        '
        Me.lblRFC.Name = "lblRFC"
        Me.lblRFC.Text = "R.F.C.:"
        Me.lblRFC.Width = 150
        '
        'txtRFC
        '
        Me.txtRFC.Name = "txtRFC"
        Me.txtRFC.ReadOnly = True
        Me.txtRFC.Width = 200
        '
        'lblMonedaDefault
        '
        Me.lblMonedaDefault.Name = "lblMonedaDefault"
        Me.lblMonedaDefault.Text = "Moneda Default:"
        Me.lblMonedaDefault.Width = 150
        '
        'cmbMoneda
        '
        Me.cmbMoneda.Name = "cmbMoneda"
        Me.cmbMoneda.Width = 300
        '
        'lblServidorBO
        '
        Me.lblServidorBO.Name = "lblServidorBO"
        Me.lblServidorBO.Text = "Servidor BackOffice:"
        Me.lblServidorBO.Width = 150
        '
        'txtServidorBO
        '
        Me.txtServidorBO.Name = "txtServidorBO"
        Me.txtServidorBO.Width = 300
        '
        'lblDirSop
        '
        Me.lblDirSop.Name = "lblDirSop"
        Me.lblDirSop.Text = "Directorio Soportes:"
        Me.lblDirSop.Width = 150
        '
        'txtDirSop
        '
        Me.txtDirSop.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtDirSop.Name = "txtDirSop"
        Me.txtDirSop.Width = 500
        '
        'btnDirSop
        '
        Me.btnDirSop.Image = CType(resources.GetObject("btnDirSop.Image"), System.Drawing.Image)
        Me.btnDirSop.Name = "btnDirSop"
        '
        'lblPaginaWeb
        '
        Me.lblPaginaWeb.Name = "lblPaginaWeb"
        Me.lblPaginaWeb.Text = "Página Web:"
        Me.lblPaginaWeb.Width = 150
        '
        'txtPaginaWeb
        '
        Me.txtPaginaWeb.Name = "txtPaginaWeb"
        Me.txtPaginaWeb.Text = "http://www.empresa-demo.example/"
        Me.txtPaginaWeb.Width = 500
        '
        'lblLogo
        '
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.Text = "Logo:"
        Me.lblLogo.Width = 149
        '
        'imgLogo
        '
        Me.imgLogo.Break = C1.Win.C1InputPanel.BreakType.None
        Me.imgLogo.Image = CType(resources.GetObject("imgLogo.Image"), System.Drawing.Image)
        Me.imgLogo.Name = "imgLogo"
        '
        'lblDblClickLogo
        '
        Me.lblDblClickLogo.Name = "lblDblClickLogo"
        Me.lblDblClickLogo.Text = "Doble click para cambiar logo"
        '
        'tsModulo
        '
        Me.tsModulo.BackgroundImage = CType(resources.GetObject("tsModulo.BackgroundImage"), System.Drawing.Image)
        Me.tsModulo.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsModulo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblNombreModulo, Me.tsbCerrar, Me.tsbGuardar})
        Me.tsModulo.Location = New System.Drawing.Point(0, 0)
        Me.tsModulo.Name = "tsModulo"
        Me.tsModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tsModulo.TabIndex = 16
        Me.tsModulo.Text = "ToolStrip1"
        '
        'lblNombreModulo
        '
        Me.lblNombreModulo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreModulo.ForeColor = System.Drawing.Color.White
        Me.lblNombreModulo.Name = "lblNombreModulo"
        Me.lblNombreModulo.Size = New System.Drawing.Size(60, 22)
        Me.lblNombreModulo.Text = "Empresa"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(112, 25)
        Me.tsbCerrar.Text = "Cerrar Módulo"
        Me.tsbCerrar.ToolTipText = "Cerrar módulo"
        '
        'tsbGuardar
        '
        Me.tsbGuardar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbGuardar.ForeColor = System.Drawing.Color.White
        Me.tsbGuardar.Image = CType(resources.GetObject("tsbGuardar.Image"), System.Drawing.Image)
        Me.tsbGuardar.Name = "tsbGuardar"
        Me.tsbGuardar.Size = New System.Drawing.Size(155, 25)
        Me.tsbGuardar.Text = "Actualizar Información"
        Me.tsbGuardar.ToolTipText = "Actualizar Información"
        '
        'fgTC
        '
        Me.fgTC.AllowFiltering = True
        Me.fgTC.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgTC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgTC.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgTC.Location = New System.Drawing.Point(0, 25)
        Me.fgTC.Name = "fgTC"
        Me.fgTC.Rows.DefaultSize = 20
        Me.fgTC.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgTC.Size = New System.Drawing.Size(1008, 351)
        Me.fgTC.StyleInfo = resources.GetString("fgTC.StyleInfo")
        Me.fgTC.TabIndex = 5
        Me.fgTC.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'tsTarjetasCredito
        '
        Me.tsTarjetasCredito.BackgroundImage = CType(resources.GetObject("tsTarjetasCredito.BackgroundImage"), System.Drawing.Image)
        Me.tsTarjetasCredito.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTarjetasCredito.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTarjetasCredito, Me.tsbAddTC, Me.tsbDelTC})
        Me.tsTarjetasCredito.Location = New System.Drawing.Point(0, 0)
        Me.tsTarjetasCredito.Name = "tsTarjetasCredito"
        Me.tsTarjetasCredito.Size = New System.Drawing.Size(1008, 25)
        Me.tsTarjetasCredito.TabIndex = 17
        Me.tsTarjetasCredito.Text = "ToolStrip2"
        '
        'tslTarjetasCredito
        '
        Me.tslTarjetasCredito.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTarjetasCredito.ForeColor = System.Drawing.Color.White
        Me.tslTarjetasCredito.Name = "tslTarjetasCredito"
        Me.tslTarjetasCredito.Size = New System.Drawing.Size(106, 22)
        Me.tslTarjetasCredito.Text = "Tarjetas Crédito"
        '
        'tsbAddTC
        '
        Me.tsbAddTC.ForeColor = System.Drawing.Color.White
        Me.tsbAddTC.Image = CType(resources.GetObject("tsbAddTC.Image"), System.Drawing.Image)
        Me.tsbAddTC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddTC.Name = "tsbAddTC"
        Me.tsbAddTC.Size = New System.Drawing.Size(108, 22)
        Me.tsbAddTC.Text = "Agregar Tarjeta"
        Me.tsbAddTC.ToolTipText = "Agregar Tarjeta"
        '
        'tsbDelTC
        '
        Me.tsbDelTC.ForeColor = System.Drawing.Color.White
        Me.tsbDelTC.Image = CType(resources.GetObject("tsbDelTC.Image"), System.Drawing.Image)
        Me.tsbDelTC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelTC.Name = "tsbDelTC"
        Me.tsbDelTC.Size = New System.Drawing.Size(109, 22)
        Me.tsbDelTC.Text = "Eliminar Tarjeta"
        Me.tsbDelTC.ToolTipText = "Eliminar Tarjeta"
        '
        'frmPersonalizacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmPersonalizacion"
        Me.Text = "Personalización"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.ipEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsModulo.ResumeLayout(False)
        Me.tsModulo.PerformLayout()
        CType(Me.fgTC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsTarjetasCredito.ResumeLayout(False)
        Me.tsTarjetasCredito.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ipEmpresa As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents ighDatosGenerales As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblRazonSocial As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtRazonSocial As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblRFC As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtRFC As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblMonedaDefault As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbMoneda As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblServidorBO As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtServidorBO As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblPaginaWeb As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtPaginaWeb As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblLogo As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents imgLogo As C1.Win.C1InputPanel.InputImage
    Friend WithEvents lblDblClickLogo As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents tsModulo As System.Windows.Forms.ToolStrip
    Friend WithEvents lblNombreModulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbGuardar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fgTC As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tsTarjetasCredito As System.Windows.Forms.ToolStrip
    Friend WithEvents tslTarjetasCredito As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbAddTC As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDelTC As System.Windows.Forms.ToolStripButton
    Friend WithEvents ofdImagen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblDirSop As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtDirSop As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents btnDirSop As C1.Win.C1InputPanel.InputButton
    Friend WithEvents fbdPersonalizacion As System.Windows.Forms.FolderBrowserDialog

End Class
