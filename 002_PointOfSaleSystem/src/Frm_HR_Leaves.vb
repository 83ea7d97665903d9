' Shows leave requests for a chosen year on one tab and leave balances on another, and lets users
' add, approve, reject or delete requests through DA_HR. LoadAll binds the employee and leave-type
' combos only while the employee combo has no data source, then reloads requests and balances. The
' branch filter's callback clears that data source, so the next LoadAll rebinds employees for the
' new branch. Each write checks a permission, runs inside Act and then calls LoadAll, so both tabs
' refresh together.
Imports DA_POS

''' <summary>طلبات الإجازات + الأرصدة — فلاتر الحالة/الفرع، صلاحيات.</summary>
Public Class Frm_HR_Leaves
    Inherits HrScreen

    ''' <summary>
    ''' Year picker limited to 2000–2100 and starting at the current year; its integer value drives
    ''' both the request and balance queries.
    ''' </summary>
    Private ReadOnly _year As NumericUpDown = MakeNumber(2000, 2100, Date.Today.Year, 0, 90)
    Private ReadOnly _statusFilter As ComboBox = MakeCombo(150)
    Private ReadOnly _grid As DataGridView = MakeGrid(False)
    Private ReadOnly _balances As DataGridView = MakeGrid(False)
    Private ReadOnly _employee As ComboBox = MakeCombo(220)
    Private ReadOnly _type As ComboBox = MakeCombo(150)
    Private ReadOnly _from As DateTimePicker = MakeDate(Date.Today, 120)
    Private ReadOnly _to As DateTimePicker = MakeDate(Date.Today, 120)
    Private ReadOnly _reason As New TextBox With {.Width = 220, .Margin = New Padding(0, 6, 10, 0)}
    ''' <summary>
    ''' Not ReadOnly because it is assigned in the constructor from BranchFilter, which may return
    ''' Nothing; the top bar then drops the branch caption too.
    ''' </summary>
    Private _branchF As ComboBox

    Public Sub New()
        InitScreen(UiText.T("الإجازات"), 1200, 700)

        _statusFilter.Items.AddRange(New String() {"الكل", "معلّقة", "موافق عليها", "مرفوضة"})
        ' Starts on the second item, so the first load passes status 0 to LoadRequests.
        _statusFilter.SelectedIndex = 1
        _grid.Tag = Heads(New String() {"Code", UiText.T("الرقم"), "Name", UiText.T("الموظف"), "LeaveType", UiText.T("النوع"),
            "FromDate", UiText.T("من"), "ToDate", UiText.T("إلى"), "Days", UiText.T("الأيام"), "Reason", UiText.T("السبب"), "StatusName", UiText.T("الحالة")})
        _balances.Tag = Heads(New String() {"Code", UiText.T("الرقم"), "Name", UiText.T("الموظف"), "LeaveType", UiText.T("النوع"),
            "Entitled", UiText.T("المستحقّ"), "Used", UiText.T("المستعمل"), "Remaining", UiText.T("المتبقّي")})
        ' A status change reloads only the requests grid, because the balances query takes no
        ' status, while a year change reloads everything.
        AddHandler _statusFilter.SelectionChangeCommitted, Sub() Act(UiText.T("تحميل الطلبات"), AddressOf LoadRequests)
        AddHandler _year.ValueChanged, Sub() Act(UiText.T("تحميل الطلبات"), AddressOf LoadAll)

        Dim tabs As New TabControl With {.Dock = DockStyle.Fill, .RightToLeftLayout = RightToLeftLayout}

        Dim pReq As New TabPage(UiText.T("الطلبات"))
        pReq.Controls.Add(_grid)
        pReq.Controls.Add(Bar(DockStyle.Bottom, New Control() {
            Btn(UiText.T("موافقة"), Sub() Decide(True), True),
            Btn(UiText.T("رفض"), Sub() Decide(False), False),
            Btn(UiText.T("حذف الطلب المعلّق"), AddressOf DeleteRequest, False)}))
        pReq.Controls.Add(Bar(DockStyle.Bottom, New Control() {
            Cap(UiText.T("طلب جديد:")), _employee, _type,
            Cap(UiText.T("من")), _from, Cap(UiText.T("إلى")), _to,
            Cap(UiText.T("السبب")), _reason,
            Btn(UiText.T("إضافة الطلب"), AddressOf AddRequest, False)}))

        Dim pBal As New TabPage(UiText.T("الأرصدة"))
        pBal.Controls.Add(_balances)

        tabs.TabPages.AddRange(New TabPage() {pReq, pBal})
        Controls.Add(tabs)
        _branchF = BranchFilter(Sub()
                                    _employee.DataSource = Nothing   ' أعِد بناء قائمة الموظّفين للفرع
                                    Act(UiText.T("تحميل"), AddressOf LoadAll)
                                End Sub)
        Controls.Add(Bar(DockStyle.Top, Items(New Control() {
            Cap(UiText.T("السنة:")), _year,
            Cap(UiText.T("الحالة:")), _statusFilter,
            If(_branchF Is Nothing, Nothing, Cap(UiText.T("الفرع:"))), _branchF,
            Btn(UiText.T("تحديث"), Sub() Act(UiText.T("تحميل"), AddressOf LoadAll), False)
        })))
        ' LoadAll is handed to FinishScreen as the screen's loader.
        FinishScreen(AddressOf LoadAll)
    End Sub

    Private Sub LoadAll()
        ' The type combo is rebound together with employees, so both lists load on first use and
        ' again after a branch change.
        If _employee.DataSource Is Nothing Then
            BindCombo(_employee, DA_HR.Employees(FilterBranch(_branchF), True, False), "Name", Nothing)
            BindCombo(_type, DA_HR.ActiveLookup(DA_HR.LookupKind.LeaveType), "Name", Nothing)
        End If
        LoadRequests()
        ' Balances are filtered by year only, not by branch or status.
        _balances.DataSource = DA_HR.LeaveBalances(Convert.ToInt32(_year.Value))
    End Sub

    Private Sub LoadRequests()
        ' Index minus one maps the four filter items to -1, 0, 1 and 2; for example, the third
        ' item sends 1.
        _grid.DataSource = DA_HR.LeaveRequests(Convert.ToInt32(_year.Value),
            _statusFilter.SelectedIndex - 1, FilterBranch(_branchF))
    End Sub

    Private Sub AddRequest()
        If Not Require(CanAdd(), UiText.T("إضافة")) Then Return
        Dim empId = ComboId(_employee)
        Dim typeId = ComboId(_type)
        ' Returns without any message when either combo has no selected ID.
        If Not empId.HasValue OrElse Not typeId.HasValue Then Return
        ' Only the date parts are compared, so equal start and end dates are accepted as a
        ' single-day request.
        If _to.Value.Date < _from.Value.Date Then
            MessageBox.Show(UiText.T("تاريخ النهاية قبل البداية."), Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning) : Return
        End If
        ' تحذير تداخل إجازات الموظف نفسه
        Dim ovr = DA_HR.LeaveOverlap(empId.Value, _from.Value.Date, _to.Value.Date)
        ' Any overlap returned for the same employee stops the add; the message shows the clashing
        ' range and its type.
        If ovr IsNot Nothing Then
            MessageBox.Show(UiText.T("الإجازة تتداخل مع إجازة أخرى للموظف نفسه") & ": " &
                CDate(ovr("FromDate")).ToString("yyyy-MM-dd") & " → " &
                CDate(ovr("ToDate")).ToString("yyyy-MM-dd") & " (" & Convert.ToString(ovr("TypeName")) & ")",
                Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
            Return
        End If
        Act(UiText.T("إضافة طلب إجازة"),
            Sub()
                DA_HR.AddLeave(empId.Value, typeId.Value, _from.Value.Date, _to.Value.Date,
                               _reason.Text, AppSession.UserID)
                ' The reason box is cleared only after AddLeave completes inside Act.
                _reason.Clear()
                LoadAll()
            End Sub)
    End Sub

    Private Sub Decide(approve As Boolean)
        Dim row = SelectedRow(_grid)
        ' The row check comes first, so without a selection no permission message appears.
        If row Is Nothing OrElse Not Require(CanDo(ActLeaveApprove), UiText.T("اعتماد الإجازات")) Then Return
        If Not Confirm((If(approve, UiText.T("الموافقة على"), UiText.T("رفض"))) & UiText.T(" إجازة «") & Convert.ToString(row("Name")) &
                       "» (" & Convert.ToString(row("Days")) & UiText.T(" يوم)؟")) Then Return
        Act(If(approve, UiText.T("موافقة"), UiText.T("رفض")),
            Sub()
                ' Uses the row's ID column, which is not among the grid's displayed headings.
                DA_HR.DecideLeave(Convert.ToInt32(row("ID")), approve, AppSession.UserID)
                LoadAll()
            End Sub)
    End Sub

    Private Sub DeleteRequest()
        Dim row = SelectedRow(_grid)
        If row Is Nothing OrElse Not Require(CanDelete(), UiText.T("حذف")) Then Return
        If Not Confirm(UiText.T("حذف طلب «") & Convert.ToString(row("Name")) & UiText.T("»؟")) Then Return
        Act(UiText.T("حذف الطلب"),
            Sub()
                ' Sends only the row ID; LoadAll then refreshes both grids.
                DA_HR.DeletePendingLeave(Convert.ToInt32(row("ID")))
                LoadAll()
            End Sub)
    End Sub
End Class
