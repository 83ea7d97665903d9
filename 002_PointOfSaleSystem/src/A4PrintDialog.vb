' Lets the user pick a printer for an A4Report and then preview it, print it or export it to PDF.
' ShowFor checks the report with Ready and opens the dialog modally. The constructor builds the
' layout and then calls SelectSavedPrinter, which loads the saved printer for the current point
' and report key. The preview and print buttons go through Run, which first calls Remember and
' then builds an A4Document on the selected printer for the chosen action. The PDF button uses the
' shared ExportPdf instead, which always prints on PdfPrinter and ignores both the combo and the
' remember option.
Imports System.Drawing.Printing
Imports System.IO
''' <summary>
''' A small print dialog with a printer combo box, a "remember my choice" checkbox with a
''' scope choice, and print, preview, PDF and cancel actions. It remembers the printer per
''' <c>(point, report)</c> and offers a one-click PDF on the machine's Microsoft PDF
''' printer.
''' </summary>
Public Class A4PrintDialog
    Inherits Form

    'Windows' own PDF printer.
    Private Const PdfPrinter As String = "Microsoft Print to PDF"

    ''' <summary>
    ''' Fixed for the dialog's lifetime. Its Key is used to save and load the printer, and its Title
    ''' and RowCount feed the captions.
    ''' </summary>
    Private ReadOnly _report As A4Report
    ''' <summary>
    ''' Filled once in the constructor from the installed printers. SelectSavedPrinter and Run both
    ''' rely on its items being exact printer names.
    ''' </summary>
    Private ReadOnly _printers As New ComboBox()
    Private ReadOnly _remember As New CheckBox()
    ''' <summary>
    ''' Both radio buttons sit in the same flow panel, so they form one group. Remember saves under
    ''' "*" when _forAll is checked and under the report key otherwise.
    ''' </summary>
    Private ReadOnly _forAll As New RadioButton()
    Private ReadOnly _forThis As New RadioButton()
    ''' <summary>
    ''' Starts with the row count and orientation. SelectSavedPrinter appends a note about the saved
    ''' printer.
    ''' </summary>
    Private ReadOnly _info As New Label()

    Private Sub New(report As A4Report)
        _report = report
        Text = UiText.T("طباعة: ") & report.Title
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(560, 230)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        RightToLeft = RightToLeft.Yes
        RightToLeftLayout = True

        Dim body As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .Padding = New Padding(14), .ColumnCount = 1}
        _info.AutoSize = True
        _info.ForeColor = ModernTheme.TextSecondary
        ' The "#,0" format adds group separators, so 1234 rows show as "1,234" under an English
        ' culture.
        _info.Text = report.RowCount.ToString("#,0") & UiText.T(" سطر  ·  A4 ") & If(report.Landscape, UiText.T("أفقي"), UiText.T("عمودي"))

        ' DropDownList allows only listed entries, so SelectedItem is either an installed printer
        ' name or Nothing.
        _printers.DropDownStyle = ComboBoxStyle.DropDownList
        _printers.Width = 520
        For Each printer As String In PrinterSettings.InstalledPrinters
            _printers.Items.Add(printer)
        Next

        'The remember checkbox with a scope choice.
        _remember.Text = UiText.T("تذكّر هذه الطابعة على هذا الجهاز:")
        _remember.AutoSize = True
        _forThis.Text = UiText.T("لهذا التقرير")
        _forThis.AutoSize = True
        ' "This report" is the default scope. SelectSavedPrinter switches to _forAll when the
        ' saved setting has scope "ALL".
        _forThis.Checked = True
        _forAll.Text = UiText.T("لكل التقارير")
        _forAll.AutoSize = True
        Dim scope As New FlowLayoutPanel() With {.AutoSize = True, .WrapContents = False}
        scope.Controls.AddRange(New Control() {_remember, _forThis, _forAll})

        'Action buttons.
        Dim bPrint As New Button() With {.Text = UiText.T("طباعة"), .Size = New Size(110, 34), .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Accent, .ForeColor = Color.White}
        bPrint.FlatAppearance.BorderSize = 0
        Dim bPreview As New Button() With {.Text = UiText.T("معاينة"), .Size = New Size(110, 34), .FlatStyle = FlatStyle.Flat}
        Dim bPdf As New Button() With {.Text = UiText.T("تصدير PDF"), .Size = New Size(110, 34), .FlatStyle = FlatStyle.Flat}
        ' Its DialogResult closes the modal dialog on its own, with no click handler.
        Dim bCancel As New Button() With {.Text = UiText.T("إلغاء"), .Size = New Size(90, 34), .FlatStyle = FlatStyle.Flat, .DialogResult = DialogResult.Cancel}
        AddHandler bPreview.Click, Sub() PreviewNow()
        AddHandler bPrint.Click, Sub() PrintNow()
        AddHandler bPdf.Click, Sub() ToPdf()

        Dim actions As New FlowLayoutPanel() With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0, 12, 0, 0)}
        actions.Controls.AddRange(New Control() {bPrint, bPreview, bPdf, bCancel})
        ' Enter triggers print and Esc triggers cancel.
        AcceptButton = bPrint
        CancelButton = bCancel

        body.Controls.Add(_info)
        body.Controls.Add(New Label() With {.Text = UiText.T("الطابعة:"), .AutoSize = True, .Margin = New Padding(0, 8, 0, 2)})
        body.Controls.Add(_printers)
        body.Controls.Add(scope)
        body.Controls.Add(actions)
        Controls.Add(body)

        ' Must run last, because it searches the filled combo and appends to _info.Text.
        SelectSavedPrinter()
    End Sub

    ''' <summary>Opens this dialog for a report - the one entry point every report form
    ''' calls from its "Print" button.</summary>
    Public Shared Sub ShowFor(owner As IWin32Window, report As A4Report)
        ' A null or empty report never gets a dialog built.
        If Not Ready(owner, report) Then Return
        Using dialog As New A4PrintDialog(report)
            dialog.ShowDialog(owner)
        End Using
    End Sub

    'Keys printer settings per point of sale: the session's point when it is a valid
    'number, otherwise point 1.
    Friend Shared Function CurrentPoint() As Integer
        Dim point As Integer
        ' A PointNo of "3" gives 3. Values such as "0", "-2" or "abc" all fall back to point 1.
        If Integer.TryParse(AppSession.PointNo, point) AndAlso point > 0 Then Return point
        Return 1
    End Function

    Private Sub SelectSavedPrinter()
        Dim printer As String = Nothing
        Dim scope As String = Nothing
        Try
            ' scope is passed in for PrinterFor to fill. A failure is only logged, so printer
            ' stays Nothing and the system default printer is used.
            printer = New DA_POS.DA_Accounting().PrinterFor(CurrentPoint(), _report.Key, scope)
        Catch ex As Exception
            PublicFunctions.Log_Error(Name, "PrinterFor", ex)
        End Try

        ' A new PrinterSettings reports the system default printer, which is used when nothing is
        ' saved.
        Dim chosen As String = If(printer, New PrinterSettings().PrinterName)
        ' IndexOf returns -1 when the name is not among the installed printers.
        Dim index As Integer = _printers.Items.IndexOf(chosen)

        'A saved printer missing from this machine: say that the saved choice is gone and
        'fall back to the default printer.
        If index < 0 AndAlso printer IsNot Nothing Then
            _info.Text &= UiText.T("  ·  الطابعة المحفوظة «") & printer & UiText.T("» غير موجودة على هذا الجهاز")
            ' This can still be -1 if the default printer is also not listed. The check below
            ' handles that case.
            index = _printers.Items.IndexOf(New PrinterSettings().PrinterName)
        ElseIf printer IsNot Nothing Then
            ' Setting the radio buttons to the loaded scope means a new save keeps the same scope
            ' unless the user changes it.
            _info.Text &= If(scope = "ALL", UiText.T("  ·  الطابعة المحفوظة لكل التقارير"), UiText.T("  ·  الطابعة المحفوظة لهذا التقرير"))
            _forAll.Checked = (scope = "ALL")
            _forThis.Checked = (scope <> "ALL")
        End If

        ' With no installed printers nothing is selected, and Run then shows the "no printer"
        ' message.
        If index >= 0 Then
            _printers.SelectedIndex = index
        ElseIf _printers.Items.Count > 0 Then
            _printers.SelectedIndex = 0
        End If
    End Sub

    Private Sub Remember()
        ' Nothing ever ticks this checkbox in code, so saving happens only when the user ticks it
        ' in this session.
        If Not _remember.Checked OrElse _printers.SelectedItem Is Nothing Then Return
        Try
            ' "*" stores the printer for all reports. Otherwise it is stored for this report's
            ' key, and the user ID is saved with it.
            Call New DA_POS.DA_Accounting().SavePrinter(CurrentPoint(), If(_forAll.Checked, "*", _report.Key), Convert.ToString(_printers.SelectedItem), AppSession.UserID)
        Catch ex As Exception
            ' A failed save is reported but not rethrown, so Run goes on to preview or print.
            PublicFunctions.Log_Error(Name, "SavePrinter", ex)
            'Tell the user the choice was not saved.
            MessageBox.Show(Me, UiText.T("تعذّر حفظ الطابعة:") & vbCrLf & ex.Message, Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>Builds the document - chosen printer, filled - and hands it to the
    ''' action.</summary>
    Private Sub Run(action As Action(Of A4Document))
        If _printers.SelectedItem Is Nothing Then
            MessageBox.Show(Me, UiText.T("لا طابعة مركّبة على هذا الجهاز."), Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' The choice is saved before the document is used, so it is kept even if printing then
        ' fails.
        Remember()
        ' Using disposes the document once the action returns, whether it succeeded or threw.
        Using doc As New A4Document(_report)
            doc.PrinterSettings.PrinterName = Convert.ToString(_printers.SelectedItem)
            doc.ApplyPaper()
            Try
                ' The wait cursor is set inside the Try, so Finally always restores it.
                Cursor = Cursors.WaitCursor
                action(doc)
            Catch ex As Exception
                PublicFunctions.Log_Error("A4PrintDialog", _report.Key, ex)
                MessageBox.Show(Me, UiText.T("تعذّرت الطباعة:") & vbCrLf & ex.Message, Text,
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Finally
                Cursor = Cursors.Default
            End Try
        End Using
    End Sub

    Private Shared Function Ready(owner As IWin32Window, report As A4Report) As Boolean
        If report Is Nothing Then Return False
        ' Both ShowFor and ExportPdf use this check, so an empty report shows this message and
        ' stops before any dialog or file is created.
        If report.RowCount = 0 Then
            MessageBox.Show(owner, UiText.T("لا أسطر للطباعة. اعرض التقرير أولاً أو وسّع الفترة."),
                            report.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Return True
    End Function

    'Shared entry points for callers that already hold a built document.
    Public Shared Sub Preview(owner As IWin32Window, doc As A4Document)
        ' The document stays the caller's to dispose. Run's Using block does that after the
        ' preview closes.
        Using dialog As New PrintPreviewDialog() With {.Document = doc, .WindowState = FormWindowState.Maximized, .UseAntiAlias = True}
            dialog.ShowDialog(owner)
        End Using
    End Sub

    ''' <summary>Renders the report to a PDF file on the Microsoft PDF printer. With no
    ''' <paramref name="path"/> it asks where to save; it checks first that the printer
    ''' exists.</summary>
    Public Shared Function ExportPdf(owner As IWin32Window, report As A4Report, Optional path As String = Nothing) As Boolean
        If Not Ready(owner, report) Then Return False
        ' InstalledPrinters is a non-generic collection, so Cast is needed before Contains. The
        ' match is an exact name comparison.
        If Not PrinterSettings.InstalledPrinters.Cast(Of String)().Contains(PdfPrinter) Then
            'The machine has no PDF printer installed - say plainly how to get one.
            MessageBox.Show(owner,
                            UiText.T("طابعة «") & PdfPrinter & UiText.T("» غير مركّبة على هذا الجهاز.") & vbCrLf &
                            UiText.T("فعّلها من «ميزات Windows» أو اطبع على طابعة PDF أخرى من «طباعة…»."),
                            report.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        If path Is Nothing Then
            ' The suggested name is the safe title plus the date and ".pdf". For example, "Sales
            ' Report" becomes "Sales_Report_" followed by eight date digits and ".pdf".
            Using dialog As New SaveFileDialog() With {.Filter = "ملف PDF|*.pdf",
                                                       .FileName = SafeName(report.Title) & "_" & Date.Today.ToString("yyyyMMdd") & ".pdf"}
                ' Cancelling the save dialog returns False quietly, with no message.
                If dialog.ShowDialog(owner) <> DialogResult.OK Then Return False
                path = dialog.FileName
            End Using
        End If
        Try
            ' An existing file is removed first. If the file is locked, the delete throws into the
            ' Catch below and the export is reported as failed.
            If File.Exists(path) Then File.Delete(path)
            Using doc As New A4Document(report)
                doc.PrinterSettings.PrinterName = PdfPrinter
                ' With PrintToFile and PrintFileName set, the output is written to the chosen
                ' path.
                doc.PrinterSettings.PrintToFile = True
                doc.PrinterSettings.PrintFileName = path
                doc.ApplyPaper()
                ' StandardPrintController prints without the default "printing page" progress
                ' window.
                doc.PrintController = New StandardPrintController()
                doc.Print()
            End Using
            ' Only the file name is shown, not the full path.
            Notify(owner, UiText.T("حُفظ الملفّ: ") & System.IO.Path.GetFileName(path))
            Return True
        Catch ex As Exception
            PublicFunctions.Log_Error("A4PrintDialog", "ExportPdf", ex)
            MessageBox.Show(owner, UiText.T("تعذّر التصدير:") & vbCrLf & ex.Message, report.Title,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    ''' <summary>A short, non-blocking confirmation - never a dialog demanding a click.</summary>
    Private Shared Sub Notify(owner As IWin32Window, message As String)
        Dim host = TryCast(owner, Form)
        ' With an owner that is not a Form, or one already disposed, no confirmation appears at
        ' all.
        If host IsNot Nothing AndAlso Not host.IsDisposed Then Toast.Success(host, message)
    End Sub

    Private Shared Function SafeName(text As String) As String
        Dim bad = Path.GetInvalidFileNameChars()
        ' Invalid file-name characters and spaces both become underscores, so "A/B Report" becomes
        ' "A_B_Report".
        Return New String(text.Select(Function(ch) If(bad.Contains(ch) OrElse ch = " "c, "_"c, ch)).ToArray())
    End Function

    Private Sub PreviewNow()
        ' Preview leaves DialogResult unset, so the dialog stays open and the user can still
        ' print.
        Run(Sub(doc As A4Document) Preview(Me, doc))
    End Sub

    Private Sub PrintNow()
        Run(Sub(doc As A4Document)
                doc.Print()
                ' Owner may be Nothing, in which case Notify shows nothing. DialogResult is set
                ' only after Print returns without an error, so a failure caught by Run keeps the
                ' dialog open.
                Notify(Owner, UiText.T("أُرسل «") & _report.Title & UiText.T("» إلى ") & doc.PrinterSettings.PrinterName)
                DialogResult = DialogResult.OK
            End Sub)
    End Sub

    Private Sub ToPdf()
        ' Passing the owner form lets the toast appear on it, with the dialog itself as the
        ' fallback. This path skips Remember, and the dialog closes only when the export succeeds.
        If ExportPdf(If(Owner, Me), _report) Then DialogResult = DialogResult.OK
    End Sub
End Class
