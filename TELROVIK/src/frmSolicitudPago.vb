' Partial Windows Forms class that declares a form's controls: ComponentOne input-panel labels,
' text boxes, check boxes, a date picker and a combo box for invoice amounts, taxes and payment
' data, plus a log grid, a context menu with a download item, a folder browser and two background
' workers. The constructor builds those controls through InitializeComponent. Dispose tears down
' the designer's component container before the base form. Private fields at the end hold the
' form's working state and a Crystal Reports document.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSolicitudPago
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent has to run first, because every WithEvents control field stays Nothing
    ''' until it is assigned there.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True), not
            ' during finalization, and only if designer components were ever added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Kept in Finally so the base Form still releases its handle and child controls even
            ' when disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets handlers bind to them through Handles clauses, and
    ''' rebinds them automatically whenever a new instance is assigned.
    ''' </summary>
    Friend WithEvents pbProgress As System.Windows.Forms.PictureBox
    Friend WithEvents bgwUSoporte As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwDSoporte As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblDKGM As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtDKGM As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblCancelado As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblFacturaPagar As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtFacturaPagar As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblSubTotal As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSubTotal As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblIva As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtIva As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblIsh As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtIsh As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblServicio As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtServicio As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ighDatosPago As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblPagada As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbPagada As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblFechaPago As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents dtFechaPago As C1.Win.C1InputPanel.InputDatePicker
    Friend WithEvents lblMontoPago As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMontoPago As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblReferenciaPago As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtReferenciaPago As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents chbNoDesglosaIVA As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblRubro As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblClasificacionPago As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbClasificacionPago As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblOtrosImpuestos As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtOtrosImpuestos As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents chbHospedaje As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents chbAlimentos As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents chbSesion As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents chbAudioVideo As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents chbTTerrestre As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents chbTAereo As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents chbOtro As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents tpBitacora As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents fgBit As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblBitacora As System.Windows.Forms.Label
    Friend WithEvents cmsSoportes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiDescargarArchivo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fbdSoporte As System.Windows.Forms.FolderBrowserDialog

    '----------Variables locales----------
    Private dblCatId As Double = 0
    ''' <summary>
    ''' Form state lives in these fields, and each Double starts at 0.
    ''' </summary>
    Private dblEveId As Double = 0
    Private dblCotId As Double = 0
    Private dblClave As Double = 0
    Private strProvId As String = ""
    Private strProvBOId As String = ""
    Private strFileSoporte As String = ""
    Private strPathFileSoporte As String = ""
    Private bConsultando As Boolean = False
    ''' <summary>
    ''' bNueva and bMonedaNacional start True, while bConsultando and bDescargarSoporte start False.
    ''' </summary>
    Private bNueva As Boolean = True
    Private bDescargarSoporte As Boolean = False
    Private bMonedaNacional As Boolean = True
    ''' <summary>
    ''' This field has no initializer, so Visual Basic sets it to 0 like the Doubles above.
    ''' </summary>
    Private dblMontoRubro As Double

    ''' <summary>
    ''' The ReportDocument type comes from the imported Crystal Reports engine namespace, and the
    ''' field stays Nothing until it is assigned.
    ''' </summary>
    Private rdReport As ReportDocument

End Class
