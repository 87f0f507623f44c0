' The catalogs of Configuración: frmCatalogoListado and the edit forms it opens.
Public Class CatalogoTests
    <Fact>
    Public Sub CadaCatalogoSeListaConTitulosYBuscarFiltraEstadosYCiudades()
        Sesion()
        ' The keys are Doubles because Listado takes a Double CatId. Each id maps to the window
        ' title its listing must show.
        Dim nombres As New Dictionary(Of Double, String) From {{1, "Tipos de Evento"}, {2, "Tipos de Asistentes"}, {6, "Sedes"}, {7, "Servicios"}, {11, "Usuarios"}, {17, "Proveedores"}, {18, "Clientes"}, {25, "Estados"}, {26, "Ciudades"}}
        For Each cat In nombres.Keys
            Dim l = Listado(cat)
            Assert.Equal(nombres(cat), l.Text)
            ' Every column of each listing must carry a non-empty caption.
            Assert.DoesNotContain("", Enumerable.Range(0, l.fgListado.Cols.Count).Select(Function(c) l.fgListado.Cols(c).Caption))
            l.Close()
        Next

        Dim f = Listado(25)
        ' The Estados listing shows key, country and state name in its first three columns, which
        ' is why the state name is read from column 2 below.
        Assert.Equal({"Clave", "País", "Estado"}, {f.fgListado.Cols(0).Caption, f.fgListado.Cols(1).Caption, f.fgListado.Cols(2).Caption})
        ' Row 0 of the grid is the caption row, hence the − 1 on every count. The total is kept to
        ' check that clearing the search restores it.
        Dim todos As Integer = f.fgListado.Rows.Count - 1
        ' A lowercase fragment must find JALISCO and only it, so the search matches part of the
        ' name regardless of case. Rows are read only after Espera returns.
        f.txtBusqueda.Text = "jalis"
        f.btnBuscar.PerformClick()
        Espera(f)
        Assert.Equal(1, f.fgListado.Rows.Count - 1)
        Assert.Equal("JALISCO", f.fgListado.GetData(1, 2))
        ' Reloading the listing keeps the current search text applied, so exactly one row remains.
        Pulsa(f, "Actualizar Listado")
        Espera(f)
        Assert.Equal(1, f.fgListado.Rows.Count - 1)
        ' An empty search brings back the same number of rows counted before any search.
        f.txtBusqueda.Text = ""
        f.btnBuscar.PerformClick()
        Espera(f)
        Assert.Equal(todos, f.fgListado.Rows.Count - 1)
        f.Close()

        Dim g = Listado(26)
        ' Cities show their name in column 3, one column further right than states, and the
        ' fragment must match only GUADALAJARA.
        g.txtBusqueda.Text = "guadal"
        g.btnBuscar.PerformClick()
        Espera(g)
        Assert.Equal(1, g.fgListado.Rows.Count - 1)
        Assert.Equal("GUADALAJARA", g.fgListado.GetData(1, 3))
        g.Close()
    End Sub

    <Fact>
    Public Sub TipoEventoNuevoYEditadoDesdeElListado()
        Sesion()
        Dim f = Listado(1)
        ' The expected key is MAX + 1, read before the save. No other row may enter the table
        ' between this query and the dialog's save, or the comparison below fails.
        Dim siguiente = CDec(Ejecuta("SELECT ISNULL(MAX(tipeve_id), 0) + 1 FROM telrovik_agencia_tipo_evento"))
        ' Nuevo's confirmation is answered Yes, and Captura fills the dialog and saves it. The new
        ' event type must receive exactly the key computed above.
        Usuario(Sub() Pulsa(f, "Nuevo"), "Yes", Captura(Sub(d As Form)
                                                     Campo(d, "tipeve_nombre").Text = "CONVENCION CATALOGO"
                                                 End Sub))
        Guardado()
        Assert.Equal(siguiente, Ejecuta("SELECT tipeve_id FROM telrovik_agencia_tipo_evento WHERE tipeve_nombre = @p0", "CONVENCION CATALOGO"))

        f.txtBusqueda.Text = "CONVENCION CATALOGO"
        f.btnBuscar.PerformClick()
        Espera(f)
        ' Selecting row 1, the only match of the search, makes Editar open that record.
        f.fgListado.Row = 1
        Dim leido As String = ""
        ' leido proves that the dialog loaded the stored name before it is overwritten. The rename
        ' must keep the same key.
        Usuario(Sub() Pulsa(f, "Editar"), "Yes", Captura(Sub(d As Form)
                                                      leido = Campo(d, "tipeve_nombre").Text
                                                      Campo(d, "tipeve_nombre").Text = "CONVENCION EDITADA"
                                                  End Sub))
        Guardado()
        Assert.Equal("CONVENCION CATALOGO", leido)
        Assert.Equal("CONVENCION EDITADA", Ejecuta("SELECT tipeve_nombre FROM telrovik_agencia_tipo_evento WHERE tipeve_id = @p0", siguiente))
        f.Close()
    End Sub

    <Fact>
    Public Sub UsuarioNuevoYEditadoConClaveDeTexto()
        Sesion()
        Dim f = Listado(11)
        ' With only the email filled, the save must fail with the database's varchar-to-numeric
        ' conversion error and leave no user with that email.
        Usuario(Sub() Pulsa(f, "Nuevo"), "Yes", Captura(Sub(d As Form) Campo(d, "ageusr_email").Text = "capturista@telrovik.example"))
        Assert.Contains(Mensajes, Function(m) m.StartsWith("ERROR|Ocurrió el siguiente error: 'Error converting data type varchar to numeric."))
        Assert.Equal(0, CInt(Ejecuta("SELECT COUNT(*) FROM agencia_usuario WHERE ageusr_email = @p0", "capturista@telrovik.example")))
        ' Filling in the name, the password, role 2 and an empty authorization password lets the
        ' save through. The user is then found by agency 1 and the email text.
        Usuario(Sub() Pulsa(f, "Nuevo"), "Yes", Captura(Sub(d As Form)
                                                     Campo(d, "ageusr_email").Text = "capturista@telrovik.example"
                                                     Campo(d, "ageusr_nombre").Text = "Capturista"
                                                     Campo(d, "ageusr_password").Text = "Clave1"
                                                     Campo(d, "agerol_id").Text = "2"
                                                     Campo(d, "ageusr_password_autorizacion").Text = ""
                                                 End Sub))
        Guardado()
        Assert.Equal("Capturista", Ejecuta("SELECT ageusr_nombre FROM agencia_usuario WHERE agencia_id = 1 AND ageusr_email = @p0", "capturista@telrovik.example"))

        ' The search matches a fragment of the email, and row 1 is the user just stored.
        f.txtBusqueda.Text = "capturista@"
        f.btnBuscar.PerformClick()
        Espera(f)
        f.fgListado.Row = 1
        Usuario(Sub() Pulsa(f, "Editar"), "Yes", Captura(Sub(d As Form)
                                                      Campo(d, "ageusr_nombre").Text = "Capturista Editado"
                                                  End Sub))
        Guardado()
        Assert.Equal("Capturista Editado", Ejecuta("SELECT ageusr_nombre FROM agencia_usuario WHERE agencia_id = 1 AND ageusr_email = @p0", "capturista@telrovik.example"))

        ' Saved again in the same dialog, the new user is updated and no other user is stored.
        Usuario(Sub() Pulsa(f, "Nuevo"), "Yes", "Yes", New Action(Of Form)(Sub(d As Form)
                                                                           Campo(d, "ageusr_email").Text = "segundo@telrovik.example"
                                                                           Campo(d, "ageusr_nombre").Text = "Primero"
                                                                           Campo(d, "ageusr_password").Text = "Clave2"
                                                                           Campo(d, "agerol_id").Text = "2"
                                                                           d.BeginInvoke(New MethodInvoker(Sub()
                                                                                                               Pulsa(d, "Guardar")
                                                                                                               Campo(d, "ageusr_nombre").Text = "Segundo"
                                                                                                               Pulsa(d, "Guardar")
                                                                                                               d.Close()
                                                                                                           End Sub))
                                                                       End Sub))
        Guardado()
        ' The second save must overwrite the name stored under the same email rather than add
        ' another user.
        Assert.Equal("Segundo", Ejecuta("SELECT ageusr_nombre FROM agencia_usuario WHERE agencia_id = 1 AND ageusr_email = @p0", "segundo@telrovik.example"))
        ' No user row may have been stored with "0" as its email.
        Assert.Equal(0, CInt(Ejecuta("SELECT COUNT(*) FROM agencia_usuario WHERE ageusr_email = @p0", "0")))
        f.Close()
    End Sub

    <Fact>
    Public Sub EstadoNuevoTomaLaSiguienteClaveDeSuPais()
        Sesion()
        Dim f = Listado(25)
        ' A new state's key is counted within its own country: MAX(edo_id) + 1 over pais_id 70
        ' only, not over the whole table.
        Dim siguiente = CDec(Ejecuta("SELECT ISNULL(MAX(edo_id), 0) + 1 FROM estado WHERE pais_id = 70"))
        Usuario(Sub() Pulsa(f, "Nuevo"), "Yes", Captura(Sub(d As Form)
                                                     ' Combo values are set and read back as Decimals,
                                                     ' such as 70D here and the 14D and 1D read back in
                                                     ' later tests.
                                                     Combo(d, "pais_id").SelectedValue = 70D
                                                     Campo(d, "edo_nombre").Text = "NUEVO MEXICO"
                                                 End Sub))
        Guardado()
        Assert.Equal(siguiente, Ejecuta("SELECT edo_id FROM estado WHERE pais_id = 70 AND edo_nombre = @p0", "NUEVO MEXICO"))

        f.txtBusqueda.Text = "NUEVO MEXICO"
        f.btnBuscar.PerformClick()
        Espera(f)
        f.fgListado.Row = 1
        Usuario(Sub() Pulsa(f, "Editar"), "Yes", Captura(Sub(d As Form)
                                                      Campo(d, "edo_nombre").Text = "NEW MEXICO"
                                                  End Sub))
        Guardado()
        ' Renaming through the dialog keeps the key computed before the insert.
        Assert.Equal("NEW MEXICO", Ejecuta("SELECT edo_nombre FROM estado WHERE pais_id = 70 AND edo_id = @p0", siguiente))

        ' A state moved to another country keeps its key there.
        Ejecuta("INSERT INTO estado (pais_id, edo_id, edo_nombre) VALUES (70, 77, @p0)", "ESTADO VIAJERO")
        f.txtBusqueda.Text = "ESTADO VIAJERO"
        f.btnBuscar.PerformClick()
        Espera(f)
        f.fgListado.Row = 1
        ' Only the country combo changes here. The row must then exist as country 146 with key 77
        ' and its original name, rather than taking the next key of its new country.
        Usuario(Sub() Pulsa(f, "Editar"), "Yes", Captura(Sub(d As Form) Combo(d, "pais_id").SelectedValue = 146D))
        Guardado()
        Assert.Equal("ESTADO VIAJERO", Ejecuta("SELECT edo_nombre FROM estado WHERE pais_id = 146 AND edo_id = 77"))
        f.Close()
    End Sub

    <Fact>
    Public Sub CiudadNuevaEnElEstadoQueDaElPais()
        Sesion()
        Dim f = Listado(26)
        ' City keys are counted within one country and state pair, here 146 and 14.
        Dim siguiente = CDec(Ejecuta("SELECT ISNULL(MAX(cd_id), 0) + 1 FROM ciudad WHERE pais_id = 146 AND edo_id = 14"))
        Usuario(Sub() Pulsa(f, "Nuevo"), "Yes", Captura(Sub(d As Form)
                                                     Combo(d, "pais_id").SelectedValue = 146D
                                                     ' The country is set before the state. The city must
                                                     ' receive the next key within (146, 14).
                                                     Combo(d, "edo_id").SelectedValue = 14D
                                                     Campo(d, "cd_nombre").Text = "ZAPOPAN"
                                                 End Sub))
        Guardado()
        Assert.Equal(siguiente, Ejecuta("SELECT cd_id FROM ciudad WHERE pais_id = 146 AND edo_id = 14 AND cd_nombre = @p0", "ZAPOPAN"))

        f.txtBusqueda.Text = "ZAPOPAN"
        f.btnBuscar.PerformClick()
        Espera(f)
        f.fgListado.Row = 1
        Dim estado As Object = Nothing
        Usuario(Sub() Pulsa(f, "Editar"), "Yes", Captura(Sub(d As Form)
                                                      ' When the city is opened for editing, the state
                                                      ' combo must come back preset to the stored state,
                                                      ' 14 as a Decimal.
                                                      estado = Combo(d, "edo_id").SelectedValue
                                                      Campo(d, "cd_nombre").Text = "ZAPOPAN JAL"
                                                  End Sub))
        Guardado()
        Assert.Equal(14D, estado)
        Assert.Equal("ZAPOPAN JAL", Ejecuta("SELECT cd_nombre FROM ciudad WHERE pais_id = 146 AND edo_id = 14 AND cd_id = @p0", siguiente))
        f.Close()
    End Sub

    <Fact>
    Public Sub SedeNuevaConPaisEstadoCiudadYReferenciaWeb()
        Sesion()
        Dim f = Listado(6)
        ' Sede keys are counted over the whole table, not per agency or per place.
        Dim siguiente = CDec(Ejecuta("SELECT ISNULL(MAX(sede_id), 0) + 1 FROM telrovik_agencia_sede"))
        Usuario(Sub() Pulsa(f, "Nuevo"), "Yes", Captura(Sub(d As Form)
                                                     Campo(d, "sede_nombre").Text = "CENTRO DE CONVENCIONES"
                                                     Combo(d, "pais_id").SelectedValue = 146D
                                                     Combo(d, "edo_id").SelectedValue = 23D
                                                     Combo(d, "cd_id").SelectedValue = 1D
                                                     ' Only edo_id 23 is checked after this save, keyed
                                                     ' by agency 1 and the new key.
                                                     Campo(d, "sede_referencia_web").Text = "http://www.files.example/sede.html"
                                                 End Sub))
        Guardado()
        Assert.Equal(23D, Ejecuta("SELECT edo_id FROM telrovik_agencia_sede WHERE agencia_id = 1 AND sede_id = @p0", siguiente))

        f.txtBusqueda.Text = "CENTRO DE CONVENCIONES"
        f.btnBuscar.PerformClick()
        Espera(f)
        f.fgListado.Row = 1
        Dim ciudad As Object = Nothing
        Usuario(Sub() Pulsa(f, "Editar"), "Yes", Captura(Sub(d As Form)
                                                      ' Editing must also preload the city combo with the
                                                      ' stored city 1, besides the name being renamed.
                                                      ciudad = Combo(d, "cd_id").SelectedValue
                                                      Campo(d, "sede_nombre").Text = "CENTRO CANCUN"
                                                  End Sub))
        Guardado()
        Assert.Equal(1D, ciudad)
        Assert.Equal("CENTRO CANCUN", Ejecuta("SELECT sede_nombre FROM telrovik_agencia_sede WHERE agencia_id = 1 AND sede_id = @p0", siguiente))
        f.Close()
    End Sub

    <Fact>
    Public Sub ProveedorNuevoComoClienteEnLasAgenciasMarcadas()
        Sesion()
        ' The second agency is usable only inside this Using block. Disposing it removes the
        ' user's membership there even if an assertion fails first.
        Using SegundaAgencia()
        Dim f As New frmProveedoresEdit
        f.Show()
        Assert.Equal(1, f.tvAgencias.Nodes.Count)
        f.txtRazonSocial.Text = "HOTELERA DEL CARIBE SA"
        f.txtNombreComercial.Text = "HOTEL CARIBE"
        f.txtRFC.Text = "HCA010101AA1"
        ' The first save takes two Yes answers. It must mark the supplier as a client in agency 1
        ' and copy it into agency 2, where it is found by razón social.
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes", "Yes")
        Guardado()
        ' The new key is read back from the form's key box once the save has run.
        Dim clave = CDec(f.txtIdProveedor.Text)
        Assert.Equal(True, Ejecuta("SELECT prov_cliente FROM proveedor WHERE agencia_id = 1 AND prov_id = @p0", clave))
        Assert.Equal(1, Ejecuta("SELECT COUNT(*) FROM proveedor WHERE agencia_id = 2 AND prov_razon_social = @p0", "HOTELERA DEL CARIBE SA"))
        ' Saving the same supplier again, with one Yes, must leave exactly two client rows with
        ' its razón social.
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Guardado()
        Assert.Equal(2, Ejecuta("SELECT COUNT(*) FROM cliente WHERE cliente_razon_social = @p0", "HOTELERA DEL CARIBE SA"))
        f.Close()

        ' Opening with Clave loads the stored supplier. The edit changes only the trade name and
        ' must keep the client flag, the two client rows and status 1.
        Dim g As New frmProveedoresEdit With {.Clave = clave}
        g.Show()
        Assert.Equal("HOTEL CARIBE", g.txtNombreComercial.Text)
        g.txtNombreComercial.Text = "HOTEL CARIBE PLAYA"
        Usuario(Sub() Pulsa(g, "Guardar"), "Yes")
        Guardado()
        Assert.Equal("HOTEL CARIBE PLAYA", Ejecuta("SELECT prov_nombre_comercial FROM proveedor WHERE agencia_id = 1 AND prov_id = @p0", clave))
        Assert.Equal(True, Ejecuta("SELECT prov_cliente FROM proveedor WHERE agencia_id = 1 AND prov_id = @p0", clave))
        Assert.Equal(2, Ejecuta("SELECT COUNT(*) FROM cliente WHERE cliente_razon_social = @p0", "HOTELERA DEL CARIBE SA"))
        Assert.Equal(1, Ejecuta("SELECT prov_estatus FROM proveedor WHERE agencia_id = 1 AND prov_id = @p0", clave))
        g.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ClienteNuevoConMonedaIndustriaSoftwareYAnticipo()
        Sesion()
        Using SegundaAgencia()
        Dim f As New frmClientesEdit
        f.Show()
        f.txtRazonSocial.Text = "LABORATORIOS DEL NORTE SA"
        f.txtRFC.Text = "LNO010101AA1"
        ' cmbMoneda 102, cmbTipoIndustria 20, cmbSoftwareContable 11 and 30 in txtPctAnticipo are
        ' each checked in the stored client row. The percentage comes back as a Double.
        f.cmbMoneda.SelectedValue = 102D
        f.cmbTipoIndustria.SelectedValue = 20D
        f.cmbSoftwareContable.SelectedValue = 11D
        f.txtPctAnticipo.Text = "30"
        Usuario(Sub() Pulsa(f, "Guardar"), "Yes")
        Guardado()
        Dim clave = CDec(f.txtIdCliente.Text)
        Assert.Equal(102D, Ejecuta("SELECT mon_id FROM cliente WHERE agencia_id = 1 AND cliente_id = @p0", clave))
        Assert.Equal(20D, Ejecuta("SELECT ti_id FROM cliente WHERE agencia_id = 1 AND cliente_id = @p0", clave))
        Assert.Equal(11D, Ejecuta("SELECT sc_id FROM cliente WHERE agencia_id = 1 AND cliente_id = @p0", clave))
        Assert.Equal(30.0, Ejecuta("SELECT cte_pct_anticipo FROM cliente WHERE agencia_id = 1 AND cliente_id = @p0", clave))
        ' The new client is also copied once into agency 2.
        Assert.Equal(1, Ejecuta("SELECT COUNT(*) FROM cliente WHERE agencia_id = 2 AND cliente_razon_social = @p0", "LABORATORIOS DEL NORTE SA"))
        f.Close()

        Dim g As New frmClientesEdit With {.Clave = clave}
        g.Show()
        ' Reopening by Clave must preset the currency combo with the stored 102.
        Assert.Equal(102D, CDec(g.cmbMoneda.SelectedValue))
        g.txtRazonSocial.Text = "LABORATORIOS DEL NORTE SAPI"
        Usuario(Sub() Pulsa(g, "Guardar"), "Yes")
        Guardado()
        Assert.Equal("LABORATORIOS DEL NORTE SAPI", Ejecuta("SELECT cliente_razon_social FROM cliente WHERE agencia_id = 1 AND cliente_id = @p0", clave))
        Assert.Equal(1, Ejecuta("SELECT cliente_estatus FROM cliente WHERE agencia_id = 1 AND cliente_id = @p0", clave))
        ' After the edit, the client keeps status 1, cte_aplica_anticipo is 1 and the 30 percent
        ' is unchanged.
        Assert.Equal(1, Ejecuta("SELECT cte_aplica_anticipo FROM cliente WHERE agencia_id = 1 AND cliente_id = @p0", clave))
        Assert.Equal(30.0, Ejecuta("SELECT cte_pct_anticipo FROM cliente WHERE agencia_id = 1 AND cliente_id = @p0", clave))
        g.Close()
        End Using
    End Sub

    ' What a user does in the edit dialog: fills it, then clicks Guardar and closes it (posted, so
    ' that the confirmation and the notice of Guardar get answered).
    Private Function Captura(ByVal llena As Action(Of Form)) As Action(Of Form)
        ' llena runs before anything is posted, so Guardar sees the filled fields. Close runs
        ' right after Guardar returns, ending the dialog whatever the save reported.
        Return Sub(d As Form)
                   llena(d)
                   d.BeginInvoke(New MethodInvoker(Sub()
                                                       Pulsa(d, "Guardar")
                                                       d.Close()
                                                   End Sub))
               End Sub
    End Function

    ' The save ended with its notice and no error.
    Private Sub Guardado()
        ' The tests rely on Mensajes holding only the last Usuario call's messages: the user test
        ' records an error and later calls Guardado, which must not see it. When one call saves
        ' twice, the notice only needs to appear once.
        Assert.DoesNotContain(Mensajes, Function(m) m.StartsWith("ERROR|"))
        Assert.Contains("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes)
    End Sub

    ' A listing opened as Configuración's buttons open it, once its rows are loaded.
    Private Function Listado(ByVal cat As Double) As frmCatalogoListado
        Dim f As New frmCatalogoListado With {.CatId = cat}
        f.Show()
        Espera(f)
        Return f
    End Function

    ''' <summary>
    ''' Both lookups search all nested controls for the C1InputPanel named ipModulo and fetch the
    ''' item by name. The first match is used, and the item is converted to the requested input type
    ''' on return. Without such a panel the (0) index throws.
    ''' </summary>
    Private Function Campo(ByVal d As Form, ByVal nombre As String) As InputTextBox
        Return CType(d.Controls.Find("ipModulo", True)(0), C1InputPanel).Items(nombre)
    End Function

    Private Function Combo(ByVal d As Form, ByVal nombre As String) As InputComboBox
        Return CType(d.Controls.Find("ipModulo", True)(0), C1InputPanel).Items(nombre)
    End Function

    ' A second agency of the same user, where new suppliers and clients are replicated, for as
    ' long as the test runs: afterwards the user logs in again to one agency only.
    Private Function SegundaAgencia() As IDisposable
        ' Agency 2 is inserted only when it is absent, so repeated runs reuse it. The membership
        ' under Correo is added every time, and it is the only thing the returned Limpieza
        ' removes; the agency row stays.
        If CInt(Ejecuta("SELECT COUNT(*) FROM agencia WHERE agencia_id = 2")) = 0 Then
            Ejecuta("INSERT INTO agencia (agencia_id, agencia_razon_social, mon_id, pais_id) VALUES (2, @p0, 101, 146)", "TELROVIK NORTE")
        End If
        Ejecuta("INSERT INTO agencia_usuario (agencia_id, ageusr_email, ageusr_nombre, agerol_id, ageusr_estatus) VALUES (2, @p0, @p1, 1, 1)", Correo, "Administrador")
        Return New Limpieza(Sub() Ejecuta("DELETE FROM agencia_usuario WHERE agencia_id = 2"))
    End Function

    Private Class Limpieza
        Implements IDisposable
        Private ReadOnly accion As Action
        Public Sub New(ByVal accion As Action)
            Me.accion = accion
        End Sub
        ''' <summary>
        ''' Each call to Dispose runs the action again. The DELETE given by SegundaAgencia can be
        ''' repeated without error.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            accion()
        End Sub
    End Class
End Class
