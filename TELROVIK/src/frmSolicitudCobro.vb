' Declares part of a Windows form: an input-panel combo box and seven check boxes, a docking tab
' page holding a grid and a label, and private fields holding numeric and string identifiers,
' flags and a report document. The constructor runs InitializeComponent, and Dispose releases the
' component container before the base form disposes itself.
Imports CrystalDecisions.CrystalReports.Engine

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSolicitudCobro
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit dispose and only when it exists; calls
            ' with disposing False skip it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmbClasificacionCobro As C1.Win.C1InputPanel.InputComboBox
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

    ''' <summary>
    ''' All four Double identifiers start at zero.
    ''' </summary>
    Private dblCatId As Double = 0
    Private dblEveId As Double = 0
    Private dblCotId As Double = 0
    Private dblClave As Double = 0
    Private bNueva As Boolean = True
    Private strCteId As String = ""
    Private bCalcularPct As Boolean = False
    Private intColPct As Integer = 0
    Private rdReport As ReportDocument

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
