<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCambioPassword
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
        Me.ipCambioPassword = New C1.Win.C1InputPanel.C1InputPanel()
        Me.ighCambioPassword = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblPasswordNuevo = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPasswordNuevo = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblPasswordConfirmar = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPasswordConfirmar = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblAceptar = New C1.Win.C1InputPanel.InputLabel()
        Me.btnAceptar = New C1.Win.C1InputPanel.InputButton()
        Me.lblCancelar = New C1.Win.C1InputPanel.InputLabel()
        Me.btnCancelar = New C1.Win.C1InputPanel.InputButton()
        CType(Me.ipCambioPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ipCambioPassword
        '
        Me.ipCambioPassword.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipCambioPassword.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ipCambioPassword.Items.Add(Me.ighCambioPassword)
        Me.ipCambioPassword.Items.Add(Me.lblPasswordNuevo)
        Me.ipCambioPassword.Items.Add(Me.txtPasswordNuevo)
        Me.ipCambioPassword.Items.Add(Me.lblPasswordConfirmar)
        Me.ipCambioPassword.Items.Add(Me.txtPasswordConfirmar)
        Me.ipCambioPassword.Items.Add(Me.lblAceptar)
        Me.ipCambioPassword.Items.Add(Me.btnAceptar)
        Me.ipCambioPassword.Items.Add(Me.lblCancelar)
        Me.ipCambioPassword.Items.Add(Me.btnCancelar)
        Me.ipCambioPassword.Location = New System.Drawing.Point(0, 0)
        Me.ipCambioPassword.Name = "ipCambioPassword"
        Me.ipCambioPassword.Size = New System.Drawing.Size(261, 138)
        Me.ipCambioPassword.TabIndex = 0
        Me.ipCambioPassword.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
        '
        'ighCambioPassword
        '
        Me.ighCambioPassword.Name = "ighCambioPassword"
        '
        'lblPasswordNuevo
        '
        Me.lblPasswordNuevo.Name = "lblPasswordNuevo"
        Me.lblPasswordNuevo.Text = "Nuevo password:"
        Me.lblPasswordNuevo.Width = 120
        '
        'txtPasswordNuevo
        '
        Me.txtPasswordNuevo.MaxLength = 10
        Me.txtPasswordNuevo.Name = "txtPasswordNuevo"
        Me.txtPasswordNuevo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtPasswordNuevo.UseSystemPasswordChar = True
        Me.txtPasswordNuevo.Width = 120
        '
        'lblPasswordConfirmar
        '
        Me.lblPasswordConfirmar.Name = "lblPasswordConfirmar"
        Me.lblPasswordConfirmar.Text = "Confirmar password:"
        Me.lblPasswordConfirmar.Width = 120
        '
        'txtPasswordConfirmar
        '
        Me.txtPasswordConfirmar.MaxLength = 10
        Me.txtPasswordConfirmar.Name = "txtPasswordConfirmar"
        Me.txtPasswordConfirmar.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtPasswordConfirmar.UseSystemPasswordChar = True
        Me.txtPasswordConfirmar.Width = 120
        '
        'lblAceptar
        '
        Me.lblAceptar.Name = "lblAceptar"
        Me.lblAceptar.Width = 120
        '
        'btnAceptar
        '
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.Width = 120
        '
        'lblCancelar
        '
        Me.lblCancelar.Name = "lblCancelar"
        Me.lblCancelar.Width = 120
        '
        'btnCancelar
        '
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.Width = 120
        '
        'frmCambioPassword
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(261, 138)
        Me.Controls.Add(Me.ipCambioPassword)
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximumSize = New System.Drawing.Size(267, 162)
        Me.MinimumSize = New System.Drawing.Size(267, 162)
        Me.Name = "frmCambioPassword"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cambio de Password"
        CType(Me.ipCambioPassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ipCambioPassword As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents ighCambioPassword As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblPasswordNuevo As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtPasswordNuevo As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblPasswordConfirmar As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtPasswordConfirmar As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblAceptar As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents btnAceptar As C1.Win.C1InputPanel.InputButton
    Friend WithEvents lblCancelar As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents btnCancelar As C1.Win.C1InputPanel.InputButton

End Class
