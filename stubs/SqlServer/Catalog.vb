' Stands in for a SQL Server catalog (database): one SQLite file per catalog, created on
' first use from the catalog's T-SQL schema script, with the declared column types kept in
' the table __columns (read back as information_schema.columns) and the scalar functions
' in __functions.

Public Class ColInfo
    Public Table As String
    Public Name As String
    Public Type As SqlType
End Class

Public Class FuncInfo
    Public Name As String
    Public Params As New List(Of String)
    Public Ret As SqlType
    Public Body As List(Of Tok)
End Class

Public Class CatalogMeta
    Public Tables As New Dictionary(Of String, List(Of ColInfo))(StringComparer.OrdinalIgnoreCase)
    Public ByColumn As New Dictionary(Of String, SqlType)(StringComparer.OrdinalIgnoreCase)
    Public Functions As New Dictionary(Of String, FuncInfo)(StringComparer.OrdinalIgnoreCase)

    Public Function ColumnType(table As String, col As String) As SqlType
        Dim cols As List(Of ColInfo) = Nothing
        If table IsNot Nothing AndAlso Tables.TryGetValue(table, cols) Then
            For Each c In cols
                If String.Equals(c.Name, col, StringComparison.OrdinalIgnoreCase) Then Return c.Type
            Next
        End If
        Return Nothing
    End Function
End Class

Public Class CatalogDb
    Private Shared ReadOnly All As New Dictionary(Of String, CatalogDb)(StringComparer.OrdinalIgnoreCase)
    Public Shared DataDir As String = "data"

    Public Name As String
    Public FilePath As String
    Public Meta As New CatalogMeta
    Private ReadOnly Lock As New Object

    Public Shared Function [Get](name As String) As CatalogDb
        If String.IsNullOrWhiteSpace(name) Then name = "master"
        Dim db As CatalogDb = Nothing
        SyncLock All
            If Not All.TryGetValue(name, db) Then
                db = New CatalogDb With {.Name = name.ToLowerInvariant()}
                db.FilePath = Path.Combine(DataDir, db.Name & ".db")
                ' A name with no catalog yet is created here, from its script if one exists and
                ' empty otherwise, whereas SQL Server refuses to open a database that does not
                ' exist.
                db.Create()
                All(name) = db
            End If
        End SyncLock
        Return db
    End Function

    Public Function Open() As SqliteConnection
        Dim c As New SqliteConnection("Data Source=" & FilePath & ";Pooling=False")
        c.Open()
        c.DefaultTimeout = 60
        RegisterFunctions(c)
        Using cmd = c.CreateCommand()
            cmd.CommandText = "PRAGMA busy_timeout = 30000; PRAGMA journal_mode = WAL;"
            cmd.ExecuteNonQuery()
        End Using
        Return c
    End Function

    Private Sub Create()
        Directory.CreateDirectory(DataDir)
        If File.Exists(FilePath) Then
            Using c = Open()
                Reload(c)
            End Using
            Return
        End If
        Dim tmp = FilePath & ".new"
        If File.Exists(tmp) Then File.Delete(tmp)
        Dim real = FilePath
        FilePath = tmp
        Using c = Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = "CREATE TABLE __columns (TABLE_CATALOG nvarchar(128) COLLATE NOCASE, TABLE_SCHEMA nvarchar(128) COLLATE NOCASE, " &
                    "TABLE_NAME nvarchar(128) COLLATE NOCASE, COLUMN_NAME nvarchar(128) COLLATE NOCASE, ORDINAL_POSITION int, " &
                    "COLUMN_DEFAULT nvarchar(4000), IS_NULLABLE varchar(3), DATA_TYPE nvarchar(128) COLLATE NOCASE, " &
                    "CHARACTER_MAXIMUM_LENGTH int, NUMERIC_PRECISION tinyint, NUMERIC_SCALE int, DECLARED_TYPE nvarchar(128));" &
                    "CREATE TABLE __functions (name nvarchar(128) COLLATE NOCASE PRIMARY KEY, params nvarchar(4000), returns nvarchar(128), body ntext);"
                cmd.ExecuteNonQuery()
            End Using
            Reload(c)
            Dim script = Path.Combine(AppContext.BaseDirectory, Name & ".sql")
            If File.Exists(script) Then
                Dim ex As New Executor(Me, c)
                ex.Run("BEGIN TRANSACTION", Nothing)
                Dim batches = Regex.Split(File.ReadAllText(script), "^\s*GO\s*;?\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                Dim failures = 0
                For Each b In batches
                    For Each res In ex.Run(b, Nothing)
                        If res.Kind = ResultKind.Failed Then
                            failures += 1
                            Console.WriteLine(Name & ".sql: " & res.Message & " in: " & Left(res.Sql, 300))
                        End If
                    Next
                Next
                ex.Run("COMMIT", Nothing)
                Console.WriteLine("catalog " & Name & " created from " & Name & ".sql (" & failures & " failed statements)")
            Else
                Console.WriteLine("catalog " & Name & " created empty (no " & Name & ".sql beside the program)")
            End If
        End Using
        SqliteConnection.ClearAllPools()
        File.Move(tmp, real)
        For Each ext In {"-wal", "-shm"}
            If File.Exists(tmp & ext) Then File.Delete(tmp & ext)
        Next
        FilePath = real
    End Sub

    ' Reads the column types and functions back from the catalog tables.
    Public Sub Reload(c As SqliteConnection)
        SyncLock Lock
            Dim m As New CatalogMeta
            Dim viewCols As New List(Of ColInfo)
            Using cmd = c.CreateCommand()
                cmd.CommandText = "SELECT c.TABLE_NAME, c.COLUMN_NAME, c.DECLARED_TYPE, (SELECT type FROM sqlite_master s WHERE s.name = c.TABLE_NAME) FROM __columns c ORDER BY c.TABLE_NAME, c.ORDINAL_POSITION"
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim ci As New ColInfo With {.Table = r.GetString(0), .Name = r.GetString(1), .Type = SqlType.Parse(If(r.IsDBNull(2), Nothing, r.GetString(2)))}
                        If Not m.Tables.ContainsKey(ci.Table) Then m.Tables(ci.Table) = New List(Of ColInfo)
                        m.Tables(ci.Table).Add(ci)
                        If ci.Type Is Nothing Then Continue While
                        If Not r.IsDBNull(3) AndAlso r.GetString(3) = "view" Then
                            viewCols.Add(ci)
                        ElseIf Not m.ByColumn.ContainsKey(ci.Name) Then
                            m.ByColumn(ci.Name) = ci.Type
                        End If
                    End While
                End Using
                For Each ci In viewCols
                    If Not m.ByColumn.ContainsKey(ci.Name) Then m.ByColumn(ci.Name) = ci.Type
                Next
                cmd.CommandText = "SELECT name, params, returns, body FROM __functions"
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim f As New FuncInfo With {.Name = r.GetString(0), .Ret = SqlType.Parse(r.GetString(2)), .Body = Tokenize(r.GetString(3))}
                        For Each p In r.GetString(1).Split(","c)
                            If p <> "" Then f.Params.Add(p)
                        Next
                        m.Functions(f.Name) = f
                    End While
                End Using
            End Using
            Meta = m
        End SyncLock
    End Sub
End Class
