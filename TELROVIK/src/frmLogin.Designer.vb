<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.ipLogin = New C1.Win.C1InputPanel.C1InputPanel()
        Me.imgLogin = New C1.Win.C1InputPanel.InputImage()
        Me.lblTitulo = New C1.Win.C1InputPanel.InputLabel()
        Me.ighLogin = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblUsuario = New C1.Win.C1InputPanel.InputLabel()
        Me.txtUsuario = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblPassword = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPassword = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblEmpresa = New C1.Win.C1InputPanel.InputLabel()
        Me.cmbEmpresa = New C1.Win.C1InputPanel.InputComboBox()
        Me.lblEspacio = New C1.Win.C1InputPanel.InputLabel()
        Me.btnLogin = New C1.Win.C1InputPanel.InputButton()
        Me.btnLimpiar = New C1.Win.C1InputPanel.InputButton()
        Me.lblReocrdarUsr = New C1.Win.C1InputPanel.InputLabel()
        Me.chbRecordarUsr = New C1.Win.C1InputPanel.InputCheckBox()
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator()
        Me.lblEspacio2 = New C1.Win.C1InputPanel.InputLabel()
        Me.lblPerdistePassword = New C1.Win.C1InputPanel.InputLabel()
        CType(Me.ipLogin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ipLogin
        '
        Me.ipLogin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipLogin.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipLogin.Items.Add(Me.imgLogin)
        Me.ipLogin.Items.Add(Me.lblTitulo)
        Me.ipLogin.Items.Add(Me.ighLogin)
        Me.ipLogin.Items.Add(Me.lblUsuario)
        Me.ipLogin.Items.Add(Me.txtUsuario)
        Me.ipLogin.Items.Add(Me.lblPassword)
        Me.ipLogin.Items.Add(Me.txtPassword)
        Me.ipLogin.Items.Add(Me.lblEmpresa)
        Me.ipLogin.Items.Add(Me.cmbEmpresa)
        Me.ipLogin.Items.Add(Me.lblEspacio)
        Me.ipLogin.Items.Add(Me.btnLogin)
        Me.ipLogin.Items.Add(Me.btnLimpiar)
        Me.ipLogin.Items.Add(Me.lblReocrdarUsr)
        Me.ipLogin.Items.Add(Me.chbRecordarUsr)
        Me.ipLogin.Items.Add(Me.InputSeparator1)
        Me.ipLogin.Items.Add(Me.lblEspacio2)
        Me.ipLogin.Items.Add(Me.lblPerdistePassword)
        Me.ipLogin.Location = New System.Drawing.Point(0, 0)
        Me.ipLogin.Name = "ipLogin"
        Me.ipLogin.Size = New System.Drawing.Size(624, 255)
        Me.ipLogin.TabIndex = 0
        Me.ipLogin.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
        '
        'imgLogin
        '
        Me.imgLogin.Break = C1.Win.C1InputPanel.BreakType.None
        Me.imgLogin.Image = CType(resources.GetObject("imgLogin.Image"), System.Drawing.Image)
        Me.imgLogin.Name = "imgLogin"
        '
        'lblTitulo
        '
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Text = "TELROVIK"
        '
        'ighLogin
        '
        Me.ighLogin.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.ighLogin.ForeColor = System.Drawing.Color.White
        Me.ighLogin.Name = "ighLogin"
        Me.ighLogin.Text = "Login"
        '
        'lblUsuario
        '
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Text = "Usuario:"
        Me.lblUsuario.Width = 120
        '
        'txtUsuario
        '
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Width = 300
        '
        'lblPassword
        '
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Text = "Contraseña:"
        Me.lblPassword.Width = 120
        '
        'txtPassword
        '
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtPassword.UseSystemPasswordChar = True
        Me.txtPassword.Width = 300
        '
        'lblEmpresa
        '
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Text = "Empresa:"
        Me.lblEmpresa.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        Me.lblEmpresa.Width = 120
        '
        'cmbEmpresa
        '
        Me.cmbEmpresa.DropDownStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
        Me.cmbEmpresa.Name = "cmbEmpresa"
        Me.cmbEmpresa.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        Me.cmbEmpresa.Width = 300
        '
        'lblEspacio
        '
        Me.lblEspacio.Name = "lblEspacio"
        Me.lblEspacio.Width = 120
        '
        'btnLogin
        '
        Me.btnLogin.Break = C1.Win.C1InputPanel.BreakType.None
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Text = "Login"
        Me.btnLogin.Width = 100
        '
        'btnLimpiar
        '
        Me.btnLimpiar.Name = "btnLimpiar"
        Me.btnLimpiar.Text = "Limpiar"
        Me.btnLimpiar.Width = 100
        '
        'lblReocrdarUsr
        '
        Me.lblReocrdarUsr.Name = "lblReocrdarUsr"
        Me.lblReocrdarUsr.Text = "Label"
        Me.lblReocrdarUsr.Width = 118
        '
        'chbRecordarUsr
        '
        Me.chbRecordarUsr.Name = "chbRecordarUsr"
        Me.chbRecordarUsr.Text = "Recordar usuario"
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        Me.InputSeparator1.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        '
        'lblEspacio2
        '
        Me.lblEspacio2.Name = "lblEspacio2"
        Me.lblEspacio2.Width = 120
        '
        'lblPerdistePassword
        '
        Me.lblPerdistePassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPerdistePassword.Name = "lblPerdistePassword"
        Me.lblPerdistePassword.Text = "Perdiste tu contraseña? Haz click aquí"
        '
        'frmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(624, 255)
        Me.Controls.Add(Me.ipLogin)
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(630, 279)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(630, 279)
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Inicio de Sesión"
        CType(Me.ipLogin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ipLogin As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents imgLogin As C1.Win.C1InputPanel.InputImage
    Friend WithEvents ighLogin As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblUsuario As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtUsuario As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblPassword As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtPassword As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblEspacio As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents btnLogin As C1.Win.C1InputPanel.InputButton
    Friend WithEvents btnLimpiar As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents lblEspacio2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblPerdistePassword As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblTitulo As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblReocrdarUsr As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbRecordarUsr As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblEmpresa As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbEmpresa As C1.Win.C1InputPanel.InputComboBox
End Class
