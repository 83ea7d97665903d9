' Stand-in for SQL Server (not the real product): column types, value conversion and the T-SQL
' built-in functions that SQLite lacks, registered on each SQLite connection.
Imports System.Globalization
Imports Microsoft.Data.Sqlite

''' <summary>
''' Models SQL Server column types over SQLite storage. SqlType parses type text and sizes it. Conv
''' moves values between client CLR types, stored SQLite values and CAST targets. TsqlFunctions
''' registers T-SQL built-ins that call Conv on each row.
''' </summary>
Public Class SqlType
    Public Name As String
    Public Length As Integer = 0     ' characters or bytes; -1 = max
    Public Precision As Integer = 18
    Public Scale As Integer = 0

    Public Sub New(name As String)
        Me.Name = name.ToLowerInvariant()
        Select Case Me.Name
            Case "text", "ntext", "image", "xml" : Length = -1
            Case "money", "smallmoney" : Precision = 19 : Scale = 4
            Case "sysname" : Me.Name = "nvarchar" : Length = 128
            Case "integer" : Me.Name = "int"
        End Select
    End Sub

    Public Shared Function Parse(text As String) As SqlType
        text = text.Trim().Replace("[", "").Replace("]", "")
        Dim p = text.IndexOf("("c)
        Dim t As New SqlType(If(p < 0, text, text.Substring(0, p)).Trim())
        If p > 0 Then
            Dim args = text.Substring(p + 1).TrimEnd(")"c).Split(","c).Select(Function(a) a.Trim()).ToArray()
            If t.Wire = "decimal" Then
                t.Precision = CInt(args(0)) : t.Scale = If(args.Length > 1, CInt(args(1)), 0)
            ElseIf t.Wire = "string" OrElse t.Wire = "binary" Then
                t.Length = If(args(0).ToLowerInvariant() = "max", -1, CInt(args(0)))
            End If
        End If
        Return t
    End Function

    Public Shared Function [Of](name As String, Optional len As Integer = 0) As SqlType
        Return New SqlType(name) With {.Length = len}
    End Function

    Public ReadOnly Property Wire As String
        Get
            Select Case Name
                Case "tinyint", "smallint", "int", "bigint" : Return "int"
                Case "bit" : Return "bit"
                Case "decimal", "numeric" : Return "decimal"
                Case "money", "smallmoney" : Return "money"
                Case "float", "real" : Return "float"
                Case "datetime", "datetime2", "smalldatetime", "date", "datetimeoffset" : Return "datetime"
                Case "time" : Return "time"
                Case "uniqueidentifier" : Return "guid"
                Case "varbinary", "binary", "image", "timestamp", "rowversion" : Return "binary"
                Case Else : Return "string"
            End Select
        End Get
    End Property

    Public ReadOnly Property Size As Integer
        Get
            Select Case Name
                Case "tinyint" : Return 1
                Case "smallint" : Return 2
                Case "int" : Return 4
                Case "real" : Return 4
                ' smalldatetime and smallmoney land here and report 8 bytes, where SQL Server
                ' stores them in 4; time, datetime2 and datetimeoffset also get 8 whatever their
                ' precision.
                Case Else : Return 8
            End Select
        End Get
    End Property

    Public ReadOnly Property IsString As Boolean
        Get
            Return Wire = "string"
        End Get
    End Property
    Public ReadOnly Property IsNumeric As Boolean
        Get
            Return Wire = "int" OrElse Wire = "decimal" OrElse Wire = "money" OrElse Wire = "float" OrElse Wire = "bit"
        End Get
    End Property

    ''' <summary>Bytes, as COL_LENGTH reports them.</summary>
    Public Function ByteLength() As Integer
        Select Case Wire
            Case "string" : Return If(Length < 0, -1, If(Name.StartsWith("n"), Length * 2, Length))
            Case "binary" : Return If(Length < 0, -1, Length)
            Case "decimal" : Return If(Precision <= 9, 5, If(Precision <= 19, 9, If(Precision <= 28, 13, 17)))
            Case "bit" : Return 1
            Case "guid" : Return 16
            Case Else
                If Name = "date" Then Return 3
                Return Size
        End Select
    End Function

    Public Overrides Function ToString() As String
        Select Case Wire
            Case "decimal" : Return Name & "(" & Precision & "," & Scale & ")"
            Case "string", "binary" : Return If(Length = 0, Name, Name & "(" & If(Length < 0, "max", Length.ToString()) & ")")
            Case Else : Return Name
        End Select
    End Function
End Class

Public Class ColumnInfo
    Public Name As String, Type As SqlType
    ' Browse mode only (SET NO_BROWSETABLE ON): the base column, key and identity flags.
    Public BaseColumn As String, IsKey As Boolean, Identity As Boolean
    Public Sub New(name As String, type As SqlType)
        Me.Name = name : Me.Type = type
    End Sub
End Class

Public Class ResultSet
    Public Columns As New List(Of ColumnInfo)
    Public BrowseTable As String
    Public Rows As New List(Of Object())
End Class

''' <summary>Value conversions. Stored values are SQLite's: Long, Double, String, Byte() or DBNull.</summary>
Public Module Conv
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Function IsNull(v As Object) As Boolean
        Return v Is Nothing OrElse TypeOf v Is DBNull
    End Function

    Public Function DateText(d As DateTime) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
    End Function

    Public Function ParseDate(v As Object) As DateTime
        If TypeOf v Is DateTime Then Return CDate(v)
        If TypeOf v Is Long OrElse TypeOf v Is Double Then Return New DateTime(1900, 1, 1).AddDays(CDbl(v))
        Dim s = CStr(v).Trim()
        Dim d As DateTime
        Dim fmts = {"yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd", "yyyyMMdd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm", "yyyyMMdd HH:mm:ss", "HH:mm:ss.FFFFFFF"}
        Dim dto As DateTimeOffset
        If Text.RegularExpressions.Regex.IsMatch(s, "\d(Z|[+-]\d\d:?\d\d)$") AndAlso DateTimeOffset.TryParse(s, Inv, DateTimeStyles.AllowWhiteSpaces, dto) Then Return dto.DateTime
        Dim st = DateTimeStyles.AllowWhiteSpaces Or DateTimeStyles.NoCurrentDateDefault
        If DateTime.TryParseExact(s, fmts, Inv, st, d) OrElse DateTime.TryParse(s, Inv, st, d) Then Return If(d.Year = 1, New DateTime(1900, 1, 1) + d.TimeOfDay, d)
        Throw New SqlError(241, "Conversion failed when converting date and/or time from character string.")
    End Function

    Public Function NumText(d As Double) As String
        If d = Math.Floor(d) AndAlso Math.Abs(d) < 1.0E+15 Then Return d.ToString("0", Inv)
        Return d.ToString("0.###############", Inv)
    End Function

    Public Function AsText(v As Object) As String
        If IsNull(v) Then Return Nothing
        If TypeOf v Is Double Then Return NumText(CDbl(v))
        If TypeOf v Is Byte() Then Return Encoding.Unicode.GetString(CType(v, Byte()))
        Return Convert.ToString(v, Inv)
    End Function

    Public Function AsDouble(v As Object) As Double
        If TypeOf v Is String Then
            Dim d As Double
            If Double.TryParse(CStr(v).Trim(), NumberStyles.Float, Inv, d) Then Return d
            Throw New SqlError(8114, "Error converting data type nvarchar to numeric.")
        End If
        Return Convert.ToDouble(v, Inv)
    End Function

    ''' <summary>A CLR value from a client (or SQLite) to what is bound or stored in SQLite.</summary>
    Public Function ToDb(v As Object) As Object
        If IsNull(v) Then Return DBNull.Value
        Select Case True
            Case TypeOf v Is Boolean : Return If(CBool(v), 1L, 0L)
            Case TypeOf v Is Integer, TypeOf v Is Short, TypeOf v Is Byte, TypeOf v Is Long, TypeOf v Is SByte, TypeOf v Is UShort, TypeOf v Is UInteger
                Return Convert.ToInt64(v)
            Case TypeOf v Is Decimal, TypeOf v Is Single, TypeOf v Is Double : Return Convert.ToDouble(v)
            Case TypeOf v Is DateTime : Return DateText(CDate(v))
            Case TypeOf v Is TimeSpan : Return CType(v, TimeSpan).ToString("hh\:mm\:ss\.fffffff")
            Case TypeOf v Is Guid : Return CType(v, Guid).ToString("D").ToUpperInvariant()
            Case TypeOf v Is Char : Return CStr(v)
            Case Else : Return v
        End Select
    End Function

    ''' <summary>CAST: a stored value converted to the given type, in stored form. tryOnly gives NULL on failure.</summary>
    Public Function Coerce(v As Object, t As SqlType, Optional tryOnly As Boolean = False, Optional style As Integer = 0) As Object
        v = ToDb(v)
        If IsNull(v) OrElse t Is Nothing Then Return v
        Try
            Select Case t.Wire
                ' tinyint through bigint all become Long with no range check, so CAST(300 AS
                ' tinyint) gives 300 here, while SQL Server raises an arithmetic overflow error.
                Case "int"
                    If TypeOf v Is Long Then Return v
                    If TypeOf v Is String Then
                        Dim l As Long
                        If Long.TryParse(CStr(v).Trim(), NumberStyles.AllowLeadingSign Or NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite, Inv, l) Then Return l
                        Throw New SqlError(245, "Conversion failed when converting the nvarchar value '" & CStr(v) & "' to data type " & t.Name & ".")
                    End If
                    Return CLng(Math.Truncate(AsDouble(v)))
                Case "bit"
                    If TypeOf v Is String Then
                        Select Case CStr(v).Trim().ToLowerInvariant()
                            Case "true", "1" : Return 1L
                            Case "false", "0" : Return 0L
                        End Select
                        Throw New SqlError(245, "Conversion failed when converting the nvarchar value '" & CStr(v) & "' to data type bit.")
                    End If
                    Return If(AsDouble(v) <> 0, 1L, 0L)
                Case "decimal", "money"
                    ' The value passes through Double and scale is capped at 15, so only about 15
                    ' to 17 significant digits survive, unlike SQL Server's exact decimal of up to
                    ' 38 digits.
                    Return CDbl(Math.Round(CDec(AsDouble(v)), Math.Min(t.Scale, 15), MidpointRounding.AwayFromZero))
                Case "float" : Return AsDouble(v)
                Case "datetime"
                    Dim d = ParseDate(v)
                    If t.Name = "date" Then d = d.Date
                    ' Seconds are cut off, so 10:00:45 becomes 10:00 here; SQL Server rounds
                    ' smalldatetime to the nearest minute, giving 10:01.
                    If t.Name = "smalldatetime" Then d = New DateTime(d.Year, d.Month, d.Day, d.Hour, d.Minute, 0)
                    If t.Name = "datetime2" AndAlso t.Length = 0 AndAlso t.Precision = 0 Then d = d.AddTicks(-(d.Ticks Mod TimeSpan.TicksPerSecond))
                    Return DateText(d)
                Case "time" : Return ParseDate(v).TimeOfDay.ToString("hh\:mm\:ss\.fffffff")
                Case "guid"
                    If TypeOf v Is Byte() Then Return New Guid(CType(v, Byte())).ToString("D").ToUpperInvariant()
                    Return Guid.Parse(CStr(v)).ToString("D").ToUpperInvariant()
                Case "binary"
                    If TypeOf v Is Byte() Then Return v
                    If TypeOf v Is String Then Return If(t.Name = "varbinary" OrElse t.Name = "binary", Encoding.Unicode.GetBytes(CStr(v)), Encoding.UTF8.GetBytes(CStr(v)))
                    ' An integer always becomes 8 big-endian bytes, so CAST(1 AS varbinary) gives
                    ' 0x0000000000000001 here; SQL Server casts an int to its 4 bytes, 0x00000001.
                    Return BitConverter.GetBytes(CLng(v)).Reverse().ToArray()
                Case Else
                    Dim s = AsText(v)
                    If style <> 0 Then s = DateStyle(s, style)
                    ' Length 0, a type written without a length, means no truncation here; SQL
                    ' Server gives CAST(x AS varchar) a length of 30.
                    If t.Length > 0 AndAlso s.Length > t.Length Then s = s.Substring(0, t.Length)
                    Return s
            End Select
        Catch ex As Exception When tryOnly
            Return DBNull.Value
        Catch ex As SqlError
            Throw
        Catch ex As Exception
            Throw New SqlError(245, "Conversion failed when converting the value to data type " & t.Name & ".")
        End Try
    End Function

    Private Function DateStyle(s As String, style As Integer) As String
        Dim d As DateTime
        If Not DateTime.TryParseExact(s, {"yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd"}, Inv, DateTimeStyles.None, d) Then Return s
        Select Case style
            Case 23 : Return d.ToString("yyyy-MM-dd", Inv)
            Case 112 : Return d.ToString("yyyyMMdd", Inv)
            Case 120, 20 : Return d.ToString("yyyy-MM-dd HH:mm:ss", Inv)
            Case 121, 21 : Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
            Case 126, 127 : Return d.ToString("yyyy-MM-ddTHH:mm:ss.fff", Inv)
            Case 103 : Return d.ToString("dd/MM/yyyy", Inv)
            Case 101 : Return d.ToString("MM/dd/yyyy", Inv)
            Case 108, 8 : Return d.ToString("HH:mm:ss", Inv)
            Case 104 : Return d.ToString("dd.MM.yyyy", Inv)
            Case 105 : Return d.ToString("dd-MM-yyyy", Inv)
            Case Else : Return s
        End Select
    End Function

    ''' <summary>A stored value to the CLR type the wire format of t needs (Nothing for NULL).</summary>
    Public Function ToClr(v As Object, t As SqlType) As Object
        If IsNull(v) Then Return Nothing
        Select Case t.Wire
            Case "int" : Return CLng(Coerce(v, t))
            Case "bit" : Return CLng(Coerce(v, t)) <> 0
            Case "decimal", "money"
                If TypeOf v Is Decimal Then Return v
                If TypeOf v Is String Then Return Decimal.Parse(CStr(v), NumberStyles.Float, Inv)
                Return Convert.ToDecimal(v, Inv)
            Case "float" : Return If(TypeOf v Is String, AsDouble(v), Convert.ToDouble(v, Inv))
            Case "datetime" : Return ParseDate(v)
            Case "time" : Return If(TypeOf v Is TimeSpan, v, ParseDate(v).TimeOfDay)
            Case "guid"
                If TypeOf v Is Guid Then Return v
                If TypeOf v Is Byte() Then Return New Guid(CType(v, Byte()))
                Return Guid.Parse(CStr(v))
            Case "binary"
                If TypeOf v Is Byte() Then Return v
                Return Coerce(v, t)
            Case Else
                Return If(TypeOf v Is Boolean, If(CBool(v), "1", "0"), AsText(ToDb(v)))
        End Select
    End Function

    ''' <summary>The type a stored value suggests, when nothing better is known.</summary>
    Public Function TypeOfValue(v As Object) As SqlType
        If TypeOf v Is Long Then Return SqlType.Of(If(CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue, "bigint", "int"))
        If TypeOf v Is Double Then Return SqlType.Of("float")
        If TypeOf v Is Byte() Then Return SqlType.Of("varbinary", -1)
        If TypeOf v Is String Then Return SqlType.Of("nvarchar", If(CStr(v).Length > 4000, -1, 4000))
        Return Nothing
    End Function
End Module

''' <summary>T-SQL functions registered on every SQLite connection of a session.</summary>
Public Module TsqlFunctions
    Private Function Arg(args As Object(), i As Integer) As Object
        If args Is Nothing OrElse i >= args.Length Then Return DBNull.Value
        Return If(args(i), DBNull.Value)
    End Function

    ''' <summary>A T-SQL error raised inside a function, so that the SQLite error it becomes keeps its number.</summary>
    <ThreadStatic> Public LastError As SqlError

    Private Sub AddFunction(c As SqliteConnection, name As String, fn As Func(Of Object(), Object))
        c.CreateFunction(Of Object)(name, Function(args As Object()) As Object
                                              Try
                                                  Return If(fn(args), DBNull.Value)
                                              Catch ex As SqlError
                                                  LastError = ex : Throw
                                              End Try
                                          End Function, False)
    End Sub

    Public Sub Register(c As SqliteConnection, eng As Engine)
        AddFunction(c, "tsql_add", Function(x) AddValues(Arg(x, 0), Arg(x, 1)))
        AddFunction(c, "tsql_cast", Function(x) Conv.Coerce(Arg(x, 0), SqlType.Parse(CStr(x(1))), CLng(Arg(x, 2)) <> 0, CInt(If(IsNull(Arg(x, 3)), 0L, Arg(x, 3)))))
        AddFunction(c, "tsql_div", Function(x)
                             If IsNull(Arg(x, 0)) OrElse IsNull(Arg(x, 1)) Then Return Nothing
                             If AsDouble(x(1)) = 0 Then Throw New SqlError(8134, "Divide by zero error encountered.")
                             If TypeOf x(0) Is Long AndAlso TypeOf x(1) Is Long Then Return If(CStr(x(2)) = "/", CLng(x(0)) \ CLng(x(1)), CLng(x(0)) Mod CLng(x(1)))
                             Return If(CStr(x(2)) = "/", AsDouble(x(0)) / AsDouble(x(1)), AsDouble(x(0)) Mod AsDouble(x(1)))
                         End Function)
        AddFunction(c, "tsql_xml_nodes", Function(x)
                                   If IsNull(Arg(x, 0)) Then Return Nothing
                                   If Not AsText(x(0)).Contains("<"c) Then Return "[]"
                                   Dim doc As Xml.Linq.XDocument
                                   Try
                                       doc = Xml.Linq.XDocument.Parse(AsText(x(0)))
                                   Catch ex As Xml.XmlException
                                       Throw New SqlError(9400, "XML parsing: " & ex.Message)
                                   End Try
                                   Return Text.Json.JsonSerializer.Serialize(Xml.XPath.Extensions.XPathSelectElements(doc, AsText(x(1))).Select(Function(e) e.ToString()))
                               End Function)
        AddFunction(c, "tsql_xml_value", Function(x)
                                   If IsNull(Arg(x, 0)) Then Return Nothing
                                   Dim r = Xml.XPath.Extensions.XPathEvaluate(Xml.Linq.XElement.Parse(AsText(x(0))), AsText(x(1)))
                                   Dim first = If(TypeOf r Is IEnumerable AndAlso Not TypeOf r Is String, CType(r, IEnumerable).Cast(Of Object)().FirstOrDefault(), r)
                                   If first Is Nothing Then Return Nothing
                                   Dim v = If(TypeOf first Is Xml.Linq.XElement, CType(first, Xml.Linq.XElement).Value, If(TypeOf first Is Xml.Linq.XAttribute, CType(first, Xml.Linq.XAttribute).Value, Convert.ToString(first, Inv)))
                                   Return Coerce(v, SqlType.Parse(AsText(x(2))))
                               End Function)
        AddFunction(c, "tsql_dtadd", Function(x)
                               If IsNull(Arg(x, 0)) OrElse IsNull(Arg(x, 1)) Then Return Nothing
                               Dim zero = New DateTime(1900, 1, 1)
                               Dim b0 = If(CLng(x(3)) = 1, ParseDate(x(0)), zero.AddDays(AsDouble(x(0))))
                               Dim d = If(CLng(x(4)) = 1, ParseDate(x(1)) - zero, TimeSpan.FromDays(AsDouble(x(1))))
                               Return DateText(If(CLng(x(2)) > 0, b0 + d, b0 - d))
                           End Function)
        AddFunction(c, "tsql_now", Function(x) DateText(DateTime.Now))
        AddFunction(c, "tsql_utcnow", Function(x) DateText(DateTime.UtcNow))
        AddFunction(c, "tsql_dateadd", Function(x) If(IsNull(Arg(x, 1)) OrElse IsNull(Arg(x, 2)), Nothing, DateText(DateAdd(CStr(x(0)), AsDouble(x(1)), ParseDate(x(2))))))
        AddFunction(c, "tsql_datediff", Function(x) If(IsNull(Arg(x, 1)) OrElse IsNull(Arg(x, 2)), Nothing, CObj(DateDiff(CStr(x(0)), ParseDate(x(1)), ParseDate(x(2))))))
        AddFunction(c, "tsql_datepart", Function(x) If(IsNull(Arg(x, 1)), Nothing, CObj(DatePart(CStr(x(0)), ParseDate(x(1))))))
        AddFunction(c, "tsql_datename", Function(x) If(IsNull(Arg(x, 1)), Nothing, DateName(CStr(x(0)), ParseDate(x(1)))))
        AddFunction(c, "tsql_eomonth", Function(x)
                                 If IsNull(Arg(x, 0)) Then Return Nothing
                                 Dim d = ParseDate(x(0)).Date.AddMonths(CInt(If(IsNull(Arg(x, 1)), 0L, AsDouble(x(1)))))
                                 Return DateText(New DateTime(d.Year, d.Month, DateTime.DaysInMonth(d.Year, d.Month)))
                             End Function)
        AddFunction(c, "tsql_len", Function(x) If(IsNull(Arg(x, 0)), Nothing, CObj(CLng(AsText(x(0)).TrimEnd(" "c).Length))))
        AddFunction(c, "tsql_datalength", Function(x)
                                    Dim v = Arg(x, 0)
                                    If IsNull(v) Then Return Nothing
                                    If TypeOf v Is Byte() Then Return CLng(CType(v, Byte()).Length)
                                    ' Every string counts 2 bytes per character, so
                                    ' DATALENGTH('abc') is 6 here but 3 in SQL Server for varchar.
                                    ' Every other non-binary value counts 8, where SQL Server
                                    ' gives 4 for int and 1 for bit.
                                    If TypeOf v Is String Then Return CLng(CStr(v).Length * 2)
                                    Return 8L
                                End Function)
        AddFunction(c, "tsql_charindex", Function(x)
                                   If IsNull(Arg(x, 0)) OrElse IsNull(Arg(x, 1)) Then Return Nothing
                                   Dim start = If(IsNull(Arg(x, 2)), 1, Math.Max(1, CInt(AsDouble(x(2)))))
                                   Dim s = AsText(x(1))
                                   If start > s.Length Then Return 0L
                                   Return CLng(s.IndexOf(AsText(x(0)), start - 1, StringComparison.OrdinalIgnoreCase) + 1)
                               End Function)
        ' A negative length yields an empty string here and in RIGHT below, where SQL Server
        ' raises an invalid length error.
        AddFunction(c, "tsql_left", Function(x) If(IsNull(Arg(x, 0)) OrElse IsNull(Arg(x, 1)), Nothing, Strings.Left(AsText(x(0)), Math.Max(0, CInt(AsDouble(x(1)))))))
        AddFunction(c, "tsql_right", Function(x) If(IsNull(Arg(x, 0)) OrElse IsNull(Arg(x, 1)), Nothing, Strings.Right(AsText(x(0)), Math.Max(0, CInt(AsDouble(x(1)))))))
        AddFunction(c, "tsql_substring", Function(x)
                                   If IsNull(Arg(x, 0)) Then Return Nothing
                                   Dim s = AsText(x(0)), st = CInt(AsDouble(x(1))), ln = CInt(AsDouble(x(2)))
                                   Dim e = Math.Min(s.Length, st - 1 + ln)
                                   st = Math.Max(1, st)
                                   ' A negative length also lands here and gives an empty string;
                                   ' SQL Server raises an invalid length error instead.
                                   If e < st Then Return ""
                                   Return s.Substring(st - 1, e - st + 1)
                               End Function)
        AddFunction(c, "tsql_round", Function(x)
                               If IsNull(Arg(x, 0)) Then Return Nothing
                               Dim d = CDec(AsDouble(x(0))), n = CInt(AsDouble(Arg(x, 1)))
                               Dim p = CDec(Math.Pow(10, n))
                               Dim r = If(Not IsNull(Arg(x, 2)) AndAlso AsDouble(x(2)) <> 0, Decimal.Truncate(d * p) / p, Decimal.Round(d * p, MidpointRounding.AwayFromZero) / p)
                               If TypeOf x(0) Is Long Then Return CLng(r)
                               Return CDbl(r)
                           End Function)
        AddFunction(c, "tsql_floor", Function(x) If(IsNull(Arg(x, 0)), Nothing, If(TypeOf x(0) Is Long, x(0), CObj(Math.Floor(AsDouble(x(0)))))))
        AddFunction(c, "tsql_ceiling", Function(x) If(IsNull(Arg(x, 0)), Nothing, If(TypeOf x(0) Is Long, x(0), CObj(Math.Ceiling(AsDouble(x(0)))))))
        ' Always returns float; SQL Server returns the type of the first argument, so POWER(2,
        ' 0.5) is 1 there but about 1.414 here.
        AddFunction(c, "tsql_power", Function(x) If(IsNull(Arg(x, 0)), Nothing, CObj(Math.Pow(AsDouble(x(0)), AsDouble(x(1))))))
        AddFunction(c, "tsql_newid", Function(x) Guid.NewGuid().ToString("D").ToUpperInvariant())
        AddFunction(c, "tsql_concat", Function(x) String.Concat(x.Select(Function(v) If(IsNull(v), "", AsText(v)))))
        ' A negative count gives an empty string here, as does SPACE below; SQL Server returns
        ' NULL.
        AddFunction(c, "tsql_replicate", Function(x) If(IsNull(Arg(x, 0)), Nothing, String.Concat(Enumerable.Repeat(AsText(x(0)), Math.Max(0, CInt(AsDouble(x(1))))))))
        AddFunction(c, "tsql_space", Function(x) New String(" "c, Math.Max(0, CInt(AsDouble(Arg(x, 0))))))
        AddFunction(c, "tsql_reverse", Function(x) If(IsNull(Arg(x, 0)), Nothing, New String(AsText(x(0)).Reverse().ToArray())))
        AddFunction(c, "tsql_stuff", Function(x)
                               If IsNull(Arg(x, 0)) Then Return Nothing
                               Dim s = AsText(x(0)), st = CInt(AsDouble(x(1))) - 1, ln = CInt(AsDouble(x(2)))
                               ' A start one past the end appends, so STUFF('abc', 4, 0, 'x') is
                               ' 'abcx' here; SQL Server returns NULL once start exceeds the
                               ' length.
                               If st < 0 OrElse st > s.Length Then Return Nothing
                               Return s.Substring(0, st) & If(AsText(Arg(x, 3)), "") & s.Substring(Math.Min(s.Length, st + ln))
                           End Function)
        AddFunction(c, "tsql_isnumeric", Function(x)
                                   Dim v = Arg(x, 0), d As Double
                                   If IsNull(v) Then Return 0L
                                   If TypeOf v Is Long OrElse TypeOf v Is Double Then Return 1L
                                   ' Only what Double.TryParse accepts counts; SQL Server's
                                   ' ISNUMERIC also returns 1 for currency symbols and for a lone
                                   ' '+', '-' or '.'.
                                   Return If(Double.TryParse(AsText(v).Trim(), NumberStyles.Float, Inv, d), 1L, 0L)
                               End Function)
        ' Any culture argument is ignored and the invariant culture is always used, where SQL
        ' Server formats with the given culture or the session language.
        AddFunction(c, "tsql_format", Function(x)
                                Dim v = Arg(x, 0)
                                If IsNull(v) Then Return Nothing
                                Dim fmt = AsText(x(1))
                                If TypeOf v Is String Then Return ParseDate(v).ToString(fmt, Inv)
                                Return CDec(AsDouble(v)).ToString(fmt, Inv)
                            End Function)
        AddFunction(c, "tsql_like_bool", Function(x) x(0))
        AddFunction(c, "tsql_like", Function(x)
                              If IsNull(x(0)) Then Return Nothing
                              Dim pat = AsText(x(1)), rx As New StringBuilder("^")
                              Dim i = 0
                              While i < pat.Length
                                  Dim ch = pat(i)
                                  If ch = "%"c Then
                                      rx.Append(".*")
                                  ElseIf ch = "_"c Then
                                      rx.Append(".")
                                  ElseIf ch = "["c AndAlso pat.IndexOf("]"c, i + 1) > i Then
                                      Dim close = pat.IndexOf("]"c, i + 1)
                                      Dim body = pat.Substring(i + 1, close - i - 1)
                                      rx.Append(If(body.StartsWith("^"), "[^" & Text.RegularExpressions.Regex.Escape(body.Substring(1)).Replace("\-", "-") & "]",
                                                   "[" & Text.RegularExpressions.Regex.Escape(body).Replace("\-", "-") & "]"))
                                      i = close
                                  Else
                                      rx.Append(Text.RegularExpressions.Regex.Escape(ch.ToString()))
                                  End If
                                  i += 1
                              End While
                              Return If(Text.RegularExpressions.Regex.IsMatch(AsText(x(0)), rx.Append("$").ToString(),
                                        Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline), 1L, 0L)
                          End Function)
        AddFunction(c, "tsql_hashbytes", Function(x)
                                   Dim v = Arg(x, 1)
                                   If IsNull(v) Then Return Nothing
                                   ' Strings are always hashed as UTF-16, so HASHBYTES('MD5',
                                   ' 'abc') matches SQL Server's result for N'abc', not for
                                   ' varchar 'abc'.
                                   Dim data = If(TypeOf v Is Byte(), CType(v, Byte()), If(TypeOf v Is String, Encoding.Unicode.GetBytes(CStr(v)), BitConverter.GetBytes(CLng(AsDouble(v)))))
                                   Select Case AsText(x(0)).ToUpperInvariant()
                                       Case "MD5" : Return Security.Cryptography.MD5.HashData(data)
                                       Case "SHA1", "SHA" : Return Security.Cryptography.SHA1.HashData(data)
                                       Case "SHA2_512" : Return Security.Cryptography.SHA512.HashData(data)
                                       ' MD2 and MD4 reach this branch too and hash with SHA-256
                                       ' here, while SQL Server hashes them with their own
                                       ' algorithm.
                                       Case Else : Return Security.Cryptography.SHA256.HashData(data)
                                   End Select
                               End Function)
        AddFunction(c, "tsql_db_id", Function(x)
                               Dim i = Engine.DatabaseNames().FindIndex(Function(n) n.Equals(AsText(Arg(x, 0)), StringComparison.OrdinalIgnoreCase))
                               Return If(i < 0, Nothing, CObj(CLng(i + 1)))
                           End Function)
        AddFunction(c, "tsql_object_id", Function(x) eng.ObjectId(AsText(Arg(x, 0)), AsText(Arg(x, 1))))
        AddFunction(c, "tsql_col_length", Function(x) eng.ColLength(AsText(Arg(x, 0)), AsText(Arg(x, 1))))
        AddFunction(c, "tsql_columnproperty", Function(x) eng.ColumnProperty(Arg(x, 0), AsText(Arg(x, 1)), AsText(Arg(x, 2))))
        AddFunction(c, "tsql_serverproperty", Function(x) eng.ServerProperty(AsText(Arg(x, 0))))
    End Sub

    Public Function AddValues(a As Object, b As Object) As Object
        If IsNull(a) OrElse IsNull(b) Then Return DBNull.Value
        Dim sa = TypeOf a Is String, sb = TypeOf b Is String
        If sa AndAlso sb Then Return CStr(a) & CStr(b)
        If sa OrElse sb Then
            Dim d As Double
            Dim s = CStr(If(sa, a, b))
            ' A non-numeric string plus a number concatenates here, so '1a' + 1 gives '1a1'; SQL
            ' Server converts the string to a number and raises a conversion error.
            If Not Double.TryParse(s.Trim(), NumberStyles.Float, Inv, d) Then Return AsText(a) & AsText(b)
            If sa Then a = d Else b = d
        End If
        If TypeOf a Is Long AndAlso TypeOf b Is Long Then Return CLng(a) + CLng(b)
        Return AsDouble(a) + AsDouble(b)
    End Function

    Private Function Part(p As String) As String
        Select Case p.ToLowerInvariant()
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
            ' An unknown part name reaches the day branch of DateAdd, DateDiff and DatePart, where
            ' SQL Server rejects it.
            Case Else : Return p.ToLowerInvariant()
        End Select
    End Function

    Public Function DateAdd(p As String, n As Double, d As DateTime) As DateTime
        Dim k = CInt(Math.Truncate(n))
        Select Case Part(p)
            Case "year" : Return d.AddYears(k)
            Case "quarter" : Return d.AddMonths(3 * k)
            Case "month" : Return d.AddMonths(k)
            Case "week" : Return d.AddDays(7 * k)
            Case "hour" : Return d.AddHours(k)
            Case "minute" : Return d.AddMinutes(k)
            Case "second" : Return d.AddSeconds(k)
            Case "millisecond" : Return d.AddMilliseconds(k)
            Case Else : Return d.AddDays(k)
        End Select
    End Function

    Public Function DateDiff(p As String, a As DateTime, b As DateTime) As Long
        Select Case Part(p)
            Case "year" : Return b.Year - a.Year
            Case "quarter" : Return (b.Year - a.Year) * 4 + (b.Month - 1) \ 3 - (a.Month - 1) \ 3
            Case "month" : Return (b.Year - a.Year) * 12 + b.Month - a.Month
            Case "week" : Return CLng(Math.Floor((b.Date.AddDays(-CInt(b.DayOfWeek)) - a.Date.AddDays(-CInt(a.DayOfWeek))).TotalDays / 7))
            Case "hour" : Return CLng(Math.Floor((New DateTime(b.Year, b.Month, b.Day, b.Hour, 0, 0) - New DateTime(a.Year, a.Month, a.Day, a.Hour, 0, 0)).TotalHours))
            Case "minute" : Return CLng(Math.Floor((b.AddTicks(-(b.Ticks Mod TimeSpan.TicksPerMinute)) - a.AddTicks(-(a.Ticks Mod TimeSpan.TicksPerMinute))).TotalMinutes))
            Case "second" : Return CLng(Math.Floor((b.AddTicks(-(b.Ticks Mod TimeSpan.TicksPerSecond)) - a.AddTicks(-(a.Ticks Mod TimeSpan.TicksPerSecond))).TotalSeconds))
            Case "millisecond" : Return CLng((b - a).TotalMilliseconds)
            Case Else : Return CLng((b.Date - a.Date).TotalDays)
        End Select
    End Function

    Public Function DatePart(p As String, d As DateTime) As Long
        Select Case Part(p)
            Case "year" : Return d.Year
            Case "quarter" : Return (d.Month - 1) \ 3 + 1
            Case "month" : Return d.Month
            Case "dayofyear" : Return d.DayOfYear
            Case "week" : Return CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday)
            ' Fixed at Sunday = 1, the us_english default; SQL Server shifts this with SET
            ' DATEFIRST.
            Case "weekday" : Return CInt(d.DayOfWeek) + 1
            Case "hour" : Return d.Hour
            Case "minute" : Return d.Minute
            Case "second" : Return d.Second
            Case "millisecond" : Return d.Millisecond
            Case Else : Return d.Day
        End Select
    End Function

    Public Function DateName(p As String, d As DateTime) As String
        Select Case Part(p)
            Case "month" : Return d.ToString("MMMM", Inv)
            Case "weekday" : Return d.ToString("dddd", Inv)
            Case Else : Return DatePart(p, d).ToString(Inv)
        End Select
    End Function
End Module
