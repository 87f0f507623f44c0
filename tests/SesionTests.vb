' Sign-in, password change, the main window and its roles, the authorization password,
' Personalización and the launcher.
Public Class SesionTests
    <Fact>
    Public Sub LoginCargaAgenciaUsuarioYBackOffice()
        ' Sesion returns at once when strUsrEmail already equals Correo, so if another test signed
        ' in first, these checks read the globals left by that earlier sign-in.
        Sesion()
        Assert.Equal(Correo, strUsrEmail)
        Assert.Equal(1.0, dblAgSel)
        Assert.False(String.IsNullOrEmpty(strAgRazonSocial))
        Assert.Equal("1", strUsrIdBO)
    End Sub

    ' A user of two agencies chooses one; the remembered e-mail fills the next login.
    <Fact>
    Public Sub LoginEligeEmpresaYRecuerdaUsuario()
        Const correoMulti As String = "multi.sesion@telrovik.example"
        ' The second agency, 910, uses mon_id 101 and pais_id 146, the same currency and country
        ' that PrincipalDelAdministradorAbreCadaBoton expects to find in the catalogs.
        Ejecuta("INSERT INTO agencia (agencia_id, agencia_razon_social, agencia_rfc, agencia_servidor_ant, agencia_pagina_web, mon_id, pais_id, agencia_mostrar_cotaereos, agencia_ligar_bo, agencia_directorio_soportes) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)", 910, "SEGUNDA AGENCIA SESION", "SAS000101AAA", "", "http://www.segunda.example", 101, 146, False, False, "soportes")
        For Each agencia In {1, 910}
            ' The same e-mail is inserted for agencies 1 and 910 with role 2, active and with no
            ' password change pending, so this login finds one user in two agencies.
            Ejecuta("INSERT INTO agencia_usuario (agencia_id, ageusr_email, ageusr_nombre, ageusr_password, agerol_id, ageusr_estatus, ageusr_cambiar_password) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", agencia, correoMulti, "Usuario Multi", "Multi123", 2, True, False)
        Next

        ' The Finally empties the UsrId setting even when an assertion fails, so a remembered
        ' e-mail cannot carry over into other tests.
        Try
            Dim f As New frmLogin
            f.Show()
            f.txtUsuario.Text = correoMulti
            ' ValidateChildren runs the e-mail box's validation as leaving the box would, inside
            ' Usuario so that any message box it opens is answered instead of blocking; the test
            ' expects the company combo to appear for a user of two agencies.
            Usuario(Sub() f.ValidateChildren())
            Assert.Equal(C1.Win.C1InputPanel.Visibility.Visible, f.cmbEmpresa.Visibility)
            ' The agency is chosen by value, given as a Decimal literal.
            f.cmbEmpresa.SelectedValue = 910D
            f.txtPassword.Text = "Multi123"
            f.chbRecordarUsr.Checked = True
            ' Pulsa searches the whole control tree of f for a visible Login button; Usuario
            ' answers any message box with its first button.
            Usuario(Sub() Pulsa(f, "Login"))
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal(910.0, dblAgSel)
            Assert.Equal("SEGUNDA AGENCIA SESION", strAgRazonSocial)
            Assert.Equal("Usuario Multi", strUsrNombre)
            ' The test expects the initials to be the first letters of the two words of the name:
            ' "Usuario Multi" gives "UM".
            Assert.Equal("UM", strUsrIniciales)
            f.Dispose()

            Dim g As New frmLogin
            ' The second form is shown inside Usuario because its Load may open message boxes; the
            ' test expects that Load refills the remembered e-mail, checks the box and shows the
            ' combo again.
            Usuario(Sub() g.Show())
            Assert.Equal(correoMulti, g.txtUsuario.Text)
            Assert.True(g.chbRecordarUsr.Checked)
            Assert.Equal(C1.Win.C1InputPanel.Visibility.Visible, g.cmbEmpresa.Visibility)
            g.Dispose()
        Finally
            SaveSetting("TELROVIK", "TELROVIK", "UsrId", "")
        End Try
    End Sub

    <Fact>
    Public Sub LoginRechazaCorreoDesconocidoYPasswordIncorrectoYLimpia()
        Dim f As New frmLogin
        f.Show()
        f.txtUsuario.Text = "nadie.sesion@telrovik.example"
        ' An unknown e-mail opens a message box during validation; Usuario notes it as
        ' "TITLE|text" in Mensajes, which Assert.Contains then searches.
        Usuario(Sub() f.ValidateChildren())
        Assert.Contains("USUARIO NO DADO DE ALTA|El usuario: nadie.sesion@telrovik.example no está dado de alta.", Mensajes)

        f.txtUsuario.Text = Correo
        f.txtPassword.Text = "Equivocada"
        Usuario(Sub() Pulsa(f, "Login"))
        ' Usuario clears Mensajes at the start of each call, so equality with a one-element array
        ' proves this click showed exactly one message box.
        Assert.Equal({"DATOS INCORRECTOS|El e-mail o password son incorrectos."}, Mensajes)
        ' A rejected login leaves the form open.
        Assert.True(f.Visible)

        Usuario(Sub() Pulsa(f, "Limpiar"))
        Assert.Equal("", f.txtUsuario.Text)
        Assert.Equal("", f.txtPassword.Text)
        f.Dispose()
    End Sub

    ' frmCambioPassword opens from the login for a user whose password must change.
    <Fact>
    Public Sub CambioPasswordRechazaVacioYDistintoYQuitaLaMarca()
        Const correoCambio As String = "cambio.sesion@telrovik.example"
        ' ageusr_cambiar_password is True here, the flag the test expects to open
        ' frmCambioPassword from the login.
        Ejecuta("INSERT INTO agencia_usuario (agencia_id, ageusr_email, ageusr_nombre, ageusr_password, agerol_id, ageusr_estatus, ageusr_cambiar_password) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", 1, correoCambio, "Usuario Cambio", "Temporal1", 2, True, True)
        Dim f As New frmLogin
        f.Show()
        f.txtUsuario.Text = correoCambio
        Dim strUsrId As String = ""
        ' The CType to Action(Of Form) turns the lambda into a Delegate instead of a String, so
        ' Usuario queues it for the next visible modal form rather than treating it as a button
        ' name.
        Usuario(Sub() f.ValidateChildren(), CType(Sub(d As Form) d.BeginInvoke(Sub()
                                                                                   Dim c = CType(d, frmCambioPassword)
                                                                                   strUsrId = c.UsrId
                                                                                   ' Three clicks in turn: both boxes empty, then
                                                                                   ' "Nueva123" against "Nueva12", then matching
                                                                                   ' values; the timer notes and answers each resulting
                                                                                   ' message box, which yields the three messages
                                                                                   ' asserted below in this order.
                                                                                   Pulsa(c, "Aceptar")
                                                                                   c.txtPasswordNuevo.Text = "Nueva123"
                                                                                   c.txtPasswordConfirmar.Text = "Nueva12"
                                                                                   Pulsa(c, "Aceptar")
                                                                                   c.txtPasswordConfirmar.Text = "Nueva123"
                                                                                   Pulsa(c, "Aceptar")
                                                                               End Sub), Action(Of Form)))
        Assert.Equal(correoCambio, strUsrId)
        Assert.Equal({"PASSWORD INCORRECTO|El password no puede estar vacio.",
                      "CONFIRMACION INCORRECTA|La confirmación del password es incorrecta.",
                      "PASSWORD ACTUALIZADO|El cambio de password se realizó correctamente!"}, Mensajes)
        ' ExecuteScalar reads the stored values back directly from the database, so these checks
        ' do not depend on what the form displays.
        Assert.Equal("Nueva123", Ejecuta("SELECT ageusr_password FROM agencia_usuario WHERE ageusr_email = @p0", correoCambio))
        Assert.Equal(False, Ejecuta("SELECT ageusr_cambiar_password FROM agencia_usuario WHERE ageusr_email = @p0", correoCambio))
        f.Dispose()
    End Sub

    ''' <summary>Opens mdiTELROVIK, signing in through the frmLogin its Load shows.</summary>
    Private Function Principal(ByVal correoUsr As String, ByVal contrasenaUsr As String) As mdiTELROVIK
        Dim mdi As New mdiTELROVIK
        ' mdi.Show runs inside Usuario; the test expects its Load to open frmLogin modally, which
        ' the queued Sub fills and submits with the given credentials.
        Usuario(Sub() mdi.Show(), CType(Sub(d As Form) d.BeginInvoke(Sub()
                                                                         CType(d, frmLogin).txtUsuario.Text = correoUsr
                                                                         CType(d, frmLogin).txtPassword.Text = contrasenaUsr
                                                                         Pulsa(d, "Login")
                                                                     End Sub), Action(Of Form)))
        Return mdi
    End Function

    ''' <summary>The tab control that shows the ribbon's visible tabs.</summary>
    Private Function Pestanas(ByVal mdi As mdiTELROVIK) As TabControl
        ' Single throws if the window has no ribbon or more than one tab control, failing the
        ' calling test at once.
        Return mdi.Controls.OfType(Of C1.Win.C1Ribbon.C1Ribbon)().Single().Controls.OfType(Of TabControl)().Single()
    End Function

    ''' <summary>The box of the selected event on the Eventos tab.</summary>
    Private Function Evento(ByVal mdi As mdiTELROVIK) As TextBox
        ' The path goes from the first tab page to its first control and then through every
        ' group's text boxes; Single requires exactly one text box among all of them.
        Return Pestanas(mdi).TabPages(0).Controls(0).Controls.Cast(Of Control)().SelectMany(Function(g) g.Controls.OfType(Of TextBox)()).Single()
    End Function

    ' The administrator's main window: status bar, tabs, catalogs, rate, and every ribbon button.
    <Fact>
    Public Sub PrincipalDelAdministradorAbreCadaBoton()
        Sesion()
        ' The maps are emptied first, so the Contains checks below prove that the main window's
        ' load fills them again.
        mapMoneda.Clear()
        mapPais.Clear()
        Dim mdi = Principal(Correo, Contrasena)
        Assert.Equal({"TELROVIK EVENTOS", "Administrador Telrovik"}, {mdi.sbTELROVIK.Items(0).Text, mdi.sbTELROVIK.Items(2).Text})
        ' The failure message includes the e-mail, the agency and the messages seen, to show why
        ' the window did not open as administrator.
        Assert.True(bAdministrador, strUsrEmail & " " & dblAgSel & " " & String.Join(";", Mensajes))
        Dim tabRibbon = Pestanas(mdi)
        Assert.Equal({"Eventos", "Operación", "Configuración", "Finanzas"}, tabRibbon.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text).ToArray())
        Assert.True(mapMoneda.Contains(101D))
        Assert.True(mapPais.Contains(146D))
        Assert.Equal(17.25, dblTipoCambio)

        ' Failures are collected, so every button is tried before a single Assert.Empty reports
        ' them all; abiertas records, in click order, the form that each button opened.
        Dim fallas As New List(Of String)
        Dim abiertas As New List(Of String)
        For Each pagina As TabPage In tabRibbon.TabPages
            ' Each tab is selected and the message loop run, because a control on a hidden tab
            ' page reports Visible as False and would be filtered out below.
            tabRibbon.SelectedTab = pagina
            Application.DoEvents()
            For Each grupo As Control In pagina.Controls(0).Controls
                ' ToList takes a snapshot of the buttons before clicking, since the clicks may
                ' change the controls.
                For Each boton In grupo.Controls.OfType(Of Button)().Where(Function(b) b.Visible).ToList()
                    Dim nombre = pagina.Text & "/" & grupo.Controls.OfType(Of Label)().First().Text & "/" & boton.Text
                    ' Seleccionar Evento opens a modal listing that
                    ' SeleccionarEventoConCierreEntregadoYLimpiarlo drives separately; the Soporte
                    ' Remoto group is left out as well.
                    If boton.Text = "Seleccionar Evento" OrElse grupo.Controls.OfType(Of Label)().First().Text = "Soporte Remoto" Then Continue For
                    Try
                        Usuario(Sub() boton.PerformClick())
                        ' Limpiar Evento is the only button that is not expected to open an MDI
                        ' child.
                        If boton.Text <> "Limpiar Evento" AndAlso mdi.MdiChildren.Length = 0 Then fallas.Add(nombre & ": no abrió")
                    Catch ex As Exception
                        fallas.Add(nombre & ": " & ex.GetType().Name & " " & ex.Message)
                    End Try
                    For Each hija In mdi.MdiChildren
                        ' Catalog listings share one form type, so their CatId tells them apart in
                        ' the expected list.
                        abiertas.Add(If(TypeOf hija Is frmCatalogoListado, "frmCatalogoListado " & CType(hija, frmCatalogoListado).CatId, hija.GetType().Name))
                        ' Each child is closed inside Usuario so any closing confirmation is
                        ' answered; the MdiChildren check for the next button then sees only forms
                        ' opened by that click.
                        Usuario(Sub() hija.Close())
                    Next
                Next
            Next
        Next
        Assert.Empty(fallas)
        Assert.Equal({"frmEventoEdit", "frmCotizacionEdit", "frmSolicitudPago", "frmSolicitudCobro", "frmCierreEdit", "frmCierreConsolidacion",
                      "frmTraslados", "frmMateriales", "frmRooming", "frmImagenes", "frmPersonalizacion",
                      "frmCatalogoListado 11", "frmCatalogoListado 1", "frmCatalogoListado 2", "frmCatalogoListado 6", "frmCatalogoListado 7",
                      "frmCatalogoListado 25", "frmCatalogoListado 26", "frmCatalogoListado 17", "frmCatalogoListado 18",
                      "frmAdministracionPagos", "frmAdministracionCobros", "frmReporteUtilidadEvento", "frmReporteBalanceDK"}, abiertas)
        mdi.Close()
    End Sub

    <Fact>
    Public Sub PrincipalMuestraLoQueCadaRolPuedeUsar()
        Sesion()
        Const correoRol As String = "rol.sesion@telrovik.example"
        Ejecuta("INSERT INTO agencia_usuario (agencia_id, ageusr_email, ageusr_nombre, ageusr_password, agerol_id, ageusr_estatus, ageusr_cambiar_password) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", 1, correoRol, "Usuario Rol", "Rol123", 3, True, False)
        ' One user is moved through roles 3, 4 and 2 and signs in again each time; no role sees
        ' Configuración, Finanzas is hidden only for role 2, and Crear Evento and Cotizar are
        ' hidden only for role 3.
        For Each rol In {3, 4, 2}
            Ejecuta("UPDATE agencia_usuario SET agerol_id = @p0 WHERE ageusr_email = @p1", rol, correoRol)
            Dim mdi = Principal(correoRol, "Rol123")
            Assert.False(bAdministrador)
            Dim visibles = Pestanas(mdi).TabPages.Cast(Of TabPage)().Select(Function(p) p.Text).ToList()
            Assert.DoesNotContain("Configuración", visibles)
            Assert.Equal(rol <> 2, visibles.Contains("Finanzas"))
            Assert.Equal(rol <> 3, mdi.rbtnCrearEvento.Visible)
            Assert.Equal(rol <> 3, mdi.rbtnCotizar.Visible)
            mdi.Close()
        Next
    End Sub

    ' Seleccionar Evento takes the quotation chosen in frmCotizacionListado; a delivered closing
    ' locks the payment and collection requests until Limpiar Evento.
    <Fact>
    Public Sub SeleccionarEventoConCierreEntregadoYLimpiarlo()
        Sesion()
        Ejecuta("INSERT INTO telrovik_agencia_evento_cotizacion (agencia_id, evento_id, cot_id, cot_nombre_evento, ageusr_email, cot_estatus) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", 1, 9101, 1, "CONGRESO SESION", Correo, 2)
        ' The closing is marked as delivered, which the test expects to lock the payment and
        ' collection requests once the event is selected.
        Ejecuta("INSERT INTO telrovik_agencia_evento_cierre (agencia_id, evento_id, cot_id, cierre_id, ageusr_email, cierre_estatus, cierre_entregado) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", 1, 9101, 1, 1, Correo, 1, True)
        Dim mdi = Principal(Correo, Contrasena)
        ' The queued Sub runs on frmCotizacionListado itself: it sets the globals that a chosen
        ' quotation leaves and closes the modal listing by setting DialogResult to OK.
        Usuario(Sub() Pulsa(mdi, "Seleccionar Evento"), CType(Sub(d As Form)
                                                                 Assert.Equal(13.0, CType(d, frmCotizacionListado).CatId)
                                                                 dblConEveId = 9101
                                                                 dblConCotId = 1
                                                                 strConCotNombre = "CONGRESO SESION"
                                                                 d.DialogResult = DialogResult.OK
                                                             End Sub, Action(Of Form)))
        Assert.Equal("CONGRESO SESION", Evento(mdi).Text)
        Assert.Equal(9101.0, dblSelEveId)
        ' The test expects cot_estatus 2, as seeded above, to count as approved.
        Assert.True(bSelCotAprobada)
        Assert.Equal({"CIERRE ENTREGADO|El cierre de este evento ya fue entregado. No podrá ingresar nuevas solicitudes de pago o de cobro."}, Mensajes)
        Assert.False(mdi.rbtnSolPagos.Enabled)
        Assert.False(mdi.rbtnSolCobros.Enabled)

        ' Pulsa is called outside Usuario, so if Limpiar Evento opened a message box the test
        ' would block on it.
        Pulsa(mdi, "Limpiar Evento")
        Assert.Equal("", Evento(mdi).Text)
        Assert.Equal(0.0, dblSelEveId)
        Assert.True(mdi.rbtnSolPagos.Enabled)
        Assert.True(mdi.rbtnSolCobros.Enabled)
        mdi.Close()
    End Sub

    <Fact>
    Public Sub PasswordAutorizacionRechazaVacioEIncorrectoYAceptaElBueno()
        Sesion()
        Dim f As New frmPasswordAutorizacion
        f.Show()
        ' Each click runs in its own Usuario call, so every assertion on Mensajes covers that
        ' click alone.
        Usuario(Sub() Pulsa(f, "Aceptar"))
        Assert.Equal({"FALTA PASSWORD|Necesita especificar el password de autorización."}, Mensajes)
        f.txtPassword.Text = "Incorrecto"
        Usuario(Sub() Pulsa(f, "Aceptar"))
        Assert.Equal({"PASSWORD INCORRECTO|El password ingresado es incorrecto."}, Mensajes)
        ' The administrator's own login password is expected to be accepted as the authorization
        ' password.
        f.txtPassword.Text = Contrasena
        Usuario(Sub() Pulsa(f, "Aceptar"))
        Assert.Empty(Mensajes)
        Assert.Equal(DialogResult.OK, f.DialogResult)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub PersonalizacionGuardaAgenciaYTarjetas()
        Sesion()
        Dim f As New frmPersonalizacion
        f.Show()
        Assert.Equal("TELROVIK EVENTOS", f.txtRazonSocial.Text)
        Assert.Equal(101D, CDec(f.cmbMoneda.SelectedValue))
        Assert.Equal(strServidor, f.txtServidorBO.Text)

        Pulsa(f, "Agregar Tarjeta")
        ' Agregar Tarjeta is expected to add a new row at the end; r is the index of that row.
        Dim r = f.fgTC.Rows.Count - 1
        ' Id Contable (column 13) stays empty.
        Dim valores As Object() = {146D, 101D, "BANCO SESION", "4000123412341234", "ADMINISTRADOR", "VI", "CO", 1, 1, "VISA SESION", 1, 5, 25}
        ' Columns 0 to 12 are written with SetData, bypassing cell editing; the order of valores
        ' follows the grid's columns.
        For c As Integer = 0 To 12
            f.fgTC.SetData(r, c, valores(c))
        Next
        f.txtPaginaWeb.Text = "http://www.telrovik.example/sesion"
        ' The String "Yes" is queued as a button name, so the confirmation is answered with Yes
        ' rather than with its first button.
        Usuario(Sub() Pulsa(f, "Actualizar Información"), "Yes")
        Assert.Equal({"CONFIRMACION|Actualizar la información?", "INFORMACION GUARDADA|La información se guardó correctamente!"}, Mensajes)
        Assert.Equal("http://www.telrovik.example/sesion", Ejecuta("SELECT agencia_pagina_web FROM agencia WHERE agencia_id = 1"))
        ' The web page is restored to strAgWP right away; the reopened form is then expected to
        ' show that restored value.
        Ejecuta("UPDATE agencia SET agencia_pagina_web = @p0 WHERE agencia_id = 1", strAgWP)
        Assert.Equal("BANCO SESION", Ejecuta("SELECT agetc_banco_emisor FROM agencia_tarjeta_credito WHERE agencia_id = 1 AND agetc_numero_tarjeta = @p0", "4000123412341234"))
        f.Close()

        Dim g As New frmPersonalizacion
        g.Show()
        Assert.Equal(strAgWP, g.txtPaginaWeb.Text)
        ' Row 1 is the first data row, as in Pantalla.Fila, which also starts its search at 1.
        Assert.Equal("VISA SESION", g.fgTC.GetData(1, 9))
        Assert.Equal(0, CInt(g.fgTC.GetData(1, 13)))
        g.fgTC.Row = 1
        Pulsa(g, "Eliminar Tarjeta")
        Usuario(Sub() Pulsa(g, "Actualizar Información"), "Yes")
        Assert.Contains("INFORMACION GUARDADA|La información se guardó correctamente!", Mensajes)
        ' The count of 0 holds only if the card added above was agency 1's only card.
        Assert.Equal(0, CInt(Ejecuta("SELECT COUNT(*) FROM agencia_tarjeta_credito WHERE agencia_id = 1")))
        g.Close()
    End Sub

    ' The launcher of an installed current version: its notes, and Iniciar enabled.
    <Fact>
    Public Sub LauncherConVersionActualPermiteIniciar()
        ' The installed version setting is saved here and put back in the Finally, so the launcher
        ' tests do not change what other runs see.
        Dim strAntes = GetSetting("TELROVIK", "TELROVIK", "Version")
        SaveSetting("TELROVIK", "TELROVIK", "Version", "1.0.1")
        Try
            Dim f As New TELROVIKLauncher.frmLauncher
            ' Show runs inside Usuario so any message box the launcher opens is answered; the test
            ' expects no download to start for an up-to-date version.
            Usuario(Sub() f.Show())
            Assert.Equal("1.0.1", f.lblVersion.Text)
            Assert.Equal("Correcciones generales.", f.c1eInfoVersion.Text)
            Assert.Equal("La aplicación está actualizada", f.lblLeyenda.Text)
            Assert.True(f.lblLeyenda.Visible)
            Assert.False(f.pbaDescarga.Visible)
            Assert.True(f.biIniciar.Enabled)
            Assert.False(f.bgwDescarga.IsBusy)
            f.Dispose()
        Finally
            SaveSetting("TELROVIK", "TELROVIK", "Version", strAntes)
        End Try
    End Sub

    ' A newer version whose file the host lacks: the installed version stays.
    <Fact>
    Public Sub LauncherConDescargaFallidaConservaLaVersion()
        Dim strAntes = GetSetting("TELROVIK", "TELROVIK", "Version")
        SaveSetting("TELROVIK", "TELROVIK", "Version", "1.0.1")
        ' Version 1.0.2 of producto_id 3 is newer than the installed 1.0.1, so the test expects
        ' the launcher to try to update.
        Ejecuta("INSERT INTO producto_version (producto_id, prodver_version, prodver_fecha, prodver_informacion) VALUES (3, '1.0.2', '20260101', 'Nueva')")
        Ejecuta("INSERT INTO producto_version_archivo (producto_id, prodver_version, prodverarch_id, prodverarch_nombre_descarga, prodverarch_directorio_descarga, prodverarch_ruta_ftp) VALUES (3, '1.0.2', 1, 'FALTA.txt', '', 'http://www.files.example/telrovik/3/1.0.2/FALTA.txt')")
        Try
            Dim f As New TELROVIKLauncher.frmLauncher
            ' Espera keeps the message loop running for up to 20 seconds until the download worker
            ' stops, inside Usuario so that any error message box is answered.
            Usuario(Sub()
                        f.Show()
                        Espera(Function() Not f.bgwDescarga.IsBusy)
                    End Sub)
            Assert.Equal("No se pudo completar la actualización", f.lblLeyenda.Text)
            ' The setting still reading 1.0.1 shows that the failed download did not record the
            ' new version.
            Assert.Equal("1.0.1", GetSetting("TELROVIK", "TELROVIK", "Version"))
            f.Dispose()
        Finally
            ' The rows inserted for 1.0.2 are removed in the Finally, so later launcher runs see
            ' only the version they expect.
            Ejecuta("DELETE FROM producto_version_archivo WHERE prodver_version = '1.0.2'")
            Ejecuta("DELETE FROM producto_version WHERE prodver_version = '1.0.2'")
            SaveSetting("TELROVIK", "TELROVIK", "Version", strAntes)
        End Try
    End Sub
End Class
