Imports System.Globalization
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports ApexSerialEcr
Imports Newtonsoft.Json.Linq
Imports PointOfSale_System

' Runs program code that opens modal windows on a UI thread of its own. Each modal window is
' answered once idle: by answerWith when given, else a file dialog gets the given file name, any other is
' closed and its text kept.
Friend Module DialogRunner
    ''' <summary>
    ''' Runs the action on a new STA thread and waits for it; until the action returns, an
    ''' Application.Idle handler on that thread answers modal windows. That thread's message loop,
    ''' inside ShowDialog or DoEvents, raises the handler. The texts of the windows closed this way
    ''' come back in order, so tests can assert on message boxes.
    ''' </summary>
    Public Function Run(action As Action, Optional saveAs As String = Nothing, Optional answerWith As Action(Of Form) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Dim failure As Exception = Nothing
        Dim worker As New Thread(
            Sub()
                ' The handler is added on the worker thread, so only that thread's message loop
                ' raises it, and removing it in Finally keeps it from firing for later runs on the
                ' thread.
                Dim onIdle As EventHandler = Sub(s, e) Answer(shown, saveAs, answerWith)
                AddHandler Application.Idle, onIdle
                Try
                    action()
                Catch ex As Exception
                    failure = ex
                Finally
                    RemoveHandler Application.Idle, onIdle
                End Try
            End Sub)
        ' Windows Forms and its common dialogs need a single-threaded apartment, which must be set
        ' before Start.
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        ' 120000 ms is two minutes: a window that no answer closes keeps the worker blocked, and
        ' the test fails here instead of hanging.
        If Not worker.Join(120000) Then Throw New TimeoutException("A window was left open.")
        ' The worker's exception cannot cross threads, so it is rethrown here with its message and
        ' kept as the inner exception.
        If failure IsNot Nothing Then Throw New InvalidOperationException(failure.Message, failure)
        Return shown
    End Function

    ' Lets a window run its queued messages and idle passes, as between two user actions.
    Public Sub Pump()
        ' Twenty passes of DoEvents with 10 ms sleeps, so at least about 200 ms, lets posted
        ' messages, timers and layout run before the next step.
        For i = 1 To 20
            Application.DoEvents()
            Thread.Sleep(10)
        Next
    End Sub

    Public Function Ctl(frm As Form, name As String) As Control
        ' Searches all nested children; First throws when no control has that name, so a renamed
        ' control fails the test at this call.
        Return frm.Controls.Find(name, True).First()
    End Function

    ' The cells among these whose text is wider than their column, which the grid cuts to "...".
    Public Function CutCells(cells As IEnumerable(Of DataGridViewCell)) As List(Of String)
        ' Measures each formatted value with the cell's inherited font, so a 120 px text in a 100
        ' px column is listed as "grid.column 'text' 120 > 100".
        Return (From c In cells
                Let w = TextRenderer.MeasureText(Convert.ToString(c.FormattedValue), c.InheritedStyle.Font).Width
                Where w > c.OwningColumn.Width
                Select $"{c.DataGridView.Name}.{c.OwningColumn.Name} '{c.FormattedValue}' {w} > {c.OwningColumn.Width}").ToList()
    End Function

    ' How far a number box's last digit runs past the left edge of its up-down buttons (0 or less: clear of them).
    Public Function DigitOverrun(box As Control) As Integer
        ' The box must hold exactly one TextBox and one other child (the buttons), and some text,
        ' or Single or Substring throws.
        Dim edit = box.Controls.OfType(Of TextBox)().Single()
        Dim buttons = box.Controls.Cast(Of Control)().Single(Function(c) c IsNot edit)
        ' The last character's left edge is mapped from the edit's client coordinates to the
        ' box's, then its unpadded width is added and the buttons' left edge subtracted: a digit
        ' at X 90 of width 8 beside buttons at 95 gives 3.
        Return box.PointToClient(edit.PointToScreen(edit.GetPositionFromCharIndex(edit.TextLength - 1))).X + TextRenderer.MeasureText(
            edit.Text.Substring(edit.TextLength - 1), edit.Font, Drawing.Size.Empty, TextFormatFlags.NoPadding).Width - buttons.Left
    End Function

    ' An item scanned into a purchase window's barcode box: its code, then Enter.
    Public Sub ScanBarcode(frm As Form, code As String)
        Ctl(frm, "Txt_Barcode").Text = code
        Invoke(frm, "Txt_Barcode_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
        Pump()
    End Sub

    ' Calls an object's own method by name, public or not, with as many arguments as it takes.
    Public Function Invoke(target As Object, method As String, ParamArray args() As Object) As Object
        ' Takes the first instance method with that name and that number of parameters; argument
        ' types are only checked by Invoke, and an exception thrown inside the method arrives
        ' wrapped in a TargetInvocationException.
        Return target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public) _
            .First(Function(m) m.Name = method AndAlso m.GetParameters().Length = args.Length).Invoke(target, args)
    End Function

    Private Sub Answer(shown As List(Of String), saveAs As String, answerWith As Action(Of Form))
        ' A copy of OpenForms is walked because cancelling a form removes it from the live
        ' collection.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            ' Forms of other threads, modeless forms and hidden forms are left alone.
            If f.InvokeRequired OrElse Not f.Modal OrElse Not f.Visible Then Continue For
            ' When answerWith is given it decides for every modal window, and neither the
            ' file-name path nor the text capture runs.
            If answerWith IsNot Nothing Then answerWith(f) : Continue For
            ' The null-conditional gives Nothing when the form type has no such field, so such a
            ' form takes the capture-and-cancel branch.
            Dim owner = f.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(f)
            If TypeOf owner Is FileDialog AndAlso saveAs IsNot Nothing Then
                Dim fd = GetType(FileDialog)
                ' The file name is typed into the dialog's own name box and its open/save button
                ' clicked, as a user would.
                CType(fd.GetField("fileNameComboBox", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner), Control).Text = saveAs
                CType(fd.GetField("openSaveButton", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner), Button).PerformClick()
            Else
                ' The title and every nested non-empty text, joined with " | ", are kept before
                ' the modal form is closed by its DialogResult.
                shown.Add(f.Text & " | " & String.Join(" | ", Texts(f)))
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ' The program's own settings (My.Settings), as its forms read and save them.
    Public Function UserSettings() As System.Configuration.ApplicationSettingsBase
        ' The settings class is found by name in the program's assembly, and its shared Default
        ' instance is read by reflection.
        Return CType(GetType(Frm_Login).Assembly.GetType("PointOfSale_System.My.MySettings").GetProperty("Default").GetValue(Nothing), System.Configuration.ApplicationSettingsBase)
    End Function

    ' The lines of today's program log written by this test process whose message starts with
    ' parts(0) and also holds each of the other parts.
    Public Function LogLines(ParamArray parts() As String) As Integer
        ' The log name carries today's date as yyyyMMdd, and the mark ties lines to this process
        ' id; parts must hold at least one element, and a missing file counts 0.
        Dim logFile = IO.Path.Combine(CrashLog.Folder, "app-" & Date.Now.ToString("yyyyMMdd") & ".log")
        Dim mark = "pid=" & Process.GetCurrentProcess().Id & "  " & parts(0)
        If Not IO.File.Exists(logFile) Then Return 0
        Return IO.File.ReadAllLines(logFile).Count(Function(l) l.Contains(mark) AndAlso parts.Skip(1).All(Function(p) l.Contains(p)))
    End Function

    Private Function Texts(c As Control) As IEnumerable(Of String)
        ' Depth first: each child's own text, then its children's; empty texts are dropped.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x.Text}.Concat(Texts(x))).Where(Function(t) t <> "")
    End Function
End Module

' An amount in words on invoices and vouchers (PublicCls_Sales, Frm_ReceiptVoucher).
Public Class ToWordTests

    <Fact>
    Public Sub VoucherAmountIsWrittenInBothLanguages()
        ' Parsed with the invariant culture so "125.500" is 125.5 on any machine.
        Dim words As New ToWord(Convert.ToDecimal("125.500", CultureInfo.InvariantCulture))
        Assert.Equal("فقط مائة وخمسة وعشرون ديناراً وخمسمائة فلس لا غير", words.ConvertToArabic())
        Assert.Equal("One Hundred Twenty Five Dinars and Five Hundred Fils Only", words.ConvertToEnglish())
    End Sub

    <Fact>
    Public Sub WordsFollowTheCount()
        ' Each row holds an amount, its Arabic words and its English words, covering zero, one,
        ' two, plural, eleven, hundreds, thousands, fils alone and a negative amount.
        For Each c In {
            ({0D, "فقط صفر دينار لا غير", "Zero Dinars Only"}),
            ({1D, "فقط دينار واحد لا غير", "One Dinar Only"}),
            ({2D, "فقط ديناران لا غير", "Two Dinars Only"}),
            ({3D, "فقط ثلاثة دنانير لا غير", "Three Dinars Only"}),
            ({11D, "فقط أحد عشر ديناراً لا غير", "Eleven Dinars Only"}),
            ({100D, "فقط مائة دينار لا غير", "One Hundred Dinars Only"}),
            ({3000D, "فقط ثلاثة آلاف دينار لا غير", "Three Thousand Dinars Only"}),
            ({15000D, "فقط خمسة عشر ألف دينار لا غير", "Fifteen Thousand Dinars Only"}),
            ({0.25D, "فقط مائتان وخمسون فلساً لا غير", "Two Hundred Fifty Fils Only"}),
            ({-7.005D, "فقط سالب سبعة دنانير وخمسة فلوس لا غير", "Minus Seven Dinars and Five Fils Only"})}
            Dim words As New ToWord(CDec(c(0)))
            Assert.Equal(CStr(c(1)), words.ConvertToArabic())
            Assert.Equal(CStr(c(2)), words.ConvertToEnglish())
        Next
    End Sub
End Class

' The raw ESC/POS bytes CashierPrinter.AfterReceipt sends through RawPrinter.PrintRaw.
Public Class RawPrinterTests

    <Fact>
    Public Sub CutCommandAndTextBecomeOneBytePerCharacter()
        Assert.Equal(New Byte() {&H1D, &H56, &H42, &H0}, mdlprint.RawPrinter.ToBytes(ChrW(&H1D) & "VB" & ChrW(0)))
        ' Each character becomes one byte: é keeps its code 0xE9, while ش, beyond one byte,
        ' becomes "?" (0x3F).
        Assert.Equal(New Byte() {&H41, &HE9, &H3F, &HA}, mdlprint.RawPrinter.ToBytes("Aé" & "ش" & vbLf))
        Assert.Empty(mdlprint.RawPrinter.ToBytes(Nothing))
    End Sub
End Class

' Card payments through ExecuteVisa over the terminal wrappers: the serial SDK (EcrTerminal.Device
' is the terminal at the end of the cable) and the web service.
Public Class CardTerminalTests
    Implements IDisposable

    Private Shared Function Reply(code As String, auth As String, invoice As String) As String
        ' The JSON answer the fake terminal sends back for a request.
        Return New JObject From {{"code", code}, {"authCode", auth}, {"invoice", invoice}, {"ecrRef", ""}}.ToString()
    End Function

    ''' <summary>
    ''' The ByRef invoice is copied into a local because a lambda cannot capture a ByRef parameter,
    ''' and copied back after the run.
    ''' </summary>
    Private Shared Function Pay(config As VisaSettings, amount As Decimal, ByRef invoice As String, ByRef shown As List(Of String)) As Boolean
        Dim ok As Boolean
        Dim inv As String = invoice
        shown = DialogRunner.Run(
            Sub()
                ' A culture with a comma decimal separator, so the request's "12.5" shows the
                ' amount is written culture-independently.
                Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
                ok = ExecuteVisa.ExecutePaymentVISA(config, amount, "Sale", inv, "INV-9")
            End Sub)
        invoice = inv
        Return ok
    End Function

    <Fact>
    Public Sub ApprovedSaleGivesTheTerminalInvoice()
        Dim requests As New List(Of JObject)
        ' The fake device records every request it is sent.
        EcrTerminal.Device = Function(req)
                                 requests.Add(JObject.Parse(req))
                                 Return Reply("00", "A77", "000123")
                             End Function
        Dim invoice = "", shown As List(Of String) = Nothing
        Assert.True(Pay(New VisaSettings With {.ComPortName = "COM3"}, 12.5D, invoice, shown))
        Assert.Equal("000123", invoice)
        Assert.Equal("SALE", CStr(requests.Single()("op")))
        Assert.Equal("12.5", CStr(requests.Single()("amount")))
        Assert.Equal("INV-9", CStr(requests.Single()("posInvoice")))
        Assert.Contains(shown, Function(s) s.Contains("A77"))

        ' The sale's answer is lost; the status check finds it approved.
        EcrTerminal.Device = Function(req) If(CStr(JObject.Parse(req)("op")) = "SALE", Nothing, Reply("00", "A78", "000124"))
        ' With no answer to SALE, the call still succeeds, and the invoice is "RECOVERED" rather
        ' than the status reply's "000124".
        Assert.True(Pay(New VisaSettings With {.ComPortName = "COM3"}, 3D, invoice, shown))
        Assert.Equal("RECOVERED", invoice)
    End Sub

    <Fact>
    Public Sub LastInvoiceCheckGivesTheTerminalsLastInvoice()
        ' The POS's "check card payment" button asks the terminal for its last approved invoice.
        EcrTerminal.Device = Function(req) New JObject From {{"code", "00"}, {"invoice", "000125"}}.ToString(Newtonsoft.Json.Formatting.None)
        Dim invoice = "", ok As Boolean
        ' Amount 0 with the GetLastInvoice operation asks the terminal for its last invoice
        ' without charging.
        DialogRunner.Run(Sub() ok = ExecuteVisa.ExecutePaymentVISA(New VisaSettings With {.ComPortName = "COM3"}, 0D, "GetLastInvoice", invoice, "INV-9"))
        Assert.True(ok)
        Assert.Equal("000125", invoice)
    End Sub

    <Fact>
    Public Sub DeclinedOrUnreachableTerminalStopsTheSale()
        Dim ops As New List(Of String)
        EcrTerminal.Device = Function(req)
                                 ops.Add(CStr(JObject.Parse(req)("op")))
                                 Return Reply("05", "", "")
                             End Function
        Dim invoice = "kept", shown As List(Of String) = Nothing
        ' A decline (code 05) is followed by a STATUS request, and the invoice passed in is left
        ' as it was.
        Assert.False(Pay(New VisaSettings With {.ComPortName = "COM3"}, 7D, invoice, shown))
        Assert.Equal("kept", invoice)
        Assert.Equal({"SALE", "STATUS"}, ops.ToArray())
        Assert.Contains(shown, Function(s) s.Contains("Code : 05"))

        EcrTerminal.Device = Nothing
        ' With no device the payment fails, and a single message window is shown.
        Assert.False(Pay(New VisaSettings With {.ComPortName = "COM3"}, 7D, invoice, shown))
        Assert.Single(shown)
    End Sub

    <Fact>
    Public Sub WebServiceAnswersDecideTheSale()
        ' Listening on port 0 lets the system pick a free port, which is freed again for the
        ' HttpListener to take.
        Dim port = New Sockets.TcpListener(IPAddress.Loopback, 0)
        port.Start()
        Dim url = "http://127.0.0.1:" & CType(port.LocalEndpoint, IPEndPoint).Port & "/"
        port.Stop()
        ' Answered in order: the first payment gets a 200 success, the second a 402 refusal with
        ' its description.
        Dim answers As New Queue(Of Tuple(Of Integer, String))({
            Tuple.Create(200, "{""IsSuccess"":true,""Invoice"":""W-1"",""AuthCode"":""B2""}"),
            Tuple.Create(402, "{""IsSuccess"":false,""ResponseDescription"":""Insufficient funds""}")})
        Dim bodies As New List(Of JObject)
        Using listener As New HttpListener()
            listener.Prefixes.Add(url)
            listener.Start()
            Dim server As New Thread(
                Sub()
                    ' Serves exactly as many requests as answers are queued; GetContext blocks
                    ' until each arrives.
                    While answers.Count > 0
                        Dim ctx = listener.GetContext()
                        Using r As New IO.StreamReader(ctx.Request.InputStream)
                            bodies.Add(JObject.Parse(r.ReadToEnd()))
                        End Using
                        Dim a = answers.Dequeue()
                        ctx.Response.StatusCode = a.Item1
                        Dim data = Text.Encoding.UTF8.GetBytes(a.Item2)
                        ctx.Response.OutputStream.Write(data, 0, data.Length)
                        ctx.Response.Close()
                    End While
                End Sub)
            server.Start()
            Dim config As New VisaSettings With {.ConnectionType = "WEBSERVICE", .WebConfigPath = url, .TerminalId = "T-5"}
            Dim invoice = "", shown As List(Of String) = Nothing
            Assert.True(Pay(config, 12.5D, invoice, shown))
            Assert.Equal("W-1", invoice)
            Assert.False(Pay(config, 12.5D, invoice, shown))
            Assert.Contains(shown, Function(s) s.Contains("Insufficient funds"))
            ' The server thread is given up to 5 seconds to finish after both payments.
            server.Join(5000)
        End Using
        Assert.Equal(12.5D, CDec(bodies(0)("amount")))
        Assert.Equal("T-5", CStr(bodies(0)("terminalId")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes each test's instance, so the fake device never carries over into another
        ' test.
        EcrTerminal.Device = Nothing
    End Sub
End Class
