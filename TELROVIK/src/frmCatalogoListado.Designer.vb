<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCatalogoListado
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCatalogoListado))
        Me.tsbActualizar = New System.Windows.Forms.ToolStripButton()
        Me.txtBusqueda = New System.Windows.Forms.TextBox()
        Me.bgwListado = New System.ComponentModel.BackgroundWorker()
        Me.fgListado = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.lblNombreModulo = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.pnlFiltro = New System.Windows.Forms.Panel()
        Me.lblBuscar = New System.Windows.Forms.Label()
        Me.tsbCerrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbEditar = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbNuevo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsModulo = New System.Windows.Forms.ToolStrip()
        CType(Me.fgListado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFiltro.SuspendLayout()
        Me.tsModulo.SuspendLayout()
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
        'txtBusqueda
        '
        Me.txtBusqueda.Location = New System.Drawing.Point(69, 6)
        Me.txtBusqueda.Name = "txtBusqueda"
        Me.txtBusqueda.Size = New System.Drawing.Size(381, 21)
        Me.txtBusqueda.TabIndex = 1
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
        Me.fgListado.Size = New System.Drawing.Size(784, 504)
        Me.fgListado.StyleInfo = resources.GetString("fgListado.StyleInfo")
        Me.fgListado.TabIndex = 21
        Me.fgListado.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'btnBuscar
        '
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(452, 5)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(26, 23)
        Me.btnBuscar.TabIndex = 2
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'lblNombreModulo
        '
        Me.lblNombreModulo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreModulo.ForeColor = System.Drawing.Color.White
        Me.lblNombreModulo.Name = "lblNombreModulo"
        Me.lblNombreModulo.Size = New System.Drawing.Size(84, 22)
        Me.lblNombreModulo.Text = "Aeropuertos"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'pnlFiltro
        '
        Me.pnlFiltro.Controls.Add(Me.btnBuscar)
        Me.pnlFiltro.Controls.Add(Me.txtBusqueda)
        Me.pnlFiltro.Controls.Add(Me.lblBuscar)
        Me.pnlFiltro.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFiltro.Location = New System.Drawing.Point(0, 25)
        Me.pnlFiltro.Name = "pnlFiltro"
        Me.pnlFiltro.Size = New System.Drawing.Size(784, 33)
        Me.pnlFiltro.TabIndex = 19
        '
        'lblBuscar
        '
        Me.lblBuscar.AutoSize = True
        Me.lblBuscar.Location = New System.Drawing.Point(12, 10)
        Me.lblBuscar.Name = "lblBuscar"
        Me.lblBuscar.Size = New System.Drawing.Size(51, 13)
        Me.lblBuscar.TabIndex = 0
        Me.lblBuscar.Text = "Buscar:"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(112, 25)
        Me.tsbCerrar.Text = "Cerrar Módulo"
        Me.tsbCerrar.ToolTipText = "Cerrar destino"
        '
        'tsbEditar
        '
        Me.tsbEditar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbEditar.ForeColor = System.Drawing.Color.White
        Me.tsbEditar.Image = CType(resources.GetObject("tsbEditar.Image"), System.Drawing.Image)
        Me.tsbEditar.Name = "tsbEditar"
        Me.tsbEditar.Size = New System.Drawing.Size(128, 25)
        Me.tsbEditar.Text = "Editar Aeropuerto"
        Me.tsbEditar.ToolTipText = "Editar aeropuerto"
        '
        'tsbNuevo
        '
        Me.tsbNuevo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbNuevo.ForeColor = System.Drawing.Color.White
        Me.tsbNuevo.Image = CType(resources.GetObject("tsbNuevo.Image"), System.Drawing.Image)
        Me.tsbNuevo.Name = "tsbNuevo"
        Me.tsbNuevo.Size = New System.Drawing.Size(133, 25)
        Me.tsbNuevo.Text = "Nuevo Aeropuerto"
        Me.tsbNuevo.ToolTipText = "Nuevo aeropuerto"
        '
        'tsModulo
        '
        Me.tsModulo.BackgroundImage = CType(resources.GetObject("tsModulo.BackgroundImage"), System.Drawing.Image)
        Me.tsModulo.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsModulo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblNombreModulo, Me.tsbCerrar, Me.tsbEditar, Me.tsbNuevo, Me.ToolStripSeparator1, Me.tsbActualizar})
        Me.tsModulo.Location = New System.Drawing.Point(0, 0)
        Me.tsModulo.Name = "tsModulo"
        Me.tsModulo.Size = New System.Drawing.Size(784, 25)
        Me.tsModulo.TabIndex = 20
        Me.tsModulo.Text = "ToolStrip1"
        '
        'frmCatalogoListado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.fgListado)
        Me.Controls.Add(Me.pnlFiltro)
        Me.Controls.Add(Me.tsModulo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmCatalogoListado"
        Me.Text = "frmCatalogoListado"
        CType(Me.fgListado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFiltro.ResumeLayout(False)
        Me.pnlFiltro.PerformLayout()
        Me.tsModulo.ResumeLayout(False)
        Me.tsModulo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsbActualizar As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtBusqueda As System.Windows.Forms.TextBox
    Friend WithEvents bgwListado As System.ComponentModel.BackgroundWorker
    Friend WithEvents fgListado As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents lblNombreModulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlFiltro As System.Windows.Forms.Panel
    Friend WithEvents lblBuscar As System.Windows.Forms.Label
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbEditar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbNuevo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsModulo As System.Windows.Forms.ToolStrip
End Class
