' The closing of an event: frmCierreEdit, frmCierreListado and frmCierreConsolidacion.
Public Class CierreTests

    ''' <summary>An event with an approved quotation and one hotel line of 2 nights at 1,000.00.</summary>
    Private Shared Function EventoAprobado(ByVal nombre As String) As Double
        Sesion()
        ' The new id is one past the highest id already in the open range 13000–14000, or 13001
        ' when none is there. The same id is reused below as the client, event type, attendee
        ' type, venue and room service key, so each call builds its own set of catalog rows.
        Dim id As Double = CDbl(Ejecuta("SELECT ISNULL(MAX(evento_id), 13000) + 1 FROM telrovik_agencia_evento WHERE evento_id > 13000 AND evento_id < 14000"))
        Dim inicia As New Date(Today.Year, 3, 10)
        Ejecuta("INSERT INTO cliente (agencia_id, cliente_id, cliente_razon_social, cliente_estatus) VALUES (1, @p0, @p1, 1)", id, "CLIENTE " & nombre)
        Ejecuta("INSERT INTO telrovik_agencia_tipo_evento (agencia_id, tipeve_id, tipeve_nombre, tipeve_estatus) VALUES (1, @p0, 'REUNION', 1)", id)
        Ejecuta("INSERT INTO telrovik_agencia_tipo_asistente (agencia_id, tipasist_id, tipasist_nombre, tipasist_estatus) VALUES (1, @p0, 'MEDICOS', 1)", id)
        Ejecuta("INSERT INTO telrovik_agencia_sede (agencia_id, sede_id, sede_nombre, pais_id, edo_id, cd_id) VALUES (1, @p0, 'HOTEL SEDE', 146, 9, 1)", id)
        Ejecuta("INSERT INTO telrovik_agencia_servicio (agencia_id, serv_id, tipserv_id, serv_nombre, serv_solo_servicio, serv_estatus) VALUES (1, @p0, 2, 'HABITACION', 0, 1)", id)
        ' The breakfast service is keyed at id + 50000 so that it does not collide with the room
        ' service inserted just above with the bare id.
        Ejecuta("INSERT INTO telrovik_agencia_servicio (agencia_id, serv_id, tipserv_id, serv_nombre, serv_solo_servicio, serv_estatus) VALUES (1, @p0, 1, 'DESAYUNO', 0, 1)", id + 50000)
        ' The event starts on 10 March of the current year. Its client, event type and attendee
        ' type all point at the rows created above with the same id.
        Ejecuta("INSERT INTO telrovik_agencia_evento (agencia_id, evento_id, evento_file, evento_fecha_captura, evento_nombre, claeve_id, cliente_id, tipeve_id, tipasist_id, evento_no_asistentes, mon_id, evento_multi_moneda, evento_srv_terrestres, evento_srv_aereos, evento_preregistro_web, evento_registro_sitio, evento_observaciones, ageusr_email, evento_estatus) " &
                "VALUES (1, @p0, @p1, @p2, @p3, 1, @p0, @p0, @p0, 40, 101, 1, 0, 0, 0, 0, '', @p4, 1)", id, "EV-" & id, inicia, nombre, Correo)
        ' The venue runs from the start date to two days later, which gives the two nights the
        ' room line is quoted for.
        Ejecuta("INSERT INTO telrovik_agencia_evento_sede (agencia_id, evento_id, evesede_id, pais_id, edo_id, cd_id, evesede_fecha_inicia, evesede_fecha_termina) VALUES (1, @p0, 1, 146, 9, 1, @p1, @p2)", id, inicia, inicia.AddDays(2))
        ' Status 2 is the value the quotation tests reach through Aprobar, and the DK is "DK" plus
        ' the event id. The closing tests later read both back from the loaded form.
        Ejecuta("INSERT INTO telrovik_agencia_evento_cotizacion (agencia_id, evento_id, cot_id, cot_file, cot_inciso, cot_fecha, cliente_id, evesede_id, sede_id, cot_nombre_evento, cot_fecha_inicia, cot_fecha_termina, cot_orden_compra, cot_pct_mgnt_fee, cot_pct_servicio, cot_pct_iva, cot_pct_ish, cot_observaciones, ageusr_email, cot_dk, cot_dkgm, cot_estatus, cot_econline, cot_titulo_anexo) " &
                "VALUES (1, @p0, 1, @p1, 1, @p2, @p0, 1, @p0, 'SUB', @p2, @p3, 'OC-1', 7, 2.5, 16, 2, '', @p4, @p5, '', 2, 0, 'ANEXO 2')", id, "EV-" & id & "-01", inicia, inicia.AddDays(2), Correo, "DK" & id)
        ' Worked figures for the room line: 2 nights × 500 = 1000 subtotal, IVA 16% = 160, service
        ' 2.5% = 25 and ISH 2% = 20, for a total of 1205. The line has no management fee applied.
        Ejecuta("INSERT INTO telrovik_agencia_evento_cotizacion_servicio (agencia_id, evento_id, cot_id, tipserv_id, cotserv_id, cotserv_fecha_inicia, cotserv_fecha_termina, serv_id, cotserv_concepto, mon_id, cotserv_tipo_cambio, cotserv_precio_por_pax, cotserv_num_pax, cotserv_veces_noches, cotserv_precio_unitario, cotserv_subtotal, cotserv_pct_iva, cotserv_iva, cotserv_pct_servicio, cotserv_servicio, cotserv_pct_ish, cotserv_ish, cotserv_aplica_mfee, cotserv_mfee, cotserv_total, cotserv_total_monedacot, cotserv_observaciones) " &
                "VALUES (1, @p0, 1, 2, 1, @p1, @p2, @p0, 'HABITACION DOBLE', 101, 1, 0, 1, 2, 500, 1000, 16, 160, 2.5, 25, 2, 20, 0, 0, 1205, 1205, '')", id, inicia, inicia.AddDays(2))
        ' Worked figures for the breakfast line: 40 pax × 100 = 4000 subtotal and IVA 16% = 640,
        ' for a total of 4640. Its fee of 280 is the quotation's 7% management fee on 4000.
        Ejecuta("INSERT INTO telrovik_agencia_evento_cotizacion_servicio (agencia_id, evento_id, cot_id, tipserv_id, cotserv_id, cotserv_fecha_inicia, cotserv_fecha_termina, serv_id, cotserv_concepto, mon_id, cotserv_tipo_cambio, cotserv_precio_por_pax, cotserv_num_pax, cotserv_veces_noches, cotserv_precio_unitario, cotserv_subtotal, cotserv_pct_iva, cotserv_iva, cotserv_pct_servicio, cotserv_servicio, cotserv_pct_ish, cotserv_ish, cotserv_aplica_mfee, cotserv_mfee, cotserv_total, cotserv_total_monedacot, cotserv_observaciones) " &
                "VALUES (1, @p0, 1, 1, 2, @p1, @p1, @p2, 'DESAYUNO BUFFET', 101, 1, 1, 40, 1, 100, 4000, 16, 640, 0, 0, 0, 0, 1, 280, 4640, 4640, '')", id, inicia, id + 50000)
        Return id
    End Function

    ''' <summary>Saves the imported quotation as a new closing through Guardar.</summary>
    Private Shared Function CierreGuardado(ByVal nombre As String) As Double
        ' The closing is built on a fresh approved event, and the event id is returned because
        ' later lookups filter by evento_id.
        Dim id As Double = EventoAprobado(nombre)
        Dim f As New frmCierreEdit With {.CatId = 16}
        f.Show()
        Importa(f, id)
        ' Guardar asks for a confirmation, and Usuario answers it with "Yes".
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        f.Close()
        Return id
    End Function

    ''' <summary>Clicks Importar Cotización and double-clicks the quotation of event id in the listing.</summary>
    Private Shared Sub Importa(ByVal f As frmCierreEdit, ByVal id As Double)
        Usuario(Sub() Pulsa(f, "Importar Cotización"),
                New Action(Of Form)(Sub(l As Form)
                    Dim lst = CType(l, frmCotizacionListado)
                    ' The wait ends only once the grid has finished redrawing and holds at least
                    ' one data row besides the header.
                    Espera(Function() lst.fgListado.Redraw AndAlso lst.fgListado.Rows.Count > 1)
                    ' Each row whose column 0 holds the event id becomes the current row. If no
                    ' row matches, the grid keeps its current row and the double-click opens that
                    ' row instead.
                    For r As Integer = 1 To lst.fgListado.Rows.Count - 1
                        If CDbl(lst.fgListado.GetData(r, 0)) = id Then lst.fgListado.Row = r
                    Next
                    DobleClic(lst.fgListado)
                End Sub))
    End Sub

    Private Shared Function Cuenta(ByVal tabla As String, ByVal id As Double) As Integer
        ' The table name is concatenated into the SQL because it cannot be passed as a parameter.
        ' Only the event id goes in as @p0.
        Return CInt(Ejecuta("SELECT COUNT(*) FROM " & tabla & " WHERE agencia_id = 1 AND evento_id = @p0", id))
    End Function

    <Fact>
    Public Sub AbreElCierreDelEventoSeleccionadoEnLaCinta()
        Dim id As Double = CierreGuardado("CIERRE CINTA")
        Dim f As New frmCierreEdit With {.CatId = 16}
        MuestraConEvento(f, id)
        ' The event loaded from the saved closing brings back the event name and the DK that
        ' EventoAprobado wrote.
        Assert.Equal("CIERRE CINTA", f.txtNombreEvento.Text)
        Assert.Equal("DK" & id, f.txtDk.Text)
        ' A count of 2 means the header plus one data row: one log entry, the room line and the
        ' breakfast line.
        Assert.Equal(2, f.fgBit.Rows.Count)
        Assert.Equal(2, f.fgHosp.Rows.Count)
        Assert.Equal(2, f.fgAlim.Rows.Count)
        ' Only the room line's 1000 subtotal counts toward the lodging total, with no tax added.
        Assert.Equal(Format(1000.0, "c"), f.txtSubtotalHosp.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub ImportarCotizacionLlenaLosGridsYTotales()
        Dim id As Double = EventoAprobado("IMPORTA")
        Dim f As New frmCierreEdit With {.CatId = 16}
        f.Show()
        Importa(f, id)
        Assert.Equal("IMPORTA", f.txtNombreEvento.Text)
        Assert.Equal("CLIENTE IMPORTA", f.txtCliente.Text)
        Assert.Equal("HOTEL SEDE", f.txtLugar.Text)
        ' The grids split the quotation's lines by service type. The room line goes to lodging,
        ' the breakfast line to food, and the sessions grid keeps only its header.
        Assert.Equal(2, f.fgHosp.Rows.Count)
        Assert.Equal("HABITACION DOBLE", f.fgHosp.GetData(1, 3))
        Assert.Equal(2, f.fgAlim.Rows.Count)
        ' The food subtotal is the breakfast line's 40 × 100 before IVA.
        Assert.Equal(Format(4000.0, "c"), f.txtSubtotalAlim.Text)
        Assert.Equal(1, f.fgSsn.Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub ConsultarListaBuscaYCargaElCierre()
        Dim id As Double = CierreGuardado("CONSULTA")
        ' Setting the closing's status to 0 makes the listing show it as cancelled.
        Ejecuta("UPDATE telrovik_agencia_evento_cierre SET cierre_estatus = 0 WHERE agencia_id = 1 AND evento_id = @p0", id)
        Dim f As New frmCierreEdit With {.CatId = 16}
        f.Show()
        Usuario(Sub() Pulsa(f, "Consultar"),
                New Action(Of Form)(Sub(l As Form)
                    Dim lst = CType(l, frmCierreListado)
                    Espera(Function() lst.fgListado.Redraw)
                    ' First throws if the saved closing's event id is not in any data row.
                    Dim fila As Integer = Enumerable.Range(1, lst.fgListado.Rows.Count - 1).First(Function(r) CDbl(lst.fgListado.GetData(r, 0)) = id)
                    Assert.Equal("CANCELADO", lst.fgListado.GetData(fila, 16))
                    ' Cancelled rows carry the grid style named CustomStyle1 in column 3.
                    Assert.Same(lst.fgListado.Styles("CustomStyle1"), lst.fgListado.GetCellRange(fila, 3).Style)
                    lst.txtBuscar.Text = "CONSULTA"
                    lst.btnBuscar.PerformClick()
                    Espera(Function() lst.fgListado.Redraw)
                    ' Searching by the event name leaves the header and one matching row.
                    Assert.Equal(2, lst.fgListado.Rows.Count)
                    Pulsa(lst, "Actualizar Listado")
                    Espera(Function() lst.fgListado.Redraw)
                    lst.rbExplorador.Checked = True
                    ' The explorer view nests the closing five levels deep. The test takes the
                    ' first leaf under the first branch at each level.
                    Dim hoja As TreeNode = lst.tvListado.Nodes(0).Nodes(0).Nodes(0).Nodes(0).Nodes(0)
                    DobleClicNodo(lst.tvListado, hoja)
                End Sub))
        ' Double-clicking the tree leaf loads that closing into the edit form. The loaded form
        ' then shows the cancelled label.
        Assert.Equal("CONSULTA", f.txtNombreEvento.Text)
        Assert.True(f.lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible)
        Assert.Equal(2, f.fgHosp.Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub NuevaAgregaInsertaBorraYCalculaRenglones()
        Dim id As Double = EventoAprobado("RENGLONES")
        ' The lodging was quoted in dollars: the totals count it at its rate.
        Ejecuta("UPDATE telrovik_agencia_evento_cotizacion_servicio SET mon_id = 102, cotserv_tipo_cambio = 17.25 WHERE evento_id = @p0 AND cotserv_id = 1", id)
        Dim f As New frmCierreEdit With {.CatId = 16}
        f.Show()
        Importa(f, id)
        f.tabCierre.SelectedTab = f.tpHospedaje
        Pulsa(f, "Nueva")
        ' Nueva clears the form and its grids down to their headers, so the quotation is imported
        ' again before editing rows.
        Assert.Equal("", f.txtNombreEvento.Text)
        Assert.Equal(1, f.fgHosp.Rows.Count)
        Importa(f, id)
        f.tabCierre.SelectedTab = f.tpHospedaje
        Pulsa(f.tbHospedaje.Parent, "Agregar concepto")
        Assert.Equal(3, f.fgHosp.Rows.Count)
        ' A row added under the imported one takes 2 in column 8 and currency 101 in column 4.
        Assert.Equal(2, CInt(f.fgHosp.GetData(2, 8)))
        Assert.Equal(101.0, CDbl(f.fgHosp.GetData(2, 4)))
        ' Lodging is counted in the form's currency: 1000 × 17.25 = 17,250.00. The new row adds
        ' nothing because it has no price yet.
        Assert.Equal(Format(17250.0, "c"), f.txtSubtotalHosp.Text)
        ' A service amount typed on one row leaves the other row's service to its percent.
        Edita(f.fgHosp, 1, 14, "50")
        Edita(f.fgHosp, 2, 9, "500")
        ' On row 2, a price of 500 in column 9 over 2 nights gives 1000, and 2.5% of 1000 is 25 in
        ' its service column. The 50 typed on row 1 does not carry over.
        Assert.Equal(25.0, CDbl(f.fgHosp.GetData(2, 14)))
        ' Insertar and Eliminar act on the current row, so row 2 is selected first.
        f.fgHosp.Row = 2
        Pulsa(f.tbHospedaje.Parent, "Insertar concepto")
        Assert.Equal(4, f.fgHosp.Rows.Count)
        Pulsa(f.tbHospedaje.Parent, "Eliminar concepto")
        Assert.Equal(3, f.fgHosp.Rows.Count)
        f.fgHosp.Row = 1
        Pulsa(f.tbHospedaje.Parent, "Eliminar concepto")
        ' Once row 1 is deleted, the remaining row alone makes up the lodging subtotal.
        Assert.Equal(Format(CDbl(f.fgHosp.GetData(1, 10)), "c"), f.txtSubtotalHosp.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub GuardarCreaElCierreYLuegoLoActualiza()
        Dim id As Double = EventoAprobado("GUARDA")
        Dim f As New frmCierreEdit With {.CatId = 16}
        f.Show()
        Importa(f, id)
        ' The expected new closing id is read before saving: one more than the agency's highest
        ' cierre_id, or 1 when there is none.
        Dim siguiente As Double = CDbl(Ejecuta("SELECT ISNULL(MAX(cierre_id), 0) + 1 FROM telrovik_agencia_evento_cierre WHERE agencia_id = 1"))
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Contains("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes)
        Assert.Equal(siguiente, CDbl(Ejecuta("SELECT cierre_id FROM telrovik_agencia_evento_cierre WHERE agencia_id = 1 AND evento_id = @p0", id)))
        ' The first save writes one log entry and both quoted service lines.
        Assert.Equal(1, Cuenta("telrovik_agencia_evento_cierre_bitacora", id))
        Assert.Equal(2, Cuenta("telrovik_agencia_evento_cierre_servicio", id))
        f.txtOrdenCompra.Text = "OC-2"
        ' The pause keeps the two saves more than a second apart.
        Threading.Thread.Sleep(1100)
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Contains("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes)
        ' The second save on the same form updates the existing closing row rather than adding
        ' another.
        Assert.Equal(1, Cuenta("telrovik_agencia_evento_cierre", id))
        Assert.Equal("OC-2", Ejecuta("SELECT cierre_orden_compra FROM telrovik_agencia_evento_cierre WHERE agencia_id = 1 AND evento_id = @p0", id))
        ' Alphabetically, MIN picks "ACTUALIZACION DEL CIERRE" and MAX picks "CREACION DEL
        ' CIERRE", so the pair shows that both the creation entry and the update entry exist.
        Assert.Equal("ACTUALIZACION DEL CIERRE|CREACION DEL CIERRE", Ejecuta("SELECT MIN(cierrebit_descripcion) + '|' + MAX(cierrebit_descripcion) FROM telrovik_agencia_evento_cierre_bitacora WHERE agencia_id = 1 AND evento_id = @p0", id))
        ' Saving again keeps the two service rows rather than adding two more.
        Assert.Equal(2, Cuenta("telrovik_agencia_evento_cierre_servicio", id))
        f.Close()
    End Sub

    <Fact>
    Public Sub GuardarSinServicioEnUnRenglonNoGuarda()
        Dim id As Double = EventoAprobado("SIN SERVICIO")
        Dim f As New frmCierreEdit With {.CatId = 16}
        f.Show()
        Importa(f, id)
        f.tabCierre.SelectedTab = f.tpHospedaje
        ' The added lodging row has no service, and saving is expected to stop on it.
        Pulsa(f.tbHospedaje.Parent, "Agregar concepto")
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        ' The message names the lodging section and the row number, 2, of the empty row.
        Assert.Contains("FALTA ESPECIFICAR SERVICIO|Necesita especificar el servicio para el rubro de hospedaje en el renglón 2.", Mensajes)
        ' Because validation failed, no closing row exists for the event.
        Assert.Equal(0, Cuenta("telrovik_agencia_evento_cierre", id))
        f.Close()
    End Sub

    <Fact>
    Public Sub CancelarConContrasenaYAuditar()
        Dim id As Double = CierreGuardado("CANCELA")
        Dim f As New frmCierreEdit With {.CatId = 16}
        MuestraConEvento(f, id)
        ' The pause keeps the audit's log entry more than a second after the creation entry.
        Threading.Thread.Sleep(1100)
        Usuario(Sub() Pulsa(f, "Auditar"), "Yes")
        ' Auditar sets the closing's status to 2 and adds a second log entry.
        Assert.Equal(2.0, CDbl(Ejecuta("SELECT cierre_estatus FROM telrovik_agencia_evento_cierre WHERE agencia_id = 1 AND evento_id = @p0", id)))
        Assert.Equal(2, Cuenta("telrovik_agencia_evento_cierre_bitacora", id))
        ' The confirmation is answered "Yes", and then the password dialog receives the session's
        ' password and is accepted.
        Usuario(Sub() Pulsa(f, "Cancelar"), "Yes",
                New Action(Of Form)(Sub(p As Form)
                    CType(p, frmPasswordAutorizacion).txtPassword.Text = Contrasena
                    Pulsa(p, "Aceptar")
                End Sub))
        ' After the cancellation, the status is 0 and the form shows the cancelled label.
        Assert.Equal(0.0, CDbl(Ejecuta("SELECT cierre_estatus FROM telrovik_agencia_evento_cierre WHERE agencia_id = 1 AND evento_id = @p0", id)))
        Assert.True(f.lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub FormatosCierreEstadoResultadosYExcel()
        Dim id As Double = CierreGuardado("FORMATOS")
        Dim cierre As Double = CDbl(Ejecuta("SELECT cierre_id FROM telrovik_agencia_evento_cierre WHERE agencia_id = 1 AND evento_id = @p0", id))
        Dim f As New frmCierreEdit With {.CatId = 16}
        MuestraConEvento(f, id)
        Dim rep As CrystalDecisions.CrystalReports.Engine.ReportDocument = f.crvCotizacion.ReportSource
        Assert.IsType(Of rptCierre)(rep)
        ' The report filters on agency, event, quotation 1 and the closing id that was just saved.
        Assert.Equal(" WHERE agencia_id = 1 AND evento_id = " & id & " AND cot_id = 1 AND cierre_id = " & cierre, rep.DataDefinition.ParameterFields.Item("query").CurrentValues(0))
        Assert.IsType(Of rptEstadoResultados)(f.crvEdoRes.ReportSource)
        f.tabCierre.SelectedTab = f.tpCierre
        f.rbFormatoExcelCierre.Checked = True
        Assert.True(f.fgRep.Visible)
        ' The Excel layout grid holds three rows for this closing.
        Assert.Equal(3, f.fgRep.Rows.Count)
        Dim archivo As String = Path.Combine(Path.GetTempPath(), "cierre" & id & ".xls")
        Usuario(Sub() Pulsa(f, "Exportar a Excel"),
                New Action(Of Form)(Sub(d As Form)
                    ' In the save dialog, the file name box is taken to be the first combo box
                    ' with empty text.
                    Dim nombre = d.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "")
                    nombre.Text = archivo
                    d.Controls.OfType(Of Button)().First(Function(c) c.Text = "Save").PerformClick()
                End Sub))
        Assert.True(File.Exists(archivo))
        Assert.Contains("ARCHIVO GUARDADO|El archivo se guardó correctamente!", Mensajes)
        f.Close()
    End Sub

    <Fact>
    Public Sub SoportesMuestranLaLicenciaDeChilkat()
        Dim id As Double = EventoAprobado("SOPORTES")
        Dim f As New frmCierreEdit With {.CatId = 16}
        f.Show()
        Importa(f, id)
        ' The support node is added directly, with a path in its Tag, rather than through Agregar
        ' soporte.
        f.tvSop.Nodes.Add("acta.pdf").Tag = "BPM/acta.pdf"
        f.tvSop.SelectedNode = f.tvSop.Nodes(0)
        Usuario(Sub() Pulsa(f, "Eliminar soporte"))
        ' Deleting the support produces exactly one message, an error, and the node stays in the
        ' tree.
        Assert.Single(Mensajes)
        Assert.StartsWith("ERROR|", Mensajes(0))
        Assert.Equal(1, f.tvSop.Nodes.Count)
        ' Descargar Archivo is reached through the tree's context menu and is expected to end in
        ' an error too.
        Usuario(Sub() f.tvSop.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Descargar Archivo").PerformClick())
        Assert.StartsWith("ERROR|", Assert.Single(Mensajes))
        Dim archivo As String = Path.Combine(Path.GetTempPath(), "soporte" & id & ".txt")
        File.WriteAllText(archivo, "soporte")
        Usuario(Sub()
                    Pulsa(f, "Agregar soporte")
                    ' The wait ends once a message has been recorded and the progress panel has
                    ' hidden again, which means the upload attempt has finished.
                    Espera(Function() Mensajes.Count > 0 AndAlso Not f.pnlProgress.Visible)
                End Sub,
                New Action(Of Form)(Sub(d) Elige(d, archivo)))
        Assert.StartsWith("ERROR|", Assert.Single(Mensajes))
        f.Close()
    End Sub

    <Fact>
    Public Sub ConsolidacionFiltraObtieneCierresYMuestraReporte()
        Dim id As Double = CierreGuardado("CONSOLIDA")
        Dim f As New frmCierreConsolidacion With {.CatId = 25}
        f.Show()
        ' Dropping the DK field onto the condition grid adds one condition row that shows "[DK]"
        ' in column 3.
        Suelta(f.fgCond, "DK")
        Assert.Equal(2, f.fgCond.Rows.Count)
        Assert.Equal("[DK]", f.fgCond.GetData(1, 3))
        f.fgCond.Row = 1
        ' Removing the only condition leaves the header alone. The condition is then added again
        ' with the saved DK as its value.
        Pulsa(f, "Eliminar condición")
        Assert.Equal(1, f.fgCond.Rows.Count)
        Suelta(f.fgCond, "DK")
        f.fgCond.SetData(1, 2, "DK" & id)
        Pulsa(f, "Filtrar")
        Assert.Equal(1, f.tvEventos.Nodes.Count)
        ' Filtering by DK returns only this event, labelled with its name and DK.
        Assert.Equal("CONSOLIDA (DK" & id & ")", f.tvEventos.Nodes(0).Text)
        f.tvEventos.Nodes(0).Checked = True
        Pulsa(f, "Obtiene Cierres")
        Assert.Equal(1, f.tvCierres.Nodes.Count)
        ' Each closing node reads as the event name, then " - ", then the quotation's sub-event
        ' name, which was 'SUB'.
        Assert.Equal("CONSOLIDA - SUB", f.tvCierres.Nodes(0).Text)
        f.tvCierres.Nodes(0).Checked = True
        Pulsa(f, "Ver Reporte")
        Dim rep As CrystalDecisions.CrystalReports.Engine.ReportDocument = f.crvCotizacion.ReportSource
        Assert.IsType(Of rptCierreConsolidado)(rep)
        ' The consolidated report's query lists the checked closing through that node's Tag inside
        ' IN('...').
        Assert.Contains("IN('" & f.tvCierres.Nodes(0).Tag & "')", CStr(rep.DataDefinition.ParameterFields.Item("query").CurrentValues(0)))
        f.Close()
    End Sub
End Class
