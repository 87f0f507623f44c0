' Hosts the application's main MDI window: on load it runs a modal login, shows the agency and
' user, reads the user's role to decide which ribbon tabs and buttons appear, fills the shared
' currency and country maps, and scrapes an exchange rate from a web page into dblTipoCambio.
' Ribbon button handlers then open child forms inside this window, passing each button's Tag as
' CatId so one form class can serve several catalogs. Selecting an event through the quotation
' listing stores its ids in shared globals and sets the approval flag and request-button states,
' and clearing the event resets them.
Imports System.Data.SqlClient

Public Class mdiTELROVIK
    Private Sub mdiTELROVIK_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The login runs modally before anything else, and only a non-Cancel result lets the
        ' window fill itself from the globals read below.
        Dim frmLogin As New frmLogin
        frmLogin.ShowDialog()
        If frmLogin.DialogResult = Windows.Forms.DialogResult.Cancel Then
            ' Cancel ends the application, and the Else branch keeps the rest of the load from
            ' running.
            Application.Exit()
        Else
            rlblAgencia.Text = strAgRazonSocial
            rlblUsuario.Text = strUsrNombre
            ' DbConn may return Nothing. In that case role-based visibility and the currency and
            ' country maps are skipped, but the exchange rate is still fetched.
            Dim cnTELROVIK As SqlConnection = DbConn()
            If Not cnTELROVIK Is Nothing Then
                Dim cmdTELROVIK As New SqlCommand
                Dim sSQL As String = ""
                cmdTELROVIK.Connection = cnTELROVIK

                ' A missing row makes ExecuteScalar return Nothing, which CDbl turns into 0. A
                ' NULL agerol_id makes CDbl throw, and the Catch then leaves the tabs and
                ' bAdministrador as they were.
                sSQL = "SELECT agerol_id FROM agencia_usuario WHERE agencia_id = @agencia_id AND ageusr_email = @ageusr_email"
                cmdTELROVIK.CommandText = sSQL
                cmdTELROVIK.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmdTELROVIK.Parameters.AddWithValue("@ageusr_email", If(strUsrEmail, ""))
                Try
                    ' Role 1 shows tab 1 and marks the user as administrator, while any other
                    ' value read hides tab 2 and then tests 3 and 4. For example, role 3 hides the
                    ' create-event, quote and housing buttons and shows finance, role 4 shows
                    ' finance only, and role 0 or 2 hides finance.
                    If CDbl(cmdTELROVIK.ExecuteScalar) = 1 Then
                        Me.c1rTELROVIK.Tabs(1).Visible = True
                        bAdministrador = True
                    Else

                        Me.c1rTELROVIK.Tabs(2).Visible = False
                        bAdministrador = False
                        'Puede habilitar el modulo de finanzas
                        If CDbl(cmdTELROVIK.ExecuteScalar) = 3 Then
                            Me.rbtnCrearEvento.Visible = False
                            Me.rbtnCotizar.Visible = False
                            Me.rbtnHousing.Visible = False
                            Me.rtabFinanzas.Visible = True
                        ElseIf CDbl(cmdTELROVIK.ExecuteScalar) = 4 Then
                            Me.rtabFinanzas.Visible = True
                        Else
                            Me.rtabFinanzas.Visible = False
                        End If

                    End If
                Catch ex As Exception

                End Try

                'Obtener Monedas
                sSQL = "SELECT mon_id, (mon_nombre + ', ' + mon_codigo) AS mon_nombre FROM moneda ORDER BY mon_nombre ASC"
                ' The role query's two parameters remain attached to the command, but neither this
                ' query nor the country query references them.
                cmdTELROVIK.CommandText = sSQL
                Dim dRead As SqlDataReader
                Try
                    ' Both readers share one Try, so a failure while reading currencies also skips
                    ' the country load. Entries added before the failure stay in the maps.
                    dRead = cmdTELROVIK.ExecuteReader
                    While dRead.Read()
                        ' Keys are converted to Decimal, so lookups in these maps must use Decimal
                        ' ids. Each value is the display text, with the currency name and code
                        ' joined by a comma.
                        mapMoneda.Add(CDec(dRead.Item("mon_id")), dRead.Item("mon_nombre"))
                    End While
                    ' The reader must be closed before the same connection can open the next
                    ' reader.
                    dRead.Close()
                    'Obtener Paises
                    sSQL = "SELECT pais_id, pais_nombre FROM pais ORDER BY pais_nombre ASC"
                    cmdTELROVIK.CommandText = sSQL
                    dRead = cmdTELROVIK.ExecuteReader
                    While dRead.Read()
                        mapPais.Add(CDec(dRead.Item("pais_id")), dRead.Item("pais_nombre"))
                    End While
                    dRead.Close()
                Catch ex As Exception

                End Try

                ' The connection is closed here rather than in a Finally. It is still reached
                ' after a failure because both Try blocks catch every exception.
                cnTELROVIK.Close()
            End If

            'Obtener el tipo de cambio
            Dim strHTML As String
            ' The rate is scraped by position from the returned HTML. Each Mid jumps just past a
            ' marker, and the added offset is that marker's length: 61 for the left-aligned cell
            ' tag and 18 for the right-aligned one.
            strHTML = GetPageHTML("http://www.banxico.org.mx/tipcamb/tipCamMIAction.do?idioma=sp")

            strHTML = Mid(strHTML, InStr(1, strHTML, "<td style=""padding-top:5px;padding-bottom:5px;"" align=""left"">") + 61)
            ' Three right-aligned cells are passed after the first marker, so the kept text starts
            ' inside the third right-aligned cell. If a marker is missing, InStr returns 0 and Mid
            ' starts at the offset itself.
            strHTML = Mid(strHTML, InStr(1, strHTML, "<td align=""right"">") + 18)
            strHTML = Mid(strHTML, InStr(1, strHTML, "<td align=""right"">") + 18)
            strHTML = Mid(strHTML, InStr(1, strHTML, "<td align=""right"">") + 18)
            ' Line breaks and spaces are removed so the number leads the string, then seven
            ' characters are kept and any "<" stripped. For example, a line break, spaces, then
            ' 17.8523</td> becomes "17.8523".
            strHTML = Replace(Replace(strHTML, vbCrLf, ""), " ", "")
            strHTML = Mid(strHTML, 1, 7)
            strHTML = Replace(strHTML, "<", "")
            ' Text that isn't numeric sets the rate to 1. For example, "17.85</td>" is cut to
            ' "17.85</" and then "17.85/", which fails IsNumeric.
            If IsNumeric(strHTML) Then
                dblTipoCambio = strHTML
            Else
                dblTipoCambio = 1
            End If

        End If
    End Sub

    Private Sub rbtnSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnSalir.Click
        ' This ends the whole application, closing any open child forms with it.
        Application.Exit()
    End Sub

    Private Sub rbtnPersonalizacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnPersonalizacion.Click
        ' The form opens as an MDI child, and each click creates a new instance, so several copies
        ' can be open at once.
        Dim frmEs As New frmPersonalizacion
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    'CATALOGOS
    Private Sub rbtnTipoEvento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnTipoEvento.Click
        ' CatId comes from the button's Tag, set outside this code, so the same listing form
        ' serves every catalog button below. Changing a Tag changes which catalog opens.
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnTipoEvento.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnTipoAsistente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnTipoAsistente.Click
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnTipoAsistente.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnTitulos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnTitulos.Click
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnTitulos.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnCodigosRazon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnCodigosRazon.Click
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnCodigosRazon.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnCodigosAptos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnCodigosAptos.Click
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnCodigosAptos.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnServicios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnServicios.Click
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnServicios.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnUsuarios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnUsuarios.Click
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnUsuarios.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnEstados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnEstados.Click
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnEstados.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnCiudades_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnCiudades.Click
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnCiudades.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnSedes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSedes.Click
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnSedes.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnProveedores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnProveedores.Click
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnProveedores.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnClientes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnClientes.Click
        Dim frmEs As New frmCatalogoListado
        frmEs.CatId = rbtnClientes.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub
    'CONSULTAR EVENTOS
    Private Sub rbtnCrearEvento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnCrearEvento.Click
        ' This uses the same Tag-as-CatId pattern, but it opens the event editor instead of the
        ' catalog listing.
        Dim frmEv As New frmEventoEdit
        frmEv.CatId = rbtnCrearEvento.Tag
        frmEv.MdiParent = Me
        frmEv.Show()
    End Sub

    Private Sub rbtnBuscarEvento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnBuscarEvento.Click
        ' The listing opens modally with a fixed CatId of 13 instead of a Tag, and not as an MDI
        ' child, so this handler waits for the choice.
        Dim frmEs As New frmCotizacionListado
        frmEs.CatId = 13
        frmEs.ShowDialog()
        Select Case frmEs.DialogResult
            Case System.Windows.Forms.DialogResult.OK
                ' On OK, the values in dblConEveId, dblConCotId and strConCotNombre become the
                ' selected event and quotation. Any other result leaves the previous selection and
                ' button states untouched.
                dblSelEveId = dblConEveId
                dblSelCotId = dblConCotId
                rtxtEvento.Text = strConCotNombre

                ' Without a connection, the ids and name are still set, but bSelCotAprobada and
                ' the request buttons keep their earlier state.
                Dim cnTELROVIK As SqlConnection = DbConn()
                Dim intCotizacionEstatus As Integer
                Dim bCierreEntregado As Boolean
                If Not cnTELROVIK Is Nothing Then
                    Dim cmdTELROVIK As New SqlCommand
                    Dim sSQL As String = ""
                    cmdTELROVIK.Connection = cnTELROVIK
                    Try

                    'ESTATUS COTIACION
                    sSQL = "SELECT cot_estatus FROM telrovik_agencia_evento_cotizacion WHERE "
                    sSQL = sSQL & "agencia_id = @agencia_id AND "
                    sSQL = sSQL & "evento_id = @evento_id AND "
                    sSQL = sSQL & "cot_id = @cot_id"
                    cmdTELROVIK.CommandText = sSQL
                    ' These three parameters stay on the command and also serve the closing query,
                    ' which uses the same names.
                    cmdTELROVIK.Parameters.AddWithValue("@agencia_id", dblAgSel)
                    cmdTELROVIK.Parameters.AddWithValue("@evento_id", dblSelEveId)
                    cmdTELROVIK.Parameters.AddWithValue("@cot_id", dblSelCotId)

                    ' A missing quotation row returns Nothing, which converts to 0, so
                    ' bSelCotAprobada becomes False. Only status 2 counts as approved.
                    intCotizacionEstatus = cmdTELROVIK.ExecuteScalar

                    If intCotizacionEstatus = 2 Then
                        bSelCotAprobada = True
                    Else
                        bSelCotAprobada = False
                    End If

                    'ESTATUS CIERRE
                    sSQL = "SELECT ISNULL(cierre_entregado ,0) FROM telrovik_agencia_evento_cierre WHERE "
                    sSQL = sSQL & "agencia_id = @agencia_id AND "
                    sSQL = sSQL & "evento_id = @evento_id AND "
                    sSQL = sSQL & "cot_id = @cot_id"
                    cmdTELROVIK.CommandText = sSQL

                    bCierreEntregado = cmdTELROVIK.ExecuteScalar

                    If Not IsDBNull(bCierreEntregado) Then
                        ' A delivered closing disables new payment and collection requests until
                        ' another event is chosen or the selection is cleared.
                        If bCierreEntregado Then
                            rbtnSolCobros.Enabled = False
                            rbtnSolPagos.Enabled = False
                            MessageBox.Show("El cierre de este evento ya fue entregado. No podrá ingresar nuevas solicitudes de pago o de cobro.", "CIERRE ENTREGADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Else
                            rbtnSolCobros.Enabled = True
                            rbtnSolPagos.Enabled = True
                        End If
                    Else
                        rbtnSolCobros.Enabled = True
                        rbtnSolPagos.Enabled = True
                    End If
                    Finally
                        ' Finally closes the connection even when a query throws. The exception
                        ' itself is not caught in this handler.
                        cnTELROVIK.Close()
                    End Try
                End If
        End Select
    End Sub

    Private Sub rbtnLimpiarEvento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnLimpiarEvento.Click
        ' This returns to the no-event state: ids set to 0, an empty name, and the request buttons
        ' re-enabled in case a delivered closing had disabled them. bSelCotAprobada is not reset
        ' here.
        rtxtEvento.Text = ""
        dblSelEveId = 0
        dblSelCotId = 0
        rbtnSolCobros.Enabled = True
        rbtnSolPagos.Enabled = True

    End Sub

    'ADMINISTRACION
    Private Sub rbtnCotizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnCotizar.Click
        Dim frmAdm As New frmCotizacionEdit
        frmAdm.CatId = rbtnCotizar.Tag
        frmAdm.MdiParent = Me
        frmAdm.Show()
    End Sub

    Private Sub rbtnSolPagos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSolPagos.Click
        ' The request forms open whether or not an event is selected. Only the Enabled state set
        ' during event selection restricts them.
        Dim frmAdm As New frmSolicitudPago
        frmAdm.CatId = rbtnSolPagos.Tag
        frmAdm.MdiParent = Me
        frmAdm.Show()
    End Sub

    Private Sub rbtnSolCobros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSolCobros.Click
        Dim frmAdm As New frmSolicitudCobro
        frmAdm.CatId = rbtnSolCobros.Tag
        frmAdm.MdiParent = Me
        frmAdm.Show()
    End Sub

    Private Sub rbtnCierre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnCierre.Click
        Dim frmAdm As New frmCierreEdit
        frmAdm.CatId = rbtnCierre.Tag
        frmAdm.MdiParent = Me
        frmAdm.Show()
    End Sub

    Private Sub rbtnConsolidarCierre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnConsolidarCierre.Click
        Dim frmAdm As New frmCierreConsolidacion
        frmAdm.CatId = rbtnConsolidarCierre.Tag
        frmAdm.MdiParent = Me
        frmAdm.Show()
    End Sub

    'OTROS SERVICIOS

    Private Sub rbtnHousing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnHousing.Click
        Dim frmAdm As New frmHousingEdit
        frmAdm.CatId = rbtnHousing.Tag
        frmAdm.MdiParent = Me
        frmAdm.Show()
    End Sub

    'OPERACION
    Private Sub rbtnTraslados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnTraslados.Click
        Dim frmEs As New frmTraslados
        frmEs.CatId = rbtnTraslados.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnMateriales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnMateriales.Click
        Dim frmEs As New frmMateriales
        frmEs.CatId = rbtnMateriales.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnRooming_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnRooming.Click
        Dim frmEs As New frmRooming
        frmEs.CatId = rbtnRooming.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnImagenes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnImagenes.Click
        Dim frmEs As New frmImagenes
        frmEs.CatId = rbtnImagenes.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnAdminPagos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnAdminPagos.Click
        Dim frmEs As New frmAdministracionPagos()
        frmEs.CatId = rbtnAdminPagos.Tag
        frmEs.MdiParent = Me
        frmEs.Show()
    End Sub

    Private Sub rbtnAdminCobros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnAdminCobros.Click
        Dim frmCobros As New frmAdministracionCobros()
        frmCobros.CatId = rbtnAdminCobros.Tag
        frmCobros.MdiParent = Me
        frmCobros.Show()
    End Sub

    Private Sub rbtnRepUtilidadEvento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnRepUtilidadEvento.Click
        Dim frmRep As New frmReporteUtilidadEvento()
        frmRep.CatId = rbtnRepUtilidadEvento.Tag
        frmRep.MdiParent = Me
        frmRep.Show()
    End Sub

    Private Sub rbtnBalanceDK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnBalanceDK.Click
        ' Unlike the other report handlers, this one passes no CatId to its form.
        Dim frmRep As New frmReporteBalanceDK()
        frmRep.MdiParent = Me
        frmRep.Show()
    End Sub

    Private Sub rbtnReportesOLAP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnReportesOLAP.Click

    End Sub

    Private Sub rbtnSoporteRemoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSoporteRemoto.Click
        ' The machine name goes in parentheses after the user name in the name field. If(...,"")
        ' turns Nothing into an empty string because Uri.EscapeDataString rejects null.
        Dim strPC As String = My.Computer.Name
        ' The user name, machine name, agency and email are escaped and placed in the query string
        ' opened in Internet Explorer.
        System.Diagnostics.Process.Start("iexplore", "https://secure.logmeinrescue.com/Customer/Download.aspx?EntryID=ENTRY_ID_PLACEHOLDER&name=" & Uri.EscapeDataString(If(strUsrNombre, "")) & "(" & Uri.EscapeDataString(If(strPC, "")) & ")&comment1=" & Uri.EscapeDataString(If(strAgRazonSocial, "")) & "&comment2=" & Uri.EscapeDataString(If(strUsrEmail, "")))
    End Sub
End Class
