' Lets the user pick which installed printer this machine uses for receipts, along with paper
' width, copy count and ESC/POS options, and stores the choice through CashierPrinter.Save. The
' constructor builds the layout and then calls Fill, which loads the stored settings and lists
' candidates from the passed decision or from a fresh CashierPrinter.Inspect. The Save and
' default-printer buttons both go through SaveSelection, which closes the dialog with OK only when
' saving succeeds. Later, also reached by Escape, marks an unconfigured setup as skipped and
' closes with Cancel. SyncEscPos keeps the drawer and cut boxes tied to the ESC/POS box.
Partial Class Frm_CashierPrinterSetup

    ''' <summary>
    ''' May be Nothing, in which case Fill falls back to Inspect with no recommended printer, and
    ''' the info text shows only the per-machine note.
    ''' </summary>
    Private ReadOnly _decision As CashierPrinter.Decision

    Public Sub New(decision As CashierPrinter.Decision)
        _decision = decision
        Text = UiText.T("طابعة الكاشير لهذا الجهاز")
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(720, 520)
        BackColor = ModernTheme.Canvas
        RightToLeft = Windows.Forms.RightToLeft.Yes
        RightToLeftLayout = True
        Font = ModernTheme.BodyFont

        _info.Dock = DockStyle.Top
        _info.Height = 58
        _info.Padding = New Padding(14, 10, 14, 0)
        _info.BackColor = ModernTheme.Surface
        _info.ForeColor = ModernTheme.TextPrimary
        _info.Text = If(decision IsNot Nothing AndAlso decision.Reason.Length > 0, decision.Reason & vbCrLf, "") &
                    UiText.T("الإعداد لهذا الجهاز وحده — لا يغيّر طابعات الأجهزة الأخرى ولا إعدادات الشركة.")

        _list.Dock = DockStyle.Fill
        _list.View = View.Details
        _list.FullRowSelect = True
        _list.HideSelection = False
        _list.MultiSelect = False
        _list.RightToLeftLayout = True
        _list.Columns.Add("الطابعة", 300)
        _list.Columns.Add("النوع", 220)
        _list.Columns.Add("ملاحظة", 150)

        Dim options As New TableLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 150, .ColumnCount = 4, .RowCount = 3,
                                                  .Padding = New Padding(14, 8, 14, 0), .BackColor = ModernTheme.Surface}
        _paper.DropDownStyle = ComboBoxStyle.DropDownList
        _paper.Items.AddRange(New Object() {"كما في تصميم الإيصال", "58 ملم", "80 ملم"})
        _paper.Width = 170
        ' A value of 0 is stored unchanged; the label tells the user that it means the point's own
        ' setting applies.
        _copies.Minimum = 0
        _copies.Maximum = 5
        _copies.Width = 70
        _escpos.AutoSize = True
        _escpos.Text = UiText.T("الطابعة حرارية وتقبل أوامر ESC/POS (درج النقود والقصّ)")
        _drawer.AutoSize = True
        _drawer.Text = UiText.T("فتح درج النقود بعد طباعة الإيصال")
        _cut.AutoSize = True
        _cut.Text = UiText.T("قصّ الورق بعد الإيصال")
        ' Wired before Fill sets the box, but Fill still calls SyncEscPos itself, because no event
        ' fires when the stored value is False and the box is already unchecked.
        AddHandler _escpos.CheckedChanged, Sub() SyncEscPos()
        options.Controls.Add(New Label() With {.Text = UiText.T("عرض الورق (لصفحة الاختبار)"), .AutoSize = True,
                                               .Margin = New Padding(0, 6, 6, 0)}, 0, 0)
        options.Controls.Add(_paper, 1, 0)
        options.Controls.Add(New Label() With {.Text = UiText.T("عدد النسخ (0 = كإعداد النقطة)"), .AutoSize = True,
                                               .Margin = New Padding(12, 6, 6, 0)}, 2, 0)
        options.Controls.Add(_copies, 3, 0)
        options.Controls.Add(_escpos, 0, 1)
        options.SetColumnSpan(_escpos, 4)
        options.Controls.Add(_drawer, 0, 2)
        options.SetColumnSpan(_drawer, 2)
        options.Controls.Add(_cut, 2, 2)
        options.SetColumnSpan(_cut, 2)

        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 52, .Padding = New Padding(14, 10, 14, 0),
                                                 .BackColor = ModernTheme.Surface}
        Dim save As New Button With {.Text = UiText.T("حفظ"), .Size = New Size(100, 30), .FlatStyle = FlatStyle.Flat,
                                     .BackColor = ModernTheme.Accent, .ForeColor = Color.White}
        save.FlatAppearance.BorderSize = 0
        Dim test As New Button With {.Text = UiText.T("صفحة اختبار"), .Size = New Size(110, 30), .FlatStyle = FlatStyle.Flat}
        Dim useDefault As New Button With {.Text = UiText.T("استخدم طابعة ويندوز الافتراضية"), .AutoSize = True, .Height = 30,
                                           .FlatStyle = FlatStyle.Flat}
        Dim laterButton As New Button With {.Text = UiText.T("لاحقاً"), .Size = New Size(90, 30), .FlatStyle = FlatStyle.Flat}
        AddHandler save.Click, Sub() SaveSelection(SelectedName())
        AddHandler test.Click, Sub() TestSelection()
        AddHandler useDefault.Click, Sub() SaveSelection(DefaultName())
        AddHandler laterButton.Click, Sub() Later()
        buttons.Controls.AddRange(New Control() {save, test, useDefault, laterButton})
        ' Escape therefore runs Later as well, so closing the dialog this way still records the
        ' skip.
        CancelButton = laterButton

        ' Docking runs from the last-added control backwards: _info takes the top, buttons the
        ' bottom, options sit above the buttons, and the Fill list gets whatever space is left.
        Controls.Add(_list)
        Controls.Add(options)
        Controls.Add(buttons)
        Controls.Add(_info)
        Fill()
    End Sub

    Private Sub Fill()
        Dim settings = CashierPrinter.Load()
        ' A saved printer is preselected only while it is still installed. If it has been removed,
        ' the decision's recommended printer is highlighted instead.
        Dim currentName = If(settings.IsConfigured AndAlso CashierPrinter.IsInstalled(settings.PrinterName),
                            settings.PrinterName,
                            If(_decision Is Nothing, "", _decision.Recommended))
        Dim candidates = If(_decision Is Nothing, CashierPrinter.Inspect(), _decision.Candidates)
        ' False sorts before True, so physical printers come before virtual ones, and within each
        ' group likely-thermal printers come first.
        For Each candidate In candidates.OrderBy(Function(c) c.IsVirtual).ThenByDescending(Function(c) c.IsThermalLikely)
            ' A printer that is both the default and unreachable gets both notes, joined by a dot
            ' separator.
            Dim note = If(candidate.IsDefault, UiText.T("افتراضية ويندوز"), "") &
                       If(Not candidate.Reachable, (If(candidate.IsDefault, " · ", "")) & UiText.T("غير متّصلة؟"), "")
            Dim item As New ListViewItem(New String() {
                candidate.Name, candidate.KindText, note}) With {.Tag = candidate}
            If candidate.IsVirtual Then item.ForeColor = ModernTheme.TextSecondary
            If candidate.IsThermalLikely Then item.Font = ModernTheme.BodyBoldFont
            ' Matching ignores case, and MultiSelect is off, so at most one row stays selected.
            If String.Equals(candidate.Name, currentName, StringComparison.OrdinalIgnoreCase) Then item.Selected = True
            _list.Items.Add(item)
        Next
        ' This placeholder row has no Tag, so SelectedName returns empty for it and saving asks
        ' the user to choose a printer.
        If _list.Items.Count = 0 Then _list.Items.Add(New ListViewItem(New String() {
            "لا توجد طابعات مثبّتة", "", ""}) With {.ForeColor = ModernTheme.TextSecondary})

        ' Width 58 maps to index 1 and 80 to index 2. Any other value, including 0, maps to index
        ' 0 ("as in the receipt design"). SaveSelection and TestSelection reverse this mapping.
        _paper.SelectedIndex = If(settings.PaperWidthMm = 58, 1, If(settings.PaperWidthMm = 80, 2, 0))
        ' Clamped because NumericUpDown rejects values outside 0..5; a stored 9 shows as 5, and -1
        ' shows as 0.
        _copies.Value = Math.Max(0, Math.Min(5, settings.Copies))
        _escpos.Checked = settings.EscPosConfirmed
        _drawer.Checked = settings.OpenDrawer
        _cut.Checked = settings.CutPaper
        SyncEscPos()
    End Sub

    Private Sub SyncEscPos()
        _drawer.Enabled = _escpos.Checked
        _cut.Enabled = _escpos.Checked
        ' Unchecking ESC/POS also clears drawer and cut, so neither option can be saved as on
        ' without ESC/POS.
        If Not _escpos.Checked Then
            _drawer.Checked = False
            _cut.Checked = False
        End If
    End Sub

    Private Function SelectedName() As String
        If _list.SelectedItems.Count = 0 Then Return String.Empty
        ' The Tag cast yields Nothing for the placeholder row, which becomes an empty name.
        Dim candidate = TryCast(_list.SelectedItems(0).Tag, CashierPrinter.Candidate)
        Return If(candidate Is Nothing, String.Empty, candidate.Name)
    End Function

    ''' <summary>
    ''' Reads the Windows default printer. Any exception gives an empty name, which SaveSelection
    ''' treats as no choice.
    ''' </summary>
    Private Shared Function DefaultName() As String
        Try
            Return New System.Drawing.Printing.PrinterSettings().PrinterName
        Catch
            Return String.Empty
        End Try
    End Function

    Private Sub SaveSelection(name As String)
        If String.IsNullOrWhiteSpace(name) Then
            MessageBox.Show(Me, UiText.T("اختر طابعة من القائمة."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' Finds the listed candidate by name to learn whether it is virtual. A default printer
        ' missing from the list yields Nothing, so it is saved without the warning.
        Dim candidate = _list.Items.Cast(Of ListViewItem)().Select(Function(i) TryCast(i.Tag, CashierPrinter.Candidate)).
            FirstOrDefault(Function(c) c IsNot Nothing AndAlso
                           String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
        ' A virtual printer is saved only if the user answers Yes; any other answer returns
        ' without saving.
        If candidate IsNot Nothing AndAlso candidate.IsVirtual AndAlso MessageBox.Show(Me, "«" & name & UiText.T("» طابعة افتراضية لا تُخرج ورقاً — كل إيصال سيفتح حوار حفظ ملف أمام الكاشير.") & vbCrLf & UiText.T("اعتمادها رغم ذلك؟"), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then Return

        ' Reloaded here so that stored fields this form does not edit keep their values.
        Dim settings = CashierPrinter.Load()
        settings.PrinterName = name
        settings.PaperWidthMm = If(_paper.SelectedIndex = 1, 58, If(_paper.SelectedIndex = 2, 80, 0))
        settings.Copies = CInt(_copies.Value)
        settings.EscPosConfirmed = _escpos.Checked
        settings.OpenDrawer = _drawer.Checked
        settings.CutPaper = _cut.Checked
        ' Clears any earlier choice of Later, now that a printer is set.
        settings.Skipped = False
        ' On failure the dialog stays open and shows a warning about folder permissions.
        If CashierPrinter.Save(settings, AppSession.UserName) Then
            ' The toast goes to Owner because this form closes straight after.
            Toast.Success(Owner, UiText.T("طابعة الكاشير لهذا الجهاز: «") & name & "»")
            DialogResult = DialogResult.OK
            Close()
        Else
            MessageBox.Show(Me, UiText.T("تعذّر حفظ الإعداد في C:\ProgramData\ZenviVo — تحقّق من صلاحيات المجلّد."), Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub TestSelection()
        Dim name = SelectedName()
        ' With no selection, or with the placeholder selected, nothing happens and no message is
        ' shown.
        If name.Length = 0 Then Return
        Dim failure As String
        Using New WaitCursorScope(Me)
            ' An empty return means the page was sent; any other text is the failure message shown
            ' below.
            failure = CashierPrinter.PrintTestPage(name, If(_paper.SelectedIndex = 1, 58, If(_paper.SelectedIndex = 2, 80, 0)))
        End Using
        If failure.Length = 0 Then
            ' Success only means the job was sent, so the message says that no paper may mean the
            ' printer is offline or out of paper.
            Toast.Success(Me, UiText.T("أُرسلت صفحة الاختبار إلى «") & name & UiText.T("». إن لم تخرج ورقة: الطابعة غير متّصلة أو بلا ورق."))
        Else
            MessageBox.Show(Me, UiText.T("فشلت صفحة الاختبار:") & vbCrLf & failure, Text, MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub Later()
        Dim settings = CashierPrinter.Load()
        ' Skipped is written only when no printer is configured yet, so an existing setup is left
        ' as it is. The Save result is ignored, and the dialog closes either way.
        If Not settings.IsConfigured Then
            settings.Skipped = True
            CashierPrinter.Save(settings, AppSession.UserName)
        End If
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
