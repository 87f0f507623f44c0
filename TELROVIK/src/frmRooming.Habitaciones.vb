' Keeps a room list for one hotel in the fgRoom grid, one row per room, with an auto sequence in
' column 1, day columns and a nights total in column 24. Rows come from the add button, from Tab
' on the last cell, or from an Excel import that reads one worksheet. Every path goes through
' AddRoom, which needs a hotel name in txtHotel and seeds each new row with defaults. Removing a
' row renumbers the rest, and the export writes the whole grid, header included, back to an Excel
' file.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class frmRooming
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cancels edits to column 1 on data rows, so the sequence number stays under the control of
    ''' AddRoom and Consecutivo. Row 0 is the fixed header and is not affected.
    ''' </summary>
    Private Sub fgTras_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgRoom.BeforeEdit
        If e.Row > 0 Then
            Select Case e.Col
                Case 1

                    e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub biAddRoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddRoom.Click
        AddRoom()
    End Sub
    ''' <summary>
    ''' Tab pressed on column 24 of the last row appends a new row. Suppressing the key stops the
    ''' grid from also moving the cursor away from the new row.
    ''' </summary>
    Private Sub fgRoom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgRoom.KeyDown
        If e.KeyCode = Keys.Tab AndAlso fgRoom.Col = 24 AndAlso fgRoom.Row = fgRoom.Rows.Count - 1 Then

            ' Suprimir el evento KeyDown.
            e.SuppressKeyPress = True

            AddRoom()
        End If
    End Sub
    ''' <summary>
    ''' Stops with a message when no hotel name is set. Otherwise it appends a row and gives it
    ''' defaults that later code relies on: false flags in columns 6 and 9, zeros in D1 to D10 and
    ''' in total column 24 (so SumaNoches can run on a fresh row), and the hotel name in column 25.
    ''' </summary>
    Private Sub AddRoom()
        If txtHotel.Text.Length = 0 Then
            MessageBox.Show("Necesita capturar el nombre del hotel.")
            txtHotel.Focus()
            Exit Sub
        End If
        fgRoom.Rows.Add()
        ' Row 0 is the header, so the new row's index is its sequence number: the first room added
        ' lands in row 1 and shows 1.
        fgRoom.SetData(fgRoom.Rows.Count - 1, 1, fgRoom.Rows.Count - 1)
        fgRoom.SetData(fgRoom.Rows.Count - 1, 6, False)
        fgRoom.SetData(fgRoom.Rows.Count - 1, 9, False)
        fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.D1, 0)
        fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.D2, 0)
        fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.D3, 0)
        fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.D4, 0)
        fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.D5, 0)
        fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.D6, 0)
        fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.D7, 0)
        fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.D8, 0)
        fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.D9, 0)
        fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.D10, 0)
        fgRoom.SetData(fgRoom.Rows.Count - 1, 24, 0)
        fgRoom.SetData(fgRoom.Rows.Count - 1, 25, txtHotel.Text)
        fgRoom.TopRow = fgRoom.Rows.Count - 1
        ' Selecting column 2 puts the cursor on the first editable field, since column 1 is locked
        ' by the BeforeEdit handler.
        fgRoom.Select(fgRoom.Rows.Count - 1, 2)
        fgRoom.Focus()
        fgRoom.AutoSizeCols()
    End Sub
    Private Sub biDelRoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelRoom.Click
        ' The check on row 0 keeps the header from being removed. Consecutivo then closes the gap,
        ' so after removing row 2 of 4 the rows show 1, 2, 3.
        If fgRoom.Row > 0 Then
            fgRoom.Rows.Remove(fgRoom.Row)
            Consecutivo()
        End If
    End Sub


    ''' <summary>
    ''' After a removal, rows are renumbered from 1 in column 1 (No.), so row i shows i.
    ''' </summary>
    Private Sub Consecutivo()
        Dim i As Integer = 0
        For i = 1 To fgRoom.Rows.Count - 1
            fgRoom.SetData(i, 1, i)
        Next
    End Sub
    ''' <summary>
    ''' Writes the sum of the ten day columns into column 24. CInt on each cell means an empty or
    ''' non-numeric day cell throws, which is why AddRoom fills them with 0.
    ''' </summary>
    Private Sub SumaNoches(ByVal intRenglon As Integer)
        fgRoom.SetData(intRenglon, 24, CInt(fgRoom.GetData(intRenglon, eColRoom.D1)) + CInt(fgRoom.GetData(intRenglon, eColRoom.D2)) + CInt(fgRoom.GetData(intRenglon, eColRoom.D3)) + CInt(fgRoom.GetData(intRenglon, eColRoom.D4)) + CInt(fgRoom.GetData(intRenglon, eColRoom.D5)) + CInt(fgRoom.GetData(intRenglon, eColRoom.D6)) + CInt(fgRoom.GetData(intRenglon, eColRoom.D7)) + CInt(fgRoom.GetData(intRenglon, eColRoom.D8)) + CInt(fgRoom.GetData(intRenglon, eColRoom.D9)) + CInt(fgRoom.GetData(intRenglon, eColRoom.D10)))
    End Sub
    Private Sub biImpExl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biImpExl.Click
        ofdRooming.RestoreDirectory = True
        ofdRooming.FilterIndex = 1
        ofdRooming.Filter = "Archivos de excel (*.xls)|*.xls"
        ofdRooming.AddExtension = True
        ' HDR=YES makes the first sheet row a header. The reader below still indexes fields by
        ' position, so the sheet's column order is what matters.
        If ofdRooming.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(ofdRooming.FileName) > 0 Then


            'Definiendo el procedimiento de conexión con la hoja de excel
            Dim strConn As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ofdRooming.FileName & ";Extended Properties=""Excel 12.0 Xml;HDR=YES"";"

            'creando la conexión a la hoja de excel
            Dim myConnextion As New OleDb.OleDbConnection(strConn)
            'Abriendo la conexión
            myConnextion.Open()
            'obteniendo información de las hojas de excel
            Dim dtSheet As Data.DataTable = myConnextion.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, Nothing)

            'obteniendo cada una de las hojas
            Dim sTab As String = ""
            ' Offers each sheet in turn, and the first Yes wins. The hotel name becomes the sheet
            ' name with "$" and quotes stripped, so 'Hotel A$' gives Hotel A. If every answer is
            ' No, sTab stays empty and only the connection is closed.
            For i As Integer = 0 To dtSheet.Rows.Count - 1
                If MessageBox.Show("Desea importar la información de la pestaña '" & dtSheet.Rows(i)("TABLE_NAME") & "'?", "SELECCIONAR PESTAÑA", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    sTab = dtSheet.Rows(i)("TABLE_NAME")
                    txtHotel.Text = Replace(Replace(dtSheet.Rows(i)("TABLE_NAME"), "$", ""), "'", "")
                    Exit For
                End If

            Next

            If sTab.Length > 0 Then

                Dim sOut As String
                Dim sIn As String
                ' Mid from position 3 drops the first two characters of each form date. The
                ' remainder is appended to the value read from sheet columns 8 and 9, so the sheet
                ' supplies only the leading part of each date.
                sIn = Mid(txtFechaIni.Text, 3)
                sOut = Mid(txtFechaFin.Text, 3)

                Dim dataAdapter As New OleDbCommand()
                dataAdapter.Connection = myConnextion

                Dim sql As String = ""
                sql = "SELECT * FROM [" & sTab & "]"

                dataAdapter.CommandText = sql
                ' Any read or conversion failure ends the import with its message. Rows already
                ' added stay in the grid.
                Try


                    Dim dataReader As OleDbDataReader = dataAdapter.ExecuteReader()

                    Dim bPax As Boolean = False
                    ' Works as a two-state scan. Rows are skipped until field 1 reads "Pax por
                    ' hab." After that, each row is a room until field 7 reads "TOTAL CUARTOS
                    ' NOCHE", which ends the import.
                    While (dataReader.Read() = True)
                        If bPax = True Then
                            If dataReader(7) & "" <> "TOTAL CUARTOS NOCHE" Then
                                ' AddRoom runs first, so it needs txtHotel, which the sheet
                                ' selection has already filled, and it gives each imported row its
                                ' defaults before they are overwritten.
                                AddRoom()
                                fgRoom.SetData(fgRoom.Rows.Count - 1, 2, dataReader(1))
                                ' The category text becomes a numeric code in column 3, with any
                                ' unlisted value mapped to 1.0. Column 4 keeps the uppercased text
                                ' itself.
                                Select Case dataReader(2)
                                    Case "FILOSOFIA"
                                        fgRoom.SetData(fgRoom.Rows.Count - 1, 3, 4.0)
                                    Case "DIRECTORES"
                                        fgRoom.SetData(fgRoom.Rows.Count - 1, 3, 3.0)
                                    Case "EVENTOS"
                                        fgRoom.SetData(fgRoom.Rows.Count - 1, 3, 5.0)
                                    Case "MI"
                                        fgRoom.SetData(fgRoom.Rows.Count - 1, 3, 2.0)
                                    Case "CC"
                                        fgRoom.SetData(fgRoom.Rows.Count - 1, 3, 6.0)
                                    Case Else
                                        fgRoom.SetData(fgRoom.Rows.Count - 1, 3, 1.0)
                                End Select
                                fgRoom.SetData(fgRoom.Rows.Count - 1, 4, UCase(dataReader(2) & ""))
                                fgRoom.SetData(fgRoom.Rows.Count - 1, 5, dataReader(3))

                                ' A "- NS" marker inside a name field sets the flag next to it:
                                ' column 6 for field 3 and column 9 for field 5.
                                If InStr(dataReader(3), "- NS") > 0 Then
                                    fgRoom.SetData(fgRoom.Rows.Count - 1, 6, True)
                                Else
                                    fgRoom.SetData(fgRoom.Rows.Count - 1, 6, False)
                                End If
                                fgRoom.SetData(fgRoom.Rows.Count - 1, 7, UCase(dataReader(4) & ""))

                                fgRoom.SetData(fgRoom.Rows.Count - 1, 8, dataReader(5) & "")
                                If InStr(dataReader(5) & "", "- NS") > 0 Then
                                    fgRoom.SetData(fgRoom.Rows.Count - 1, 9, True)
                                Else
                                    fgRoom.SetData(fgRoom.Rows.Count - 1, 9, False)
                                End If


                                fgRoom.SetData(fgRoom.Rows.Count - 1, 10, dataReader(6) & "")
                                ' DBL maps to 4.0 and SGL to 3.0. When neither appears, column 11
                                ' is left as AddRoom left it, because AddRoom sets no value there.
                                If InStr(dataReader(7), "DBL") > 0 Then
                                    fgRoom.SetData(fgRoom.Rows.Count - 1, 11, 4.0)
                                ElseIf InStr(dataReader(7), "SGL") > 0 Then
                                    fgRoom.SetData(fgRoom.Rows.Count - 1, 11, 3.0)
                                End If


                                fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.FechaIn, CDate(CStr(dataReader(8)) & sIn))
                                fgRoom.SetData(fgRoom.Rows.Count - 1, eColRoom.FechaOut, CDate(CStr(dataReader(9)) & sOut))
                                DiasVisibles(fgRoom.Rows.Count - 1)


                                ' Adding 13 to the night count makes the loop end at the last
                                ' night's column, counting from 14. For a three-night stay
                                ' intNoches is 16, so columns 14, 15 and 16 get 1. A zero-night
                                ' stay leaves the loop empty.
                                intNoches = CInt(DateDiff(DateInterval.Day, CDate(fgRoom.GetData(fgRoom.Rows.Count - 1, eColRoom.FechaIn)), CDate(fgRoom(fgRoom.Rows.Count - 1, eColRoom.FechaOut))) + 13)
                                For j As Integer = 14 To intNoches
                                    fgRoom.SetData(fgRoom.Rows.Count - 1, j, 1)
                                Next
                                ' The total is recomputed from D1 to D10 after the day flags are
                                ' written.
                                SumaNoches(fgRoom.Rows.Count - 1)

                            Else
                                Exit While
                            End If

                        ElseIf dataReader(1) & "" = "Pax por hab." Then
                            bPax = True
                        End If
                    End While

                    ' An exception skips this Close. The connection is still closed below in both
                    ' cases.
                    dataReader.Close()
                Catch ex As Exception
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If
            myConnextion.Close()
        End If
    End Sub

    ''' <summary>
    ''' Saves the grid with its fixed cells, so the header row goes into the file. The sheet is
    ''' named "Rooming " followed by the current hotel name.
    ''' </summary>
    Private Sub biExpExl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biExpExl.Click
        sfdRooming.RestoreDirectory = True
        sfdRooming.FilterIndex = 1
        sfdRooming.Filter = "Archivos de excel (*.xls)|*.xls"
        sfdRooming.AddExtension = True
        If sfdRooming.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(sfdRooming.FileName) > 0 Then
            fgRoom.SaveExcel(sfdRooming.FileName, "Rooming " & txtHotel.Text, C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            MessageBox.Show("El archivo se exportó correctamente!", "ARCHIVO EXPORTADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

End Class
