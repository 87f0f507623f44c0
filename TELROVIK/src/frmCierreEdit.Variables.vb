' Holds the form's per-instance state (numeric IDs starting at 0, empty strings and a false
' download flag), visible to every part of this partial class, plus the constructor that builds
' the designer controls and the disposal that frees them.
Imports Syncfusion.Windows.Forms.Tools
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms

    Dim dblCatId As Double = 0
    Dim dblEveId As Double = 0
    Dim dblCotId As Double = 0
    Dim dblClave As Double = 0
    Dim dblCteId As Double = 0
    Dim dblIdMonEvento As Double = 0
    Dim strCodigoMonEvento As String = ""
    Dim intConsecutivo As Integer = 0
    Dim strReferencia As String = ""
    Dim strFileSoporte As String = ""
    Dim strPathFileSoporte As String = ""
    Dim bDescargarSoporte As Boolean = False

    ''' <summary>
    ''' InitializeComponent runs first so the designer controls exist before other form code uses
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on explicit disposal, and only if the designer created
            ' the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block makes the base form dispose itself even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
