' Runs one payroll for the chosen year, month and branch. LoadPayroll reads the header and lines
' from DA_HR and caches them in _payrollId, _status, _lines and _paid. The generate,
' approve/reopen, post and pay buttons read those cached fields for their guards, call DA_HR, and
' then call LoadPayroll again so the cache matches the database. The print buttons work from the
' same cached lines. A _payrollId of -1 means no payroll exists yet for the selection, and the
' guards then stop every action.
Imports System.Data
Imports SELNOLOR
Imports DA_POS

Public Class Frm_HR_Payroll : Inherits HrScreen

    ''' <summary>
    ''' Changing either spinner reloads straight away (see the ValueChanged handlers below), so
    ''' every step of the spinner triggers a database read.
    ''' </summary>
    Private ReadOnly _year, _month As NumericUpDown
    Private ReadOnly _branch As ComboBox
    Private ReadOnly _grid As DataGridView
    Private ReadOnly _state, _totals As Label

    ''' <summary>
    ''' -1 when the selection has no header. Approve, Post and Pay return silently while this is not
    ''' positive.
    ''' </summary>
    Private _payrollId As Integer = -1
    ''' <summary>
    ''' -1 when there is no header. 0 makes Generate ask for confirmation first. 2 is the only
    ''' status that Pay accepts, and it is shown in the success colour.
    ''' </summary>
    Private _status As Integer = -1
    Private _lines As DataTable
    ''' <summary>
    ''' True once the header carries a non-null PaidJournalID. Pay refuses to run a second payment
    ''' while it is set.
    ''' </summary>
    Private _paid As Boolean

    Public Sub New()
        _year = MakeNumber(2000, 2100, Date.Today.Year, 0, 90)
        _month = MakeNumber(1, 12, Date.Today.Month, 0, 90)
        _branch = MakeCombo(170)

        _grid = MakeGrid(False)
        _state = Cap("")
        _totals = Cap("")

        InitScreen(UiText.T("مسيّر الرواتب"), 1250, 720)

        ' Each field key is paired with its Arabic caption. Net and AdvanceInstallment are also
        ' read directly from the line rows to build the totals.
        _grid.Tag = Heads(
            "Code", UiText.T("الرقم"), "Name", UiText.T("الموظف"),
            "Department", UiText.T("القسم"),
            "Basic", UiText.T("الأساسي"), "Allowances", UiText.T("البدلات"),
            "OvertimeHours", UiText.T("س. إضافي"), "OvertimeAmount", UiText.T("الإضافي"),
            "Deductions", UiText.T("الاستقطاعات"),
            "AbsenceDays", UiText.T("أيام غياب"), "AbsenceAmount", UiText.T("الغياب"),
            "UnpaidLeaveDays", UiText.T("إجازة بلا راتب"), "UnpaidLeaveAmount", UiText.T("قيمتها"),
            "AdvanceInstallment", UiText.T("قسط السلفة"),
            "SsWage", UiText.T("الخاضع للضمان"), "SsEmployee", UiText.T("ضمان الموظف"), "SsCompany", UiText.T("ضمان الشركة"),
            "Net", UiText.T("الصافي"))

        _state.Font = ModernTheme.BodyBoldFont : _state.ForeColor = ModernTheme.TextPrimary

        Controls.Add(_grid)
        ' The grid is added first, so the bars added after it take their docked edges and the grid
        ' gets the space that is left.
        Controls.Add(Bar(DockStyle.Bottom, _
            Btn(UiText.T("قسيمة المحدَّد"), Sub() PrintSlips(False), False),
            Btn(UiText.T("قسائم الكل"), Sub() PrintSlips(True), False),
            Btn(UiText.T("ملخّص الشهر"), AddressOf PrintSummary, False),
            _totals))

        Controls.Add(Bar(DockStyle.Top, _
            Btn(UiText.T("توليد / إعادة توليد"), AddressOf Generate, True),
            Btn(UiText.T("اعتماد"), Sub() Approve(False), False),
            Btn(UiText.T("إعادة فتح"), Sub() Approve(True), False),
            Btn(UiText.T("ترحيل وقفل"), AddressOf Post, False),
            Btn(UiText.T("صرف الرواتب"), AddressOf Pay, False),
            _state))

        ' This bar is added last among the top bars, so it docks above the action bar.
        Controls.Add(Bar(DockStyle.Top, _
            Cap(UiText.T("السنة:")), _year, Cap(UiText.T("الشهر:")), _month,
            Cap(UiText.T("الفرع:")), _branch,
            Btn(UiText.T("عرض"), Sub() Act(UiText.T("تحميل المسيّر"), AddressOf LoadPayroll), False)))

        AddHandler _year.ValueChanged, Sub(s, e) Act(UiText.T("تحميل المسيّر"), AddressOf LoadPayroll)
        AddHandler _month.ValueChanged, Sub(s, e) Act(UiText.T("تحميل المسيّر"), AddressOf LoadPayroll)

        ' The first load is handed to FinishScreen instead of running here in the constructor.
        FinishScreen(AddressOf FirstLoad)
    End Sub

    Private Sub FirstLoad()
        ' The branch list includes every entry only when the scope mode is All. In any other mode
        ' the combo is pinned to the session branch, falling back to BranchFilter when BranchID is
        ' not positive.
        BindCombo(_branch, BranchTable(DocScope.Mode = DocScope.ScopeMode.All), "Name", Nothing)
        If DocScope.Mode <> DocScope.ScopeMode.All Then _
            _branch.SelectedValue = If(AppSession.BranchID > 0, AppSession.BranchID, AppSession.BranchFilter)
        ' Only the Own scope locks the branch choice.
        _branch.Enabled = DocScope.Mode <> DocScope.ScopeMode.Own
        ' The handler is attached after binding and preselection, so those steps do not trigger a
        ' load. One explicit load follows instead.
        AddHandler _branch.SelectionChangeCommitted, Sub(s, e) Act(UiText.T("تحميل المسيّر"), AddressOf LoadPayroll)

        LoadPayroll()
    End Sub

    Private ReadOnly Property BranchId As Integer
        Get
            ' ComboId returns a nullable value. When nothing is selected, -1 is passed to DA_HR as
            ' the branch.
            Return If(ComboId(_branch), -1)
        End Get
    End Property

    Private Sub LoadPayroll()
        ' Only the first header row is used.
        Dim tbl = DA_HR.PayrollHeader(CInt(_year.Value), CInt(_month.Value), BranchId)
        If tbl.Rows.Count = 0 Then
            ' Clearing every cached field makes the action guards and the print guards return
            ' early.
            _payrollId = -1 : _status = -1 : _lines = Nothing : _grid.DataSource = Nothing
            _paid = False
            _state.Text = UiText.T("لم يُولَّد بعد") : _totals.Text = ""
            Return
        End If

        _payrollId = Convert.ToInt32(tbl.Rows(0)("ID"))
        _status = Convert.ToInt32(tbl.Rows(0)("Status"))
        _lines = DA_HR.PayrollLines(_payrollId)
        _grid.DataSource = _lines
        ' The column check lets a header table without PaidJournalID load normally, with _paid
        ' staying False.
        _paid = tbl.Columns.Contains("PaidJournalID") AndAlso Not IsDBNull(tbl.Rows(0)("PaidJournalID"))

        ' The text is built as the status name, then the journal ID when one exists, then either
        ' the payment journal or a "not paid yet" note when the status is 2.
        _state.Text = UiText.T("الحالة: ") & DA_HR.PayrollStatusNames(_status) & _
            (If(IsDBNull(tbl.Rows(0)("JournalID")), "", UiText.T("   ·   قيد ") & Convert.ToString(tbl.Rows(0)("JournalID")))) & _
            (If(_paid, UiText.T("   ·   صُرفت (قيد ") & Convert.ToString(tbl.Rows(0)("PaidJournalID")) & ")", If(_status = 2, UiText.T("   ·   لم تُصرف بعد"), "")))
        _state.ForeColor = If(_status = 2, ModernTheme.Success, If(_status = 1, ModernTheme.Info, ModernTheme.TextPrimary))

        ' Each cell goes through Dec before summing. For example, nets of 500, 450.5 and 0 show as
        ' 950.500 under the three-decimal N3 format.
        Dim net As Decimal = _lines.Rows.Cast(Of DataRow)() _
            .Sum(Function(r) Dec(r("Net")))
        Dim inst As Decimal = _lines.Rows.Cast(Of DataRow)() _
            .Sum(Function(r) Dec(r("AdvanceInstallment")))
        _totals.Text = UiText.T("الموظفون ") & _lines.Rows.Count & UiText.T("   ·   الصافي ") & net.ToString("N3") & _
                       UiText.T("   ·   أقساط السلف ") & inst.ToString("N3")
    End Sub

    Private Sub Generate()
        If Not Require(CanAdd(), UiText.T("إضافة")) Then Return
        ' Only a status of 0 asks for confirmation, because regenerating recomputes every line
        ' from attendance, leaves and advances. With no payroll yet (-1), generation runs straight
        ' away.
        If _status = 0 AndAlso Not Confirm(UiText.T("إعادة توليد المسودّة تحسب كل الأسطر من جديد من الحضور والإجازات والسلف. متابعة؟")) Then Return
        Act(UiText.T("توليد المسيّر"), Sub()
                                           DA_HR.GeneratePayroll(CInt(_year.Value), CInt(_month.Value), BranchId, AppSession.UserID)
                                           ' The reload picks up the ID and status of the newly
                                           ' generated header.
                                           LoadPayroll()
                                           Toast.Success(Me, UiText.T("وُلّد مسيّر ") & HrPrint.MonthTitle(CInt(_year.Value), CInt(_month.Value)) & ".")
                                       End Sub)
    End Sub

    Private Sub Approve(ByVal reopen As Boolean)
        ' The check for no payroll comes before the permission check, so an empty selection never
        ' shows a permission message.
        If _payrollId <= 0 OrElse Not Require(CanDo(ActPayrollApprove), UiText.T("اعتماد الرواتب")) Then Return
        If Not Confirm(If(reopen, UiText.T("إعادة فتح المسيّر المعتمد للتعديل؟"), UiText.T("اعتماد مسيّر الشهر؟ بعد الاعتماد لا يُعاد توليده إلا بإعادة فتحه."))) Then Return
        Act(If(reopen, UiText.T("إعادة فتح المسيّر"), UiText.T("اعتماد المسيّر")), Sub()
                                                                                                        ' The same DA_HR call handles both approving and
                                                                                                        ' reopening, chosen by the reopen flag.
                                                                                                        DA_HR.ApprovePayroll(_payrollId, AppSession.UserID, reopen)
                                                                                                        LoadPayroll()
                                                                                                    End Sub)
    End Sub

    Private Sub Post()
        If _payrollId <= 0 OrElse Not Require(CanDo(ActPost), UiText.T("الترحيل المحاسبي")) Then Return
        ' The confirmation warns that after posting, neither the month's attendance nor the
        ' payroll can be edited.
        If Not Confirm(UiText.T("ترحيل الرواتب إلى المحاسبة وقفل الشهر؟ لا يُعدَّل بعده حضور الشهر ولا المسيّر.")) Then Return
        Act(UiText.T("ترحيل المسيّر"), Sub()
                                           DA_HR.PostPayroll(_payrollId, AppSession.UserID)
                                           LoadPayroll()
                                           Toast.Success(Me, UiText.T("رُحّلت الرواتب وأُقفل الشهر."))
                                       End Sub)
    End Sub

    Private Sub Pay()
        ' Paying requires the same ActPost permission as posting. The status and the paid flag are
        ' then checked here before the user is asked anything.
        If _payrollId <= 0 OrElse Not Require(CanDo(ActPost), UiText.T("الترحيل المحاسبي")) Then Return
        If _status <> 2 Then
            Toast.Info(Me, UiText.T("تُصرف الرواتب بعد ترحيل المسيّر.")) : Return
        End If
        If _paid Then
            Toast.Info(Me, UiText.T("صُرفت رواتب هذا الشهر من قبل.")) : Return
        End If

        ' The net is recomputed from the cached lines, giving 0 when none are loaded.
        Dim net As Decimal = If(_lines Is Nothing, 0D, _
            _lines.Rows.Cast(Of DataRow)().Sum(Function(r) HrScreen.Dec(r("Net"))))

        ' Yes pays in cash and No pays by bank transfer. The flag passed to PayPayroll is True
        ' only when the user chose No.
        Dim toCash As DialogResult = MessageBox.Show(
            UiText.T("صرف صافي الرواتب ") & net.ToString("N3") & UiText.T(" اليوم؟") & vbCrLf & vbCrLf &
            UiText.T("نعم = نقداً من الصندوق") & vbCrLf &
            UiText.T("لا = تحويل من البنك"), UiText.T("صرف الرواتب"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
        If toCash = DialogResult.Cancel Then Return

        Act(UiText.T("صرف الرواتب"), Sub()
                                         ' The payment is dated today. The returned journal number
                                         ' is shown in the toast.
                                         Dim num = DA_HR.PayPayroll(_payrollId, Date.Today, toCash = DialogResult.No, AppSession.UserID)
                                         LoadPayroll()
                                         Toast.Success(Me, UiText.T("صُرفت الرواتب — قيد رقم ") & num & ".")
                                     End Sub)
    End Sub

    Private Sub PrintSlips(ByVal all As Boolean)
        If _lines Is Nothing OrElse _lines.Rows.Count = 0 OrElse Not Require(CanPrint(), UiText.T("طباعة")) Then Return
        Dim sel As IEnumerable(Of DataRow)
        If all Then
            sel = _lines.Rows.Cast(Of DataRow)()
        Else
            ' A single slip uses the grid's selected row. With no row selected, nothing is
            ' printed.
            Dim row = HrScreen.SelectedRow(_grid)
            If row Is Nothing Then Return
            sel = {row}
        End If
        Act(UiText.T("طباعة القسائم"), Sub() A4PrintDialog.ShowFor(Me, HrPrint.PayrollSlips(CInt(_year.Value), CInt(_month.Value), sel)))
    End Sub

    Private Sub PrintSummary()
        If _lines Is Nothing OrElse _lines.Rows.Count = 0 OrElse Not Require(CanPrint(), UiText.T("طباعة")) Then Return
        ' Math.Max keeps a status of -1 from being passed to the status-name lookup.
        Act(UiText.T("طباعة الملخّص"), Sub() A4PrintDialog.ShowFor(Me,
            HrPrint.PayrollSummary(CInt(_year.Value), CInt(_month.Value), _lines, DA_HR.PayrollStatusNames(Math.Max(0, _status)))))
    End Sub

End Class
