' Saves the room list in fgRoom to telrovik_agencia_evento_rooming inside one SQL transaction.
' When Clave is above 0, Guardar replaces an existing rooming by deleting its rows and inserting
' the grid again. Otherwise it reserves the next rooming_id and inserts the grid under that id.
' Both insert loops use ParamCelda to add a parameter and its placeholder together. Clave and
' strNomHotelAnt are form state that this code reads and updates, so a later save from the same
' form takes the replace path, keyed on the hotel name last committed.
Partial Public Class frmRooming
    Inherits System.Windows.Forms.Form

#Region "Guardar"
    ''' <summary>
    ''' Writes every grid row below row 0 as one table row, keyed by dblAgSel, dblEveId, dblCotId
    ''' and Clave. Any failure rolls back all work done so far, closes the connection, shows the
    ''' error text and leaves.
    ''' </summary>
    Private Sub Guardar()
        Dim intRenglon As Integer
        Dim strSQL As String

        Dim cnn As SqlClient.SqlConnection

        ' If DbConn returns Nothing, the whole save is skipped and no message is shown.
        cnn = DbConn()
        If Not cnn Is Nothing Then
            Dim trans As SqlClient.SqlTransaction
            ' The delete, the id lookup and every insert run on this one command inside this
            ' transaction. So a rooming is either fully replaced or left as it was.
            trans = cnn.BeginTransaction
            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = cnn
            cmd.Transaction = trans
            ' A timeout of 0 lets a statement wait with no time limit.
            cmd.CommandTimeout = 0

            strSQL = ""

            intRenglon = 0

            ' A positive Clave means this rooming was saved before. Its old rows are dropped and
            ' rewritten instead of being updated in place.
            If Clave > 0 Then

                strSQL = "DELETE FROM telrovik_agencia_evento_rooming "
                strSQL += "WHERE "
                strSQL += "agencia_id = " & dblAgSel & " AND "
                strSQL += "evento_id = " & dblEveId & " AND "
                strSQL += "cot_id = " & dblCotId & " AND "
                strSQL += "rooming_id = " & Clave & " AND "
                ' The match uses the previous hotel name, not txtHotel. This lets the delete still
                ' find the old rows after the user changes the hotel.
                strSQL += "rooming_hotel = @hotelAnt"

                cmd.CommandText = strSQL
                cmd.Parameters.Clear()
                ' Appending "" turns a Nothing name into an empty string.
                cmd.Parameters.AddWithValue("@hotelAnt", strNomHotelAnt & "")
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    ' If the delete fails, Clave is kept, so a retry still follows the replace
                    ' path.
                    trans.Rollback()
                    cnn.Close()

                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                ' The loop starts at 1, so row 0 is never saved. If the grid has only row 0,
                ' nothing is inserted but the delete is still committed, which clears the rooming.
                For intRenglon = 1 To fgRoom.Rows.Count - 1

                    Try
                    ' The INSERT has no column list, so the order of the values below must match
                    ' the table's column order exactly.
                    strSQL = "INSERT INTO telrovik_agencia_evento_rooming "
                    ' The parameters are cleared on each row because every row reuses the same
                    ' names. Without this, the second row would add a duplicate @c1.
                    cmd.Parameters.Clear()
                    strSQL += "VALUES("
                    strSQL += "" & CStr(dblAgSel)
                    strSQL += "," & CStr(dblEveId)
                    strSQL += "," & CStr(dblCotId)
                    strSQL += "," & CStr(Clave)
                    ' ParamCelda adds @c1 with the cell value and returns ",@c1" to append.
                    strSQL += ParamCelda(cmd, "@c1", fgRoom.GetData(intRenglon, 1))
                    strSQL += ParamCelda(cmd, "@c2", fgRoom.GetData(intRenglon, 2))
                    strSQL += "," & CStr(dblCteId)
                    strSQL += ParamCelda(cmd, "@c3", fgRoom.GetData(intRenglon, 3))

                    ' For columns 4, 5, 7, 8 and 10, an empty cell is written as the literal ''
                    ' instead of NULL. A filled cell goes in as text through a parameter.
                    If IsDBNull(fgRoom.GetData(intRenglon, 4)) Then
                        strSQL += ",''"
                    Else
                        strSQL += ",@p4"
                        cmd.Parameters.AddWithValue("@p4", CStr(fgRoom.GetData(intRenglon, 4)) & "")
                    End If

                    If IsDBNull(fgRoom.GetData(intRenglon, 5)) Then
                        strSQL += ",''"
                    Else
                        strSQL += ",@p5"
                        cmd.Parameters.AddWithValue("@p5", CStr(fgRoom.GetData(intRenglon, 5)) & "")
                    End If

                    ' Columns 6 and 9 are written into the SQL as integers. A cell that CInt
                    ' cannot convert throws here, and the catch rolls back the whole save.
                    strSQL += "," & CInt(fgRoom.GetData(intRenglon, 6))

                    If IsDBNull(fgRoom.GetData(intRenglon, 7)) Then
                        strSQL += ",''"
                    Else
                        strSQL += ",@p7"
                        cmd.Parameters.AddWithValue("@p7", CStr(fgRoom.GetData(intRenglon, 7)) & "")
                    End If

                    If IsDBNull(fgRoom.GetData(intRenglon, 8)) Then
                        strSQL += ",''"
                    Else
                        strSQL += ",@p8"
                        cmd.Parameters.AddWithValue("@p8", CStr(fgRoom.GetData(intRenglon, 8)) & "")
                    End If

                    strSQL += "," & CStr(CInt(fgRoom.GetData(intRenglon, 9)))

                    If IsDBNull(fgRoom.GetData(intRenglon, 10)) Then
                        strSQL += ",''"
                    Else
                        strSQL += ",@p10"
                        cmd.Parameters.AddWithValue("@p10", CStr(fgRoom.GetData(intRenglon, 10)) & "")
                    End If

                    strSQL += ParamCelda(cmd, "@c11", fgRoom.GetData(intRenglon, 11))
                    ' Check-in and check-out dates are sent as yyyyMMdd text, for example
                    ' 20240315, not as date values.
                    strSQL += ParamCelda(cmd, "@c12", Format(fgRoom.GetData(intRenglon, eColRoom.FechaIn), "yyyyMMdd"))
                    strSQL += ParamCelda(cmd, "@c13", Format(fgRoom.GetData(intRenglon, eColRoom.FechaOut), "yyyyMMdd"))
                    strSQL += ParamCelda(cmd, "@c14", fgRoom.GetData(intRenglon, eColRoom.D1))
                    strSQL += ParamCelda(cmd, "@c15", fgRoom.GetData(intRenglon, eColRoom.D2))
                    strSQL += ParamCelda(cmd, "@c16", fgRoom.GetData(intRenglon, eColRoom.D3))
                    strSQL += ParamCelda(cmd, "@c17", fgRoom.GetData(intRenglon, eColRoom.D4))
                    strSQL += ParamCelda(cmd, "@c18", fgRoom.GetData(intRenglon, eColRoom.D5))
                    strSQL += ParamCelda(cmd, "@c19", fgRoom.GetData(intRenglon, eColRoom.D6))
                    strSQL += ParamCelda(cmd, "@c20", fgRoom.GetData(intRenglon, eColRoom.D7))
                    strSQL += ParamCelda(cmd, "@c21", fgRoom.GetData(intRenglon, eColRoom.D8))
                    strSQL += ParamCelda(cmd, "@c22", fgRoom.GetData(intRenglon, eColRoom.D9))
                    strSQL += ParamCelda(cmd, "@c23", fgRoom.GetData(intRenglon, eColRoom.D10))
                    strSQL += ParamCelda(cmd, "@c24", fgRoom.GetData(intRenglon, 24))
                    ' New rows take the hotel name from txtHotel, not the previous name used by
                    ' the delete.
                    strSQL += ",@hotel)"
                    cmd.Parameters.AddWithValue("@hotel", txtHotel.Text & "")

                    cmd.CommandText = strSQL
                        ' ExecuteScalar only runs the statement here, and its return value is
                        ' ignored.
                        cmd.ExecuteScalar()
                    Catch ex As Exception
                        ' One bad row undoes the delete and every row inserted before it.
                        trans.Rollback()
                        cnn.Close()

                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                Next

            Else
                ' The next id is scoped to this agency, event and cot. For example, existing ids
                ' 1, 2 and 3 give 4, and no rows at all give ISNULL(NULL,0)+1 = 1.
                strSQL = "SELECT ISNULL(MAX(rooming_id),0) + 1 "
                strSQL += "FROM "
                strSQL += "telrovik_agencia_evento_rooming "
                strSQL += "WHERE "
                strSQL += "agencia_id = " & dblAgSel & " AND "
                strSQL += "evento_id = " & dblEveId & " AND "
                strSQL += "cot_id = " & dblCotId


                cmd.CommandText = strSQL
                Try
                    ' Clave takes the new id before any row is inserted, so every insert below
                    ' uses it.
                    Clave = cmd.ExecuteScalar

                Catch ex As Exception
                    trans.Rollback()
                    cnn.Close()
                    ' Clave is reset to 0 so the next save is treated as new again, not as a
                    ' replace of rows that were never committed.
                    Clave = 0
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try


                ' This loop builds the same row INSERT as the replace path, using the newly
                ' reserved Clave.
                For intRenglon = 1 To fgRoom.Rows.Count - 1

                    Try
                    strSQL = "INSERT INTO telrovik_agencia_evento_rooming "
                    cmd.Parameters.Clear()
                    strSQL += "VALUES("
                    strSQL += "" & CStr(dblAgSel)
                    strSQL += "," & CStr(dblEveId)
                    strSQL += "," & CStr(dblCotId)
                    strSQL += "," & CStr(Clave)
                    strSQL += ParamCelda(cmd, "@c1", fgRoom.GetData(intRenglon, 1))
                    strSQL += ParamCelda(cmd, "@c2", fgRoom.GetData(intRenglon, 2))
                    strSQL += "," & CStr(dblCteId)
                    strSQL += ParamCelda(cmd, "@c3", fgRoom.GetData(intRenglon, 3))

                    If IsDBNull(fgRoom.GetData(intRenglon, 4)) Then
                        strSQL += ",''"
                    Else
                        strSQL += ",@p4"
                        cmd.Parameters.AddWithValue("@p4", CStr(fgRoom.GetData(intRenglon, 4)) & "")
                    End If

                    If IsDBNull(fgRoom.GetData(intRenglon, 5)) Then
                        strSQL += ",''"
                    Else
                        strSQL += ",@p5"
                        cmd.Parameters.AddWithValue("@p5", CStr(fgRoom.GetData(intRenglon, 5)) & "")
                    End If

                    strSQL += "," & CInt(fgRoom.GetData(intRenglon, 6))

                    If IsDBNull(fgRoom.GetData(intRenglon, 7)) Then
                        strSQL += ",''"
                    Else
                        strSQL += ",@p7"
                        cmd.Parameters.AddWithValue("@p7", CStr(fgRoom.GetData(intRenglon, 7)) & "")
                    End If

                    If IsDBNull(fgRoom.GetData(intRenglon, 8)) Then
                        strSQL += ",''"
                    Else
                        strSQL += ",@p8"
                        cmd.Parameters.AddWithValue("@p8", CStr(fgRoom.GetData(intRenglon, 8)) & "")
                    End If

                    strSQL += "," & CStr(CInt(fgRoom.GetData(intRenglon, 9)))

                    If IsDBNull(fgRoom.GetData(intRenglon, 10)) Then
                        strSQL += ",''"
                    Else
                        strSQL += ",@p10"
                        cmd.Parameters.AddWithValue("@p10", CStr(fgRoom.GetData(intRenglon, 10)) & "")
                    End If

                    strSQL += ParamCelda(cmd, "@c11", fgRoom.GetData(intRenglon, 11))
                    strSQL += ParamCelda(cmd, "@c12", Format(fgRoom.GetData(intRenglon, eColRoom.FechaIn), "yyyyMMdd"))
                    strSQL += ParamCelda(cmd, "@c13", Format(fgRoom.GetData(intRenglon, eColRoom.FechaOut), "yyyyMMdd"))
                    strSQL += ParamCelda(cmd, "@c14", fgRoom.GetData(intRenglon, eColRoom.D1))
                    strSQL += ParamCelda(cmd, "@c15", fgRoom.GetData(intRenglon, eColRoom.D2))
                    strSQL += ParamCelda(cmd, "@c16", fgRoom.GetData(intRenglon, eColRoom.D3))
                    strSQL += ParamCelda(cmd, "@c17", fgRoom.GetData(intRenglon, eColRoom.D4))
                    strSQL += ParamCelda(cmd, "@c18", fgRoom.GetData(intRenglon, eColRoom.D5))
                    strSQL += ParamCelda(cmd, "@c19", fgRoom.GetData(intRenglon, eColRoom.D6))
                    strSQL += ParamCelda(cmd, "@c20", fgRoom.GetData(intRenglon, eColRoom.D7))
                    strSQL += ParamCelda(cmd, "@c21", fgRoom.GetData(intRenglon, eColRoom.D8))
                    strSQL += ParamCelda(cmd, "@c22", fgRoom.GetData(intRenglon, eColRoom.D9))
                    strSQL += ParamCelda(cmd, "@c23", fgRoom.GetData(intRenglon, eColRoom.D10))
                    strSQL += ParamCelda(cmd, "@c24", fgRoom.GetData(intRenglon, 24))
                    strSQL += ",@hotel)"
                    cmd.Parameters.AddWithValue("@hotel", txtHotel.Text & "")

                    cmd.CommandText = strSQL
                        cmd.ExecuteScalar()
                    Catch ex As Exception
                        trans.Rollback()
                        cnn.Close()
                        ' The reserved id is dropped here because the rollback left no rows under
                        ' it.
                        Clave = 0
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                Next

            End If

            ' The commit is reached only when no step failed, since every catch exits the sub
            ' first.
            trans.Commit()
            cnn.Close()
            ' strNomHotelAnt is updated only after the commit. The next replace save then deletes
            ' rows under the hotel name that was actually stored.
            strNomHotelAnt = txtHotel.Text

            MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If
    End Sub

    ''' <summary>
    ''' Adds objValor to cmd under strNombre and returns "," plus the name. The caller appends this
    ''' to the VALUES list, so the placeholder and its parameter are always created together.
    ''' strNombre must not already be present on cmd.
    ''' </summary>
    Private Shared Function ParamCelda(ByVal cmd As SqlClient.SqlCommand, ByVal strNombre As String, ByVal objValor As Object) As String
        cmd.Parameters.AddWithValue(strNombre, objValor)
        Return "," & strNombre
    End Function
#End Region

End Class
