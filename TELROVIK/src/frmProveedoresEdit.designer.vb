<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProveedoresEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProveedoresEdit))
        Me.tbModulo = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biNuevo = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biGuardar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.ipModulo = New C1.Win.C1InputPanel.C1InputPanel()
        Me.lblIdProveedor = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIdProveedor = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblRazonSocial = New C1.Win.C1InputPanel.InputLabel()
        Me.txtRazonSocial = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblRFC = New C1.Win.C1InputPanel.InputLabel()
        Me.txtRFC = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblNombreComercial = New C1.Win.C1InputPanel.InputLabel()
        Me.txtNombreComercial = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblContacto = New C1.Win.C1InputPanel.InputLabel()
        Me.txtContacto = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblMailContacto = New C1.Win.C1InputPanel.InputLabel()
        Me.txtMailContacto = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblClaveBO = New C1.Win.C1InputPanel.InputLabel()
        Me.txtClaveBO = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblProvCliente = New C1.Win.C1InputPanel.InputLabel()
        Me.chbProvCliente = New C1.Win.C1InputPanel.InputCheckBox()
        Me.lblEstatus = New C1.Win.C1InputPanel.InputLabel()
        Me.chbEstatus = New C1.Win.C1InputPanel.InputCheckBox()
        Me.ighDatosBancarios = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblBanco = New C1.Win.C1InputPanel.InputLabel()
        Me.txtBanco = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblCuenta = New C1.Win.C1InputPanel.InputLabel()
        Me.txtCuenta = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblClabe = New C1.Win.C1InputPanel.InputLabel()
        Me.txtClabe = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblAba = New C1.Win.C1InputPanel.InputLabel()
        Me.txtAba = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblSwift = New C1.Win.C1InputPanel.InputLabel()
        Me.txtSwift = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblIban = New C1.Win.C1InputPanel.InputLabel()
        Me.txtIban = New C1.Win.C1InputPanel.InputTextBox()
        Me.ighReplicar = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.tvAgencias = New System.Windows.Forms.TreeView()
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
        CType(Me.ipModulo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbModulo
        '
        Me.tbModulo.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.tbModulo.Bar.BarName = ""
        Me.tbModulo.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo, Me.biNuevo, Me.biGuardar, Me.biCerrar})
        Me.tbModulo.Bar.Manager = Nothing
        Me.tbModulo.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbModulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbModulo.Location = New System.Drawing.Point(0, 0)
        Me.tbModulo.Name = "tbModulo"
        Me.tbModulo.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tbModulo.Style = CType(4, Syncfusion.Windows.Forms.VisualStyle)
        Me.tbModulo.TabIndex = 14
        Me.tbModulo.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "Proveedores"
        '
        'biNuevo
        '
        Me.biNuevo.BarName = "biNuevo"
        Me.biNuevo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biNuevo.ID = "BarItem"
        Me.biNuevo.Image = CType(resources.GetObject("biNuevo.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biNuevo.PaintStyle = CType(3, Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle)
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
        Me.biGuardar.PaintStyle = CType(3, Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle)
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
        Me.biCerrar.PaintStyle = CType(3, Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle)
        Me.biCerrar.ShowToolTipInPopUp = False
        Me.biCerrar.SizeToFit = True
        Me.biCerrar.Text = "Cerrar"
        Me.biCerrar.Tooltip = "Cerrar"
        '
        'ipModulo
        '
        Me.ipModulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.ipModulo.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipModulo.Items.Add(Me.lblIdProveedor)
        Me.ipModulo.Items.Add(Me.txtIdProveedor)
        Me.ipModulo.Items.Add(Me.lblRazonSocial)
        Me.ipModulo.Items.Add(Me.txtRazonSocial)
        Me.ipModulo.Items.Add(Me.lblRFC)
        Me.ipModulo.Items.Add(Me.txtRFC)
        Me.ipModulo.Items.Add(Me.lblNombreComercial)
        Me.ipModulo.Items.Add(Me.txtNombreComercial)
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
        Me.ipModulo.Items.Add(Me.lblClaveBO)
        Me.ipModulo.Items.Add(Me.txtClaveBO)
        Me.ipModulo.Items.Add(Me.lblProvCliente)
        Me.ipModulo.Items.Add(Me.chbProvCliente)
        Me.ipModulo.Items.Add(Me.lblEstatus)
        Me.ipModulo.Items.Add(Me.chbEstatus)
        Me.ipModulo.Items.Add(Me.ighDatosBancarios)
        Me.ipModulo.Items.Add(Me.lblBanco)
        Me.ipModulo.Items.Add(Me.txtBanco)
        Me.ipModulo.Items.Add(Me.lblCuenta)
        Me.ipModulo.Items.Add(Me.txtCuenta)
        Me.ipModulo.Items.Add(Me.lblClabe)
        Me.ipModulo.Items.Add(Me.txtClabe)
        Me.ipModulo.Items.Add(Me.lblAba)
        Me.ipModulo.Items.Add(Me.txtAba)
        Me.ipModulo.Items.Add(Me.lblSwift)
        Me.ipModulo.Items.Add(Me.txtSwift)
        Me.ipModulo.Items.Add(Me.lblIban)
        Me.ipModulo.Items.Add(Me.txtIban)
        Me.ipModulo.Items.Add(Me.ighReplicar)
        Me.ipModulo.Location = New System.Drawing.Point(0, 25)
        Me.ipModulo.Name = "ipModulo"
        Me.ipModulo.Size = New System.Drawing.Size(1008, 642)
        Me.ipModulo.TabIndex = 15
        Me.ipModulo.VisualStyle = CType(5, C1.Win.C1InputPanel.VisualStyle)
        '
        'lblIdProveedor
        '
        Me.lblIdProveedor.Name = "lblIdProveedor"
        Me.lblIdProveedor.Text = "ID Proveedor:"
        Me.lblIdProveedor.Width = 120
        '
        'txtIdProveedor
        '
        Me.txtIdProveedor.Enabled = False
        Me.txtIdProveedor.Name = "txtIdProveedor"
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
        'lblNombreComercial
        '
        Me.lblNombreComercial.Name = "lblNombreComercial"
        Me.lblNombreComercial.Text = "Nombre Comercial:"
        Me.lblNombreComercial.Width = 120
        '
        'txtNombreComercial
        '
        Me.txtNombreComercial.Name = "txtNombreComercial"
        Me.txtNombreComercial.Width = 500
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
        Me.txtContacto.Width = 500
        '
        'lblMailContacto
        '
        Me.lblMailContacto.Name = "lblMailContacto"
        Me.lblMailContacto.Text = "Email Contacto:"
        Me.lblMailContacto.Width = 120
        '
        'txtMailContacto
        '
        Me.txtMailContacto.Name = "txtMailContacto"
        Me.txtMailContacto.Width = 500
        '
        'lblClaveBO
        '
        Me.lblClaveBO.Name = "lblClaveBO"
        Me.lblClaveBO.Text = "Clave Back-Office:"
        Me.lblClaveBO.Width = 120
        '
        'txtClaveBO
        '
        Me.txtClaveBO.Name = "txtClaveBO"
        '
        'lblProvCliente
        '
        Me.lblProvCliente.Name = "lblProvCliente"
        Me.lblProvCliente.Text = "Es Cliente:"
        Me.lblProvCliente.Width = 120
        '
        'chbProvCliente
        '
        Me.chbProvCliente.Enabled = False
        Me.chbProvCliente.Name = "chbProvCliente"
        Me.chbProvCliente.Padding = New System.Windows.Forms.Padding(0)
        '
        'lblEstatus
        '
        Me.lblEstatus.Name = "lblEstatus"
        Me.lblEstatus.Text = "Estatus:"
        Me.lblEstatus.Width = 120
        '
        'chbEstatus
        '
        Me.chbEstatus.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbEstatus.Name = "chbEstatus"
        Me.chbEstatus.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        '
        'ighDatosBancarios
        '
        Me.ighDatosBancarios.Name = "ighDatosBancarios"
        Me.ighDatosBancarios.Text = "Datos Bancarios"
        '
        'lblBanco
        '
        Me.lblBanco.Name = "lblBanco"
        Me.lblBanco.Text = "Banco:"
        Me.lblBanco.Width = 120
        '
        'txtBanco
        '
        Me.txtBanco.Name = "txtBanco"
        Me.txtBanco.Width = 300
        '
        'lblCuenta
        '
        Me.lblCuenta.Name = "lblCuenta"
        Me.lblCuenta.Text = "Cuenta:"
        Me.lblCuenta.Width = 120
        '
        'txtCuenta
        '
        Me.txtCuenta.Name = "txtCuenta"
        Me.txtCuenta.Width = 300
        '
        'lblClabe
        '
        Me.lblClabe.Name = "lblClabe"
        Me.lblClabe.Text = "Clabe:"
        Me.lblClabe.Width = 120
        '
        'txtClabe
        '
        Me.txtClabe.Name = "txtClabe"
        Me.txtClabe.Width = 300
        '
        'lblAba
        '
        Me.lblAba.Name = "lblAba"
        Me.lblAba.Text = "ABA:"
        Me.lblAba.Width = 120
        '
        'txtAba
        '
        Me.txtAba.Name = "txtAba"
        Me.txtAba.Width = 300
        '
        'lblSwift
        '
        Me.lblSwift.Name = "lblSwift"
        Me.lblSwift.Text = "SWIFT:"
        Me.lblSwift.Width = 120
        '
        'txtSwift
        '
        Me.txtSwift.Name = "txtSwift"
        Me.txtSwift.Width = 300
        '
        'lblIban
        '
        Me.lblIban.Name = "lblIban"
        Me.lblIban.Text = "IBAN:"
        Me.lblIban.Width = 120
        '
        'txtIban
        '
        Me.txtIban.Name = "txtIban"
        Me.txtIban.Width = 300
        '
        'ighReplicar
        '
        Me.ighReplicar.Name = "ighReplicar"
        Me.ighReplicar.Text = "Replicar Proveedor En:"
        '
        'tvAgencias
        '
        Me.tvAgencias.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvAgencias.CheckBoxes = True
        Me.tvAgencias.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvAgencias.Location = New System.Drawing.Point(0, 667)
        Me.tvAgencias.Name = "tvAgencias"
        Me.tvAgencias.ShowLines = False
        Me.tvAgencias.Size = New System.Drawing.Size(1008, 63)
        Me.tvAgencias.TabIndex = 16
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
        Me.lblPais.Text = "Pais:"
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
        'frmProveedoresEdit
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
        Me.Name = "frmProveedoresEdit"
        Me.Text = "Proveedores"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.ipModulo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbModulo As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiTitulo As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biNuevo As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biGuardar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biCerrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents ipModulo As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents lblIdProveedor As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtIdProveedor As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblRazonSocial As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtRazonSocial As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblNombreComercial As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtNombreComercial As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblContacto As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtContacto As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblMailContacto As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMailContacto As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblClaveBO As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtClaveBO As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblEstatus As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbEstatus As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents ighDatosBancarios As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblBanco As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtBanco As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblCuenta As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtCuenta As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblClabe As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtClabe As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblAba As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtAba As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblSwift As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSwift As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblIban As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtIban As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ighReplicar As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents tvAgencias As System.Windows.Forms.TreeView
    Friend WithEvents lblRFC As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtRFC As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblProvCliente As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbProvCliente As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblCalle As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtCalle As C1.Win.C1InputPanel.InputTextBox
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
End Class
