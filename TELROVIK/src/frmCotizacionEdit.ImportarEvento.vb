' Loads an existing event into the quotation form and keeps the client-dependent fields in step
' with it. Clientes binds cmbSubCliente to the clients of agency dblAgSel. ImportarEvento then
' reads one event of that agency, fills the header text boxes, flags and grid columns, picks the
' event's client in that combo, and loads the event's venues into cmbSede. Picking a client in
' cmbSubCliente, whether by code or by the user, runs cmbSubCliente_SelectedIndexChanged. That
' handler shows up to five extra-data labels and combos, each filled from a query text stored for
' that client. ImportarEvento's client selection relies on Clientes having bound the combo first.
Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

    Private Sub Clientes()
        ' DataSource is cleared before Items.Clear because a ComboBox refuses changes to its Items
        ' collection while it is data-bound; clearing Text drops any value still shown from the
        ' previous list.
        cmbSubCliente.DataSource = Nothing
        cmbSubCliente.Items.Clear()
        cmbSubCliente.Text = ""

        Dim oCon As SqlClient.SqlConnection
        ' When DbConn returns Nothing, the combo is left empty and no query runs.
        oCon = modTELROVIK.DbConn()
        If IsNothing(oCon) = False Then
            Dim cmd As SqlClient.SqlCommand
            Dim da As SqlClient.SqlDataAdapter
            Dim ds As DataSet
            Dim str As String

            str = "SELECT "
            str = str & "cliente_id, "
            str = str & "cliente_razon_social "
            str = str & "FROM "
            str = str & "cliente "
            str = str & "WHERE "
            str = str & "agencia_id = @agencia_id "
            str = str & "ORDER BY "
            str = str & "cliente_razon_social ASC"

            cmd = New SqlClient.SqlCommand(str, oCon)
            ' Only clients of the selected agency dblAgSel are listed, sorted by company name.
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            da = New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            ds = New DataSet
            da.Fill(ds, "Cliente")

            ' ValueMember and DisplayMember are set before DataSource so that the
            ' SelectedIndexChanged raised by binding already reports cliente_id as SelectedValue,
            ' not the whole row. The handler below passes SelectedValue straight into its queries.
            cmbSubCliente.ValueMember = "cliente_id"
            cmbSubCliente.DisplayMember = "cliente_razon_social"
            cmbSubCliente.DataSource = ds.Tables("Cliente")
            ' The DataTable bound to the combo is disconnected, so it stays usable after the
            ' connection is closed.
            oCon.Close()
        End If
    End Sub

    ''' <summary>
    ''' Calls NuevaCaptura, stores the event id in the shared dblEveId, and fills the form from that
    ''' event of agency dblAgSel before loading its venues. The CONGRESO lookup below also reads
    ''' dblEveId.
    ''' </summary>
    Private Sub ImportarEvento(ByVal dblId As Double)
        NuevaCaptura()
        dblEveId = dblId

        Dim oCon As SqlClient.SqlConnection
        oCon = modTELROVIK.DbConn()
        If IsNothing(oCon) = False Then
            Dim cmd As New SqlClient.SqlCommand
            ' cmd serves both the event query and the venue query below, so the two parameters
            ' added once apply to both.
            cmd.Connection = oCon


            Dim dr As SqlClient.SqlDataReader
            Dim str As String

            'Conversión de Evento y/o Sede
            str = "SELECT "
            str = str & "a.evento_id"
            str = str & ",a.evento_file"
            str = str & ",a.evento_nombre"
            str = str & ",f.claeve_nombre"
            str = str & ",b.cliente_razon_social"
            str = str & ",d.tipeve_nombre"
            str = str & ",e.tipasist_nombre"
            str = str & ",a.evento_no_asistentes"
            str = str & ",c.mon_nombre"
            str = str & ",c.mon_id"
            str = str & ",c.mon_codigo"
            str = str & ",a.evento_multi_moneda"
            str = str & ",a.evento_srv_terrestres"
            str = str & ",a.evento_srv_aereos"
            str = str & ",a.evento_preregistro_web"
            str = str & ",a.evento_registro_sitio"
            str = str & ",a.cliente_id"
            str = str & ",b.cliente_clave_bo "
            str = str & "FROM "
            str = str & "telrovik_agencia_evento a, "
            str = str & "cliente b, "
            str = str & "moneda c, "
            str = str & "telrovik_agencia_tipo_evento d, "
            str = str & "telrovik_agencia_tipo_asistente e, "
            str = str & "telrovik_agencia_clasificacion_evento f "
            str = str & "WHERE "
            ' The comma joins act as inner joins: if the client, currency, classification, event
            ' type or attendee type has no matching row, no row comes back and none of the fields
            ' below are set. The client is matched on agency as well as id.
            str = str & "a.agencia_id = b.agencia_id AND "
            str = str & "a.cliente_id = b.cliente_id AND "
            str = str & "a.mon_id = c.mon_id AND "
            str = str & "a.claeve_id = f.claeve_id AND "
            str = str & "a.tipeve_id = d.tipeve_id AND "
            str = str & "a.tipasist_id = e.tipasist_id AND "
            str = str & "a.agencia_id = @agencia_id AND "
            str = str & "a.evento_id = @evento_id"
            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmd.Parameters.AddWithValue("@evento_id", dblEveId)

            Try
                ' Any failure from here to the venue binding ends in the Catch and is only shown
                ' as a message. This includes a NULL in a column assigned straight to a text box
                ' or check box.
                dr = cmd.ExecuteReader()

                While dr.Read()
                    txtFileEvento.Text = dr.Item("evento_file")
                    ' The quotation file takes the first four characters of the event file, so
                    ' "AB12-0007" gives "AB12". Mid returns the whole text when it is shorter than
                    ' four characters.
                    txtFileCotizacion.Text = Mid(dr.Item("evento_file"), 1, 4)
                    txtNombreEvento.Text = dr.Item("evento_nombre")
                    ' The client is picked by id, which needs cmbSubCliente to be bound by
                    ' Clientes with ValueMember cliente_id. A resulting change of selection runs
                    ' cmbSubCliente_SelectedIndexChanged for that client.
                    cmbSubCliente.SelectedValue = dr.Item("cliente_id")
                    ' strCteBOId is a shared field that keeps the event client's cliente_clave_bo.
                    strCteBOId = dr.Item("cliente_clave_bo")

                    ' Events not classified CONGRESO lock the client combo. CONGRESO events unlock
                    ' it only when some quotation of the event already has a cot_dk.
                    If dr.Item("claeve_nombre") <> "CONGRESO" Then
                        txtTratamiento.Text = dr.Item("claeve_nombre")
                        cmbSubCliente.Enabled = False
                    Else
                        Dim oConC1 As SqlClient.SqlConnection
                        ' A second connection is needed because dr still holds a reader open on
                        ' oCon, and a SqlConnection allows only one open reader at a time unless
                        ' multiple active result sets are enabled.
                        oConC1 = modTELROVIK.DbConn()
                        If IsNothing(oConC1) = False Then
                            Dim cmdC1 As New SqlClient.SqlCommand
                            cmdC1.Connection = oConC1

                            str = "SELECT COUNT(*) FROM telrovik_agencia_evento_cotizacion WHERE "
                            str = str & "agencia_id = @agencia_id AND "
                            str = str & "evento_id = @evento_id AND "
                            ' cot_dk <> '' also leaves out NULL values, since a comparison with
                            ' NULL is never true in SQL.
                            str = str & "cot_dk <> ''"
                            cmdC1.CommandText = str
                            cmdC1.Parameters.AddWithValue("@agencia_id", dblAgSel)
                            cmdC1.Parameters.AddWithValue("@evento_id", dblEveId)

                            ' The count drives both bExisteDk and the combo state. For example, 2
                            ' quotations with a cot_dk give True and an enabled combo, while 0
                            ' gives False and a disabled one.
                            If CInt(cmdC1.ExecuteScalar()) > 0 Then
                                cmbSubCliente.Enabled = True
                                bExisteDk = True
                                str = "SELECT cot_dk FROM telrovik_agencia_evento_cotizacion WHERE "
                                str = str & "agencia_id = @agencia_id AND "
                                str = str & "evento_id = @evento_id AND "
                                str = str & "cot_dk <> ''"
                                ' Only CommandText changes, so the two parameters added above
                                ' still apply. ExecuteScalar returns the first column of the first
                                ' row, so with several matching quotations strDkEvento gets
                                ' whichever row the server returns first.
                                cmdC1.CommandText = str

                                strDkEvento = cmdC1.ExecuteScalar()
                            Else
                                cmbSubCliente.Enabled = False
                                bExisteDk = False
                            End If

                            oConC1.Close()
                        End If

                        ' The classification name is shown in both branches; in this branch it can
                        ' only be CONGRESO.
                        txtTratamiento.Text = dr.Item("claeve_nombre")
                    End If

                    txtCliente.Text = dr.Item("cliente_razon_social")
                    txtTipoEvento.Text = dr.Item("tipeve_nombre")
                    txtTipoAsistentes.Text = dr.Item("tipasist_nombre")
                    txtAsistentes.Text = dr.Item("evento_no_asistentes")
                    txtMoneda.Text = dr.Item("mon_nombre")
                    ' The event currency's id and code are kept in shared fields next to the
                    ' displayed name.
                    dblIdMonEvento = dr.Item("mon_id")
                    strCodigoMonEvento = dr.Item("mon_codigo")

                    chbMultiMoneda.Checked = dr.Item("evento_multi_moneda")
                    ' The Boolean column sets the check box, and columns 4 and 5 of all seven
                    ' grids are then shown or hidden to match. The grids' layout therefore follows
                    ' the event's multi-currency flag.
                    If chbMultiMoneda.Checked = True Then
                        fgHosp.Cols(4).Visible = True
                        fgHosp.Cols(5).Visible = True

                        fgAlim.Cols(4).Visible = True
                        fgAlim.Cols(5).Visible = True

                        fgSsn.Cols(4).Visible = True
                        fgSsn.Cols(5).Visible = True

                        fgAV.Cols(4).Visible = True
                        fgAV.Cols(5).Visible = True

                        fgTT.Cols(4).Visible = True
                        fgTT.Cols(5).Visible = True

                        fgTA.Cols(4).Visible = True
                        fgTA.Cols(5).Visible = True

                        fgOtr.Cols(4).Visible = True
                        fgOtr.Cols(5).Visible = True
                    Else
                        ' Hiding only changes what is displayed; any values in columns 4 and 5
                        ' remain in the grids.
                        fgHosp.Cols(4).Visible = False
                        fgHosp.Cols(5).Visible = False

                        fgAlim.Cols(4).Visible = False
                        fgAlim.Cols(5).Visible = False

                        fgSsn.Cols(4).Visible = False
                        fgSsn.Cols(5).Visible = False

                        fgAV.Cols(4).Visible = False
                        fgAV.Cols(5).Visible = False

                        fgTT.Cols(4).Visible = False
                        fgTT.Cols(5).Visible = False

                        fgTA.Cols(4).Visible = False
                        fgTA.Cols(5).Visible = False

                        fgOtr.Cols(4).Visible = False
                        fgOtr.Cols(5).Visible = False
                    End If

                    ' These four flags are copied directly. A NULL in any of them fails the
                    ' Boolean conversion and ends in the Catch.
                    chbServTerrestres.Checked = dr.Item("evento_srv_terrestres")
                    chbServAereos.Checked = dr.Item("evento_srv_aereos")
                    chbPreRegistro.Checked = dr.Item("evento_preregistro_web")
                    chbRegistroSitio.Checked = dr.Item("evento_registro_sitio")
                End While

                ' The reader has to be closed before cmd can run the venue query on the same
                ' connection.
                dr.Close()

                'Sedes y Fechas
                cmbSede.DataSource = Nothing
                ' As in Clientes, the binding is removed before Items.Clear so the list can be
                ' emptied.
                cmbSede.Items.Clear()
                cmbSede.Text = ""

                'Conversión de Sede
                str = "SELECT DISTINCT "
                str = str & "evesede_id AS id, "
                ' Each venue label joins the country, state and city names with " - ", then adds
                ' the start and end dates, each converted to text of at most 11 characters and
                ' joined by " al ". The result looks like "País - Estado - Ciudad <inicio> al
                ' <termina>". With SQL Server's default setting, a NULL in any part makes the
                ' whole label NULL.
                str = str & "(b.pais_nombre + ' - ' + c.edo_nombre + ' - ' + d.cd_nombre + ' ' + CONVERT(NVARCHAR(11), a.evesede_fecha_inicia) + ' al ' + CONVERT(NVARCHAR(11), a.evesede_fecha_termina)) AS nombre "
                str = str & "FROM "
                str = str & "telrovik_agencia_evento_sede a, "
                str = str & "pais b, "
                str = str & "estado c, "
                str = str & "ciudad d "
                str = str & "WHERE "
                ' State and city are matched on their parent keys, so a venue's city is found by
                ' country, state and city id together.
                str = str & "c.pais_id = b.pais_id AND "
                str = str & "d.pais_id = c.pais_id AND "
                str = str & "d.edo_id = c.edo_id AND "
                str = str & "a.pais_id = d.pais_id AND "
                str = str & "a.edo_id = d.edo_id AND "
                str = str & "a.cd_id = d.cd_id AND "
                str = str & "a.agencia_id = @agencia_id AND "
                ' cmd still carries @agencia_id and @evento_id from the event query, so no
                ' parameters are added here.
                str = str & "a.evento_id = @evento_id "
                str = str & "ORDER BY "
                ' Ordering by the full label sorts by country name, then state, then city, then
                ' the date text compared as characters.
                str = str & "(b.pais_nombre + ' - ' + c.edo_nombre + ' - ' + d.cd_nombre + ' ' + CONVERT(NVARCHAR(11), a.evesede_fecha_inicia) + ' al ' + CONVERT(NVARCHAR(11), a.evesede_fecha_termina)) ASC"
                cmd.CommandText = str

                Dim da As SqlClient.SqlDataAdapter
                Dim ds As DataSet
                da = New SqlClient.SqlDataAdapter
                da.SelectCommand = cmd
                ds = New DataSet
                ' oCon is still open from the event reader, because closing dr does not close the
                ' connection. Fill therefore uses it as it is.
                da.Fill(ds, "Sede")

                cmbSede.ValueMember = "id"
                cmbSede.DisplayMember = "nombre"
                cmbSede.DataSource = ds.Tables("Sede")

                oCon.Close()
            Catch ex As Exception
                ' Errors are only reported. Controls already filled before the failure keep their
                ' new values, and the rest stay as they were.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)

            End Try

            ' This line is reached both after success and after a caught error in the Try.
            oCon.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change of client selection, including changes caused by binding in Clientes
    ''' and by ImportarEvento picking the event's client. It rebuilds the five extra-data slots for
    ''' the selected client.
    ''' </summary>
    Private Sub cmbSubCliente_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbSubCliente.SelectedIndexChanged


        ' SelectedValue is Nothing while the combo is unbound or has no selection, for example
        ' right after Clientes sets DataSource to Nothing. Nothing is queried then.
        If IsNothing(cmbSubCliente.SelectedValue) = False Then

            Dim oCon As SqlClient.SqlConnection
            oCon = modTELROVIK.DbConn()
            If IsNothing(oCon) = False Then

                Dim cmd As SqlClient.SqlCommand
                Dim con As SqlClient.SqlConnection
                Dim cmd2 As SqlClient.SqlCommand
                Dim dr As SqlClient.SqlDataReader
                Dim str As String = ""
                Dim bTieneInfoAdicional As Boolean
                Dim strPax As String

                ' con is a second connection for cmd2, because cmd keeps a reader open on oCon
                ' while cmd2 fills the lists.
                con = modTELROVIK.DbConn
                cmd = New SqlClient.SqlCommand
                cmd.Connection = oCon

                cmd2 = New SqlClient.SqlCommand
                cmd2.Connection = con
                cmd2.Parameters.AddWithValue("@agencia_id", dblAgSel)
                ' cmd2's parameters are set once and serve all five list queries; each of those
                ' queries gets the same WHERE clause appended.
                cmd2.Parameters.AddWithValue("@cliente_id", Me.cmbSubCliente.SelectedValue)

                bTieneInfoAdicional = False
                strPax = ""

                'Obteniendo el Id de Cliente de Región
                str = "SELECT cliente_clave_bo FROM cliente WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"
                cmd.CommandText = str
                cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmd.Parameters.AddWithValue("@cliente_id", Me.cmbSubCliente.SelectedValue)

                ' Appending an empty string turns a missing client row (Nothing) or a NULL into an
                ' empty string.
                strPax = cmd.ExecuteScalar() & ""
                If IsDBNull(strPax) Then
                    strPax = ""
                End If


                'Obteniendo Datos Adicionales de Cliente
                str = "SELECT * FROM cliente_dato_adicional WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"
                ' Only CommandText changes, so the parameters added for the previous query still
                ' apply.
                cmd.CommandText = str

                Try
                    dr = cmd.ExecuteReader()

                    ' Each row rewrites all five slots, so when a client has several rows, the
                    ' last one read decides what is shown.
                    Do While dr.Read()
                        bTieneInfoAdicional = True

                        'Dato Adicional 1
                        If CStr(dr.Item("cteda_titulo_1")).Length > 0 Then
                            lblDatoAd1.Text = dr.Item("cteda_titulo_1")
                            cmbDatoAd1.DataSource = Nothing
                            cmbDatoAd1.Items.Clear()
                            cmbDatoAd1.Text = ""

                            ' The stored query text must accept an appended WHERE clause and must
                            ' return a column cteda1_informacion, which serves as both value and
                            ' display text. A text that already has its own WHERE, or lacks that
                            ' column, fails and is caught below.
                            cmd2.CommandText = dr.Item("cteda_query_1") & " WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"

                            Dim da As SqlClient.SqlDataAdapter
                            Dim ds As DataSet
                            da = New SqlClient.SqlDataAdapter
                            da.SelectCommand = cmd2
                            ds = New DataSet
                            ' A fresh DataSet per slot keeps each combo bound to its own table.
                            da.Fill(ds, "Listado1")

                            cmbDatoAd1.ValueMember = "cteda1_informacion"
                            cmbDatoAd1.DisplayMember = "cteda1_informacion"
                            cmbDatoAd1.DataSource = ds.Tables("Listado1")

                            ' Label and combo are shown together only after the list is bound, so
                            ' a failing query leaves the slot to the Catch.
                            lblDatoAd1.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                            cmbDatoAd1.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                        Else
                            lblDatoAd1.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                            cmbDatoAd1.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        End If

                        'Dato Adicional 2
                        If CStr(dr.Item("cteda_titulo_2")).Length > 0 Then
                            lblDatoAd2.Text = dr.Item("cteda_titulo_2")
                            cmbDatoAd2.DataSource = Nothing
                            cmbDatoAd2.Items.Clear()
                            cmbDatoAd2.Text = ""

                            ' cmd2 is reused with a new CommandText, and its two parameters stay
                            ' attached.
                            cmd2.CommandText = dr.Item("cteda_query_2") & " WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"

                            Dim da As SqlClient.SqlDataAdapter
                            Dim ds As DataSet
                            da = New SqlClient.SqlDataAdapter
                            da.SelectCommand = cmd2
                            ds = New DataSet
                            da.Fill(ds, "Listado2")

                            cmbDatoAd2.ValueMember = "cteda2_informacion"
                            cmbDatoAd2.DisplayMember = "cteda2_informacion"
                            cmbDatoAd2.DataSource = ds.Tables("Listado2")

                            lblDatoAd2.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                            cmbDatoAd2.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                        Else
                            lblDatoAd2.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                            cmbDatoAd2.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        End If

                        'Dato Adicional 3
                        If CStr(dr.Item("cteda_titulo_3")).Length > 0 Then
                            lblDatoAd3.Text = dr.Item("cteda_titulo_3")
                            cmbDatoAd3.DataSource = Nothing
                            cmbDatoAd3.Items.Clear()
                            cmbDatoAd3.Text = ""

                            ' Same pattern as slot 1: the WHERE clause is appended to the stored
                            ' text and bound to cmd2's parameters.
                            cmd2.CommandText = dr.Item("cteda_query_3") & " WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"

                            Dim da As SqlClient.SqlDataAdapter
                            Dim ds As DataSet
                            da = New SqlClient.SqlDataAdapter
                            da.SelectCommand = cmd2
                            ds = New DataSet
                            da.Fill(ds, "Listado3")

                            cmbDatoAd3.ValueMember = "cteda3_informacion"
                            cmbDatoAd3.DisplayMember = "cteda3_informacion"
                            cmbDatoAd3.DataSource = ds.Tables("Listado3")

                            lblDatoAd3.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                            cmbDatoAd3.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                        Else
                            lblDatoAd3.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                            cmbDatoAd3.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        End If

                        'Dato Adicional 4
                        If CStr(dr.Item("cteda_titulo_4")).Length > 0 Then
                            lblDatoAd4.Text = dr.Item("cteda_titulo_4")
                            cmbDatoAd4.DataSource = Nothing
                            cmbDatoAd4.Items.Clear()
                            cmbDatoAd4.Text = ""

                            ' The list for slot 4 must return cteda4_informacion, or binding to
                            ' ValueMember fails and the Catch hides all slots.
                            cmd2.CommandText = dr.Item("cteda_query_4") & " WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"

                            Dim da As SqlClient.SqlDataAdapter
                            Dim ds As DataSet
                            da = New SqlClient.SqlDataAdapter
                            da.SelectCommand = cmd2
                            ds = New DataSet
                            da.Fill(ds, "Listado4")

                            cmbDatoAd4.ValueMember = "cteda4_informacion"
                            cmbDatoAd4.DisplayMember = "cteda4_informacion"
                            cmbDatoAd4.DataSource = ds.Tables("Listado4")

                            lblDatoAd4.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                            cmbDatoAd4.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                        Else
                            lblDatoAd4.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                            cmbDatoAd4.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        End If

                        'Dato Adicional 5
                        If CStr(dr.Item("cteda_titulo_5")).Length > 0 Then
                            lblDatoAd5.Text = dr.Item("cteda_titulo_5")
                            cmbDatoAd5.DataSource = Nothing
                            cmbDatoAd5.Items.Clear()
                            cmbDatoAd5.Text = ""

                            ' Slot 5 follows the same rules: a non-empty title, a stored query
                            ' that accepts the WHERE clause, and a column cteda5_informacion.
                            cmd2.CommandText = dr.Item("cteda_query_5") & " WHERE agencia_id = @agencia_id AND cliente_id = @cliente_id"

                            Dim da As SqlClient.SqlDataAdapter
                            Dim ds As DataSet
                            da = New SqlClient.SqlDataAdapter
                            da.SelectCommand = cmd2
                            ds = New DataSet
                            da.Fill(ds, "Listado5")

                            cmbDatoAd5.ValueMember = "cteda5_informacion"
                            cmbDatoAd5.DisplayMember = "cteda5_informacion"
                            cmbDatoAd5.DataSource = ds.Tables("Listado5")

                            lblDatoAd5.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                            cmbDatoAd5.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                        Else
                            lblDatoAd5.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                            cmbDatoAd5.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        End If
                    Loop
                    ' The reader must be closed before oCon can run anything else.
                    dr.Close()

                    ' With no row for this client, every slot is hidden so that labels and lists
                    ' from a previously selected client do not stay on screen.
                    If bTieneInfoAdicional = False Then
                        lblDatoAd1.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        cmbDatoAd1.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        lblDatoAd2.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        cmbDatoAd2.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        lblDatoAd3.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        cmbDatoAd3.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        lblDatoAd4.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        cmbDatoAd4.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        lblDatoAd5.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                        cmbDatoAd5.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                    End If
                Catch ex As Exception
                    ' Any failure, such as a NULL title, a failing stored query or a missing
                    ' column, hides all ten controls before the message. This includes slots
                    ' already filled earlier in this run.
                    lblDatoAd1.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                    cmbDatoAd1.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                    lblDatoAd2.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                    cmbDatoAd2.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                    lblDatoAd3.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                    cmbDatoAd3.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                    lblDatoAd4.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                    cmbDatoAd4.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                    lblDatoAd5.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                    cmbDatoAd5.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)

                End Try

                ' Both connections were taken for this run, so both are closed.
                con.Close()
                oCon.Close()
            End If

        End If

    End Sub

End Class
