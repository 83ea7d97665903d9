' Turns loosely formatted date and time input into Date values, and fixes the thread culture to
' day-first dates and dot-decimal numbers. ToDate and TryParseTime both pass text through
' NormalizeDigits first, so Arabic-Indic digits parse like ASCII ones. Combine joins a parsed date
' with a parsed time or a fallback, and CombineEnd builds on it to give an end-of-minute
' timestamp. GetTodayRange returns a DayRange whose Until is exclusive, with LastSecond as the
' inclusive bound.
Option Strict On
Option Explicit On

Imports System.Globalization

Public NotInheritable Class DateTimeText

    Private Sub New()
    End Sub

    Public Shared Sub ApplyStableCulture()
        ' Any exception here leaves the thread culture as it was, with no error raised.
        Try
            ' The clone is writable even when CurrentCulture is read-only.
            Dim ci = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
            ' The fixed patterns assume Gregorian years, so another calendar is replaced,
            ' preferring a Gregorian one the culture already offers.
            If Not TypeOf ci.DateTimeFormat.Calendar Is GregorianCalendar Then
                Dim greg = ci.OptionalCalendars.OfType(Of GregorianCalendar)().FirstOrDefault()
                ci.DateTimeFormat.Calendar = If(greg, New GregorianCalendar())
            End If
            With ci.DateTimeFormat
                .DateSeparator = "/"
                .TimeSeparator = ":"
                .ShortDatePattern = "dd/MM/yyyy"
                .LongDatePattern = "dd/MM/yyyy"
                .ShortTimePattern = "HH:mm"
                .LongTimePattern = "HH:mm:ss"
                .FullDateTimePattern = "dd/MM/yyyy HH:mm:ss"
            End With
            With ci.NumberFormat
                .NumberDecimalSeparator = "."
                .NumberGroupSeparator = ","
                .CurrencyDecimalSeparator = "."
                .CurrencyGroupSeparator = ","
                .PercentDecimalSeparator = "."
                .PercentGroupSeparator = ","
                .NativeDigits = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}
                .DigitSubstitution = DigitShapes.None
            End With
            Threading.Thread.CurrentThread.CurrentCulture = ci
            ' The line above changes only the current thread, while this one sets the culture that
            ' threads started later inherit.
            CultureInfo.DefaultThreadCurrentCulture = ci
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A day at 14:30 gives From at that day's midnight and Until at the next midnight.
    ''' </summary>
    Public Shared Function GetTodayRange(Optional day As Date? = Nothing) As DayRange
        Dim d = If(day, Date.Today).Date
        Return New DayRange(d, d.AddDays(1))
    End Function

    Public Shared Function Combine(dateValue As Object, Optional timeText As String = Nothing,
                                   Optional fallback As TimeSpan? = Nothing) As Date
        Dim d = ToDate(dateValue).Date
        Dim t As TimeSpan
        ' An empty or unparseable time uses the fallback, and midnight when no fallback is given.
        If TryParseTime(timeText, t) Then Return d.Add(t)
        Return d.Add(If(fallback, TimeSpan.Zero))
    End Function

    Public Shared Function CombineEnd(dateValue As Object, Optional timeText As String = Nothing,
                                      Optional fallback As TimeSpan? = Nothing) As Date
        ' With no fallback the default is 23:59, and the step below turns it into 23:59:59.
        Dim dt = Combine(dateValue, timeText, If(fallback, New TimeSpan(23, 59, 0)))
        ' Whole-minute results are stretched to the minute's last second, so "18:30" and
        ' "18:30:00" both give 18:30:59, while "18:30:15" stays as it is.
        If dt.Second = 0 AndAlso dt.Millisecond = 0 Then dt = dt.AddSeconds(59)
        Return dt
    End Function

    Public Shared Function ToDate(value As Object) As Date
        ' Null, DBNull and any text that fails every parse below all yield today rather than an
        ' error.
        If value Is Nothing OrElse IsDBNull(value) Then Return Date.Today
        If TypeOf value Is Date Then Return CType(value, Date)
        ' The offset is dropped and the clock time is kept as written.
        If TypeOf value Is DateTimeOffset Then Return CType(value, DateTimeOffset).DateTime
        Dim s = NormalizeDigits(Convert.ToString(value)).Trim()
        Dim formats = New String() {
            "yyyy-MM-dd", "yyyy-MM-dd HH:mm", "yyyy-MM-dd HH:mm:ss", "yyyy/MM/dd",
            "dd/MM/yyyy", "d/M/yyyy", "dd-MM-yyyy", "d-M-yyyy", "dd.MM.yyyy",
            "dd/MM/yyyy HH:mm", "dd/MM/yyyy HH:mm:ss", "yyyy-MM-ddTHH:mm:ss"}
        Dim outDate As Date
        ' Exact day-first and ISO formats are tried first, then a general parse in the current
        ' culture, then in the invariant culture.
        If Date.TryParseExact(s, formats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, outDate) Then Return outDate
        If Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, outDate) Then Return outDate
        If Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, outDate) Then Return outDate
        Return Date.Today
    End Function

    ''' <summary>
    ''' If the first parse fails, each colon segment is reversed and parsed again, so "32:01" fails
    ''' but then reads as 23:10.
    ''' </summary>
    Public Shared Function TryParseTime(text As String, ByRef result As TimeSpan) As Boolean
        If TryParseTimeCore(text, result) Then Return True
        If String.IsNullOrEmpty(text) Then Return False
        Dim parts = text.Split(":"c)
        For i = 0 To parts.Length - 1
            Dim ca = parts(i).ToCharArray()
            Array.Reverse(ca)
            parts(i) = New String(ca)
        Next
        Return TryParseTimeCore(String.Join(":", parts), result)
    End Function

    Private Shared Function TryParseTimeCore(text As String, ByRef result As TimeSpan) As Boolean
        result = TimeSpan.Zero
        If String.IsNullOrWhiteSpace(text) Then Return False
        ' Dots and the Arabic decimal separator become colons, so "9.30" reads as 09:30.
        Dim s = NormalizeDigits(text).Replace("_", "").Replace(" ", "").Replace("٫", ":").Replace(".", ":")
        If s.Trim(":"c).Length = 0 Then Return False
        Dim segs = s.Split(":"c)
        Dim h As Integer, m As Integer, sec As Integer
        If Not Integer.TryParse(segs(0), h) Then Return False
        ' Missing or empty minute and second segments count as zero, so "9:" gives 09:00.
        If segs.Length > 1 AndAlso segs(1).Length > 0 AndAlso Not Integer.TryParse(segs(1), m) Then Return False
        If segs.Length > 2 AndAlso segs(2).Length > 0 AndAlso Not Integer.TryParse(segs(2), sec) Then Return False
        ' Out-of-range parts such as hour 24 or a negative hour make the parse fail.
        If h >= 0 AndAlso h <= 23 AndAlso m >= 0 AndAlso m <= 59 AndAlso sec >= 0 AndAlso sec <= 59 Then
            result = New TimeSpan(h, m, sec)
            Return True
        End If
        Return False
    End Function

    Public Shared Function NormalizeDigits(s As String) As String
        ' Null becomes an empty string, so callers can Trim without checking.
        If s Is Nothing Then Return String.Empty
        Dim ca = s.ToCharArray()
        For i = 0 To ca.Length - 1
            Dim c = AscW(ca(i))
            ' U+0660–U+0669 and U+06F0–U+06F9 are mapped by offset onto '0'–'9'.
            If c >= &H660 AndAlso c <= &H669 Then
                ca(i) = ChrW(AscW("0"c) + (c - &H660))
            ElseIf c >= &H6F0 AndAlso c <= &H6F9 Then
                ca(i) = ChrW(AscW("0"c) + (c - &H6F0))
            End If
        Next
        Return New String(ca)
    End Function

    Public Structure DayRange
        Public ReadOnly From As Date
        Public ReadOnly Until As Date
        Public Sub New(fromAt As Date, untilAt As Date)
            From = fromAt
            Until = untilAt
        End Sub
        ''' <summary>
        ''' Because Until is exclusive, this is 23:59:59 of the range's day.
        ''' </summary>
        Public ReadOnly Property LastSecond As Date
            Get
                Return Until.AddSeconds(-1)
            End Get
        End Property
    End Structure

End Class
