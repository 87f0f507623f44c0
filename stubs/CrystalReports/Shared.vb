' Stand-in for SAP Crystal Reports' shared types (CrystalDecisions.Shared): connection and table
' logon information and parameter values.

Namespace CrystalDecisions.Shared

    Public Class ConnectionInfo
        Public Property ServerName As String = ""
        Public Property DatabaseName As String = ""
        Public Property UserID As String = ""
        Public Property Password As String = ""
    End Class

    Public Class TableLogOnInfo
        Public Property ConnectionInfo As New ConnectionInfo
    End Class

    Public Class ParameterValues
        Inherits List(Of Object)

        Public Sub AddValue(ByVal value As Object)
            Add(value)
        End Sub
    End Class

End Namespace
