' Declares the controls of a Windows Forms form. These include input-panel labels, combo boxes,
' text boxes and a check box, a docking tab page holding a tree view, a details panel, a web
' browser and a toolbar, plus a file dialog, image list, context menu and one report document.
' Because the controls are declared WithEvents, any method of the class can handle their events
' with a Handles clause.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon

Imports System
Imports System.Convert

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The five label and combo box pairs are numbered one through five, and each label is declared
    ''' directly above its combo box.
    ''' </summary>
    Friend WithEvents lblDatoAd1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbDatoAd1 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblDatoAd2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbDatoAd2 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblDatoAd3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbDatoAd3 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblDatoAd4 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbDatoAd4 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblDatoAd5 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cmbDatoAd5 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents biClonar As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents chbHabilitarECOnline As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblTituloAnexo As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtTituloAnexo As C1.Win.C1InputPanel.InputTextBox
    ''' <summary>
    ''' The tree view, details panel, path and name text boxes with their labels, the web browser
    ''' and the toolbar belong to the tpSoportes tab.
    ''' </summary>
    Friend WithEvents tpSoportes As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tvSop As System.Windows.Forms.TreeView
    Friend WithEvents pnlInfoSoporte As System.Windows.Forms.Panel
    Friend WithEvents btnRutaSoporte As System.Windows.Forms.Button
    Friend WithEvents txtRutaSoporte As System.Windows.Forms.TextBox
    Friend WithEvents lblRutaContrato As System.Windows.Forms.Label
    Friend WithEvents txtNomSoporte As System.Windows.Forms.TextBox
    Friend WithEvents lblNomSoporte As System.Windows.Forms.Label
    Friend WithEvents wbSop As System.Windows.Forms.WebBrowser
    Friend WithEvents biInsTT As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents tbSoporte As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents biAddSop As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelSop As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents ofdSoporte As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' A TreeView takes its node icons from an ImageList through its ImageList property.
    ''' </summary>
    Friend WithEvents imlSoporte As System.Windows.Forms.ImageList
    Friend WithEvents cmsSoporte As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiVisualizarSoporte As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblReferencia As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtReferencia As C1.Win.C1InputPanel.InputTextBox

    ''' <summary>
    ''' The report document is Private rather than Friend, so only this class can reach it, and it
    ''' has no WithEvents, so no Handles clause can bind to its events.
    ''' </summary>
    Private rdReport As CrystalDecisions.CrystalReports.Engine.ReportDocument

End Class
