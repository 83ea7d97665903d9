' Shows one day's attendance for the employees in an editable grid and writes manual times back
' through the HR data layer. LoadDay syncs and reloads the day whenever the day picker, branch
' filter or refresh button fires, and it turns stored times into editable text columns.
' SaveChanges reads only the rows the user changed since that load, checks permissions, and parses
' every time before it saves any row. Stamp writes the current clock time as the selected row's in
' or out time for today only. Both save paths finish by calling LoadDay, which replaces the shared
' _table.
Imports System.Windows.Forms

''' <summary>الحضور والانصراف — جدول قابل للتحرير؛ اليوم يُجلب من التفويض تلقائياً.</summary>
Partial Public Class Frm_HR_Attendance
    Inherits HrScreen

    ''' <summary>
    ''' Holds the last loaded day. SaveChanges finds its edits here by row state, and each LoadDay
    ''' replaces it.
    ''' </summary>
    Private _table As DataTable

    Public Sub New()
        InitScreen(UiText.T("الحضور والانصراف"), 1150, 680)

        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.RowHeadersVisible = False
        ' A click opens the cell's editor: under Mono a button clicked while a cell was being edited
        ' (Save, Refresh) left the keys with that closed editor, so a click on a cell alone took no
        ' typing until the editor was opened again.
        AddHandler _grid.CellClick, Sub() _grid.BeginEdit(True)
        _grid.Tag = HrScreen.Heads("Code", UiText.T("الرقم"), "Name", UiText.T("الموظف"),
            "Shift", UiText.T("الوردية"), "In", UiText.T("الدخول (س:د)"), "Out", UiText.T("الخروج (س:د)"),
            "IsAbsent", UiText.T("غائب"), "LateMinutes", UiText.T("تأخير (د)"),
            "OvertimeMinutes", UiText.T("إضافي (د)"), "Note", UiText.T("ملاحظة"))
        AddHandler _day.ValueChanged, Sub() Act(UiText.T("تحميل اليوم"), AddressOf LoadDay)

        Controls.Add(_grid)
        Controls.Add(HrScreen.Bar(DockStyle.Bottom, HrScreen.Btn(UiText.T("حفظ التعديلات"), AddressOf SaveChanges, True), _summary))
        _branchF = BranchFilter(Sub() Act(UiText.T("تحميل اليوم"), AddressOf LoadDay))
        Controls.Add(HrScreen.Bar(DockStyle.Top, HrScreen.Items(HrScreen.Cap(UiText.T("اليوم:")), _day, If(_branchF Is Nothing, Nothing, HrScreen.Cap(UiText.T("الفرع:"))), _branchF,
            HrScreen.Btn(UiText.T("تحديث"), Sub() Act(UiText.T("تحميل اليوم"), AddressOf LoadDay), False),
            HrScreen.Btn(UiText.T("تسجيل دخول الآن"), Sub() Stamp(True), False),
            HrScreen.Btn(UiText.T("تسجيل خروج الآن"), Sub() Stamp(False), False))))

        FinishScreen(AddressOf LoadDay)
    End Sub

    ''' <summary>
    ''' A null or DBNull value becomes an empty cell, and any other value is treated as a TimeSpan
    ''' and cut to hours and minutes, so 08:05:00 shows as "08:05".
    ''' </summary>
    Private Shared Function Hm(ByVal v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return ""
        Return CType(v, TimeSpan).ToString("hh\:mm")
    End Function

    Private Sub LoadDay()
        ' Sync runs for a single day, with the same date as both start and end, before that day is
        ' read back.
        DA_POS.DA_HR.SyncAttendance(_day.Value.Date, _day.Value.Date, Frm_Login.SavedUserId)
        Dim t As DataTable = DA_POS.DA_HR.AttendanceDay(_day.Value.Date, HrScreen.FilterBranch(_branchF))
        ' Times are copied into plain text columns so users can type them freely, and ParseTime
        ' reads them back on save.
        t.Columns.Add("In", GetType(String))
        t.Columns.Add("Out", GetType(String))
        t.Columns.Add("Manual", GetType(String))
        For Each r As DataRow In t.Rows
            r("In") = Hm(r("CheckIn"))
            r("Out") = Hm(r("CheckOut"))
            r("Manual") = If(Convert.ToBoolean(r("IsManual")), "يدوي", "")
        Next
        ' Marks the filled-in rows as Unchanged, so that SaveChanges' Modified filter later picks
        ' up only the user's own edits.
        t.AcceptChanges()
        _table = t
        _grid.DataSource = _table
        For Each c As DataGridViewColumn In _grid.Columns
            ' Only the In, Out, IsAbsent and Note columns stay editable.
            c.ReadOnly = (c.DataPropertyName <> "In" AndAlso c.DataPropertyName <> "Out" AndAlso c.DataPropertyName <> "IsAbsent" AndAlso c.DataPropertyName <> "Note")
        Next
        ' Example: with 10 rows where 6 are saved and present, 2 are absent and 2 have no record,
        ' the summary reads 10, 6, 2 and 2. Absent rows are counted whether or not they are saved.
        Dim saved As Integer = t.Select("Saved = 1 AND IsAbsent = 0").Length
        Dim absent As Integer = t.Select("IsAbsent = 1").Length
        _summary.Text = "الموظفون " & t.Rows.Count & "   ·   مسجَّل حضورهم " & saved & "   ·   غائبون " & absent & "   ·   بلا تسجيل " & t.Select("Saved = 0").Length
    End Sub

    ''' <summary>
    ''' An empty or whitespace text returns True with no time, meaning "clear". "8:30", "08:30",
    ''' "8.30" and "0830" all give 08:30, with seconds dropped. Anything else returns False and
    ''' leaves value as Nothing.
    ''' </summary>
    Private Shared Function ParseTime(ByVal text As String, ByRef value As TimeSpan?) As Boolean
        value = Nothing
        Dim s = If(text, "").Trim()
        If s.Length = 0 Then Return True
        Dim v As TimeSpan
        If TimeSpan.TryParseExact(s, New String() {"h\:mm", "hh\:mm", "h\.mm", "hhmm"}, HrScreen.Inv, v) AndAlso v.TotalHours < 24 Then _
            value = New TimeSpan(v.Hours, v.Minutes, 0) : Return True
        Return False
    End Function

    Private Sub SaveChanges()
        ' التعديل الجماعي من الجدول — تسجيل حضور يدوي أصيل بالصلاحية.
        _grid.EndEdit()
        ' Commits the current row's pending view edit so that its row state is Modified before
        ' dirty rows are collected.
        CType(_grid.CurrentRow?.DataBoundItem, DataRowView)?.EndEdit()
        If _table Is Nothing Then Return
        ' Only Modified rows count, because the grid cannot add rows.
        Dim dirty() As DataRow = (From r As DataRow In _table.Rows Where r.RowState = DataRowState.Modified).ToArray()
        If dirty.Length = 0 Then Return
        ' Rows already saved need the manual attendance edit permission, and unsaved rows need the
        ' add permission. Either refusal cancels the whole save.
        If dirty.Any(Function(r) Convert.ToInt32(r("Saved")) = 1) AndAlso Not Require(CanDo(ActAttendanceEdit), "تعديل الحضور يدوياً") Then Return
        If dirty.Any(Function(r) Convert.ToInt32(r("Saved")) = 0) AndAlso Not Require(CanAdd(), "إضافة") Then Return
        Act("حفظ الحضور", Sub()
                               Dim saved As Integer = 0
                               ' Every dirty row is parsed and checked into this list first, so a
                               ' bad row stops the save before any SaveAttendance call.
                               Dim times As New List(Of (Row As DataRow, TimeIn As TimeSpan?, TimeOut As TimeSpan?))
                               For Each r As DataRow In dirty
                                   Dim tin As TimeSpan?
                                   Dim tout As TimeSpan?
                                   ' A bad time throws here, before any row has been saved.
                                   If Not ParseTime(Convert.ToString(r("In")), tin) OrElse Not ParseTime(Convert.ToString(r("Out")), tout) Then _
                                       Throw New ApplicationException("وقت غير صالح للموظف «" & Convert.ToString(r("Name")) & "» — اكتب الوقت هكذا: 08:30")
                                   ' The procedure refuses an out before the in; that too is caught here.
                                   If tin.HasValue AndAlso tout.HasValue AndAlso tout.Value < tin.Value Then _
                                       Throw New ApplicationException("وقت الخروج قبل وقت الدخول للموظف «" & Convert.ToString(r("Name")) & "».")
                                   times.Add((r, tin, tout))
                               Next
                               ' The last argument is True here, while Stamp passes False.
                               For Each t In times
                                   DA_POS.DA_HR.SaveAttendance(Convert.ToInt32(t.Row("EmployeeID")), _day.Value.Date, t.TimeIn, t.TimeOut,
                                                               Convert.ToBoolean(t.Row("IsAbsent")), Convert.ToString(t.Row("Note")), AppSession.UserID, True)
                                   saved += 1
                               Next
                               ' The reload resets all row states, so the rows just saved no
                               ' longer count as modified.
                               LoadDay()
                               Toast.Success(Me, "حُفظ حضور " & saved & " موظف.")
                           End Sub)
    End Sub

    Private Sub Stamp(ByVal checkIn As Boolean)
        ' بصمة حاضر من شاشة الحضور — لليوم الحالي، بالصلاحية.
        Dim r As DataRow = HrScreen.SelectedRow(_grid)
        If r Is Nothing Then Return
        ' Stamping writes Date.Today, so it is refused while the grid shows any other day.
        If _day.Value.Date <> Date.Today Then
            MessageBox.Show("التسجيل الآن ليوم اليوم فقط — لغيره عدّل الوقت في الجدول.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        End If
        If Not Require(CanAdd(), "إضافة") Then Return
        ' Seconds are dropped to match the minute precision of ParseTime.
        Dim now As New TimeSpan(DateTime.Now.Hour, DateTime.Now.Minute, 0)
        Dim tin As TimeSpan? = Nothing : Dim tout As TimeSpan? = Nothing
        ' Reads the current values, so a time typed but not yet saved is kept as the other half. A
        ' value that fails to parse counts as no time, because the return value is ignored.
        ParseTime(Convert.ToString(r("In", DataRowVersion.Current)), tin)
        ParseTime(Convert.ToString(r("Out", DataRowVersion.Current)), tout)
        If checkIn Then tin = now Else tout = now
        ' Example: a check-out on a row with a blank In is refused. A check-in needs no existing
        ' out time.
        If Not checkIn AndAlso Not tin.HasValue Then MessageBox.Show("سجّل الدخول أوّلاً.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        Dim emp As Integer = Convert.ToInt32(r("EmployeeID"))
        Act("تسجيل " & If(checkIn, "الدخول", "الخروج"), Sub()
                                                              ' The stamp always saves the employee as not absent.
                                                              DA_POS.DA_HR.SaveAttendance(emp, Date.Today, tin, tout, False, Convert.ToString(r("Note")), AppSession.UserID, False)
                                                              LoadDay()
                                                          End Sub)
    End Sub

End Class
