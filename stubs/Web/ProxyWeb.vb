' Stand-in for the web pages that TELROVIK and TELROVIKLauncher read by their fixed addresses:
' www.xe.com's currency converter, Banxico's exchange rate page and the www.files.example file
' host. It is an HTTP proxy listening on 127.0.0.1; Mono's WebClient and HttpWebRequest reach it
' through the http_proxy environment variable (http_proxy=http://127.0.0.1:PORT), so the
' programs keep their URLs.
'   Web [port, default 8080] [folder of served files, default the current folder] [rates file,
'   default rates.txt beside the program]
' The rates file holds "CODE units-of-base" lines (the base is MXN); a converter rate From->To is
' units(From)/units(To), and Banxico's rate is units(USD)/units(MXN).
' Any other URL http://host/a/b is served from <folder>/a/b, or else from <folder>/host/a/b;
' anything else gets 404.

Module ProxyWeb

    Private strCarpeta As String
    Private strArchivoTipos As String

    Sub Main(ByVal args As String())
        Dim intPuerto As Integer = 8080
        If args.Length > 0 Then intPuerto = CInt(args(0))
        strCarpeta = Path.GetFullPath(If(args.Length > 1, args(1), "."))
        strArchivoTipos = Path.GetFullPath(If(args.Length > 2, args(2), Path.Combine(AppContext.BaseDirectory, "rates.txt")))

        Dim lsnProxy As New TcpListener(IPAddress.Loopback, intPuerto)
        lsnProxy.Start()
        Console.WriteLine("Proxy on 127.0.0.1:" & intPuerto & ", files from " & strCarpeta & ", rates from " & strArchivoTipos)
        While True
            ThreadPool.QueueUserWorkItem(AddressOf Atender, lsnProxy.AcceptTcpClient())
        End While
    End Sub

    Private Sub Atender(ByVal objCliente As Object)
        Using cliProxy As TcpClient = objCliente
            Try
                Dim red As NetworkStream = cliProxy.GetStream()
                Dim strLineas As String() = LeerEncabezado(red).Split(New String() {vbCrLf}, StringSplitOptions.None)
                Dim strPartes As String() = strLineas(0).Split(" "c)
                If strPartes.Length < 3 Then Return

                Dim strUrl As String = strPartes(1)
                If strUrl.StartsWith("/") Then
                    For Each strLinea As String In strLineas
                        If strLinea.StartsWith("Host:", StringComparison.OrdinalIgnoreCase) Then strUrl = "http://" & strLinea.Substring(5).Trim() & strUrl
                    Next
                End If
                Dim uriPedido As Uri = Nothing
                Dim intEstado As Integer
                If Not Uri.TryCreate(strUrl, UriKind.Absolute, uriPedido) Then
                    intEstado = Enviar(red, strPartes(0), 400, Nothing, Nothing)
                Else
                    intEstado = Responder(red, strPartes(0), uriPedido)
                End If
                Console.WriteLine(strPartes(0) & " " & strUrl & " " & intEstado)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        End Using
    End Sub

    ' The request line and headers, up to the blank line.
    Private Function LeerEncabezado(ByVal red As Stream) As String
        Dim bytes As New List(Of Byte)
        Do
            Dim intByte As Integer = red.ReadByte()
            If intByte < 0 Then Exit Do
            bytes.Add(intByte)
        Loop Until bytes.Count >= 4 AndAlso bytes(bytes.Count - 4) = 13 AndAlso bytes(bytes.Count - 3) = 10 AndAlso bytes(bytes.Count - 2) = 13 AndAlso bytes(bytes.Count - 1) = 10
        Return Encoding.ASCII.GetString(bytes.ToArray())
    End Function

    Private Function Responder(ByVal red As Stream, ByVal strMetodo As String, ByVal uriPedido As Uri) As Integer
        Dim strHost As String = uriPedido.Host.ToLowerInvariant()
        If strHost.EndsWith("xe.com") AndAlso uriPedido.AbsolutePath.StartsWith("/ucc/convert") Then
            Return Enviar(red, strMetodo, 200, "text/html; charset=utf-8", New MemoryStream(Encoding.UTF8.GetBytes(PaginaXe(uriPedido))))
        ElseIf strHost.EndsWith("banxico.org.mx") Then
            Return Enviar(red, strMetodo, 200, "text/html; charset=utf-8", New MemoryStream(Encoding.UTF8.GetBytes(PaginaBanxico())))
        End If

        Dim strRuta As String = Uri.UnescapeDataString(uriPedido.AbsolutePath).TrimStart("/"c)
        Dim strArchivo As String = Path.Combine(strCarpeta, strRuta)
        If Not File.Exists(strArchivo) Then strArchivo = Path.Combine(strCarpeta, strHost, strRuta)
        If Not File.Exists(strArchivo) Then Return Enviar(red, strMetodo, 404, Nothing, Nothing)
        Using fsArchivo As New FileStream(strArchivo, FileMode.Open, FileAccess.Read, FileShare.Read)
            Return Enviar(red, strMetodo, 200, "application/octet-stream", fsArchivo)
        End Using
    End Function

    Private Function Enviar(ByVal red As Stream, ByVal strMetodo As String, ByVal intEstado As Integer, ByVal strTipo As String, ByVal datos As Stream) As Integer
        If datos Is Nothing Then
            strTipo = "text/plain"
            datos = New MemoryStream(Encoding.ASCII.GetBytes(If(intEstado = 404, "Not Found", "Bad Request")))
        End If
        Dim strEncabezado As String = "HTTP/1.1 " & intEstado & " " & If(intEstado = 200, "OK", If(intEstado = 404, "Not Found", "Bad Request")) & vbCrLf &
            "Content-Type: " & strTipo & vbCrLf &
            "Content-Length: " & datos.Length & vbCrLf &
            "Connection: close" & vbCrLf & vbCrLf
        Dim bytEncabezado As Byte() = Encoding.ASCII.GetBytes(strEncabezado)
        red.Write(bytEncabezado, 0, bytEncabezado.Length)
        If strMetodo <> "HEAD" Then datos.CopyTo(red)
        red.Flush()
        Return intEstado
    End Function

    ' Units of the base currency for each code in the rates file, read on every request.
    Private Function LeerTipos() As Dictionary(Of String, Double)
        Dim mapTipos As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
        For Each strLinea As String In File.ReadAllLines(strArchivoTipos)
            Dim strPartes As String() = strLinea.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If strPartes.Length >= 2 Then mapTipos(strPartes(0)) = Double.Parse(strPartes(1), CultureInfo.InvariantCulture)
        Next
        Return mapTipos
    End Function

    ' The converter page: the result sits in the left-aligned cell, followed by "&nbsp;CODE".
    Private Function PaginaXe(ByVal uriPedido As Uri) As String
        Dim dblCantidad As Double = 1
        Dim strDe As String = ""
        Dim strA As String = ""
        For Each strPar As String In uriPedido.Query.TrimStart("?"c).Split("&"c)
            Dim intIgual As Integer = strPar.IndexOf("="c)
            If intIgual < 0 Then Continue For
            Dim strValor As String = Uri.UnescapeDataString(strPar.Substring(intIgual + 1))
            Select Case strPar.Substring(0, intIgual).ToLowerInvariant()
                Case "amount" : Double.TryParse(strValor, NumberStyles.Float, CultureInfo.InvariantCulture, dblCantidad)
                Case "from" : strDe = strValor.ToUpperInvariant()
                Case "to" : strA = strValor.ToUpperInvariant()
            End Select
        Next

        Dim mapTipos As Dictionary(Of String, Double) = LeerTipos()
        Dim sbPagina As New StringBuilder
        sbPagina.Append("<html><head><title>XE Currency Converter &ndash; " & strDe & " to " & strA & "</title></head><body>" & vbCrLf)
        If mapTipos.ContainsKey(strDe) AndAlso mapTipos.ContainsKey(strA) Then
            Dim dblResultado As Double = dblCantidad * mapTipos(strDe) / mapTipos(strA)
            sbPagina.Append("<table><tr>" & vbCrLf)
            sbPagina.Append("<td width=""47%"" align=""right"">" & dblCantidad.ToString("0.####", CultureInfo.InvariantCulture) & "&nbsp;" & strDe & "</td>" & vbCrLf)
            sbPagina.Append("<td width=""6%"" align=""center"">=</td>" & vbCrLf)
            sbPagina.Append("<td width=""47%"" align=""left"">" & dblResultado.ToString("0.######", CultureInfo.InvariantCulture) & "&nbsp;" & strA & "</td>" & vbCrLf)
            sbPagina.Append("</tr></table>" & vbCrLf)
        Else
            sbPagina.Append("<p>Unknown currency code.</p>" & vbCrLf)
        End If
        sbPagina.Append("</body></html>" & vbCrLf)
        Return sbPagina.ToString()
    End Function

    ' Banxico's page: a row whose first cell is the date, followed by the FIX, the DOF and the
    ' payments rate of the dollar in pesos, each in a right-aligned cell.
    Private Function PaginaBanxico() As String
        Dim mapTipos As Dictionary(Of String, Double) = LeerTipos()
        Dim strTipo As String = "N/E"
        If mapTipos.ContainsKey("USD") AndAlso mapTipos.ContainsKey("MXN") Then strTipo = (mapTipos("USD") / mapTipos("MXN")).ToString("0.0000", CultureInfo.InvariantCulture)
        Dim sbPagina As New StringBuilder
        sbPagina.Append("<html><head><title>Banco de M&eacute;xico &ndash; Tipos de cambio</title></head><body>" & vbCrLf)
        sbPagina.Append("<table>" & vbCrLf)
        sbPagina.Append("<tr><td align=""left"">Fecha</td><td align=""center"">FIX</td><td align=""center"">Publicaci&oacute;n DOF</td><td align=""center"">Para pagos</td></tr>" & vbCrLf)
        sbPagina.Append("<tr><td style=""padding-top:5px;padding-bottom:5px;"" align=""left"">" & Date.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) & "</td>" & vbCrLf)
        For intCelda As Integer = 1 To 3
            sbPagina.Append("<td align=""right"">" & vbCrLf & "    " & strTipo & "</td>" & vbCrLf)
        Next
        sbPagina.Append("</tr></table>" & vbCrLf)
        sbPagina.Append("</body></html>" & vbCrLf)
        Return sbPagina.ToString()
    End Function

End Module
