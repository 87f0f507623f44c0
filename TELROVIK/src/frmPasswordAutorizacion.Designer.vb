<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPasswordAutorizacion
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
        Me.ipCambioPassword = New C1.Win.C1InputPanel.C1InputPanel()
        Me.ighCambioPassword = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.lblPassword = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPassword = New C1.Win.C1InputPanel.InputTextBox()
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
        Me.ipCambioPassword.Items.Add(Me.lblPassword)
        Me.ipCambioPassword.Items.Add(Me.txtPassword)
        Me.ipCambioPassword.Items.Add(Me.lblAceptar)
        Me.ipCambioPassword.Items.Add(Me.btnAceptar)
        Me.ipCambioPassword.Items.Add(Me.lblCancelar)
        Me.ipCambioPassword.Items.Add(Me.btnCancelar)
        Me.ipCambioPassword.Location = New System.Drawing.Point(0, 0)
        Me.ipCambioPassword.Name = "ipCambioPassword"
        Me.ipCambioPassword.Size = New System.Drawing.Size(263, 107)
        Me.ipCambioPassword.TabIndex = 1
        Me.ipCambioPassword.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
        '
        'ighCambioPassword
        '
        Me.ighCambioPassword.Name = "ighCambioPassword"
        '
        'lblPassword
        '
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Text = "Ingrese el password:"
        Me.lblPassword.Width = 120
        '
        'txtPassword
        '
        Me.txtPassword.MaxLength = 10
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtPassword.UseSystemPasswordChar = True
        Me.txtPassword.Width = 120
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
        'frmPasswordAutorizacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(263, 107)
        Me.Controls.Add(Me.ipCambioPassword)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximumSize = New System.Drawing.Size(269, 131)
        Me.MinimumSize = New System.Drawing.Size(269, 131)
        Me.Name = "frmPasswordAutorizacion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Password Autorización"
        CType(Me.ipCambioPassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ipCambioPassword As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents ighCambioPassword As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblPassword As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtPassword As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblAceptar As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents btnAceptar As C1.Win.C1InputPanel.InputButton
    Friend WithEvents lblCancelar As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents btnCancelar As C1.Win.C1InputPanel.InputButton

End Class
