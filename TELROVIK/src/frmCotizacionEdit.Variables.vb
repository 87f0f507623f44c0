' Declares this form's per-instance state fields, a constructor that builds the designer controls,
' and a disposal override that releases the component container before the base form.
Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

#Region "Variables Globales"
    Private dblCatId As Double = 0
    Private dblEveId As Double = 0
    Private dblClave As Double = 0
    Private strCteBOId As String = ""
    Private dblIdMonEvento As Double = 0
    Private strCodigoMonEvento As String = ""
    Private intConsecutivo As Integer = 0
    Private strReferencia As String = ""
    Private bNueva As Boolean = True
    Private bDesaprobar As Boolean = False
    Private bExisteDk As Boolean = False
    Private strDkEvento As String = ""
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit dispose, and only when one was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, the base form is disposed even if releasing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
