' Collects application errors into a shared dictionary of problems, keyed by a hash of type,
' screen, method, first application stack frame and a normalized message, then writes them to disk
' and uploads them in the background. Both public Record overloads reduce their input to those
' parts and pass it to the private Record, which updates the dictionary under _gate and asks
' ScheduleUpload to arm a one-shot timer. The timer calls RunScheduled and then Flush. Flush
' snapshots the problems, rewrites the tab-separated index and the Markdown mirror, and posts up
' to 50 dirty problems as JSON. Record and Flush both call EnsureLoaded inside _gate, so the index
' file is read lazily on first use.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports GeneralApp.Connection

''' <summary>
''' Automatic error reporting, grouped by problem (not by occurrence).
'''
''' Every error that <see cref="PublicFunctions.Log_Error"/> sees is
''' attributed to a "problem" — the SAME mistake repeating increments the
''' counter of an existing problem instead of piling up dozens of rows. That
''' is the whole point: the developer reads a clean, grouped list, not a wall
''' of noise.
'''
''' A problem is identified by a fingerprint (type + screen + method + the
''' first frame inside OUR code + a normalized message). Noise is removed
''' (quoted values, numbers) so that the same failure mode collapses into one row.
'''
''' We keep two representations:
'''  1. An internal index (<see cref="Problem"/>) — owns the count and sending.
'''  2. A Markdown file <c>errors.md</c> — a readable mirror that is written to
'''     disk whenever the index is saved so the developer can read "the problems
'''     from this customer" at any time.
'''
''' Sending is <b>asynchronous</b>, batched and throttled so it can never
''' stall or slow down the cashier. The destination is an HTTP endpoint
''' (POST). If the server is switched off (UploadUrl = off) nothing is sent.
''' </summary>
Public NotInheritable Class ErrorReporter

    ''' <summary>The real collection point. Override with an ErrorReportUrl key
    ''' in the local config (only for testing); an installed package must not
    ''' know about it.</summary>
    Public Const DefaultUploadUrl As String = "https://errors.pos-vendor.example/api/pos/errors"

    ''' <summary>
    ''' Evaluated on each access. A blank or missing key, or any exception while reading
    ''' configuration, yields DefaultUploadUrl. Post treats the value off, in any letter case, as
    ''' sending disabled.
    ''' </summary>
    Public Shared ReadOnly Property UploadUrl As String
        Get
            Try
                Dim v = System.Configuration.ConfigurationManager.AppSettings("ErrorReportUrl")
                If Not String.IsNullOrWhiteSpace(v) Then Return v.Trim()
            Catch
            End Try
            Return DefaultUploadUrl
        End Get
    End Property

    ''' <summary>How many problems we keep (bounds the size of the index file).</summary>
    Private Const MaxProblems As Integer = 500

    ''' <summary>One problem = a fingerprint + the state of its last occurrence.</summary>
    Private Class Problem
        ''' <summary>
        ''' Twelve lowercase hex characters from Fingerprint; also the dictionary key and the first
        ''' column of the index file.
        ''' </summary>
        Public Fp As String          ' Fingerprint
        Public Title As String       ' Short meaningful title for the developer
        Public Screen As String
        Public Method As String
        Public Message As String
        Public Stack As String
        ''' <summary>
        ''' Starts at 1 and grows on each repeat. Flush compares it with the value captured at
        ''' snapshot time to decide whether Dirty may be cleared.
        ''' </summary>
        Public Count As Integer      ' How many times the same problem repeated
        Public First As Date
        ''' <summary>
        ''' Local time of the latest occurrence; DropOldest evicts by it and the Markdown lists
        ''' problems newest first by it.
        ''' </summary>
        Public Last As Date
        Public Version As String
        ''' <summary>
        ''' Set on every new or repeated occurrence and cleared only after a successful Post. It is
        ''' persisted as 1 or 0, so unsent problems survive a restart.
        ''' </summary>
        Public Dirty As Boolean      ' Needs to be sent
    End Class

    ''' <summary>
    ''' No instances: every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Guards _problems, _uploadTimer and _due. File and network work in Flush runs outside this
    ''' lock, so Record does not wait on it.
    ''' </summary>
    Private Shared ReadOnly _gate As New Object()
    ''' <summary>
    ''' Nothing until EnsureLoaded runs. When the dictionary already holds MaxProblems entries,
    ''' Record evicts one before adding a new one.
    ''' </summary>
    Private Shared _problems As Dictionary(Of String, Problem)
    Private Shared _uploadTimer As System.Threading.Timer
    ''' <summary>
    ''' UTC time at which the pending timer fires; MinValue means nothing is pending. RunScheduled
    ''' resets it before flushing.
    ''' </summary>
    Private Shared _due As Date = Date.MinValue
    ''' <summary>
    ''' Holds 0 or 1 and is swapped with Interlocked.Exchange, so a second Flush that overlaps the
    ''' first returns immediately instead of posting the same problems twice.
    ''' </summary>
    Private Shared _uploading As Integer

    ' ------------------------------------------------------------------------
    '  Ingestion — called by Log_Error and by code that has no Exception object
    ' ------------------------------------------------------------------------

    Private Shared ReadOnly Property Folder As String
        Get
            Return CrashLog.Folder
        End Get
    End Property

    Private Shared ReadOnly Property IndexFile As String
        Get
            Return IO.Path.Combine(Folder, "errors-index.txt")
        End Get
    End Property

    ''' <summary>
    ''' Public so other code can locate the readable report; SaveLocal rewrites it in full on each
    ''' Flush.
    ''' </summary>
    Public Shared ReadOnly Property MarkdownFile As String
        Get
            Return IO.Path.Combine(Folder, "errors.md")
        End Get
    End Property

    ''' <summary>
    ''' Groups by the innermost exception's type. The message joins the outer and innermost messages
    ''' with an arrow, and the scrubbed ToString text serves as the stack. For example, a wrapper
    ''' around a SqlException is fingerprinted as type SqlException.
    ''' </summary>
    Public Shared Sub Record(screen As String, method As String, ex As Exception)
        If ex Is Nothing Then Return
        Dim innermost As Exception = ex
        While innermost.InnerException IsNot Nothing
            innermost = innermost.InnerException
        End While
        Record(screen, method, innermost.GetType().Name, Scrub(If(innermost Is ex, ex.Message, ex.Message & " → " & innermost.Message)), Scrub(ex.ToString()), FirstAppFrame(ex))
    End Sub

    ''' <summary>
    ''' For callers without an Exception object. The text may be a pasted exception dump, so its
    ''' first non-empty line is checked for a leading exception type name.
    ''' </summary>
    Public Shared Sub Record(screen As String, method As String, message As String)
        If String.IsNullOrWhiteSpace(message) Then Return
        Dim m = Scrub(message)
        Dim first = m.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault()
        Dim type = "Message"
        ' Example: the first line System.IO.IOException: disk full gives type IOException and
        ' message disk full. A line without that prefix keeps type Message and the whole line as
        ' the message.
        Dim t = Regex.Match(If(first, ""), "^([\w\.]+Exception):\s*(.*)$")
        If t.Success Then
            type = t.Groups(1).Value.Split("."c).Last()
            first = t.Groups(2).Value
        End If
        Record(screen, method, type, If(first, m), m, FirstAppFrame(m))
    End Sub

    ''' <summary>
    ''' Wrapped in a Try with an empty Catch, so a failure while recording does not reach the
    ''' caller's own error path.
    ''' </summary>
    Private Shared Sub Record(screen As String, method As String, type As String, message As String, stack As String, frame As String)
        Try
            screen = If(screen, "").Trim()
            method = If(method, "").Trim()

            ' Pipe-joined key such as NullReferenceException|Sales|Save|at App.Sales.Save()|object
            ' reference not set…, so the same fault on another screen or in another method becomes
            ' a separate problem.
            Dim fp = Fingerprint(type & "|" & screen & "|" & method & "|" & frame & "|" & Normalize(message))

            Dim isNew As Boolean
            SyncLock _gate
                EnsureLoaded()
                Dim p As Problem = Nothing
                If _problems.TryGetValue(fp, p) Then
                    ' A repeat updates Last and Version but keeps the Title, Message and Stack of
                    ' the first occurrence.
                    p.Count += 1
                    p.Last = Date.Now
                    p.Version = AppVersion()
                    p.Dirty = True
                    isNew = False
                Else
                    ' Eviction happens only when a new problem is added, so the count stays at or
                    ' below MaxProblems after each insert.
                    If _problems.Count >= MaxProblems Then DropOldest()

                    ' Clip appends an ellipsis, so a stored field can be one character longer than
                    ' its limit.
                    p = New Problem() With {
                        .Fp = fp,
                        .Title = Clip(type & ": " & message, 200),
                        .Screen = Clip(screen, 120),
                        .Method = Clip(method, 120),
                        .Message = Clip(message, 2000),
                        .Stack = Clip(stack, 6000),
                        .Count = 1,
                        .First = Date.Now,
                        .Last = Date.Now,
                        .Version = AppVersion(),
                        .Dirty = True}
                    _problems(fp) = p
                    isNew = True
                End If
            End SyncLock

            ' New problems are sent after 30 s and repeats after 10 minutes. ScheduleUpload only
            ' moves the due time earlier, so a repeat does not push back a pending new-problem
            ' upload.
            ScheduleUpload(If(isNew, 30000, 600000))
        Catch
            ' The reporter must never fail itself.
        End Try
    End Sub

    Private Shared Function FirstAppFrame(ex As Exception) As String
        Return FirstAppFrame(ex.ToString())
    End Function

    ''' <summary>
    ''' Returns the first line that starts with at, or the Arabic equivalent, and does not mention
    ''' System., Microsoft., ErrorReporter or Log_Error. Returns an empty string if no line
    ''' qualifies, as with a plain message.
    ''' </summary>
    Private Shared Function FirstAppFrame(stack As String) As String
        For Each lineRaw In If(stack, "").Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim line = lineRaw.Trim()
            If Not (line.StartsWith("at ") OrElse line.StartsWith("عند ")) Then Continue For
            If line.Contains(" System.") OrElse line.Contains(" Microsoft.") OrElse line.Contains("ErrorReporter") OrElse line.Contains("Log_Error") Then
                Continue For
            End If
            Dim inPos = line.IndexOf(" in ", StringComparison.Ordinal)
            If inPos < 0 Then inPos = line.IndexOf(" في ", StringComparison.Ordinal)
            Return If(inPos > 0, line.Substring(0, inPos), line)
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Used only for the fingerprint; the stored message keeps the original text. Example: Cannot
    ''' find 'Item 17' in row 3 becomes cannot find '…' in row #.
    ''' </summary>
    Private Shared Function Normalize(message As String) As String
        Dim m = If(message, "")
        m = Regex.Replace(m, "'[^']*'|""[^""]*""|«[^»]*»", "'…'")
        m = Regex.Replace(m, "\d+", "#")
        Return m.Trim().ToLowerInvariant()
    End Function

    ''' <summary>
    ''' Masks the value after password= or pwd=, ignoring case, up to a semicolon or quote. Example:
    ''' Pwd=abc;X becomes Pwd=***;X, with $1 keeping the key's original casing.
    ''' </summary>
    Private Shared Function Scrub(text As String) As String
        If String.IsNullOrEmpty(text) Then Return String.Empty
        Return Regex.Replace(text, "(?i)(password|pwd)\s*=\s*[^;""']*", "$1=***")
    End Function

    ''' <summary>
    ''' Keeps the first 6 bytes of the SHA-1 hash as 12 lowercase hex digits.
    ''' </summary>
    Private Shared Function Fingerprint(key As String) As String
        Using sha = SHA1.Create()
            Dim hash = sha.ComputeHash(Encoding.UTF8.GetBytes(key))
            Return BitConverter.ToString(hash, 0, 6).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

    Private Shared Function Clip(s As String, max As Integer) As String
        s = If(s, "")
        Return If(s.Length > max, s.Substring(0, max) & "…", s)
    End Function

    Private Shared Function AppVersion() As String
        Try
            Return Assembly.GetExecutingAssembly().GetName().Version.ToString()
        Catch
            Return "?"
        End Try
    End Function

    ''' <summary>
    ''' Linear scan for the smallest Last; it is reached only from Record while _gate is held.
    ''' </summary>
    Private Shared Sub DropOldest()
        Dim oldest = _problems.Values.OrderBy(Function(x) x.Last).FirstOrDefault()
        If oldest IsNot Nothing Then _problems.Remove(oldest.Fp)
    End Sub

    ' ------------------------------------------------------------------------
    '  Removing duplicates + local persistence (index + Markdown)
    ' ------------------------------------------------------------------------

    Private Shared Sub EnsureLoaded()
        ' Loads once. The dictionary is assigned before the file is read, so a missing or
        ' unreadable file leaves it empty but not Nothing, and loading is not retried.
        If _problems IsNot Nothing Then Return
        _problems = New Dictionary(Of String, Problem)()

        Try
            If Not IO.File.Exists(IndexFile) Then Return
            For Each raw In IO.File.ReadAllLines(IndexFile, Encoding.UTF8)
                Dim c = raw.Split(ControlChars.Tab)
                ' Lines with fewer than 11 tab-separated fields are skipped. A later line with the
                ' same fingerprint replaces an earlier one.
                If c.Length < 11 Then Continue For
                Dim p = New Problem() With {
                    .Fp = c(0), .Title = FromBase64(c(1)), .Screen = FromBase64(c(2)), .Method = FromBase64(c(3)),
                    .Message = FromBase64(c(4)), .Stack = FromBase64(c(5)),
                    .Count = PublicFunctions.ToInt(c(6), 1),
                    .First = ParseDate(c(7)), .Last = ParseDate(c(8)),
                    .Version = FromBase64(c(9)), .Dirty = (c(10) = "1")}
                _problems(p.Fp) = p
            Next
        Catch
            ' Any failure discards everything loaded so far instead of keeping a partial index.
            _problems.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' يكتب فهرس المشاكل (TSV) وملف الـ Markdown المقروء.
    ''' </summary>
    Private Shared Sub SaveLocal(items As List(Of Problem))
        ' Called from Flush outside _gate with a snapshot list. Both files are rewritten in full,
        ' never appended.
        Directory.CreateDirectory(Folder)

        ' Text fields are Base64-encoded so that tabs and newlines inside stacks cannot break the
        ' one-line-per-problem layout that EnsureLoaded splits on.
        Dim idx As New StringBuilder()
        For Each p In items
            idx.Append(p.Fp).Append(ControlChars.Tab)
            idx.Append(ToBase64(p.Title)).Append(ControlChars.Tab)
            idx.Append(ToBase64(p.Screen)).Append(ControlChars.Tab)
            idx.Append(ToBase64(p.Method)).Append(ControlChars.Tab)
            idx.Append(ToBase64(p.Message)).Append(ControlChars.Tab)
            idx.Append(ToBase64(p.Stack)).Append(ControlChars.Tab)
            idx.Append(p.Count).Append(ControlChars.Tab)
            ' The round-trip o format lets ParseDate with RoundtripKind restore the same value and
            ' Kind.
            idx.Append(p.First.ToString("o")).Append(ControlChars.Tab)
            idx.Append(p.Last.ToString("o")).Append(ControlChars.Tab)
            idx.Append(ToBase64(p.Version)).Append(ControlChars.Tab)
            idx.Append(If(p.Dirty, "1", "0")).AppendLine()
        Next
        IO.File.WriteAllText(IndexFile, idx.ToString(), Encoding.UTF8)

        IO.File.WriteAllText(MarkdownFile, ToMarkdown(items), New UTF8Encoding(True))
    End Sub

    ''' <summary>
    ''' الملفّ المقروء الذي يفتحه المطوّر لمعرفة ما فشل عند الزبون — مجمّع
    ''' حسب المشكلة مع عدد مرّات تكرارها وآخر توقيت وكيس تكسّر دقيق.
    ''' </summary>
    Private Shared Function ToMarkdown(items As List(Of Problem)) As String
        Dim md As New StringBuilder()
        md.AppendLine("# مشاكل Deep POS — " & CustomerKey()).AppendLine()
        md.AppendLine("الجهاز: `" & Environment.MachineName & "` · آخر تحديث: " & Date.Now.ToString("yyyy-MM-dd HH:mm") & " · عدد المشاكل: " & items.Count).AppendLine()

        ' Newest first; CR and LF in titles become spaces so each heading stays on one line, and
        ' the stack goes in a fenced block.
        For Each p In items.OrderByDescending(Function(x) x.Last)
            md.AppendLine("## " & p.Title.Replace(vbCr, " ").Replace(vbLf, " "))
            md.AppendLine()
            md.AppendLine("- المعرّف: `" & p.Fp & "`")
            md.AppendLine("- عدد المرّات: **" & p.Count & "** · أوّل مرّة: " & p.First.ToString("yyyy-MM-dd HH:mm") & " · آخر مرّة: " & p.Last.ToString("yyyy-MM-dd HH:mm"))
            md.AppendLine("- الشاشة / الدالّة: " & p.Screen & " / " & p.Method & " · الإصدار: " & p.Version)
            md.AppendLine()
            md.AppendLine("```")
            md.AppendLine(p.Stack)
            md.AppendLine("```")
            md.AppendLine()
        Next

        Return md.ToString()
    End Function

    Private Shared Function ToBase64(s As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(If(s, "")))
    End Function

    ''' <summary>
    ''' Malformed input gives an empty string, so one bad field does not abort loading the rest.
    ''' </summary>
    Private Shared Function FromBase64(s As String) As String
        Try
            Return Encoding.UTF8.GetString(Convert.FromBase64String(s))
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' A missing or invalid date falls back to the current time instead of rejecting the row.
    ''' </summary>
    Private Shared Function ParseDate(s As String) As Date
        Dim d As Date
        Return If(Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, d), d, Date.Now)
    End Function

    ''' <summary>
    ''' Uses the Initial Catalog of ConStr as the customer identity. Returns unknown when the
    ''' catalog is empty or the connection string cannot be parsed.
    ''' </summary>
    Private Shared Function CustomerKey() As String
        Try
            Dim db = New SqlConnectionStringBuilder(ConStr).InitialCatalog
            Return If(String.IsNullOrWhiteSpace(db), "unknown", db)
        Catch
            Return "unknown"
        End Try
    End Function

    ''' <summary>
    ''' يضمن أن الرفع سيجري خلال <paramref name="delayMs"/> ميلي ثانية (لا يؤجّل
    ''' إن كان مؤقّت سابق أقرب).
    ''' </summary>
    Public Shared Sub ScheduleUpload(Optional delayMs As Integer = 15000)
        ' Example: a 10-minute timer is pending and a new problem asks for 30 s, so Change moves
        ' the timer earlier. A request due later than _due returns without touching the timer.
        SyncLock _gate
            Dim due = Date.UtcNow.AddMilliseconds(delayMs)
            If _uploadTimer Is Nothing Then
                ' Created lazily and reused; the Infinite period makes each arming fire once.
                _uploadTimer = New System.Threading.Timer(Sub(state) RunScheduled(), Nothing, delayMs, Timeout.Infinite)
            ElseIf _due = Date.MinValue OrElse due < _due Then
                _uploadTimer.Change(delayMs, Timeout.Infinite)
            Else
                Return
            End If
            _due = due
        End SyncLock
    End Sub

    ''' <summary>
    ''' Clears _due first, so any ScheduleUpload made during or after this Flush re-arms the timer
    ''' instead of counting as already pending.
    ''' </summary>
    Private Shared Sub RunScheduled()
        SyncLock _gate
            _due = Date.MinValue
        End SyncLock
        Flush()
    End Sub

    ''' <summary>يرفع المشاكل المتغيّرة للخادم (إن كان مهيّأ) ويكتب فهرسها.</summary>
    Public Shared Sub Flush()
        ' If a flush is already running, this call returns without rescheduling.
        If Interlocked.Exchange(_uploading, 1) = 1 Then Return
        Try
            Dim all As List(Of Problem)
            Dim dirty As List(Of Problem)
            Dim sentCounts As Dictionary(Of Problem, Integer)
            SyncLock _gate
                EnsureLoaded()
                all = _problems.Values.ToList()
                dirty = all.Where(Function(x) x.Dirty).ToList()
                sentCounts = dirty.ToDictionary(Function(x) x, Function(x) x.Count)
            End SyncLock

            ' Local files are written before any network work, so the Markdown stays current even
            ' when sending is off or fails.
            SaveLocal(all)

            If dirty.Count = 0 Then Return
            ' At most 50 problems per request, in dictionary order. Example: with 120 dirty
            ' problems, 50 are sent now and ScheduleUpload(5000) picks up the rest, because only
            ' the first 50 were cleared.
            If Post(dirty.Take(50).ToList()) Then
                SyncLock _gate
                    For Each x In dirty.Take(50)
                        ' A problem that repeated while the request was in flight stays Dirty.
                        If x.Count = sentCounts(x) Then x.Dirty = False
                    Next
                    all = _problems.Values.ToList()
                End SyncLock
                ' Written again so the cleared Dirty flags are persisted.
                SaveLocal(all)
                If dirty.Count > 50 Then ScheduleUpload(5000)
            Else
                ' A failed or disabled Post leaves the problems Dirty and retries in 10 minutes.
                ScheduleUpload(600000)
            End If
        Catch
            ' Errors from file writing also fall back to a 10-minute retry.
            ScheduleUpload(600000)
        Finally
            ' In Finally, so early returns and exceptions always release the flag.
            Interlocked.Exchange(_uploading, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for a 2xx status. Any exception gives False, including WebException, which
    ''' GetResponse throws for error statuses.
    ''' </summary>
    Private Shared Function Post(items As List(Of Problem)) As Boolean
        Try
            Dim url = UploadUrl
            If String.Equals(url, "off", StringComparison.OrdinalIgnoreCase) Then Return False

            ' Adds TLS 1.2 to the process-wide protocol set and keeps whatever is already enabled.
            ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12

            Dim j As New StringBuilder()
            ' Payload has customer, company and machine fields, then an items array with one
            ' object per problem; count is a bare number and dates use round-trip format.
            j.Append("{""customer"":").Append(Json(CustomerKey()))
            j.Append(",""company"":").Append(Json(SafeCompany()))
            j.Append(",""machine"":").Append(Json(Environment.MachineName))
            j.Append(",""items"":[")
            For i = 0 To items.Count - 1
                Dim p = items(i)
                If i > 0 Then j.Append(","c)
                j.Append("{""fp"":").Append(Json(p.Fp)).Append(",""title"":").Append(Json(p.Title)).Append(",""screen"":").Append(Json(p.Screen))
                j.Append(",""method"":").Append(Json(p.Method)).Append(",""message"":").Append(Json(p.Message)).Append(",""stack"":").Append(Json(p.Stack))
                j.Append(",""count"":").Append(p.Count).Append(",""first"":").Append(Json(p.First.ToString("o"))).Append(",""last"":").Append(Json(p.Last.ToString("o")))
                j.Append(",""version"":").Append(Json(p.Version)).Append("}"c)
            Next
            j.Append("]}")

            ' Runs on the timer thread without _gate held, so the blocking request does not hold
            ' up Record.
            Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            req.Method = "POST"
            req.ContentType = "application/json; charset=utf-8"
            req.Timeout = 15000
            req.UserAgent = "DeepPOS/" & AppVersion()
            Dim body = Encoding.UTF8.GetBytes(j.ToString())
            Using s = req.GetRequestStream()
                s.Write(body, 0, body.Length)
            End Using
            Using resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Dim code = CInt(resp.StatusCode)
                Return code >= 200 AndAlso code < 300
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Empty string when the session has no company name or reading it throws.
    ''' </summary>
    Private Shared Function SafeCompany() As String
        Try
            Return If(AppSession.CompanyName, "")
        Catch
            Return ""
        End Try
    End Function

    Private Shared Function Json(s As String) As String
        Dim sb As New StringBuilder("""")
        For Each ch In If(s, "")
            Select Case ch
                Case """"c : sb.Append("\""")
                Case "\"c : sb.Append("\\")
                Case ControlChars.Cr : sb.Append("\r")
                Case ControlChars.Lf : sb.Append("\n")
                Case ControlChars.Tab : sb.Append("\t")
                Case Else
                    If AscW(ch) < 32 Then
                        sb.Append("\u").Append(AscW(ch).ToString("x4"))
                    Else
                        sb.Append(ch)
                    End If
            End Select
        Next
        Return sb.Append(""""c).ToString()
    End Function
End Class
