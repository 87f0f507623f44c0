' Stands in for SQL Server's statement execution: runs each translated statement on the
' connection's SQLite database, handles CREATE TABLE / VIEW / FUNCTION and transactions,
' and gives each result column its SQL Server type.

Public Enum ResultKind
    Rows
    Count
    Done
    Failed
    BeginTran
    CommitTran
    RollbackTran
End Enum

Public Class ResultCol
    Public Name As String
    Public Type As SqlType
End Class

Public Class StmtResult
    Public Kind As ResultKind
    Public Columns As List(Of ResultCol)
    Public Rows As List(Of Object())
    Public Count As Long
    Public CurCmd As Integer
    Public Message As String
    Public Sql As String
    Public TranId As Long
End Class

Public Class Executor
    Private Shared NextTran As Long
    Public Db As CatalogDb
    Public Conn As SqliteConnection
    Public TranId As Long

    Public Sub New(db As CatalogDb, conn As SqliteConnection)
        Me.Db = db
        Me.Conn = conn
    End Sub

    Public Function Run(sql As String, params As Dictionary(Of String, Object)) As List(Of StmtResult)
        Dim r As New List(Of StmtResult)
        Dim stmts As List(Of List(Of Tok))
        Try
            stmts = SplitStatements(Tokenize(sql))
        Catch ex As Exception
            r.Add(New StmtResult With {.Kind = ResultKind.Failed, .Message = ex.Message, .Sql = sql})
            Return r
        End Try
        For Each st In stmts
            Dim res As StmtResult
            Try
                res = ExecOne(StripNames(st), params)
            Catch ex As SqliteException
                ' Only the "no such table" and "no such column" messages are reworded into SQL
                ' Server's wording; any other SQLite error reaches the caller in SQLite's own
                ' words.
                Dim m = If(ex.Message.StartsWith("SQLite Error"), ex.Message.Substring(ex.Message.IndexOf(":"c) + 1).Trim().TrimEnd("."c).Trim("'"c), ex.Message)
                m = Regex.Replace(m, "^no such table: (main\.)?(.*)$", "Invalid object name '$2'.")
                m = Regex.Replace(m, "^no such column: (.*)$", "Invalid column name '$1'.")
                res = New StmtResult With {.Kind = ResultKind.Failed, .Message = m}
            Catch ex As Exception
                res = New StmtResult With {.Kind = ResultKind.Failed, .Message = ex.Message}
            End Try
            If res.Sql Is Nothing Then res.Sql = Render(st, True)
            r.Add(res)
            ' The first failed statement ends the batch and no later statement runs, whereas SQL
            ' Server goes on with the batch after many statement-level errors, such as a
            ' constraint violation.
            If res.Kind = ResultKind.Failed Then Exit For
        Next
        Return r
    End Function

    Private Sub Exec(sql As String)
        Using cmd = Conn.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function BeginTran() As StmtResult
        ' A BEGIN inside an open transaction only returns the same id, and the next COMMIT or
        ' ROLLBACK ends the whole transaction. SQL Server instead counts nested BEGINs and commits
        ' only when the outermost COMMIT brings that count to zero.
        If TranId = 0 Then
            Exec("BEGIN IMMEDIATE")
            TranId = Threading.Interlocked.Increment(NextTran)
        End If
        Return New StmtResult With {.Kind = ResultKind.BeginTran, .TranId = TranId}
    End Function

    Public Function EndTran(commit As Boolean) As StmtResult
        If TranId = 0 Then
            Return New StmtResult With {.Kind = ResultKind.Failed, .Message = "The " & If(commit, "COMMIT", "ROLLBACK") & " TRANSACTION request has no corresponding BEGIN TRANSACTION."}
        End If
        Dim old = TranId
        TranId = 0
        Try
            Exec(If(commit, "COMMIT", "ROLLBACK"))
        Catch ex As SqliteException When ex.Message.Contains("no transaction is active")
        End Try
        Return New StmtResult With {.Kind = If(commit, ResultKind.CommitTran, ResultKind.RollbackTran), .TranId = old}
    End Function

    Private Function ExecOne(t As List(Of Tok), params As Dictionary(Of String, Object)) As StmtResult
        Dim w0 = t(0).Upper(), w1 = If(t.Count > 1, t(1).Upper(), "")
        Select Case w0
            ' SET, USE and PRINT do nothing here and report done. SQL Server would change session
            ' options, switch the database or send the printed text as a message.
            Case "SET", "USE", "PRINT"
                Return New StmtResult With {.Kind = ResultKind.Done}
            Case "BEGIN"
                ' A bare BEGIN starts a transaction here, whereas in T-SQL it opens a BEGIN...END
                ' block.
                If w1.StartsWith("TRAN") OrElse w1 = "" Then Return BeginTran()
            Case "COMMIT", "ROLLBACK"
                Return EndTran(w0 = "COMMIT")
            Case "CREATE"
                If w1 = "TABLE" Then Return CreateTable(t)
                If w1 = "VIEW" Then Return CreateView(t)
                If w1 = "FUNCTION" Then Return CreateFunction(t)
            Case "DROP"
                If (w1 = "TABLE" OrElse w1 = "VIEW" OrElse w1 = "FUNCTION") AndAlso t.Count > 2 Then
                    Dim name = t(t.Count - 1).Text
                    If w1 = "FUNCTION" Then
                        Exec("DELETE FROM __functions WHERE name = '" & name.Replace("'", "''") & "'")
                    Else
                        ' A table, view or function that does not exist is dropped silently here,
                        ' whereas SQL Server's DROP without IF EXISTS raises an error.
                        Exec("DROP " & w1 & " IF EXISTS """ & name & """")
                        Exec("DELETE FROM __columns WHERE TABLE_NAME = '" & name.Replace("'", "''") & "'")
                    End If
                    Db.Reload(Conn)
                    Return New StmtResult With {.Kind = ResultKind.Done}
                End If
        End Select
        Dim meta = Db.Meta
        Dim pnames As New List(Of String)
        Dim tr = InlineFunctions(New List(Of Tok)(t), meta)
        Dim sql = ToSqlite(tr)
        For Each k In tr
            If k.Kind = TokKind.Param AndAlso Not pnames.Contains(k.Text.ToLowerInvariant()) Then pnames.Add(k.Text.ToLowerInvariant())
        Next
        Using cmd = Conn.CreateCommand()
            cmd.CommandText = sql
            For Each p In pnames
                Dim v As Object = Nothing
                If params IsNot Nothing Then params.TryGetValue(p, v)
                ' A parameter that the caller does not supply is bound as NULL, whereas SQL Server
                ' rejects a variable that has not been declared.
                cmd.Parameters.AddWithValue(p, If(v, DBNull.Value))
            Next
            If w0 = "INSERT" OrElse w0 = "UPDATE" OrElse w0 = "DELETE" Then
                Dim n = cmd.ExecuteNonQuery()
                Return New StmtResult With {.Kind = ResultKind.Count, .Count = n, .Sql = sql,
                    .CurCmd = If(w0 = "INSERT", &HC3, If(w0 = "UPDATE", &HC5, &HC4))}
            End If
            Using r = cmd.ExecuteReader()
                If r.FieldCount = 0 Then Return New StmtResult With {.Kind = ResultKind.Done, .Sql = sql}
                Dim res As New StmtResult With {.Kind = ResultKind.Rows, .Sql = sql, .CurCmd = &HC1, .Rows = New List(Of Object())}
                Dim bases = BaseColumns(r)
                While r.Read()
                    Dim row(r.FieldCount - 1) As Object
                    r.GetValues(row)
                    res.Rows.Add(row)
                End While
                res.Count = res.Rows.Count
                res.Columns = TypeColumns(r, bases, res.Rows, t, meta)
                Return res
            End Using
        End Using
    End Function

    Private Function BaseColumns(r As SqliteDataReader) As String()()
        Dim b(r.FieldCount - 1)() As String
        Try
            Dim s = r.GetSchemaTable()
            For i = 0 To Math.Min(s.Rows.Count, r.FieldCount) - 1
                Dim tn = s.Rows(i)("BaseTableName"), cn = s.Rows(i)("BaseColumnName")
                If Not IsDBNull(tn) AndAlso Not IsDBNull(cn) Then b(i) = {CStr(tn), CStr(cn)}
            Next
        Catch
        End Try
        Return b
    End Function

    ' The SQL Server type of each result column: the declared type of its source column,
    ' else the type of its expression, else the type of its values.
    Private Function TypeColumns(r As SqliteDataReader, bases As String()(), rows As List(Of Object()), stmt As List(Of Tok), meta As CatalogMeta) As List(Of ResultCol)
        Dim cols As New List(Of ResultCol)
        Dim items = SelectList(stmt)
        Dim aligned = items IsNot Nothing AndAlso items.Count = r.FieldCount
        Dim tables = StatementTables(stmt, meta)
        meta = DerivedTables(stmt, tables, meta)
        For i = 0 To r.FieldCount - 1
            Dim c As New ResultCol With {.Name = r.GetName(i)}
            Dim expr As List(Of Tok) = Nothing
            If aligned Then
                Dim al = AliasOf(items(i), expr)
                If al IsNot Nothing Then
                    c.Name = al
                ElseIf Not (expr.Count = 1 AndAlso expr(0).IsName()) AndAlso Not (expr.Count = 3 AndAlso expr(1).IsOp(".") AndAlso expr(2).IsName()) Then
                    c.Name = ""
                End If
            End If
            If bases(i) IsNot Nothing Then c.Type = meta.ColumnType(bases(i)(0), bases(i)(1))
            If c.Type Is Nothing AndAlso expr IsNot Nothing Then c.Type = InferExpr(expr, tables, meta)
            If c.Type Is Nothing AndAlso c.Name <> "" AndAlso Not aligned Then meta.ByColumn.TryGetValue(c.Name, c.Type)
            ' SQL Server derives result types from the query itself. Here, a column that gets no
            ' type from a declared column or from its expression has its type guessed from the
            ' returned values, so the same query can report different types for different data.
            ' When no value is non-null, the column is text.
            If c.Type Is Nothing Then c.Type = FromValues(rows, i)
            If c.Type.Kind = "decimal" AndAlso c.Type.Precision = 38 Then
                Dim sc = c.Type.Scale
                For Each row In rows
                    If TypeOf row(i) Is Double Then
                        Dim d As Decimal
                        Try
                            d = CDec(CDbl(row(i)))
                        Catch
                            Continue For
                        End Try
                        Dim bits = Decimal.GetBits(d)
                        sc = Math.Max(sc, Math.Min(10, (bits(3) >> 16) And &HFF))
                    End If
                Next
                c.Type = SqlType.Parse("decimal(38," & sc & ")")
            End If
            ' SQLite stores text of any length in a column declared shorter, whereas SQL Server
            ' rejects such a value, so rows here can exceed the declared length.
            If c.Type.Kind = "text" AndAlso c.Type.Length > 0 Then
                ' a value longer than the declared length travels as nvarchar(max)
                Dim longest = 0
                For Each row In rows
                    Dim s = ToText(row(i))
                    If s IsNot Nothing Then longest = Math.Max(longest, s.Length)
                Next
                If longest > c.Type.Length Then c.Type = SqlType.Parse("nvarchar(" & If(longest > 4000, "max", longest.ToString()) & ")")
            End If
            cols.Add(c)
        Next
        Return cols
    End Function

    Private Function FromValues(rows As List(Of Object()), i As Integer) As SqlType
        Dim kind As String = Nothing
        For Each row In rows
            Dim v = row(i)
            If v Is Nothing OrElse IsDBNull(v) Then Continue For
            Dim k As String
            If TypeOf v Is Long Then
                k = If(CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue, "bigint", "int")
            ElseIf TypeOf v Is Double Then
                k = "float"
            ElseIf TypeOf v Is Byte() Then
                k = "binary"
            ElseIf Regex.IsMatch(CStr(v), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$") Then
                k = "datetime"
            Else
                k = "text"
            End If
            If kind Is Nothing OrElse kind = "int" AndAlso k = "bigint" Then
                kind = k
            ElseIf kind <> k Then
                If (kind = "int" OrElse kind = "bigint") AndAlso k = "float" Then kind = "float" Else If k <> "int" Then kind = "text"
            End If
        Next
        Return SqlType.OfKind(If(kind, "text"))
    End Function

    ' The derived tables "FROM|JOIN (SELECT ...) alias" of a statement as tables of their own,
    ' first in the table list, whose columns have their select items' types. A statement
    ' without one keeps the catalog's meta as it is.
    Private Function DerivedTables(stmt As List(Of Tok), tables As List(Of String), meta As CatalogMeta) As CatalogMeta
        Dim own As CatalogMeta = Nothing
        For j = 1 To stmt.Count - 2
            If Not (stmt(j).IsOp("(") AndAlso stmt(j + 1).Upper() = "SELECT" AndAlso (stmt(j - 1).Upper() = "FROM" OrElse stmt(j - 1).Upper() = "JOIN")) Then Continue For
            Dim e = MatchParen(stmt, j)
            Dim a = If(e + 1 < stmt.Count AndAlso stmt(e + 1).Upper() = "AS", e + 2, e + 1)
            If a >= stmt.Count OrElse Not stmt(a).IsName() Then Continue For
            Dim inner = stmt.GetRange(j + 1, e - j - 1)
            Dim cols As New List(Of ColInfo)
            For Each item In SelectList(inner)
                Dim ex As List(Of Tok) = Nothing
                Dim al = AliasOf(item, ex)
                cols.Add(New ColInfo With {.Table = stmt(a).Text, .Name = If(al, ex(ex.Count - 1).Text), .Type = InferExpr(ex, StatementTables(inner, meta), meta)})
            Next
            If own Is Nothing Then
                own = New CatalogMeta With {.ByColumn = meta.ByColumn, .Functions = meta.Functions,
                    .Tables = New Dictionary(Of String, List(Of ColInfo))(meta.Tables, StringComparer.OrdinalIgnoreCase)}
            End If
            own.Tables(stmt(a).Text) = cols
            tables.Insert(0, stmt(a).Text)
        Next
        Return If(own, meta)
    End Function

    Private Function StatementTables(stmt As List(Of Tok), meta As CatalogMeta) As List(Of String)
        Dim r As New List(Of String)
        For Each k In stmt
            If k.IsName() AndAlso meta.Tables.ContainsKey(k.Text) AndAlso Not r.Contains(k.Text) Then r.Add(k.Text)
        Next
        Return r
    End Function

    Private Shared ReadOnly IntFuncs As String() = {"COUNT", "LEN", "DATALENGTH", "YEAR", "MONTH", "DAY", "DATEDIFF", "CHARINDEX", "DATEPART"}
    Private Shared ReadOnly TextFuncs As String() = {"DATENAME", "UPPER", "LOWER", "LTRIM", "RTRIM", "SUBSTRING", "REPLACE", "LEFT", "RIGHT", "STR"}

    ' The type of a T-SQL expression, from the declared types of the columns it reads.
    Public Function InferExpr(e As List(Of Tok), tables As List(Of String), meta As CatalogMeta) As SqlType
        If e Is Nothing OrElse e.Count = 0 Then Return Nothing
        Do While e.Count > 1 AndAlso e(0).IsOp("(") AndAlso MatchParen(e, 0) = e.Count - 1
            e = e.GetRange(1, e.Count - 2)
            If e.Count > 0 AndAlso e(0).Upper() = "SELECT" Then
                Dim sub1 = SelectList(e)
                If sub1 Is Nothing OrElse sub1.Count = 0 Then Return Nothing
                Dim ex As List(Of Tok) = Nothing
                AliasOf(sub1(0), ex)
                Return InferExpr(ex, StatementTables(e, meta), meta)
            End If
        Loop
        If e.Count = 0 Then Return Nothing
        ' binary operators at the top level
        Dim terms As New List(Of List(Of Tok))
        Dim ops As New List(Of String)
        Dim cur As New List(Of Tok)
        Dim d = 0
        For j = 0 To e.Count - 1
            Dim k = e(j)
            If k.IsOp("(") OrElse k.Upper() = "CASE" Then d += 1
            If k.IsOp(")") OrElse k.Upper() = "END" Then d -= 1
            If d = 0 AndAlso k.Kind = TokKind.Op AndAlso "+-*/%".Contains(k.Text) AndAlso k.Text.Length = 1 AndAlso cur.Count > 0 AndAlso
                (e(j - 1).Kind <> TokKind.Op OrElse e(j - 1).Text = ")") Then
                terms.Add(cur)
                ops.Add(k.Text)
                cur = New List(Of Tok)
            Else
                cur.Add(k)
            End If
        Next
        terms.Add(cur)
        If terms.Count > 1 Then
            Dim types = terms.Select(Function(x) InferExpr(x, tables, meta)).ToList()
            If ops.Contains("+") AndAlso types.Any(Function(x) x IsNot Nothing AndAlso x.Kind = "text") Then Return SqlType.Parse("nvarchar(4000)")
            If types.Any(Function(x) x IsNot Nothing AndAlso x.Kind = "datetime") Then Return SqlType.Parse("datetime")
            If types.Any(Function(x) x IsNot Nothing AndAlso x.Kind = "float") Then Return SqlType.Parse("float")
            If types.Any(Function(x) x IsNot Nothing AndAlso x.Kind = "decimal") Then
                Dim sc = types.Where(Function(x) x IsNot Nothing AndAlso x.Kind = "decimal").Max(Function(x) x.Scale)
                If ops.Contains("/") Then sc = Math.Max(sc, 6)
                If ops.All(Function(o) o = "+" OrElse o = "-") AndAlso types.All(Function(x) x Is Nothing OrElse x.Kind <> "decimal" OrElse x.Precision <= 18) Then
                    Return SqlType.Parse("decimal(" & If(sc = 0, 18, 38) & "," & sc & ")")
                End If
                Return SqlType.Parse("decimal(38," & sc & ")")
            End If
            Return types.FirstOrDefault(Function(x) x IsNot Nothing)
        End If
        If e(0).IsOp("-") OrElse e(0).IsOp("+") Then Return InferExpr(e.GetRange(1, e.Count - 1), tables, meta)
        If e.Count = 1 Then
            Select Case e(0).Kind
                Case TokKind.Str : Return SqlType.Parse(If(e(0).Text.Length > 4000, "nvarchar(max)", "nvarchar(4000)"))
                Case TokKind.Num : Return If(e(0).Text.Contains("."), SqlType.Parse("decimal(38," & (e(0).Text.Length - e(0).Text.IndexOf("."c) - 1) & ")"), SqlType.Parse("int"))
                Case TokKind.Word, TokKind.Quoted
                    If e(0).Upper() = "NULL" Then Return Nothing
                    Return LookupColumn(e(0).Text, tables, meta)
            End Select
            Return Nothing
        End If
        If e.Count = 3 AndAlso e(1).IsOp(".") AndAlso e(2).IsName() Then Return LookupColumn(e(2).Text, tables, meta)
        If e(0).Upper() = "CASE" Then
            d = 0
            For j = 0 To e.Count - 1
                If e(j).Upper() = "CASE" Then d += 1
                If e(j).Upper() = "END" Then d -= 1
                If d = 1 AndAlso (e(j).Upper() = "THEN" OrElse e(j).Upper() = "ELSE") Then
                    Dim s = j + 1, x = s, dd = 0
                    Do While x < e.Count
                        If e(x).Upper() = "CASE" OrElse e(x).IsOp("(") Then dd += 1
                        If e(x).Upper() = "END" OrElse e(x).IsOp(")") Then dd -= 1
                        If dd < 0 OrElse (dd = 0 AndAlso (e(x).Upper() = "WHEN" OrElse e(x).Upper() = "ELSE")) Then Exit Do
                        x += 1
                    Loop
                    Dim ty = InferExpr(e.GetRange(s, x - s), tables, meta)
                    If ty IsNot Nothing Then Return ty
                End If
            Next
            Return Nothing
        End If
        If e(0).IsName() AndAlso e(1).IsOp("(") AndAlso MatchParen(e, 1) = e.Count - 1 Then
            Dim fname = e(0).Text.ToUpperInvariant()
            Dim args = SplitTop(e, 2, e.Count - 1)
            If fname = "CONVERT" AndAlso args.Count > 0 Then Return SqlType.Parse(Render(args(0), True))
            If fname = "CAST" AndAlso args.Count > 0 Then
                For j = args(0).Count - 1 To 0 Step -1
                    If args(0)(j).Upper() = "AS" Then Return SqlType.Parse(Render(args(0).GetRange(j + 1, args(0).Count - j - 1), True))
                Next
                Return Nothing
            End If
            If IntFuncs.Contains(fname) Then Return SqlType.Parse("int")
            If fname = "COUNT_BIG" Then Return SqlType.Parse("bigint")
            If fname = "GETDATE" OrElse fname = "DATEADD" Then Return SqlType.Parse("datetime")
            If TextFuncs.Contains(fname) Then Return SqlType.Parse("nvarchar(4000)")
            Select Case fname
                Case "ISNULL", "COALESCE", "IFNULL", "MAX", "MIN", "SUM", "ABS", "ROUND", "FLOOR", "CEILING", "AVG"
                    For Each a In args
                        Dim ty = InferExpr(a, tables, meta)
                        If ty IsNot Nothing Then
                            If fname = "AVG" AndAlso ty.Kind = "int" Then Return SqlType.Parse("int")
                            If (fname = "SUM" OrElse fname = "AVG") AndAlso ty.Kind = "decimal" Then Return SqlType.Parse("decimal(38," & If(fname = "AVG", Math.Max(ty.Scale, 6), ty.Scale) & ")")
                            Return ty
                        End If
                    Next
                    Return Nothing
            End Select
            Dim f As FuncInfo = Nothing
            If meta.Functions.TryGetValue(e(0).Text, f) Then Return f.Ret
        End If
        Return Nothing
    End Function

    Private Function LookupColumn(name As String, tables As List(Of String), meta As CatalogMeta) As SqlType
        For Each tb In tables
            Dim ty = meta.ColumnType(tb, name)
            If ty IsNot Nothing Then Return ty
        Next
        Dim r As SqlType = Nothing
        meta.ByColumn.TryGetValue(name, r)
        Return r
    End Function

    ' CREATE TABLE [dbo].[name] ( [col] type [NULL|NOT NULL] [DEFAULT x], [col] AS (expr), ..., [CONSTRAINT x] PRIMARY KEY (...) )
    Private Function CreateTable(t As List(Of Tok)) As StmtResult
        Dim name = t(2).Text
        Dim p = 3
        Do While p < t.Count AndAlso Not t(p).IsOp("(")
            p += 1
        Loop
        Dim e = MatchParen(t, p)
        Dim defs As New List(Of String)
        Dim cols As New List(Of ColInfo)
        Dim nulls As New List(Of Boolean)
        Dim defaults As New List(Of String)
        For Each item In SplitTop(t, p + 1, e)
            If item.Count = 0 Then Continue For
            Dim u = item(0).Upper()
            ' CHECK, FOREIGN KEY and INDEX items leave nothing in the SQLite table, and neither
            ' does a bare CONSTRAINT name; only PRIMARY KEY and UNIQUE carry over. So the check
            ' and foreign key rules that SQL Server enforces are not enforced here.
            If item(0).Kind = TokKind.Word AndAlso (u = "CONSTRAINT" OrElse u = "PRIMARY" OrElse u = "UNIQUE" OrElse u = "FOREIGN" OrElse u = "CHECK" OrElse u = "INDEX") Then
                For j = 0 To item.Count - 1
                    If (item(j).Upper() = "PRIMARY" OrElse item(j).Upper() = "UNIQUE") Then
                        Dim q = j + 1
                        Do While q < item.Count AndAlso Not item(q).IsOp("(")
                            q += 1
                        Loop
                        If q < item.Count Then
                            Dim ks = SplitTop(item, q + 1, MatchParen(item, q)).Select(Function(x) """" & x(0).Text & """").ToList()
                            defs.Add(If(item(j).Upper() = "PRIMARY", "PRIMARY KEY", "UNIQUE") & " (" & String.Join(", ", ks) & ")")
                        End If
                        Exit For
                    End If
                Next
                Continue For
            End If
            Dim cname = item(0).Text
            If item(1).Upper() = "AS" Then
                ' a computed column: SQLite's generated column, of its expression's type (numeric for numerics)
                Dim own As New CatalogMeta
                own.Tables(name) = cols
                Dim cty = If(InferExpr(item.GetRange(2, item.Count - 2), New List(Of String) From {name}, own), SqlType.Parse("nvarchar(max)"))
                If cty.Kind = "decimal" Then cty = SqlType.Parse("numeric(" & Math.Min(cty.Precision + 1, 38) & "," & cty.Scale & ")")
                defs.Insert(cols.Count, """" & cname & """ AS (" & ToSqlite(item.GetRange(2, item.Count - 2)) & ")")
                cols.Add(New ColInfo With {.Table = name, .Name = cname, .Type = cty})
                nulls.Add(True)
                defaults.Add(Nothing)
                Continue For
            End If
            Dim k = 2
            Dim decl = item(1).Text
            If k < item.Count AndAlso item(k).IsOp("(") Then
                Dim pe = MatchParen(item, k)
                decl &= "(" & String.Join("", item.GetRange(k + 1, pe - k - 1).Select(Function(x) x.Text)) & ")"
                k = pe + 1
            End If
            Dim ty = If(SqlType.Parse(decl), SqlType.Parse("nvarchar(max)"))
            Dim def As New StringBuilder("""" & cname & """ " & Regex.Replace(decl, "\(\s*max\s*\)", "", RegexOptions.IgnoreCase))
            If ty.Kind = "text" Then def.Append(" COLLATE NOCASE")
            Dim notNull = False, dflt As String = Nothing
            Do While k < item.Count
                Dim w = item(k).Upper()
                If w = "NOT" AndAlso k + 1 < item.Count AndAlso item(k + 1).Upper() = "NULL" Then
                    def.Append(" NOT NULL")
                    notNull = True
                    k += 2
                ElseIf w = "DEFAULT" Then
                    Dim q = k + 1, dd = 0
                    Do While q < item.Count
                        If item(q).IsOp("(") Then dd += 1
                        If item(q).IsOp(")") Then dd -= 1
                        Dim wq = item(q).Upper()
                        If dd = 0 AndAlso q > k + 1 AndAlso (wq = "NOT" OrElse wq = "NULL" OrElse wq = "CONSTRAINT" OrElse wq = "PRIMARY" OrElse wq = "IDENTITY" OrElse wq = "COLLATE" OrElse wq = "UNIQUE") Then Exit Do
                        q += 1
                    Loop
                    Dim dtoks = item.GetRange(k + 1, q - k - 1)
                    dflt = Render(dtoks, True)
                    def.Append(" DEFAULT (" & ToSqlite(dtoks) & ")")
                    k = q
                ElseIf w = "PRIMARY" Then
                    def.Append(" PRIMARY KEY")
                    k += 2
                ElseIf w = "CONSTRAINT" OrElse w = "COLLATE" Then
                    ' A column's COLLATE clause is passed over, and text columns always get
                    ' NOCASE, so a case-sensitive collation declared in T-SQL still compares
                    ' without regard to case here.
                    k += 2
                ElseIf w = "IDENTITY" AndAlso k + 1 < item.Count AndAlso item(k + 1).IsOp("(") Then
                    ' IDENTITY and its seed and increment are passed over and add nothing to the
                    ' SQLite column, whereas SQL Server numbers new rows from the seed by the
                    ' increment.
                    k = MatchParen(item, k + 1) + 1
                Else
                    k += 1
                End If
            Loop
            defs.Insert(cols.Count, def.ToString())
            cols.Add(New ColInfo With {.Table = name, .Name = cname, .Type = ty})
            nulls.Add(Not notNull)
            defaults.Add(dflt)
        Next
        Dim sql = "CREATE TABLE """ & name & """ (" & String.Join(", ", defs) & ")"
        Exec(sql)
        ' bit columns hold 0/1, datetime columns the canonical text and int and float columns 0 for blank text, whatever was written
        Dim fix = cols.Where(Function(c) c.Type.Kind = "bit" OrElse c.Type.Kind = "datetime" OrElse c.Type.Kind = "int" OrElse c.Type.Kind = "float").
            Select(Function(c) """" & c.Name & """ = " & If(c.Type.Kind = "bit", "__bit", If(c.Type.Kind = "datetime", "__canon", "__zero")) & "(""" & c.Name & """)").ToList()
        If fix.Count > 0 Then
            For Each ev In {"INSERT", "UPDATE"}
                Exec("CREATE TRIGGER ""__" & name & "_" & ev.ToLowerInvariant() & """ AFTER " & ev & " ON """ & name & """ BEGIN UPDATE """ & name & """ SET " &
                     String.Join(", ", fix) & " WHERE rowid = NEW.rowid; END")
            Next
        End If
        ' text that is no number (blank text too) fails in numeric and decimal columns, and the statement writes nothing
        Dim nums = cols.Where(Function(c) c.Type.Kind = "decimal" AndAlso Not c.Type.Name.EndsWith("money")).Select(Function(c) "typeof(NEW.""" & c.Name & """) = 'text'").ToList()
        If nums.Count > 0 Then
            For Each ev In {"INSERT", "UPDATE"}
                Exec("CREATE TRIGGER ""__" & name & "_" & ev.ToLowerInvariant() & "_numeric"" AFTER " & ev & " ON """ & name & """ WHEN " & String.Join(" OR ", nums) &
                     " BEGIN SELECT RAISE(ABORT, 'Error converting data type varchar to numeric.'); END")
            Next
        End If
        WriteColumns(name, cols, nulls, defaults)
        Return New StmtResult With {.Kind = ResultKind.Done, .Sql = sql}
    End Function

    Private Sub WriteColumns(name As String, cols As List(Of ColInfo), nulls As List(Of Boolean), defaults As List(Of String))
        Using cmd = Conn.CreateCommand()
            cmd.CommandText = "INSERT INTO __columns VALUES (@cat, 'dbo', @t, @c, @o, @def, @nul, @dt, @cm, @np, @ns, @decl)"
            For i = 0 To cols.Count - 1
                Dim ty = cols(i).Type
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@cat", Db.Name)
                cmd.Parameters.AddWithValue("@t", name)
                cmd.Parameters.AddWithValue("@c", cols(i).Name)
                cmd.Parameters.AddWithValue("@o", i + 1)
                cmd.Parameters.AddWithValue("@def", If(CObj(defaults(i)), DBNull.Value))
                cmd.Parameters.AddWithValue("@nul", If(nulls(i), "YES", "NO"))
                cmd.Parameters.AddWithValue("@dt", If(ty Is Nothing, CObj(DBNull.Value), ty.Name))
                cmd.Parameters.AddWithValue("@cm", If(ty Is Nothing, DBNull.Value, ty.CharMax))
                cmd.Parameters.AddWithValue("@np", If(ty Is Nothing, DBNull.Value, ty.NumPrecision))
                cmd.Parameters.AddWithValue("@ns", If(ty Is Nothing, DBNull.Value, ty.NumScale))
                cmd.Parameters.AddWithValue("@decl", If(ty Is Nothing, CObj(DBNull.Value), DeclOf(ty)))
                cmd.ExecuteNonQuery()
            Next
        End Using
        Db.Reload(Conn)
    End Sub

    Private Shared Function DeclOf(t As SqlType) As String
        Select Case t.Kind
            Case "decimal" : Return If(t.Name = "money" OrElse t.Name = "smallmoney", t.Name, "decimal(" & t.Precision & "," & t.Scale & ")")
            Case "text" : Return If(t.Name = "text" OrElse t.Name = "ntext" OrElse t.Name = "xml", t.Name, t.Name & "(" & If(t.Length < 0, "max", t.Length.ToString()) & ")")
            Case "binary" : Return If(t.Name = "image", "image", "varbinary(max)")
            Case "float" : Return If(t.Size = 4, "real", "float")
        End Select
        Return t.Name
    End Function

    ' CREATE VIEW [dbo].[name] AS SELECT ...
    Private Function CreateView(t As List(Of Tok)) As StmtResult
        Dim name = t(2).Text
        Dim a = 3
        Do While a < t.Count AndAlso t(a).Upper() <> "AS"
            a += 1
        Loop
        Dim sel = t.GetRange(a + 1, t.Count - a - 1)
        Dim sql = "CREATE VIEW """ & name & """ AS " & ToSqlite(InlineFunctions(New List(Of Tok)(sel), Db.Meta))
        Exec(sql)
        Dim meta = Db.Meta
        Dim cols As New List(Of ColInfo)
        Using cmd = Conn.CreateCommand()
            cmd.CommandText = "SELECT * FROM """ & name & """"
            Using r = cmd.ExecuteReader()
                Dim bases = BaseColumns(r)
                Dim rows As New List(Of Object())
                While r.Read()
                    Dim row(r.FieldCount - 1) As Object
                    r.GetValues(row)
                    rows.Add(row)
                End While
                For Each c In TypeColumns(r, bases, rows, sel, meta)
                    cols.Add(New ColInfo With {.Table = name, .Name = c.Name, .Type = c.Type})
                Next
                For i = 0 To cols.Count - 1
                    If cols(i).Name = "" Then cols(i).Name = r.GetName(i)
                Next
            End Using
        End Using
        WriteColumns(name, cols, cols.Select(Function(x) True).ToList(), cols.Select(Function(x) CStr(Nothing)).ToList())
        Return New StmtResult With {.Kind = ResultKind.Done, .Sql = sql}
    End Function

    ' CREATE FUNCTION [dbo].[name] (@a type, ...) RETURNS type AS BEGIN RETURN (...) END
    Private Function CreateFunction(t As List(Of Tok)) As StmtResult
        Dim name = t(2).Text
        Dim p = 3
        Dim params As New List(Of String)
        If p < t.Count AndAlso t(p).IsOp("(") Then
            Dim e = MatchParen(t, p)
            For Each item In SplitTop(t, p + 1, e)
                If item.Count > 0 Then params.Add(item(0).Text.ToLowerInvariant())
            Next
            p = e + 1
        End If
        Dim ret = ""
        If p < t.Count AndAlso t(p).Upper() = "RETURNS" Then
            Dim q = p + 1
            Do While q < t.Count AndAlso t(q).Upper() <> "AS"
                q += 1
            Loop
            ret = Render(t.GetRange(p + 1, q - p - 1), True).Replace(" ", "")
            p = q
        End If
        ' Only what follows the first RETURN, up to the closing END, is kept as the body;
        ' statements before it are dropped, whereas SQL Server runs a multi-statement function
        ' body in order.
        Dim rs = t.FindIndex(p, Function(x) x.Upper() = "RETURN")
        If rs < 0 Then Throw New Exception("CREATE FUNCTION " & name & ": only a body that returns one expression is supported")
        Dim last = t.Count - 1
        If t(last).Upper() = "END" Then last -= 1
        Dim body = Render(t.GetRange(rs + 1, last - rs), True)
        Using cmd = Conn.CreateCommand()
            cmd.CommandText = "INSERT OR REPLACE INTO __functions VALUES (@n, @p, @r, @b)"
            cmd.Parameters.AddWithValue("@n", name)
            cmd.Parameters.AddWithValue("@p", String.Join(",", params))
            cmd.Parameters.AddWithValue("@r", ret)
            cmd.Parameters.AddWithValue("@b", body)
            cmd.ExecuteNonQuery()
        End Using
        Db.Reload(Conn)
        Return New StmtResult With {.Kind = ResultKind.Done}
    End Function
End Class
