' Administración de Pagos y de Cobros, Reporte Utilidad Eventos and Balance DK, driven through
' their own forms on request rows that each test writes for itself.
Public Class AdministracionTests

    ''' <summary>An event with one quote (DK) of the seeded agency, as the request forms leave it.</summary>
    Private Shared Sub Evento(ByVal eventoId As Integer, ByVal dk As String)
        ' Writes the event row and then its only quote, with cot_id 1 and cot_inciso 1, which the
        ' request helpers below also use. The event's file is "F" plus the id, and the quote's
        ' file adds "-01": 1501 gives F1501 and F1501-01. The quote is stored with cot_estatus 2
        ' under the given DK.
        Ejecuta("INSERT INTO telrovik_agencia_evento (agencia_id, evento_id, evento_file, evento_fecha_captura, evento_nombre, evento_no_asistentes, ageusr_email, evento_estatus) VALUES (1, @p0, @p1, GETDATE(), @p2, 120, @p3, 1)", eventoId, "F" & eventoId, "Congreso " & dk, Correo)
        Ejecuta("INSERT INTO telrovik_agencia_evento_cotizacion (agencia_id, evento_id, cot_id, cot_inciso, cot_fecha, cot_nombre_evento, cot_fecha_inicia, cot_fecha_termina, ageusr_email, cot_dk, cot_estatus, cot_file) VALUES (1, @p0, 1, 1, GETDATE(), @p1, '20260310', '20260312', @p2, @p3, 2, @p4)", eventoId, "Cena " & dk, Correo, dk, "F" & eventoId & "-01")
    End Sub

    ''' <summary>
    ''' A single pending payment request. The amount goes into both solpag_monto_mn and
    ''' solpag_subtotal at exchange rate 1 and mon_id 101. Taxes, foreign amount and amount paid are
    ''' all 0, and solpag_estatus is 1, so the whole amount is still owed.
    ''' </summary>
    Private Shared Sub SolicitudPago(ByVal eventoId As Integer, ByVal folio As Integer, ByVal dk As String, ByVal monto As Decimal)
        Ejecuta("INSERT INTO telrovik_agencia_solicitud_pago (agencia_id, evento_id, cot_id, solpag_id, cot_dk, solpag_fecha_captura, prov_razon_social, solpag_tipo_pago, mon_id, solpag_tipo_cambio, solpag_monto_mn, solpag_monto_ext, solpag_pagarantes_de, solpag_monto_pagado, solpag_concepto, ageusr_email, solpag_estatus, solpag_subtotal, solpag_iva, solpag_ish, solpag_servicio, solpag_oi) VALUES (1, @p0, 1, @p1, @p2, GETDATE(), N'HOTEL SEDE', 1, 101, 1, @p3, 0, '20260301', 0, N'Hospedaje', @p4, 1, @p3, 0, 0, 0, 0)", eventoId, folio, dk, monto, Correo)
    End Sub

    ''' <summary>
    ''' A collection request is a header without any amount, plus one breakdown line (solcobdes_id
    ''' 1) whose tarifa and total are both the given total, with every tax at 0. The header gets
    ''' rate 1, mon_id 101 and solcob_estatus 1. Tests that need another currency, rate or status
    ''' update the header afterwards.
    ''' </summary>
    Private Shared Sub SolicitudCobro(ByVal eventoId As Integer, ByVal folio As Integer, ByVal dk As String, ByVal total As Decimal)
        Ejecuta("INSERT INTO telrovik_agencia_solicitud_cobro (agencia_id, evento_id, cot_id, solcob_id, cot_dk, solcob_fecha_captura, cliente_razon_social, solcob_tipo_documento, mon_id, solcob_tipo_cambio, ageusr_email, solcob_estatus) VALUES (1, @p0, 1, @p1, @p2, GETDATE(), N'CLIENTE GENERAL', 1, 101, 1, @p3, 1)", eventoId, folio, dk, Correo)
        Ejecuta("INSERT INTO telrovik_agencia_solicitud_cobro_desglose (agencia_id, evento_id, cot_id, solcob_id, solcobdes_id, solcobdes_concepto, solcobdes_tarifa, solcobdes_iva, solcobdes_servicio, solcobdes_ish, solcobdes_otros_impuestos, solcobdes_total) VALUES (1, @p0, 1, @p1, 1, N'Cena', @p2, 0, 0, 0, 0, @p2)", eventoId, folio, total)
    End Sub

    ''' <summary>A filter field dropped onto the conditions grid, then its operator (unless Nothing) and value.</summary>
    Private Shared Sub Condicion(ByVal fgCond As C1.Win.C1FlexGrid.C1FlexGrid, ByVal campo As String, ByVal operador As String, ByVal valor As Object)
        ' The dropped field arrives as the grid's last row, so r addresses it. Column 1 takes the
        ' operator and column 2 the value; with Nothing, column 1 keeps whatever the drop put
        ' there.
        Suelta(fgCond, campo)
        Dim r As Integer = fgCond.Rows.Count - 1
        If operador IsNot Nothing Then fgCond.SetData(r, 1, operador)
        fgCond.SetData(r, 2, valor)
    End Sub

    <Fact>
    Public Sub PagarSolicitudFiltradaPorDK()
        Sesion()
        Evento(1501, "DK-P1")
        SolicitudPago(1501, 91501, "DK-P1", 1500D)
        Dim f As New frmAdministracionPagos With {.CatId = 14}
        f.Show()
        Condicion(f.fgCond, "DK", Nothing, "DK-P1")
        Usuario(Sub() Pulsa(f, "Ver Pagos"))
        Assert.Empty(Mensajes)
        ' The grid holds one caption row plus the single request that matches DK-P1.
        Assert.Equal(2, f.fgPagos.Rows.Count)
        ' Typing 600 into column 24 must tick column 25 by itself. Column 27 then takes the
        ' payment reference and column 31 the account number, and both are checked in the two
        ' databases below.
        Edita(f.fgPagos, 1, 24, "600")
        Assert.Equal(True, f.fgPagos.GetData(1, 25))
        f.fgPagos.SetData(1, 27, "TRF-77")
        f.fgPagos.SetData(1, 31, "0100200300")
        ' The confirmation is answered Yes. Messages are kept as "title|text", and the last one
        ' must be the success notice.
        Usuario(Sub() Pulsa(f, "Pagar"), "Yes")
        Assert.Equal("PAGOS APLICADOS|Los pagos se aplicaron correctamente!", Mensajes.Last())
        ' Paying 600 of 1500 moves the request to status 2 and stores 600 paid with reference
        ' TRF-77. The back office gets a payment row under account 0100200300, and column 23 shows
        ' 1500 − 600 = 900 still owed.
        Assert.Equal(2D, CDec(Ejecuta("SELECT solpag_estatus FROM telrovik_agencia_solicitud_pago WHERE solpag_id = 91501")))
        Assert.Equal(600D, CDec(Ejecuta("SELECT solpag_monto_pagado FROM telrovik_agencia_solicitud_pago WHERE solpag_id = 91501")))
        Assert.Equal("TRF-77", Ejecuta("SELECT solpag_referencia_pago FROM telrovik_agencia_solicitud_pago WHERE solpag_id = 91501"))
        Assert.Equal(600D, CDec(EjecutaBO("SELECT solpagpag_monto FROM solicitud_pago_pago WHERE solpag_id = 91501 AND cc_numero = '0100200300'")))
        Assert.Equal(900D, CDec(f.fgPagos.GetData(1, 23)))
        ' Applying again with the paid request reloaded records no new back-office payment.
        Usuario(Sub() Pulsa(f, "Ver Pagos"))
        Usuario(Sub() Pulsa(f, "Pagar"), "Yes")
        Assert.Equal(1, CInt(EjecutaBO("SELECT COUNT(*) FROM solicitud_pago_pago WHERE solpag_id = 91501")))
        Dim archivo As String = Path.Combine(Path.GetTempPath(), "pagos1501.xls")
        ' Deleting the file first means the File.Exists check proves that this export wrote it.
        ' File.Delete does nothing when the file is absent.
        File.Delete(archivo)
        f.sfdExportar.FileName = archivo
        ' The file name is already set on the save dialog, so the Action only presses that
        ' dialog's AcceptButton once it shows.
        Usuario(Sub() Pulsa(f, "Exportar a Excel"), New Action(Of Form)(Sub(d) d.AcceptButton.PerformClick()))
        Assert.True(File.Exists(archivo))
        f.ofdAdjuntar.FileName = archivo
        ' The exported file is then offered as proof of payment. The test expects exactly one
        ' message, an error, and no proof stored on the request.
        Usuario(Sub() Pulsa(f, "Adjuntar Comprobante Pago"), New Action(Of Form)(Sub(d) d.AcceptButton.PerformClick()))
        Assert.StartsWith("ERROR|Ocurrió el siguiente error: '", Mensajes.Single())
        Assert.Equal("", Ejecuta("SELECT ISNULL(solpag_comprobante_pago, '') FROM telrovik_agencia_solicitud_pago WHERE solpag_id = 91501"))
        f.Close()
    End Sub

    <Fact>
    Public Sub CobrosFacturadosEnBackOfficeYMarcadosAMano()
        Sesion()
        Evento(1502, "DK-C1")
        SolicitudCobro(1502, 91502, "DK-C1", 2000D)
        SolicitudCobro(1502, 91503, "DK-C1", 800D)
        ' The back office already holds invoice document FA folio 345 for 91502, while 91503 has
        ' none, so the grid must show the two requests differently.
        EjecutaBO("INSERT INTO solicitud_cobro (solcob_id, suc_id, solcob_dk, tipdoc_id, doc_folio) VALUES (91502, 1, @p0, N'FA', 345)", "DK-C1")
        EjecutaBO("INSERT INTO documento (suc_id, tipdoc_id, doc_folio, doc_fecha_emision) VALUES (1, N'FA', 345, '20260315')")
        Dim f As New frmAdministracionCobros With {.CatId = 15}
        f.Show()
        ' LIKE with "C1" matches DK-C1, so the grid holds a caption row plus both requests.
        Condicion(f.fgCond, "DK", "LIKE", "C1")
        Usuario(Sub() Pulsa(f, "Ver Cobros"))
        Assert.Empty(Mensajes)
        Assert.Equal(3, f.fgCobros.Rows.Count)
        ' Rows are found by the folio in column 1 rather than by position. The invoiced request
        ' arrives ticked in column 16, with FACTURA-345 in column 18 and its breakdown total of
        ' 2000 in column 13.
        Dim r As Integer = Fila(f.fgCobros, 1, 91502)
        Assert.Equal(True, f.fgCobros.GetData(r, 16))
        Assert.Equal("FACTURA-345", f.fgCobros.GetData(r, 18))
        Assert.Equal(2000D, CDec(f.fgCobros.GetData(r, 13)))
        r = Fila(f.fgCobros, 1, 91503)
        ' Ticking column 16 by hand on the uninvoiced request stamps column 17 with today's date.
        ' Saving then stores FA-346 as its invoice reference and sets status 2, while 91502 ends
        ' up with FACTURA-345 stored.
        Edita(f.fgCobros, r, 16, True)
        Assert.Equal(Today, CDate(f.fgCobros.GetData(r, 17)).Date)
        f.fgCobros.SetData(r, 18, "FA-346")
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Equal("INFORMACION ACTUALIZADA|La información se actualizó correctamente!", Mensajes.Last())
        Assert.Equal("FA-346", Ejecuta("SELECT solcob_referencia_factura FROM telrovik_agencia_solicitud_cobro WHERE solcob_id = 91503"))
        Assert.Equal(2D, CDec(Ejecuta("SELECT solcob_estatus FROM telrovik_agencia_solicitud_cobro WHERE solcob_id = 91503")))
        Assert.Equal("FACTURA-345", Ejecuta("SELECT solcob_referencia_factura FROM telrovik_agencia_solicitud_cobro WHERE solcob_id = 91502"))
        Dim archivo As String = Path.Combine(Path.GetTempPath(), "cobros1502.xls")
        File.Delete(archivo)
        f.sfdExportar.FileName = archivo
        Usuario(Sub() Pulsa(f, "Exportat a Excel"), New Action(Of Form)(Sub(d) d.AcceptButton.PerformClick()))
        Assert.True(File.Exists(archivo))
        f.Close()
    End Sub

    <Fact>
    Public Sub UtilidadDelEventoConCostosEIngresos()
        Sesion()
        Evento(1504, "DK-U1")
        SolicitudPago(1504, 91504, "DK-U1", 1000D)
        ' Costs are 1000 requested with 400 paid. Income is 2500, whose header carries mon_id 101
        ' and rate 17.25, plus 100 under mon_id 102 at rate 17.25.
        Ejecuta("UPDATE telrovik_agencia_solicitud_pago SET solpag_monto_pagado = 400, solpag_estatus = 2 WHERE solpag_id = 91504")
        SolicitudCobro(1504, 91504, "DK-U1", 2500D)
        Ejecuta("UPDATE telrovik_agencia_solicitud_cobro SET solcob_estatus = 2, solcob_tipo_cambio = 17.25 WHERE solcob_id = 91504")
        SolicitudCobro(1504, 91505, "DK-U1", 100D)
        Ejecuta("UPDATE telrovik_agencia_solicitud_cobro SET mon_id = 102, solcob_tipo_cambio = 17.25 WHERE solcob_id = 91505")
        ' DK-U2 has an event and a quote but no requests. It still has to appear in the report,
        ' with 0 in column 13.
        Evento(1505, "DK-U2")
        Dim f As New frmReporteUtilidadEvento With {.CatId = 24}
        f.Show()
        Condicion(f.fgCond, "DK", "LIKE", "DK-U")
        Usuario(Sub() Pulsa(f, "Ver Reporte"))
        Assert.Empty(Mensajes)
        ' LIKE "DK-U" matches both events, giving a caption row plus two rows.
        Assert.Equal(3, f.fgRep.Rows.Count)
        Dim r As Integer = Fila(f.fgRep, 0, "DK-U1")
        ' Column 8 holds the 400 paid and column 9 the 1000 − 400 = 600 pending. Column 10 holds
        ' the 2500 unconverted despite its rate of 17.25, column 11 holds 100 × 17.25 = 1725, and
        ' column 13 is 2500 + 1725 − 400 − 600 = 3225.
        Assert.Equal(400D, CDec(f.fgRep.GetData(r, 8)))
        Assert.Equal(600D, CDec(f.fgRep.GetData(r, 9)))
        Assert.Equal(2500D, CDec(f.fgRep.GetData(r, 10)))
        Assert.Equal(1725D, CDec(f.fgRep.GetData(r, 11)))
        Assert.Equal(3225D, CDec(f.fgRep.GetData(r, 13)))
        Assert.Equal(0D, CDec(f.fgRep.GetData(Fila(f.fgRep, 0, "DK-U2"), 13)))
        ' Every amount column must hold Decimal values, not text. The export is then checked to
        ' write 3225 as a numeric cell.
        For c As Integer = 8 To 13
            Assert.IsType(Of Decimal)(f.fgRep.GetData(r, c))
        Next
        Dim archivo As String = Path.Combine(Path.GetTempPath(), "utilidad1504.xls")
        File.Delete(archivo)
        f.sfdExportar.FileName = archivo
        Usuario(Sub() Pulsa(f, "Exportar a Excel"), New Action(Of Form)(Sub(d) d.AcceptButton.PerformClick()))
        ' The exported file must carry 3225 right after a "Number" type marker, that is, as a
        ' number rather than text.
        Assert.Contains("Number"">3225", File.ReadAllText(archivo))
        f.Close()
    End Sub

    <Fact>
    Public Sub BalanceDKPideElDKYPasaAgenciaYDK()
        Sesion()
        Dim f As New frmReporteBalanceDK
        f.Show()
        Usuario(Sub() Pulsa(f, "Ver Reporte"))
        ' Without a DK, Ver Reporte gives exactly one warning and leaves the viewer with no
        ' report.
        Assert.Equal("INDICAR DK|Debe indicar el DK.", Mensajes.Single())
        Assert.Null(f.crvBalance.ReportSource)
        f.txtDK.Text = "DK-B1"
        Usuario(Sub() Pulsa(f, "Ver Reporte"))
        Assert.Empty(Mensajes)
        Assert.IsType(Of rptBalance)(f.crvBalance.ReportSource)
        ' The passed parameters are read from the text of the viewer's first child control. Both
        ' the session's agency 1 and the typed DK must appear there.
        Dim texto As String = f.crvBalance.Controls(0).Text
        Assert.Contains("@AGENCIAID = 1", texto)
        Assert.Contains("@DK = DK-B1", texto)
        f.Close()
    End Sub

End Class
