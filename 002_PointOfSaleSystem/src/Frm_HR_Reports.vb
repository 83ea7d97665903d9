' Builds the HR reports screen, with an owner-drawn list of seven reports beside a title-and-hint
' panel, a parameter bar on top (from/to dates, year, month and an optional branch filter) and
' print/PDF buttons at the bottom. Choosing a list entry updates the title and hint through
' ShowHint. A double-click or a button press calls Run, which checks print permission and then
' either gets an A4Report from Build for the print dialog or PDF export, or, for the
' social-security entry, shows a Crystal table from PrintSocialSecurity. Names, ShowHint, Build
' and Run all key on the same list index, so reordering Names means updating every Select Case.
' Payroll-based reports first look up the payroll header for the chosen year, month and branch
' scope.
Partial Public Class Frm_HR_Reports
    Inherits HrScreen

    ''' <summary>
    ''' The position of each name is the report's identifier across the form, and index 6 is the
    ''' only one routed around Build.
    ''' </summary>
    Private Shared ReadOnly Names As String() = {"قائمة الموظفين", "الحضور والانصراف", "الإجازات", "قسائم الرواتب", "ملخّص الرواتب", "السلف والقروض", "الضمان الاجتماعي الشهري"}

    Public Sub New()
        InitScreen(UiText.T("تقارير الموارد البشرية"), 900, 520)

        ' قائمة التقارير - تُحدّث العنوان والتوضيح دون ملء الشاشة بالأدوات
        _list.Dock = If(RightToLeftLayout, DockStyle.Left, DockStyle.Right)
        _list.RightToLeft = RightToLeft.Yes
        _list.Font = ModernTheme.GetFont(11, FontStyle.Regular)
        _list.ItemHeight = 40
        ' With OwnerDrawFixed the rows are painted only by DrawReportItem, each 40 pixels high.
        _list.DrawMode = DrawMode.OwnerDrawFixed
        _list.BackColor = ModernTheme.Surface
        _list.Items.AddRange(Names)
        AddHandler _list.DrawItem, AddressOf DrawReportItem
        AddHandler _list.SelectedIndexChanged, Sub() ShowHint()
        AddHandler _list.DoubleClick, Sub() Run(False)
        Dim left As New Panel With {.Dock = _list.Dock, .Width = 280, .Padding = New Padding(8), .BackColor = ModernTheme.Canvas}
        ' The one-pixel padding on a Border-coloured panel shows as a thin outline around the
        ' list.
        Dim listFrame As New Panel With {.Dock = DockStyle.Fill, .Padding = New Padding(1), .BackColor = ModernTheme.Border}
        _list.Dock = DockStyle.Fill
        listFrame.Controls.Add(_list)
        left.Controls.Add(listFrame)

        _reportTitle.Font = ModernTheme.GetFont(15, FontStyle.Bold)
        _reportTitle.ForeColor = ModernTheme.TextPrimary
        _reportTitle.TextAlign = ContentAlignment.MiddleRight
        _hint.Font = ModernTheme.GetFont(11, FontStyle.Regular)
        _hint.TextAlign = ContentAlignment.TopRight
        Dim right As New Panel With {.Dock = DockStyle.Fill, .Padding = New Padding(8), .BackColor = ModernTheme.Canvas}
        Dim info As New Panel With {.Dock = DockStyle.Fill, .Padding = New Padding(20, 14, 20, 14), .BackColor = ModernTheme.Surface}
        info.Controls.Add(_hint)
        info.Controls.Add(_reportTitle)
        right.Controls.Add(info)
        ' The Fill panel is added before the docked side panel, so the side panel takes its
        ' 280-pixel width first and the fill gets the rest.
        Controls.Add(right)
        Controls.Add(left)

        ' Setting the index raises SelectedIndexChanged, so the title and hint are filled before
        ' the form first appears.
        _list.SelectedIndex = 0

        ' ── شريط الإجراءات السفلي ──────────────────────────────────
        Controls.Add(Bar(DockStyle.Bottom, Btn(UiText.T("طباعة…"), Sub() Run(False), True), Btn("PDF", Sub() Run(True), False)))

        ' ── شريط المعلمات العلوي ──────────
        _branchF = BranchFilter(Nothing)
        ' When BranchFilter returns Nothing, the branch caption is passed as Nothing along with
        ' it.
        Controls.Add(Bar(DockStyle.Top,
            Items(Cap(UiText.T("من")), _from, Cap(UiText.T("إلى")), _to,
                  Cap(UiText.T("السنة")), _year, Cap(UiText.T("الشهر")), _month,
                  If(_branchF Is Nothing, Nothing, Cap(UiText.T("الفرع"))), _branchF)))
        FinishScreen(Sub() _list.SelectedIndex = 0)
    End Sub

    ''' <summary>
    ''' A selected row gets Surface mixed 14% toward Accent, a 4-pixel accent bar on its right edge
    ''' and bold accent text; other rows use plain Surface and regular text.
    ''' </summary>
    Private Sub DrawReportItem(sender As Object, e As DrawItemEventArgs)
        ' Keep report names easy to scan: no checkmarks or ↳ prefixes in the
        ' list; the selected report is also described in the right-side panel.
        If e.Index < 0 Then Return
        Dim selected = (e.State And DrawItemState.Selected) = DrawItemState.Selected
        Dim background = If(selected, ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Accent, 0.14F), ModernTheme.Surface)
        Using b As New SolidBrush(background)
            e.Graphics.FillRectangle(b, e.Bounds)
        End Using
        If selected Then
            Using accent As New SolidBrush(ModernTheme.Accent)
                ' For a 40-pixel row the bar starts 6 pixels down and is 28 pixels tall, inset
                ' from both ends.
                e.Graphics.FillRectangle(accent, New Rectangle(e.Bounds.Right - 4, e.Bounds.Top + 6,
                    4, e.Bounds.Height - 12))
            End Using
        End If
        ' The text box starts 8 pixels in and is 24 narrower, leaving 16 pixels free on the right
        ' so right-aligned text stays clear of the accent bar.
        Dim textRect As New Rectangle(e.Bounds.Left + 8, e.Bounds.Top, e.Bounds.Width - 24, e.Bounds.Height)
        TextRenderer.DrawText(e.Graphics, Convert.ToString(_list.Items(e.Index)), ModernTheme.GetFont(11, If(selected, FontStyle.Bold, FontStyle.Regular)),
            textRect, If(selected, ModernTheme.Accent, ModernTheme.TextPrimary),
            TextFormatFlags.Right Or TextFormatFlags.RightToLeft Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
    End Sub

    ' ── وصف مختصر لما يطبعه كل تقرير (بدل الوصف الطويل) ────────────────
    Private Sub ShowHint()
        ' The guard stops Names from being read at index -1; in that case Select Case matches
        ' nothing and the previous hint stays.
        If _list.SelectedIndex >= 0 Then _reportTitle.Text = Names(_list.SelectedIndex)
        Select Case _list.SelectedIndex
            Case 0
                _hint.Text = UiText.T("كل الموظفين بحالتهم ورواتبهم الثابتة.")
            Case 1
                _hint.Text = UiText.T("سجلّ الحضور بين «من» و«إلى»: الدخول والخروج والتأخير والإضافي، مجمّعاً لكل موظف.")
            Case 2
                _hint.Text = UiText.T("طلبات الإجازة في «السنة» بكل حالاتها.")
            Case 3
                _hint.Text = UiText.T("قسيمة لكل موظف في مسيّر «السنة/الشهر» (يجب أن يكون مولَّداً).")
            Case 4
                _hint.Text = UiText.T("سطر لكل موظف بمكوّنات الصافي في مسيّر «السنة/الشهر».")
            Case 5
                _hint.Text = UiText.T("كل السلف بأقساطها والمتبقّي منها.")
            Case 6
                _hint.Text = UiText.T("لكل موظف خاضع في مسيّر «السنة/الشهر»: الراتب الخاضع وحصة الموظف وحصة الشركة والمجموع (Crystal).")
        End Select
    End Sub

    ''' <summary>
    ''' Payroll header and social-security lookups use this scoped branch value, while the other
    ''' reports get the raw filter value.
    ''' </summary>
    Private Function PayrollBranch() As Integer
        Return DA_POS.DA_HR.ScopeBranch(FilterBranch(_branchF), False)
    End Function

    ''' <summary>
    ''' Returns Nothing for index 6, for any unmatched index and when the month has no generated
    ''' payroll, and Run treats Nothing as nothing to print.
    ''' </summary>
    Private Function Build() As A4Report
        Dim b = FilterBranch(_branchF)
        Select Case _list.SelectedIndex
            Case 0 : Return HrPrint.EmployeeList(b)
            ' Taking .Date drops the time of day, so the range runs over whole calendar days.
            Case 1 : Return HrPrint.Attendance(_from.Value.Date, _to.Value.Date, b)
            Case 2 : Return HrPrint.Leaves(CInt(_year.Value))
            Case 3, 4
                ' قسائم الرواتب وملخصها: تجلب صفوف المسير مرة واحدة ثم تعرضها
                Dim head = DA_POS.DA_HR.PayrollHeader(CInt(_year.Value), CInt(_month.Value), PayrollBranch())
                ' With no header row the payroll for that month was not generated, so the user is
                ' told and nothing is printed.
                If head.Rows.Count = 0 Then
                    MessageBox.Show(UiText.T("لم يُولَّد مسيّر ") & HrPrint.MonthTitle(CInt(_year.Value), CInt(_month.Value)) & UiText.T(" بعد."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return Nothing
                End If
                ' Only the first header row is used; its ID selects the payroll lines shared by
                ' both the slips and the summary.
                Dim lines = DA_POS.DA_HR.PayrollLines(Convert.ToInt32(head.Rows(0)("ID")))
                If _list.SelectedIndex = 3 Then
                    Return HrPrint.PayrollSlips(CInt(_year.Value), CInt(_month.Value), lines.Rows.Cast(Of DataRow)())
                Else
                    ' The summary also shows the payroll's status, looked up by name from the
                    ' header's Status code.
                    Return HrPrint.PayrollSummary(CInt(_year.Value), CInt(_month.Value), lines, DA_POS.DA_HR.PayrollStatusNames(Convert.ToInt32(head.Rows(0)("Status"))))
                End If
            Case 5 : Return HrPrint.Advances(-1)
        End Select
        Return Nothing
    End Function

    ' الضمان الاجتماعي: هوية الموظف وحصتاه وراتبه الخاضع لكل موظف في المسير
    Private Sub PrintSocialSecurity()
        ' Each amount is formatted N3 with the invariant culture, for example 1234.5 becomes
        ' "1,234.500".
        Dim y = CInt(_year.Value), m = CInt(_month.Value)
        Dim dt = DA_POS.DA_HR.SocialSecurityMonthly(y, m, PayrollBranch())
        Dim rows As New List(Of String())
        Dim totWage As Decimal, totEmp As Decimal, totComp As Decimal
        For Each r As DataRow In dt.Rows
            rows.Add({Convert.ToString(r("Code")), Convert.ToString(r("Name")), Convert.ToString(r("SsNumber")),
                      Dec(r("SsWage")).ToString("N3", Inv), Dec(r("SsEmployee")).ToString("N3", Inv),
                      Dec(r("SsCompany")).ToString("N3", Inv), Dec(r("Total")).ToString("N3", Inv)})
            ' Totals add the raw Decimal values, not the formatted strings, so display rounding
            ' does not build up.
            totWage += Dec(r("SsWage")) : totEmp += Dec(r("SsEmployee")) : totComp += Dec(r("SsCompany"))
        Next
        ' The totals row is added only when there is data; its third column holds the employee
        ' count, and the grand total is totEmp + totComp (e.g. 37.500 + 71.250 = 108.750) rather
        ' than a sum of the Total column.
        If rows.Count > 0 Then rows.Add({"", UiText.T("الإجمالي"), dt.Rows.Count.ToString(Inv),
            totWage.ToString("N3", Inv), totEmp.ToString("N3", Inv), totComp.ToString("N3", Inv),
            (totEmp + totComp).ToString("N3", Inv)})
        CrystalTable.Show(Me, UiText.T("كشف الضمان الاجتماعي"), HrPrint.MonthTitle(y, m),
            {UiText.T("الرقم"), UiText.T("الموظف"), UiText.T("رقم الضمان"),
             UiText.T("الراتب الخاضع"), UiText.T("حصة الموظف"), UiText.T("حصة الشركة"), UiText.T("المجموع")}, rows)
    End Sub

    Private Sub Run(pdf As Boolean)
        ' OrElse skips the permission check entirely when no report is selected.
        If _list.SelectedIndex < 0 OrElse Not Require(CanPrint(), UiText.T("طباعة")) Then Return
        ' الضمان الاجتماعي: جدول Crystal من البيانات الخام (لا يلزمه A4Report)
        If _list.SelectedIndex = 6 Then Act(UiText.T("تقرير ") & Names(6), Sub() PrintSocialSecurity()) : Return
        Act(UiText.T("تقرير ") & Names(_list.SelectedIndex),
            Sub()
                Dim r = Build()
                ' A Nothing result means Build already told the user why (or had nothing to
                ' build), so no dialog is opened.
                If r Is Nothing Then Return
                If pdf Then A4PrintDialog.ExportPdf(Me, r, Nothing) _
                Else A4PrintDialog.ShowFor(Me, r)
            End Sub)
    End Sub

End Class
