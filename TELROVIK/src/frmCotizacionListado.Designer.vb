<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCotizacionListado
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCotizacionListado))
        Me.C1Command1 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder()
        Me.C1CommandControl3 = New C1.Win.C1Command.C1CommandControl()
        Me.C1Command3 = New C1.Win.C1Command.C1CommandControl()
        Me.C1Command2 = New C1.Win.C1Command.C1CommandControl()
        Me.C1Command4 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandControl4 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandMenu1 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandControl2 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandControl1 = New C1.Win.C1Command.C1CommandControl()
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.bgwListado = New System.ComponentModel.BackgroundWorker()
        Me.fgListado = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblBuscar = New System.Windows.Forms.Label()
        Me.pnlFiltro = New System.Windows.Forms.Panel()
        Me.rbExplorador = New System.Windows.Forms.RadioButton()
        Me.rbListado = New System.Windows.Forms.RadioButton()
        Me.txtBusqueda = New System.Windows.Forms.TextBox()
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.tvListado = New System.Windows.Forms.TreeView()
        Me.imlExplorador = New System.Windows.Forms.ImageList(Me.components)
        Me.tbListado = New Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar()
        Me.sbiTitulo = New Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem()
        Me.biActualizar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biExcel = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.biCerrar = New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem()
        Me.sfdExportar = New System.Windows.Forms.SaveFileDialog()
        Me.lblAnio = New System.Windows.Forms.Label()
        Me.cmbAnio = New System.Windows.Forms.ComboBox()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgListado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFiltro.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1Command1
        '
        Me.C1Command1.Image = CType(resources.GetObject("C1Command1.Image"), System.Drawing.Image)
        Me.C1Command1.Name = "C1Command1"
        Me.C1Command1.ShortcutText = ""
        Me.C1Command1.Text = "Guardar"
        Me.C1Command1.ToolTipText = "Guardar región"
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.C1Command1)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl3)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command3)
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
        'C1Command3
        '
        Me.C1Command3.Image = CType(resources.GetObject("C1Command3.Image"), System.Drawing.Image)
        Me.C1Command3.Name = "C1Command3"
        Me.C1Command3.ShortcutText = ""
        Me.C1Command3.Text = "Editar"
        Me.C1Command3.ToolTipText = "Editar región"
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
        'btnBuscar
        '
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(438, 27)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(26, 23)
        Me.btnBuscar.TabIndex = 2
        Me.btnBuscar.UseVisualStyleBackColor = True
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
        Me.fgListado.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgListado.Location = New System.Drawing.Point(0, 77)
        Me.fgListado.Name = "fgListado"
        Me.fgListado.Rows.DefaultSize = 20
        Me.fgListado.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgListado.Size = New System.Drawing.Size(1008, 653)
        Me.fgListado.StyleInfo = resources.GetString("fgListado.StyleInfo")
        Me.fgListado.TabIndex = 20
        Me.fgListado.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'lblBuscar
        '
        Me.lblBuscar.AutoSize = True
        Me.lblBuscar.Location = New System.Drawing.Point(0, 32)
        Me.lblBuscar.Name = "lblBuscar"
        Me.lblBuscar.Size = New System.Drawing.Size(51, 13)
        Me.lblBuscar.TabIndex = 0
        Me.lblBuscar.Text = "Buscar:"
        '
        'pnlFiltro
        '
        Me.pnlFiltro.Controls.Add(Me.cmbAnio)
        Me.pnlFiltro.Controls.Add(Me.lblAnio)
        Me.pnlFiltro.Controls.Add(Me.rbExplorador)
        Me.pnlFiltro.Controls.Add(Me.rbListado)
        Me.pnlFiltro.Controls.Add(Me.btnBuscar)
        Me.pnlFiltro.Controls.Add(Me.txtBusqueda)
        Me.pnlFiltro.Controls.Add(Me.lblBuscar)
        Me.pnlFiltro.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFiltro.Location = New System.Drawing.Point(0, 0)
        Me.pnlFiltro.Name = "pnlFiltro"
        Me.pnlFiltro.Size = New System.Drawing.Size(1008, 52)
        Me.pnlFiltro.TabIndex = 19
        '
        'rbExplorador
        '
        Me.rbExplorador.AutoSize = True
        Me.rbExplorador.Location = New System.Drawing.Point(567, 30)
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
        Me.rbListado.Location = New System.Drawing.Point(471, 30)
        Me.rbListado.Name = "rbListado"
        Me.rbListado.Size = New System.Drawing.Size(88, 17)
        Me.rbListado.TabIndex = 5
        Me.rbListado.TabStop = True
        Me.rbListado.Text = "Ver Listado"
        Me.rbListado.UseVisualStyleBackColor = True
        '
        'txtBusqueda
        '
        Me.txtBusqueda.Location = New System.Drawing.Point(57, 28)
        Me.txtBusqueda.Name = "txtBusqueda"
        Me.txtBusqueda.Size = New System.Drawing.Size(381, 21)
        Me.txtBusqueda.TabIndex = 1
        '
        'txtBuscar
        '
        Me.txtBuscar.Location = New System.Drawing.Point(57, 6)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(381, 21)
        Me.txtBuscar.TabIndex = 18
        '
        'tvListado
        '
        Me.tvListado.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvListado.ImageIndex = 0
        Me.tvListado.ImageList = Me.imlExplorador
        Me.tvListado.Location = New System.Drawing.Point(0, 77)
        Me.tvListado.Name = "tvListado"
        Me.tvListado.SelectedImageIndex = 0
        Me.tvListado.Size = New System.Drawing.Size(1008, 653)
        Me.tvListado.TabIndex = 22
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
        Me.tbListado.Bar.Items.AddRange(New Syncfusion.Windows.Forms.Tools.XPMenus.BarItem() {Me.sbiTitulo, Me.biActualizar, Me.biExcel, Me.biCerrar})
        Me.tbListado.Bar.Manager = Nothing
        Me.tbListado.Bar.SeparatorIndices.AddRange(New Integer() {1, 3})
        Me.tbListado.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbListado.Location = New System.Drawing.Point(0, 52)
        Me.tbListado.Name = "tbListado"
        Me.tbListado.SeparatorIndices.AddRange(New Integer() {1, 3})
        Me.tbListado.Size = New System.Drawing.Size(1008, 25)
        Me.tbListado.Style = Syncfusion.Windows.Forms.VisualStyle.Office2007
        Me.tbListado.TabIndex = 23
        Me.tbListado.Text = "XpToolBar1"
        '
        'sbiTitulo
        '
        Me.sbiTitulo.BarName = "sbiTitulo"
        Me.sbiTitulo.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.sbiTitulo.ID = "BarItem"
        Me.sbiTitulo.ShowToolTipInPopUp = False
        Me.sbiTitulo.SizeToFit = True
        Me.sbiTitulo.Text = "Cotizaciones"
        '
        'biActualizar
        '
        Me.biActualizar.BarName = "biActualizar"
        Me.biActualizar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biActualizar.ID = "BarItem"
        Me.biActualizar.Image = CType(resources.GetObject("biActualizar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biActualizar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndCustomText
        Me.biActualizar.ShowToolTipInPopUp = False
        Me.biActualizar.SizeToFit = True
        Me.biActualizar.Text = "Actualizar Listado"
        '
        'biExcel
        '
        Me.biExcel.BarName = "biExcel"
        Me.biExcel.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biExcel.ID = "BarItem"
        Me.biExcel.Image = CType(resources.GetObject("biExcel.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biExcel.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndCustomText
        Me.biExcel.ShowToolTipInPopUp = False
        Me.biExcel.SizeToFit = True
        Me.biExcel.Text = "Exportar a Excel"
        '
        'biCerrar
        '
        Me.biCerrar.BarName = "biCerrar"
        Me.biCerrar.CustomTextFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.biCerrar.ID = "BarItem"
        Me.biCerrar.Image = CType(resources.GetObject("biCerrar.Image"), Syncfusion.Windows.Forms.Tools.XPMenus.ImageExt)
        Me.biCerrar.PaintStyle = Syncfusion.Windows.Forms.Tools.XPMenus.PaintStyle.ImageAndCustomText
        Me.biCerrar.ShowToolTipInPopUp = False
        Me.biCerrar.SizeToFit = True
        Me.biCerrar.Text = "Cerrar"
        '
        'lblAnio
        '
        Me.lblAnio.AutoSize = True
        Me.lblAnio.Location = New System.Drawing.Point(0, 9)
        Me.lblAnio.Name = "lblAnio"
        Me.lblAnio.Size = New System.Drawing.Size(34, 13)
        Me.lblAnio.TabIndex = 7
        Me.lblAnio.Text = "Año:"
        '
        'cmbAnio
        '
        Me.cmbAnio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnio.FormattingEnabled = True
        Me.cmbAnio.Location = New System.Drawing.Point(57, 5)
        Me.cmbAnio.Name = "cmbAnio"
        Me.cmbAnio.Size = New System.Drawing.Size(121, 21)
        Me.cmbAnio.TabIndex = 8
        '
        'frmCotizacionListado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.fgListado)
        Me.Controls.Add(Me.tvListado)
        Me.Controls.Add(Me.tbListado)
        Me.Controls.Add(Me.pnlFiltro)
        Me.Controls.Add(Me.txtBuscar)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCotizacionListado"
        Me.Text = "Cotizaciones"
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgListado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFiltro.ResumeLayout(False)
        Me.pnlFiltro.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Private WithEvents C1CommandControl3 As C1.Win.C1Command.C1CommandControl
    Private WithEvents C1Command3 As C1.Win.C1Command.C1CommandControl
    Private WithEvents C1Command2 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1Command4 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandControl4 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandMenu1 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandControl2 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandControl1 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents fgListado As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlFiltro As System.Windows.Forms.Panel
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents txtBusqueda As System.Windows.Forms.TextBox
    Friend WithEvents lblBuscar As System.Windows.Forms.Label
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Private WithEvents bgwListado As System.ComponentModel.BackgroundWorker
    Private WithEvents C1Command1 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents rbExplorador As System.Windows.Forms.RadioButton
    Friend WithEvents rbListado As System.Windows.Forms.RadioButton
    Friend WithEvents tvListado As System.Windows.Forms.TreeView
    Friend WithEvents imlExplorador As System.Windows.Forms.ImageList
    Friend WithEvents tbListado As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents sbiTitulo As Syncfusion.Windows.Forms.Tools.XPMenus.StaticBarItem
    Friend WithEvents biActualizar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biCerrar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biExcel As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents sfdExportar As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmbAnio As System.Windows.Forms.ComboBox
    Friend WithEvents lblAnio As System.Windows.Forms.Label
End Class
