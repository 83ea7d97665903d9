' Maintains employee records in a two-pane screen: a searchable employee grid on the left, and on
' the right an editor plus a tab of the employee's documents. Selecting a grid row copies that
' row's columns into the editor controls and sets _id. New, Save and Delete then act on _id, where
' -1 means an employee not yet saved. Saving writes the employee first, then links the chosen user
' account and the social-security details to the ID it returns, and finally reloads the grid with
' that employee reselected. Documents are stored as file paths against a saved employee only.
Option Strict On

Imports System.Data

''' <summary>بطاقات الموظفين والوثائق — تعريف الموظف الواحد، متصلاً بحسابات المستخدمين.</summary>
Public Class Frm_HR_Employees
    Inherits HrScreen

    Private ReadOnly _grid As DataGridView = MakeGrid(False)
    Private ReadOnly _search As New TextBox() With {.Width = 260, .Margin = New Padding(0, 6, 10, 0)}
    Private ReadOnly _unassigned As New CheckBox() With {.AutoSize = True, .Text = UiText.T("إظهار من بلا مسمّى وظيفي"), .Margin = New Padding(10, 8, 0, 0)}
    ''' <summary>
    ''' Last loaded employee table. ApplyFilter only narrows its DefaultView rather than querying
    ''' again, and does nothing until the first Reload has set it.
    ''' </summary>
    Private _all As DataTable
    ''' <summary>
    ''' -1 means the editor holds a new, unsaved employee; a positive value is the selected row's
    ''' ID. It decides edit versus add permission on save and whether delete and document actions
    ''' run at all.
    ''' </summary>
    Private _id As Integer = -1

    Private ReadOnly _code, _name, _nationalId, _phone, _address As New TextBox()
    ''' <summary>
    ''' The check box lets the birth date stay empty: unchecked is saved as Nothing, and a null
    ''' column loads as unchecked.
    ''' </summary>
    Private ReadOnly _birth As New DateTimePicker() With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd", .ShowCheckBox = True}
    Private ReadOnly _hire As New DateTimePicker() With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd"}
    Private ReadOnly _dept As ComboBox = MakeCombo(200)
    Private ReadOnly _job As ComboBox = MakeCombo(200)
    Private ReadOnly _shift As ComboBox = MakeCombo(200)
    Private ReadOnly _branch As ComboBox = MakeCombo(200)
    Private ReadOnly _user As ComboBox = MakeCombo(200)
    Private ReadOnly _basic As NumericUpDown = MakeNumber(0D, 10000000D, 0D, 3, 160)
    Private ReadOnly _allow As NumericUpDown = MakeNumber(0D, 10000000D, 0D, 3, 160)
    Private ReadOnly _ded As NumericUpDown = MakeNumber(0D, 10000000D, 0D, 3, 160)
    Private ReadOnly _status As ComboBox = MakeCombo(200)
    Private ReadOnly _ssSubject As New CheckBox() With {.AutoSize = True}
    Private ReadOnly _ssNumber As New TextBox()
    ''' <summary>
    ''' Same optional-date handling as the birth date, for the social-security join date.
    ''' </summary>
    Private ReadOnly _ssJoin As New DateTimePicker() With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd", .ShowCheckBox = True}
    Private ReadOnly _notes As New TextBox() With {.Multiline = True, .Height = 56, .ScrollBars = ScrollBars.Vertical}

    Private ReadOnly _docs As DataGridView = MakeGrid(False)
    ''' <summary>
    ''' May be Nothing, which is why the search bar adds its caption only when the filter exists.
    ''' </summary>
    Private _branchF As ComboBox

    Public Sub New()
        InitScreen("الموظفون", 1200, 720)

        ' ---- العمود الأيسر: قائمة الموظفين (شريط البحث بالأعلى) ----
        _grid.Tag = Heads("Code", "الرقم", "Name", "الاسم", "Department", "القسم",
                          "JobTitle", "المسمّى", "HireDate", "التعيين",
                          "BasicSalary", "الأساسي", "StatusName", "الحالة")
        _docs.Tag = Heads("Title", "الوثيقة", "FilePath", "الملف", "AddedAt", "أُضيفت")

        AddHandler _grid.SelectionChanged, Sub() ShowSelected()
        AddHandler _search.TextChanged, Sub() ApplyFilter()
        AddHandler _docs.CellDoubleClick, Sub() OpenDoc()
        _status.Items.AddRange(DA_POS.DA_HR.StatusNames)

        Dim left As New Panel With {.Dock = DockStyle.Fill}
        left.Controls.Add(_grid)
        ' Changing the branch filter reloads with the current _id, so the employee being edited
        ' stays selected if it still passes the filter.
        _branchF = BranchFilter(Sub() Reload(_id))
        left.Controls.Add(Bar(DockStyle.Top,
            Items(Cap("بحث:"), _search,
                  If(_branchF Is Nothing, Nothing, Cap(UiText.T("الفرع:"))), _branchF)))
        AddHandler _unassigned.CheckedChanged, Sub() Reload(_id)

        ' ---- العمود الأيمن: تفاصيل الموظف (قالب الـEditor الموحّد) + تبويب الوثائق ----
        Dim right As New Panel With {.Dock = DockStyle.Right, .Width = 480,
                                     .Padding = New Padding(6), .BackColor = ModernTheme.Surface}
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill, .RightToLeftLayout = Me.RightToLeftLayout}

        Dim tabProfile As New TabPage("بيانات الموظف") With {.AutoScroll = True, .Padding = New Padding(6)}
        tabProfile.Controls.Add(BuildEditor())
        Dim tabDocs As New TabPage("الوثائق") With {.Padding = New Padding(4)}
        tabDocs.Controls.Add(_docs)
        tabDocs.Controls.Add(Bar(DockStyle.Bottom,
            Btn("إضافة وثيقة…", AddressOf AddDoc, False), Btn("فتح", AddressOf OpenDoc, False),
            Btn("حذف الوثيقة", AddressOf DeleteDoc, False)))
        tabDocs.Controls.Add(Bar(DockStyle.Top, Cap("نقر مزدوج على الوثيقة يفتح ملفّها")))
        tabs.TabPages.AddRange({tabProfile, tabDocs})
        right.Controls.Add(tabs)
        Me.Controls.Add(left)
        Me.Controls.Add(right)

        Me.Controls.Add(Bar(DockStyle.Top,
            Btn("جديد", AddressOf NewEmployee, False), Btn("حفظ", AddressOf SaveEmployee, True),
            Btn("حذف", AddressOf DeleteEmployee, False)))

        FinishScreen(Sub() LoadAll())
    End Sub

    ''' <summary>شبكة التفاصيل بقالب الـEditor الموحّد: عمود تسمية ثابت + خانة الإدخال تمدّ — ليست شبكة أعمدة ضيّقة.</summary>
    Private Function BuildEditor() As TableLayoutPanel
        Dim t As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2}
        t.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120))
        t.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Dim fields As Object(,) = {
            {"الرقم", _code}, {"الاسم *", _name}, {"الرقم الوطني", _nationalId},
            {"الهاتف", _phone}, {"العنوان", _address},
            {"تاريخ الميلاد", _birth}, {"تاريخ التعيين *", _hire},
            {"القسم", _dept}, {"المسمّى الوظيفي", _job}, {"الوردية", _shift},
            {"الفرع", _branch}, {"حساب المستخدم", _user},
            {"الراتب الأساسي", _basic}, {"البدلات الشهرية", _allow},
            {"الاستقطاعات الشهرية", _ded},
            {"خاضع للضمان الاجتماعي", _ssSubject}, {"رقم الضمان", _ssNumber},
            {"تاريخ الاشتراك بالضمان", _ssJoin},
            {"الحالة", _status}, {"ملاحظات", _notes}}
        ' Each pair in fields becomes one table row: the caption goes in column 0 and the input,
        ' docked to fill, goes in column 1. The array's order is therefore the on-screen order.
        For r As Integer = 0 To fields.GetLength(0) - 1
            Dim input As Control = CType(fields(r, 1), Control)
            input.Dock = DockStyle.Fill
            input.Margin = New Padding(0, 3, 0, 3)
            t.Controls.Add(Cap(CStr(fields(r, 0))), 0, r)
            t.Controls.Add(input, 1, r)
        Next
        Return t
    End Function

    ''' <summary>حساب المستخدم ليس معرّفاً على الهوية بل على معرّف الموظف: ما هو غير مربوط
    ''' أو مربوط بهذا الموظف مباشرة.</summary>
    Private Sub LoadUsers(employeeId As Integer)
        BindCombo(_user, DA_POS.DA_HR.UsersForLink(employeeId), "Name", "—")
    End Sub

    Private Sub LoadAll()
        ' Runs before any combo is bound and before the grid is first loaded.
        DA_POS.DA_HR.SyncUsers(AppSession.UserID)
        BindCombo(_dept, DA_POS.DA_HR.ActiveLookup(DA_POS.DA_HR.LookupKind.Department), "Name", "—")
        BindCombo(_job, DA_POS.DA_HR.ActiveLookup(DA_POS.DA_HR.LookupKind.JobTitle), "Name", "—")
        BindCombo(_shift, DA_POS.DA_HR.ActiveLookup(DA_POS.DA_HR.LookupKind.Shift), "Name", "—")
        BindCombo(_branch, BranchTable(False), "Name", "—")
        ' Reload comes first, then NewEmployee. The editor therefore opens blank with a fresh
        ' code, whatever row the grid binding may have selected.
        Reload()
        NewEmployee()
    End Sub

    ''' <summary>إعادة التحميل. إن مُرِّر رقم موظف، يبحث عنه داخل الشبكة ويضع التركيز عليه.</summary>
    Private Sub Reload(Optional selectId As Integer = -1)
        ' Queries again with the current branch filter and the "unassigned" check box. The search
        ' text is applied afterwards, because the RowFilter belonged to the previous table's view.
        _all = DA_POS.DA_HR.Employees(FilterBranch(_branchF), False, _unassigned.Checked)
        _grid.DataSource = _all.DefaultView
        ApplyFilter()
        ' The default of -1 (or 0) skips reselection.
        If selectId > 0 Then
            For Each r As DataGridViewRow In _grid.Rows
                Dim drv As DataRowView = TryCast(r.DataBoundItem, DataRowView)
                If drv IsNot Nothing AndAlso Convert.ToInt32(drv("ID")) = selectId Then
                    ' CurrentCell must be a visible cell, so the first visible column of the
                    ' matching row is used. Setting it moves the grid selection to that employee.
                    _grid.CurrentCell = r.Cells(_grid.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub ApplyFilter()
        If _all Is Nothing Then Return
        ' Single quotes are doubled for the filter's string literal; [, % and * are wrapped in
        ' brackets so LIKE matches them literally, e.g. "50%" becomes "50[%]". "[" is replaced
        ' first; otherwise the brackets added for % and * would be escaped again.
        Dim s As String = _search.Text.Trim().Replace("'", "''") _
            .Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]")
        ' An empty search clears the filter. Otherwise a row is kept when the text appears
        ' anywhere in its Name, Code or Phone.
        _all.DefaultView.RowFilter = If(s.Length = 0, "",
            "Name LIKE '%" & s & "%' OR Code LIKE '%" & s & "%' OR Phone LIKE '%" & s & "%'")
    End Sub

    ''' <summary>تحميل الموظف المختار في اللوحة (وتحديث تبويب الوثائق).</summary>
    Private Sub ShowSelected()
        ' With no row selected, the editor keeps whatever it already shows.
        Dim r As DataRow = SelectedRow(_grid) : If r Is Nothing Then Return
        _id = Convert.ToInt32(r("ID"))
        _code.Text = Convert.ToString(r("Code"))
        _name.Text = Convert.ToString(r("Name"))
        _nationalId.Text = Convert.ToString(r("NationalID"))
        _phone.Text = Convert.ToString(r("Phone"))
        _address.Text = Convert.ToString(r("Address"))
        ' In this single-line If, both statements after Else belong to the Else branch: the value
        ' is set first, then the box is checked.
        If IsDBNull(r("BirthDate")) Then _birth.Checked = False Else _birth.Value = CDate(r("BirthDate")) : _birth.Checked = True
        _hire.Value = CDate(r("HireDate"))
        ' A null foreign key is shown by setting SelectedValue to -1.
        _dept.SelectedValue = If(IsDBNull(r("DepartmentID")), -1, Convert.ToInt32(r("DepartmentID")))
        _job.SelectedValue = If(IsDBNull(r("JobTitleID")), -1, Convert.ToInt32(r("JobTitleID")))
        _shift.SelectedValue = If(IsDBNull(r("ShiftID")), -1, Convert.ToInt32(r("ShiftID")))
        _branch.SelectedValue = If(IsDBNull(r("BranchID")), -1, Convert.ToInt32(r("BranchID")))
        ' The account list is rebuilt for this employee before SelectedValue is set, so the
        ' employee's own linked account is in the list to be selected.
        LoadUsers(_id)
        _user.SelectedValue = If(IsDBNull(r("UserID")), -1, Convert.ToInt32(r("UserID")))
        _basic.Value = Dec(r("BasicSalary"))
        _allow.Value = Dec(r("Allowances"))
        _ded.Value = Dec(r("Deductions"))
        ' Status is stored 1-based while the combo index is 0-based, e.g. Status 3 gives index 2.
        ' Values of 0 or below clamp to the first item. Saving adds the 1 back.
        _status.SelectedIndex = Math.Max(0, Convert.ToInt32(r("Status")) - 1)
        _notes.Text = Convert.ToString(r("Notes"))
        ' The social-security fields are read only when the table has those columns. Otherwise the
        ' controls keep their previous values.
        If r.Table.Columns.Contains("SsSubject") Then
            _ssSubject.Checked = Not IsDBNull(r("SsSubject")) AndAlso Convert.ToBoolean(r("SsSubject"))
            _ssNumber.Text = Convert.ToString(r("SsNumber"))
            _ssJoin.Checked = Not IsDBNull(r("SsJoinDate"))
            If _ssJoin.Checked Then _ssJoin.Value = CDate(r("SsJoinDate"))
        End If
        _docs.DataSource = DA_POS.DA_HR.EmployeeDocs(_id)
    End Sub

    Private Sub NewEmployee()
        _id = -1
        ' The code box is not cleared here, because it is filled from NextEmployeeCode just below.
        For Each t In {_name, _nationalId, _phone, _address, _notes} : t.Clear() : Next
        Try
            _code.Text = DA_POS.DA_HR.NextEmployeeCode()
        Catch ex As Exception
            _code.Text = ""
        End Try
        LoadUsers(-1)
        _birth.Checked = False
        _hire.Value = Date.Today
        For Each c In {_dept, _job, _shift}
            If c.Items.Count > 0 Then c.SelectedIndex = 0
        Next
        ' The session's branch is preferred; the first branch is used only when the session has
        ' none.
        If AppSession.BranchID > 0 Then
            _branch.SelectedValue = AppSession.BranchID
        ElseIf _branch.Items.Count > 0 Then
            _branch.SelectedIndex = 0
        End If
        _basic.Value = 0 : _allow.Value = 0 : _ded.Value = 0
        _status.SelectedIndex = 0
        _ssSubject.Checked = False : _ssNumber.Text = "" : _ssJoin.Checked = False
        _docs.DataSource = Nothing
        _name.Focus()
    End Sub

    Private Sub SaveEmployee()
        ' The permission checked depends on _id: edit for an existing employee, add for a new one.
        If Not Require(If(_id > 0, CanEdit(), CanAdd()), If(_id > 0, UiText.T("تعديل"), UiText.T("إضافة"))) Then Return
        ' Both fields are checked after trimming. Focus goes to the name even when only the code
        ' is missing.
        If _name.Text.Trim().Length = 0 OrElse _code.Text.Trim().Length = 0 Then
            MessageBox.Show(UiText.T("الرقم والاسم مطلوبان."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            _name.Focus() : Return
        End If
        Act(UiText.T("حفظ الموظف"), Sub()
                                        ' For a new employee _id is -1, so the ID returned here is
                                        ' the only one valid for the steps that follow. The status
                                        ' index is converted back to the 1-based stored value.
                                        Dim newId As Integer = DA_POS.DA_HR.SaveEmployee(_id, _code.Text.Trim(), _name.Text.Trim(),
                                                                                        _nationalId.Text, _phone.Text, _address.Text,
                                                                                        If(_birth.Checked, CType(_birth.Value.Date, Date?), Nothing),
                                                                                        _hire.Value.Date,
                                                                                        ComboId(_dept), ComboId(_job), ComboId(_shift),
                                                                                        ComboId(_branch), _basic.Value, _allow.Value, _ded.Value,
                                                                                        _status.SelectedIndex + 1, _notes.Text, AppSession.UserID)
                                        ' The user link and the social-security details are
                                        ' written after the employee row, using newId rather than
                                        ' _id, so they also work for a first save.
                                        DA_POS.DA_HR.LinkUser(newId, ComboId(_user))
                                        DA_POS.DA_HR.SaveSocialSecurity(newId, _ssSubject.Checked, _ssNumber.Text,
                                            If(_ssJoin.Checked, CType(_ssJoin.Value.Date, Date?), Nothing))
                                        ' Reselects the saved employee in the grid, so the editor
                                        ' and _id follow the saved record.
                                        Reload(newId)
                                        Toast.Success(Me, UiText.T("حُفظ الموظف «") & _name.Text.Trim() & "».")
                                    End Sub)
    End Sub

    Private Sub DeleteEmployee()
        ' An unsaved employee (_id -1) has nothing to delete, so no permission check or prompt is
        ' shown.
        If _id <= 0 OrElse Not Require(CanDelete(), UiText.T("حذف")) Then Return
        If Not Confirm(UiText.T("حذف الموظف «") & _name.Text & UiText.T("»؟")) Then Return
        Act(UiText.T("حذف الموظف"),
            Sub()
                DA_POS.DA_HR.DeleteEmployee(_id)
                ' Reload is called without an ID, and NewEmployee then clears the editor and
                ' resets _id, so the deleted employee's values don't linger.
                Reload()
                NewEmployee()
            End Sub)
    End Sub

    ''' <summary>إضافة وثيقة: نختار ملفاً فنسجّل مساره (بدون نسخ الملف).</summary>
    Private Sub AddDoc()
        ' Documents are keyed by the employee's ID, which exists only after the first save.
        If _id <= 0 Then
            MessageBox.Show(UiText.T("احفظ الموظف أوّلاً ثم أضف وثائقه."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        If Not Require(CanEdit(), UiText.T("تعديل")) Then Return
        Using ofd As New OpenFileDialog() With {.Title = UiText.T("اختر ملف الوثيقة"), .Filter = UiText.T("كل الملفات|*.*")}
            If ofd.ShowDialog(Me) <> DialogResult.OK Then Return
            ' The title is the file name without its extension, e.g. "contract.pdf" gives
            ' "contract". Only the full path is recorded.
            Dim title As String = System.IO.Path.GetFileNameWithoutExtension(ofd.FileName)
            Act(UiText.T("إضافة وثيقة"),
                Sub()
                    DA_POS.DA_HR.AddEmployeeDoc(_id, title, ofd.FileName, AppSession.UserID)
                    ' The document list is refetched for the same employee so the new entry
                    ' appears.
                    _docs.DataSource = DA_POS.DA_HR.EmployeeDocs(_id)
                End Sub)
        End Using
    End Sub

    ''' <summary>فتح ملف الوثيقة المحدّدة بتطبيق النظام الافتراضي.</summary>
    Private Sub OpenDoc()
        Dim r As DataRow = SelectedRow(_docs)
        ' Nothing happens when no document is selected or its path is null.
        If r Is Nothing OrElse IsDBNull(r("FilePath")) Then Return
        Dim path As String = Convert.ToString(r("FilePath"))
        ' Only the path is stored, so a file that was moved or deleted is reported here before
        ' anything is started.
        If Not System.IO.File.Exists(path) Then
            MessageBox.Show(UiText.T("الملف غير موجود في مساره:") & vbCrLf & path,
                            Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Act(UiText.T("فتح وثيقة"), Sub() System.Diagnostics.Process.Start(path))
    End Sub

    Private Sub DeleteDoc()
        Dim r As DataRow = SelectedRow(_docs) : If r Is Nothing OrElse Not Require(CanEdit(), UiText.T("تعديل")) Then Return
        If Not Confirm("حذف الوثيقة «" & Convert.ToString(r("Title")) & "» من سجلّ الموظف؟ (الملف نفسه لا يُحذف)") Then Return
        Act(UiText.T("حذف وثيقة"),
            Sub()
                ' The record is deleted by its own ID, then the list is refetched for the employee
                ' still in the editor.
                DA_POS.DA_HR.DeleteEmployeeDoc(Convert.ToInt32(r("ID")))
                _docs.DataSource = DA_POS.DA_HR.EmployeeDocs(_id)
            End Sub)
    End Sub

End Class
