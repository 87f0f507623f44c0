' Handles the rooming-list actions of the form: starting a blank capture, importing a quotation's
' event header, loading a saved rooming into the grid, and confirming a save. On load the capture
' is cleared, and an event is imported when both dblSelEveId and dblSelCotId are non-zero.
' Importing reads the event, quotation and client into the text boxes, then shows the consult,
' save and new buttons only if a row matched. Consulting opens a listing dialog and, on OK, loads
' the chosen rooming's dates, night count, hotel and rows. The current event, quotation and
' rooming live in dblEveId, dblCotId and Clave, which every query uses as its filter.
Imports System.Data.SqlClient

Partial Public Class frmRooming
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Backed by dblCatId and passed unchanged to the rooming listing dialog when consulting.
    ''' </summary>
    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(ByVal value As Double)
            dblCatId = value
        End Set
    End Property

    Public Property Clave() As Double
        Get
            Return dblClave
        End Get
        Set(ByVal value As Double)
            dblClave = value
        End Set
    End Property

    Private Sub frmRooming_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        NuevaCaptura()

        ' Both ids must be non-zero; if either is 0 the form opens as an empty capture.
        If (dblSelEveId <> 0 And dblSelCotId <> 0) Then ImportarEvento(dblSelEveId, dblSelCotId)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub biImportar_Click(sender As System.Object, e As System.EventArgs) Handles biImportar.Click
        Dim pfrmElige As New frmCotizacionListado

        ' The quotation listing gets a fixed category value and is limited to approved quotations.
        pfrmElige.CatId = 13
        pfrmElige.SoloAprobadas = True
        pfrmElige.ShowDialog()

        ' The import runs only on OK, and it reads the chosen ids from dblConEveId and
        ' dblConCotId.
        If pfrmElige.DialogResult = Windows.Forms.DialogResult.OK Then
            ImportarEvento(dblConEveId, dblConCotId)
        End If
    End Sub

    Private Sub biConsultar_Click(sender As System.Object, e As System.EventArgs) Handles biConsultar.Click
        Dim pfrmElige As New frmRoomingListado

        ' The listing receives the form's current category, event and quotation, and the choice
        ' comes back in the dblCon* fields.
        pfrmElige.CatId = CatId
        pfrmElige.EveId = dblEveId
        pfrmElige.CotId = dblCotId

        pfrmElige.ShowDialog()

        If pfrmElige.DialogResult = Windows.Forms.DialogResult.OK Then
            ObtieneInformacion(dblConEveId, dblConCotId, dblConRoomingId)
        End If
    End Sub

    Private Sub biNuevo_Click(sender As System.Object, e As System.EventArgs) Handles biNuevo.Click
        NuevaCaptura()
    End Sub

    Private Sub biGuardar_Click(sender As System.Object, e As System.EventArgs) Handles biGuardar.Click
        ' Guardar runs only when the user answers Yes.
        If (MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
            Guardar()
        End If
    End Sub

    Private Sub biCerrar_Click(sender As System.Object, e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the night count and rooming key to 0 and clears the hotel, but keeps dblEveId and
    ''' dblCotId, so the current event remains selected.
    ''' </summary>
    Private Sub NuevaCaptura()
        intNoches = 0
        Clave = 0

        ConfiguraRooming(True)
        txtHotel.Text = ""
        txtHotel.Focus()
    End Sub

    ''' <summary>
    ''' Switches the grid to capture mode, stores the event, quotation and rooming ids, then runs
    ''' three queries over the same rooming rows: date range, hotel and the grid rows. The grid
    ''' returns to view mode only if a connection was obtained.
    ''' </summary>
    Private Sub ObtieneInformacion(dblEvId As Double, dblCotEvId As Double, dblId As Double)
        Dim cmdTmp As SqlCommand
        Dim cnn As SqlConnection
        Dim dtrRes As SqlDataReader

        ConfiguraRooming(True)

        dblEveId = dblEvId
        dblCotId = dblCotEvId

        Clave = dblId

        ' If DbConn gives Nothing, nothing is loaded and the grid stays in capture mode.
        cnn = DbConn()

        If Not cnn Is Nothing Then
            Dim strSql As String
            Dim objAdp As SqlDataAdapter
            Dim tblRoom As DataTable

            cmdTmp = New SqlCommand
            cmdTmp.Connection = cnn
            ' A timeout of 0 makes the command wait without limit.
            cmdTmp.CommandTimeout = 0

            ' The four parameters are added once and reused by all three queries, which only swap
            ' CommandText.
            cmdTmp.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmdTmp.Parameters.AddWithValue("@evento_id", dblEveId)
            cmdTmp.Parameters.AddWithValue("@cot_id", dblCotId)
            cmdTmp.Parameters.AddWithValue("@rooming_id", Clave)

            ' Without GROUP BY the aggregates return exactly one row, so the loop runs once. For
            ' example, check-in on the 10th and check-out on the 13th gives noches = 3.
            strSql = "SELECT MIN(rooming_fecha_in) AS fecha_in, MAX(rooming_fecha_out) AS fecha_out, DATEDIFF(day, MIN(rooming_fecha_in), MAX(rooming_fecha_out)) AS noches "
            strSql = strSql & "FROM [corponline].[dbo].[telrovik_agencia_evento_rooming] "
            strSql = strSql & "WHERE "
            strSql = strSql & "agencia_id = @agencia_id AND "
            strSql = strSql & "evento_id = @evento_id AND "
            strSql = strSql & "cot_id = @cot_id AND "
            strSql = strSql & "rooming_id = @rooming_id"

            cmdTmp.CommandText = strSql

            Try
                dtrRes = cmdTmp.ExecuteReader()
                While dtrRes.Read
                    dtFechaIn = dtrRes("fecha_in")
                    dtFechaOut = dtrRes("fecha_out")
                    intNoches = dtrRes("noches")
                End While
                dtrRes.Close()

                ' DISTINCT can return several hotels, but ExecuteScalar keeps only the first
                ' column of the first row.
                strSql = "SELECT DISTINCT rooming_hotel "
                strSql = strSql & "FROM [corponline].[dbo].[telrovik_agencia_evento_rooming] "
                strSql = strSql & "WHERE "
                strSql = strSql & "agencia_id = @agencia_id AND "
                strSql = strSql & "evento_id = @evento_id AND "
                strSql = strSql & "cot_id = @cot_id AND "
                strSql = strSql & "rooming_id = @rooming_id"

                cmdTmp.CommandText = strSql

                txtHotel.Text = cmdTmp.ExecuteScalar
                ' Keeps the hotel name as it is stored, separate from later edits to txtHotel.
                strNomHotelAnt = txtHotel.Text

            Catch ex As Exception
                ' Any failure in the first two queries is discarded after the reader is closed,
                ' and the grid query still runs.
                If Not dtrRes Is Nothing Then dtrRes.Close()
            End Try

            ' Column aliases become the grid's header texts. rooming_id and rooming_hotel keep
            ' their raw names.
            strSql = "SELECT [rooming_id]"
            strSql = strSql & ",[rooming_consecutivo] AS [No.]"
            strSql = strSql & ",[rooming_numero_paxhab] AS [No. PAX POR HAB.]"
            strSql = strSql & ",[ctedep_id] AS [DEPARTAMENTO]"
            strSql = strSql & ",[rooming_dato_adicional_nombre_1] AS [OFICINA DE SERVICIO PAX 1]"
            strSql = strSql & ",[rooming_nombre_1] AS [NOMBRE 1]"
            strSql = strSql & ",[rooming_nombre_1_noshow] AS [NO SHOW PAX 1]"
            strSql = strSql & ",[rooming_dato_adicional_nombre_2] AS [OFICINA DE SERVICIO PAX 2]"
            strSql = strSql & ",[rooming_nombre_2] AS [NOMBRE 2]"
            strSql = strSql & ",[rooming_nombre_2_noshow] AS [NO SHOW PAX 2]"
            strSql = strSql & ",[rooming_comentarios] AS [COMENTARIOS]"
            strSql = strSql & ",[serv_id] AS [TIPO HABITACION]"
            strSql = strSql & ",[rooming_fecha_in] AS [FECHA IN]"
            strSql = strSql & ",[rooming_fecha_out] AS [FECHA OUT]"
            strSql = strSql & ",[rooming_dia_1] AS [DIA 1]"
            strSql = strSql & ",[rooming_dia_2] AS [DIA 2]"
            strSql = strSql & ",[rooming_dia_3] AS [DIA 3]"
            strSql = strSql & ",[rooming_dia_4] AS [DIA 4]"
            strSql = strSql & ",[rooming_dia_5] AS [DIA 5]"
            strSql = strSql & ",[rooming_dia_6] AS [DIA 6]"
            strSql = strSql & ",[rooming_dia_7] AS [DIA 7]"
            strSql = strSql & ",[rooming_dia_8] AS [DIA 8]"
            strSql = strSql & ",[rooming_dia_9] AS [DIA 9]"
            strSql = strSql & ",[rooming_dia_10] AS [DIA 10]"
            strSql = strSql & ",[rooming_total_noches] AS [TOTAL NOCHES]"
            strSql = strSql & ",[rooming_hotel] "
            strSql = strSql & "FROM [corponline].[dbo].[telrovik_agencia_evento_rooming] "
            strSql = strSql & "WHERE "
            strSql = strSql & "agencia_id = @agencia_id AND "
            strSql = strSql & "evento_id = @evento_id AND "
            strSql = strSql & "cot_id = @cot_id AND "
            strSql = strSql & "rooming_id = @rooming_id"

            cmdTmp.CommandText = strSql

            objAdp = New SqlDataAdapter
            'Create the DataTable.
            tblRoom = New DataTable

            ' La propiedad SelectCommand se utiliza para especificar una instrucción SELECT.
            objAdp.SelectCommand = cmdTmp

            ' The adapter reuses cmdTmp with its parameters, so the grid shows only the selected
            ' rooming's rows.
            objAdp.Fill(tblRoom)

            fgRoom.DataSource = tblRoom

            ' View mode is set only after the table is bound.
            ConfiguraRooming(False)

            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads the header of one quotation into the form. NuevaCaptura runs first, so Clave is 0 and
    ''' no rooming rows are loaded here.
    ''' </summary>
    Private Sub ImportarEvento(dblEvId As Double, dblId As Double)
        Dim cmdTmp As SqlCommand
        Dim cnn As SqlConnection
        Dim dtrRes As SqlDataReader

        NuevaCaptura()

        dblEveId = dblEvId
        dblCotId = dblId

        cnn = DbConn()

        If Not cnn Is Nothing Then
            Dim strSql As String

            ' Unlike ObtieneInformacion, this command keeps the default timeout.
            cmdTmp = New SqlCommand
            cmdTmp.Connection = cnn

            Dim Existe As Boolean
            Existe = False

            ' The quotation is joined to its event, client and sede, all matched on the same
            ' agency, so a missing client or sede row means no result.
            strSql = "SELECT "
            strSql = strSql & "b.cot_dk"
            strSql = strSql & ",b.cot_dkgm"
            strSql = strSql & ",a.evento_nombre"
            strSql = strSql & ",b.cot_nombre_evento"
            strSql = strSql & ",b.cot_fecha_inicia"
            strSql = strSql & ",b.cot_fecha_termina"
            strSql = strSql & ",c.cliente_razon_social"
            strSql = strSql & ",d.pais_id"
            strSql = strSql & ",d.edo_id"
            strSql = strSql & ",d.cd_id"
            strSql = strSql & ",c.cliente_id "
            strSql = strSql & "FROM "
            strSql = strSql & "telrovik_agencia_evento a, "
            strSql = strSql & "telrovik_agencia_evento_cotizacion b, "
            strSql = strSql & "cliente c, "
            strSql = strSql & "telrovik_agencia_sede d "
            strSql = strSql & "WHERE "
            strSql = strSql & "b.agencia_id = a.agencia_id AND "
            strSql = strSql & "b.evento_id = a.evento_id AND "
            strSql = strSql & "b.agencia_id = c.agencia_id AND "
            strSql = strSql & "b.cliente_id = c.cliente_id AND "
            strSql = strSql & "b.agencia_id = d.agencia_id AND "
            strSql = strSql & "b.sede_id = d.sede_id AND "
            strSql = strSql & "b.agencia_id = @agencia_id AND "
            strSql = strSql & "b.evento_id = @evento_id AND "
            strSql = strSql & "b.cot_id = @cot_id"

            cmdTmp.CommandText = strSql
            cmdTmp.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmdTmp.Parameters.AddWithValue("@evento_id", dblEveId)
            cmdTmp.Parameters.AddWithValue("@cot_id", dblCotId)

            ' Query errors are swallowed, and Existe then keeps whatever it was set to before the
            ' failure.
            Try
                dtrRes = cmdTmp.ExecuteReader()
                While dtrRes.Read
                    ' Existe is true once any row is read; with several rows, the text boxes hold
                    ' the last one.
                    Existe = True

                    txtDK.Text = dtrRes("cot_dk")
                    txtDKGM.Text = dtrRes("cot_dkgm")
                    txtNombreEvento.Text = dtrRes("evento_nombre")
                    txtSubEvento.Text = dtrRes("cot_nombre_evento")
                    ' The dates are converted with CDate and shown as day/month/year text.
                    txtFechaIni.Text = Format(CDate(dtrRes("cot_fecha_inicia")), "dd/MM/yyyy")
                    txtFechaFin.Text = Format(CDate(dtrRes("cot_fecha_termina")), "dd/MM/yyyy")
                    txtCliente.Text = dtrRes("cliente_razon_social")
                    dblCteId = dtrRes("cliente_id")

                End While
                dtrRes.Close()

            Catch ex As Exception

            End Try

            cnn.Close()

            ' The consult, save and new buttons are offered only for a quotation that was found.
            If Existe = True Then
                biConsultar.Visible = True
                biGuardar.Visible = True
                biNuevo.Visible = True
            Else
                biConsultar.Visible = False
                biNuevo.Visible = False
                biGuardar.Visible = False
            End If

            ' The grid is left in capture mode for a new rooming under this event.
            ConfiguraRooming(True)
        End If
    End Sub
End Class
