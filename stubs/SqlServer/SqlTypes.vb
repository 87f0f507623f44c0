' Stands in for SQL Server's data types: the declared T-SQL types of the columns, the
' canonical forms the replacement stores in SQLite, and the T-SQL built-in functions
' (DATEADD, DATEDIFF, CONVERT, LEN, CHARINDEX, ...) registered as SQLite functions.

Public Class SqlType
    Public Name As String = ""      ' T-SQL type name as declared, lower case (numeric, nvarchar, ...)
    Public Kind As String = ""      ' int, bit, decimal, float, datetime, text, binary
    Public Size As Integer          ' bytes of int and float kinds
    Public Length As Integer        ' characters of text kinds, -1 for max
    Public Precision As Integer
    Public Scale As Integer

    Public Shared Function Parse(decl As String) As SqlType
        If decl Is Nothing Then Return Nothing
        Dim m = Regex.Match(decl, "^\s*([A-Za-z_][A-Za-z_ ]*?)\s*(\(\s*(max|\d+)\s*(,\s*(\d+)\s*)?\))?\s*$", RegexOptions.IgnoreCase)
        If Not m.Success Then Return Nothing
        Dim t As New SqlType
        t.Name = m.Groups(1).Value.ToLowerInvariant()
        Dim a1 As Integer = -2, a2 As Integer = -2
        If m.Groups(3).Success Then a1 = If(m.Groups(3).Value.ToLowerInvariant() = "max", -1, CInt(m.Groups(3).Value))
        If m.Groups(5).Success Then a2 = CInt(m.Groups(5).Value)
        Select Case t.Name
            Case "bigint" : t.Kind = "int" : t.Size = 8 : t.Precision = 19
            Case "int", "integer" : t.Kind = "int" : t.Size = 4 : t.Precision = 10
            Case "smallint" : t.Kind = "int" : t.Size = 2 : t.Precision = 5
            Case "tinyint" : t.Kind = "int" : t.Size = 1 : t.Precision = 3
            Case "bit" : t.Kind = "bit"
            Case "decimal", "numeric", "dec"
                t.Kind = "decimal" : t.Precision = If(a1 > 0, a1, 18) : t.Scale = If(a2 >= 0, a2, 0)
            Case "money" : t.Kind = "decimal" : t.Precision = 19 : t.Scale = 4
            Case "smallmoney" : t.Kind = "decimal" : t.Precision = 10 : t.Scale = 4
            Case "float", "double precision"
                t.Kind = "float" : t.Size = If(a1 > 0 AndAlso a1 <= 24, 4, 8) : t.Precision = If(t.Size = 4, 24, 53)
            Case "real" : t.Kind = "float" : t.Size = 4 : t.Precision = 24
            Case "datetime", "smalldatetime", "date", "datetime2" : t.Kind = "datetime"
            Case "char", "varchar", "nchar", "nvarchar"
                ' A char or varchar with no length gets 1 here in every use, so CAST or CONVERT to
                ' varchar with no length keeps one character, where SQL Server takes 30 as the
                ' length inside CAST and CONVERT.
                t.Kind = "text" : t.Length = If(a1 = -2, 1, a1)
            Case "text", "ntext", "xml" : t.Kind = "text" : t.Length = -1
            Case "uniqueidentifier" : t.Kind = "text" : t.Length = 36
            Case "sysname" : t.Kind = "text" : t.Length = 128
            Case "image", "varbinary", "binary", "timestamp", "blob"
                ' Every binary type gets length -1 here, so a varbinary(50) column reports -1 as
                ' its character maximum length, where SQL Server reports 50.
                t.Kind = "binary" : t.Length = -1
            ' An unknown type name becomes unlimited text here, where SQL Server rejects a type
            ' name it does not know.
            Case Else
                t.Kind = "text" : t.Length = -1
        End Select
        Return t
    End Function

    Public Shared Function OfKind(kind As String) As SqlType
        Select Case kind
            Case "int" : Return Parse("int")
            Case "bigint" : Return Parse("bigint")
            Case "bit" : Return Parse("bit")
            Case "float" : Return Parse("float")
            Case "datetime" : Return Parse("datetime")
            Case "binary" : Return Parse("varbinary(max)")
            Case Else : Return Parse("nvarchar(4000)")
        End Select
    End Function

    ' information_schema.columns values
    Public ReadOnly Property CharMax As Object
        Get
            If Kind = "text" OrElse Kind = "binary" Then
                If Name = "ntext" Then Return 1073741823
                If Name = "text" OrElse Name = "image" Then Return 2147483647
                Return Length
            End If
            Return DBNull.Value
        End Get
    End Property

    Public ReadOnly Property NumPrecision As Object
        Get
            If Kind = "int" OrElse Kind = "decimal" OrElse Kind = "float" Then Return Precision
            Return DBNull.Value
        End Get
    End Property

    Public ReadOnly Property NumScale As Object
        Get
            If Kind = "int" OrElse Kind = "decimal" Then Return Scale
            Return DBNull.Value
        End Get
    End Property
End Class

Public Module SqlValues
    Public Const Canon As String = "yyyy-MM-dd HH:mm:ss.fff"
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly DateForms As String() = {
        "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd",
        "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm", "yyyyMMdd HH:mm:ss.fff", "yyyyMMdd H:mm:ss",
        "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss.FFFFFFF",
        "MM/dd/yyyy", "MM/dd/yyyy HH:mm:ss", "M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy h:mm:ss tt",
        "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss"}
    Private ReadOnly DateLiteral As New Regex("^(\d{4}(0[1-9]|1[0-2])(0[1-9]|[12]\d|3[01])( \d{1,2}:\d{2}(:\d{2}(\.\d{1,3})?)?)?|\d{4}-\d{2}-\d{2}( \d{2}:\d{2}(:\d{2}(\.\d{1,3})?)?)?)$")

    ' A 'yyyyMMdd[ HH:mm:ss]' or 'yyyy-MM-dd[ ...]' text becomes the canonical datetime text.
    Public Function CanonLiteral(s As String) As String
        If s Is Nothing OrElse s.Length < 8 OrElse Not DateLiteral.IsMatch(s) Then Return s
        Dim d = ToDate(s)
        If d.HasValue Then Return d.Value.ToString(Canon, Inv)
        Return s
    End Function

    Public Function ToDate(v As Object) As DateTime?
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        If TypeOf v Is DateTime Then Return CDate(v)
        If TypeOf v Is Long OrElse TypeOf v Is Integer Then
            Dim s8 = CLng(v).ToString(Inv)
            ' An eight-digit integer is read as yyyyMMdd text here, where SQL Server converts
            ' every integer to datetime as a day count from its base date and so raises an
            ' overflow for a number that large.
            If s8.Length = 8 Then v = s8 Else Return New DateTime(1900, 1, 1).AddDays(CLng(v))
        End If
        If TypeOf v Is Double Then Return New DateTime(1900, 1, 1).AddDays(CDbl(v))
        Dim s = v.ToString().Trim()
        Dim d As DateTime
        If DateTime.TryParseExact(s, DateForms, Inv, DateTimeStyles.None, d) Then Return d
        If DateTime.TryParse(s, Inv, DateTimeStyles.None, d) Then Return d
        Return Nothing
    End Function

    Public Function ToNumber(v As Object) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        If TypeOf v Is Long OrElse TypeOf v Is Double Then Return v
        If TypeOf v Is Byte() Then Return Nothing
        Dim s = v.ToString().Trim()
        Dim l As Long, d As Double
        If Long.TryParse(s, NumberStyles.Integer, Inv, l) Then Return l
        If Double.TryParse(s, NumberStyles.Float, Inv, d) Then Return d
        If s.Equals("true", StringComparison.OrdinalIgnoreCase) Then Return 1L
        If s.Equals("false", StringComparison.OrdinalIgnoreCase) Then Return 0L
        Return Nothing
    End Function

    Public Function ToText(v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        If TypeOf v Is Double Then
            Dim d = CDbl(v)
            If d = Math.Floor(d) AndAlso Math.Abs(d) < 1.0E+15 Then Return CLng(d).ToString(Inv)
            Return d.ToString("G15", Inv)
        End If
        If TypeOf v Is Byte() Then Return Encoding.Unicode.GetString(CType(v, Byte()))
        Return Convert.ToString(v, Inv)
    End Function

    Private Function Nz(v As Object) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
        Return v
    End Function

    ' Registers the T-SQL built-ins on a SQLite connection.
    Public Sub RegisterFunctions(c As SqliteConnection)
        c.CreateFunction(Of Object)("getdate", Function() DateTime.Now.ToString(Canon, Inv), False)
        c.CreateFunction(Of Object, Object)("__canon", Function(v) CanonValue(v), True)
        c.CreateFunction(Of Object, Object)("__bit", Function(v) BitValue(v), True)
        c.CreateFunction(Of Object, Object)("__zero", Function(v) If(TypeOf v Is String AndAlso CStr(v).Trim() = "", 0L, v), True)
        c.CreateFunction(Of Object, Object, Object)("__plus", Function(a, b) Plus(a, b), True)
        c.CreateFunction(Of Object, Object, Object)("__convert", Function(t, v) ConvertTo(ToText(t), v, Nothing), True)
        c.CreateFunction(Of Object, Object, Object, Object)("__convert", Function(t, v, s) ConvertTo(ToText(t), v, s), True)
        c.CreateFunction(Of Object, Object, Object, Object)("dateadd", Function(p, n, d) DateAdd(ToText(p), n, d), True)
        c.CreateFunction(Of Object, Object, Object, Object)("datediff", Function(p, a, b) DateDiff(ToText(p), a, b), True)
        c.CreateFunction(Of Object, Object, Object)("datename", Function(p, d) DateName(ToText(p), d), True)
        c.CreateFunction(Of Object, Object, Object)("datepart", Function(p, d) DatePart(ToText(p), d), True)
        c.CreateFunction(Of Object, Object)("year", Function(d) DatePart("year", d), True)
        c.CreateFunction(Of Object, Object)("month", Function(d) DatePart("month", d), True)
        c.CreateFunction(Of Object, Object)("day", Function(d) DatePart("day", d), True)
        c.CreateFunction(Of Object, Object)("len", Function(s) If(ToText(s) Is Nothing, DBNull.Value, CObj(CLng(ToText(s).TrimEnd(" "c).Length))), True)
        c.CreateFunction(Of Object, Object, Object)("charindex", Function(f, s) CharIndex(f, s, 1L), True)
        c.CreateFunction(Of Object, Object, Object, Object)("charindex", Function(f, s, st) CharIndex(f, s, st), True)
    End Sub

    Public Function CanonValue(v As Object) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
        If TypeOf v Is Byte() Then Return v
        Dim d = ToDate(v)
        If d.HasValue Then Return d.Value.ToString(Canon, Inv)
        Return v
    End Function

    Public Function BitValue(v As Object) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
        Dim n = ToNumber(v)
        ' Any non-blank text that is not a number, true or false becomes 1 here, where SQL Server
        ' raises a conversion error.
        If n Is Nothing Then Return If(v.ToString().Trim() = "", 0L, 1L)
        Return If(CDbl(n) <> 0, 1L, 0L)
    End Function

    ' T-SQL '+': joins text when either side is text, adds numbers otherwise.
    Public Function Plus(a As Object, b As Object) As Object
        If a Is Nothing OrElse IsDBNull(a) OrElse b Is Nothing OrElse IsDBNull(b) Then Return DBNull.Value
        ' Text plus a number is joined as text here, but SQL Server converts the text to the
        ' number's type, since numbers rank higher in data type precedence, so '1' + 2 gives 3
        ' there and '12' here.
        If TypeOf a Is String OrElse TypeOf b Is String Then
            If TypeOf a Is String AndAlso Not TypeOf b Is String AndAlso Regex.IsMatch(CStr(a), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$") Then
                Return ToDate(a).Value.AddDays(CDbl(ToNumber(b))).ToString(Canon, Inv)
            End If
            Return ToText(a) & ToText(b)
        End If
        If TypeOf a Is Byte() Then Return CType(a, Byte()).Concat(CType(b, Byte())).ToArray()
        If TypeOf a Is Long AndAlso TypeOf b Is Long Then
            ' A bigint overflow falls through to a double sum here, where SQL Server raises an
            ' arithmetic overflow error.
            Try
                Return CLng(a) + CLng(b)
            Catch ex As OverflowException
            End Try
        End If
        Return Convert.ToDouble(a) + Convert.ToDouble(b)
    End Function

    Private Function CharIndex(f As Object, s As Object, st As Object) As Object
        Dim ft = ToText(f), stx = ToText(s)
        If ft Is Nothing OrElse stx Is Nothing Then Return DBNull.Value
        Dim start = Math.Max(1, CInt(Convert.ToDouble(If(ToNumber(st), 1L))))
        If start > stx.Length Then Return 0L
        Return CLng(stx.IndexOf(ft, start - 1, StringComparison.OrdinalIgnoreCase) + 1)
    End Function

    Private Function PartName(p As String) As String
        Select Case If(p, "").Trim().ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return "year"
            Case "quarter", "qq", "q" : Return "quarter"
            Case "month", "mm", "m" : Return "month"
            Case "dayofyear", "dy", "y" : Return "dayofyear"
            Case "day", "dd", "d" : Return "day"
            Case "week", "wk", "ww" : Return "week"
            Case "weekday", "dw", "w" : Return "weekday"
            Case "hour", "hh" : Return "hour"
            Case "minute", "mi", "n" : Return "minute"
            Case "second", "ss", "s" : Return "second"
            Case "millisecond", "ms" : Return "millisecond"
        End Select
        ' An unrecognised date part, such as microsecond, nanosecond or iso_week, falls back to
        ' day here, where SQL Server rejects it as an unknown datepart option.
        Return "day"
    End Function

    Private Function DateAdd(p As String, n As Object, d As Object) As Object
        Dim dt = ToDate(d), nn = ToNumber(n)
        If Not dt.HasValue OrElse nn Is Nothing Then Return DBNull.Value
        Dim k = CInt(Math.Truncate(Convert.ToDouble(nn)))
        Dim r As DateTime
        Select Case PartName(p)
            Case "year" : r = dt.Value.AddYears(k)
            Case "quarter" : r = dt.Value.AddMonths(3 * k)
            Case "month" : r = dt.Value.AddMonths(k)
            Case "week" : r = dt.Value.AddDays(7 * k)
            Case "hour" : r = dt.Value.AddHours(k)
            Case "minute" : r = dt.Value.AddMinutes(k)
            Case "second" : r = dt.Value.AddSeconds(k)
            Case "millisecond" : r = dt.Value.AddMilliseconds(k)
            Case Else : r = dt.Value.AddDays(k)
        End Select
        Return r.ToString(Canon, Inv)
    End Function

    Private Function DateDiff(p As String, a As Object, b As Object) As Object
        Dim x = ToDate(a), y = ToDate(b)
        If Not x.HasValue OrElse Not y.HasValue Then Return DBNull.Value
        Dim d1 = x.Value, d2 = y.Value
        Select Case PartName(p)
            Case "year" : Return CLng(d2.Year - d1.Year)
            Case "quarter" : Return CLng((d2.Year - d1.Year) * 4 + (d2.Month - 1) \ 3 - (d1.Month - 1) \ 3)
            Case "month" : Return CLng((d2.Year - d1.Year) * 12 + d2.Month - d1.Month)
            Case "week" : Return CLng((d2.Date.AddDays(-CInt(d2.DayOfWeek)) - d1.Date.AddDays(-CInt(d1.DayOfWeek))).TotalDays / 7)
            Case "hour" : Return CLng(Math.Floor((d2 - d2.Date).TotalHours) - Math.Floor((d1 - d1.Date).TotalHours) + (d2.Date - d1.Date).TotalDays * 24)
            Case "minute" : Return CLng(Math.Floor((d2 - d1.Date).TotalMinutes) - Math.Floor((d1 - d1.Date).TotalMinutes))
            Case "second" : Return CLng(Math.Floor((d2 - d1.Date).TotalSeconds) - Math.Floor((d1 - d1.Date).TotalSeconds))
            Case "millisecond" : Return CLng((d2 - d1).TotalMilliseconds)
            Case Else : Return CLng((d2.Date - d1.Date).TotalDays)
        End Select
    End Function

    Private Function DatePart(p As String, d As Object) As Object
        Dim x = ToDate(d)
        If Not x.HasValue Then Return DBNull.Value
        Dim v = x.Value
        Select Case PartName(p)
            Case "year" : Return CLng(v.Year)
            Case "quarter" : Return CLng((v.Month - 1) \ 3 + 1)
            Case "month" : Return CLng(v.Month)
            Case "dayofyear" : Return CLng(v.DayOfYear)
            Case "week" : Return CLng((v.DayOfYear + CInt(New DateTime(v.Year, 1, 1).DayOfWeek) - 1) \ 7 + 1)
            Case "weekday" : Return CLng(CInt(v.DayOfWeek) + 1)
            Case "hour" : Return CLng(v.Hour)
            Case "minute" : Return CLng(v.Minute)
            Case "second" : Return CLng(v.Second)
            Case "millisecond" : Return CLng(v.Millisecond)
            Case Else : Return CLng(v.Day)
        End Select
    End Function

    Private Function DateName(p As String, d As Object) As Object
        Dim x = ToDate(d)
        If Not x.HasValue Then Return DBNull.Value
        Select Case PartName(p)
            Case "month" : Return x.Value.ToString("MMMM", Inv)
            Case "weekday" : Return x.Value.ToString("dddd", Inv)
        End Select
        Return ToText(DatePart(p, d))
    End Function

    ' CONVERT(type, value[, style]) and CAST(value AS type)
    Public Function ConvertTo(typ As String, v As Object, style As Object) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
        Dim t = SqlType.Parse(typ)
        If t Is Nothing Then Return v
        Select Case t.Kind
            Case "text"
                Dim s As String
                If TypeOf v Is String AndAlso Regex.IsMatch(CStr(v), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$") Then
                    s = FormatDate(ToDate(v).Value, CInt(Convert.ToDouble(If(ToNumber(style), 0L))))
                Else
                    s = ToText(v)
                End If
                If t.Length > 0 AndAlso s.Length > t.Length Then s = s.Substring(0, t.Length)
                Return s
            Case "int"
                ' an empty or blank string is 0, as in SQL Server
                If TypeOf v Is String AndAlso CStr(v).Trim() = "" Then Return 0L
                Dim n = ToNumber(v)
                ' Text that is no number gives NULL here, where SQL Server raises a conversion
                ' error; text such as '2.5' becomes the double 2.5 and is truncated to 2 here,
                ' which SQL Server also rejects when converting text to int.
                If n Is Nothing Then Return DBNull.Value
                Return CLng(Math.Truncate(Convert.ToDouble(n)))
            Case "bit"
                Return BitValue(v)
            Case "decimal"
                Dim n = ToNumber(v)
                If n Is Nothing Then Return DBNull.Value
                If t.Scale = 0 Then Return CLng(Math.Round(Convert.ToDouble(n), MidpointRounding.AwayFromZero))
                ' The declared precision is not compared with the value, so a number too wide for
                ' it is returned here, where SQL Server raises an arithmetic overflow error.
                Return Math.Round(Convert.ToDouble(n), t.Scale, MidpointRounding.AwayFromZero)
            Case "float"
                Dim n = ToNumber(v)
                If n Is Nothing Then Return DBNull.Value
                Return Convert.ToDouble(n)
            Case "datetime"
                Dim d As DateTime? = Nothing
                If TypeOf v Is String AndAlso style IsNot Nothing AndAlso Not IsDBNull(style) Then
                    Dim st = CInt(Convert.ToDouble(ToNumber(style)))
                    Dim dd As DateTime
                    Dim f = If(st = 103 OrElse st = 3, "d/M/yyyy", If(st = 104, "d.M.yyyy", If(st = 105, "d-M-yyyy", Nothing)))
                    If f IsNot Nothing AndAlso DateTime.TryParseExact(CStr(v).Trim(), {f, f & " H:mm:ss", f & " H:mm"}, Inv, DateTimeStyles.None, dd) Then d = dd
                End If
                If Not d.HasValue Then d = ToDate(v)
                ' Text that parses as no date gives NULL here, where SQL Server raises a
                ' conversion error.
                If Not d.HasValue Then Return DBNull.Value
                Return d.Value.ToString(Canon, Inv)
            Case "binary"
                If TypeOf v Is Byte() Then Return v
                Return Encoding.Unicode.GetBytes(ToText(v))
        End Select
        Return v
    End Function

    Private Function FormatDate(d As DateTime, style As Integer) As String
        Select Case style
            Case 1 : Return d.ToString("MM/dd/yy", Inv)
            Case 3 : Return d.ToString("dd/MM/yy", Inv)
            Case 101 : Return d.ToString("MM/dd/yyyy", Inv)
            Case 103 : Return d.ToString("dd/MM/yyyy", Inv)
            Case 104 : Return d.ToString("dd.MM.yyyy", Inv)
            Case 105 : Return d.ToString("dd-MM-yyyy", Inv)
            Case 108 : Return d.ToString("HH:mm:ss", Inv)
            Case 112 : Return d.ToString("yyyyMMdd", Inv)
            Case 20, 120 : Return d.ToString("yyyy-MM-dd HH:mm:ss", Inv)
            Case 21, 121 : Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
            Case 23 : Return d.ToString("yyyy-MM-dd", Inv)
        End Select
        ' style 0: "mon dd yyyy hh:miAM"
        Dim h = d.Hour Mod 12
        If h = 0 Then h = 12
        Return d.ToString("MMM", Inv) & " " & d.Day.ToString(Inv).PadLeft(2) & " " & d.Year.ToString(Inv) & " " &
            h.ToString(Inv).PadLeft(2) & ":" & d.ToString("mm", Inv) & If(d.Hour < 12, "AM", "PM")
    End Function
End Module
