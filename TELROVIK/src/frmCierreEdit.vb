' Declares part of a Windows Forms form class: toolbar items, input panel fields, docking tab
' pages, a Crystal report viewer and file-handling components that the rest of the class works
' with. Every control here is declared WithEvents, so methods elsewhere in the class can bind to
' its events with Handles clauses. Importing System.Math lets Math members be called without
' qualification throughout the file.
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Command

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' If one of these WithEvents fields is assigned a new BarItem at run time, the Handles-bound
    ''' handlers move from the old instance to the new one.
    ''' </summary>
    Friend WithEvents biInsAV As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelAV As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biAddTT As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biInsTT As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelTT As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biAddOtr As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biInsOtr As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelOtr As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents tbExtras As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents biAddExt As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biInsExt As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelExt As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    ''' <summary>
    ''' These three C1Editor tool strips share the Observaciones suffix; by their library types,
    ''' they cover table commands, inserted objects and text styles respectively.
    ''' </summary>
    Friend WithEvents tstObservaciones As C1.Win.C1Editor.ToolStrips.C1EditorToolStripTable
    Friend WithEvents tsoObservaciones As C1.Win.C1Editor.ToolStrips.C1EditorToolStripObjects
    Friend WithEvents tssObservaciones As C1.Win.C1Editor.ToolStrips.C1EditorToolStripStyle
    Friend WithEvents lblDKGM As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtDKGM As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblCancelado As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chbHabilitarECOnline As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblTituloAnexo As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtTituloAnexo As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents tpEstadoResultados As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents pnlFormatoEdoRes As System.Windows.Forms.Panel
    Friend WithEvents btnExpExcelEdoRes As System.Windows.Forms.Button
    ''' <summary>
    ''' In WinForms, radio buttons with the same parent container are mutually exclusive, so if both
    ''' sit in pnlFormatoEdoRes, at most one of these two formats is checked.
    ''' </summary>
    Friend WithEvents rbFormatoExcelEdoRes As System.Windows.Forms.RadioButton
    Friend WithEvents rbFormatoEstEdoRes As System.Windows.Forms.RadioButton
    Friend WithEvents crvEdoRes As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents tpSoportes As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tbSoporte As Syncfusion.Windows.Forms.Tools.XPMenus.XPToolBar
    Friend WithEvents biAddSop As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents biDelSop As Syncfusion.Windows.Forms.Tools.XPMenus.BarItem
    Friend WithEvents chbCorteEntregado As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tvSop As System.Windows.Forms.TreeView
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents pbProgress As System.Windows.Forms.PictureBox
    Friend WithEvents pdfvcSoporte As Syncfusion.Windows.Forms.PdfViewer.PdfViewerControl
    Friend WithEvents wbSop As System.Windows.Forms.WebBrowser
    Friend WithEvents imlSoporte As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Code in a BackgroundWorker's DoWork runs on a thread-pool thread, so controls should be
    ''' updated from ProgressChanged or RunWorkerCompleted. Calling RunWorkerAsync while the worker
    ''' is still busy throws InvalidOperationException.
    ''' </summary>
    Friend WithEvents bgwDSoporte As System.ComponentModel.BackgroundWorker
    Friend WithEvents ofdSoporte As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Because this is a separate worker from bgwDSoporte, the two can run at the same time, each
    ''' with its own busy state.
    ''' </summary>
    Friend WithEvents bgwUSoporte As System.ComponentModel.BackgroundWorker
    Friend WithEvents fbdSoporte As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmsSoportes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiDescargarArchivo As System.Windows.Forms.ToolStripMenuItem

#Region " Campos "

    ''La variable dblCotId, va ser utilizada esto porque el Id que se pasaba en eventos, se reutilizaba 
    ''para a manera de version.

    Dim rdReport As CrystalDecisions.CrystalReports.Engine.ReportDocument

#End Region

End Class
