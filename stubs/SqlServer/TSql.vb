' Stands in for SQL Server's T-SQL parser: splits batches into statements and translates
' each statement to SQLite (names, TOP, ISNULL, CONVERT/CAST, date literals, '+', functions).

Public Enum TokKind
    Word
    Quoted
    Str
    Num
    Param
    Op
End Enum

Public Class Tok
    Public Kind As TokKind
    Public Text As String

    Public Sub New(k As TokKind, t As String)
        Kind = k
        Text = t
    End Sub

    Public Function Upper() As String
        If Kind = TokKind.Word Then Return Text.ToUpperInvariant()
        Return ""
    End Function

    Public Function IsOp(s As String) As Boolean
        Return Kind = TokKind.Op AndAlso Text = s
    End Function

    Public Function IsName() As Boolean
        Return Kind = TokKind.Word OrElse Kind = TokKind.Quoted
    End Function

    Public Function NameIs(s As String) As Boolean
        Return IsName() AndAlso String.Equals(Text, s, StringComparison.OrdinalIgnoreCase)
    End Function
End Class

Public Module TSql
    ' The text of a string literal or quoted name, read from just past its opening character
    ' through its closing one; a doubled closing character stands for itself.
    Private Function Delimited(s As String, ByRef i As Integer, close As Char) As String
        Dim sb As New StringBuilder
        Do While i < s.Length
            If s(i) = close Then
                If i + 1 < s.Length AndAlso s(i + 1) = close Then
                    sb.Append(close)
                    i += 2
                Else
                    i += 1
                    Exit Do
                End If
            Else
                sb.Append(s(i))
                i += 1
            End If
        Loop
        ' An unclosed literal or name simply ends with the input here, whereas SQL Server raises
        ' an unclosed quotation mark error for the batch.
        Return sb.ToString()
    End Function

    Public Function Tokenize(s As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0, n = s.Length
        Do While i < n
            Dim c = s(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso s(i + 1) = "-"c Then
                Do While i < n AndAlso s(i) <> ChrW(10)
                    i += 1
                Loop
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso s(i + 1) = "*"c Then
                Dim e = s.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(e < 0, n, e + 2)
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso s(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                i += 1
                r.Add(New Tok(TokKind.Str, Delimited(s, i, "'"c)))
            ElseIf c = "["c OrElse c = """"c Then
                i += 1
                r.Add(New Tok(TokKind.Quoted, Delimited(s, i, If(c = "["c, "]"c, """"c))))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(s(i + 1))) Then
                Dim st = i
                Do While i < n AndAlso (Char.IsDigit(s(i)) OrElse s(i) = "."c)
                    i += 1
                Loop
                If i < n AndAlso (s(i) = "e"c OrElse s(i) = "E"c) AndAlso i + 1 < n AndAlso (Char.IsDigit(s(i + 1)) OrElse s(i + 1) = "-"c OrElse s(i + 1) = "+"c) Then
                    i += 2
                    Do While i < n AndAlso Char.IsDigit(s(i))
                        i += 1
                    Loop
                End If
                r.Add(New Tok(TokKind.Num, s.Substring(st, i - st)))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c OrElse c = "@"c Then
                Dim st = i
                i += 1
                Do While i < n AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "_"c OrElse s(i) = "#"c OrElse s(i) = "$"c OrElse s(i) = "@"c)
                    i += 1
                Loop
                Dim w = s.Substring(st, i - st)
                r.Add(New Tok(If(c = "@"c, TokKind.Param, TokKind.Word), w))
            Else
                Dim two = If(i + 1 < n, s.Substring(i, 2), "")
                If two = "<=" OrElse two = ">=" OrElse two = "<>" OrElse two = "!=" OrElse two = "||" Then
                    r.Add(New Tok(TokKind.Op, two))
                    i += 2
                Else
                    r.Add(New Tok(TokKind.Op, c.ToString()))
                    i += 1
                End If
            End If
        Loop
        Return r
    End Function

    Public Function Render(t As List(Of Tok), Optional tsql As Boolean = False) As String
        Dim sb As New StringBuilder
        For i = 0 To t.Count - 1
            Dim k = t(i)
            If i > 0 AndAlso Not k.IsOp(".") AndAlso Not t(i - 1).IsOp(".") Then sb.Append(" "c)
            Select Case k.Kind
                Case TokKind.Quoted
                    If tsql Then sb.Append("[" & k.Text.Replace("]", "]]") & "]") Else sb.Append("""" & k.Text.Replace("""", """""") & """")
                Case TokKind.Str
                    sb.Append("'" & k.Text.Replace("'", "''") & "'")
                Case TokKind.Param
                    sb.Append(If(tsql, k.Text, k.Text.ToLowerInvariant()))
                Case Else
                    sb.Append(k.Text)
            End Select
        Next
        Return sb.ToString()
    End Function

    Public Function MatchParen(t As List(Of Tok), i As Integer) As Integer
        Dim d = 0
        For j = i To t.Count - 1
            If t(j).IsOp("(") Then d += 1
            If t(j).IsOp(")") Then
                d -= 1
                If d = 0 Then Return j
            End If
        Next
        Return t.Count - 1
    End Function

    ' Splits a batch into statements: at ';' and where a new statement begins.
    Public Function SplitStatements(toks As List(Of Tok)) As List(Of List(Of Tok))
        Dim r As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0, seenBody = False
        For Each t In toks
            If depth = 0 AndAlso t.IsOp(";") Then
                If cur.Count > 0 Then r.Add(cur)
                cur = New List(Of Tok)
                seenBody = False
                Continue For
            End If
            If depth = 0 AndAlso t.Kind = TokKind.Word AndAlso cur.Count > 0 Then
                Dim first = cur(0).Upper()
                Dim prev = cur(cur.Count - 1).Upper()
                ' A CREATE FUNCTION or CREATE PROCEDURE is not split at keywords, but a top-level
                ' ';' still ends it, whereas SQL Server takes everything up to the end of the
                ' batch as the routine's body.
                Dim isRoutine = first = "CREATE" AndAlso cur.Count > 1 AndAlso (cur(1).Upper() = "FUNCTION" OrElse cur(1).Upper() = "PROCEDURE")
                Dim start = False
                If Not isRoutine Then
                    Select Case t.Upper()
                        Case "INSERT", "DELETE", "CREATE", "DROP", "ALTER", "DECLARE", "EXEC", "EXECUTE", "PRINT", "TRUNCATE", "USE", "COMMIT", "ROLLBACK"
                            start = prev <> "ON"
                        Case "UPDATE"
                            start = prev <> "ON"
                        Case "SELECT"
                            start = Not (prev = "AS" OrElse prev = "UNION" OrElse prev = "ALL" OrElse prev = "EXCEPT" OrElse prev = "INTERSECT") AndAlso
                                Not (first = "INSERT" AndAlso Not seenBody)
                        Case "SET"
                            start = first <> "UPDATE"
                        Case "BEGIN"
                            start = True
                    End Select
                End If
                If start Then
                    r.Add(cur)
                    cur = New List(Of Tok)
                    seenBody = False
                End If
            End If
            If t.IsOp("(") Then depth += 1
            If t.IsOp(")") Then depth -= 1
            If depth = 0 AndAlso (t.Upper() = "VALUES" OrElse t.Upper() = "SELECT") Then seenBody = True
            cur.Add(t)
        Next
        If cur.Count > 0 Then r.Add(cur)
        Return r
    End Function

    ' Drops dbo., [catalog].[dbo]. and catalog.. prefixes; information_schema.columns names the catalog table.
    Public Function StripNames(t As List(Of Tok)) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0
        Do While i < t.Count
            If t(i).IsName() Then
                If i + 2 < t.Count AndAlso t(i + 1).IsOp(".") AndAlso t(i + 2).IsOp(".") Then
                    i += 3
                    Continue Do
                End If
                If i + 3 < t.Count AndAlso t(i + 1).IsOp(".") AndAlso t(i + 2).NameIs("dbo") AndAlso t(i + 3).IsOp(".") Then
                    i += 4
                    Continue Do
                End If
                If t(i).NameIs("dbo") AndAlso i + 1 < t.Count AndAlso t(i + 1).IsOp(".") AndAlso Not (r.Count > 0 AndAlso r(r.Count - 1).IsOp(".")) Then
                    i += 2
                    Continue Do
                End If
                If t(i).NameIs("information_schema") AndAlso i + 2 < t.Count AndAlso t(i + 1).IsOp(".") AndAlso t(i + 2).NameIs("columns") Then
                    r.Add(New Tok(TokKind.Quoted, "__columns"))
                    i += 3
                    Continue Do
                End If
            End If
            r.Add(t(i))
            i += 1
        Loop
        Return r
    End Function

    ' Replaces calls of the catalog's scalar functions by their bodies.
    Public Function InlineFunctions(t As List(Of Tok), meta As CatalogMeta) As List(Of Tok)
        For pass = 1 To 5
            Dim found = False
            Dim i = 0
            Do While i < t.Count - 1
                Dim f As FuncInfo = Nothing
                If t(i).IsName() AndAlso t(i + 1).IsOp("(") AndAlso Not (i > 0 AndAlso t(i - 1).IsOp(".")) AndAlso meta.Functions.TryGetValue(t(i).Text, f) Then
                    Dim e = MatchParen(t, i + 1)
                    Dim args = SplitTop(t, i + 2, e)
                    Dim body As New List(Of Tok)
                    body.Add(New Tok(TokKind.Op, "("))
                    For Each b In f.Body
                        Dim k = If(b.Kind = TokKind.Param, f.Params.IndexOf(b.Text.ToLowerInvariant()), -1)
                        If k >= 0 AndAlso k < args.Count Then
                            body.Add(New Tok(TokKind.Op, "("))
                            body.AddRange(args(k))
                            body.Add(New Tok(TokKind.Op, ")"))
                        Else
                            body.Add(b)
                        End If
                    Next
                    body.Add(New Tok(TokKind.Op, ")"))
                    t.RemoveRange(i, e - i + 1)
                    t.InsertRange(i, body)
                    i += body.Count
                    found = True
                Else
                    i += 1
                End If
            Loop
            If Not found Then Exit For
        Next
        Return t
    End Function

    ' Pieces of t(a..b-1) separated by top-level commas.
    Public Function SplitTop(t As List(Of Tok), a As Integer, b As Integer) As List(Of List(Of Tok))
        Dim r As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim d = 0
        For j = a To b - 1
            If t(j).IsOp("(") Then d += 1
            If t(j).IsOp(")") Then d -= 1
            If d = 0 AndAlso t(j).IsOp(",") Then
                r.Add(cur)
                cur = New List(Of Tok)
            Else
                cur.Add(t(j))
            End If
        Next
        If cur.Count > 0 OrElse r.Count > 0 Then r.Add(cur)
        Return r
    End Function

    ' The keyword translations: ISNULL, TOP, CONVERT, CAST, DATEADD parts, date literals, @@IDENTITY.
    Public Function TranslateKeywords(t As List(Of Tok)) As List(Of Tok)
        Dim i = 0
        Do While i < t.Count
            Dim k = t(i)
            Dim nextParen = i + 1 < t.Count AndAlso t(i + 1).IsOp("(")
            If k.Kind = TokKind.Str Then
                k.Text = CanonLiteral(k.Text)
            ElseIf k.Kind = TokKind.Param AndAlso (k.Text.ToUpperInvariant() = "@@IDENTITY") Then
                t(i) = New Tok(TokKind.Word, "last_insert_rowid")
                t.InsertRange(i + 1, {New Tok(TokKind.Op, "("), New Tok(TokKind.Op, ")")})
            ElseIf k.Kind = TokKind.Word Then
                Select Case k.Upper()
                    Case "ISNULL"
                        If nextParen Then k.Text = "IFNULL"
                    Case "SCOPE_IDENTITY"
                        ' SCOPE_IDENTITY and @@IDENTITY both become last_insert_rowid, so the
                        ' difference SQL Server makes between them, where @@IDENTITY also sees
                        ' identity values inserted by triggers in other scopes, is lost.
                        k.Text = "last_insert_rowid"
                    Case "DATEADD", "DATEDIFF", "DATENAME", "DATEPART"
                        If nextParen AndAlso i + 2 < t.Count AndAlso t(i + 2).Kind = TokKind.Word Then t(i + 2) = New Tok(TokKind.Str, t(i + 2).Text.ToLowerInvariant())
                    Case "CONVERT"
                        If nextParen Then
                            Dim e = MatchParen(t, i + 1)
                            Dim c = i + 2
                            Dim d = 0
                            Do While c < e AndAlso Not (d = 0 AndAlso t(c).IsOp(","))
                                If t(c).IsOp("(") Then d += 1
                                If t(c).IsOp(")") Then d -= 1
                                c += 1
                            Loop
                            Dim typ = Render(t.GetRange(i + 2, c - i - 2))
                            t.RemoveRange(i + 2, c - i - 2)
                            t.Insert(i + 2, New Tok(TokKind.Str, typ))
                            k.Text = "__convert"
                        End If
                    Case "CAST"
                        If nextParen Then
                            Dim e = MatchParen(t, i + 1)
                            Dim asAt = -1, d = 0
                            For c = i + 2 To e - 1
                                If t(c).IsOp("(") Then d += 1
                                If t(c).IsOp(")") Then d -= 1
                                If d = 0 AndAlso t(c).Upper() = "AS" Then asAt = c
                            Next
                            If asAt > 0 Then
                                Dim typ = Render(t.GetRange(asAt + 1, e - asAt - 1))
                                t.RemoveRange(asAt, e - asAt)
                                t.InsertRange(i + 2, {New Tok(TokKind.Str, typ), New Tok(TokKind.Op, ",")})
                                k.Text = "__convert"
                            End If
                        End If
                    Case "WITH"
                        If nextParen AndAlso i + 2 < t.Count AndAlso t(i + 2).Upper() = "NOLOCK" Then
                            t.RemoveRange(i, MatchParen(t, i + 1) - i + 1)
                            Continue Do
                        End If
                    Case "SELECT"
                        Dim j = i + 1
                        If j < t.Count AndAlso (t(j).Upper() = "DISTINCT" OrElse t(j).Upper() = "ALL") Then j += 1
                        If j + 1 < t.Count AndAlso t(j).Upper() = "TOP" Then
                            Dim nTok As List(Of Tok)
                            Dim len As Integer
                            If t(j + 1).IsOp("(") Then
                                Dim e = MatchParen(t, j + 1)
                                nTok = t.GetRange(j + 2, e - j - 2)
                                len = e - j + 1
                            Else
                                nTok = New List(Of Tok) From {t(j + 1)}
                                len = 2
                            End If
                            ' PERCENT is dropped and the number is used as a row count, so TOP 10
                            ' PERCENT becomes LIMIT 10 and keeps at most 10 rows, rather than a
                            ' tenth of the result as in SQL Server.
                            If j + len < t.Count AndAlso t(j + len).Upper() = "PERCENT" Then len += 1
                            t.RemoveRange(j, len)
                            ' LIMIT goes at the end of this SELECT's scope
                            Dim d = 0, e2 = t.Count
                            For c = j To t.Count - 1
                                If t(c).IsOp("(") Then d += 1
                                If t(c).IsOp(")") Then
                                    d -= 1
                                    If d < 0 Then
                                        e2 = c
                                        Exit For
                                    End If
                                End If
                            Next
                            Dim lim As New List(Of Tok) From {New Tok(TokKind.Word, "LIMIT")}
                            lim.AddRange(nTok)
                            t.InsertRange(e2, lim)
                        End If
                End Select
            End If
            i += 1
        Loop
        Return t
    End Function

    Private ReadOnly Boundary As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "WHEN", "THEN", "ELSE", "END", "CASE", "AS", "ON", "IN", "IS",
        "LIKE", "BETWEEN", "BY", "ORDER", "GROUP", "HAVING", "UNION", "ALL", "SET", "VALUES", "INTO", "LIMIT", "DISTINCT",
        "JOIN", "INNER", "LEFT", "RIGHT", "OUTER", "CROSS", "ESCAPE", "ASC", "DESC", "EXISTS", "COLLATE", "UPDATE", "DELETE",
        "INSERT", "OFFSET", "RETURN", "DEFAULT"}

    Private Function IsBoundary(t As Tok) As Boolean
        If t.Kind = TokKind.Op Then
            Select Case t.Text
                Case ",", "=", "<", ">", "<=", ">=", "<>", "!=", ";" : Return True
            End Select
            Return False
        End If
        Return t.Kind = TokKind.Word AndAlso Boundary.Contains(t.Text)
    End Function

    ' T-SQL '+' becomes __plus(a, b), which joins text and adds numbers.
    Public Function TranslatePlus(t As List(Of Tok)) As List(Of Tok)
        ' items at this level: a token, or a parenthesised group (translated recursively)
        Dim items As New List(Of List(Of Tok))
        Dim i = 0
        Do While i < t.Count
            If t(i).IsOp("(") Then
                Dim e = MatchParen(t, i)
                Dim inner = TranslatePlus(t.GetRange(i + 1, Math.Max(0, e - i - 1)))
                Dim g As New List(Of Tok) From {t(i)}
                g.AddRange(inner)
                If e > i AndAlso t(e).IsOp(")") Then g.Add(t(e))
                items.Add(g)
                i = e + 1
            Else
                items.Add(New List(Of Tok) From {t(i)})
                i += 1
            End If
        Loop
        Dim r As New List(Of Tok)
        Dim run As New List(Of List(Of Tok))
        For Each it In items
            If it.Count = 1 AndAlso IsBoundary(it(0)) Then
                r.AddRange(FoldRun(run))
                run.Clear()
                r.Add(it(0))
            Else
                run.Add(it)
            End If
        Next
        r.AddRange(FoldRun(run))
        Return r
    End Function

    Private Function IsOperand(it As List(Of Tok)) As Boolean
        If it.Count > 1 Then Return True
        Return it(0).Kind <> TokKind.Op OrElse it(0).Text = ")"
    End Function

    Private Function FoldRun(run As List(Of List(Of Tok))) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim hasPlus = False
        For j = 1 To run.Count - 1
            If run(j).Count = 1 AndAlso run(j)(0).IsOp("+") AndAlso IsOperand(run(j - 1)) Then hasPlus = True
        Next
        If Not hasPlus Then
            For Each it In run
                r.AddRange(it)
            Next
            Return r
        End If
        Dim terms As New List(Of List(Of Tok))
        Dim ops As New List(Of String)
        Dim cur As New List(Of Tok)
        For j = 0 To run.Count - 1
            Dim it = run(j)
            If j > 0 AndAlso it.Count = 1 AndAlso (it(0).IsOp("+") OrElse it(0).IsOp("-")) AndAlso IsOperand(run(j - 1)) AndAlso cur.Count > 0 Then
                terms.Add(cur)
                ops.Add(it(0).Text)
                cur = New List(Of Tok)
            Else
                cur.AddRange(it)
            End If
        Next
        terms.Add(cur)
        Dim acc = terms(0)
        For j = 1 To terms.Count - 1
            Dim n As New List(Of Tok)
            If ops(j - 1) = "+" Then
                n.Add(New Tok(TokKind.Word, "__plus"))
                n.Add(New Tok(TokKind.Op, "("))
                n.AddRange(acc)
                n.Add(New Tok(TokKind.Op, ","))
                n.AddRange(terms(j))
                n.Add(New Tok(TokKind.Op, ")"))
            Else
                n.Add(New Tok(TokKind.Op, "("))
                n.AddRange(acc)
                n.Add(New Tok(TokKind.Op, "-"))
                n.AddRange(terms(j))
                n.Add(New Tok(TokKind.Op, ")"))
            End If
            acc = n
        Next
        Return acc
    End Function

    ' Full translation of one statement's tokens (names already stripped, functions inlined).
    Public Function ToSqlite(t As List(Of Tok)) As String
        Dim c = t.Select(Function(x) New Tok(x.Kind, x.Text)).ToList()
        c = TranslateKeywords(c)
        c = TranslatePlus(c)
        Return Render(c)
    End Function

    ' The select list of the statement's outer SELECT: expressions and their aliases.
    Public Function SelectList(t As List(Of Tok)) As List(Of List(Of Tok))
        Dim s = -1
        For j = 0 To t.Count - 1
            If t(j).Upper() = "SELECT" Then
                s = j
                Exit For
            End If
            If t(j).IsOp("(") Then Return Nothing
        Next
        If s < 0 Then Return Nothing
        Dim a = s + 1
        If a < t.Count AndAlso (t(a).Upper() = "DISTINCT" OrElse t(a).Upper() = "ALL") Then a += 1
        If a < t.Count AndAlso t(a).Upper() = "TOP" Then
            If a + 1 < t.Count AndAlso t(a + 1).IsOp("(") Then a = MatchParen(t, a + 1) + 1 Else a += 2
        End If
        Dim b = a, d = 0
        Do While b < t.Count
            If t(b).IsOp("(") Then d += 1
            If t(b).IsOp(")") Then d -= 1
            If d = 0 Then
                Dim u = t(b).Upper()
                If u = "FROM" OrElse u = "WHERE" OrElse u = "UNION" OrElse u = "ORDER" OrElse u = "GROUP" OrElse u = "INTO" Then Exit Do
            End If
            b += 1
        Loop
        Return SplitTop(t, a, b)
    End Function

    ' Splits "expr [AS] alias" / "alias = expr"; returns the alias or Nothing.
    Public Function AliasOf(item As List(Of Tok), ByRef expr As List(Of Tok)) As String
        expr = item
        Dim n = item.Count
        If n >= 3 AndAlso item(n - 2).Upper() = "AS" Then
            expr = item.GetRange(0, n - 2)
            Return item(n - 1).Text
        End If
        If n >= 3 AndAlso item(0).IsName() AndAlso item(1).IsOp("=") Then
            expr = item.GetRange(2, n - 2)
            Return item(0).Text
        End If
        If n >= 2 AndAlso (item(n - 1).IsName() OrElse item(n - 1).Kind = TokKind.Str) AndAlso Not item(n - 2).IsOp(".") AndAlso
            (item(n - 2).Kind <> TokKind.Op OrElse item(n - 2).Text = ")") AndAlso item(n - 1).Upper() <> "END" Then
            expr = item.GetRange(0, n - 1)
            Return item(n - 1).Text
        End If
        Return Nothing
    End Function
End Module
