<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSolicitudPagoListado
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSolicitudPagoListado))
        Me.imlExplorador = New System.Windows.Forms.ImageList(Me.components)
        Me.txtBuscar = New System.Windows.Forms.TextBox
        Me.rbExplorador = New System.Windows.Forms.RadioButton
        Me.rbListado = New System.Windows.Forms.RadioButton
        Me.txtBusqueda = New System.Windows.Forms.TextBox
        Me.pnlFiltro = New System.Windows.Forms.Panel
        Me.btnBuscar = New System.Windows.Forms.Button
        Me.lblBuscar = New System.Windows.Forms.Label
        Me.fgListado = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.bgwListado = New System.ComponentModel.BackgroundWorker
        Me.tsbActualizar = New System.Windows.Forms.ToolStripButton
        Me.tsbCerrar = New System.Windows.Forms.ToolStripMenuItem
        Me.tsModulo = New System.Windows.Forms.ToolStrip
        Me.lblNombreModulo = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbExportar = New System.Windows.Forms.ToolStripButton
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandControl1 = New C1.Win.C1Command.C1CommandControl
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder
        Me.C1CommandControl2 = New C1.Win.C1Command.C1CommandControl
        Me.C1CommandMenu1 = New C1.Win.C1Command.C1CommandControl
        Me.C1CommandControl4 = New C1.Win.C1Command.C1CommandControl
        Me.C1Command4 = New C1.Win.C1Command.C1CommandControl
        Me.C1Command2 = New C1.Win.C1Command.C1CommandControl
        Me.C1Command3 = New C1.Win.C1Command.C1CommandControl
        Me.C1CommandControl3 = New C1.Win.C1Command.C1CommandControl
        Me.C1Command1 = New C1.Win.C1Command.C1CommandControl
        Me.tvListado = New System.Windows.Forms.TreeView
        Me.sfdExportar = New System.Windows.Forms.SaveFileDialog
        Me.pnlFiltro.SuspendLayout()
        CType(Me.fgListado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsModulo.SuspendLayout()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imlExplorador
        '
        Me.imlExplorador.ImageStream = CType(resources.GetObject("imlExplorador.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlExplorador.TransparentColor = System.Drawing.Color.Transparent
        Me.imlExplorador.Images.SetKeyName(0, "folder_16.png")
        Me.imlExplorador.Images.SetKeyName(1, "focus_group_16.png")
        Me.imlExplorador.Images.SetKeyName(2, "calculator_16.png")
        '
        'txtBuscar
        '
        Me.txtBuscar.Location = New System.Drawing.Point(57, 6)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(381, 21)
        Me.txtBuscar.TabIndex = 23
        '
        'rbExplorador
        '
        Me.rbExplorador.AutoSize = True
        Me.rbExplorador.Location = New System.Drawing.Point(567, 8)
        Me.rbExplorador.Name = "rbExplorador"
        Me.rbExplorador.Size = New System.Drawing.Size(110, 17)
        Me.rbExplorador.TabIndex = 6
        Me.rbExplorador.Text = "Ver Explorador"
        Me.rbExplorador.UseVisualStyleBackColor = True
        '
        'rbListado
        '
        Me.rbListado.AutoSize = True
        Me.rbListado.Checked = True
        Me.rbListado.Location = New System.Drawing.Point(471, 8)
        Me.rbListado.Name = "rbListado"
        Me.rbListado.Size = New System.Drawing.Size(88, 17)
        Me.rbListado.TabIndex = 5
        Me.rbListado.TabStop = True
        Me.rbListado.Text = "Ver Listado"
        Me.rbListado.UseVisualStyleBackColor = True
        '
        'txtBusqueda
        '
        Me.txtBusqueda.Location = New System.Drawing.Point(57, 6)
        Me.txtBusqueda.Name = "txtBusqueda"
        Me.txtBusqueda.Size = New System.Drawing.Size(381, 21)
        Me.txtBusqueda.TabIndex = 1
        '
        'pnlFiltro
        '
        Me.pnlFiltro.Controls.Add(Me.rbExplorador)
        Me.pnlFiltro.Controls.Add(Me.rbListado)
        Me.pnlFiltro.Controls.Add(Me.btnBuscar)
        Me.pnlFiltro.Controls.Add(Me.txtBusqueda)
        Me.pnlFiltro.Controls.Add(Me.lblBuscar)
        Me.pnlFiltro.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFiltro.Location = New System.Drawing.Point(0, 0)
        Me.pnlFiltro.Name = "pnlFiltro"
        Me.pnlFiltro.Size = New System.Drawing.Size(1008, 33)
        Me.pnlFiltro.TabIndex = 24
        '
        'btnBuscar
        '
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(438, 5)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(26, 23)
        Me.btnBuscar.TabIndex = 2
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'lblBuscar
        '
        Me.lblBuscar.AutoSize = True
        Me.lblBuscar.Location = New System.Drawing.Point(0, 10)
        Me.lblBuscar.Name = "lblBuscar"
        Me.lblBuscar.Size = New System.Drawing.Size(51, 13)
        Me.lblBuscar.TabIndex = 0
        Me.lblBuscar.Text = "Buscar:"
        '
        'fgListado
        '
        Me.fgListado.AllowEditing = False
        Me.fgListado.AllowFiltering = True
        Me.fgListado.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgListado.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgListado.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgListado.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgListado.Location = New System.Drawing.Point(0, 58)
        Me.fgListado.Name = "fgListado"
        Me.fgListado.Rows.DefaultSize = 20
        Me.fgListado.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgListado.Size = New System.Drawing.Size(1008, 672)
        Me.fgListado.StyleInfo = resources.GetString("fgListado.StyleInfo")
        Me.fgListado.TabIndex = 25
        Me.fgListado.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'bgwListado
        '
        Me.bgwListado.WorkerSupportsCancellation = True
        '
        'tsbActualizar
        '
        Me.tsbActualizar.ForeColor = System.Drawing.Color.White
        Me.tsbActualizar.Image = CType(resources.GetObject("tsbActualizar.Image"), System.Drawing.Image)
        Me.tsbActualizar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbActualizar.Name = "tsbActualizar"
        Me.tsbActualizar.Size = New System.Drawing.Size(120, 22)
        Me.tsbActualizar.Text = "Actualizar Listado"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(127, 25)
        Me.tsbCerrar.Text = "Cerrar Solicitudes"
        Me.tsbCerrar.ToolTipText = "Cerrar módulo"
        '
        'tsModulo
        '
        Me.tsModulo.BackgroundImage = CType(resources.GetObject("tsModulo.BackgroundImage"), System.Drawing.Image)
        Me.tsModulo.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsModulo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblNombreModulo, Me.tsbCerrar, Me.ToolStripSeparator1, Me.tsbActualizar, Me.tsbExportar})
        Me.tsModulo.Location = New System.Drawing.Point(0, 33)
        Me.tsModulo.Name = "tsModulo"
        Me.tsModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tsModulo.TabIndex = 26
        Me.tsModulo.Text = "ToolStrip1"
        '
        'lblNombreModulo
        '
        Me.lblNombreModulo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreModulo.ForeColor = System.Drawing.Color.White
        Me.lblNombreModulo.Name = "lblNombreModulo"
        Me.lblNombreModulo.Size = New System.Drawing.Size(129, 22)
        Me.lblNombreModulo.Text = "Solicitudes de Pago"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbExportar
        '
        Me.tsbExportar.ForeColor = System.Drawing.Color.White
        Me.tsbExportar.Image = CType(resources.GetObject("tsbExportar.Image"), System.Drawing.Image)
        Me.tsbExportar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExportar.Name = "tsbExportar"
        Me.tsbExportar.Size = New System.Drawing.Size(108, 22)
        Me.tsbExportar.Text = "Exportar a Excel"
        '
        'C1CommandControl1
        '
        Me.C1CommandControl1.Name = "C1CommandControl1"
        Me.C1CommandControl1.ShortcutText = ""
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl1)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl2)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandMenu1)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl4)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command4)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command2)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command3)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl3)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command1)
        Me.C1CommandHolder1.Owner = Me
        '
        'C1CommandControl2
        '
        Me.C1CommandControl2.Name = "C1CommandControl2"
        Me.C1CommandControl2.ShortcutText = ""
        '
        'C1CommandMenu1
        '
        Me.C1CommandMenu1.Image = CType(resources.GetObject("C1CommandMenu1.Image"), System.Drawing.Image)
        Me.C1CommandMenu1.Name = "C1CommandMenu1"
        Me.C1CommandMenu1.ShortcutText = ""
        Me.C1CommandMenu1.Text = "Regiones"
        '
        'C1CommandControl4
        '
        Me.C1CommandControl4.Name = "C1CommandControl4"
        Me.C1CommandControl4.ShortcutText = ""
        '
        'C1Command4
        '
        Me.C1Command4.Image = CType(resources.GetObject("C1Command4.Image"), System.Drawing.Image)
        Me.C1Command4.Name = "C1Command4"
        Me.C1Command4.ShortcutText = ""
        Me.C1Command4.Text = "Cerrar"
        Me.C1Command4.ToolTipText = "Cerrar módulo"
        '
        'C1Command2
        '
        Me.C1Command2.Image = CType(resources.GetObject("C1Command2.Image"), System.Drawing.Image)
        Me.C1Command2.Name = "C1Command2"
        Me.C1Command2.ShortcutText = ""
        Me.C1Command2.Text = "Nueva"
        Me.C1Command2.ToolTipText = "Nueva región"
        '
        'C1Command3
        '
        Me.C1Command3.Image = CType(resources.GetObject("C1Command3.Image"), System.Drawing.Image)
        Me.C1Command3.Name = "C1Command3"
        Me.C1Command3.ShortcutText = ""
        Me.C1Command3.Text = "Editar"
        Me.C1Command3.ToolTipText = "Editar región"
        '
        'C1CommandControl3
        '
        Me.C1CommandControl3.Name = "C1CommandControl3"
        Me.C1CommandControl3.ShortcutText = ""
        '
        'C1Command1
        '
        Me.C1Command1.Image = CType(resources.GetObject("C1Command1.Image"), System.Drawing.Image)
        Me.C1Command1.Name = "C1Command1"
        Me.C1Command1.ShortcutText = ""
        Me.C1Command1.Text = "Guardar"
        Me.C1Command1.ToolTipText = "Guardar región"
        '
        'tvListado
        '
        Me.tvListado.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvListado.ImageIndex = 0
        Me.tvListado.ImageList = Me.imlExplorador
        Me.tvListado.Location = New System.Drawing.Point(0, 33)
        Me.tvListado.Name = "tvListado"
        Me.tvListado.SelectedImageIndex = 0
        Me.tvListado.Size = New System.Drawing.Size(1008, 697)
        Me.tvListado.TabIndex = 27
        Me.tvListado.Visible = False
        '
        'sfdExportar
        '
        '
        'frmSolicitudPagoListado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.fgListado)
        Me.Controls.Add(Me.tvListado)
        Me.Controls.Add(Me.tsModulo)
        Me.Controls.Add(Me.pnlFiltro)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSolicitudPagoListado"
        Me.Text = "Solicitudes de Pago"
        Me.pnlFiltro.ResumeLayout(False)
        Me.pnlFiltro.PerformLayout()
        CType(Me.fgListado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsModulo.ResumeLayout(False)
        Me.tsModulo.PerformLayout()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents rbExplorador As System.Windows.Forms.RadioButton
    Friend WithEvents rbListado As System.Windows.Forms.RadioButton
    Friend WithEvents txtBusqueda As System.Windows.Forms.TextBox
    Friend WithEvents pnlFiltro As System.Windows.Forms.Panel
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents lblBuscar As System.Windows.Forms.Label
    Friend WithEvents fgListado As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents bgwListado As System.ComponentModel.BackgroundWorker
    Private WithEvents tsbActualizar As System.Windows.Forms.ToolStripButton
    Private WithEvents tsbCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsModulo As System.Windows.Forms.ToolStrip
    Private WithEvents lblNombreModulo As System.Windows.Forms.ToolStripLabel
    Private WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents C1CommandControl2 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandMenu1 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandControl4 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1Command4 As C1.Win.C1Command.C1CommandControl
    Private WithEvents C1Command2 As C1.Win.C1Command.C1CommandControl
    Private WithEvents C1Command3 As C1.Win.C1Command.C1CommandControl
    Private WithEvents C1CommandControl3 As C1.Win.C1Command.C1CommandControl
    Private WithEvents C1Command1 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents tvListado As System.Windows.Forms.TreeView
    Friend WithEvents sfdExportar As System.Windows.Forms.SaveFileDialog
    Private WithEvents imlExplorador As System.Windows.Forms.ImageList
    Private WithEvents C1CommandControl1 As C1.Win.C1Command.C1CommandControl
    Private WithEvents tsbExportar As System.Windows.Forms.ToolStripButton
End Class
