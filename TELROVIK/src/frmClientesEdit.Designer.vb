<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClientesEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmClientesEdit))
        Me.ipModulo = New C1.Win.C1InputPanel.C1InputPanel()
        Me.lblIdCliente = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIdCliente = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblRazonSocial = New C1.Win.C1InputPanel.InputLabel()
        Me.txtRazonSocial = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblRFC = New C1.Win.C1InputPanel.InputLabel()
        Me.txtRFC = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCalle = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCalle = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblNoExterior = New C1.Win.C1InputPanel.InputLabel()
        Me.txtNoExterior = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblNoInterior = New C1.Win.C1InputPanel.InputLabel()
        Me.txtNoInterior = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblColonia = New C1.Win.C1InputPanel.InputLabel()
        Me.txtColonia = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMunicipio = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMunicipio = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCP = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCP = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblPais = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPais = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblEstado = New C1.Win.C1InputPanel.InputLabel()
        Me.txtEstado = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCiudad = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCiudad = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblContacto = New C1.Win.C1InputPanel.InputLabel()
        Me.txtContacto = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMailContacto = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMailContacto = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblPaginaWeb = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPaginaWeb = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblTipoIndustria = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbTipoIndustria = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblMoneda = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbMoneda = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblSoftwareContable = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbSoftwareContable = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblCalveBO = New C1.Win.C1InputPanel.InputLabel()
        Me.txtClaveBO = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblEstatus = New C1.Win.C1InputPanel.InputLabel()
        Me.chbEstatus = New C1.Win.C1InputPanel.InputCheckBox()
        Me.ighReplicar = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.tbModulo = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biNuevo = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biGuardar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.tvAgencias = New System.Windows.Forms.TreeView()
        Me.lblPctAnticipo = New C1.Win.C1InputPanel.InputLabel()
        Me.chbPctAnticipo = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblPctAnt = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPctAnticipo = New C1.Win.C1InputPanel.InputTextBox()
        CType(Me.ipModulo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ipModulo
        '
        Me.ipModulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.ipModulo.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipModulo.Items.Add(Me.lblIdCliente)
        Me.ipModulo.Items.Add(Me.txtIdCliente)
        Me.ipModulo.Items.Add(Me.lblRazonSocial)
        Me.ipModulo.Items.Add(Me.txtRazonSocial)
        Me.ipModulo.Items.Add(Me.lblRFC)
        Me.ipModulo.Items.Add(Me.txtRFC)
        Me.ipModulo.Items.Add(Me.lblCalle)
        Me.ipModulo.Items.Add(Me.txtCalle)
        Me.ipModulo.Items.Add(Me.lblNoExterior)
        Me.ipModulo.Items.Add(Me.txtNoExterior)
        Me.ipModulo.Items.Add(Me.lblNoInterior)
        Me.ipModulo.Items.Add(Me.txtNoInterior)
        Me.ipModulo.Items.Add(Me.lblColonia)
        Me.ipModulo.Items.Add(Me.txtColonia)
        Me.ipModulo.Items.Add(Me.lblMunicipio)
        Me.ipModulo.Items.Add(Me.txtMunicipio)
        Me.ipModulo.Items.Add(Me.lblCP)
        Me.ipModulo.Items.Add(Me.txtCP)
        Me.ipModulo.Items.Add(Me.lblPais)
        Me.ipModulo.Items.Add(Me.txtPais)
        Me.ipModulo.Items.Add(Me.lblEstado)
        Me.ipModulo.Items.Add(Me.txtEstado)
        Me.ipModulo.Items.Add(Me.lblCiudad)
        Me.ipModulo.Items.Add(Me.txtCiudad)
        Me.ipModulo.Items.Add(Me.lblContacto)
        Me.ipModulo.Items.Add(Me.txtContacto)
        Me.ipModulo.Items.Add(Me.lblMailContacto)
        Me.ipModulo.Items.Add(Me.txtMailContacto)
        Me.ipModulo.Items.Add(Me.lblPaginaWeb)
        Me.ipModulo.Items.Add(Me.txtPaginaWeb)
        Me.ipModulo.Items.Add(Me.lblTipoIndustria)
        Me.ipModulo.Items.Add(Me.cmbTipoIndustria)
        Me.ipModulo.Items.Add(Me.lblMoneda)
        Me.ipModulo.Items.Add(Me.cmbMoneda)
        Me.ipModulo.Items.Add(Me.lblSoftwareContable)
        Me.ipModulo.Items.Add(Me.cmbSoftwareContable)
        Me.ipModulo.Items.Add(Me.lblCalveBO)
        Me.ipModulo.Items.Add(Me.txtClaveBO)
        Me.ipModulo.Items.Add(Me.lblPctAnticipo)
        Me.ipModulo.Items.Add(Me.chbPctAnticipo)
        Me.ipModulo.Items.Add(Me.txtPctAnticipo)
        Me.ipModulo.Items.Add(Me.lblPctAnt)
        Me.ipModulo.Items.Add(Me.lblEstatus)
        Me.ipModulo.Items.Add(Me.chbEstatus)
        Me.ipModulo.Items.Add(Me.ighReplicar)
        Me.ipModulo.Location = New System.Drawing.Point(0, 25)
        Me.ipModulo.Name = "ipModulo"
        Me.ipModulo.Size = New System.Drawing.Size(1008, 542)
        Me.ipModulo.TabIndex = 18
        Me.ipModulo.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
        '
        'lblIdCliente
        '
        Me.lblIdCliente.Name = "lblIdCliente"
        Me.lblIdCliente.Text = "ID Cliente:"
        Me.lblIdCliente.Width = 120
        '
        'txtIdCliente
        '
        Me.txtIdCliente.Enabled = False
        Me.txtIdCliente.Name = "txtIdCliente"
        '
        'lblRazonSocial
        '
        Me.lblRazonSocial.Name = "lblRazonSocial"
        Me.lblRazonSocial.Text = "Razón Social:"
        Me.lblRazonSocial.Width = 120
        '
        'txtRazonSocial
        '
        Me.txtRazonSocial.Name = "txtRazonSocial"
        Me.txtRazonSocial.Width = 500
        '
        'lblRFC
        '
        Me.lblRFC.Name = "lblRFC"
        Me.lblRFC.Text = "R.F.C.:"
        Me.lblRFC.Width = 120
        '
        'txtRFC
        '
        Me.txtRFC.Name = "txtRFC"
        Me.txtRFC.Width = 200
        '
        'lblCalle
        '
        Me.lblCalle.Name = "lblCalle"
        Me.lblCalle.Text = "Calle:"
        Me.lblCalle.Width = 120
        '
        'txtCalle
        '
        Me.txtCalle.Name = "txtCalle"
        Me.txtCalle.Width = 500
        '
        'lblNoExterior
        '
        Me.lblNoExterior.Name = "lblNoExterior"
        Me.lblNoExterior.Text = "No. Exterior:"
        Me.lblNoExterior.Width = 120
        '
        'txtNoExterior
        '
        Me.txtNoExterior.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtNoExterior.Name = "txtNoExterior"
        Me.txtNoExterior.Width = 200
        '
        'lblNoInterior
        '
        Me.lblNoInterior.Name = "lblNoInterior"
        Me.lblNoInterior.Text = "No. Interior:"
        '
        'txtNoInterior
        '
        Me.txtNoInterior.Name = "txtNoInterior"
        Me.txtNoInterior.Width = 229
        '
        'lblColonia
        '
        Me.lblColonia.Name = "lblColonia"
        Me.lblColonia.Text = "Colonia:"
        Me.lblColonia.Width = 120
        '
        'txtColonia
        '
        Me.txtColonia.Name = "txtColonia"
        Me.txtColonia.Width = 200
        '
        'lblMunicipio
        '
        Me.lblMunicipio.Name = "lblMunicipio"
        Me.lblMunicipio.Text = "Municipio:"
        Me.lblMunicipio.Width = 120
        '
        'txtMunicipio
        '
        Me.txtMunicipio.Name = "txtMunicipio"
        Me.txtMunicipio.Width = 200
        '
        'lblCP
        '
        Me.lblCP.Name = "lblCP"
        Me.lblCP.Text = "C.P.:"
        Me.lblCP.Width = 120
        '
        'txtCP
        '
        Me.txtCP.Name = "txtCP"
        '
        'lblPais
        '
        Me.lblPais.Name = "lblPais"
        Me.lblPais.Text = "País:"
        Me.lblPais.Width = 120
        '
        'txtPais
        '
        Me.txtPais.Name = "txtPais"
        Me.txtPais.Width = 200
        '
        'lblEstado
        '
        Me.lblEstado.Name = "lblEstado"
        Me.lblEstado.Text = "Estado:"
        Me.lblEstado.Width = 120
        '
        'txtEstado
        '
        Me.txtEstado.Name = "txtEstado"
        Me.txtEstado.Width = 200
        '
        'lblCiudad
        '
        Me.lblCiudad.Name = "lblCiudad"
        Me.lblCiudad.Text = "Ciudad:"
        Me.lblCiudad.Width = 120
        '
        'txtCiudad
        '
        Me.txtCiudad.Name = "txtCiudad"
        Me.txtCiudad.Width = 200
        '
        'lblContacto
        '
        Me.lblContacto.Name = "lblContacto"
        Me.lblContacto.Text = "Contacto:"
        Me.lblContacto.Width = 120
        '
        'txtContacto
        '
        Me.txtContacto.Name = "txtContacto"
        Me.txtContacto.Width = 300
        '
        'lblMailContacto
        '
        Me.lblMailContacto.Name = "lblMailContacto"
        Me.lblMailContacto.Text = "Mail Contacto:"
        Me.lblMailContacto.Width = 120
        '
        'txtMailContacto
        '
        Me.txtMailContacto.Name = "txtMailContacto"
        Me.txtMailContacto.Width = 300
        '
        'lblPaginaWeb
        '
        Me.lblPaginaWeb.Name = "lblPaginaWeb"
        Me.lblPaginaWeb.Text = "Página Web:"
        Me.lblPaginaWeb.Width = 120
        '
        'txtPaginaWeb
        '
        Me.txtPaginaWeb.Name = "txtPaginaWeb"
        Me.txtPaginaWeb.Width = 500
        '
        'lblTipoIndustria
        '
        Me.lblTipoIndustria.Name = "lblTipoIndustria"
        Me.lblTipoIndustria.Text = "Tipo Industria:"
        Me.lblTipoIndustria.Width = 120
        '
        'cmbTipoIndustria
        '
        Me.cmbTipoIndustria.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbTipoIndustria.Name = "cmbTipoIndustria"
        Me.cmbTipoIndustria.Width = 300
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
        Me.cmbMoneda.Width = 200
        '
        'lblSoftwareContable
        '
        Me.lblSoftwareContable.Name = "lblSoftwareContable"
        Me.lblSoftwareContable.Text = "Software Contable:"
        Me.lblSoftwareContable.Width = 120
        '
        'cmbSoftwareContable
        '
        Me.cmbSoftwareContable.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbSoftwareContable.Name = "cmbSoftwareContable"
        Me.cmbSoftwareContable.Width = 200
        '
        'lblCalveBO
        '
        Me.lblCalveBO.Name = "lblCalveBO"
        Me.lblCalveBO.Text = "Clave Back-Office:"
        Me.lblCalveBO.Width = 120
        '
        'txtClaveBO
        '
        Me.txtClaveBO.Name = "txtClaveBO"
        '
        'lblEstatus
        '
        Me.lblEstatus.Name = "lblEstatus"
        Me.lblEstatus.Text = "Estatus:"
        Me.lblEstatus.Width = 120
        '
        'chbEstatus
        '
        Me.chbEstatus.Name = "chbEstatus"
        Me.chbEstatus.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'ighReplicar
        '
        Me.ighReplicar.Name = "ighReplicar"
        Me.ighReplicar.Text = "Replicar Cliente En:"
        '
        'tbModulo
        '
        Me.tbModulo.BackColor = System.Drawing.Color.Transparent
        Me.tbModulo.Bar.BarName = ""
        Me.tbModulo.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo, Me.biNuevo, Me.biGuardar, Me.biCerrar})
        Me.tbModulo.Bar.Manager = Nothing
        Me.tbModulo.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbModulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbModulo.Location = New System.Drawing.Point(0, 0)
        Me.tbModulo.Name = "tbModulo"
        Me.tbModulo.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tbModulo.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007
        Me.tbModulo.TabIndex = 17
        Me.tbModulo.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "Clientes"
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
        Me.biNuevo.Tooltip = "Nuevo proveedor"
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
        Me.biGuardar.Tooltip = "Guardar proveedor"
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
        Me.biCerrar.Tooltip = "Cerrar"
        '
        'tvAgencias
        '
        Me.tvAgencias.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvAgencias.CheckBoxes = True
        Me.tvAgencias.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvAgencias.Location = New System.Drawing.Point(0, 567)
        Me.tvAgencias.Name = "tvAgencias"
        Me.tvAgencias.ShowLines = False
        Me.tvAgencias.Size = New System.Drawing.Size(1008, 163)
        Me.tvAgencias.TabIndex = 19
        '
        'lblPctAnticipo
        '
        Me.lblPctAnticipo.Name = "lblPctAnticipo"
        Me.lblPctAnticipo.Text = "Aplica % Anticipo:"
        Me.lblPctAnticipo.Width = 120
        '
        'chbPctAnticipo
        '
        Me.chbPctAnticipo.Break = C1.Win.C1InputPanel.BreakType.None
        Me.chbPctAnticipo.Name = "chbPctAnticipo"
        Me.chbPctAnticipo.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'lblPctAnt
        '
        Me.lblPctAnt.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.lblPctAnt.Name = "lblPctAnt"
        Me.lblPctAnt.Text = "%"
        '
        'txtPctAnticipo
        '
        Me.txtPctAnticipo.Break = C1.Win.C1InputPanel.BreakType.None
        Me.txtPctAnticipo.Name = "txtPctAnticipo"
        Me.txtPctAnticipo.Width = 77
        '
        'frmClientesEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.tvAgencias)
        Me.Controls.Add(Me.ipModulo)
        Me.Controls.Add(Me.tbModulo)
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmClientesEdit"
        Me.Text = "Clientes"
        CType(Me.ipModulo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ipModulo As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents lblIdCliente As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtIdCliente As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblRazonSocial As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtRazonSocial As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblRFC As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtRFC As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblCalle As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtCalle As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ighReplicar As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents tbModulo As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiTitulo As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biNuevo As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biGuardar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biCerrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents tvAgencias As System.Windows.Forms.TreeView
    Friend WithEvents lblNoExterior As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtNoExterior As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblNoInterior As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtNoInterior As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblColonia As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtColonia As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblMunicipio As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMunicipio As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblCP As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtCP As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblPais As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtPais As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblEstado As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtEstado As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblCiudad As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtCiudad As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblPaginaWeb As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtPaginaWeb As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblTipoIndustria As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbTipoIndustria As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblMoneda As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbMoneda As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblSoftwareContable As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbSoftwareContable As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblCalveBO As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtClaveBO As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblEstatus As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbEstatus As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblContacto As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtContacto As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblMailContacto As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMailContacto As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblPctAnticipo As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbPctAnticipo As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents txtPctAnticipo As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblPctAnt As C1.Win.C1InputPanel.InputLabel
End Class
