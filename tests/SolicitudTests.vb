' Payment and collection requests (Solicitar Pagos, Solicitar Cobros) and their listings, on an
' approved quotation of the test's own, with the agency linked to the back office.
Public Class SolicitudTests
    Implements IDisposable

    ''' <summary>Clears the event each test selected, so the tests that follow open no form on it.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The selected-event fields are shared state that outlive a single test, so each is put
        ' back to its empty value when the test finishes.
        dblSelEveId = 0
        dblSelCotId = 0
        bSelCotAprobada = False
    End Sub

    ''' <summary>An event with its approved quotation, client and venue, selected as the ribbon does.</summary>
    Private Shared Sub Evento(ByVal eve As Integer)
        ' Every row below is keyed by agency 1 and by eve itself (client, venue, event and
        ' provider ids), so tests that pass different numbers never share data.
        Sesion()
        Ejecuta("INSERT INTO cliente (agencia_id, cliente_id, cliente_razon_social, cliente_rfc, cliente_calle, cliente_no_ext, cliente_no_int, cliente_colonia, cliente_municipio, cliente_cp, cliente_pais, cliente_estado, cliente_ciudad, cliente_clave_bo, cliente_estatus) VALUES (1, @p0, @p1, 'CLI010101AAA', 'REFORMA', '10', '2', 'CENTRO', 'CUAUHTEMOC', '06000', 'MEXICO', 'CDMX', 'CDMX', '1', 1)", eve, "CLIENTE " & eve)
        Ejecuta("INSERT INTO telrovik_agencia_sede (agencia_id, sede_id, sede_nombre, pais_id, edo_id, cd_id) VALUES (1, @p0, 'SEDE', 146, 9, 1)", eve)
        Ejecuta("INSERT INTO telrovik_agencia_evento (agencia_id, evento_id, evento_file, evento_fecha_captura, evento_nombre, cliente_id, ageusr_email, evento_estatus) VALUES (1, @p0, @p1, GETDATE(), @p2, @p0, @p3, 1)", eve, "EV-" & eve, "EVENTO " & eve, Correo)
        ' The quotation always gets cot_id 1 and the folio "DK" & eve; the listing tests insert
        ' their own request rows against that same cot_id and DK.
        Ejecuta("INSERT INTO telrovik_agencia_evento_cotizacion (agencia_id, evento_id, cot_id, cot_file, cot_inciso, cot_fecha, cliente_id, sede_id, cot_nombre_evento, cot_fecha_inicia, cot_fecha_termina, ageusr_email, cot_dk, cot_dkgm, cot_estatus) VALUES (1, @p0, 1, @p1, 1, GETDATE(), @p0, @p0, 'SUBEVENTO', '20260301', '20260303', @p2, @p3, 'GM', 2)", eve, "EV-" & eve, Correo, "DK" & eve)
        ' The provider's trade name ends in the event number, which is what lets Proveedor filter
        ' down to exactly this provider; the bank details here are what the payment form later
        ' shows.
        Ejecuta("INSERT INTO proveedor (agencia_id, prov_id, prov_razon_social, prov_rfc, prov_nombre_comercial, prov_nombre_email, prov_email, prov_banco, prov_cuenta, prov_clabe, prov_aba, prov_swift, prov_iban, prov_clave_bo, prov_estatus) VALUES (1, @p0, 'HOTEL PAGO SA', 'HPA010101AAA', @p1, 'RESERVAS', 'pagos@hotel.example', 'BANCO EJEMPLO', '123', '012345678901234567', '', '', '', '1', 1)", eve, "HOTEL PAGO " & eve)
        ' Setting these three fields mimics the ribbon's selection; the forms opened afterwards
        ' read them to load the event, as the txtNombreEvento assertion in the first payment test
        ' checks.
        dblSelEveId = eve
        dblSelCotId = 1
        bSelCotAprobada = True
    End Sub

    ''' <summary>Waits for a listing's worker, then double-clicks the row with the given folio.</summary>
    Private Shared Sub EligeFolio(ByVal d As Form, ByVal folio As Double)
        ' The listing fills its grid on a worker, so the rows must be loaded before they are
        ' searched.
        Espera(d)
        Dim fg As C1.Win.C1FlexGrid.C1FlexGrid = d.Controls.Find("fgListado", True)(0)
        ' Row 0 is the header, so the scan starts at 1; column 2 holds the folio.
        For r As Integer = 1 To fg.Rows.Count - 1
            ' There is no early exit, so with duplicate folios the last match is picked; with no
            ' match the grid's current row stays selected.
            If CDbl(fg.GetData(r, 2)) = folio Then fg.Row = r
        Next
        ' The double-click is what returns the chosen folio to the form that opened the listing.
        DobleClic(fg)
    End Sub

    ''' <summary>Filters the suppliers and double-clicks the one found.</summary>
    Private Shared Sub Proveedor(ByVal f As frmSolicitudPago, ByVal filtro As String)
        f.txtFiltro.Value = filtro
        Pulsa(f, "Filtrar")
        ' Exactly one node is expected, which holds because each test's provider carries a unique
        ' event-number suffix.
        Assert.Equal(1, f.tvProv.Nodes.Count)
        DobleClicNodo(f.tvProv, f.tvProv.Nodes(0))
    End Sub

    <Fact>
    Public Sub SolicitudPagoGuardaConsultaYCancela()
        Evento(15101)
        Dim f As New frmSolicitudPago With {.CatId = 14}
        f.Show()
        ' The form reads the selected event on Show, so its name is already filled before any
        ' input.
        Assert.Equal("EVENTO 15101", f.txtNombreEvento.Text)

        Proveedor(f, "PAGO 15101")
        ' Picking the provider copies its account data; the value checked is the prov_clabe stored
        ' by Evento.
        Assert.Equal("012345678901234567", f.txtCuenta.Text)

        f.txtConcepto.Text = "HOSPEDAJE STAFF"
        f.txtObservaciones.Text = "ANTICIPO"
        f.chbHospedaje.Checked = True
        f.cmbClasificacionPago.SelectedValue = 2
        f.txtSubTotal.Text = "1000"
        f.txtIva.Text = "160"
        f.cmbMoneda.SelectedValue = 102
        ' Picking the currency fills the exchange rate, which drives both totals below.
        Assert.Equal(17.25, CDbl(f.txtTipoCambio.Text))
        ' The foreign amount is subtotal plus IVA, 1000 + 160 = 1160, and the national amount is
        ' 1160 × 17.25 = 20010.
        Assert.Equal("1160.00", f.txtCantidadExt.Text)
        Assert.Equal("20010.00", f.txtCantidadMN.Text)
        ' The support node is added directly with its storage path in Tag, so no upload takes
        ' place, yet saving still records the attachment row checked below.
        f.tvSop.Nodes.Add("factura.pdf").Tag = "soportes/DK15101/factura.pdf"

        ' The "Yes" answers the save confirmation.
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Contains("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes)
        ' After saving, Clave holds the new folio; the same folio keys the request in the local
        ' tables and in the back office.
        Dim folio As Double = f.Clave
        ' The local row and the back-office row must both carry the 20010 national total.
        Assert.Equal(20010D, CDec(Ejecuta("SELECT solpag_monto_mn FROM telrovik_agencia_solicitud_pago WHERE evento_id = 15101 AND solpag_id = @p0", folio)))
        Assert.Equal("factura.pdf", Ejecuta("SELECT solpagarch_nombre FROM telrovik_agencia_solicitud_pago_archivo WHERE evento_id = 15101 AND solpag_id = @p0", folio))
        Assert.Equal(20010D, CDec(EjecutaBO("SELECT solpag_sfotroserv_total FROM solicitud_pago WHERE solpag_id = @p0", folio)))

        ' A fresh form is opened so that Consultar has to reload everything from the database
        ' rather than from the old form's controls.
        f.Close()
        f = New frmSolicitudPago With {.CatId = 14}
        f.Show()
        Usuario(Sub() Pulsa(f, "Consultar"), New Action(Of Form)(Sub(d) EligeFolio(d, folio)))
        Assert.Equal("HOTEL PAGO SA", f.txtRSProv.Text)
        Assert.Equal(20010.0, CDbl(f.txtCantidadMN.Text))
        Assert.Equal("factura.pdf", f.tvSop.Nodes(0).Text)
        ' The log grid's first data row records the creation.
        Assert.Equal("CREACION DE LA SOLICITUD", f.fgBit.GetData(1, 2))

        ' Cancelling writes a second log row for this folio; without waiting for the next second
        ' it could collide with the creation row.
        Segundo()
        Usuario(Sub() Pulsa(f, "Cancelar"), "Yes")
        ' Cancelling sets the status to 0 both locally and in the back office.
        Assert.Equal(0D, CDec(Ejecuta("SELECT solpag_estatus FROM telrovik_agencia_solicitud_pago WHERE evento_id = 15101 AND solpag_id = @p0", folio)))
        Assert.Equal(0D, CDec(EjecutaBO("SELECT solpag_estatus FROM solicitud_pago WHERE solpag_id = @p0", folio)))
        f.Close()
    End Sub

    <Fact>
    Public Sub SolicitudPagoSinIvaPideSoloElSubtotal()
        Evento(15102)
        Dim f As New frmSolicitudPago With {.CatId = 14}
        f.Show()
        Proveedor(f, "PAGO 15102")
        f.txtConcepto.Text = "PROPINAS"
        f.txtObservaciones.Text = "SIN FACTURA"
        f.chbOtro.Checked = True
        f.cmbClasificacionPago.SelectedValue = 1
        f.txtSubTotal.Text = "500"
        ' With the IVA empty and the no-breakdown box unchecked, saving is refused with the
        ' message asserted next.
        f.txtIva.Text = ""
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Contains("FALTA INFORMACION|Necesita indicar el monto del IVA.", Mensajes)

        ' Checking the no-breakdown box writes "0.00" into the IVA, which is enough for the save
        ' to pass.
        f.chbNoDesglosaIVA.Checked = True
        Assert.Equal("0.00", f.txtIva.Text)
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Contains("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes)
        f.Close()
    End Sub

    <Fact>
    Public Sub SoportesDeLaSolicitudPagoLosRechazaLaLicenciaDelFtp()
        Evento(15106)
        ' A real file on disk is needed for the open dialog that Elige answers.
        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "soporte15106.txt")
        IO.File.WriteAllText(archivo, "SOPORTE")
        Dim f As New frmSolicitudPago With {.CatId = 14}
        f.Show()
        Proveedor(f, "PAGO 15106")
        f.txtConcepto.Text = "RENTA DE SALON"
        f.txtObservaciones.Text = "CON CONTRATO"
        f.chbSesion.Checked = True
        f.cmbClasificacionPago.SelectedValue = 1
        f.txtSubTotal.Text = "500"
        f.txtIva.Text = "80"
        ' The upload runs on a background worker, so the action waits for it to finish; that way
        ' its error is collected within this Usuario call.
        Usuario(Sub()
                    Pulsa(f, "Agregar soporte")
                    Espera(Function() Not f.bgwUSoporte.IsBusy)
                End Sub, New Action(Of Form)(Sub(d) Elige(d, archivo)))
        ' Assert.Single shows the rejected upload produces exactly one message, an error.
        Assert.StartsWith("ERROR|Ocurrió el siguiente error: '", Assert.Single(Mensajes))
        ' The request still saves even though the upload failed, and it is left with no attachment
        ' row.
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Contains("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes)
        Dim folio As Double = f.Clave
        Assert.Equal(0, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_solicitud_pago_archivo WHERE evento_id = 15106 AND solpag_id = @p0", folio)))

        ' An attachment row is inserted by hand so that download and removal can be tried on a
        ' support that exists.
        Ejecuta("INSERT INTO telrovik_agencia_solicitud_pago_archivo (agencia_id, evento_id, cot_id, solpag_id, solpagarch_id, solpagarch_nombre, solpagarch_ruta, ageusr_email) VALUES (1, 15106, 1, @p0, 1, 'factura.pdf', 'BPM/DK15106/factura.pdf', @p1)", folio, Correo)
        ' Consultar on the same form reloads the request, now with the inserted support.
        Usuario(Sub() Pulsa(f, "Consultar"), New Action(Of Form)(Sub(d) EligeFolio(d, folio)))
        Assert.Equal("factura.pdf", Assert.Single(f.tvSop.Nodes.Cast(Of TreeNode)()).Text)

        ' Download and removal act on the selected node, so it is selected first.
        f.tvSop.SelectedNode = f.tvSop.Nodes(0)
        Usuario(Sub()
                    ' Double-clicking a support starts a download on its own worker, which the
                    ' action waits out.
                    DobleClicNodo(f.tvSop, f.tvSop.Nodes(0))
                    Espera(Function() Not f.bgwDSoporte.IsBusy)
                End Sub)
        Assert.StartsWith("ERROR|Ocurrió el siguiente error: '", Assert.Single(Mensajes))
        ' The context menu's download item goes through the same failing path as the double-click.
        Usuario(Sub() f.tvSop.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Descargar Archivo").PerformClick())
        Assert.StartsWith("ERROR|Ocurrió el siguiente error: '", Assert.Single(Mensajes))

        Usuario(Sub() Pulsa(f, "Eliminar soporte"))
        Assert.StartsWith("ERROR|Ocurrió el siguiente error: '", Assert.Single(Mensajes))
        ' The failed removal leaves both the tree node and the stored row; the count covers every
        ' attachment of the event, not just this folio.
        Assert.Equal(1, f.tvSop.Nodes.Count)
        Assert.Equal(1, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_solicitud_pago_archivo WHERE evento_id = 15106")))
        f.Close()
    End Sub

    <Fact>
    Public Sub ListadoPagosBuscaExploraYExporta()
        Evento(15103)
        ' Two requests are inserted directly so the listing has known data without going through
        ' the form.
        Ejecuta("INSERT INTO telrovik_agencia_solicitud_pago (agencia_id, evento_id, cot_id, solpag_id, cot_dk, solpag_fecha_captura, prov_razon_social, solpag_concepto, mon_id, solpag_tipo_cambio, solpag_monto_mn, solpag_monto_ext, solpag_monto_pagado, ageusr_email, solpag_estatus) VALUES (1, 15103, 1, 9001, 'DK15103', GETDATE(), 'FLORES DEL VALLE', 'ARREGLOS', 101, 1, 300, 0, 0, @p0, 1)", Correo)
        Ejecuta("INSERT INTO telrovik_agencia_solicitud_pago (agencia_id, evento_id, cot_id, solpag_id, cot_dk, solpag_fecha_captura, prov_razon_social, solpag_concepto, mon_id, solpag_tipo_cambio, solpag_monto_mn, solpag_monto_ext, solpag_monto_pagado, ageusr_email, solpag_estatus) VALUES (1, 15103, 1, 9002, 'DK15103', GETDATE(), 'AUDIO TOTAL', 'BOCINAS', 101, 1, 800, 0, 0, @p0, 1)", Correo)
        Dim f As New frmSolicitudPagoListado With {.CatId = 14, .EveId = 15103, .CotId = 1}
        f.Show()
        Espera(f)
        ' Three rows are the header plus the two requests.
        Assert.Equal(3, f.fgListado.Rows.Count)

        f.rbExplorador.Checked = True
        Assert.Equal("Administrador Telrovik", f.tvListado.Nodes(0).Text)
        ' The tree must start below the tool strip so that none of it is hidden behind it.
        Assert.True(f.tvListado.Top >= f.tsModulo.Bottom)
        ' Returning to list mode reloads the grid on the worker, hence the wait.
        f.rbListado.Checked = True
        Espera(f)

        f.txtBusqueda.Text = "BOCINAS"
        f.btnBuscar.PerformClick()
        Espera(f)
        ' Only request 9002 has "BOCINAS" in its concept, so one data row remains.
        Assert.Equal(2, f.fgListado.Rows.Count)
        Assert.Equal(9002D, f.fgListado.GetData(1, 2))
        ' Changing 9001's concept makes it match the same search text too.
        Ejecuta("UPDATE telrovik_agencia_solicitud_pago SET solpag_concepto = 'BOCINAS Y MICROFONOS' WHERE evento_id = 15103 AND solpag_id = 9001")
        ' Refreshing keeps the search text, so both requests now match: 3 rows.
        Pulsa(f, "Actualizar Listado")
        Espera(f)
        Assert.Equal(3, f.fgListado.Rows.Count)


        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "pagos15103.xls")
        ' Deleting first means the existence check proves the export wrote the file; File.Delete
        ' does not throw for a missing file.
        IO.File.Delete(archivo)
        ' Elige answers the save dialog with the target path.
        Usuario(Sub() Pulsa(f, "Exportar a Excel"), New Action(Of Form)(Sub(d) Elige(d, archivo)))
        Assert.True(IO.File.Exists(archivo))

        f.Close()
    End Sub

    <Fact>
    Public Sub ListadoPagosDejaVerSuCajaDeBusqueda()
        Sesion()
        Dim f As New frmSolicitudPagoListado With {.CatId = 14}
        f.Show()
        Espera(f)
        ' The panel, and not some other control drawn over it, must be the child found at the
        ' search box's position.
        Assert.Same(f.pnlFiltro, f.GetChildAtPoint(f.txtBusqueda.Location))
        f.Close()
    End Sub

    <Fact>
    Public Sub SolicitudCobroDesgloseGuardaConsultaYCancela()
        Evento(15104)
        Dim f As New frmSolicitudCobro With {.CatId = 15}
        f.Show()
        ' Choosing the client copies its address from the cliente row inserted by Evento.
        f.cmbCliente.SelectedValue = 15104
        Assert.Equal("REFORMA", f.txtCteCalle.Text)
        f.chbSesion.Checked = True
        f.cmbClasificacionCobro.SelectedValue = 1

        Pulsa(f, "Agregar servicio")
        ' Column 0 is the concept, 1 the amount, 2 the tax rate and 5 another amount; the grid
        ' fills columns 3, 4 and 9 itself.
        Edita(f.fgServ, 1, 0, "SALON")
        Edita(f.fgServ, 1, 1, "1000")
        Edita(f.fgServ, 1, 2, "16")
        Edita(f.fgServ, 1, 5, "100")
        ' 16 on 1000 gives 160; the asserted total of 1260 matches 1000 + 160 + 100.
        Assert.Equal(160.0, f.fgServ.GetData(1, 3))
        Assert.Equal(10.0, f.fgServ.GetData(1, 4))
        Assert.Equal(1260.0, f.fgServ.GetData(1, 9))
        ' Tab on the last column appends a new service row: header plus two rows.
        f.fgServ.Col = 9
        Tecla(f.fgServ, Keys.Tab)
        Assert.Equal(3, f.fgServ.Rows.Count)
        f.fgServ.Row = 1
        ' Inserting at row 1 pushes SALON down to row 2.
        Pulsa(f, "Insertar servicio")
        Assert.Equal("SALON", f.fgServ.GetData(2, 0))
        f.fgServ.Row = 1
        ' Removing the inserted row brings SALON back to row 1.
        Pulsa(f, "Eliminar servicio")
        Assert.Equal("SALON", f.fgServ.GetData(1, 0))

        ' Two answers are given because saving a collection request first asks the invoice-type
        ' question asserted next.
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes", "Yes")
        Assert.Contains("TIPO FACTURA|Estás seguro que vas a realizar una factura de cobro?", Mensajes)
        Assert.Contains("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes)
        Dim folio As Double = f.Clave
        ' After a save the viewer is loaded with the collection request report.
        Assert.IsType(Of rptSolicitudCobro)(f.crvSolicitud.ReportSource)
        Assert.Equal(1260D, CDec(Ejecuta("SELECT solcobdes_total FROM telrovik_agencia_solicitud_cobro_desglose WHERE evento_id = 15104 AND solcob_id = @p0", folio)))
        ' The back office gets the service line and, under tax id 1, the 160 of IVA.
        Assert.Equal("SALON", EjecutaBO("SELECT solcobserv_concepto FROM solicitud_cobro_servicio WHERE solcob_id = @p0", folio))
        Assert.Equal(160D, CDec(EjecutaBO("SELECT solcobimp_monto FROM solicitud_cobro_impuesto WHERE solcob_id = @p0 AND solcobimp_id = 1", folio)))
        f.Close()

        ' The capture date is moved to a fixed day, so the reloaded date picker must show the
        ' stored value and not today's.
        Ejecuta("UPDATE telrovik_agencia_solicitud_cobro SET solcob_fecha_captura = '20260302' WHERE evento_id = 15104 AND solcob_id = @p0", folio)
        f = New frmSolicitudCobro With {.CatId = 15}
        f.Show()
        Usuario(Sub() Pulsa(f, "Consultar"), New Action(Of Form)(Sub(d) EligeFolio(d, folio)))
        Assert.Equal("SALON", f.fgServ.GetData(1, 0))
        Assert.Equal(New Date(2026, 3, 2), f.dtFechaCaptura.Value.Date)
        Assert.Equal("CREACION DE LA SOLICITUD", f.fgBit.GetData(1, 2))
        ' As with payments, the cancel log row needs a second distinct from the creation row.
        Segundo()
        Usuario(Sub() Pulsa(f, "Cancelar"), "Yes")
        Assert.Equal(0D, CDec(Ejecuta("SELECT solcob_estatus FROM telrovik_agencia_solicitud_cobro WHERE evento_id = 15104 AND solcob_id = @p0", folio)))
        f.Close()
    End Sub

    <Fact>
    Public Sub CierreEntregadoNoAdmiteSolicitudes()
        Evento(15107)
        ' A delivered closing for the event's quotation must block new requests.
        Ejecuta("INSERT INTO telrovik_agencia_evento_cierre (agencia_id, evento_id, cot_id, cierre_id, cierre_entregado) VALUES (1, 15107, 1, 15107, 1)")
        Dim f As New frmSolicitudPago With {.CatId = 14}
        ' Show is wrapped in Usuario because the warning comes up while the form loads.
        Usuario(Sub() f.Show())
        Assert.StartsWith("CIERRE ENTREGADO|", Assert.Single(Mensajes))
        ' In that state the save button is hidden.
        Assert.False(f.biGuardar.Visible)
        f.Close()
        Dim g As New frmSolicitudCobro With {.CatId = 15}
        Usuario(Sub() g.Show())
        ' Assert.Single here shows the messages are collected per Usuario call, not across the
        ' test.
        Assert.StartsWith("CIERRE ENTREGADO|", Assert.Single(Mensajes))
        Assert.False(g.biGuardar.Visible)
        g.Close()
    End Sub

    <Fact>
    Public Sub ListadoCobrosBuscaExploraYExporta()
        Evento(15105)
        Ejecuta("INSERT INTO telrovik_agencia_solicitud_cobro (agencia_id, evento_id, cot_id, solcob_id, cot_dk, solcob_fecha_captura, cliente_razon_social, solcob_tipo_documento, mon_id, solcob_tipo_cambio, solcob_observaciones, ageusr_email, solcob_estatus) VALUES (1, 15105, 1, 9001, 'DK15105', GETDATE(), 'CLIENTE 15105', 1, 101, 1, 'ANTICIPO', @p0, 1)", Correo)
        ' Request 9002 is inserted with status 0 and document type 3; the listing still shows it,
        ' since 3 rows are expected.
        Ejecuta("INSERT INTO telrovik_agencia_solicitud_cobro (agencia_id, evento_id, cot_id, solcob_id, cot_dk, solcob_fecha_captura, cliente_razon_social, solcob_tipo_documento, mon_id, solcob_tipo_cambio, solcob_observaciones, ageusr_email, solcob_estatus) VALUES (1, 15105, 1, 9002, 'DK15105', GETDATE(), 'CLIENTE 15105', 3, 101, 1, 'DEVOLUCION', @p0, 0)", Correo)
        Dim f As New frmSolicitudCobroListado With {.CatId = 15, .EveId = 15105, .CotId = 1}
        f.Show()
        Espera(f)
        Assert.Equal(3, f.fgListado.Rows.Count)

        f.rbExplorador.Checked = True
        Assert.Equal("Administrador Telrovik", f.tvListado.Nodes(0).Text)
        f.rbListado.Checked = True
        Espera(f)

        f.txtBusqueda.Text = "DEVOLUCION"
        f.btnBuscar.PerformClick()
        Espera(f)
        Assert.Equal(2, f.fgListado.Rows.Count)
        ' Only 9002 matches, and its document type appears in column 5 as "NOTA CREDITO".
        Assert.Equal("NOTA CREDITO", f.fgListado.GetData(1, 5))
        ' Now 9001 matches "DEVOLUCION" too, so the refreshed search lists both.
        Ejecuta("UPDATE telrovik_agencia_solicitud_cobro SET solcob_observaciones = 'DEVOLUCION PARCIAL' WHERE evento_id = 15105 AND solcob_id = 9001")
        Pulsa(f, "Actualizar Listado")
        Espera(f)
        Assert.Equal(3, f.fgListado.Rows.Count)

        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "cobros15105.xls")
        IO.File.Delete(archivo)
        Usuario(Sub() Pulsa(f, "Exportar a Excel"), New Action(Of Form)(Sub(d) Elige(d, archivo)))
        Assert.True(IO.File.Exists(archivo))
        f.Close()
    End Sub

    ''' <summary>Lets the clock pass to the next second: log rows are keyed by their second.</summary>
    Private Shared Sub Segundo()
        ' Only the seconds field is compared, so the wait also ends when the minute rolls over
        ' from 59 to 0.
        Dim intSegundo As Integer = Now.Second
        Do While Now.Second = intSegundo
            ' DoEvents keeps the forms' message loop running during the busy wait.
            Application.DoEvents()
        Loop
    End Sub
End Class
