' The Operación tab: frmRooming with frmRoomingListado, frmTraslados, frmMateriales and
' frmImagenes, each on an approved quotation, driven through their own buttons and grids.
Public Class OperacionTests
    ''' <summary>
    ''' Shared across every test in the class, so the client, venue and service rows with id 1401
    ''' are inserted only by the first Evento call. Each later call adds just its own event and
    ''' quotation, since those rows are keyed by eve.
    ''' </summary>
    Private Shared bDatos As Boolean = False

    ''' <summary>An approved quotation of this year (cot_id 1) of the event eve, with its client and venue.</summary>
    Private Shared Sub Evento(ByVal eve As Integer)
        ' Sesion is called before anything else on every call, so each test can begin with Evento
        ' whatever ran before it.
        Sesion()
        If Not bDatos Then
            Ejecuta("INSERT INTO cliente (agencia_id, cliente_id, cliente_razon_social) VALUES (1, 1401, @p0)", "CLIENTE OPERACION")
            Ejecuta("INSERT INTO telrovik_agencia_sede (agencia_id, sede_id, sede_nombre, pais_id, edo_id, cd_id) VALUES (1, 1401, @p0, 146, 14, 1)", "SEDE OPERACION")
            Ejecuta("INSERT INTO telrovik_agencia_servicio (agencia_id, serv_id, tipserv_id, serv_nombre, serv_solo_servicio, serv_estatus) VALUES (1, 1401, 2, @p0, 0, 1)", "HABITACION DOBLE")
            bDatos = True
        End If
        ' The event's file and name are built from eve. For eve 1401 they are "EV-1401" and
        ' "EVENTO 1401", the name the rooming form shows after import.
        Ejecuta("INSERT INTO telrovik_agencia_evento (agencia_id, evento_id, evento_file, evento_fecha_captura, evento_nombre, cliente_id, ageusr_email, evento_estatus) VALUES (1, @p0, @p1, GETDATE(), @p2, 1401, @p3, 1)", eve, "EV-" & eve, "EVENTO " & eve, Correo)
        ' The quotation is always cot_id 1 with cot_estatus 2, runs from 10 to 13 March of the
        ' current year, and gets cot_dk "DK" & eve. For eve 1404 that is "DK1404", the text the
        ' transfers form displays.
        Ejecuta("INSERT INTO telrovik_agencia_evento_cotizacion (agencia_id, evento_id, cot_id, cot_file, cot_inciso, cot_fecha, cliente_id, sede_id, cot_nombre_evento, cot_fecha_inicia, cot_fecha_termina, ageusr_email, cot_dk, cot_dkgm, cot_estatus) VALUES (1, @p0, 1, @p1, 1, GETDATE(), 1401, 1401, @p2, @p3, @p4, @p5, @p6, @p7, 2)",
                eve, "EV-" & eve, "SUBEVENTO " & eve, New Date(Year(Now), 3, 10), New Date(Year(Now), 3, 13), Correo, "DK" & eve, "GM" & eve)
    End Sub

    ''' <summary>Picks the approved quotation of the event eve in the listing Importar Evento opens.</summary>
    Private Shared Sub Importa(ByVal f As Form, ByVal eve As Integer)
        ' The first lambda clicks Importar Evento. The second receives the dialog that click
        ' opens. The implicit cast to frmCotizacionListado throws if some other form appears.
        Usuario(Sub() Pulsa(f, "Importar Evento"), New Action(Of Form)(Sub(d As Form)
                                                                            Dim l As frmCotizacionListado = d
                                                                            Espera(l.fgListado)
                                                                            ' Fila looks up the row whose column 0 holds eve.
                                                                            ' The row is selected at column 1, and the double
                                                                            ' click takes it as the chosen quotation.
                                                                            l.fgListado.Select(Fila(l.fgListado, 0, eve), 1)
                                                                            DobleClic(l.fgListado)
                                                                        End Sub))
    End Sub

    ''' <summary>Clicks the n-th button of a tool bar whose buttons show only an image.</summary>
    Private Shared Sub Boton(ByVal tb As ToolStrip, ByVal n As Integer)
        ' OfType drops separators and other item kinds, so n counts buttons only (0 is the first).
        ' Indexing the sequence resolves to ElementAtOrDefault, so an n past the last button
        ' yields Nothing and PerformClick fails.
        tb.Items.OfType(Of ToolStripButton)()(n).PerformClick()
    End Sub

    <Fact>
    Public Sub RoomingSeCapturaGuardaConsultaYExporta()
        Evento(1401)
        ' CatId is set before Show, while the form is still unloaded.
        Dim f As New frmRooming With {.CatId = 22}
        f.Show()
        Importa(f, 1401)
        Assert.Equal("EVENTO 1401", f.txtNombreEvento.Text)
        Assert.Equal("CLIENTE OPERACION", f.txtCliente.Text)

        ' Button 0 with no hotel name produces exactly one message, and the grid keeps only its
        ' fixed row.
        Usuario(Sub() Boton(f.tbRooming, 0))
        Assert.Equal("|Necesita capturar el nombre del hotel.", Mensajes.Single())
        Assert.Equal(1, f.fgRoom.Rows.Count)

        f.txtHotel.Text = "HOTEL PLAYA"
        ' Three adds make rows 1 to 3. Removing row 1 leaves two rows (three counting the fixed
        ' row), renumbered in column 1 from 2 and 3 to 1 and 2.
        Boton(f.tbRooming, 0)
        Boton(f.tbRooming, 0)
        Boton(f.tbRooming, 0)
        f.fgRoom.Row = 1
        Boton(f.tbRooming, 1)
        Assert.Equal(3, f.fgRoom.Rows.Count)
        Assert.Equal("1", CStr(f.fgRoom.GetData(1, 1)))
        Assert.Equal("2", CStr(f.fgRoom.GetData(2, 1)))

        Edita(f.fgRoom, 1, 5, "ANA LOPEZ")
        Edita(f.fgRoom, 1, 12, New Date(Year(Now), 3, 10).ToShortDateString())
        Edita(f.fgRoom, 1, 13, New Date(Year(Now), 3, 13).ToShortDateString())
        Assert.True(f.fgRoom.Cols(16).Visible)
        Assert.False(f.fgRoom.Cols(17).Visible)
        ' Once columns 14 and 15 both hold 1, column 24 reads 2, and the save stores that row's
        ' rooming_total_noches as 2.
        Edita(f.fgRoom, 1, 14, "1")
        Edita(f.fgRoom, 1, 15, "1")
        Assert.Equal(2, CInt(f.fgRoom.GetData(1, 24)))
        Edita(f.fgRoom, 2, 5, "LUIS PEREZ")
        Edita(f.fgRoom, 2, 12, New Date(Year(Now), 3, 10).ToShortDateString())
        Edita(f.fgRoom, 2, 13, New Date(Year(Now), 3, 11).ToShortDateString())
        Edita(f.fgRoom, 2, 14, "1")

        ' "Yes" answers the confirmation the save asks for. Both grid rows then land under
        ' rooming_id 1 with the same hotel.
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Equal("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes.Last())
        Assert.Equal(2, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_rooming WHERE evento_id = 1401 AND rooming_id = 1 AND rooming_hotel = @p0", "HOTEL PLAYA")))
        Assert.Equal(2D, CDec(Ejecuta("SELECT rooming_total_noches FROM telrovik_agencia_evento_rooming WHERE evento_id = 1401 AND rooming_nombre_1 = @p0", "ANA LOPEZ")))
        ' Saving the same rooming again must not add rows: the count stays at 2.
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Equal("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes.Last())
        Assert.Equal(2, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_rooming WHERE evento_id = 1401 AND rooming_id = 1")))

        ' Nuevo empties the grid down to its fixed row and clears the hotel name, so the consult
        ' that follows proves the data comes back from the table.
        Pulsa(f, "Nuevo")
        Assert.Equal(1, f.fgRoom.Rows.Count)
        Assert.Equal("", f.txtHotel.Text)

        ' The listing row is found by hotel name in column 6. The double click loads that rooming
        ' back into the form with both guests.
        Usuario(Sub() Pulsa(f, "Consultar"), New Action(Of Form)(Sub(d As Form)
                                                                      Dim l As frmRoomingListado = d
                                                                      Espera(l.fgListado)
                                                                      l.fgListado.Row = Fila(l.fgListado, 6, "HOTEL PLAYA")
                                                                      DobleClic(l.fgListado)
                                                                  End Sub))
        Assert.Equal("HOTEL PLAYA", f.txtHotel.Text)
        Assert.Equal(3, f.fgRoom.Rows.Count)
        Assert.Equal("ANA LOPEZ", f.fgRoom.GetData(1, 5))

        ' Removing LUIS PEREZ and renaming the hotel, then saving, leaves exactly one stored row
        ' for the event, and it carries the new name. The removal and the rename both reach the
        ' table.
        f.fgRoom.Row = 2
        Boton(f.tbRooming, 1)
        f.txtHotel.Text = "HOTEL PLAYA AZUL"
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Equal("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes.Last())
        Assert.Equal(1, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_rooming WHERE evento_id = 1401 AND rooming_hotel = @p0", "HOTEL PLAYA AZUL")))
        Assert.Equal(1, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_rooming WHERE evento_id = 1401")))

        ' The file is deleted first, so the later read sees only this export. File.Delete does
        ' nothing when the file is missing.
        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "rooming1401.xls")
        IO.File.Delete(archivo)
        ' Button 3 opens a save dialog, and Elige picks the path in it.
        Usuario(Sub() Boton(f.tbRooming, 3), New Action(Of Form)(Sub(d) Elige(d, archivo)))
        Assert.Equal("ARCHIVO EXPORTADO|El archivo se exportó correctamente!", Mensajes.Last())
        Assert.Contains("ANA LOPEZ", IO.File.ReadAllText(archivo))
        ' A second export whose dialog is cancelled writes nothing.
        Usuario(Sub() Boton(f.tbRooming, 3), New Action(Of Form)(Sub(d) d.Close()))
        Assert.Empty(Mensajes)

        ' Event 1407 gets a quotation but no rooming. Opening its node in the explorer view
        ' therefore leaves the grid with only its fixed row.
        Evento(1407)
        Usuario(Sub() Pulsa(f, "Consultar"), New Action(Of Form)(Sub(d As Form)
                                                                      Dim l As frmRoomingListado = d
                                                                      Espera(l.fgListado)
                                                                      l.rbExplorador.Checked = True
                                                                      ' Find searches every level of the tree. Indexing
                                                                      ' (0) throws if no node has exactly this text.
                                                                      DobleClicNodo(l.tvListado, l.tvListado.Nodes.Find("EV-1407-01 - SUBEVENTO 1407", True)(0))
                                                                  End Sub))
        Assert.Equal(1, f.fgRoom.Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub ListadoRoomingFiltraBuscaExploraYExporta()
        Evento(1402)
        Evento(1403)
        For Each eve As Integer In {1402, 1403}
            ' One rooming per event, each with its own hotel, so a listing that leaks other events
            ' would show "HOTEL 1403".
            Ejecuta("INSERT INTO telrovik_agencia_evento_rooming (agencia_id, evento_id, cot_id, rooming_id, rooming_consecutivo, rooming_nombre_1, rooming_total_noches, rooming_hotel) VALUES (1, @p0, 1, 1, 1, @p1, 1, @p2)", eve, "PAX " & eve, "HOTEL " & eve)
        Next
        ' A second rooming (rooming_id 2) on event 1402 gives the filtered listing two rows plus
        ' the fixed row.
        Ejecuta("INSERT INTO telrovik_agencia_evento_rooming (agencia_id, evento_id, cot_id, rooming_id, rooming_consecutivo, rooming_nombre_1, rooming_total_noches, rooming_hotel) VALUES (1, 1402, 1, 2, 1, @p0, 1, @p1)", "OTRO PAX", "HOTEL SIERRA")
        Dim l As New frmRoomingListado With {.CatId = 22, .EveId = 1402, .CotId = 1}
        l.Show()
        Espera(l.fgListado)
        Assert.Equal(3, l.fgListado.Rows.Count)
        ' Fila returns -1 when no row matches, which proves event 1403 is filtered out.
        Assert.Equal(-1, Fila(l.fgListado, 6, "HOTEL 1403"))

        ' This row is inserted after loading, so the count only rises to 4 once Actualizar Listado
        ' reloads.
        Ejecuta("INSERT INTO telrovik_agencia_evento_rooming (agencia_id, evento_id, cot_id, rooming_id, rooming_consecutivo, rooming_nombre_1, rooming_total_noches, rooming_hotel) VALUES (1, 1402, 1, 3, 1, @p0, 1, @p1)", "PAX NUEVO", "HOTEL RIO")
        Pulsa(l, "Actualizar Listado")
        Espera(l.fgListado)
        Assert.Equal(4, l.fgListado.Rows.Count)

        ' The search narrows the listing to the one row with SIERRA in its hotel. An empty search
        ' brings back all four rows.
        l.txtBusqueda.Text = "SIERRA"
        l.btnBuscar.PerformClick()
        Espera(l.fgListado)
        Assert.Equal(2, l.fgListado.Rows.Count)
        Assert.Equal("HOTEL SIERRA", l.fgListado.GetData(1, 6))

        l.txtBusqueda.Text = ""
        l.btnBuscar.PerformClick()
        Espera(l.fgListado)
        Assert.Equal(4, l.fgListado.Rows.Count)

        ' Switching to the explorer view fills the tree from the same data.
        l.rbExplorador.Checked = True
        Assert.True(l.tvListado.Nodes.Count > 0)

        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "roomings1402.xls")
        IO.File.Delete(archivo)
        Usuario(Sub() Pulsa(l, "Exportar a Excel"), New Action(Of Form)(Sub(d) Elige(d, archivo)))
        Assert.Contains("HOTEL SIERRA", IO.File.ReadAllText(archivo))
        l.Close()
    End Sub

    <Fact>
    Public Sub TrasladosDelEventoSeleccionadoRecalculanYGuardan()
        Evento(1404)
        ' Two incidences: 1402 is the one the stored transfer starts with, and 1401 is the one the
        ' grid switches to before saving.
        Ejecuta("INSERT INTO agencia_incidencia_traslado (agencia_id, it_id, it_descripcion) VALUES (1, 1401, @p0)", "RETRASO")
        Ejecuta("INSERT INTO agencia_incidencia_traslado (agencia_id, it_id, it_descripcion) VALUES (1, 1402, @p0)", "SIN INCIDENCIA")
        ' The other system writes every text of a transfer, blank or not.
        Dim textos As String = "traslado_region,traslado_sede,traslado_hotel_direccion,traslado_oficina,traslado_punto_salida,traslado_punto_salida_direccion,traslado_tiempo_traslado_cliente,traslado_tiempo_traslado_proveedor,traslado_tiempo_traslado_sct,traslado_horario_salida,traslado_responsable,traslado_destino_1,traslado_destino_1_direccion,traslado_destino_1_tiempo_traslado,traslado_destino_1_horario_llegada,traslado_destino_1_horario_salida,traslado_destino_1_responsable,traslado_destino_2,traslado_destino_2_direccion,traslado_destino_2_tiempo_traslado,traslado_destino_2_horario_llegada,traslado_destino_2_horario_salida,traslado_destino_2_responsable,traslado_destino_final_tiempo_traslado,traslado_destino_final_horario_llegada"
        Ejecuta("INSERT INTO ecool_traslado_evento (agencia_id, evento_id, cot_id, traslado_id, traslado_fecha, traslado_hotel, traslado_numero_colaboradores_cliente, traslado_numero_colaboradores_agencia, it_id_destino_1, traslado_fecha_salida, traslado_fecha_regreso, " & textos & ") VALUES (1, 1404, 1, 1, @p0, @p1, 30, 30, 1402, @p0, @p2" & String.Concat(textos.Split(","c).Select(Function(c) ",''")) & ")",
                New Date(Year(Now), 3, 10), "Hotel Centro", New Date(Year(Now), 3, 13))
        Dim f As New frmTraslados With {.CatId = 20}
        MuestraConEvento(f, 1404)
        Assert.Equal("DK1404", f.txtDK.Text)
        Assert.Equal(2, f.fgTras.Rows.Count)
        ' GetDataDisplay gives the text mapped to the stored id 1402, not the id itself.
        Assert.Equal("SIN INCIDENCIA", f.fgTras.GetDataDisplay(1, 24))

        ' Column 14 holds the agency count. Raising it from 30 to 34 against the client's 30 makes
        ' column 15 read 34 − 30 = 4, which is saved as traslado_numero_colaboradores_diferencia.
        Edita(f.fgTras, 1, 14, "34")
        Assert.Equal(4, CInt(f.fgTras.GetData(1, 15)))
        ' The id is written straight into the cell, not picked from a list, and is saved as
        ' it_id_destino_1.
        f.fgTras.SetData(1, 24, 1401D)
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Equal("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes.Last())
        Assert.Equal(34D, CDec(Ejecuta("SELECT traslado_numero_colaboradores_agencia FROM ecool_traslado_evento WHERE evento_id = 1404")))
        Assert.Equal(4D, CDec(Ejecuta("SELECT traslado_numero_colaboradores_diferencia FROM ecool_traslado_evento WHERE evento_id = 1404")))
        ' "Hotel Centro" was inserted but comes back upper-cased after the save.
        Assert.Equal("HOTEL CENTRO", Ejecuta("SELECT traslado_hotel FROM ecool_traslado_evento WHERE evento_id = 1404"))
        Assert.Equal(1401D, CDec(Ejecuta("SELECT it_id_destino_1 FROM ecool_traslado_evento WHERE evento_id = 1404")))
        f.Close()
    End Sub

    <Fact>
    Public Sub MaterialesPorClasificacionSeGuardan()
        Evento(1405)
        ' Two classifications, each with one material sent to event 1405. The grid shows one
        ' classification at a time.
        Ejecuta("INSERT INTO ecool_material_clasificacion (mat_clasificacion, mat_clasificacion_nombre) VALUES (1401, @p0)", "AAA IMPRESOS")
        Ejecuta("INSERT INTO ecool_material_clasificacion (mat_clasificacion, mat_clasificacion_nombre) VALUES (1402, @p0)", "AAB SEÑALIZACION")
        Ejecuta("INSERT INTO ecool_material (mat_id, mat_nombre, mat_clasificacion) VALUES (1401, @p0, 1401)", "GAFETES")
        Ejecuta("INSERT INTO ecool_material (mat_id, mat_nombre, mat_clasificacion) VALUES (1402, @p0, 1402)", "LONAS")
        Ejecuta("INSERT INTO ecool_material_evento (agencia_id, evento_id, cot_id, mat_id, mateve_cantidad_enviada) VALUES (1, 1405, 1, 1401, 100)")
        Ejecuta("INSERT INTO ecool_material_evento (agencia_id, evento_id, cot_id, mat_id, mateve_cantidad_enviada) VALUES (1, 1405, 1, 1402, 4)")
        Dim f As New frmMateriales With {.CatId = 21}
        f.Show()
        Importa(f, 1405)
        Assert.Equal("SUBEVENTO 1405", f.txtSubEvento.Text)
        Assert.Equal("GAFETES", f.fgMat.GetData(1, 1))

        ' The value is passed as a Decimal. Selecting classification 1402 refills the grid with
        ' LONAS alone.
        f.cmbClasificacion.SelectedValue = 1402D
        Assert.Equal(2, f.fgMat.Rows.Count)
        Assert.Equal("LONAS", f.fgMat.GetData(1, 1))
        ' Columns 3, 4 and 5 are edited. Column 4's 2 is saved as mateve_cantidad_final, and
        ' column 5's text as mateve_observaciones.
        Edita(f.fgMat, 1, 3, "3")
        Edita(f.fgMat, 1, 4, "2")
        Edita(f.fgMat, 1, 5, "UNA ROTA")
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.Equal("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes.Last())
        Assert.Equal(2D, CDec(Ejecuta("SELECT mateve_cantidad_final FROM ecool_material_evento WHERE evento_id = 1405 AND mat_id = 1402")))
        Assert.Equal("UNA ROTA", Ejecuta("SELECT mateve_observaciones FROM ecool_material_evento WHERE evento_id = 1405 AND mat_id = 1402"))
        f.Close()
    End Sub

    <Fact>
    Public Sub ImagenesGuardarYBorrarLasRechazaLaLicenciaDelFtp()
        Evento(1406)
        Ejecuta("INSERT INTO telrovik_agencia_evento_imagen (agencia_id, evento_id, cot_id, imagen_id, imagen_ruta) VALUES (1, 1406, 1, 1, @p0)", "salon.jpg")
        ' Mono's file dialogs make thumbnails of the images in the folder they list, and can hang
        ' when one closes meanwhile: the image stays out of the folder the dialogs list, and goes.
        Dim archivo As String = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "imagenes")).FullName, "foto1406.jpg")
        ' Three bytes are enough, since the form only needs the file to exist, not to be a
        ' readable image.
        IO.File.WriteAllBytes(archivo, New Byte() {1, 2, 3})
        Dim f As New frmImagenes With {.CatId = 23}
        MuestraConEvento(f, 1406)
        Assert.Equal(2, f.fgImg.Rows.Count)
        Assert.Equal("salon.jpg", f.fgImg.GetData(1, 1))

        ' Adding appends a grid row holding the file's full path. The table still has only the
        ' original image.
        Usuario(Sub() Pulsa(f, "Agregar Imagen"), New Action(Of Form)(Sub(d) Elige(d, archivo)))
        Assert.Equal(3, f.fgImg.Rows.Count)
        Assert.Equal(archivo, f.fgImg.GetData(2, 1))

        ' The save ends in an error message rather than a confirmation, and the table keeps its
        ' single image row.
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Assert.StartsWith("ERROR|Ocurrió el siguiente error: '", Mensajes.Last())
        Assert.Equal(1, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_imagen WHERE evento_id = 1406")))

        f.fgImg.Row = 1
        ' Deleting the stored image also ends in an error. Both the table row and all three grid
        ' rows stay.
        Usuario(Sub() Pulsa(f, "Eliminar Imagen"), "Yes")
        Assert.StartsWith("ERROR|Ocurrió el siguiente error: '", Mensajes.Last())
        Assert.Equal(1, CInt(Ejecuta("SELECT COUNT(*) FROM telrovik_agencia_evento_imagen WHERE evento_id = 1406")))
        Assert.Equal(3, f.fgImg.Rows.Count)
        f.Close()
        ' The temporary image is removed only after the form that listed it has closed.
        IO.File.Delete(archivo)
    End Sub
End Class
