<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRoomingListado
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRoomingListado))
        Me.tsbActualizar = New System.Windows.Forms.ToolStripButton()
        Me.tvListado = New System.Windows.Forms.TreeView()
        Me.imlExplorador = New System.Windows.Forms.ImageList(Me.components)
        Me.rbExplorador = New System.Windows.Forms.RadioButton()
        Me.tsbExportar = New System.Windows.Forms.ToolStripButton()
        Me.tsModulo = New System.Windows.Forms.ToolStrip()
        Me.lblNombreModulo = New System.Windows.Forms.ToolStripLabel()
        Me.tsbCerrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.rbListado = New System.Windows.Forms.RadioButton()
        Me.bgwListado = New System.ComponentModel.BackgroundWorker()
        Me.fgListado = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.txtBusqueda = New System.Windows.Forms.TextBox()
        Me.pnlFiltro = New System.Windows.Forms.Panel()
        Me.lblBuscar = New System.Windows.Forms.Label()
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.C1Command2 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder()
        Me.C1Command3 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandControl3 = New C1.Win.C1Command.C1CommandControl()
        Me.C1Command4 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandControl4 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandMenu1 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandControl2 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandControl1 = New C1.Win.C1Command.C1CommandControl()
        Me.C1Command1 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink()
        Me.sfdExportar = New System.Windows.Forms.SaveFileDialog()
        Me.tsModulo.SuspendLayout()
        CType(Me.fgListado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFiltro.SuspendLayout()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'tvListado
        '
        Me.tvListado.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvListado.ImageIndex = 0
        Me.tvListado.ImageList = Me.imlExplorador
        Me.tvListado.Location = New System.Drawing.Point(0, 58)
        Me.tvListado.Name = "tvListado"
        Me.tvListado.SelectedImageIndex = 0
        Me.tvListado.Size = New System.Drawing.Size(1008, 672)
        Me.tvListado.TabIndex = 37
        Me.tvListado.Visible = False
        '
        'imlExplorador
        '
        Me.imlExplorador.ImageStream = CType(resources.GetObject("imlExplorador.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlExplorador.TransparentColor = System.Drawing.Color.Transparent
        Me.imlExplorador.Images.SetKeyName(0, "folder_16.png")
        Me.imlExplorador.Images.SetKeyName(1, "focus_group_16.png")
        Me.imlExplorador.Images.SetKeyName(2, "calculator_16.png")
        '
        'rbExplorador
        '
        Me.rbExplorador.AutoSize = True
        Me.rbExplorador.Location = New System.Drawing.Point(567, 8)
        Me.rbExplorador.Name = "rbExplorador"
        Me.rbExplorador.Size = New System.Drawing.Size(111, 17)
        Me.rbExplorador.TabIndex = 6
        Me.rbExplorador.Text = "Ver Explorador"
        Me.rbExplorador.UseVisualStyleBackColor = True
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
        'tsModulo
        '
        Me.tsModulo.BackgroundImage = CType(resources.GetObject("tsModulo.BackgroundImage"), System.Drawing.Image)
        Me.tsModulo.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsModulo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblNombreModulo, Me.tsbCerrar, Me.ToolStripSeparator1, Me.tsbActualizar, Me.tsbExportar})
        Me.tsModulo.Location = New System.Drawing.Point(0, 33)
        Me.tsModulo.Name = "tsModulo"
        Me.tsModulo.Size = New System.Drawing.Size(1008, 25)
        Me.tsModulo.TabIndex = 36
        Me.tsModulo.Text = "ToolStrip1"
        '
        'lblNombreModulo
        '
        Me.lblNombreModulo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreModulo.ForeColor = System.Drawing.Color.White
        Me.lblNombreModulo.Name = "lblNombreModulo"
        Me.lblNombreModulo.Size = New System.Drawing.Size(70, 22)
        Me.lblNombreModulo.Text = "Roomings"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(137, 25)
        Me.tsbCerrar.Text = "Cerrar Cotizaciones"
        Me.tsbCerrar.ToolTipText = "Cerrar módulo"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'rbListado
        '
        Me.rbListado.AutoSize = True
        Me.rbListado.Checked = True
        Me.rbListado.Location = New System.Drawing.Point(471, 8)
        Me.rbListado.Name = "rbListado"
        Me.rbListado.Size = New System.Drawing.Size(89, 17)
        Me.rbListado.TabIndex = 5
        Me.rbListado.TabStop = True
        Me.rbListado.Text = "Ver Listado"
        Me.rbListado.UseVisualStyleBackColor = True
        '
        'bgwListado
        '
        Me.bgwListado.WorkerSupportsCancellation = True
        '
        'fgListado
        '
        Me.fgListado.AllowEditing = False
        Me.fgListado.AllowFiltering = True
        Me.fgListado.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgListado.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.fgListado.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgListado.Location = New System.Drawing.Point(0, 58)
        Me.fgListado.Name = "fgListado"
        Me.fgListado.Rows.DefaultSize = 20
        Me.fgListado.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgListado.Size = New System.Drawing.Size(1008, 672)
        Me.fgListado.StyleInfo = resources.GetString("fgListado.StyleInfo")
        Me.fgListado.TabIndex = 35
        Me.fgListado.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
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
        Me.pnlFiltro.TabIndex = 34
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
        'txtBuscar
        '
        Me.txtBuscar.Location = New System.Drawing.Point(57, 6)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(381, 21)
        Me.txtBuscar.TabIndex = 33
        '
        'C1Command2
        '
        Me.C1Command2.Image = CType(resources.GetObject("C1Command2.Image"), System.Drawing.Image)
        Me.C1Command2.Name = "C1Command2"
        Me.C1Command2.ShortcutText = ""
        Me.C1Command2.Text = "Nueva"
        Me.C1Command2.ToolTipText = "Nueva región"
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.C1Command2)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command3)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl3)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command4)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl4)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandMenu1)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl2)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl1)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command1)
        Me.C1CommandHolder1.Owner = Me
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
        'C1Command4
        '
        Me.C1Command4.Image = CType(resources.GetObject("C1Command4.Image"), System.Drawing.Image)
        Me.C1Command4.Name = "C1Command4"
        Me.C1Command4.ShortcutText = ""
        Me.C1Command4.Text = "Cerrar"
        Me.C1Command4.ToolTipText = "Cerrar módulo"
        '
        'C1CommandControl4
        '
        Me.C1CommandControl4.Name = "C1CommandControl4"
        Me.C1CommandControl4.ShortcutText = ""
        '
        'C1CommandMenu1
        '
        Me.C1CommandMenu1.Image = CType(resources.GetObject("C1CommandMenu1.Image"), System.Drawing.Image)
        Me.C1CommandMenu1.Name = "C1CommandMenu1"
        Me.C1CommandMenu1.ShortcutText = ""
        Me.C1CommandMenu1.Text = "Regiones"
        '
        'C1CommandControl2
        '
        Me.C1CommandControl2.Name = "C1CommandControl2"
        Me.C1CommandControl2.ShortcutText = ""
        '
        'C1CommandControl1
        '
        Me.C1CommandControl1.Name = "C1CommandControl1"
        Me.C1CommandControl1.ShortcutText = ""
        '
        'C1Command1
        '
        Me.C1Command1.Image = CType(resources.GetObject("C1Command1.Image"), System.Drawing.Image)
        Me.C1Command1.Name = "C1Command1"
        Me.C1Command1.ShortcutText = ""
        Me.C1Command1.Text = "Guardar"
        Me.C1Command1.ToolTipText = "Guardar región"
        '
        'frmRoomingListado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.fgListado)
        Me.Controls.Add(Me.tvListado)
        Me.Controls.Add(Me.tsModulo)
        Me.Controls.Add(Me.pnlFiltro)
        Me.Controls.Add(Me.txtBuscar)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRoomingListado"
        Me.Text = "Listado Roomings"
        Me.tsModulo.ResumeLayout(False)
        Me.tsModulo.PerformLayout()
        CType(Me.fgListado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFiltro.ResumeLayout(False)
        Me.pnlFiltro.PerformLayout()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents tsbActualizar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tvListado As System.Windows.Forms.TreeView
    Private WithEvents imlExplorador As System.Windows.Forms.ImageList
    Friend WithEvents rbExplorador As System.Windows.Forms.RadioButton
    Friend WithEvents tsModulo As System.Windows.Forms.ToolStrip
    Private WithEvents lblNombreModulo As System.Windows.Forms.ToolStripLabel
    Private WithEvents tsbCerrar As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rbListado As System.Windows.Forms.RadioButton
    Private WithEvents bgwListado As System.ComponentModel.BackgroundWorker
    Friend WithEvents fgListado As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents txtBusqueda As System.Windows.Forms.TextBox
    Friend WithEvents pnlFiltro As System.Windows.Forms.Panel
    Friend WithEvents lblBuscar As System.Windows.Forms.Label
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Private WithEvents C1Command2 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Private WithEvents C1Command3 As C1.Win.C1Command.C1CommandControl
    Private WithEvents C1CommandControl3 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1Command4 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandControl4 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandMenu1 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandControl2 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandControl1 As C1.Win.C1Command.C1CommandControl
    Private WithEvents C1Command1 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents sfdExportar As SaveFileDialog
    Private WithEvents tsbExportar As System.Windows.Forms.ToolStripButton
End Class
