' Stands in for Microsoft SQL Server: a TDS server on 127.0.0.1 that keeps each catalog
' (corponline, ant, ...) in a SQLite file and translates the T-SQL it receives.
' Usage: SqlServer [port (1433)] [data folder ("data")]

Public Module Program
    Public Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 1433)
        CatalogDb.DataDir = Path.GetFullPath(If(args.Length > 1, args(1), "data"))
        Directory.CreateDirectory(CatalogDb.DataDir)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server replacement on 127.0.0.1," & port & ", data in " & CatalogDb.DataDir)
        Console.WriteLine("listening")
        Do
            Dim client = listener.AcceptTcpClient()
            Dim session As New TdsSession(client)
            Dim th As New Thread(AddressOf session.Serve)
            th.IsBackground = True
            th.Start()
        Loop
    End Sub
End Module
