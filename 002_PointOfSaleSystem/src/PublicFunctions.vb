Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading

''' <summary>
''' Helpers shared by every screen: error logging and messages, tolerant conversions, the program
''' settings lookup, interface and keyboard language, stored-secret encoding, images, the
''' on-screen keyboard, the cash drawer and the identity of this station.
''' </summary>
Public Module PublicFunctions

    ''' <summary>True while the mouse is held or moved over a name box; cleared on mouse up.</summary>
    Public Drag As Boolean

#Region "Errors"

    ''' <summary>Records an exception in the grouped error report and the daily log. Never throws.</summary>
    Public Sub Log_Error(ByVal formName As String, ByVal procName As String, ByVal ex As Exception)
        If ex Is Nothing Then Return
        ErrorReporter.Record(formName, procName, ex)
        CrashLog.Trace("Error [" & formName & "] " & procName & ": " & ex.GetType().Name & ": " & ex.Message)
    End Sub

    ''' <summary>Records a message (an error text or a notable event). Never throws.</summary>
    Public Sub Log_Error(ByVal formName As String, ByVal procName As String, ByVal message As String)
        If String.IsNullOrWhiteSpace(message) Then Return
        ErrorReporter.Record(formName, procName, message)
        CrashLog.Trace("Error [" & formName & "] " & procName & ": " & message)
    End Sub

    ''' <summary>
    ''' Rolls back the accounting transaction that a failed posting left open, when the DA object was
    ''' made; a rollback that fails too is logged under the same form and procedure.
    ''' </summary>
    Public Sub RollbackPosting(ByVal da As DA_POS.DA_AccConfigrations, ByVal formName As String, ByVal procName As String)
        If da Is Nothing Then Return
        Try
            da.RollbackTransaction()
        Catch ex As Exception
            Log_Error(formName, procName, ex)
        End Try
    End Sub

    ''' <summary>Logs the exception and tells the user in plain words what could not be done.</summary>
    Public Sub ShowError(ByVal formName As String, ByVal procName As String, ByVal ex As Exception,
                         Optional ByVal action As String = "")
        Log_Error(formName, procName, ex)
        Dim message As String = FriendlyMessage(ex, action)
        Dim title As String = If(String.IsNullOrWhiteSpace(action), ModernRtl.Says("خطأ", "Error"), action)
        Try
            Using frm As New Frm_Message(message, title, False, "", False)
                frm.ShowDialog()
            End Using
        Catch showEx As Exception
            MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' A message for the user: a lost connection is named as such; anything else gives the
    ''' innermost error text. A non-empty context says what was being done.
    ''' </summary>
    Public Function FriendlyMessage(ByVal ex As Exception, ByVal context As String) As String
        Dim head As String = If(String.IsNullOrWhiteSpace(context), "",
                                ModernRtl.Says("تعذّر: ", "Could not complete: ") & context.Trim() & vbCrLf)
        If ex Is Nothing Then Return head & ModernRtl.Says("خطأ غير معروف.", "Unknown error.")
        If IsConnectionLost(ex) Then
            Return head & ModernRtl.Says("انقطع الاتصال بقاعدة البيانات.", "The connection to the database was lost.") & vbCrLf &
                   ModernRtl.Says("تحقّق من الشبكة ومن تشغيل الخادم ثم أعد المحاولة.", "Check the network and the server, then try again.")
        End If
        Return head & ex.GetBaseException().Message
    End Function

    ' SqlException numbers of a connection that could not be made or was dropped.
    Private ReadOnly ConnectionErrors As New HashSet(Of Integer) From {
        -2, -1, 2, 53, 64, 121, 233, 258, 1231, 10053, 10054, 10060, 10061, 11001, 40143, 40197, 40501, 40613}

    ''' <summary>True when the exception, or one inside it, is a lost or failed database connection.</summary>
    Public Function IsConnectionLost(ByVal ex As Exception) As Boolean
        Return IsConnectionLost(ex, 0)
    End Function

    Private Function IsConnectionLost(ByVal ex As Exception, ByVal depth As Integer) As Boolean
        If ex Is Nothing OrElse depth > 10 Then Return False
        Dim sql = TryCast(ex, SqlException)
        If sql IsNot Nothing Then
            If sql.Class >= 20 Then Return True
            For Each er As SqlError In sql.Errors
                If ConnectionErrors.Contains(er.Number) Then Return True
            Next
        End If
        If TypeOf ex Is SocketException OrElse TypeOf ex Is TimeoutException Then Return True
        Dim win = TryCast(ex, Win32Exception)
        If win IsNot Nothing AndAlso ConnectionErrors.Contains(win.NativeErrorCode) Then Return True
        If TypeOf ex Is InvalidOperationException AndAlso
           (ex.Message.Contains("connection is broken") OrElse ex.Message.Contains("obtaining a connection from the pool")) Then Return True
        Dim agg = TryCast(ex, AggregateException)
        If agg IsNot Nothing Then
            For Each inner In agg.InnerExceptions
                If IsConnectionLost(inner, depth + 1) Then Return True
            Next
        End If
        Return IsConnectionLost(ex.InnerException, depth + 1)
    End Function

#End Region

#Region "Conversions"

    ''' <summary>The value as an Integer; Nothing, DBNull, blank or unreadable gives the default.</summary>
    Public Function ToInt(ByVal value As Object, Optional ByVal defaultValue As Integer = 0) As Integer
        Dim d As Double
        If Not TryNumber(value, d) OrElse d < Integer.MinValue OrElse d > Integer.MaxValue Then Return defaultValue
        Return CInt(d)
    End Function

    ''' <summary>The value as a Double; Nothing, DBNull, blank or unreadable gives the default.</summary>
    Public Function ToDouble(ByVal value As Object, Optional ByVal defaultValue As Double = 0) As Double
        Dim d As Double
        Return If(TryNumber(value, d), d, defaultValue)
    End Function

    Private Function TryNumber(ByVal value As Object, ByRef result As Double) As Boolean
        result = 0
        If value Is Nothing OrElse IsDBNull(value) Then Return False
        If TypeOf value Is Boolean Then
            result = If(CBool(value), 1, 0)
            Return True
        End If
        If TypeOf value Is [Enum] OrElse TypeOf value Is Byte OrElse TypeOf value Is SByte OrElse
           TypeOf value Is Short OrElse TypeOf value Is UShort OrElse TypeOf value Is Integer OrElse
           TypeOf value Is UInteger OrElse TypeOf value Is Long OrElse TypeOf value Is ULong OrElse
           TypeOf value Is Single OrElse TypeOf value Is Double OrElse TypeOf value Is Decimal Then
            result = Convert.ToDouble(value, CultureInfo.InvariantCulture)
        Else
            Dim s As String = DateTimeText.NormalizeDigits(Convert.ToString(value, CultureInfo.InvariantCulture)).Trim().Replace("٫", ".")
            If s.Length = 0 Then Return False
            If Not Double.TryParse(s, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, result) Then Return False
        End If
        Return Not (Double.IsNaN(result) OrElse Double.IsInfinity(result))
    End Function

    ' Safe percentage helper
    Public Function SafePercent(part As Double, whole As Double) As Double
        ' Returns 0 for a zero, NaN or infinite whole. For example, part 15 of whole 60 gives 25.
        If whole = 0 OrElse Double.IsNaN(whole) OrElse Double.IsInfinity(whole) Then Return 0
        Dim v As Double = (part / whole) * 100.0
        If Double.IsNaN(v) OrElse Double.IsInfinity(v) Then Return 0
        Return v
    End Function

    ''' <summary>True for text made of digits only, or a plain number.</summary>
    Public Function IsNumaric(ByVal text As String) As Boolean
        Dim s As String = If(text, "").Trim()
        If s.Length = 0 Then Return False
        If s.All(Function(c) Char.IsDigit(c)) Then Return True
        Dim d As Double
        Return Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d)
    End Function

    ''' <summary>KeyPress filter of amount boxes: digits, one decimal point and control keys.</summary>
    Public Sub Text_Double_Validation(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If Char.IsControl(e.KeyChar) OrElse (e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c) Then Return
        If e.KeyChar = "."c Then
            Dim box = TryCast(sender, TextBoxBase)
            If box Is Nothing Then Return
            ' A point inside the text about to be replaced does not count.
            Dim kept As String = box.Text.Remove(box.SelectionStart, Math.Min(box.SelectionLength, box.Text.Length - box.SelectionStart))
            If Not kept.Contains(".") Then Return
        End If
        e.Handled = True
    End Sub

    ''' <summary>The given day at the time of day held by a time, date or text value; midnight when there is none.</summary>
    Public Function AtTimeOfDay(ByVal day As Date, ByVal timeValue As Object) As Date
        Dim t As TimeSpan = TimeSpan.Zero
        If timeValue Is Nothing OrElse IsDBNull(timeValue) Then
        ElseIf TypeOf timeValue Is TimeSpan Then
            t = CType(timeValue, TimeSpan)
            t = New TimeSpan(t.Ticks Mod TimeSpan.TicksPerDay)
            If t < TimeSpan.Zero Then t = t.Add(TimeSpan.FromDays(1))
        ElseIf TypeOf timeValue Is Date Then
            t = CDate(timeValue).TimeOfDay
        Else
            Dim s As String = Convert.ToString(timeValue).Trim()
            Dim parsed As Date
            If Not DateTimeText.TryParseTime(s, t) AndAlso
               (Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, parsed) OrElse
                Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, parsed)) Then
                t = parsed.TimeOfDay
            End If
        End If
        Return day.Date.Add(t)
    End Function

#End Region

#Region "Program settings"

    ''' <summary>
    ''' The Status of the ProgramSettings row whose ID is settingId; Nothing when the table is
    ''' missing, has no such row or holds a null Status.
    ''' </summary>
    Public Function Selectby(ByVal table As DataTable, ByVal settingId As Integer) As Object
        If table Is Nothing OrElse Not table.Columns.Contains("Status") OrElse Not table.Columns.Contains("ID") Then Return Nothing
        For Each row As DataRow In table.Rows
            If row.RowState = DataRowState.Deleted OrElse IsDBNull(row("ID")) Then Continue For
            Dim id As Integer
            If Not Integer.TryParse(Convert.ToString(row("ID")), id) OrElse id <> settingId Then Continue For
            Return If(IsDBNull(row("Status")), Nothing, row("Status"))
        Next
        Return Nothing
    End Function

#End Region

#Region "Language and layout"

    ''' <summary>
    ''' Sets the interface culture from PublicVariables.LanguageID, so forms built afterwards take
    ''' their Arabic (right-to-left) or English resources.
    ''' </summary>
    Public Sub ChangeLayoutForm()
        Try
            Dim ci As CultureInfo = CultureInfo.GetCultureInfo(If(PublicVariables.LanguageID = PublicVariables.Languages.English, "en", "ar"))
            Thread.CurrentThread.CurrentUICulture = ci
            CultureInfo.DefaultThreadCurrentUICulture = ci
        Catch ex As Exception
            Log_Error("PublicFunctions", "ChangeLayoutForm", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the keyboard input language ("AR" or "EN") to an installed one of that language;
    ''' does nothing when none is installed.
    ''' </summary>
    Public Sub ChangeLang(ByVal lang As String)
        Dim code As String = If(lang, "").Trim().ToLowerInvariant()
        If code.Length < 2 Then Return
        code = code.Substring(0, 2)
        Try
            Dim current As InputLanguage = InputLanguage.CurrentInputLanguage
            If current IsNot Nothing AndAlso current.Culture.TwoLetterISOLanguageName = code Then Return
            For Each il As InputLanguage In InputLanguage.InstalledInputLanguages
                If il.Culture.TwoLetterISOLanguageName = code Then
                    InputLanguage.CurrentInputLanguage = il
                    Return
                End If
            Next
        Catch ex As Exception
            ' No input language service here: the keyboard stays as it is.
        End Try
    End Sub

    ' Arabic name boxes: right-to-left, Arabic keyboard on entering, clicking and typing.
    Public Sub ArabicTextLoad(ByVal box As Control)
        If box Is Nothing Then Return
        box.RightToLeft = RightToLeft.Yes
        RemoveHandler box.Enter, AddressOf ArabicBoxEnter
        AddHandler box.Enter, AddressOf ArabicBoxEnter
    End Sub

    Public Sub ArabicTextKeyDown(ByVal box As Control, ByVal e As KeyEventArgs)
        If box IsNot Nothing AndAlso box.Focused AndAlso Not IsMoveKey(e) Then ChangeLang("AR")
    End Sub

    Public Sub ArabicTextMouseDown(ByVal box As Control)
        If box IsNot Nothing Then ChangeLang("AR")
    End Sub

    Public Sub ArabicTextMouseMove(ByVal box As Control)
        If Drag AndAlso box IsNot Nothing AndAlso box.Focused AndAlso Control.MouseButtons <> MouseButtons.None Then ChangeLang("AR")
    End Sub

    Public Sub ArabicTextTextChanged(ByVal box As Control)
        If box IsNot Nothing AndAlso box.Focused Then ChangeLang("AR")
    End Sub

    ' English name boxes: left-to-right, English keyboard on entering, clicking and typing.
    Public Sub EnglishTextLoad(ByVal box As Control)
        If box Is Nothing Then Return
        box.RightToLeft = RightToLeft.No
        RemoveHandler box.Enter, AddressOf EnglishBoxEnter
        AddHandler box.Enter, AddressOf EnglishBoxEnter
    End Sub

    Public Sub EnglishTextKeyDown(ByVal box As Control, ByVal e As KeyEventArgs)
        If box IsNot Nothing AndAlso box.Focused AndAlso Not IsMoveKey(e) Then ChangeLang("EN")
    End Sub

    Public Sub EnglishTextMouseDown(ByVal box As Control)
        If box IsNot Nothing Then ChangeLang("EN")
    End Sub

    Public Sub EnglishTextMouseMove(ByVal box As Control)
        If Drag AndAlso box IsNot Nothing AndAlso box.Focused AndAlso Control.MouseButtons <> MouseButtons.None Then ChangeLang("EN")
    End Sub

    Public Sub EnglishTextTextChanged(ByVal box As Control)
        If box IsNot Nothing AndAlso box.Focused Then ChangeLang("EN")
    End Sub

    Private Sub ArabicBoxEnter(ByVal sender As Object, ByVal e As EventArgs)
        ChangeLang("AR")
    End Sub

    Private Sub EnglishBoxEnter(ByVal sender As Object, ByVal e As EventArgs)
        ChangeLang("EN")
    End Sub

    ' Keys that leave the box (the caller moves focus and picks the next box's language itself).
    Private Function IsMoveKey(ByVal e As KeyEventArgs) As Boolean
        If e Is Nothing Then Return True
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Tab, Keys.Escape, Keys.Up, Keys.Down
                Return True
        End Select
        Return False
    End Function

#End Region

#Region "Stored secrets"

    Private Const XlMark As String = "XL1:"
    Private ReadOnly XlKey As Byte() = Encoding.UTF8.GetBytes("PointOfSale_System/Xl")

    ''' <summary>
    ''' Encodes a password, card number or station key for storage. The same text always gives the
    ''' same result, so stored values can be compared in SQL. Blank stays blank.
    ''' </summary>
    Public Function EncryptXl(ByVal value As Object) As String
        Dim s As String = If(value Is Nothing OrElse IsDBNull(value), "", Convert.ToString(value))
        If s.Length = 0 Then Return ""
        ' Upper-case hex: a case-insensitive SQL comparison can't confuse two encodings.
        Return XlMark & BitConverter.ToString(XlMix(Encoding.UTF8.GetBytes(s))).Replace("-", "")
    End Function

    ''' <summary>Reverses EncryptXl. A value that is not in that form comes back unchanged; Nothing/DBNull gives "".</summary>
    Public Function DecryptXl(ByVal value As Object) As String
        Dim s As String = If(value Is Nothing OrElse IsDBNull(value), "", Convert.ToString(value))
        If Not s.StartsWith(XlMark, StringComparison.Ordinal) Then Return s
        Dim hex As String = s.Substring(XlMark.Length)
        If hex.Length Mod 2 <> 0 Then Return s
        Dim data(hex.Length \ 2 - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            If Not Byte.TryParse(hex.Substring(i * 2, 2), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, data(i)) Then Return s
        Next
        Try
            Return New UTF8Encoding(False, True).GetString(XlMix(data))
        Catch ex As ArgumentException
            Return s
        End Try
    End Function

    ' XOR with the key and a position-dependent byte; applying it twice gives the input back.
    Private Function XlMix(ByVal data As Byte()) As Byte()
        Dim result(data.Length - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            result(i) = data(i) Xor XlKey(i Mod XlKey.Length) Xor CByte((i * 73 + 41) And &HFF)
        Next
        Return result
    End Function

#End Region

#Region "Images"

    ''' <summary>An image from stored bytes (or an image passed through); Nothing when empty or unreadable.</summary>
    Public Function StreamToImage(ByVal data As Object, ByVal formName As String) As Image
        If data Is Nothing OrElse IsDBNull(data) Then Return Nothing
        Dim img = TryCast(data, Image)
        If img IsNot Nothing Then Return img
        Dim bytes = TryCast(data, Byte())
        Dim stream = TryCast(data, Stream)
        Try
            If bytes Is Nothing AndAlso stream IsNot Nothing Then
                Using ms As New MemoryStream()
                    stream.CopyTo(ms)
                    bytes = ms.ToArray()
                End Using
            End If
            If bytes Is Nothing OrElse bytes.Length = 0 Then Return Nothing
            ' The copy lets the stream go; GDI+ needs its stream for the life of the image.
            Using ms As New MemoryStream(bytes), src As Image = Image.FromStream(ms)
                Return New Bitmap(src)
            End Using
        Catch ex As Exception
            Log_Error(formName, "StreamToImage", ex)
            Return Nothing
        End Try
    End Function

#End Region

#Region "Devices and the system"

    ''' <summary>Opens the on-screen keyboard where the system has one (osk); otherwise does nothing.</summary>
    Public Sub Keyboard_Show()
        Try
            Dim osk As String = OskPath()
            If osk.Length = 0 Then Return
            Process.Start(New ProcessStartInfo(osk) With {.UseShellExecute = True})
        Catch ex As Exception
            Log_Error("PublicFunctions", "Keyboard_Show", ex)
        End Try
    End Sub

    ''' <summary>Closes the on-screen keyboard if it is open.</summary>
    Public Sub Keyboard_Hide()
        If OskPath().Length = 0 Then Return
        For Each p As Process In Process.GetProcessesByName("osk")
            Try
                If Not p.CloseMainWindow() OrElse Not p.WaitForExit(1000) Then p.Kill()
            Catch ex As Exception
                ' Not ours to close (another session or elevated): leave it.
            Finally
                p.Dispose()
            End Try
        Next
    End Sub

    Private Function OskPath() As String
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return ""
        Dim windows As String = Environment.GetFolderPath(Environment.SpecialFolder.Windows)
        ' A 32-bit process on 64-bit Windows sees System32 only through Sysnative.
        For Each candidate In {Path.Combine(windows, "Sysnative", "osk.exe"), Path.Combine(Environment.SystemDirectory, "osk.exe")}
            If File.Exists(candidate) Then Return candidate
        Next
        Return ""
    End Function

    ''' <summary>Kicks the cash drawer through the receipt printer (ESC p 0: a pulse on pin 2).</summary>
    Public Sub OpenCashdrawer()
        Try
            Dim printer As String = Convert.ToString(PublicVariables.CashPrinterName).Trim()
            If Not CashierPrinter.ShouldOpenDrawer(printer) Then Return
            mdlprint.RawPrinter.PrintRaw(printer, ChrW(27) & "p" & ChrW(0) & ChrW(25) & ChrW(250))
        Catch ex As Exception
            Log_Error("PublicFunctions", "OpenCashdrawer", ex)
        End Try
    End Sub

    ''' <summary>Opens the address in the default browser, or in the named browser program.</summary>
    Public Sub NavigateWebURL(ByVal url As String, ByVal browser As String)
        If String.IsNullOrWhiteSpace(url) Then Return
        Try
            If String.IsNullOrWhiteSpace(browser) OrElse browser.Trim().Equals("default", StringComparison.OrdinalIgnoreCase) Then
                Process.Start(New ProcessStartInfo(url) With {.UseShellExecute = True})
            Else
                Process.Start(New ProcessStartInfo(browser.Trim(), url) With {.UseShellExecute = True})
            End If
        Catch ex As Exception
            Log_Error("PublicFunctions", "NavigateWebURL", ex)
        End Try
    End Sub

    ''' <summary>This computer's network name.</summary>
    Public Function GetComputerName() As String
        Try
            Return If(Environment.MachineName, "").Trim()
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' A number (as text) that stays the same on this machine: from its name, processor count and
    ''' first physical network address.
    ''' </summary>
    Public Function GetHardwareId() As String
        Dim source As New StringBuilder(GetComputerName().ToUpperInvariant())
        source.Append("|").Append(Environment.ProcessorCount)
        Try
            Dim mac = NetworkInterface.GetAllNetworkInterfaces().
                Where(Function(n) n.NetworkInterfaceType = NetworkInterfaceType.Ethernet OrElse n.NetworkInterfaceType = NetworkInterfaceType.Wireless80211).
                Select(Function(n) n.GetPhysicalAddress().ToString()).
                Where(Function(a) a.Length > 0 AndAlso a.Trim("0"c).Length > 0).
                OrderBy(Function(a) a, StringComparer.Ordinal).FirstOrDefault()
            If mac IsNot Nothing Then source.Append("|").Append(mac)
        Catch ex As Exception
            ' No network information: the name and processors alone.
        End Try
        Using sha = SHA256.Create()
            Dim hash = sha.ComputeHash(Encoding.UTF8.GetBytes(source.ToString()))
            Return (10 + BitConverter.ToUInt32(hash, 0) Mod 999999990UI).ToString(CultureInfo.InvariantCulture)
        End Using
    End Function

    ''' <summary>The name this station is known by (its computer name); points store it encoded in PointKey.</summary>
    Public Function StationName() As String
        Return GetComputerName()
    End Function

    ''' <summary>The station name held by a point's stored key; "" when the point is not bound.</summary>
    Public Function StationOfPoint(ByVal storedKey As Object) As String
        Return DecryptXl(storedKey).Trim()
    End Function

    ''' <summary>True when the point's stored key names this station.</summary>
    Public Function IsThisStation(ByVal storedKey As Object) As Boolean
        Dim station As String = StationOfPoint(storedKey)
        Return station.Length > 0 AndAlso String.Equals(station, StationName(), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>True when the point is bound to some station.</summary>
    Public Function IsPointBound(ByVal storedKey As Object) As Boolean
        Return StationOfPoint(storedKey).Length > 0
    End Function

#End Region

End Module
