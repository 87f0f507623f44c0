' After each fgRoom cell edit, reruns DiasVisibles or SumaNoches for the edited row by column
' range, then refits grid column widths.
Partial Public Class frmRooming
    Inherits System.Windows.Forms.Form

    Private Sub fgRoom_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgRoom.AfterEdit
        ' Row 0 is excluded, so only rows 1 and up trigger recalculation.
        If e.Row > 0 Then
            Select Case e.Col
                Case 12, 13
                    DiasVisibles(e.Row)
                Case 14 To 23
                    SumaNoches(e.Row)
            End Select
        End If

        ' Runs after every edit, including edits in other columns or row 0.
        fgRoom.AutoSizeCols()
    End Sub
End Class
