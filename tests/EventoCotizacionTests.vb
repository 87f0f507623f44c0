' Events and quotations: frmEventoEdit with frmEventoListado, frmCotizacionListado and
' frmCotizacionEdit, driven through their own buttons, grids and dialogs.
Public Class EventoCotizacionTests
    ''' <summary>
    ''' Set once Datos has inserted the shared catalogs, so later tests in the same run reuse them
    ''' instead of inserting them again.
    ''' </summary>
    Private Shared bDatos As Boolean = False

    ''' <summary>The agency's catalogs an event and a quotation pick from, made once per run.</summary>
    Private Shared Sub Datos()
        ' Sesion runs on every call, even after the catalogs exist, so each test starts with a
        ' session.
        Sesion()
        If bDatos Then Exit Sub
        Ejecuta("INSERT INTO cliente (agencia_id, cliente_id, cliente_razon_social, cliente_clave_bo, cliente_estatus) VALUES (1, 1201, @p0, '1201', 1)", "CLIENTE EVENTOS")
        Ejecuta("INSERT INTO telrovik_agencia_clasificacion_evento (agencia_id, claeve_id, claeve_nombre) VALUES (1, 1201, @p0)", "CONGRESO")
        Ejecuta("INSERT INTO telrovik_agencia_tipo_evento (agencia_id, tipeve_id, tipeve_nombre, tipeve_estatus) VALUES (1, 1201, @p0, 1)", "NACIONAL")
        Ejecuta("INSERT INTO telrovik_agencia_tipo_asistente (agencia_id, tipasist_id, tipasist_nombre, tipasist_estatus) VALUES (1, 1201, @p0, 1)", "MEDICOS")
        Ejecuta("INSERT INTO telrovik_agencia_tipo_funcion (agencia_id, tipofuncion_id, tipofuncion_nombre) VALUES (1, 1201, @p0)", "COORDINADOR")
        Ejecuta("INSERT INTO telrovik_agencia_sede (agencia_id, sede_id, sede_nombre, pais_id, edo_id, cd_id) VALUES (1, 1201, @p0, 146, 14, 1)", "HOTEL CENTRO")
        ' Each entry reads service id|service type|name|service-only flag. Of these, only PROPINAS
        ' has the flag set to 1.
        Dim servicios() As String = {"1201|2|HABITACION SENCILLA|0", "1202|1|DESAYUNO|0", "1203|5|SALON PLENARIO|0", "1204|6|PANTALLA|0", "1205|3|AUTOBUS|0", "1206|4|VUELO|0", "1207|99|SEGURO|0", "1208|2|PROPINAS|1"}
        For Each sv As String In servicios
            Dim p() As String = sv.Split("|"c)
            Ejecuta("INSERT INTO telrovik_agencia_servicio (agencia_id, serv_id, tipserv_id, serv_nombre, serv_solo_servicio, serv_estatus) VALUES (1, @p0, @p1, @p2, @p3, 1)", CInt(p(0)), CInt(p(1)), p(2), CInt(p(3)))
        Next
        ' Title 3 comes with a query, and the quotation test later expects its CC-100 value in
        ' cmbDatoAd3.
        Ejecuta("INSERT INTO cliente_dato_adicional (agencia_id, cliente_id, cteda_titulo_1, cteda_titulo_2, cteda_titulo_3, cteda_query_3, cteda_titulo_4, cteda_titulo_5) VALUES (1, 1201, '', '', @p0, @p1, '', '')", "CENTRO DE COSTOS", "SELECT cteda3_informacion FROM cliente_dato_adicional_3")
        Ejecuta("INSERT INTO cliente_dato_adicional_3 (agencia_id, cliente_id, cteda3_id, cteda3_informacion) VALUES (1, 1201, 1, @p0)", "CC-100")
        ' The same client id 1201 is also inserted through EjecutaBO. The approval test later
        ' reads cliente_dk through EjecutaBO for it.
        EjecutaBO("INSERT INTO cliente (cte_id, cte_razon_social, cc_numero) VALUES (1201, @p0, '100')", "CLIENTE EVENTOS")
        ' The currencies the main window lists at its start.
        If mapMoneda.Count = 0 Then
            mapMoneda.Add(101D, "PESO MEXICANO, MXN")
            mapMoneda.Add(102D, "DOLAR AMERICANO, USD")
        End If
        bDatos = True
    End Sub

    ''' <summary>A new event with one contact, one responsable and one venue, saved from the form.</summary>
    Private Shared Function NuevoEvento(ByVal f As frmEventoEdit, ByVal nombre As String) As Double
        ' The client, classification, event type and attendee type values all select the 1201 rows
        ' that Datos created.
        f.txtNombreEvento.Text = nombre
        f.cmbCliente.SelectedValue = 1201D
        f.cmbClasificacionEvento.SelectedValue = 1201D
        f.cmbTipoEvento.SelectedValue = 1201D
        f.cmbTipoAsistentes.SelectedValue = 1201D
        f.txtAsistentes.Text = "80"
        Pulsa(f, "Agregar contacto")
        Edita(f.fgCon, 1, 0, "ANA LOPEZ")
        Edita(f.fgCon, 1, 2, "ana@cliente.example")
        Pulsa(f, "Agregar responsable")
        Edita(f.fgResp, 1, 0, "Administrador Telrovik")
        Edita(f.fgResp, 1, 1, "COORDINADOR")
        Pulsa(f, "Agregar sede")
        ' The venue fields are edited on the last grid row, which is the row just added even when
        ' earlier venues are already listed.
        Edita(f.fgSede, f.fgSede.Rows.Count - 1, 1, "JALISCO")
        Edita(f.fgSede, f.fgSede.Rows.Count - 1, 2, "GUADALAJARA")
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        ' Looks the saved event up by its name. When saving fails, the first event test expects 0
        ' from this lookup.
        Return Ejecuta("SELECT evento_id FROM telrovik_agencia_evento WHERE evento_nombre = @p0", nombre)
    End Function

    ''' <summary>Loads the event id in the form through Consultar and the event listing.</summary>
    Private Shared Sub Consulta(ByVal f As frmEventoEdit, ByVal id As Double)
        Usuario(Sub() Pulsa(f, "Consultar"), New Action(Of Form)(Sub(d As Form)
                                                  Dim l As frmEventoListado = d
                                                  Espera(l.fgListado)
                                                  ' Fila locates the row whose column 0 holds the id,
                                                  ' and column 1 of that row is selected for the
                                                  ' double-click.
                                                  l.fgListado.Select(Fila(l.fgListado, 0, id), 1)
                                                  DobleClic(l.fgListado)
                                                  ' The listing is closed here only if the
                                                  ' double-click did not already close it.
                                                  If d.Visible Then d.Close()
                                              End Sub))
    End Sub

    <Fact>
    Public Sub EventoNuevoSeGuardaConContactosResponsablesYSedes()
        Datos()
        Dim f As New frmEventoEdit With {.CatId = 12}
        f.Show()
        Assert.True(f.cmbCliente.Items.Count > 0)
        Assert.Equal(101D, CDec(f.cmbMoneda.SelectedValue))
        ' The highest event id is read before saving, so the test can check that the new event
        ' takes the next one.
        Dim dblMax As Double = CDbl(Ejecuta("SELECT ISNULL(MAX(evento_id),0) FROM telrovik_agencia_evento WHERE agencia_id = 1"))
        ' A venue sent with "Actualizar sedes" before the event exists, and one without its city
        ' that makes the first save fail.
        Pulsa(f, "Agregar sede")
        Edita(f.fgSede, 1, 1, "QUINTANA ROO")
        Edita(f.fgSede, 1, 2, "CANCÚN")
        ' This venue is sent with Actualizar sedes before the event has ever been saved.
        Usuario(Sub() Pulsa(f, "Actualizar sedes"), "Yes")
        Pulsa(f, "Agregar sede")
        Edita(f.fgSede, 2, 1, "JALISCO")
        ' The second venue has no city, so this save fails, and the lookup by name finds nothing.
        Assert.Equal(0D, NuevoEvento(f, "CONGRESO ANUAL 1201"))
        Assert.StartsWith("ERROR|", Mensajes.Last())
        Edita(f.fgSede, 2, 2, "GUADALAJARA")
        ' With the city filled in, the same form saves the event.
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Dim id As Double = Ejecuta("SELECT evento_id FROM telrovik_agencia_evento WHERE evento_nombre = @p0", "CONGRESO ANUAL 1201")
        Assert.Contains("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes)
        Assert.Equal(dblMax + 1, id)
        ' The event file is "EV", the current year, a dash and the event id. The database keeps
        ' the same text.
        Assert.Equal("EV" & Year(Now) & "-" & id, f.txtFileEvento.Text)
        Assert.Equal(f.txtFileEvento.Text, Ejecuta("SELECT evento_file FROM telrovik_agencia_evento WHERE evento_id = @p0", id))
        Assert.Equal("ANA LOPEZ", Ejecuta("SELECT evecon_nombre FROM telrovik_agencia_evento_contacto WHERE evento_id = @p0", id))
        Assert.Equal(1201D, Ejecuta("SELECT tipofuncion_id FROM telrovik_agencia_evento_responsable WHERE evento_id = @p0 AND ageusr_email = @p1", id, Correo))
        Assert.Equal(14D, Ejecuta("SELECT edo_id FROM telrovik_agencia_evento_sede WHERE evento_id = @p0 AND evesede_id = 2", id))
        ' Three venues are stored: the one sent early, the one that first lacked its city and the
        ' one NuevoEvento added.
        Assert.Equal(3, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_sede WHERE evento_id = @p0", id)))
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        ' Saving again keeps three venues rather than adding more.
        Assert.Equal(3, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_sede WHERE evento_id = @p0", id)))
        f.Close()
    End Sub

    <Fact>
    Public Sub EventoConsultadoSeActualizaYSeCancelaConPassword()
        Datos()
        Dim f As New frmEventoEdit With {.CatId = 12}
        f.Show()
        Dim id As Double = NuevoEvento(f, "FORO REGIONAL 1202")
        ' Nuevo clears the form, so the event must be reloaded through the listing.
        Pulsa(f, "Nuevo")
        Assert.Equal("", f.txtNombreEvento.Text)
        Dim filas As Integer = 0
        Dim tag As Object = Nothing
        Usuario(Sub() Pulsa(f, "Consultar"), New Action(Of Form)(Sub(d As Form)
                                                                       Dim l As frmEventoListado = d
                                                                       Espera(l.fgListado)
                                                                       l.txtBusqueda.Text = "FORO REGIONAL"
                                                                       l.btnBuscar.PerformClick()
                                                                       Espera(l.fgListado)
                                                                       filas = l.fgListado.Rows.Count
                                                                       l.rbExplorador.Checked = True
                                                                       ' The explorer view holds the event four levels
                                                                       ' down, and the Tag of that node is captured. The
                                                                       ' check is skipped when the tree is empty.
                                                                       If l.tvListado.Nodes.Count > 0 Then tag = l.tvListado.Nodes(0).Nodes(0).Nodes(0).Nodes(0).Tag
                                                                       l.rbListado.Checked = True
                                                                       Espera(l)
                                                                       ' Fila gives -1 when no row matches, and Math.Max
                                                                       ' then falls back to the first data row.
                                                                       l.fgListado.Select(Math.Max(Fila(l.fgListado, 0, id), 1), 1)
                                                                       DobleClic(l.fgListado)
                                                                       If d.Visible Then d.Close()
                                                                   End Sub))
        ' The search leaves the header and one row.
        Assert.Equal(2, filas)
        ' The explorer node's Tag is the event id as text.
        Assert.Equal(CStr(id), tag)
        Assert.Equal("FORO REGIONAL 1202", f.txtNombreEvento.Text)
        Assert.Equal("GUADALAJARA", f.fgSede.GetDataDisplay(1, 2))
        Assert.Equal("COORDINADOR", f.fgResp.GetDataDisplay(1, 1))
        f.txtNombreEvento.Text = "FORO NACIONAL 1202"
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Equal("FORO NACIONAL 1202", Ejecuta("SELECT evento_nombre FROM telrovik_agencia_evento WHERE evento_id = @p0", id))
        ' Saving the renamed event leaves its single venue as it was.
        Assert.Equal(1, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_sede WHERE evento_id = @p0", id)))
        Usuario(Sub() Pulsa(f, "Cancelar"), "Yes", New Action(Of Form)(Sub(d As Form)
                                                         CType(d, frmPasswordAutorizacion).txtPassword.Text = Contrasena
                                                         Pulsa(d, "Aceptar")
                                                     End Sub))
        Assert.Equal(0D, Ejecuta("SELECT evento_estatus FROM telrovik_agencia_evento WHERE evento_id = @p0", id))
        ' The listing view reports the cancelled event as CANCELADO.
        Assert.Equal("CANCELADO", Ejecuta("SELECT [Estatus] FROM ecoviewListadoEvento WHERE [ID Evento] = @p0", id))
        Assert.Equal(C1.Win.C1InputPanel.Visibility.Visible, f.lblCancelado.Visibility)
        ' The cancelled event loads again with a venue that lost its end date: the load says so, and
        ' a new capture after it can be saved.
        Ejecuta("UPDATE telrovik_agencia_evento_sede SET evesede_fecha_termina = NULL WHERE evento_id = @p0", id)
        Consulta(f, id)
        Assert.StartsWith("ERROR|", Mensajes.Last())
        ' After a load error, Guardar stays hidden until Nuevo starts a new capture.
        Assert.False(f.biGuardar.Visible)
        Pulsa(f, "Nuevo")
        Assert.True(f.biGuardar.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub EventoAprobadoActualizaResponsablesYSedes()
        Datos()
        Dim f As New frmEventoEdit With {.CatId = 12}
        f.Show()
        Dim id As Double = NuevoEvento(f, "SIMPOSIO 1203")
        ' Status 2 is written directly, and the event is then loaded in that state.
        Ejecuta("UPDATE telrovik_agencia_evento SET evento_estatus = 2 WHERE evento_id = @p0", id)
        Consulta(f, id)
        Pulsa(f, "Eliminar responsable")
        Usuario(Sub() Pulsa(f, "Actualizar responsables"), "Yes")
        Assert.Contains("LISTADO ACTUALIZADO|El listado se actualizó correctamente!", Mensajes)
        ' Deleting the only responsable and sending the list leaves no responsable rows for the
        ' event.
        Assert.Equal(0, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_responsable WHERE evento_id = @p0", id)))
        ' The new venue goes in as row 2, after the venue NuevoEvento saved.
        Pulsa(f, "Agregar sede")
        Edita(f.fgSede, 2, 1, "QUINTANA ROO")
        Edita(f.fgSede, 2, 2, "CANCÚN")
        Usuario(Sub() Pulsa(f, "Actualizar sedes"), "Yes")
        Assert.Equal(23D, Ejecuta("SELECT edo_id FROM telrovik_agencia_evento_sede WHERE evento_id = @p0 AND evesede_id = 2", id))
        f.Close()
    End Sub

    ''' <summary>Imports the event through the event listing and picks its venue and place.</summary>
    Private Shared Sub Importa(ByVal f As frmCotizacionEdit, ByVal id As Double)
        ' Importar Evento asks for a confirmation answered "Yes" before the event listing opens.
        Usuario(Sub() Pulsa(f, "Importar Evento"), "Yes", New Action(Of Form)(Sub(d As Form)
                                                                                    Dim l As frmEventoListado = d
                                                                                    Espera(l.fgListado)
                                                                                    l.fgListado.Select(Fila(l.fgListado, 0, id), 1)
                                                                                    DobleClic(l.fgListado)
                                                                                    If d.Visible Then d.Close()
                                                                                End Sub))
        ' After the import, the first venue is picked, and then the place with id 1201, HOTEL
        ' CENTRO from Datos.
        f.cmbSede.SelectedIndex = 0
        f.cmbLugar.SelectedValue = 1201D
    End Sub

    ''' <summary>One row with its service in a service grid, added with its toolbar.</summary>
    Private Shared Sub Servicio(ByVal tb As Control, ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal servicio As String, ByVal precio As String)
        Dim pag As Control = tb
        ' The loop climbs from the toolbar to its docking tab page, and that page is selected so
        ' the toolbar's buttons can be clicked.
        Do Until TypeOf pag Is C1.Win.C1Command.C1DockingTabPage
            pag = pag.Parent
        Loop
        CType(fg.FindForm(), frmCotizacionEdit).tabCotizacion.SelectedTab = pag
        ' The Otros toolbar labels its button "Agrega concepto", while the other toolbars use
        ' "Agregar concepto".
        Pulsa(tb.Parent, If(tb Is CType(fg.FindForm(), frmCotizacionEdit).tbOtros, "Agrega concepto", "Agregar concepto"))
        ' Column 2 takes the service name and column 9 the price, both on the row just added.
        Edita(fg, fg.Rows.Count - 1, 2, servicio)
        Edita(fg, fg.Rows.Count - 1, 9, precio)
    End Sub

    <Fact>
    Public Sub CotizacionImportaEventoCalculaServiciosYSeGuarda()
        Datos()
        Dim fe As New frmEventoEdit With {.CatId = 12}
        fe.Show()
        Dim eve As Double = NuevoEvento(fe, "CONVENCION 1204")
        ' The first event's venue now starts and ends 40 days from today, and the import is
        ' expected to bring that date into the quotation.
        Ejecuta("UPDATE telrovik_agencia_evento_sede SET evesede_fecha_inicia = @p1, evesede_fecha_termina = @p1 WHERE evento_id = @p0", eve, Today.AddDays(40))
        Pulsa(fe, "Nuevo")
        ' A second event is saved, so the listing holds more than one row and the import must pick
        ' the right one by id.
        NuevoEvento(fe, "CONVENCION 1204 B")
        fe.Close()
        Dim f As New frmCotizacionEdit With {.CatId = 13}
        f.Show()
        Importa(f, eve)
        Assert.Equal(Today.AddDays(40), f.dtFechaInicia.Value.Date)
        Assert.Equal("EV" & Year(Now) & "-" & eve, f.txtFileEvento.Text)
        Assert.Equal("CLIENTE EVENTOS", f.txtCliente.Text)
        Assert.Equal("CC-100", f.cmbDatoAd3.Text)
        Assert.Equal("HOTEL CENTRO", f.cmbLugar.Text)
        Servicio(f.tbHospedaje, f.fgHosp, "HABITACION SENCILLA", "1000")
        Assert.Equal(2D, CDec(f.fgHosp.GetData(1, 22)))
        Edita(f.fgHosp, 1, 4, "DOLAR AMERICANO, USD")
        ' Choosing USD in column 4 loads 17.25 as the row's rate in column 5.
        Assert.Equal(17.25, CDbl(f.fgHosp.GetData(1, 5)))
        Assert.Equal(1000.0 * f.fgHosp.GetData(1, 8), CDbl(f.fgHosp.GetData(1, 10)))
        ' The row total is 1000 × the count in column 8, and the lodging subtotal is that amount
        ' converted at 17.25.
        Assert.Equal(Format(1000.0 * f.fgHosp.GetData(1, 8) * 17.25, "c"), f.txtSubtotalHosp.Text)
        Servicio(f.tbAlimentos, f.fgAlim, "DESAYUNO", "200")
        ' Moving the end date three days past the start turns column 8 into 3.
        Edita(f.fgAlim, 1, 1, DateAdd(DateInterval.Day, 3, CDate(f.fgAlim.GetData(1, 0))).ToShortDateString())
        Assert.Equal(3, CInt(f.fgAlim.GetData(1, 8)))
        Servicio(f.tbSesion, f.fgSsn, "SALON PLENARIO", "5000")
        Servicio(f.tbAV, f.fgAV, "PANTALLA", "800")
        Servicio(f.tbTT, f.fgTT, "AUTOBUS", "3000")
        Servicio(f.tbTT, f.fgTT, "AUTOBUS", "500")
        ' Eliminar removes the 500 row just added, so the ground-transport subtotal equals the
        ' remaining row's column 10 value.
        Pulsa(f.tbTT.Parent, "Eliminar concepto")
        Assert.Equal(Format(CDbl(f.fgTT.GetData(1, 10)), "c"), f.txtSubtotalTT.Text)
        ' Insertar puts an empty row at row 1, and deleting it brings AUTOBUS back to row 1.
        Pulsa(f.tbTT.Parent, "Insertar concepto")
        Assert.Equal(3, f.fgTT.Rows.Count)
        Assert.Null(f.fgTT.GetData(1, 2))
        Pulsa(f.tbTT.Parent, "Eliminar concepto")
        Assert.Equal("AUTOBUS", f.fgTT.GetDataDisplay(1, 2))
        Servicio(f.tbTA, f.fgTA, "VUELO", "4500")
        Servicio(f.tbOtros, f.fgOtr, "SEGURO", "100")
        f.fgOtr.Select(1, 20)
        ' Pressing Tab from column 20 of the last row appends a new row, which has no service.
        Tecla(f.fgOtr, Keys.Tab)
        Assert.Equal(3, f.fgOtr.Rows.Count)
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        ' The message names the otros section and the empty row, 2.
        Assert.Contains("FALTA ESPECIFICAR SERVICIO|Necesita especificar el servicio para el rubro de otros en el renglón 2.", Mensajes)
        f.tabCotizacion.SelectedTab = f.tpOtros
        f.fgOtr.Select(2, 0)
        ' The empty Otros row is removed with "Elimina concepto", the label that toolbar uses.
        Pulsa(f.tbOtros.Parent, "Elimina concepto")
        ' The expected quotation id is read before saving: one more than the agency's highest
        ' cot_id.
        Dim cot As Double = CDbl(Ejecuta("SELECT ISNULL(MAX(cot_id),0) + 1 FROM telrovik_agencia_evento_cotizacion WHERE agencia_id = 1"))
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Equal(eve, CDbl(Ejecuta("SELECT evento_id FROM telrovik_agencia_evento_cotizacion WHERE cot_id = @p0", cot)))
        ' Seven service rows: lodging, food, sessions, audiovisual, one ground-transport row, air
        ' and otros.
        Assert.Equal(7, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_cotizacion_servicio WHERE cot_id = @p0", cot)))
        Assert.Equal("CREACION", Ejecuta("SELECT cotbit_descripcion FROM telrovik_agencia_evento_cotizacion_bitacora WHERE cot_id = @p0", cot))
        ' The report viewer's text shows the query parameter filtered on this event and quotation.
        Assert.Contains("query =  WHERE agencia_id = 1 AND evento_id = " & eve & " AND cot_id = " & cot, f.crvCotizacion.Controls(0).Text)
        f.tabCotizacion.SelectedTab = f.tpCotizacion
        f.rbFormatoExcel.Checked = True
        Assert.Equal(8, f.fgRep.Rows.Count)
        Dim strArchivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "cotizacion1204.xls")
        ' The file name is set beforehand, so accepting the save dialog writes straight to that
        ' path.
        f.sfdCotizacion.FileName = strArchivo
        Usuario(Sub() Pulsa(f, "Exportar a Excel"), New Action(Of Form)(Sub(d) d.AcceptButton.PerformClick()))
        Assert.True(IO.File.Exists(strArchivo))
        f.Close()
    End Sub

    ''' <summary>A saved quotation with one lodging service for a new event; gives its event and quotation ids.</summary>
    Private Shared Function NuevaCotizacion(ByVal nombre As String) As Double()
        Dim fe As New frmEventoEdit With {.CatId = 12}
        fe.Show()
        Dim eve As Double = NuevoEvento(fe, nombre)
        fe.Close()
        Dim f As New frmCotizacionEdit With {.CatId = 13}
        f.Show()
        Importa(f, eve)
        f.txtSubEvento.Text = "GRUPO " & nombre
        Servicio(f.tbHospedaje, f.fgHosp, "HABITACION SENCILLA", "1000")
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        f.Close()
        ' Returns the event id first and the quotation id second. The quotation is found through
        ' the event it belongs to.
        Return New Double() {eve, CDbl(Ejecuta("SELECT cot_id FROM telrovik_agencia_evento_cotizacion WHERE evento_id = @p0", eve))}
    End Function

    ''' <summary>Picks a quotation in the quotation listing the form opens.</summary>
    Private Shared Function Elige(ByVal cot As Double) As Action(Of Form)
        Return New Action(Of Form)(Sub(d As Form)
                                       Dim l As frmCotizacionListado = d
                                       Espera(l.fgListado)
                                       ' Unlike the event listing, this listing holds the
                                       ' quotation id in column 1, and column 2 is selected.
                                       l.fgListado.Select(Fila(l.fgListado, 1, cot), 2)
                                       DobleClic(l.fgListado)
                                       If d.Visible Then d.Close()
                                   End Sub)
    End Function

    <Fact>
    Public Sub CotizacionConsultadaSeApruebaPasaAlIncisoSiguienteYSeCancela()
        Datos()
        Dim ids() As Double = NuevaCotizacion("EXPO 1205")
        Dim f As New frmCotizacionEdit With {.CatId = 13}
        f.Show()
        Usuario(Sub() Pulsa(f, "Consultar"), Elige(ids(1)))
        Assert.Equal("EXPO 1205", f.txtNombreEvento.Text)
        Assert.Equal("HABITACION SENCILLA", f.fgHosp.GetDataDisplay(1, 2))
        Assert.Equal("HOTEL CENTRO", f.cmbLugar.Text)
        ' Approving sets status 2, generates a DK, fills cot_referencia and records a log entry
        ' naming that DK.
        Usuario(Sub() Pulsa(f, "Aprobar"), "Yes")
        Dim dk As String = Ejecuta("SELECT cot_dk FROM telrovik_agencia_evento_cotizacion WHERE cot_id = @p0", ids(1))
        Assert.Contains("COTIZACION APROBADA|La cotización se aprobó correctamente y se generó el DK: " & dk, Mensajes)
        Assert.Equal(2D, Ejecuta("SELECT cot_estatus FROM telrovik_agencia_evento_cotizacion WHERE cot_id = @p0", ids(1)))
        Assert.False(String.IsNullOrEmpty(Ejecuta("SELECT cot_referencia FROM telrovik_agencia_evento_cotizacion WHERE cot_id = @p0", ids(1))))
        Assert.Equal(dk, f.txtDK.Text)
        ' The DK row takes the sub-event text, "GRUPO " plus the event name, as its name.
        Assert.Equal("GRUPO EXPO 1205", EjecutaBO("SELECT ctedk_nombre FROM cliente_dk WHERE cte_id = 1201 AND ctedk_id = @p0", dk))
        Assert.Equal(1, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_cotizacion_bitacora WHERE cot_id = @p0 AND cotbit_descripcion = @p1", ids(1), "SE APRUEBA LA COTIZACION Y SE GENERO EL DK: " & dk)))
        ' Saving an approved quotation asks three confirmations and creates inciso 2 for the
        ' event. The approved quotation goes back to status 1.
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes", "Yes", "Yes")
        Assert.Equal(2D, Ejecuta("SELECT MAX(cot_inciso) FROM telrovik_agencia_evento_cotizacion WHERE evento_id = @p0", ids(0)))
        Assert.Equal(1D, Ejecuta("SELECT cot_estatus FROM telrovik_agencia_evento_cotizacion WHERE cot_id = @p0", ids(1)))
        ' The newest quotation for the event is the inciso-2 one, and it is the one shown in the
        ' form.
        Dim nueva As Double = CDbl(Ejecuta("SELECT MAX(cot_id) FROM telrovik_agencia_evento_cotizacion WHERE evento_id = @p0", ids(0)))
        Usuario(Sub() Pulsa(f, "Cancelar"), "Yes", New Action(Of Form)(Sub(d As Form)
                                                                             CType(d, frmPasswordAutorizacion).txtPassword.Text = Contrasena
                                                                             Pulsa(d, "Aceptar")
                                                                         End Sub))
        ' Cancelling with the password sets that newest quotation to status 0.
        Assert.Equal(0D, Ejecuta("SELECT cot_estatus FROM telrovik_agencia_evento_cotizacion WHERE cot_id = @p0", nueva))
        Assert.Equal(C1.Win.C1InputPanel.Visibility.Visible, f.lblCancelado.Visibility)
        f.Close()
    End Sub

    <Fact>
    Public Sub CotizacionClonadaSeGuardaComoNueva()
        Datos()
        Dim ids() As Double = NuevaCotizacion("TALLER 1206")
        Dim f As New frmCotizacionEdit With {.CatId = 13}
        f.Show()
        Usuario(Sub() Pulsa(f, "Clonar"), Elige(ids(1)))
        Assert.Equal("HABITACION SENCILLA", f.fgHosp.GetDataDisplay(1, 2))
        ' The place has to be chosen again after cloning.
        f.cmbLugar.SelectedValue = 1201D
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        ' Saving the clone adds a second quotation and its service row to the same event.
        Assert.Equal(2, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_cotizacion WHERE evento_id = @p0", ids(0))))
        Assert.Equal(2, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_cotizacion_servicio WHERE evento_id = @p0", ids(0))))
        f.Close()
    End Sub

    <Fact>
    Public Sub CotizacionSinLugarNoSeGuarda()
        Datos()
        Dim f As New frmCotizacionEdit With {.CatId = 13}
        f.Show()
        ' The total quotation count is taken beforehand, so the check covers every event.
        Dim n As Integer = CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_cotizacion"))
        ' A blank form with no place stops at validation, and nothing is inserted.
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Contains("FALTA ESPECIFICAR LUGAR|Necesita especificar el lugar donde se llevará acabo el evento.", Mensajes)
        Assert.Equal(n, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_cotizacion")))
        f.Close()
    End Sub

    <Fact>
    Public Sub SoportesSeAgreganMuestranYEliminan()
        Datos()
        Dim f As New frmCotizacionEdit With {.CatId = 13}
        f.Show()
        f.tabCotizacion.SelectedTab = f.tpSoportes
        Dim strArchivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "contrato1207.txt")
        IO.File.WriteAllText(strArchivo, "CONTRATO")
        f.txtNomSoporte.Text = "CONTRATO HOTEL"
        f.txtRutaSoporte.Text = strArchivo
        Pulsa(f.tbSoporte.Parent, "Agregar soporte")
        ' The name box is cleared, so the node click that follows is what fills it back in.
        f.txtNomSoporte.Text = ""
        f.tvSop.SelectedNode = f.tvSop.Nodes(0)
        ' OnNodeMouseClick is protected, so it is invoked through reflection to raise the node
        ' click the form handles.
        GetType(TreeView).GetMethod("OnNodeMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.tvSop, New Object() {New TreeNodeMouseClickEventArgs(f.tvSop.Nodes(0), MouseButtons.Left, 1, 0, 0)})
        Assert.Equal("CONTRATO HOTEL", f.txtNomSoporte.Text)
        f.tsmiVisualizarSoporte.PerformClick()
        Pulsa(f.tbSoporte.Parent, "Eliminar soporte")
        Assert.Equal(0, f.tvSop.Nodes.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub ListadoSoloAprobadasMuestraYExporta()
        Datos()
        Dim ids() As Double = NuevaCotizacion("CUMBRE 1208")
        Dim otra() As Double = NuevaCotizacion("CUMBRE 1209")
        ' Only the first quotation is set to status 2, so the second one should stay out of a
        ' listing of approved quotations.
        Ejecuta("UPDATE telrovik_agencia_evento_cotizacion SET cot_estatus = 2 WHERE cot_id = @p0", ids(1))
        Dim l As New frmCotizacionListado With {.CatId = 13, .SoloAprobadas = True}
        l.Show()
        Espera(l.fgListado)
        Assert.Equal(CStr(Year(Now)), l.cmbAnio.Text)
        l.txtBusqueda.Text = "CUMBRE"
        l.btnBuscar.PerformClick()
        Espera(l.fgListado)
        Assert.Equal(2, l.fgListado.Rows.Count)
        ' Column 1 of the only data row holds the approved quotation's id.
        Assert.Equal(ids(1), CDbl(l.fgListado.GetData(1, 1)))
        Pulsa(l, "Actualizar Listado")
        Espera(l.fgListado)
        ' After Actualizar Listado, the unapproved quotation is in no row.
        Assert.Equal(-1, Fila(l.fgListado, 1, otra(1)))
        l.rbExplorador.Checked = True
        Dim n As TreeNode = l.tvListado.Nodes(0).Nodes(0).Nodes(0).Nodes(0)
        ' The quotation leaf's Tag joins the event id and the quotation id with "@".
        Assert.Equal(ids(0) & "@" & ids(1), n.Nodes(0).Tag)
        Assert.DoesNotContain(l.tvListado.Nodes(0).Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode)(), Function(x) x.Text.Contains("CUMBRE 1209"))
        l.rbListado.Checked = True
        Espera(l.fgListado)
        Dim strArchivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "listado1208.xls")
        l.sfdExportar.FileName = strArchivo
        Usuario(Sub() Pulsa(l, "Exportar a Excel"), New Action(Of Form)(Sub(d) d.AcceptButton.PerformClick()))
        Assert.True(IO.File.Exists(strArchivo))
        l.Close()
        Dim sel As New frmCotizacionListado With {.CatId = 13, .SoloAprobadas = True}
        ' Shown as a modal dialog, the listing returns OK after the double-click and sets the
        ' shared dblConEveId, dblConCotId and strConCotNombre.
        Usuario(Sub() sel.ShowDialog(), Elige(ids(1)))
        Assert.Equal(DialogResult.OK, sel.DialogResult)
        Assert.Equal(ids(0), dblConEveId)
        Assert.Equal(ids(1), dblConCotId)
        ' The stored quotation name is the sub-event text that NuevaCotizacion typed.
        Assert.Equal("GRUPO CUMBRE 1208", strConCotNombre)
    End Sub
End Class
