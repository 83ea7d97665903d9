Option Strict On
Option Explicit On
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' طابعة الكاشير لكل جهاز (Per-workstation Cashier / Thermal Printer).
''' Each register keeps its own choice of receipt printer in a local file,
''' because Windows print-queue names differ from device to device and can
''' change when a printer is re-plugged or its driver is updated.
'''
''' The choice only routes printing and the cash-drawer / cut commands; it
''' never touches company data.  Whenever the saved printer is missing or
''' nothing is configured, callers fall back to the printer held in the
''' database (and from there to the Windows default).
'''
''' Printer detection is a heuristic over the queue name and the declared
''' paper sizes: virtual printers (PDF / XPS / OneNote / fax / remote-desktop)
''' are never recommended, and a device with exactly one likely thermal
''' printer is set up automatically on first launch.
''' </summary>
Public NotInheritable Class CashierPrinter

    ' ── Heuristic indicators (substring, case-insensitive) ─────────────────
    '
    ' Virtual / print-to-file pseudo-printers, demoted so a PDF printer is
    ' never picked automatically.
    Private Shared ReadOnly VirtualPattern As Regex = New Regex(
        "pdf|xps|onenote|fax|send to|print to|anydesk|teamviewer|snagit|cutepdf|" &
        "nitro|foxit|bullzip|dopdf|image writer|evernote|webex|zoom",
        RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)

    ' Names that hint at a thermal ESC/POS receipt printer — model codes and
    ' common vendor names.  A narrow declared paper size counts as well (see
    ' Classify).
    Private Shared ReadOnly ThermalPattern As Regex = New Regex(
        "\bpos[- ]?(58|80)\b|\bpos\b|thermal|receipt|حراري|" &
        "\btm[- ]?[ptu]\d|epson tm|" &
        "xprinter|\bxp[- ]?\d|" &
        "rongta|\brp[- ]?\d{2,3}|" &
        "bixolon|\bsrp[- ]?\d|" &
        "star tsp|\btsp\d|" &
        "sewoo|\blk[- ]?t\d|" &
        "gprinter|\bgp[- ]?\d|" &
        "zjiang|\bzj[- ]?\d|" &
        "hprt|sunmi|citizen ct|\b(58|80)\s?mm\b",
        RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)

    ' Generic text-only drivers: some are thermal, many are not — shown as a
    ' "verify" hint.
    Private Shared ReadOnly GenericTextPattern As Regex = New Regex(
        "generic\s*/\s*text|text only",
        RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)

    ''' <summary>
    ''' Every member is Shared; the private constructor stops instances being created.
    ''' </summary>
    Private Sub New()
    End Sub

    ' ════════════════════════════════════════════════════════════════════════
    '  Per-candidate record + classifier
    ' ════════════════════════════════════════════════════════════════════════

    ''' <summary>
    ''' One installed printer as the setup screen sees it.
    ''' </summary>
    Public NotInheritable Class Candidate
        Public Property Name As String = String.Empty
        Public Property IsDefault As Boolean
        ''' <summary>True = PDF / XPS / OneNote / fax / remote-desktop pseudo-printer.
        ''' It can still be selected; Recommend just never picks it.</summary>
        Public Property IsVirtual As Boolean
        ''' <summary>True = matches a thermal receipt-printer indicator.</summary>
        Public Property IsThermalLikely As Boolean
        ''' <summary>True = a generic text-only driver.</summary>
        Public Property IsGenericText As Boolean
        ''' <summary>Widest declared paper side in mm (0 when not knowable).</summary>
        Public Property MaxPaperWidthMm As Integer
        ''' <summary>False when the printer settings were invalid or could not
        ''' be read when last enumerated.</summary>
        Public Property Reachable As Boolean = True

        ''' <summary>One-line human description for the setup screen.</summary>
        Public ReadOnly Property KindText As String
            Get
                ' The order matters. Virtual is checked first, and thermal wins over generic-text
                ' when both are set.
                If Me.IsVirtual Then Return "افتراضية (ليست طابعة ورق)"
                If Me.IsThermalLikely Then Return "حرارية (إيصالات) — مرجّحة"
                If Me.IsGenericText Then Return "نصّية عامة — قد تكون حرارية"
                Return "طابعة عادية"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Classifies one printer name against the indicator lists.
    ''' </summary>
    ''' <param name="name">Exact Windows queue name.</param>
    ''' <param name="isDefault">True when this is the Windows default.</param>
    ''' <param name="maxPaperWidthMm">Widest declared paper side (mm), 0 = unknown.
    ''' A width of 85 mm or less marks the printer as likely thermal even when
    ''' the name does not.</param>
    ''' <returns>The annotated candidate — never null.</returns>
    Public Shared Function Classify(name As String, isDefault As Boolean,
                                    maxPaperWidthMm As Integer) As Candidate
        ' A null name is treated as empty, so the returned candidate always has a non-null Name.
        Dim n As String = If(name, String.Empty)
        Dim c As New Candidate With {.Name = n, .IsDefault = isDefault, .MaxPaperWidthMm = maxPaperWidthMm}
        ' Only the queue name is tested against the patterns. Paper width plays no part in
        ' deciding whether a printer is virtual.
        c.IsVirtual = VirtualPattern.IsMatch(n)
        ' A virtual match wins — a virtual printer is never also thermal or generic.
        c.IsGenericText = (Not c.IsVirtual AndAlso GenericTextPattern.IsMatch(n))
        ' The 85 mm cut-off takes in 58 mm and 80 mm rolls. A width of 0 means "unknown" and never
        ' counts. Thermal and generic-text can both be true; KindText then shows the thermal text.
        c.IsThermalLikely = (Not c.IsVirtual AndAlso
                             (ThermalPattern.IsMatch(n) OrElse (maxPaperWidthMm > 0 AndAlso maxPaperWidthMm <= 85)))
        Return c
    End Function

    ''' <summary>The first-run decision for a device, derived from what is
    ''' installed now and what (if anything) is saved on this device.</summary>
    Public Enum DecisionKind
        ''' <summary>The saved printer exists → print to it, no question.</summary>
        UseSaved
        ''' <summary>Nothing saved, exactly one likely thermal printer present →
        ''' select it automatically.</summary>
        AutoSelect
        ''' <summary>The cashier has to choose — several thermal candidates, or
        ''' none recognised.</summary>
        Ambiguous
        ''' <summary>No selectable (non-virtual) printer at all.</summary>
        NoPrinters
        ''' <summary>A printer was saved but no longer appears.</summary>
        SavedMissing
    End Enum

    ''' <summary>
    ''' The decision for one device.
    ''' </summary>
    Public NotInheritable Class Decision
        Public Property Kind As DecisionKind
        ''' <summary>Filled for <see cref="DecisionKind.UseSaved"/> and
        ''' <see cref="DecisionKind.AutoSelect"/> — the name that will actually
        ''' be printed to.</summary>
        Public Property Printer As String = String.Empty
        ''' <summary>The best candidate, pre-selected on the setup screen.</summary>
        Public Property Recommended As String = String.Empty
        ''' <summary>Everything installed, for the setup grid.</summary>
        Public Property Candidates As New List(Of Candidate)
        ''' <summary>Human line for the toast / the setup window.</summary>
        Public Property Reason As String = String.Empty
    End Class

    ''' <summary>The decision table.  Pure; no printer or file is touched.</summary>
    ''' <param name="candidates">Everything currently installed, already
    ''' annotated with <see cref="Classify"/>.</param>
    ''' <param name="savedName">The name saved on this device; empty = none.</param>
    Public Shared Function Decide(candidates As IEnumerable(Of Candidate),
                                  savedName As String) As Decision
        ' Null candidates become an empty list. With nothing saved, that gives NoPrinters.
        Dim all As List(Of Candidate) = If(candidates, Enumerable.Empty(Of Candidate)()).ToList()
        Dim d As New Decision With {.Candidates = all}
        Dim saved As String = If(savedName, String.Empty).Trim()

        If saved.Length > 0 Then
            ' Names are compared trimmed and case-insensitively, the same way IsInstalled compares
            ' them.
            Dim hit As Candidate = all.FirstOrDefault(
                Function(c) String.Equals(c.Name.Trim(), saved, StringComparison.OrdinalIgnoreCase))
            If hit IsNot Nothing Then
                d.Kind = DecisionKind.UseSaved
                ' The installed spelling is used, not the saved one, so printing goes to the exact
                ' queue name.
                d.Printer = hit.Name
                d.Reason = "الطابعة المحفوظة لهذا الجهاز موجودة."
                Return d
            End If
            ' The saved printer no longer appears by this exact name —
            ' reinstalls frequently change the queue name.
            d.Kind = DecisionKind.SavedMissing
            d.Reason = "الطابعة المحفوظة «" & saved & "» لم تعد موجودة على هذا الجهاز."
            d.Recommended = Recommend(all)
            Return d
        End If

        ' Nothing saved.  Virtual pseudo-printers are left out so a PDF
        ' printer can never be selected automatically.
        Dim clean As List(Of Candidate) = all.Where(Function(c) Not c.IsVirtual).ToList()
        ' Empty versus all-virtual only changes the message; both give NoPrinters.
        If clean.Count = 0 Then
            d.Kind = DecisionKind.NoPrinters
            d.Reason = If(all.Count = 0,
                          "لا توجد طابعات مثبّتة على هذا الجهاز.",
                          "الطابعات المثبّتة افتراضية فقط (PDF وما شابه) — لا طابعة إيصالات.")
            Return d
        End If
        Dim thermal As List(Of Candidate) = clean.Where(Function(c) c.IsThermalLikely).ToList()
        ' Exactly one match is required. With zero or several likely thermal printers the cashier
        ' must choose.
        If thermal.Count = 1 Then
            d.Kind = DecisionKind.AutoSelect
            d.Printer = thermal(0).Name
            d.Recommended = thermal(0).Name
            d.Reason = "طابعة إيصالات حرارية واحدة على الجهاز: «" & thermal(0).Name & "»."
            Return d
        End If
        d.Kind = DecisionKind.Ambiguous
        ' This can be empty when no printer is thermal, generic-text or the non-virtual default.
        ' The setup screen then has nothing preselected.
        d.Recommended = Recommend(all)
        d.Reason = If(thermal.Count > 1,
                      "أكثر من طابعة حرارية على الجهاز — اختر طابعة الكاشير.",
                      "لم تُعرف طابعة إيصالات حرارية بثقة — اختر طابعة الكاشير.")
        Return d
    End Function

    ''' <summary>
    ''' The suggestion pre-selected on the setup screen, in priority order:
    ''' a thermal printer that is also the OS default, then the first thermal,
    ''' then the first generic-text printer, then the OS default.
    ''' </summary>
    Private Shared Function Recommend(all As List(Of Candidate)) As String
        Dim clean As List(Of Candidate) = all.Where(Function(c) Not c.IsVirtual).ToList()
        ' Virtual printers are dropped first, so even a virtual Windows default is never
        ' recommended.
        Dim pick As Candidate = clean.FirstOrDefault(Function(c) c.IsThermalLikely AndAlso c.IsDefault)
        If pick Is Nothing Then pick = clean.FirstOrDefault(Function(c) c.IsThermalLikely)
        If pick Is Nothing Then pick = clean.FirstOrDefault(Function(c) c.IsGenericText)
        If pick Is Nothing Then pick = clean.FirstOrDefault(Function(c) c.IsDefault)
        Return If(pick Is Nothing, String.Empty, pick.Name)
    End Function

    ''' <summary>Lists every installed printer, classified, with the Windows
    ''' default marked.  Best-effort; never throws.</summary>
    Public Shared Function Inspect() As List(Of Candidate)
        Dim result As New List(Of Candidate)
        Dim nominalDefault As String = String.Empty
        Try
            ' A new PrinterSettings starts on the Windows default printer. If that fails, the name
            ' stays empty and no candidate is marked default.
            nominalDefault = New PrinterSettings().PrinterName
        Catch ex As Exception
        End Try
        Dim installed As New List(Of String)()
        Try
            For Each n As String In PrinterSettings.InstalledPrinters
                installed.Add(n)
            Next
        Catch ex As Exception
            ' If the installed list cannot be read, an empty list comes back, and Decide reports
            ' NoPrinters.
            PublicFunctions.Log_Error("CashierPrinter", "Inspect", ex)
            Return result
        End Try
        For Each nm As String In installed
            Dim maxWidthMm As Integer = 0
            Dim reachable As Boolean = True
            Try
                Dim ps As New PrinterSettings With {.PrinterName = nm}
                ' An invalid queue keeps width 0 and is classified by its name alone.
                reachable = ps.IsValid
                If reachable Then
                    For Each sz As PaperSize In ps.PaperSizes
                        ' PaperSize dimensions are in hundredths of an inch, so multiplying by
                        ' 0.254 gives millimetres. The shorter side of each size is its paper
                        ' width: an 80 mm roll declared as 315 x 3276 gives 80, and A4 (827 x
                        ' 1169) gives 210.
                        Dim widthMm As Integer = CInt(Math.Min(sz.Width, sz.Height) * 0.254)
                        ' Custom sizes are let through even with a zero width. A zero never raises
                        ' the maximum, so 0 still means unknown.
                        If sz.Kind = PaperKind.Custom OrElse widthMm > 0 Then
                            ' The result is the widest of these widths across all declared sizes.
                            ' A driver that also lists A4 or Letter therefore ends above 85 mm and
                            ' is not counted as thermal by width.
                            maxWidthMm = Math.Max(maxWidthMm, widthMm)
                        End If
                    Next
                End If
            Catch ex As Exception
                reachable = False
            End Try
            ' The default is matched case-insensitively against the name that PrinterSettings
            ' reported.
            Dim cand As Candidate = Classify(nm, String.Equals(nm, nominalDefault, StringComparison.OrdinalIgnoreCase), maxWidthMm)
            cand.Reachable = reachable
            result.Add(cand)
        Next
        Return result
    End Function

    ' ════════════════════════════════════════════════════════════════════════
    '  The per-device settings file
    '
    '  Stored only in cashier-printer.txt in the station data folder: this is
    '  a property of the register, not of the company.  Plain "Key=Value",
    '  UTF-8 with BOM, one line per item.
    ' ════════════════════════════════════════════════════════════════════════

    ''' <summary>This device's cashier-printer settings.</summary>
    Public NotInheritable Class Settings
        Public Property PrinterName As String = String.Empty
        ''' <summary>0 = auto; otherwise the paper width in mm.</summary>
        Public Property PaperWidthMm As Integer = 0
        ''' <summary>0 = follow the database <c>Copies</c>; 1-5 overrides it on
        ''' this device only.</summary>
        Public Property Copies As Integer = 0
        Public Property OpenDrawer As Boolean = False
        Public Property CutPaper As Boolean = False
        ''' <summary>The printer is confirmed to understand ESC/POS commands;
        ''' <see cref="CutPaper"/> and <see cref="OpenDrawer"/> take effect on
        ''' the configured printer only when this is true.</summary>
        Public Property EscPosConfirmed As Boolean = False
        ''' <summary>True when the cashier chose to skip the setup; the startup
        ''' check then stays quiet while no printer is configured.</summary>
        Public Property Skipped As Boolean = False
        Public Property SetBy As String = String.Empty
        Public Property SetAt As String = String.Empty

        ''' <summary>A named printer has been chosen for this device.</summary>
        Public ReadOnly Property IsConfigured As Boolean
            Get
                ' A name made only of spaces counts as not configured.
                Return Me.PrinterName.Trim().Length > 0
            End Get
        End Property
    End Class

    Private Shared ReadOnly Property FilePath As String
        Get
            Return Path.Combine(StationFiles.DataFolder, "cashier-printer.txt")
        End Get
    End Property

    ''' <summary>Reads the per-device file.  A missing or unreadable file means
    ''' "not configured" — failures return defaults instead of throwing.</summary>
    Public Shared Function Load() As Settings
        Dim s As New Settings()
        Try
            ' No file means defaults: nothing configured and not skipped.
            If Not File.Exists(FilePath) Then Return s
            For Each raw As String In File.ReadAllLines(FilePath, System.Text.Encoding.UTF8)
                Dim line As String = raw
                ' The line is split at the first "=", so a value may itself contain "=".
                Dim eq As Integer = line.IndexOf("="c)
                ' Lines with no "=", or with one at the very start, are skipped. That includes the
                ' "#" header line written by Save.
                If eq <= 0 Then Continue For
                Dim key As String = line.Substring(0, eq).Trim()
                Dim value As String = line.Substring(eq + 1).Trim()
                ' Unknown keys are ignored. If a key repeats, the last line wins.
                Select Case key
                    Case "PrinterName" : s.PrinterName = value
                    ' A value that fails to parse leaves the setting at 0, which means auto or
                    ' follow the database.
                    Case "PaperWidthMm" : Integer.TryParse(value, s.PaperWidthMm)
                    Case "Copies" : Integer.TryParse(value, s.Copies)
                    ' Only the exact text "1" is true; any other value reads as false.
                    Case "OpenDrawer" : s.OpenDrawer = (value = "1")
                    Case "CutPaper" : s.CutPaper = (value = "1")
                    Case "EscPosConfirmed" : s.EscPosConfirmed = (value = "1")
                    Case "Skipped" : s.Skipped = (value = "1")
                    Case "SetBy" : s.SetBy = value
                    Case "SetAt" : s.SetAt = value
                End Select
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error("CashierPrinter", "Load", ex)
        End Try
        ' Hand-edited or corrupt copy counts fall back to the database value.
        If s.Copies < 0 OrElse s.Copies > 5 Then s.Copies = 0
        Return s
    End Function

    ''' <summary>Writes the settings through a temp file and a replace, so a
    ''' failed write leaves the previous file untouched.  Logs any failure and
    ''' returns False.</summary>
    Public Shared Function Save(s As Settings, changedBy As String) As Boolean
        Try
            Directory.CreateDirectory(StationFiles.DataFolder)
            ' This stamps SetBy and SetAt on the caller's Settings object as well as in the file.
            s.SetBy = If(changedBy, String.Empty)
            s.SetAt = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
            Dim sb As New StringBuilder()
            sb.AppendLine("# طابعة الكاشير لهذا الجهاز — Deep POS. يُعدَّل من إعدادات النظام ← خيارات عامة ← طابعة الكاشير.")
            ' CR and LF are removed so the name stays on one line and cannot add extra Key=Value
            ' lines.
            sb.AppendLine("PrinterName=" & s.PrinterName.Replace(ControlChars.Cr, "").Replace(ControlChars.Lf, ""))
            sb.AppendLine("PaperWidthMm=" & CStr(s.PaperWidthMm))
            sb.AppendLine("Copies=" & CStr(s.Copies))
            sb.AppendLine("OpenDrawer=" & If(s.OpenDrawer, "1", "0"))
            sb.AppendLine("CutPaper=" & If(s.CutPaper, "1", "0"))
            sb.AppendLine("EscPosConfirmed=" & If(s.EscPosConfirmed, "1", "0"))
            sb.AppendLine("Skipped=" & If(s.Skipped, "1", "0"))
            sb.AppendLine("SetBy=" & s.SetBy)
            sb.AppendLine("SetAt=" & s.SetAt)
            ' The temp file sits next to the target so that Replace or Move stays within the same
            ' folder.
            Dim tmp As String = FilePath & ".tmp"
            File.WriteAllText(tmp, sb.ToString(), New System.Text.UTF8Encoding(True))
            If File.Exists(FilePath) Then
                ' File.Replace needs an existing target, and no backup copy is kept. On first save
                ' the temp file is simply moved into place.
                File.Replace(tmp, FilePath, Nothing)
            Else
                File.Move(tmp, FilePath)
            End If
            ' A successful save is also written to the log, recording who changed what.
            PublicFunctions.Log_Error("CashierPrinter", "Saved", "printer=" & s.PrinterName &
                      " copies=" & CStr(s.Copies) & " drawer=" & CStr(s.OpenDrawer) &
                      " cut=" & CStr(s.CutPaper) & " skipped=" & CStr(s.Skipped) & " by=" & s.SetBy)
            Return True
        Catch ex As Exception
            PublicFunctions.Log_Error("CashierPrinter", "Save", ex)
            Return False
        End Try
    End Function

    ' ════════════════════════════════════════════════════════════════════════
    '  The effective values — fall back whenever unsure
    '
    '  Printing callers pass their database value through these; with no
    '  device setting the database value comes back unchanged.
    ' ════════════════════════════════════════════════════════════════════════

    ''' <summary>The printer to send to: the per-device choice when one is
    ''' configured and still installed; otherwise the database value.
    ''' Never throws.</summary>
    Public Shared Function Effective(databaseName As Object) As Object
        ' The file and the installed list are read again on every call. A change therefore applies
        ' to the next print without a restart.
        Try
            Dim s As Settings = Load()
            If s.IsConfigured AndAlso IsInstalled(s.PrinterName) Then
                Return s.PrinterName
            End If
        Catch ex As Exception
        End Try
        ' Any failure, no configuration, or a printer that has gone returns the caller's value
        ' unchanged, whatever its type.
        Return databaseName
    End Function

    ''' <summary>As <see cref="Effective"/> for copies: the per-device count
    ''' (1-5) when set, the database <c>Copies</c> otherwise.</summary>
    Public Shared Function EffectiveCopies(databaseCopies As Object) As Object
        Try
            Dim s As Settings = Load()
            ' Copies of 0 means "follow the database". A count is only used while a printer is
            ' configured.
            If s.IsConfigured AndAlso s.Copies > 0 Then Return s.Copies
        Catch ex As Exception
        End Try
        Return databaseCopies
    End Function

    ''' <summary>True only when the named queue is in
    ''' <see cref="PrinterSettings.InstalledPrinters"/> right now.</summary>
    Public Shared Function IsInstalled(printerName As String) As Boolean
        ' A blank name is never reported as installed.
        If String.IsNullOrWhiteSpace(printerName) Then Return False
        Try
            For Each p As String In PrinterSettings.InstalledPrinters
                ' The same trimmed, case-insensitive match as Decide, so both agree on whether a
                ' name exists.
                If String.Equals(p.Trim(), printerName.Trim(), StringComparison.OrdinalIgnoreCase) Then Return True
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>Sends the paper-cut command after a receipt, only when the
    ''' receipt went to the configured printer and cutting is enabled and
    ''' confirmed.  Never throws.</summary>
    Public Shared Sub AfterReceipt(printedOn As String)
        Try
            Dim s As Settings = Load()
            ' All three must hold: a configured printer, ESC/POS confirmed, and cutting enabled.
            If Not (s.IsConfigured AndAlso s.EscPosConfirmed) OrElse Not s.CutPaper Then Return
            ' Concatenating "" turns a Nothing name into an empty string. A receipt printed
            ' anywhere else gets no cut command.
            If Not String.Equals((printedOn & "").Trim(), s.PrinterName.Trim(), StringComparison.OrdinalIgnoreCase) Then Return
            ' ESC/POS cut: GS V B 0.
            mdlprint.RawPrinter.PrintRaw(s.PrinterName, ChrW(&H1D) & "VB" & ChrW(0))
        Catch ex As Exception
            PublicFunctions.Log_Error("CashierPrinter", "AfterReceipt", ex)
        End Try
    End Sub

    ''' <summary>True when the cash drawer should be opened after a receipt
    ''' printed to <paramref name="printerName"/>.  For the configured printer
    ''' this follows its OpenDrawer / EscPosConfirmed settings; any other
    ''' printer opens it unless it is a virtual printer.</summary>
    Public Shared Function ShouldOpenDrawer(printerName As String) As Boolean
        ' No printer name means no drawer kick.
        If String.IsNullOrWhiteSpace(printerName) Then Return False
        Try
            Dim s As Settings = Load()
            If s.IsConfigured AndAlso String.Equals(s.PrinterName.Trim(), printerName.Trim(), StringComparison.OrdinalIgnoreCase) Then
                ' For the configured printer, OpenDrawer alone is not enough; ESC/POS must also be
                ' confirmed.
                Return s.EscPosConfirmed AndAlso s.OpenDrawer
            End If
            ' Not the configured printer: never a drawer kick for a virtual printer.
            Return Not Classify(printerName, False, 0).IsVirtual
        Catch ex As Exception
            ' On any failure the drawer stays shut.
            Return False
        End Try
    End Function

    ' ════════════════════════════════════════════════════════════════════════
    '  The test page
    ' ════════════════════════════════════════════════════════════════════════

    ''' <summary>Prints a test page to the named queue.
    ''' Returns "" on success, the error text otherwise.</summary>
    Public Shared Function PrintTestPage(printerName As String, paperWidthMm As Integer) As String
        Try
            Using pd As New PrintDocument()
                pd.PrinterSettings.PrinterName = printerName
                ' An unknown queue returns a readable message here instead of an exception from
                ' Print.
                If Not pd.PrinterSettings.IsValid Then
                    Return "الطابعة غير متاحة: " & printerName
                End If
                pd.DocumentName = "Deep POS — صفحة اختبار"
                AddHandler pd.PrintPage, Sub(sender, e)
                    ' Graphics units are 1/100 inch; 25.4 mm per inch.
                    Dim w As Single = If(paperWidthMm > 0, CSng(paperWidthMm) / 25.4F * 100.0F - 10.0F, e.MarginBounds.Width)
                    ' Right-to-left, centred layout so the Arabic lines read correctly.
                    Dim fmt As New StringFormat(StringFormatFlags.DirectionRightToLeft) With {.Alignment = StringAlignment.Center}
                    ' The fonts are created and disposed for each page.
                    Using small As New Font("Tahoma", 9.0F), bold As New Font("Tahoma", 11.0F, FontStyle.Bold)
                        Dim y As Single = 10.0F
                        e.Graphics.DrawString("Deep POS", bold, Brushes.Black, New RectangleF(0, y, w, 22), fmt) : y += 24
                        e.Graphics.DrawString("صفحة اختبار طابعة الكاشير", small, Brushes.Black, New RectangleF(0, y, w, 18), fmt) : y += 20
                        e.Graphics.DrawString(printerName, small, Brushes.Black, New RectangleF(0, y, w, 18), fmt) : y += 20
                        e.Graphics.DrawString(Date.Now.ToString("yyyy-MM-dd HH:mm"), small, Brushes.Black, New RectangleF(0, y, w, 18), fmt) : y += 20
                        e.Graphics.DrawString("ابجد هوز ١٢٣٤٥٦٧٨٩٠ 1234567890", small, Brushes.Black, New RectangleF(0, y, w, 18), fmt)
                    End Using
                End Sub
                ' The page is printed synchronously, so a spooler error lands in the Catch and is
                ' returned as text.
                pd.Print()
            End Using
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ' ════════════════════════════════════════════════════════════════════════
    '  The startup check
    '
    '    * saved printer present            → nothing happens
    '    * one likely thermal printer        → saved automatically, one toast
    '    * no usable printer                 → one warning toast
    '    * saved printer missing             → question, then the setup screen
    '    * several / no recognised thermal   → the setup screen
    '  A device whose cashier skipped the setup is left alone.
    ' ════════════════════════════════════════════════════════════════════════

    ''' <summary>Runs the startup check for this device.  Never throws.</summary>
    Public Shared Sub CheckOnStartup(owner As Form)
        Try
            Dim s As Settings = Load()
            ' Skipping only silences the check while no printer is set. A configured device whose
            ' printer vanished is still checked.
            If Not s.IsConfigured AndAlso s.Skipped Then Return
            Dim d As Decision = Decide(Inspect(), s.PrinterName)
            Select Case d.Kind
                Case DecisionKind.UseSaved
                    Return
                Case DecisionKind.AutoSelect
                    s.PrinterName = d.Printer
                    ' Clearing Skipped keeps a later removal of the printer from being silently
                    ' ignored.
                    s.Skipped = False
                    ' The toast appears only if the save worked. After a failed save, the next
                    ' startup detects the printer again.
                    If Save(s, "auto:" & AppSession.UserName) Then Toast.Success(owner, "طابعة الكاشير: «" & d.Printer & "» (اكتُشفت تلقائياً). لتغييرها: إعدادات النظام ← خيارات عامة ← طابعة الكاشير.")
                Case DecisionKind.NoPrinters
                    Toast.Warn(owner, d.Reason & " البيع يعمل بلا طباعة؛ ثبّت الطابعة ثم اضبطها من إعدادات النظام ← خيارات عامة ← طابعة الكاشير.")
                Case DecisionKind.SavedMissing
                    ' Answering No leaves printing on the database or Windows default, and the
                    ' same question comes back at the next startup.
                    If MessageBox.Show(owner, d.Reason & vbCrLf & vbCrLf & "حتى تُضبط، تُطبع الإيصالات على طابعة النقطة في الإعدادات أو طابعة ويندوز الافتراضية." & vbCrLf & "اختيار طابعة الكاشير الآن؟", "طابعة الكاشير", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then ShowSetup(owner, d)
                Case DecisionKind.Ambiguous
                    ShowSetup(owner, d)
            End Select
        Catch ex As Exception
            PublicFunctions.Log_Error("CashierPrinter", "CheckOnStartup", ex)
        End Try
    End Sub

    ''' <summary>Shows the cashier-printer setup screen, for the given decision
    ''' or for a fresh one.</summary>
    Public Shared Sub ShowSetup(owner As Form, Optional d As Decision = Nothing)
        ' Without a decision, a fresh one is built from the printers installed now and the saved
        ' name.
        Using dlg As New Frm_CashierPrinterSetup(If(d, Decide(Inspect(), Load().PrinterName)))
            dlg.ShowDialog(owner)
        End Using
    End Sub

End Class
