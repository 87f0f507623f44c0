' Holds the application's shared state in public module fields (database server, logged-in user,
' company settings, selected event and quote ids, lookup maps) and the helpers that read it.
' DbConn builds its connection from strServidor and DbBO from strServidorANT, so these must be set
' before either is called. Both show a message box and return Nothing on failure, and every lookup
' function here checks for that before querying. The lookups open their own connection per call
' and close it, while callers of DbConn or DbBO must close the connection they receive.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Text
Imports System.Collections.Specialized
Module modTELROVIK
    ''' <summary>
    ''' The If operator falls back to the default host only when the variable is unset; a variable
    ''' set to an empty string stays empty, and DbConn then refuses to connect.
    ''' </summary>
    Public strServidor As String = If(Environment.GetEnvironmentVariable("TELROVIK_SERVIDOR"), "dbserver.example")
    Public dblUsrSel As Double
    Public dblProducto As Double = 3 'TELROVIK
    'Idiomas
    Public dblIdiomaSel As Double = 1 'Español
    'Variables de Login
    Public bLoged As Boolean = False
    Public bCambiarPwd As Boolean = False
    Public dblTipoCambio As Double = 1
    Public strUsrNombre As String = ""
    Public strUsrIniciales As String = ""
    Public strUsrEmail As String = ""
    Public bAdministrador As Boolean = False
    Public strUsrCentroCosto As String = ""
    Public strUsrCentroCostoId As String = ""
    Public strUsrCentroCostoIniciales As String = ""
    Public strUsrIdBO As String = ""
    'Variables de la empresa
    Public dblAgSel As Double = 1
    Public strAgRazonSocial As String = ""
    Public imgAgLogo As Image = Nothing
    ''' <summary>
    ''' Starts empty, so DbBO shows its error and returns Nothing until this is assigned.
    ''' </summary>
    Public strServidorANT As String = ""
    Public strAgWP As String = ""
    Public dblAgMoneda As Double = 101
    Public dblAgPais = 146
    Public strAgDirFTP As String = "http://www.files.example/www/TELROVIK/SGM/"
    Public strAgDirFTPB As String = "http://www.files.example/www/TELROVIK/"
    ''' <summary>
    ''' Paises declares a local map with this same name, so calling Paises returns a new map and
    ''' leaves this field unchanged.
    ''' </summary>
    Public mapPais As ListDictionary = New ListDictionary
    Public mapMoneda As ListDictionary = New ListDictionary
    Public bAgLigarBO As Boolean = False
    'Variables de Eventos y Cotizaciones
    Public dblConEveId As Double = 0
    Public dblSelEveId As Double = 0
    Public dblConCotId As Double = 0
    Public dblSelCotId As Double = 0
    Public bSelCotAprobada As Boolean = False
    Public strConCotNombre As String = ""
    Public bMostrarCotAereos As Boolean = True
    Public dblConCierreId As Double = 0
    'Variables de Solicitudes de Pago
    Public dblConSolPagId As Double = 0
    'Variables de Solicitudes de Cobro
    Public dblConSolCobId As Double = 0
    'Variables de Rooming
    Public dblConRoomingId As Double = 0

    'Mapa Cuenta Bancos
    Public mapCtasBanco As ListDictionary = New ListDictionary

    ''' <summary>
    ''' Returns an open connection that the caller must close, or Nothing after telling the user
    ''' why.
    ''' </summary>
    Public Function DbConn() As SqlConnection
        ' Len of an empty or Nothing string is 0, which converts to False, so both cases take the
        ' Else branch.
        If Len(strServidor) Then
            Dim conn As SqlConnection = New SqlConnection("data source=" & strServidor & ";initial catalog=corponline;password=<password>;persist security info=True;user id=antcorp;packet size=4096")
            Try
                conn.Open()
            Catch ex As System.Data.SqlClient.SqlException
                MessageBox.Show("No se puede conectar a la base de datos debido a la siguiente causa: " + ex.Message, "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Return Nothing
            End Try
            Return conn
        Else
            MessageBox.Show("Imposible conectarse a la base de datos", "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same contract as DbConn, but against the back-office catalog named by strServidorANT.
    ''' </summary>
    Public Function DbBO() As SqlConnection
        If Len(strServidorANT) Then
            Dim conn As SqlConnection = New SqlConnection("data source=" & strServidorANT & ";initial catalog=ant;password=<password>;persist security info=True;user id=ant;packet size=4096")
            Try
                conn.Open()
            Catch ex As System.Data.SqlClient.SqlException
                MessageBox.Show("No se puede conectar a la base de datos del BackOffice debido a la siguiente causa: " + ex.Message, "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Return Nothing
            End Try
            Return conn
        Else
            MessageBox.Show("Imposible conectarse a la base de datos del BackOffice", "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Builds a fragment such as "AND ([Nombre] LIKE '%x%' OR [Email] LIKE '%x%') " for appending
    ''' after an existing WHERE clause. Only String columns take part. For columns Nombre (String),
    ''' Id (Int32) and Email (String) and the search O'Neil, the result is "AND ([Nombre] LIKE
    ''' '%O''Neil%' OR [Email] LIKE '%O''Neil%') ".
    ''' </summary>
    Public Function CondicionBusqueda(ByVal dtObj As DataTable, ByVal strBusqueda As String) As String
        If dtObj IsNot Nothing Then
            Dim dcCol As DataColumn
            Dim strCondicion As String = ""
            For Each dcCol In dtObj.Columns
                Select Case dcCol.DataType.ToString
                    Case "System.String"
                        If strCondicion.Length = 0 Then
                            ' The first match opens the parenthesis and the AND; later matches
                            ' join with OR, so the ORs stay grouped under a single AND.
                            strCondicion = "AND ([" + dcCol.ColumnName + "] LIKE '%" + Replace(strBusqueda, "'", "''") + "%'"
                        Else
                            strCondicion = strCondicion + " OR [" + dcCol.ColumnName + "] LIKE '%" + Replace(strBusqueda, "'", "''") + "%'"
                        End If
                End Select
            Next
            ' The closing parenthesis is added only when one was opened. A table with no String
            ' columns yields "", so the caller's query is left unchanged.
            If strCondicion.Length > 0 Then
                strCondicion = strCondicion + ") "
            End If
            Return strCondicion
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Returns the caption stored for a table column in the language held by dblIdiomaSel, or ""
    ''' when there is no connection, no row, or any error.
    ''' </summary>
    Public Function DescripcionColumna(ByVal strTabla As String, ByVal strNombreColumna As String) As String
        Dim conn As SqlConnection
        conn = DbConn()
        If conn IsNot Nothing Then
            Dim cms As SqlCommand = New SqlCommand
            Dim strColumnCap As String
            Dim exc As Exception
            cms.Connection = conn
            Dim strSql As String = ""
            strSql = "SELECT coldesc_descripcion FROM columna_descripcion WHERE coldesc_tabla = @tabla AND coldesc_nombre = @nombre AND idioma_id = " & dblIdiomaSel & " AND coldesc_password = 0"
            cms.CommandText = strSql
            cms.Parameters.AddWithValue("@tabla", If(strTabla, ""))
            cms.Parameters.AddWithValue("@nombre", If(strNombreColumna, ""))
            Try
                ' ExecuteScalar gives Nothing when no row matches, and appending "" turns that
                ' into an empty string; a failing cast or query lands in the Catch, which also
                ' yields "".
                strColumnCap = CStr(cms.ExecuteScalar()) & ""
            Catch exc
                strColumnCap = ""
            End Try
            ' Runs after both the success path and the Catch, so the connection opened above is
            ' released either way.
            conn.Close()
            Return strColumnCap
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Maps each country id, converted to Double, to its name. Returns Nothing when no connection
    ''' could be opened.
    ''' </summary>
    Public Function Paises() As ListDictionary
        Dim mapPais As ListDictionary = New ListDictionary
        Dim conn As SqlConnection
        conn = DbConn()
        If conn IsNot Nothing Then
            Dim cms As SqlCommand = New SqlCommand
            Dim rdr As SqlDataReader
            cms.Connection = conn
            Dim strSql As String = ""
            strSql = "SELECT pais_id, pais_nombre FROM pais"
            cms.CommandText = strSql
            Try
                rdr = cms.ExecuteReader
                While rdr.Read
                    ' ListDictionary.Add throws on a repeated key; the Finally still closes the
                    ' reader and connection before the exception leaves.
                    mapPais.Add(CDbl(rdr("pais_id")), rdr("pais_nombre"))
                End While
            Finally
                ' rdr is still Nothing if ExecuteReader threw, hence the check before Close.
                If rdr IsNot Nothing Then rdr.Close()
                conn.Close()
            End Try
            Return mapPais
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same pattern as Paises, limited to the states of one country id.
    ''' </summary>
    Public Function Estados(ByVal dblPaisId As Double) As ListDictionary
        Dim mapEst As ListDictionary = New ListDictionary
        Dim conn As SqlConnection
        conn = DbConn()
        If conn IsNot Nothing Then
            Dim cms As SqlCommand = New SqlCommand
            Dim rdr As SqlDataReader
            cms.Connection = conn
            Dim strSql As String = ""
            strSql = "SELECT edo_id, edo_nombre FROM estado WHERE pais_id = " & dblPaisId
            cms.CommandText = strSql
            Try
                rdr = cms.ExecuteReader
                While rdr.Read
                    mapEst.Add(CDbl(rdr("edo_id")), rdr("edo_nombre"))
                End While
            Finally
                If rdr IsNot Nothing Then rdr.Close()
                conn.Close()
            End Try
            Return mapEst
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same pattern, returning only the cities that match both the country id and the state id.
    ''' </summary>
    Public Function Ciudades(ByVal dblPaisId As Double, ByVal dblEdoId As Double) As ListDictionary
        Dim mapCd As ListDictionary = New ListDictionary
        Dim conn As SqlConnection
        conn = DbConn()
        If conn IsNot Nothing Then
            Dim cms As SqlCommand = New SqlCommand
            Dim rdr As SqlDataReader
            cms.Connection = conn
            Dim strSql As String = ""
            strSql = "SELECT cd_id, cd_nombre FROM ciudad WHERE pais_id = " & dblPaisId & " AND edo_id = " & dblEdoId
            cms.CommandText = strSql
            Try
                rdr = cms.ExecuteReader
                While rdr.Read
                    mapCd.Add(CDbl(rdr("cd_id")), rdr("cd_nombre"))
                End While
            Finally
                If rdr IsNot Nothing Then rdr.Close()
                conn.Close()
            End Try
            Return mapCd
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Scrapes a one-unit conversion from xe.com and returns 1 whenever the page is empty or the
    ''' extracted text is not numeric. Download errors are not caught here, unlike GetPageHTML.
    ''' </summary>
    Public Function TipoCambioXe(ByVal strMonFrom As String, ByVal strMonTo As String) As Double
        Dim wrGet = New System.Net.WebClient()
        Dim strResp As String = ""
        Dim strTc As String = ""
        strResp = New UTF8Encoding().GetString(wrGet.DownloadData("http://www.xe.com/ucc/convert/?Amount=1&From=" + strMonFrom + "&To=" + strMonTo))
        If strResp.Length > 0 Then
            ' 29 is the length of the marker tag itself, so the text starts right after the tag's
            ' closing bracket.
            strTc = Mid(strResp, InStr(strResp, "<td width=""47%"" align=""left"">") + 29)
            ' Keeps the characters before the first "&", which ends the number in the scraped
            ' markup.
            strTc = Mid(strTc, 1, InStr(strTc, "&") - 1)
            If IsNumeric(strTc) Then
                ' The numeric string is converted implicitly to the Double return type.
                Return strTc
            Else
                Return 1
            End If
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Decodes the bytes as UTF-8 whatever the page declares, and turns any failure into an empty
    ''' string.
    ''' </summary>
    Public Function GetPageHTML(ByVal URL As String) As String
        Dim wrGet = New System.Net.WebClient()
        Try
            Return New UTF8Encoding().GetString(wrGet.DownloadData(URL))
        Catch wex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Takes a report document off its viewer, then closes and disposes it. Nothing is skipped.
    ''' </summary>
    Public Sub CierraReporte(ByVal crvVisor As CrystalDecisions.Windows.Forms.CrystalReportViewer, ByVal rdReporte As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        ' A Nothing report returns here without clearing the viewer.
        If rdReporte Is Nothing Then Exit Sub
        ' Detaching the viewer first means it no longer refers to the document while the document
        ' is closed and disposed.
        crvVisor.ReportSource = Nothing
        rdReporte.Close()
        rdReporte.Dispose()
    End Sub
End Module
