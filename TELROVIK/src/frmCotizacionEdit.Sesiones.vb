' Manages the quotation form's sessions grid and computes the food totals. ConfiguraSesion sets
' the 23 columns of fgSsn and ties the service column to the agency's type-5 services read from
' the database, so it must run before rows are added. AddSsn and InsSsn fill a new row with
' defaults taken from the form's date pickers, event currency and percentage boxes. Each new row
' is tagged with the next value of the shared counter intConsecutivo. The delete button removes
' the current row and then calls CalculaTotalesSsn, while CalculaTotalesAlim separately sums the
' fgAlim grid into the food total boxes.
Imports System.Collections.Specialized
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports C1.Win.C1Ribbon

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

#Region "Declaraciones de variables globales y otras declaraciones"
#End Region


#Region "Funciones y Subs Privados generales"

    ''' <summary>
    ''' Loops over the fgAlim data rows from 1, skipping header row 0, and converts each amount at
    ''' the row's rate. The five partial sums are written as currency, and the grand total is their
    ''' sum.
    ''' </summary>
    Private Sub CalculaTotalesAlim()
        Dim intI As Integer = 0
        Dim dblSubtotal As Double = 0
        Dim dblSubTotalIva As Double = 0
        Dim dblSubTotalServicio As Double = 0
        Dim dblSubTotalIsh As Double = 0
        Dim dblMgmtFee As Double = 0

        For intI = 1 To fgAlim.Rows.Count - 1
            ' Each row's amounts count in the quotation's currency, at the row's rate in column 5.
            Dim dblTC As Double = If(IsNumeric(fgAlim.GetData(intI, 5)), CDbl(fgAlim.GetData(intI, 5)), 1)
            dblSubtotal += CDbl(fgAlim.GetData(intI, 10)) * dblTC
            dblSubTotalIva += CDbl(fgAlim.GetData(intI, 12)) * dblTC
            dblSubTotalServicio += CDbl(fgAlim.GetData(intI, 14)) * dblTC
            dblSubTotalIsh += CDbl(fgAlim.GetData(intI, 16)) * dblTC

            ' Only rows flagged in column 17 carry a fee: the converted subtotal times the
            ' percentage in txtPctMFee, plus 16% of that fee. Example: subtotal 1000 at rate 1
            ' with 10% gives 100 + 16 = 116. A non-numeric percentage adds no fee for any row.
            If fgAlim.GetData(intI, 17) = True Then
                If IsNumeric(txtPctMFee.Text) Then
                    dblMgmtFee += CDbl(fgAlim.GetData(intI, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) + CDbl(fgAlim.GetData(intI, 10)) * dblTC * (CDbl(txtPctMFee.Text) / 100) * 0.16
                End If
            End If
        Next

        txtSubTotalAlim.Text = Format(dblSubtotal, "c")
        txtIvaAlim.Text = Format(dblSubTotalIva, "c")
        txtServAlim.Text = Format(dblSubTotalServicio, "c")
        txtIshAlim.Text = Format(dblSubTotalIsh, "c")
        txtMgmtFeeAlim.Text = Format(dblMgmtFee, "c")
        txtGranTotalAlim.Text = Format(dblSubtotal + dblSubTotalIva + dblSubTotalServicio + dblSubTotalIsh + dblMgmtFee, "c")
    End Sub

    ''' <summary>
    ''' When bLimpiar is True, unbinds the grid and drops every data row, keeping only the header
    ''' row with 23 columns. When False, existing rows stay and only the column setup is reapplied.
    ''' </summary>
    Private Sub ConfiguraSesion(ByVal bLimpiar As Boolean)
        If bLimpiar Then
            fgSsn.DataSource = Nothing
            fgSsn.Rows.Count = 1
            fgSsn.Cols.Count = 23
        End If


        ' Maps service id, stored as Double, to service name. It becomes the lookup list of column
        ' 2, so a stored id displays as its name. Add throws on a duplicate id.
        Dim ldSesiones As New ListDictionary

        Dim cnCat As SqlClient.SqlConnection = DbConn()
        ' If no connection is returned the map stays empty, yet the columns below are still
        ' configured.
        If cnCat IsNot Nothing Then
            Dim cmCat As New SqlClient.SqlCommand
            cmCat.Connection = cnCat
            Dim drCat As SqlClient.SqlDataReader

            'Obtiene los proveedores
            cmCat.CommandText = "SELECT serv_id, serv_nombre FROM telrovik_agencia_servicio WHERE agencia_id = @agencia_id AND tipserv_id = 5"
            ' Only services of the currently selected agency are loaded.
            cmCat.Parameters.AddWithValue("@agencia_id", dblAgSel)
            drCat = Nothing
            Try
            drCat = cmCat.ExecuteReader

            Do While drCat.Read
                ldSesiones.Add(CDbl(drCat!serv_id), drCat!serv_nombre)
            Loop
            Finally
            ' The Finally block closes the reader and connection even when the query or a
            ' conversion throws. With no Catch, the exception still reaches the caller.
            If drCat IsNot Nothing Then drCat.Close()

            cnCat.Close()
            End Try
        End If


        'Configuración de columnas del grid de sesiones
        fgSsn.Cols(0).Caption = "Fecha Inicia"
        fgSsn.Cols(0).DataType = GetType(Date)
        fgSsn.Cols(1).Caption = "Fecha Termina"
        fgSsn.Cols(1).DataType = GetType(Date)
        fgSsn.Cols(2).Caption = "Servicio"
        fgSsn.Cols(2).DataMap = ldSesiones
        fgSsn.Cols(3).Caption = "Concepto"
        fgSsn.Cols(4).Caption = "Moneda"
        fgSsn.Cols(4).DataType = GetType(Double)
        ' The currency column shares the form-wide mapMoneda lookup, so it stores a numeric
        ' currency id rather than text.
        fgSsn.Cols(4).DataMap = mapMoneda
        fgSsn.Cols(5).Caption = "Tipo Cambio"
        fgSsn.Cols(5).DataType = GetType(Double)
        fgSsn.Cols(5).Format = "c"
        fgSsn.Cols(6).Caption = "Precio x Persona"
        fgSsn.Cols(6).DataType = GetType(Boolean)
        fgSsn.Cols(7).Caption = "No. Pasajeros"
        fgSsn.Cols(7).DataType = GetType(Integer)
        fgSsn.Cols(8).Caption = "No. Veces/Noches"
        fgSsn.Cols(8).DataType = GetType(Integer)
        fgSsn.Cols(9).Caption = "Precio Unitario"
        fgSsn.Cols(9).DataType = GetType(Double)
        fgSsn.Cols(9).Format = "c"
        fgSsn.Cols(10).Caption = "Subtotal"
        fgSsn.Cols(10).DataType = GetType(Double)
        fgSsn.Cols(10).Format = "c"
        fgSsn.Cols(11).Caption = "% I.V.A."
        fgSsn.Cols(11).DataType = GetType(Double)
        fgSsn.Cols(11).Format = "g"
        fgSsn.Cols(12).Caption = "I.V.A."
        fgSsn.Cols(12).DataType = GetType(Double)
        fgSsn.Cols(12).Format = "c"
        fgSsn.Cols(13).Caption = "% Servicio"
        fgSsn.Cols(13).DataType = GetType(Double)
        fgSsn.Cols(13).Format = "g"
        fgSsn.Cols(14).Caption = "Servicio"
        fgSsn.Cols(14).DataType = GetType(Double)
        fgSsn.Cols(14).Format = "c"
        fgSsn.Cols(15).Caption = "% I.S.H."
        fgSsn.Cols(15).DataType = GetType(Double)
        fgSsn.Cols(15).Format = "g"
        ' The I.S.H. percentage and amount columns keep their slots but are hidden from the user.
        fgSsn.Cols(15).Visible = False
        fgSsn.Cols(16).Caption = "I.S.H."
        fgSsn.Cols(16).DataType = GetType(Double)
        fgSsn.Cols(16).Format = "c"
        fgSsn.Cols(16).Visible = False
        fgSsn.Cols(17).Caption = "Aplica Fee"
        fgSsn.Cols(17).DataType = GetType(Boolean)
        fgSsn.Cols(18).Caption = "Total Moneda Proveedor"
        fgSsn.Cols(18).DataType = GetType(Double)
        fgSsn.Cols(18).Format = "c"
        fgSsn.Cols(19).Caption = "Total Moneda Cotización"
        fgSsn.Cols(19).DataType = GetType(Double)
        fgSsn.Cols(19).Format = "c"
        fgSsn.Cols(20).Caption = "Comentarios"
        ' Column 21 receives the consecutive id written by AddSsn and InsSsn. Column 22 is hidden
        ' and is not filled here.
        fgSsn.Cols(21).Visible = False
        fgSsn.Cols(22).Visible = False

        fgSsn.AutoSizeCols()
    End Sub
#End Region

#Region "Sesiones"
    Private Sub biAddSsn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAddSsn.Click
        AddSsn()
    End Sub

    Private Sub AddSsn()
        ' Nothing in this file decrements the counter, so values freed by deleting rows are not
        ' reused.
        intConsecutivo += 1
        fgSsn.Rows.Add()
        fgSsn.SetData(fgSsn.Rows.Count - 1, 0, dtFechaInicia.Value)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 1, dtFechaTermina.Value)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 4, dblIdMonEvento)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 5, 1)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 6, True)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 7, 1)

        'Valor para el Id del objeto en el X programador
        fgSsn.SetData(fgSsn.Rows.Count - 1, 21, intConsecutivo)

        ' Column 8 gets the whole-day span between the two dates, or 1 when the span is zero or
        ' negative. Example: start on the 10th and end on the 13th gives 3, and the same day gives
        ' 1. If either cell is not a date, column 8 is left empty.
        If IsDate(fgSsn.GetData(fgSsn.Rows.Count - 1, 0)) And _
           IsDate(fgSsn.GetData(fgSsn.Rows.Count - 1, 1)) Then
            If DateDiff(DateInterval.Day, fgSsn.GetData(fgSsn.Rows.Count - 1, 0),
                                          fgSsn.GetData(fgSsn.Rows.Count - 1, 1)) > 0 Then
                fgSsn.SetData(fgSsn.Rows.Count - 1, 8,
                    DateDiff(DateInterval.Day, fgSsn.GetData(fgSsn.Rows.Count - 1, 0),
                                          fgSsn.GetData(fgSsn.Rows.Count - 1, 1)))
            Else
                fgSsn.SetData(fgSsn.Rows.Count - 1, 8, 1)
            End If
        End If

        fgSsn.SetData(fgSsn.Rows.Count - 1, 9, 0)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 10, 0)
        ' The IVA and service percentages come from the form's text boxes and fall back to 0 when
        ' the text is not numeric. Amount columns start at 0 until prices are entered.
        If IsNumeric(txtPctIva.Text) Then
            fgSsn.SetData(fgSsn.Rows.Count - 1, 11, CDbl(txtPctIva.Text))
        Else
            fgSsn.SetData(fgSsn.Rows.Count - 1, 11, 0)
        End If
        fgSsn.SetData(fgSsn.Rows.Count - 1, 12, 0)
        If IsNumeric(txtPctServicio.Text) Then
            fgSsn.SetData(fgSsn.Rows.Count - 1, 13, CDbl(txtPctServicio.Text))
        Else
            fgSsn.SetData(fgSsn.Rows.Count - 1, 13, 0)
        End If
        fgSsn.SetData(fgSsn.Rows.Count - 1, 14, 0)
        If IsNumeric(txtPctIsh.Text) Then
            fgSsn.SetData(fgSsn.Rows.Count - 1, 15, 0)
        Else
            fgSsn.SetData(fgSsn.Rows.Count - 1, 15, 0)
        End If
        fgSsn.SetData(fgSsn.Rows.Count - 1, 16, 0)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 17, False)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 18, 0)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 19, 0)
        fgSsn.SetData(fgSsn.Rows.Count - 1, 20, "")

        ' Scrolls to the new last row and puts the cursor on its first column so the user can edit
        ' it at once.
        fgSsn.TopRow = fgSsn.Rows.Count - 1
        fgSsn.Select(fgSsn.Rows.Count - 1, 0)
        fgSsn.Focus()
        fgSsn.AutoSizeCols()
    End Sub

    Private Sub biInsSsn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biInsSsn.Click
        InsSsn()
    End Sub

    Private Sub InsSsn()
        Dim intRow As Integer

        ' Works only when a data row is current. With only the header or no selection, nothing is
        ' inserted and the counter is not advanced.
        If fgSsn.Row > 0 Then
            intRow = fgSsn.Row
            intConsecutivo += 1
            ' Inserting at the current index pushes the selected row down, so the new empty row
            ' takes index intRow and receives the defaults below.
            fgSsn.Rows.Insert(fgSsn.Row)
            fgSsn.SetData(intRow, 0, dtFechaInicia.Value)
            fgSsn.SetData(intRow, 1, dtFechaTermina.Value)
            fgSsn.SetData(intRow, 4, dblIdMonEvento)
            fgSsn.SetData(intRow, 5, 1)
            fgSsn.SetData(intRow, 6, True)
            fgSsn.SetData(intRow, 7, 1)

            'Valor para el Id del objeto en el X programador
            fgSsn.SetData(intRow, 21, intConsecutivo)

            If IsDate(fgSsn.GetData(intRow, 0)) And _
                IsDate(fgSsn.GetData(intRow, 1)) Then
                If DateDiff(DateInterval.Day, fgSsn.GetData(intRow, 0), fgSsn.GetData(intRow, 1)) > 0 Then
                    fgSsn.SetData(intRow, 8, DateDiff(DateInterval.Day, fgSsn.GetData(intRow, 0), fgSsn.GetData(intRow, 1)))
                Else
                    fgSsn.SetData(intRow, 8, 1)
                End If
            End If

            fgSsn.SetData(intRow, 9, 0)
            fgSsn.SetData(intRow, 10, 0)
            If IsNumeric(txtPctIva.Text) Then
                fgSsn.SetData(intRow, 11, CDbl(txtPctIva.Text))
            Else
                fgSsn.SetData(intRow, 11, 0)
            End If
            fgSsn.SetData(intRow, 12, 0)
            If IsNumeric(txtPctServicio.Text) Then
                fgSsn.SetData(intRow, 13, CDbl(txtPctServicio.Text))
            Else
                fgSsn.SetData(intRow, 13, 0)
            End If
            fgSsn.SetData(intRow, 14, 0)
            If IsNumeric(txtPctIsh.Text) Then
                fgSsn.SetData(intRow, 15, 0)
            Else
                fgSsn.SetData(intRow, 15, 0)
            End If
            fgSsn.SetData(intRow, 16, 0)
            fgSsn.SetData(intRow, 17, False)
            fgSsn.SetData(intRow, 18, 0)
            fgSsn.SetData(intRow, 19, 0)
            fgSsn.SetData(intRow, 20, "")

            ' Brings the inserted row to the top of the view and selects its first cell.
            fgSsn.TopRow = intRow
            fgSsn.Select(intRow, 0)
            fgSsn.Focus()
            fgSsn.AutoSizeCols()
        End If
    End Sub

    Private Sub biDelSsn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelSsn.Click
        ' Header row 0 can never be removed. With no data row current, the click does nothing.
        If fgSsn.Row > 0 Then
            fgSsn.Rows.Remove(fgSsn.Row)
            CalculaTotalesSsn()
        End If
    End Sub
#End Region
End Class
