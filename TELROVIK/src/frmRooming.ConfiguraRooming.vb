' Prepares the fgRoom grid of the rooming form: it optionally empties it, loads three lookup lists
' from the database, and then sets captions, data types, lookup maps and visibility for a fixed
' set of 26 columns. The department, service-office and room-type lists come from three queries
' run one after another on a single command. They are attached to grid columns as DataMaps, so the
' cells hold keys and show the matching names. One column per night, up to ten, is shown. Each
' night column is headed with its weekday and day of month, counted from dtFechaIn, and the number
' shown follows intNoches. These two form fields, along with dblAgSel and dblCteId, must be set
' before the call.
Imports System.Collections.Specialized
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class frmRooming
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When bLimpiar is False the grid keeps its rows, data and column count. Columns are then
    ''' addressed by index up to 25, so the grid must already have at least 26 columns or the setup
    ''' further down fails.
    ''' </summary>
    Private Sub ConfiguraRooming(ByVal bLimpiar As Boolean)
        'Elimina los datos del rooming
        If bLimpiar = True Then
            ' The grid is unbound first, so that the row and column counts below are set directly
            ' on it and not taken from a data source.
            fgRoom.DataSource = Nothing
            ' All data rows are dropped and one row is left, the row that gets the captions set
            ' further down.
            fgRoom.Rows.Count = 1
            fgRoom.Cols.Count = 26
        End If

        'Arregla el caption de los encabezados de las columnas
        Dim ldDepartamento As New ListDictionary
        Dim ldOfiServ As New ListDictionary
        Dim ldTipoHab As New ListDictionary
        ' Nothing is queried when this returns Nothing, but the column layout below still runs.
        Dim Conn As SqlConnection = DbConn()

        If Conn IsNot Nothing Then
            Dim cmd As New SqlCommand
            Dim qry As String = ""
            Dim dr As SqlDataReader

            cmd.Connection = Conn
            ' The same command and parameters serve all three queries; only CommandText changes
            ' between them. The room-type query uses only @agencia_id, and the extra parameter is
            ' simply not referenced there.
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmd.Parameters.AddWithValue("@cliente_id", dblCteId)
            qry = ""

            ' Departments of the selected client within the selected agency, sorted by name so the
            ' drop-down list reads alphabetically.
            qry = "SELECT "
            qry += "ctedep_id, "
            qry += "ctedep_nombre "
            qry += "FROM "
            qry += "cliente_departamento "
            qry += "WHERE "
            qry += "agencia_id = @agencia_id AND "
            qry += "cliente_id = @cliente_id "
            qry += "ORDER BY "
            qry += "ctedep_nombre ASC"

            cmd.CommandText = qry
            Try
                dr = cmd.ExecuteReader
                Do While dr.Read
                    ' Ids are converted with CDec, so the keys are Decimal values. ListDictionary
                    ' compares keys with Equals, so a cell value of another numeric type, such as
                    ' an Integer 5, would not match the Decimal key 5. A repeated id makes Add
                    ' throw, and the Catch below then stops all remaining loading.
                    ldDepartamento.Add(CDec(dr("ctedep_id")), dr("ctedep_nombre"))
                Loop
                ' The reader must be closed before the next ExecuteReader on the same connection,
                ' because a connection holds only one open reader at a time here.
                dr.Close()

                ' The client's service-office texts for the same agency and client, sorted
                ' alphabetically.
                qry = "SELECT "
                qry += "cteda3_informacion "
                qry += "FROM "
                qry += "cliente_dato_adicional_3 "
                qry += "WHERE "
                qry += "agencia_id = @agencia_id AND "
                qry += "cliente_id = @cliente_id "
                qry += "ORDER BY "
                qry += "cteda3_informacion ASC"
                cmd.CommandText = qry
                dr = cmd.ExecuteReader

                Do While dr.Read
                    ' The service office text is both key and shown value, so the cell stores the
                    ' text itself. A repeated text is added only once, since ORDER BY does not
                    ' remove duplicates.
                    If Not ldOfiServ.Contains(dr("cteda3_informacion")) Then
                        ldOfiServ.Add(dr("cteda3_informacion"), dr("cteda3_informacion"))
                    End If
                Loop
                dr.Close()

                ' Room types are services of the agency filtered by the fixed tipserv_id value.
                ' They are not tied to the client.
                qry = "SELECT "
                qry += "serv_id, serv_nombre "
                qry += "FROM "
                qry += "telrovik_agencia_servicio "
                qry += "WHERE "
                qry += "agencia_id = @agencia_id AND "
                qry += "tipserv_id = 2"
                qry += "ORDER BY "
                qry += "serv_nombre ASC"
                cmd.CommandText = qry
                dr = cmd.ExecuteReader

                Do While dr.Read
                    ' As with departments, serv_id is stored as a Decimal key, and a repeated
                    ' serv_id throws out to the Catch.
                    ldTipoHab.Add(CDec(dr("serv_id")), dr("serv_nombre"))
                Loop

            Catch ex As Exception
                ' Any failure in the three queries ends up here. The message is shown and
                ' execution continues, so maps filled before the failure keep their rows, later
                ' maps stay empty, and the columns are still configured with them.
                System.Windows.Forms.MessageBox.Show(ex.Message)
            End Try
            ' This sits after the Try block, so the connection is closed whether the queries
            ' succeeded or an exception was caught.
            Conn.Close()
        End If

        ' Column 0 is kept but hidden. The captions and types below assume the fixed index layout
        ' that the reset above gives, with 26 columns.
        fgRoom.Cols.Item(0).Visible = False
        fgRoom.Cols.Item(1).Caption = "No."
        ' Typing the count columns as Int32 makes the grid treat edits in them as whole numbers.
        fgRoom.Cols.Item(1).DataType = GetType(System.Int32)

        fgRoom.Cols.Item(2).Caption = "No. PAX POR HAB."
        fgRoom.Cols.Item(2).DataType = GetType(System.Int32)

        fgRoom.Cols.Item(3).Caption = "DEPARTAMENTO"
        ' With a DataMap, the cell holds the department id and the grid displays and offers the
        ' department name.
        fgRoom.Cols.Item(3).DataMap = ldDepartamento


        fgRoom.Cols.Item(4).Caption = "OFICINA DE SERVICIO PAX 1"
        ' The passenger 1 and passenger 2 office columns share this one dictionary, so both offer
        ' the same list. Because key and value are the same text, the cell stores the office text
        ' itself.
        fgRoom.Cols.Item(4).DataMap = ldOfiServ

        fgRoom.Cols.Item(5).Caption = "NOMBRE 1"
        fgRoom.Cols.Item(6).Caption = "NO SHOW PAX 1"
        ' A Boolean type makes the grid show the no-show columns as check boxes.
        fgRoom.Cols.Item(6).DataType = GetType(System.Boolean)

        fgRoom.Cols.Item(7).Caption = "OFICINA DE SERVICIO PAX 2"
        fgRoom.Cols.Item(7).DataMap = ldOfiServ

        fgRoom.Cols.Item(8).Caption = "NOMBRE 2"
        fgRoom.Cols.Item(9).Caption = "NO SHOW PAX 2"
        fgRoom.Cols.Item(9).DataType = GetType(System.Boolean)

        fgRoom.Cols.Item(10).Caption = "COMENTARIOS"
        fgRoom.Cols.Item(11).Caption = "TIPO HABITACION"
        ' Room-type cells hold serv_id as a Decimal key and show serv_nombre.
        fgRoom.Cols.Item(11).DataMap = ldTipoHab

        ' The date columns and night columns are addressed through eColRoom members instead of
        ' literal indexes, and the following lines depend on those members matching the grid's
        ' column positions.
        fgRoom.Cols.Item(eColRoom.FechaIn).Caption = "FECHA IN"
        fgRoom.Cols.Item(eColRoom.FechaIn).DataType = GetType(System.DateTime)
        fgRoom.Cols.Item(eColRoom.FechaOut).Caption = "FECHA OUT"
        fgRoom.Cols.Item(eColRoom.FechaOut).DataType = GetType(System.DateTime)
        ' Total nights is typed Int32. Nothing in this method fills it; only its caption and type
        ' are set.
        fgRoom.Cols.Item(24).Caption = "TOTAL NOCHES"
        fgRoom.Cols.Item(24).DataType = GetType(System.Int32)

        ' Column 25 is the last of the 26 columns and is hidden, like column 0.
        fgRoom.Cols.Item(25).Visible = False

        ' The loop runs over the integer range from D1 to D10. It assumes the ten night columns
        ' are consecutive, since every column whose index falls between them is made visible too.
        For iCol As Integer = eColRoom.D1 To eColRoom.D10
            fgRoom.Cols.Item(iCol).Visible = True
        Next
        ' intNoches from 1 to 10 shows that many night columns and hides the rest. Only the
        ' visible columns get a new caption, so hidden ones keep whatever caption they had before.
        Select Case intNoches
            Case 1
                fgRoom.Cols.Item(eColRoom.D2).Visible = False
                fgRoom.Cols.Item(eColRoom.D3).Visible = False
                fgRoom.Cols.Item(eColRoom.D4).Visible = False
                fgRoom.Cols.Item(eColRoom.D5).Visible = False
                fgRoom.Cols.Item(eColRoom.D6).Visible = False
                fgRoom.Cols.Item(eColRoom.D7).Visible = False
                fgRoom.Cols.Item(eColRoom.D8).Visible = False
                fgRoom.Cols.Item(eColRoom.D9).Visible = False
                fgRoom.Cols.Item(eColRoom.D10).Visible = False

                ' DayOfWeek.ToString gives the enum name, for example "Friday", whatever the
                ' culture. With Day 30 the caption reads "Friday 30".
                fgRoom.Cols.Item(eColRoom.D1).Caption = dtFechaIn.DayOfWeek.ToString & " " & dtFechaIn.Day

            Case 2
                fgRoom.Cols.Item(eColRoom.D3).Visible = False
                fgRoom.Cols.Item(eColRoom.D4).Visible = False
                fgRoom.Cols.Item(eColRoom.D5).Visible = False
                fgRoom.Cols.Item(eColRoom.D6).Visible = False
                fgRoom.Cols.Item(eColRoom.D7).Visible = False
                fgRoom.Cols.Item(eColRoom.D8).Visible = False
                fgRoom.Cols.Item(eColRoom.D9).Visible = False
                fgRoom.Cols.Item(eColRoom.D10).Visible = False

                fgRoom.Cols.Item(eColRoom.D1).Caption = dtFechaIn.DayOfWeek.ToString & " " & dtFechaIn.Day
                ' Night k is dtFechaIn plus k-1 days. For a check-in on a Friday the 30th of a
                ' 30-day month, D2 reads "Saturday 1", because DateAdd rolls over into the next
                ' month.
                fgRoom.Cols.Item(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 1, dtFechaIn).Day
            Case 3
                fgRoom.Cols.Item(eColRoom.D4).Visible = False
                fgRoom.Cols.Item(eColRoom.D5).Visible = False
                fgRoom.Cols.Item(eColRoom.D6).Visible = False
                fgRoom.Cols.Item(eColRoom.D7).Visible = False
                fgRoom.Cols.Item(eColRoom.D8).Visible = False
                fgRoom.Cols.Item(eColRoom.D9).Visible = False
                fgRoom.Cols.Item(eColRoom.D10).Visible = False

                fgRoom.Cols.Item(eColRoom.D1).Caption = dtFechaIn.DayOfWeek.ToString & " " & dtFechaIn.Day
                fgRoom.Cols.Item(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 1, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 2, dtFechaIn).Day
            Case 4
                fgRoom.Cols.Item(eColRoom.D5).Visible = False
                fgRoom.Cols.Item(eColRoom.D6).Visible = False
                fgRoom.Cols.Item(eColRoom.D7).Visible = False
                fgRoom.Cols.Item(eColRoom.D8).Visible = False
                fgRoom.Cols.Item(eColRoom.D9).Visible = False
                fgRoom.Cols.Item(eColRoom.D10).Visible = False

                fgRoom.Cols.Item(eColRoom.D1).Caption = dtFechaIn.DayOfWeek.ToString & " " & dtFechaIn.Day
                fgRoom.Cols.Item(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 1, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 2, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 3, dtFechaIn).Day
            Case 5
                fgRoom.Cols.Item(eColRoom.D6).Visible = False
                fgRoom.Cols.Item(eColRoom.D7).Visible = False
                fgRoom.Cols.Item(eColRoom.D8).Visible = False
                fgRoom.Cols.Item(eColRoom.D9).Visible = False
                fgRoom.Cols.Item(eColRoom.D10).Visible = False

                fgRoom.Cols.Item(eColRoom.D1).Caption = dtFechaIn.DayOfWeek.ToString & " " & dtFechaIn.Day
                fgRoom.Cols.Item(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 1, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 2, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 3, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 4, dtFechaIn).Day
            Case 6
                fgRoom.Cols.Item(eColRoom.D7).Visible = False
                fgRoom.Cols.Item(eColRoom.D8).Visible = False
                fgRoom.Cols.Item(eColRoom.D9).Visible = False
                fgRoom.Cols.Item(eColRoom.D10).Visible = False

                fgRoom.Cols.Item(eColRoom.D1).Caption = dtFechaIn.DayOfWeek.ToString & " " & dtFechaIn.Day
                fgRoom.Cols.Item(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 1, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 2, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 3, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 4, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D6).Caption = DateAdd(DateInterval.Day, 5, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 5, dtFechaIn).Day
            Case 7
                fgRoom.Cols.Item(eColRoom.D8).Visible = False
                fgRoom.Cols.Item(eColRoom.D9).Visible = False
                fgRoom.Cols.Item(eColRoom.D10).Visible = False

                fgRoom.Cols.Item(eColRoom.D1).Caption = dtFechaIn.DayOfWeek.ToString & " " & dtFechaIn.Day
                fgRoom.Cols.Item(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 1, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 2, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 3, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 4, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D6).Caption = DateAdd(DateInterval.Day, 5, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 5, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D7).Caption = DateAdd(DateInterval.Day, 6, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 6, dtFechaIn).Day
            Case 8
                fgRoom.Cols.Item(eColRoom.D9).Visible = False
                fgRoom.Cols.Item(eColRoom.D10).Visible = False

                fgRoom.Cols.Item(eColRoom.D1).Caption = dtFechaIn.DayOfWeek.ToString & " " & dtFechaIn.Day
                fgRoom.Cols.Item(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 1, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 2, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 3, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 4, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D6).Caption = DateAdd(DateInterval.Day, 5, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 5, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D7).Caption = DateAdd(DateInterval.Day, 6, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 6, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D8).Caption = DateAdd(DateInterval.Day, 7, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 7, dtFechaIn).Day
            Case 9
                fgRoom.Cols.Item(eColRoom.D10).Visible = False

                fgRoom.Cols.Item(eColRoom.D1).Caption = dtFechaIn.DayOfWeek.ToString & " " & dtFechaIn.Day
                fgRoom.Cols.Item(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 1, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 2, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 3, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 4, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D6).Caption = DateAdd(DateInterval.Day, 5, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 5, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D7).Caption = DateAdd(DateInterval.Day, 6, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 6, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D8).Caption = DateAdd(DateInterval.Day, 7, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 7, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D9).Caption = DateAdd(DateInterval.Day, 8, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 8, dtFechaIn).Day
            Case 10
                ' Ten nights is the maximum the grid has columns for, so here nothing is hidden
                ' and all ten captions run from dtFechaIn to nine days later.
                fgRoom.Cols.Item(eColRoom.D1).Caption = dtFechaIn.DayOfWeek.ToString & " " & dtFechaIn.Day
                fgRoom.Cols.Item(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 1, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 2, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 3, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 4, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D6).Caption = DateAdd(DateInterval.Day, 5, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 5, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D7).Caption = DateAdd(DateInterval.Day, 6, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 6, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D8).Caption = DateAdd(DateInterval.Day, 7, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 7, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D9).Caption = DateAdd(DateInterval.Day, 8, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 8, dtFechaIn).Day
                fgRoom.Cols.Item(eColRoom.D10).Caption = DateAdd(DateInterval.Day, 9, dtFechaIn).DayOfWeek.ToString & " " & DateAdd(DateInterval.Day, 9, dtFechaIn).Day
            ' This branch covers zero, negative values and anything above ten. All night columns
            ' are hidden and their captions are left unchanged.
            Case Else
                ' The night columns are shown again before this Select, so a column hidden by an
                ' earlier call does not stay hidden.
                fgRoom.Cols.Item(eColRoom.D1).Visible = False
                fgRoom.Cols.Item(eColRoom.D2).Visible = False
                fgRoom.Cols.Item(eColRoom.D3).Visible = False
                fgRoom.Cols.Item(eColRoom.D4).Visible = False
                fgRoom.Cols.Item(eColRoom.D5).Visible = False
                fgRoom.Cols.Item(eColRoom.D6).Visible = False
                fgRoom.Cols.Item(eColRoom.D7).Visible = False
                fgRoom.Cols.Item(eColRoom.D8).Visible = False
                fgRoom.Cols.Item(eColRoom.D9).Visible = False
                fgRoom.Cols.Item(eColRoom.D10).Visible = False
        End Select

        ' Widths are recalculated last, so they fit the new captions and hold only for the columns
        ' whose visibility was just set.
        fgRoom.AutoSizeCols()
    End Sub

End Class
