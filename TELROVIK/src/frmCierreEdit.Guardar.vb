' Saves the closing record of an event quote as a single SQL Server transaction. First it checks
' that every data row of the eight service grids has a service in column 2. Then it creates the
' header row, taking the next cierre_id for the agency, or updates it when Clave is already set.
' It adds a log row and replaces the header's service rows and attached-file rows by deleting them
' and reinserting what the grids and the tree show. Every statement runs through one SqlCommand
' bound to the transaction, so any failure rolls back, closes the connection, puts Clave back and
' shows the error. AgregaParametro supplies the numbered parameters, and the three post-save
' routines run only after the commit.
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Net.Mail
Imports Syncfusion.Pdf.Parsing
Imports Syncfusion.Pdf.Graphics
Imports Syncfusion.Pdf
Imports System.Math

Partial Public Class frmCierreEdit
    Inherits Form


    ''' <summary>
    ''' Depends on the form fields Clave, dblAgSel, dblEveId, dblCotId and strUsrEmail. Clave is 0
    ''' while no header exists; otherwise it is the cierre_id being edited. The four ids form the
    ''' key written into every table touched here. After a successful create, Clave keeps the new
    ''' id, so the next call on the same form takes the update path instead of creating a second
    ''' header.
    ''' </summary>
    Private Sub Guardar()
        Dim varItm As Integer
        Dim i As Integer
        Dim cmd As SqlCommand
        ' Holds Clave as it was on entry so the failure paths can restore it. Without that, a
        ' create that fails after the new id was read would leave Clave non-zero. The next attempt
        ' would then run the UPDATE branch against a header that was rolled back.
        Dim tmpClave As Double

        'Validamos que se haya especificado el servicio del correspondiente rubro
        For i = 1 To fgHosp.Rows.Count - 1
            ' Rows start at 1, so row 0 of each grid is neither checked nor saved. Column 2 is the
            ' value later written to serv_id. The grids are checked in the same order as the
            ' inserts below, and the first empty cell ends the method before any connection is
            ' opened, so nothing at all is written. The row number in the message is the grid
            ' index i.
            If fgHosp.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de hospedaje en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next i
        For i = 1 To fgAlim.Rows.Count - 1
            ' Same check for the food grid; an empty column 2 here blocks the save even when the
            ' lodging grid passed.
            If fgAlim.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de alimentos en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next i
        For i = 1 To fgSsn.Rows.Count - 1
            ' Same check for the session grid.
            If fgSsn.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de sesión en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next i
        For i = 1 To fgAV.Rows.Count - 1
            ' Same check for the audio/video grid.
            If fgAV.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de audio/video en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next i
        For i = 1 To fgTT.Rows.Count - 1
            ' Same check for the ground transport grid.
            If fgTT.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de trasnporte terrestre en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next i
        For i = 1 To fgTA.Rows.Count - 1
            ' Same check for the air transport grid.
            If fgTA.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de trasnporte aéreo en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next i
        For i = 1 To fgOtr.Rows.Count - 1
            ' Same check for the others grid.
            If fgOtr.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de otros en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next i
        For i = 1 To fgExt.Rows.Count - 1
            ' Same check for the extras grid, the last one validated before touching the database.
            If fgExt.GetData(i, 2) Is Nothing Then
                MessageBox.Show("Necesita especificar el servicio para el rubro de extras en el renglón " & i & ".", "FALTA ESPECIFICAR SERVICIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next i

        ' Nothing from DbConn means no connection was obtained, and the method returns without
        ' writing anything. BeginTransaction is called directly on the result, so the connection
        ' handed back must already be open.
        Dim varConn As SqlConnection = DbConn()
        If varConn Is Nothing Then
            Exit Sub
        End If

        ' Everything from here to the commit belongs to this transaction. Header, log, services
        ' and files are therefore stored together or not at all.
        Dim varTran = varConn.BeginTransaction

        ' One command object is reused for every statement below. Its Transaction is set to
        ' varTran because SqlClient requires a command on a connection with a pending local
        ' transaction to carry that transaction. Each statement swaps CommandText and, where
        ' needed, the parameter collection.
        cmd = New SqlCommand
        cmd.Connection = varConn
        cmd.Transaction = varTran

        Dim strQry As String = ""

        tmpClave = Clave

        ' This text is written later as the description of the log row, so it tells apart creation
        ' and update entries.
        Dim strAccion As String = ""

        ' A Clave of 0 selects the create branch; any other value is treated as the id of an
        ' existing header.
        If Clave = 0 Then
            strAccion = "CREACION DEL CIERRE"
            ' The next id is MAX+1 within the agency only, not per event or quote. For example, if
            ' the agency's highest cierre_id is 7, Clave becomes 8. If the agency has no rows,
            ' ISNULL turns the missing maximum into 0 and the first id is 1. The read runs inside
            ' the transaction, before the insert that uses the id.
            strQry = "SELECT ISNULL(MAX(cierre_id), 0) + 1 FROM telrovik_agencia_evento_cierre WHERE agencia_id = " & dblAgSel
            cmd.CommandText = strQry
            Try
                ' The scalar result is converted into Clave. If ExecuteScalar throws, the
                ' assignment never happens and Clave is still 0, so this catch does not need to
                ' restore it.
                Clave = cmd.ExecuteScalar()
            Catch myerror As Exception
                varTran.Rollback()
                varConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try


            ' Builds the header insert. The numeric keys, the date, the user and the flags are
            ' concatenated as literals. The four free-text values go through the named parameters
            ' added below.
            strQry = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cierre]"
            strQry += "([agencia_id]"
            strQry += ",[evento_id]"
            strQry += ",[cot_id]"
            strQry += ",[cierre_id]"
            strQry += ",[cierre_fecha]"
            strQry += ",[cierre_no_asistentes]"
            strQry += ",[cierre_orden_compra]"
            strQry += ",[cierre_observaciones]"
            strQry += ",[ageusr_email]"
            strQry += ",[cierre_estatus]"
            strQry += ",[cierre_econline]"
            strQry += ",[cierre_titulo_anexo]"
            strQry += ",[cierre_entregado]) "

            strQry += "VALUES("
            strQry &= dblAgSel
            strQry += "," & dblEveId
            strQry += "," & dblCotId
            strQry += "," & Clave
            ' The capture date is sent as an unseparated eight-digit year-month-day string, a form
            ' SQL Server reads the same way whatever the session's language or date settings.
            strQry += ",'" & Format(dtFechaCaptura.Value, "yyyyMMdd") & "'"
            strQry += ",@asistentes"
            strQry += ",@orden"
            ' The observations value comes from the editor's SaveXml output, so the column stores
            ' markup rather than plain text. The update branch writes it the same way.
            strQry = strQry + ",@observaciones"
            strQry += ",'" & strUsrEmail & "'"
            ' cierre_estatus is always written as 1 on creation; nothing in this method changes it
            ' afterwards.
            strQry += ",1"
            ' The checkbox becomes the bit 1 or 0 for cierre_econline; the update branch writes
            ' the same flag again.
            If chbHabilitarECOnline.Checked = True Then
                strQry += ",1"
            Else
                strQry += ",0"
            End If
            strQry += ",@titulo"
            ' cierre_entregado is written only when the header is created. The update branch
            ' leaves it as stored, as it does the date, user and status.
            If chbCorteEntregado.Checked = True Then
                strQry += ",1)"
            Else
                strQry += ",0)"
            End If

            cmd.CommandText = strQry
            cmd.Parameters.Clear()
            ' The attendee count is passed as the textbox string, so any conversion to the column
            ' type happens in SQL Server. A non-numeric entry fails there and lands in the catch
            ' below.
            cmd.Parameters.AddWithValue("@asistentes", txtAsistentes.Text)
            cmd.Parameters.AddWithValue("@orden", txtOrdenCompra.Text)
            cmd.Parameters.AddWithValue("@observaciones", c1eObservaciones.SaveXml)
            cmd.Parameters.AddWithValue("@titulo", txtTituloAnexo.Text)
            Try
                cmd.ExecuteScalar()
            Catch myerror As Exception
                varTran.Rollback()
                varConn.Close()
                ' Restores Clave, which is 0 here, so a retry after the error goes through the
                ' create branch and reads a fresh id.
                Clave = tmpClave
                MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        Else
            ' Update branch: the header already exists under Clave, so no id is generated.
            strAccion = "ACTUALIZACION DEL CIERRE"

            ' Only attendees, purchase order, observations, the econline flag and the annex title
            ' are overwritten. The WHERE clause uses all four key values, so the row must match
            ' agency, event, quote and cierre_id together.
            strQry = "UPDATE [corponline].[dbo].[telrovik_agencia_evento_cierre]"
            strQry += "SET "

            strQry += "[cierre_no_asistentes] = @asistentes"
            strQry += ",[cierre_orden_compra] = @orden "
            strQry = strQry + ",[cierre_observaciones] = @observaciones"
            If chbHabilitarECOnline.Checked = True Then
                strQry += ",[cierre_econline] = 1"
            Else
                strQry += ",[cierre_econline] = 0"
            End If

            strQry += ",[cierre_titulo_anexo] = @titulo "

            strQry += "WHERE "
            strQry += "agencia_id = " & dblAgSel & " AND "
            strQry += "evento_id = " & dblEveId & " AND "
            strQry += "cot_id = " & dblCotId & " AND "
            strQry += "cierre_id = " & Clave

            cmd.CommandText = strQry
            cmd.Parameters.Clear()
            ' The same four parameter names and sources as the insert branch, so both paths store
            ' these fields identically.
            cmd.Parameters.AddWithValue("@asistentes", txtAsistentes.Text)
            cmd.Parameters.AddWithValue("@orden", txtOrdenCompra.Text)
            cmd.Parameters.AddWithValue("@observaciones", c1eObservaciones.SaveXml)
            cmd.Parameters.AddWithValue("@titulo", txtTituloAnexo.Text)
            Try
                cmd.ExecuteScalar()
            Catch myerror As Exception
                ' Clave was not modified in this branch, so unlike the other failure paths it
                ' needs no restore.
                varTran.Rollback()
                varConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try


        End If

        ' A log row is added on every save, for both creation and update. It is written before the
        ' services, so it is rolled back with them if a later statement fails.
        strQry = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cierre_bitacora]"
        strQry += "([agencia_id]"
        strQry += ",[evento_id]"
        strQry += ",[cot_id]"
        strQry += ",[cierre_id]"
        strQry += ",[ageusr_email]"
        strQry += ",[cierrebit_fecha]"
        strQry += ",[cierrebit_descripcion]) "

        strQry += "VALUES("
        strQry &= dblAgSel
        strQry += "," & dblEveId
        strQry += "," & dblCotId
        strQry += "," & Clave
        strQry += ",'" & strUsrEmail & "'"
        ' The timestamp combines date and time as yyyyMMdd HH:mm:ss. Two saves within the same
        ' second therefore carry the same value.
        strQry += ",'" & Format(Now, "yyyyMMdd HH:mm:ss") & "'"
        strQry += ",'" & strAccion & "')"
        cmd.CommandText = strQry
        Try
            cmd.ExecuteScalar()
        Catch myerror As Exception
            varTran.Rollback()
            varConn.Close()
            Clave = tmpClave
            MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        'Limpiamos los servicios
        strQry = "DELETE FROM telrovik_agencia_evento_cierre_servicio WHERE " & _
                            "agencia_id = " & dblAgSel & _
                            " AND evento_id = " & dblEveId & _
                            " AND cot_id = " & dblCotId & _
                            " AND cierre_id = " & Clave
        ' The DELETE built above removes every service row of this header, so the loops below can
        ' reinsert exactly what the grids now hold. Rows deleted from a grid disappear this way.
        ' On a new header it matches nothing.
        cmd.CommandText = strQry
        Try
            cmd.ExecuteScalar()
        Catch myerror As Exception
            varTran.Rollback()
            varConn.Close()
            Clave = tmpClave
            MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        'Vamos a insertar los servicios de hospedaje
        For varItm = 1 To fgHosp.Rows.Count - 1
            ' Builds one INSERT per lodging row with 30 columns. The values are appended in the
            ' same order as the column names, so adding a column means adding the name and a value
            ' at the same position, and doing so in all eight loops.
            strQry = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cierre_servicio]"
            strQry += "([agencia_id]"
            strQry += ",[evento_id]"
            strQry += ",[cot_id]"
            strQry += ",[cierre_id]"
            strQry += ",[tipserv_id]"
            strQry += ",[cierreserv_id]"
            strQry += ",[cierreserv_fecha_inicia]"
            strQry += ",[cierreserv_fecha_termina]"
            strQry += ",[serv_id]"
            strQry += ",[cierreserv_concepto]"
            strQry += ",[mon_id]"
            strQry += ",[cierreserv_tipo_cambio]"
            strQry += ",[cierreserv_precio_por_pax]"
            strQry += ",[cierreserv_num_pax]"
            strQry += ",[cierreserv_veces_noches]"
            strQry += ",[cierreserv_precio_unitario]"
            strQry += ",[cierreserv_subtotal]"
            strQry += ",[cierreserv_pct_iva]"
            strQry += ",[cierreserv_iva]"
            strQry += ",[cierreserv_pct_servicio]"
            strQry += ",[cierreserv_servicio]"
            strQry += ",[cierreserv_pct_ish]"
            strQry += ",[cierreserv_ish]"
            strQry += ",[cierreserv_aplica_mfee]"
            strQry += ",[cierreserv_mfee]"
            strQry += ",[cierreserv_total]"
            strQry += ",[cierreserv_total_monedacot]"
            strQry += ",[cierreserv_observaciones]"
            strQry += ",[cierreserv_extra]"
            strQry += ",[ctedep_id]) "

            strQry += "VALUES("
            strQry &= dblAgSel
            strQry += "," & dblEveId
            strQry += "," & dblCotId
            strQry += "," & Clave
            ' The collection is cleared before the first AgregaParametro call of each row, so
            ' names restart at @p0 and the previous row's values are not carried over. With
            ' management fee applied, a lodging row numbers them as follows: column 21 is @p0,
            ' column 2 @p1, columns 4 and 5 @p2 and @p3, columns 7 to 16 @p4 to @p13, the fee
            ' @p14, columns 18 and 19 @p15 and @p16, and column 24 @p17.
            cmd.Parameters.Clear()
            ' Lodging rows are stored with the literal tipserv_id 2; each grid below writes its
            ' own fixed value, except extras.
            strQry += ",2"
            ' cierreserv_id comes from grid column 21, so a row keeps its id through the
            ' delete-and-reinsert. An empty cell is sent as SQL NULL by AgregaParametro.
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 21))
            ' Start and end dates come from columns 0 and 1. They are converted with CDate and
            ' written as yyyyMMdd literals, so any time part in the cell is dropped.
            strQry += ",'" & Format(CDate(fgHosp.GetData(varItm, 0)), "yyyyMMdd") & "'"
            strQry += ",'" & Format(CDate(fgHosp.GetData(varItm, 1)), "yyyyMMdd") & "'"
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 2))
            strQry += ",@concepto"
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 4))
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 5))
            ' Column 6 becomes the cierreserv_precio_por_pax bit: 1 when the cell equals True, 0
            ' for anything else.
            If fgHosp.GetData(varItm, 6) = True Then
                strQry += ",1"
            Else
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 7))
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 8))
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 9))
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 10))
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 11))
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 12))
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 13))
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 14))
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 15))
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 16))
            ' Column 17 marks whether the management fee applies. The fee is the column 10
            ' subtotal times the txtPctMFee percentage. For example, a subtotal of 10000 with the
            ' textbox holding "5" gives 10000 * (5 / 100) = 500. The division converts the textbox
            ' text to a number.
            If fgHosp.GetData(varItm, 17) = True Then
                strQry += ",1"
                ' For lodging, a conversion failure in the fee calculation, such as a non-numeric
                ' subtotal or percentage, is caught and handled like a failed statement: rollback,
                ' close, restore Clave.
                Try
                    strQry += "," & AgregaParametro(cmd, CDbl(fgHosp.GetData(varItm, 10)) * (txtPctMFee.Text / 100))
                Catch myerror As Exception
                    varTran.Rollback()
                    varConn.Close()
                    Clave = tmpClave
                    MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Else
                ' When the fee does not apply, both aplica_mfee and mfee are written as the
                ' literal 0, whatever the subtotal is.
                strQry += ",0"
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 18))
            strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 19))
            ' Observations from column 20 use a named parameter added after the numbered ones. Its
            ' name does not collide because it lacks the @p prefix.
            strQry += ",@observaciones"
            'Guardamos el tipo de servicio
            strQry += ",0"

            ' ctedep_id for lodging is read from column 24. CStr of an empty cell gives "", which
            ' IsNumeric rejects, so an empty or non-numeric cell stores the literal 0. A value
            ' such as "15" becomes a parameter: @p17 with fee, @p16 without.
            If IsNumeric(CStr(fgHosp.GetData(varItm, 24))) Then
                strQry += "," & AgregaParametro(cmd, fgHosp.GetData(varItm, 24)) & ")"
            Else
                strQry += ",0)"
            End If

            cmd.CommandText = strQry
            ' Appending "" to the CStr result turns an empty cell into an empty string, so
            ' concepto and observaciones are stored as "" rather than NULL.
            cmd.Parameters.AddWithValue("@concepto", CStr(fgHosp.GetData(varItm, 3)) & "")
            cmd.Parameters.AddWithValue("@observaciones", CStr(fgHosp.GetData(varItm, 20)) & "")
            Try
                ' A failure on any single row rolls back the whole save, including the header, the
                ' log and the rows already inserted.
                cmd.ExecuteScalar()
            Catch myerror As Exception
                varTran.Rollback()
                varConn.Close()
                Clave = tmpClave
                MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

        Next varItm

        'Vamos a insertar los servicios de alimentos
        For varItm = 1 To fgAlim.Rows.Count - 1
            ' Same 30-column layout for food rows. The differences from lodging are the literal
            ' tipserv_id and the column read for ctedep_id.
            strQry = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cierre_servicio]"
            strQry += "([agencia_id]"
            strQry += ",[evento_id]"
            strQry += ",[cot_id]"
            strQry += ",[cierre_id]"
            strQry += ",[tipserv_id]"
            strQry += ",[cierreserv_id]"
            strQry += ",[cierreserv_fecha_inicia]"
            strQry += ",[cierreserv_fecha_termina]"
            strQry += ",[serv_id]"
            strQry += ",[cierreserv_concepto]"
            strQry += ",[mon_id]"
            strQry += ",[cierreserv_tipo_cambio]"
            strQry += ",[cierreserv_precio_por_pax]"
            strQry += ",[cierreserv_num_pax]"
            strQry += ",[cierreserv_veces_noches]"
            strQry += ",[cierreserv_precio_unitario]"
            strQry += ",[cierreserv_subtotal]"
            strQry += ",[cierreserv_pct_iva]"
            strQry += ",[cierreserv_iva]"
            strQry += ",[cierreserv_pct_servicio]"
            strQry += ",[cierreserv_servicio]"
            strQry += ",[cierreserv_pct_ish]"
            strQry += ",[cierreserv_ish]"
            strQry += ",[cierreserv_aplica_mfee]"
            strQry += ",[cierreserv_mfee]"
            strQry += ",[cierreserv_total]"
            strQry += ",[cierreserv_total_monedacot]"
            strQry += ",[cierreserv_observaciones]"
            strQry += ",[cierreserv_extra]"
            strQry += ",[ctedep_id]) "

            strQry += "VALUES("
            strQry &= dblAgSel
            strQry += "," & dblEveId
            strQry += "," & dblCotId
            strQry += "," & Clave
            cmd.Parameters.Clear()
            ' Food rows are stored with the literal tipserv_id 1.
            strQry += ",1"
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 21))
            strQry += ",'" & Format(CDate(fgAlim.GetData(varItm, 0)), "yyyyMMdd") & "'"
            strQry += ",'" & Format(CDate(fgAlim.GetData(varItm, 1)), "yyyyMMdd") & "'"
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 2))
            strQry += ",@concepto"
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 4))
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 5))
            If fgAlim.GetData(varItm, 6) = True Then
                strQry += ",1"
            Else
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 7))
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 8))
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 9))
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 10))
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 11))
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 12))
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 13))
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 14))
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 15))
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 16))
            If fgAlim.GetData(varItm, 17) = True Then
                strQry += ",1"
                ' Same fee rule as lodging: for a subtotal of 2400 and "10" in txtPctMFee, the
                ' stored mfee is 240.
                strQry += "," & AgregaParametro(cmd, CDbl(fgAlim.GetData(varItm, 10)) * (txtPctMFee.Text / 100))
            Else
                strQry += ",0"
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 18))
            strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 19))
            strQry += ",@observaciones"
            'Guardamos el tipo de servicio
            strQry += ",0"

            ' Food rows read ctedep_id from column 23, while lodging reads column 24. Empty or
            ' non-numeric cells again store 0.
            If IsNumeric(CStr(fgAlim.GetData(varItm, 23))) Then
                strQry += "," & AgregaParametro(cmd, fgAlim.GetData(varItm, 23)) & ")"
            Else
                strQry += ",0)"
            End If

            cmd.CommandText = strQry
            cmd.Parameters.AddWithValue("@concepto", CStr(fgAlim.GetData(varItm, 3)) & "")
            cmd.Parameters.AddWithValue("@observaciones", CStr(fgAlim.GetData(varItm, 20)) & "")
            Try
                ' A failed food row rolls back everything saved so far, including all lodging
                ' rows.
                cmd.ExecuteScalar()
            Catch myerror As Exception
                varTran.Rollback()
                varConn.Close()
                Clave = tmpClave
                MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

        Next varItm

        'Vamos a insertar los servicios de sesion
        For varItm = 1 To fgSsn.Rows.Count - 1
            ' Same layout for session rows; the literal tipserv_id and the ctedep_id column are
            ' the per-grid differences.
            strQry = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cierre_servicio]"
            strQry += "([agencia_id]"
            strQry += ",[evento_id]"
            strQry += ",[cot_id]"
            strQry += ",[cierre_id]"
            strQry += ",[tipserv_id]"
            strQry += ",[cierreserv_id]"
            strQry += ",[cierreserv_fecha_inicia]"
            strQry += ",[cierreserv_fecha_termina]"
            strQry += ",[serv_id]"
            strQry += ",[cierreserv_concepto]"
            strQry += ",[mon_id]"
            strQry += ",[cierreserv_tipo_cambio]"
            strQry += ",[cierreserv_precio_por_pax]"
            strQry += ",[cierreserv_num_pax]"
            strQry += ",[cierreserv_veces_noches]"
            strQry += ",[cierreserv_precio_unitario]"
            strQry += ",[cierreserv_subtotal]"
            strQry += ",[cierreserv_pct_iva]"
            strQry += ",[cierreserv_iva]"
            strQry += ",[cierreserv_pct_servicio]"
            strQry += ",[cierreserv_servicio]"
            strQry += ",[cierreserv_pct_ish]"
            strQry += ",[cierreserv_ish]"
            strQry += ",[cierreserv_aplica_mfee]"
            strQry += ",[cierreserv_mfee]"
            strQry += ",[cierreserv_total]"
            strQry += ",[cierreserv_total_monedacot]"
            strQry += ",[cierreserv_observaciones]"
            strQry += ",[cierreserv_extra]"
            strQry += ",[ctedep_id]) "

            strQry += "VALUES("
            strQry &= dblAgSel
            strQry += "," & dblEveId
            strQry += "," & dblCotId
            strQry += "," & Clave
            cmd.Parameters.Clear()
            ' Session rows are stored with the literal tipserv_id 5.
            strQry += ",5"
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 21))
            strQry += ",'" & Format(CDate(fgSsn.GetData(varItm, 0)), "yyyyMMdd") & "'"
            strQry += ",'" & Format(CDate(fgSsn.GetData(varItm, 1)), "yyyyMMdd") & "'"
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 2))
            strQry += ",@concepto"
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 4))
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 5))
            If fgSsn.GetData(varItm, 6) = True Then
                strQry += ",1"
            Else
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 7))
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 8))
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 9))
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 10))
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 11))
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 12))
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 13))
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 14))
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 15))
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 16))
            If fgSsn.GetData(varItm, 17) = True Then
                strQry += ",1"
                ' Same fee rule: column 10 times the txtPctMFee percentage, written only when
                ' column 17 equals True.
                strQry += "," & AgregaParametro(cmd, CDbl(fgSsn.GetData(varItm, 10)) * (txtPctMFee.Text / 100))
            Else
                strQry += ",0"
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 18))
            strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 19))
            strQry += ",@observaciones"
            'Guardamos el tipo de servicio
            strQry += ",0"

            ' Session rows read ctedep_id from column 23.
            If IsNumeric(CStr(fgSsn.GetData(varItm, 23))) Then
                strQry += "," & AgregaParametro(cmd, fgSsn.GetData(varItm, 23)) & ")"
            Else
                strQry += ",0)"
            End If

            cmd.CommandText = strQry
            cmd.Parameters.AddWithValue("@concepto", CStr(fgSsn.GetData(varItm, 3)) & "")
            cmd.Parameters.AddWithValue("@observaciones", CStr(fgSsn.GetData(varItm, 20)) & "")
            Try
                cmd.ExecuteScalar()
            Catch myerror As Exception
                varTran.Rollback()
                varConn.Close()
                Clave = tmpClave
                MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

        Next varItm

        'Vamos a insertar los servicios de audiovisuales
        For varItm = 1 To fgAV.Rows.Count - 1
            ' Same layout for audio/video rows.
            strQry = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cierre_servicio]"
            strQry += "([agencia_id]"
            strQry += ",[evento_id]"
            strQry += ",[cot_id]"
            strQry += ",[cierre_id]"
            strQry += ",[tipserv_id]"
            strQry += ",[cierreserv_id]"
            strQry += ",[cierreserv_fecha_inicia]"
            strQry += ",[cierreserv_fecha_termina]"
            strQry += ",[serv_id]"
            strQry += ",[cierreserv_concepto]"
            strQry += ",[mon_id]"
            strQry += ",[cierreserv_tipo_cambio]"
            strQry += ",[cierreserv_precio_por_pax]"
            strQry += ",[cierreserv_num_pax]"
            strQry += ",[cierreserv_veces_noches]"
            strQry += ",[cierreserv_precio_unitario]"
            strQry += ",[cierreserv_subtotal]"
            strQry += ",[cierreserv_pct_iva]"
            strQry += ",[cierreserv_iva]"
            strQry += ",[cierreserv_pct_servicio]"
            strQry += ",[cierreserv_servicio]"
            strQry += ",[cierreserv_pct_ish]"
            strQry += ",[cierreserv_ish]"
            strQry += ",[cierreserv_aplica_mfee]"
            strQry += ",[cierreserv_mfee]"
            strQry += ",[cierreserv_total]"
            strQry += ",[cierreserv_total_monedacot]"
            strQry += ",[cierreserv_observaciones]"
            strQry += ",[cierreserv_extra]"
            strQry += ",[ctedep_id]) "

            strQry += "VALUES("
            strQry &= dblAgSel
            strQry += "," & dblEveId
            strQry += "," & dblCotId
            strQry += "," & Clave
            cmd.Parameters.Clear()
            ' Audio/video rows are stored with the literal tipserv_id 6.
            strQry += ",6"
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 21))
            strQry += ",'" & Format(CDate(fgAV.GetData(varItm, 0)), "yyyyMMdd") & "'"
            strQry += ",'" & Format(CDate(fgAV.GetData(varItm, 1)), "yyyyMMdd") & "'"
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 2))
            strQry += ",@concepto"
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 4))
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 5))
            If fgAV.GetData(varItm, 6) = True Then
                strQry += ",1"
            Else
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 7))
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 8))
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 9))
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 10))
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 11))
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 12))
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 13))
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 14))
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 15))
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 16))
            If fgAV.GetData(varItm, 17) = True Then
                strQry += ",1"
                ' Same fee rule as the other grids, based on column 10.
                strQry += "," & AgregaParametro(cmd, CDbl(fgAV.GetData(varItm, 10)) * (txtPctMFee.Text / 100))
            Else
                strQry += ",0"
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 18))
            strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 19))
            strQry += ",@observaciones"
            'Guardamos el tipo de servicio
            strQry += ",0"

            ' Audio/video rows read ctedep_id from column 23.
            If IsNumeric(CStr(fgAV.GetData(varItm, 23))) Then
                strQry += "," & AgregaParametro(cmd, fgAV.GetData(varItm, 23)) & ")"
            Else
                strQry += ",0)"
            End If

            cmd.CommandText = strQry
            cmd.Parameters.AddWithValue("@concepto", CStr(fgAV.GetData(varItm, 3)) & "")
            cmd.Parameters.AddWithValue("@observaciones", CStr(fgAV.GetData(varItm, 20)) & "")
            Try
                cmd.ExecuteScalar()
            Catch myerror As Exception
                varTran.Rollback()
                varConn.Close()
                Clave = tmpClave
                MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        Next varItm

        'Vamos a insertar los servicios de transportaciones terrestres
        For varItm = 1 To fgTT.Rows.Count - 1
            ' Same layout for ground transport rows.
            strQry = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cierre_servicio]"
            strQry += "([agencia_id]"
            strQry += ",[evento_id]"
            strQry += ",[cot_id]"
            strQry += ",[cierre_id]"
            strQry += ",[tipserv_id]"
            strQry += ",[cierreserv_id]"
            strQry += ",[cierreserv_fecha_inicia]"
            strQry += ",[cierreserv_fecha_termina]"
            strQry += ",[serv_id]"
            strQry += ",[cierreserv_concepto]"
            strQry += ",[mon_id]"
            strQry += ",[cierreserv_tipo_cambio]"
            strQry += ",[cierreserv_precio_por_pax]"
            strQry += ",[cierreserv_num_pax]"
            strQry += ",[cierreserv_veces_noches]"
            strQry += ",[cierreserv_precio_unitario]"
            strQry += ",[cierreserv_subtotal]"
            strQry += ",[cierreserv_pct_iva]"
            strQry += ",[cierreserv_iva]"
            strQry += ",[cierreserv_pct_servicio]"
            strQry += ",[cierreserv_servicio]"
            strQry += ",[cierreserv_pct_ish]"
            strQry += ",[cierreserv_ish]"
            strQry += ",[cierreserv_aplica_mfee]"
            strQry += ",[cierreserv_mfee]"
            strQry += ",[cierreserv_total]"
            strQry += ",[cierreserv_total_monedacot]"
            strQry += ",[cierreserv_observaciones]"
            strQry += ",[cierreserv_extra]"
            strQry += ",[ctedep_id]) "

            strQry += "VALUES("
            strQry &= dblAgSel
            strQry += "," & dblEveId
            strQry += "," & dblCotId
            strQry += "," & Clave
            cmd.Parameters.Clear()
            ' Ground transport rows are stored with the literal tipserv_id 3.
            strQry += ",3"
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 21))
            strQry += ",'" & Format(CDate(fgTT.GetData(varItm, 0)), "yyyyMMdd") & "'"
            strQry += ",'" & Format(CDate(fgTT.GetData(varItm, 1)), "yyyyMMdd") & "'"
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 2))
            strQry += ",@concepto"
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 4))
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 5))
            If fgTT.GetData(varItm, 6) = True Then
                strQry += ",1"
            Else
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 7))
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 8))
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 9))
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 10))
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 11))
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 12))
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 13))
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 14))
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 15))
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 16))
            If fgTT.GetData(varItm, 17) = True Then
                strQry += ",1"
                ' Same fee rule, column 10 times the percentage divided by 100.
                strQry += "," & AgregaParametro(cmd, CDbl(fgTT.GetData(varItm, 10)) * (txtPctMFee.Text / 100))
            Else
                strQry += ",0"
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 18))
            strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 19))
            strQry += ",@observaciones"
            'Guardamos el tipo de servicio
            strQry += ",0"

            ' Ground transport rows read ctedep_id from column 23.
            If IsNumeric(CStr(fgTT.GetData(varItm, 23))) Then
                strQry += "," & AgregaParametro(cmd, fgTT.GetData(varItm, 23)) & ")"
            Else
                strQry += ",0)"
            End If

            cmd.CommandText = strQry
            cmd.Parameters.AddWithValue("@concepto", CStr(fgTT.GetData(varItm, 3)) & "")
            cmd.Parameters.AddWithValue("@observaciones", CStr(fgTT.GetData(varItm, 20)) & "")
            Try
                cmd.ExecuteScalar()
            Catch myerror As Exception
                varTran.Rollback()
                varConn.Close()
                Clave = tmpClave
                MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

        Next varItm

        'Vamos a insertar los servicios de transportaciones aereos
        For varItm = 1 To fgTA.Rows.Count - 1
            ' Same layout for air transport rows.
            strQry = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cierre_servicio]"
            strQry += "([agencia_id]"
            strQry += ",[evento_id]"
            strQry += ",[cot_id]"
            strQry += ",[cierre_id]"
            strQry += ",[tipserv_id]"
            strQry += ",[cierreserv_id]"
            strQry += ",[cierreserv_fecha_inicia]"
            strQry += ",[cierreserv_fecha_termina]"
            strQry += ",[serv_id]"
            strQry += ",[cierreserv_concepto]"
            strQry += ",[mon_id]"
            strQry += ",[cierreserv_tipo_cambio]"
            strQry += ",[cierreserv_precio_por_pax]"
            strQry += ",[cierreserv_num_pax]"
            strQry += ",[cierreserv_veces_noches]"
            strQry += ",[cierreserv_precio_unitario]"
            strQry += ",[cierreserv_subtotal]"
            strQry += ",[cierreserv_pct_iva]"
            strQry += ",[cierreserv_iva]"
            strQry += ",[cierreserv_pct_servicio]"
            strQry += ",[cierreserv_servicio]"
            strQry += ",[cierreserv_pct_ish]"
            strQry += ",[cierreserv_ish]"
            strQry += ",[cierreserv_aplica_mfee]"
            strQry += ",[cierreserv_mfee]"
            strQry += ",[cierreserv_total]"
            strQry += ",[cierreserv_total_monedacot]"
            strQry += ",[cierreserv_observaciones]"
            strQry += ",[cierreserv_extra]"
            strQry += ",[ctedep_id]) "

            strQry += "VALUES("
            strQry &= dblAgSel
            strQry += "," & dblEveId
            strQry += "," & dblCotId
            strQry += "," & Clave
            cmd.Parameters.Clear()
            ' Air transport rows are stored with the literal tipserv_id 4.
            strQry += ",4"
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 21))
            strQry += ",'" & Format(CDate(fgTA.GetData(varItm, 0)), "yyyyMMdd") & "'"
            strQry += ",'" & Format(CDate(fgTA.GetData(varItm, 1)), "yyyyMMdd") & "'"
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 2))
            strQry += ",@concepto"
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 4))
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 5))
            If fgTA.GetData(varItm, 6) = True Then
                strQry += ",1"
            Else
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 7))
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 8))
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 9))
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 10))
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 11))
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 12))
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 13))
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 14))
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 15))
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 16))
            If fgTA.GetData(varItm, 17) = True Then
                strQry += ",1"
                ' Same fee rule as the other grids.
                strQry += "," & AgregaParametro(cmd, CDbl(fgTA.GetData(varItm, 10)) * (txtPctMFee.Text / 100))
            Else
                strQry += ",0"
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 18))
            strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 19))
            strQry += ",@observaciones"
            'Guardamos el tipo de servicio
            strQry += ",0"

            ' Air transport rows read ctedep_id from column 23.
            If IsNumeric(CStr(fgTA.GetData(varItm, 23))) Then
                strQry += "," & AgregaParametro(cmd, fgTA.GetData(varItm, 23)) & ")"
            Else
                strQry += ",0)"
            End If

            cmd.CommandText = strQry
            cmd.Parameters.AddWithValue("@concepto", CStr(fgTA.GetData(varItm, 3)) & "")
            cmd.Parameters.AddWithValue("@observaciones", CStr(fgTA.GetData(varItm, 20)) & "")
            Try
                cmd.ExecuteScalar()
            Catch myerror As Exception
                varTran.Rollback()
                varConn.Close()
                Clave = tmpClave
                MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

        Next varItm

        'Vamos a insertar los servicios de otros
        For varItm = 1 To fgOtr.Rows.Count - 1
            ' Same layout for rows of the others grid.
            strQry = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cierre_servicio]"
            strQry += "([agencia_id]"
            strQry += ",[evento_id]"
            strQry += ",[cot_id]"
            strQry += ",[cierre_id]"
            strQry += ",[tipserv_id]"
            strQry += ",[cierreserv_id]"
            strQry += ",[cierreserv_fecha_inicia]"
            strQry += ",[cierreserv_fecha_termina]"
            strQry += ",[serv_id]"
            strQry += ",[cierreserv_concepto]"
            strQry += ",[mon_id]"
            strQry += ",[cierreserv_tipo_cambio]"
            strQry += ",[cierreserv_precio_por_pax]"
            strQry += ",[cierreserv_num_pax]"
            strQry += ",[cierreserv_veces_noches]"
            strQry += ",[cierreserv_precio_unitario]"
            strQry += ",[cierreserv_subtotal]"
            strQry += ",[cierreserv_pct_iva]"
            strQry += ",[cierreserv_iva]"
            strQry += ",[cierreserv_pct_servicio]"
            strQry += ",[cierreserv_servicio]"
            strQry += ",[cierreserv_pct_ish]"
            strQry += ",[cierreserv_ish]"
            strQry += ",[cierreserv_aplica_mfee]"
            strQry += ",[cierreserv_mfee]"
            strQry += ",[cierreserv_total]"
            strQry += ",[cierreserv_total_monedacot]"
            strQry += ",[cierreserv_observaciones]"
            strQry += ",[cierreserv_extra]"
            strQry += ",[ctedep_id]) "

            strQry += "VALUES("
            strQry &= dblAgSel
            strQry += "," & dblEveId
            strQry += "," & dblCotId
            strQry += "," & Clave
            cmd.Parameters.Clear()
            ' Rows of the others grid are stored with the literal tipserv_id 99.
            strQry += ",99"
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 21))
            strQry += ",'" & Format(CDate(fgOtr.GetData(varItm, 0)), "yyyyMMdd") & "'"
            strQry += ",'" & Format(CDate(fgOtr.GetData(varItm, 1)), "yyyyMMdd") & "'"
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 2))
            strQry += ",@concepto"
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 4))
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 5))
            If fgOtr.GetData(varItm, 6) = True Then
                strQry += ",1"
            Else
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 7))
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 8))
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 9))
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 10))
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 11))
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 12))
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 13))
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 14))
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 15))
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 16))
            If fgOtr.GetData(varItm, 17) = True Then
                strQry += ",1"
                ' Same fee rule as the other grids.
                strQry += "," & AgregaParametro(cmd, CDbl(fgOtr.GetData(varItm, 10)) * (txtPctMFee.Text / 100))
            Else
                strQry += ",0"
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 18))
            strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 19))
            strQry += ",@observaciones"
            'Guardamos el tipo de servicio
            strQry += ",0"

            ' The others grid reads ctedep_id from column 23.
            If IsNumeric(CStr(fgOtr.GetData(varItm, 23))) Then
                strQry += "," & AgregaParametro(cmd, fgOtr.GetData(varItm, 23)) & ")"
            Else
                strQry += ",0)"
            End If

            cmd.CommandText = strQry
            cmd.Parameters.AddWithValue("@concepto", CStr(fgOtr.GetData(varItm, 3)) & "")
            cmd.Parameters.AddWithValue("@observaciones", CStr(fgOtr.GetData(varItm, 20)) & "")
            Try
                cmd.ExecuteScalar()
            Catch myerror As Exception
                varTran.Rollback()
                varConn.Close()
                Clave = tmpClave
                MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

        Next varItm

        'Vamos a insertar los servicios de extras
        For varItm = 1 To fgExt.Rows.Count - 1
            ' Same layout for extras rows, which differ in three places: tipserv_id comes from the
            ' grid, cierreserv_extra is 1, and ctedep_id is read from column 24.
            strQry = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cierre_servicio]"
            strQry += "([agencia_id]"
            strQry += ",[evento_id]"
            strQry += ",[cot_id]"
            strQry += ",[cierre_id]"
            strQry += ",[tipserv_id]"
            strQry += ",[cierreserv_id]"
            strQry += ",[cierreserv_fecha_inicia]"
            strQry += ",[cierreserv_fecha_termina]"
            strQry += ",[serv_id]"
            strQry += ",[cierreserv_concepto]"
            strQry += ",[mon_id]"
            strQry += ",[cierreserv_tipo_cambio]"
            strQry += ",[cierreserv_precio_por_pax]"
            strQry += ",[cierreserv_num_pax]"
            strQry += ",[cierreserv_veces_noches]"
            strQry += ",[cierreserv_precio_unitario]"
            strQry += ",[cierreserv_subtotal]"
            strQry += ",[cierreserv_pct_iva]"
            strQry += ",[cierreserv_iva]"
            strQry += ",[cierreserv_pct_servicio]"
            strQry += ",[cierreserv_servicio]"
            strQry += ",[cierreserv_pct_ish]"
            strQry += ",[cierreserv_ish]"
            strQry += ",[cierreserv_aplica_mfee]"
            strQry += ",[cierreserv_mfee]"
            strQry += ",[cierreserv_total]"
            strQry += ",[cierreserv_total_monedacot]"
            strQry += ",[cierreserv_observaciones]"
            strQry += ",[cierreserv_extra]"
            strQry += ",[ctedep_id]) "

            strQry += "VALUES("
            strQry &= dblAgSel
            strQry += "," & dblEveId
            strQry += "," & dblCotId
            strQry += "," & Clave
            cmd.Parameters.Clear()
            ' Unlike the other grids, extras take tipserv_id from column 22 of each row, so one
            ' grid can hold rows of several types. With this extra parameter, column 21 becomes
            ' @p1 and the following numbers shift by one compared with lodging.
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 22))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 21))
            strQry += ",'" & Format(CDate(fgExt.GetData(varItm, 0)), "yyyyMMdd") & "'"
            strQry += ",'" & Format(CDate(fgExt.GetData(varItm, 1)), "yyyyMMdd") & "'"
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 2))
            strQry += ",@concepto"
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 4))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 5))
            If fgExt.GetData(varItm, 6) = True Then
                strQry += ",1"
            Else
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 7))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 8))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 9))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 10))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 11))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 12))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 13))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 14))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 15))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 16))
            If fgExt.GetData(varItm, 17) = True Then
                strQry += ",1"
                ' Same fee rule as the other grids.
                strQry += "," & AgregaParametro(cmd, CDbl(fgExt.GetData(varItm, 10)) * (txtPctMFee.Text / 100))
            Else
                strQry += ",0"
                strQry += ",0"
            End If
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 18))
            strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 19))
            ' The literal after observaciones is cierreserv_extra. Extras write 1 where every
            ' other grid writes 0, which is how these rows stay distinguishable after saving.
            strQry += ",@observaciones"
            'Guardamos el tipo de servicio
            strQry += ",1"

            ' Extras read ctedep_id from column 24, as lodging does.
            If IsNumeric(CStr(fgExt.GetData(varItm, 24))) Then
                strQry += "," & AgregaParametro(cmd, fgExt.GetData(varItm, 24)) & ")"
            Else
                strQry += ",0)"
            End If

            cmd.CommandText = strQry
            cmd.Parameters.AddWithValue("@concepto", CStr(fgExt.GetData(varItm, 3)) & "")
            cmd.Parameters.AddWithValue("@observaciones", CStr(fgExt.GetData(varItm, 20)) & "")
            Try
                cmd.ExecuteScalar()
            Catch myerror As Exception
                varTran.Rollback()
                varConn.Close()
                Clave = tmpClave
                MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

        Next varItm

        'Guardamos los archivos adjuntos
        strQry = "DELETE FROM telrovik_agencia_evento_cierre_archivo WHERE "
        ' Attached files are replaced wholesale like the services: every file row of this header
        ' is deleted and the tree's current nodes are reinserted.
        strQry += "[agencia_id] = " & dblAgSel & " AND "
        strQry += "[evento_id] = " & dblEveId & " AND "
        strQry += "[cot_id] = " & dblCotId & " AND "
        strQry += "[cierre_id] = " & Clave
        cmd.CommandText = strQry
        ' Drops the last service row's parameters before the file statements, which use only their
        ' own named parameters.
        cmd.Parameters.Clear()
        Try
            cmd.ExecuteScalar()
        Catch myerror As Exception
            varTran.Rollback()
            varConn.Close()
            Clave = tmpClave
            MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Numbers the file rows from 1, counting only nodes that are actually written. For
        ' example, nodes with the texts "a", "" and "b" produce rows 1 and 2 with no gap.
        Dim intCount As Integer = 0

        ' Iterates only the root nodes of tvSop; child nodes are not saved. Nodes with empty text
        ' are skipped.
        For Each nodo As TreeNode In tvSop.Nodes
            If nodo.Text.Length > 0 Then
                intCount += 1
                ' The INSERT has no column list, so the values must follow the table's column
                ' order: the four keys, the sequence number, the name, the path and the user
                ' email.
                strQry = "INSERT INTO telrovik_agencia_evento_cierre_archivo "
                strQry += "VALUES("
                strQry &= dblAgSel
                strQry += "," & dblEveId
                strQry += "," & dblCotId
                strQry += "," & Clave
                strQry += "," & intCount
                strQry += ",@nombre"
                strQry += ",@ruta"
                strQry += ",'" & strUsrEmail & "')"
                cmd.CommandText = strQry
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@nombre", nodo.Text)
                ' The node's Tag holds the path. Appending "" stores an empty string when the Tag
                ' is Nothing.
                cmd.Parameters.AddWithValue("@ruta", CStr(nodo.Tag) & "")
                Try
                    cmd.ExecuteScalar()
                Catch myerror As Exception
                    varTran.Rollback()
                    varConn.Close()
                    Clave = tmpClave
                    MessageBox.Show("Ocurrió el siguiente error: '" & myerror.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If
        Next


        ' Commits header, log, services and files together. From here on nothing in this method
        ' rolls back.
        varTran.Commit()
        varConn.Close()

        ' These three routines run only after a successful commit and after the connection has
        ' been closed, so they are outside the transaction. A failure in them cannot undo the data
        ' already saved.
        ActualizaBitacora()
        GeneraFormato()
        GeneraFormatoEdoRes()

        ' Reached only when every statement succeeded and the three post-save routines returned.
        MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Warning)


    End Sub

    Private Function AgregaParametro(ByVal cmd As SqlCommand, ByVal valor As Object) As String
        Dim nombre As String = "@p" & cmd.Parameters.Count
        cmd.Parameters.AddWithValue(nombre, If(valor Is Nothing, DBNull.Value, valor))
        Return nombre
    End Function

End Class
