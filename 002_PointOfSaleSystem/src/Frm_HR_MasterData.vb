' Edits four HR lookup lists: departments, job titles, shifts and leave types. Each list has its
' own tab, and each tab holds a grid bound to its own table. The constructor adds one Sheet per
' tab in tab order, so SaveCurrent can find the selected tab's sheet by index. LoadAll reloads
' every table, sets defaults for new rows, appends a blank entry row to every sheet except shifts,
' and applies the user's permissions. SaveCurrent checks and saves only the selected sheet, then
' reloads all of them.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports DA_POS

''' <summary>بيانات أساسية صغيرة للموارد البشرية — أوراق داخل التبويبات.</summary>
Partial Public Class Frm_HR_MasterData
    Inherits HrScreen

    ''' <summary>
    ''' Ties a lookup kind to its grid and its loaded table. Table stays Nothing until LoadAll runs.
    ''' </summary>
    Private NotInheritable Class Sheet
        Public Kind As DA_HR.LookupKind
        Public Grid As DataGridView
        Public Table As DataTable
    End Class

    ''' <summary>
    ''' The list order matches the tab page order, because AddSheet appends to both together.
    ''' </summary>
    Private ReadOnly _sheets As New List(Of Sheet)()

    Public Sub New()
        InitScreen(UiText.T("بيانات الموارد البشرية الأساسية"), 1000, 620)
        _tabs.RightToLeftLayout = RightToLeftLayout

        AddSheet(UiText.T("الأقسام"), DA_HR.LookupKind.Department, HrScreen.Heads("Name", UiText.T("القسم"), "IsActive", UiText.T("فعّال")))
        AddSheet(UiText.T("المسمّيات الوظيفية"), DA_HR.LookupKind.Job, HrScreen.Heads("Name", UiText.T("المسمّى"), "IsActive", UiText.T("فعّال")))
        AddSheet(UiText.T("الورديات (التعريف من شفتات الموظفين)"), DA_HR.LookupKind.Shift, HrScreen.Heads(
            "Name", UiText.T("الوردية"), "StartTime", UiText.T("البداية (س:د)"), "EndTime", UiText.T("النهاية (س:د)"),
            "GraceMinutes", UiText.T("سماح التأخير (دقيقة)"), "HoursPerDay", UiText.T("ساعات اليوم"),
            "OvertimeRate", UiText.T("معامل الإضافي"), "IsActive", UiText.T("فعّالة")))
        AddSheet(UiText.T("أنواع الإجازات"), DA_HR.LookupKind.LeaveType, HrScreen.Heads("Name", UiText.T("النوع"), "DaysPerYear", UiText.T("أيام في السنة"), "IsPaid", UiText.T("مدفوعة"), "IsActive", UiText.T("فعّال")))

        Controls.Add(_tabs)
        Controls.Add(HrScreen.Bar(DockStyle.Bottom, HrScreen.Btn(UiText.T("حفظ"), AddressOf SaveCurrent, True),
            HrScreen.Btn(UiText.T("تحديث"), AddressOf LoadAll, False)))
        FinishScreen(AddressOf LoadAll)
    End Sub

    Private Sub LockShiftDefinition(ByVal s As Sheet)
        ' ورقة الورديات في الموارد البشرية هي "تعريف الوردية" —
        ' فالأسماء والأوقات تُرثها شفتات الموظفين، فلا تُضاف هنا أسطر ولا تُحذف ولا تتغير.
        ' هنا تُحدَّد مقاييس السماح: التأخير، ساعات اليوم، والمعامل.
        s.Grid.AllowUserToAddRows = False
        s.Grid.AllowUserToDeleteRows = False
        ' A column is locked only when the grid has it. IsActive is locked too, so a shift cannot
        ' be deactivated from this sheet.
        For Each fixed As String In {"Name", "StartTime", "EndTime", "IsActive"}
            If s.Grid.Columns.Contains(fixed) Then s.Grid.Columns(fixed).ReadOnly = True
        Next
    End Sub

    Private Sub AddSheet(ByVal title As String, ByVal kind As DA_HR.LookupKind, ByVal heads As Dictionary(Of String, String))
        ' The sheet starts without a table, and LoadAll binds one later.
        Dim grid As DataGridView = HrScreen.MakeGrid(True)
        grid.Tag = heads
        Dim page As New TabPage(title)
        page.Controls.Add(grid)
        _tabs.TabPages.Add(page)
        _sheets.Add(New Sheet With {.Kind = kind, .Grid = grid})
    End Sub

    Private Sub LoadAll()
        ' Permissions are read once for each load and then applied to every sheet.
        Dim allowAdd As Boolean = CanAdd()
        Dim allowEdit As Boolean = CanEdit()
        Dim canDel As Boolean = CanDelete()
        For Each s As Sheet In _sheets
            s.Table = DA_HR.LoadLookup(s.Kind)
            ' قيم افتراضية للأسطر الجديدة — أي سطر يُضاف يكون فعّالاً تلقائياً.
            For Each c As DataColumn In s.Table.Columns
                Select Case c.ColumnName
                    ' Example: a new leave type row starts paid, active, with 14 days a year. A
                    ' new shift row would start as 09:00 to 17:00 with 10 grace minutes.
                    Case "IsActive", "IsPaid" : c.DefaultValue = True
                    Case "StartTime" : c.DefaultValue = New TimeSpan(9, 0, 0)
                    Case "EndTime" : c.DefaultValue = New TimeSpan(17, 0, 0)
                    Case "GraceMinutes" : c.DefaultValue = 10
                    Case "HoursPerDay" : c.DefaultValue = 8D
                    Case "OvertimeRate" : c.DefaultValue = 1.25D
                    Case "DaysPerYear" : c.DefaultValue = 14D
                End Select
            Next
            ' Under Mono a bound grid's own new row commits empty rows (its AddNew re-enters the grid,
            ' and the view lists the committed row twice), so the sheet's new row is a blank table row
            ' at its end: a value typed in it makes it an added row and puts the next blank row under it.
            If allowAdd AndAlso s.Kind <> DA_HR.LookupKind.Shift Then
                ' The blank entry row is accepted at once, so it stays Unchanged and GetChanges
                ' leaves it out until something is typed in it.
                s.Table.Rows.Add().AcceptChanges()
                ' Only an unchanged row without an ID, which is the blank entry row, is promoted
                ' to Added on its first edit, and a fresh blank row is accepted beneath it. Rows
                ' that have an ID become Modified in the usual way.
                AddHandler s.Table.ColumnChanged, Sub(o, e) If e.Row.RowState = DataRowState.Unchanged AndAlso e.Row.IsNull("ID") Then e.Row.SetAdded() : e.Row.Table.Rows.Add().AcceptChanges()
            End If
            s.Grid.DataSource = s.Table
            ' The grid is read-only only when the user can neither edit nor add. With add rights
            ' alone, existing rows can still be typed in, but SaveCurrent refuses the Modified
            ' rows.
            s.Grid.ReadOnly = (Not allowEdit AndAlso Not allowAdd)
            ' The grid's own new row stays off, because the blank table row takes its place.
            s.Grid.AllowUserToAddRows = False
            s.Grid.AllowUserToDeleteRows = canDel
            For Each c As DataGridViewColumn In s.Grid.Columns
                If c.DataPropertyName = "StartTime" OrElse c.DataPropertyName = "EndTime" Then c.DefaultCellStyle.Format = "hh\:mm"
            Next
            ' Locking runs after binding, since the grid columns exist only once DataSource is
            ' set.
            If s.Kind = DA_HR.LookupKind.Shift Then LockShiftDefinition(s)
        Next
    End Sub

    Private Sub SaveCurrent()
        ' The selected tab index is also the sheet's index, because both were added in the same
        ' order.
        Dim s As Sheet = _sheets(_tabs.SelectedIndex)
        If s.Table Is Nothing Then Return
        s.Grid.EndEdit()
        ' GetChanges returns Nothing when no row has changed.
        Dim changes As DataTable = s.Table.GetChanges()
        If changes Is Nothing Then Return
        ' The first row that fails a check stops the whole save, and nothing is written.
        For Each r As DataRow In changes.Rows
            If r.RowState = DataRowState.Added AndAlso Not CanAdd() Then Require(False, UiText.T("إضافة")) : Return
            If r.RowState = DataRowState.Modified AndAlso Not CanEdit() Then Require(False, UiText.T("تعديل")) : Return
            If r.RowState = DataRowState.Deleted AndAlso Not CanDelete() Then Require(False, UiText.T("حذف")) : Return
            ' Deleted rows skip the name check, because their current values cannot be read.
            If r.RowState <> DataRowState.Deleted AndAlso String.IsNullOrWhiteSpace(Convert.ToString(r("Name"))) Then _
                MessageBox.Show(UiText.T("الاسم مطلوب في كل سطر."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning) : Return
        Next
        Act(UiText.T("حفظ ") & _tabs.SelectedTab.Text, Sub()
                                                            ' SaveLookup receives the full table, not the
                                                            ' changes copy.
                                                            DA_HR.SaveLookup(s.Kind, s.Table)
                                                            ' LoadAll reloads every sheet, so any unsaved edits
                                                            ' on other tabs are discarded.
                                                            LoadAll()
                                                            Toast.Success(Me, UiText.T("حُفظ «") & _tabs.SelectedTab.Text & "».")
                                                        End Sub)
    End Sub

End Class
