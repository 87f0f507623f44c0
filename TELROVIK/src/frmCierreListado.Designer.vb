<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCierreListado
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCierreListado))
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.bgwListado = New System.ComponentModel.BackgroundWorker()
        Me.txtBusqueda = New System.Windows.Forms.TextBox()
        Me.pnlFiltro = New System.Windows.Forms.Panel()
        Me.rbExplorador = New System.Windows.Forms.RadioButton()
        Me.rbListado = New System.Windows.Forms.RadioButton()
        Me.lblBuscar = New System.Windows.Forms.Label()
        Me.fgListado = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink()
        Me.C1Command3 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder()
        Me.C1CommandControl3 = New C1.Win.C1Command.C1CommandControl()
        Me.C1Command1 = New C1.Win.C1Command.C1CommandControl()
        Me.C1Command2 = New C1.Win.C1Command.C1CommandControl()
        Me.C1Command4 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandControl4 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandMenu1 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandControl2 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandControl1 = New C1.Win.C1Command.C1CommandControl()
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.tvListado = New System.Windows.Forms.TreeView()
        Me.imlExplorador = New System.Windows.Forms.ImageList(Me.components)
        Me.tbListado = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biActualizar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.pnlFiltro.SuspendLayout()
        CType(Me.fgListado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'bgwListado
        '
        Me.bgwListado.WorkerSupportsCancellation = True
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
        Me.pnlFiltro.TabIndex = 23
        '
        'rbExplorador
        '
        Me.rbExplorador.AutoSize = True
        Me.rbExplorador.Location = New System.Drawing.Point(567, 8)
        Me.rbExplorador.Name = "rbExplorador"
        Me.rbExplorador.Size = New System.Drawing.Size(111, 17)
        Me.rbExplorador.TabIndex = 8
        Me.rbExplorador.Text = "Ver Explorador"
        Me.rbExplorador.UseVisualStyleBackColor = True
        '
        'rbListado
        '
        Me.rbListado.AutoSize = True
        Me.rbListado.Checked = True
        Me.rbListado.Location = New System.Drawing.Point(471, 8)
        Me.rbListado.Name = "rbListado"
        Me.rbListado.Size = New System.Drawing.Size(89, 17)
        Me.rbListado.TabIndex = 7
        Me.rbListado.TabStop = True
        Me.rbListado.Text = "Ver Listado"
        Me.rbListado.UseVisualStyleBackColor = True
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
        Me.fgListado.Location = New System.Drawing.Point(0, 58)
        Me.fgListado.Name = "fgListado"
        Me.fgListado.Rows.DefaultSize = 20
        Me.fgListado.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgListado.Size = New System.Drawing.Size(1008, 672)
        Me.fgListado.StyleInfo = resources.GetString("fgListado.StyleInfo")
        Me.fgListado.TabIndex = 24
        Me.fgListado.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'C1Command3
        '
        Me.C1Command3.Image = CType(resources.GetObject("C1Command3.Image"), System.Drawing.Image)
        Me.C1Command3.Name = "C1Command3"
        Me.C1Command3.ShortcutText = ""
        Me.C1Command3.Text = "Editar"
        Me.C1Command3.ToolTipText = "Editar región"
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.C1Command3)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl3)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command1)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command2)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command4)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl4)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandMenu1)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl2)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl1)
        Me.C1CommandHolder1.Owner = Me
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
        'C1Command2
        '
        Me.C1Command2.Image = CType(resources.GetObject("C1Command2.Image"), System.Drawing.Image)
        Me.C1Command2.Name = "C1Command2"
        Me.C1Command2.ShortcutText = ""
        Me.C1Command2.Text = "Nueva"
        Me.C1Command2.ToolTipText = "Nueva región"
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
        'txtBuscar
        '
        Me.txtBuscar.Location = New System.Drawing.Point(57, 6)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(381, 21)
        Me.txtBuscar.TabIndex = 22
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
        Me.tvListado.TabIndex = 26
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
        'tbListado
        '
        Me.tbListado.BackColor = System.Drawing.Color.Transparent
        Me.tbListado.Bar.BarName = ""
        Me.tbListado.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo, Me.biActualizar, Me.biCerrar})
        Me.tbListado.Bar.Manager = Nothing
        Me.tbListado.Bar.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbListado.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbListado.Location = New System.Drawing.Point(0, 33)
        Me.tbListado.Name = "tbListado"
        Me.tbListado.SeparatorIndices.AddRange(New Integer() {1})
        Me.tbListado.Size = New System.Drawing.Size(1008, 25)
        Me.tbListado.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007
        Me.tbListado.TabIndex = 27
        Me.tbListado.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "Cierres"
        '
        'biActualizar
        '
        Me.biActualizar.BarName = "biActualizar"
        Me.biActualizar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biActualizar.ID = "BarItem"
        Me.biActualizar.Image = CType(resources.GetObject("biActualizar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biActualizar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndText
        Me.biActualizar.ShowToolTipInPopUp = False
        Me.biActualizar.SizeToFit = True
        Me.biActualizar.Text = "Actualizar Listado"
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
        'frmCierreListado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.fgListado)
        Me.Controls.Add(Me.tvListado)
        Me.Controls.Add(Me.txtBuscar)
        Me.Controls.Add(Me.tbListado)
        Me.Controls.Add(Me.pnlFiltro)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCierreListado"
        Me.Text = "Cierres"
        Me.pnlFiltro.ResumeLayout(False)
        Me.pnlFiltro.PerformLayout()
        CType(Me.fgListado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Private WithEvents bgwListado As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtBusqueda As System.Windows.Forms.TextBox
    Friend WithEvents pnlFiltro As System.Windows.Forms.Panel
    Friend WithEvents lblBuscar As System.Windows.Forms.Label
    Friend WithEvents fgListado As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Private WithEvents C1Command3 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Private WithEvents C1CommandControl3 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1Command1 As C1.Win.C1Command.C1CommandControl
    Private WithEvents C1Command2 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1Command4 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandControl4 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandMenu1 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandControl2 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandControl1 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents rbExplorador As System.Windows.Forms.RadioButton
    Friend WithEvents rbListado As System.Windows.Forms.RadioButton
    Friend WithEvents tvListado As System.Windows.Forms.TreeView
    Friend WithEvents tbListado As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiTitulo As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biActualizar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biCerrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents imlExplorador As System.Windows.Forms.ImageList
End Class
