<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLauncher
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLauncher))
        Me.pnlDescarga = New System.Windows.Forms.Panel()
        Me.lblLeyenda = New System.Windows.Forms.Label()
        Me.pbaDescarga = New System.Windows.Forms.ProgressBar()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lblArchivoDescarga = New System.Windows.Forms.Label()
        Me.lblTitArchivoDescarga = New System.Windows.Forms.Label()
        Me.lblUltimaAct = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblTitUltimaAct = New System.Windows.Forms.Label()
        Me.lblTitVersion = New System.Windows.Forms.Label()
        Me.lblTitArchivosUpdate = New System.Windows.Forms.Label()
        Me.c1eInfoVersion = New System.Windows.Forms.RichTextBox()
        Me.lblTitInfoUpdate = New System.Windows.Forms.Label()
        Me.lblSeparador = New System.Windows.Forms.Label()
        Me.ttLauncher = New System.Windows.Forms.ToolTip(Me.components)
        Me.bgwDescarga = New System.ComponentModel.BackgroundWorker()
        Me.tsTelrovikLauncher = New System.Windows.Forms.ToolStrip()
        Me.biIniciar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.biCerrar = New System.Windows.Forms.ToolStripButton()
        Me.pnlDescarga.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tsTelrovikLauncher.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDescarga
        '
        Me.pnlDescarga.Controls.Add(Me.lblLeyenda)
        Me.pnlDescarga.Controls.Add(Me.pbaDescarga)
        Me.pnlDescarga.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDescarga.Location = New System.Drawing.Point(0, 356)
        Me.pnlDescarga.Name = "pnlDescarga"
        Me.pnlDescarga.Size = New System.Drawing.Size(604, 48)
        Me.pnlDescarga.TabIndex = 1
        '
        'lblLeyenda
        '
        Me.lblLeyenda.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLeyenda.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLeyenda.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeyenda.Location = New System.Drawing.Point(0, 0)
        Me.lblLeyenda.Name = "lblLeyenda"
        Me.lblLeyenda.Size = New System.Drawing.Size(604, 48)
        Me.lblLeyenda.TabIndex = 0
        Me.lblLeyenda.Text = "La aplicación está actualizada"
        Me.lblLeyenda.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbaDescarga
        '
        Me.pbaDescarga.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbaDescarga.Location = New System.Drawing.Point(0, 0)
        Me.pbaDescarga.Name = "pbaDescarga"
        Me.pbaDescarga.Size = New System.Drawing.Size(604, 48)
        Me.pbaDescarga.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblArchivoDescarga)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblTitArchivoDescarga)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblUltimaAct)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblVersion)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblTitUltimaAct)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblTitVersion)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblTitArchivosUpdate)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel2.Controls.Add(Me.c1eInfoVersion)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblTitInfoUpdate)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblSeparador)
        Me.SplitContainer1.Size = New System.Drawing.Size(604, 331)
        Me.SplitContainer1.SplitterDistance = 266
        Me.SplitContainer1.TabIndex = 2
        '
        'lblArchivoDescarga
        '
        Me.lblArchivoDescarga.AutoSize = True
        Me.lblArchivoDescarga.Location = New System.Drawing.Point(12, 103)
        Me.lblArchivoDescarga.Name = "lblArchivoDescarga"
        Me.lblArchivoDescarga.Size = New System.Drawing.Size(0, 13)
        Me.lblArchivoDescarga.TabIndex = 9
        '
        'lblTitArchivoDescarga
        '
        Me.lblTitArchivoDescarga.AutoSize = True
        Me.lblTitArchivoDescarga.Location = New System.Drawing.Point(12, 86)
        Me.lblTitArchivoDescarga.Name = "lblTitArchivoDescarga"
        Me.lblTitArchivoDescarga.Size = New System.Drawing.Size(111, 13)
        Me.lblTitArchivoDescarga.TabIndex = 8
        Me.lblTitArchivoDescarga.Text = "Archivo descarga:"
        '
        'lblUltimaAct
        '
        Me.lblUltimaAct.AutoSize = True
        Me.lblUltimaAct.Location = New System.Drawing.Point(137, 57)
        Me.lblUltimaAct.Name = "lblUltimaAct"
        Me.lblUltimaAct.Size = New System.Drawing.Size(0, 13)
        Me.lblUltimaAct.TabIndex = 7
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(137, 32)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(0, 13)
        Me.lblVersion.TabIndex = 6
        '
        'lblTitUltimaAct
        '
        Me.lblTitUltimaAct.AutoSize = True
        Me.lblTitUltimaAct.Location = New System.Drawing.Point(12, 57)
        Me.lblTitUltimaAct.Name = "lblTitUltimaAct"
        Me.lblTitUltimaAct.Size = New System.Drawing.Size(125, 13)
        Me.lblTitUltimaAct.TabIndex = 5
        Me.lblTitUltimaAct.Text = "Ultima actualización:"
        '
        'lblTitVersion
        '
        Me.lblTitVersion.AutoSize = True
        Me.lblTitVersion.Location = New System.Drawing.Point(12, 32)
        Me.lblTitVersion.Name = "lblTitVersion"
        Me.lblTitVersion.Size = New System.Drawing.Size(54, 13)
        Me.lblTitVersion.TabIndex = 4
        Me.lblTitVersion.Text = "Versión:"
        '
        'lblTitArchivosUpdate
        '
        Me.lblTitArchivosUpdate.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.lblTitArchivosUpdate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitArchivosUpdate.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitArchivosUpdate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitArchivosUpdate.ForeColor = System.Drawing.Color.Black
        Me.lblTitArchivosUpdate.Location = New System.Drawing.Point(0, 0)
        Me.lblTitArchivosUpdate.Name = "lblTitArchivosUpdate"
        Me.lblTitArchivosUpdate.Size = New System.Drawing.Size(266, 20)
        Me.lblTitArchivosUpdate.TabIndex = 3
        Me.lblTitArchivosUpdate.Text = "Archivos Actualización"
        Me.lblTitArchivosUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c1eInfoVersion
        '
        Me.c1eInfoVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.c1eInfoVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c1eInfoVersion.Location = New System.Drawing.Point(4, 20)
        Me.c1eInfoVersion.Name = "c1eInfoVersion"
        Me.c1eInfoVersion.Size = New System.Drawing.Size(330, 311)
        Me.c1eInfoVersion.TabIndex = 3
        Me.c1eInfoVersion.Text = ""
        '
        'lblTitInfoUpdate
        '
        Me.lblTitInfoUpdate.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.lblTitInfoUpdate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitInfoUpdate.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitInfoUpdate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitInfoUpdate.ForeColor = System.Drawing.Color.Black
        Me.lblTitInfoUpdate.Location = New System.Drawing.Point(4, 0)
        Me.lblTitInfoUpdate.Name = "lblTitInfoUpdate"
        Me.lblTitInfoUpdate.Size = New System.Drawing.Size(330, 20)
        Me.lblTitInfoUpdate.TabIndex = 2
        Me.lblTitInfoUpdate.Text = "Información Actualización"
        Me.lblTitInfoUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeparador
        '
        Me.lblSeparador.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblSeparador.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSeparador.Location = New System.Drawing.Point(0, 0)
        Me.lblSeparador.Name = "lblSeparador"
        Me.lblSeparador.Size = New System.Drawing.Size(4, 331)
        Me.lblSeparador.TabIndex = 1
        '
        'bgwDescarga
        '
        '
        'tsTelrovikLauncher
        '
        Me.tsTelrovikLauncher.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTelrovikLauncher.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.biIniciar, Me.ToolStripSeparator1, Me.biCerrar})
        Me.tsTelrovikLauncher.Location = New System.Drawing.Point(0, 0)
        Me.tsTelrovikLauncher.Name = "tsTelrovikLauncher"
        Me.tsTelrovikLauncher.Size = New System.Drawing.Size(604, 25)
        Me.tsTelrovikLauncher.TabIndex = 3
        Me.tsTelrovikLauncher.Text = "ToolStrip1"
        '
        'biIniciar
        '
        Me.biIniciar.Image = CType(resources.GetObject("biIniciar.Image"), System.Drawing.Image)
        Me.biIniciar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.biIniciar.Name = "biIniciar"
        Me.biIniciar.Size = New System.Drawing.Size(85, 22)
        Me.biIniciar.Text = "Iniciar TELROVIK"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'biCerrar
        '
        Me.biCerrar.Image = CType(resources.GetObject("biCerrar.Image"), System.Drawing.Image)
        Me.biCerrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.biCerrar.Name = "biCerrar"
        Me.biCerrar.Size = New System.Drawing.Size(59, 22)
        Me.biCerrar.Text = "Cerrar"
        '
        'frmLauncher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(604, 404)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.pnlDescarga)
        Me.Controls.Add(Me.tsTelrovikLauncher)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(620, 443)
        Me.MinimumSize = New System.Drawing.Size(620, 443)
        Me.Name = "frmLauncher"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TELROVIK Launcher"
        Me.pnlDescarga.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tsTelrovikLauncher.ResumeLayout(False)
        Me.tsTelrovikLauncher.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlDescarga As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ttLauncher As System.Windows.Forms.ToolTip
    Friend WithEvents lblSeparador As System.Windows.Forms.Label
    Friend WithEvents lblLeyenda As System.Windows.Forms.Label
    Friend WithEvents bgwDescarga As System.ComponentModel.BackgroundWorker
    Friend WithEvents pbaDescarga As System.Windows.Forms.ProgressBar
    Friend WithEvents c1eInfoVersion As System.Windows.Forms.RichTextBox
    Friend WithEvents lblTitInfoUpdate As System.Windows.Forms.Label
    Friend WithEvents lblTitArchivosUpdate As System.Windows.Forms.Label
    Friend WithEvents tsTelrovikLauncher As System.Windows.Forms.ToolStrip
    Friend WithEvents biIniciar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents biCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblUltimaAct As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblTitUltimaAct As System.Windows.Forms.Label
    Friend WithEvents lblTitVersion As System.Windows.Forms.Label
    Friend WithEvents lblTitArchivoDescarga As System.Windows.Forms.Label
    Friend WithEvents lblArchivoDescarga As System.Windows.Forms.Label

End Class
