' Manages employee advances and their installment schedules. The upper grid lists advances for the
' chosen branch, optionally only open ones. The lower grid and summary line follow whichever
' advance is selected. The bottom bars create new advances and post, cancel or print them, and the
' buttons above the lower grid postpone, edit or repay against the selection. Every change goes
' through Act and then calls LoadAll, which rebinds both grids and the employee list. Postpone,
' edit, repay and add then call SelectAdvance with a saved ID so the same advance stays selected
' after the rebind.
Partial Public Class Frm_HR_Advances

    Public Sub New()
        InitScreen(UiText.T("السلف والقروض"), 1150, 680)

        ' Heads pairs each data column name with its caption. Fields read later by name, such as
        ' ID and EmployeeID, come from the bound rows and do not have to appear in this list.
        _grid.Tag = Heads("Code", UiText.T("الرقم"), "Name", UiText.T("الموظف"),
                          "AdvanceDate", UiText.T("التاريخ"), "Amount", UiText.T("المبلغ الأصلي"),
                          "Installments", UiText.T("الأقساط"), "InstallmentAmount", UiText.T("القسط"),
                          "Paid", UiText.T("المسدَّد"), "Remaining", UiText.T("المتبقّي"),
                          "NextDue", UiText.T("القسط القادم"), "StatusName", UiText.T("الحالة"),
                          "Posted", UiText.T("القيد"), "Note", UiText.T("ملاحظة"))
        _installments.Tag = Heads("SeqNo", UiText.T("القسط"), "DueDate", UiText.T("الاستحقاق"),
                           "Amount", UiText.T("القيمة"), "PaidAmount", UiText.T("المسدَّد"),
                           "Open_", UiText.T("المتبقّي"), "StatusName", UiText.T("الحالة"),
                           "Note", UiText.T("ملاحظة"))
        ' Only year and month are shown, because AddAdvance moves the first installment to day 1
        ' of the chosen month.
        _start.CustomFormat = "yyyy-MM"
        AddHandler _openOnly.CheckedChanged, Sub() Act(UiText.T("تحميل السلف"), AddressOf LoadAll)
        AddHandler _grid.SelectionChanged, Sub() LoadInstallments()
        ' A fixed installment value disables the count box, so the two are not edited together;
        ' for example, a value of 50 locks the count, and setting it back to 0 frees it. Both
        ' values are still passed to AddAdvance.
        AddHandler _each.ValueChanged, Sub() _count.Enabled = _each.Value = 0

        ' The horizontal split gives the advances grid the top 230 pixels and the installments
        ' grid plus its button bar the rest.
        Dim split As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal,
                                              .SplitterDistance = 230, .BackColor = ModernTheme.Canvas}
        split.Panel1.Controls.Add(_grid)
        split.Panel2.Controls.Add(_installments)
        split.Panel2.Controls.Add(Bar(DockStyle.Top, Cap(UiText.T("أقساط السلفة المحدَّدة:")),
            Btn(UiText.T("تأجيل القسط"), AddressOf PostponeInstallment, False),
            Btn(UiText.T("تعديل القسط…"), AddressOf EditInstallment, False),
            Btn(UiText.T("سداد مبكر…"), AddressOf Repay, False), _summary))
        Controls.Add(split)

        ' شريط الإجراءات.
        Controls.Add(Bar(DockStyle.Bottom,
            Btn(UiText.T("ترحيل محاسبي"), AddressOf PostAdvance, True),
            Btn(UiText.T("إلغاء السلفة"), AddressOf CancelAdvance, False),
            Btn(UiText.T("كشف الموظف"), AddressOf PrintStatement, False),
            Btn(UiText.T("التقرير الإجمالي"), AddressOf PrintSummary, False)))
        ' شريط الإدخال.
        Controls.Add(Bar(DockStyle.Bottom, Cap(UiText.T("سلفة جديدة:")), _employee,
            Cap(UiText.T("التاريخ")), _date, Cap(UiText.T("المبلغ")), _amount,
            Cap(UiText.T("الأقساط")), _count, Cap(UiText.T("أو قيمة القسط")), _each,
            Cap(UiText.T("أوّل قسط")), _start, Cap(UiText.T("ملاحظة")), _note,
            Btn(UiText.T("إضافة"), AddressOf AddAdvance, True)))
        ' الفرع أوّلاً (يحدّد المجال)، ثم الموظفون، ثم المحدّد، ثم أقساطه.
        _branchF = BranchFilter(Sub() Act(UiText.T("تحميل"), AddressOf LoadAll))
        ' The branch caption is only supplied when BranchFilter returned a control.
        Controls.Add(Bar(DockStyle.Top, Items(If(_branchF Is Nothing, Nothing, Cap(UiText.T("الفرع:"))),
            _branchF, _openOnly,
            Btn(UiText.T("تحديث"), Sub() Act(UiText.T("تحميل"), AddressOf LoadAll), False),
            Btn(UiText.T("إضافة الموظفين من المستخدمين"), AddressOf EmployeesFromUsers, False))))
        FinishScreen(AddressOf LoadAll)
    End Sub

    ' ===== التحميل =====
    Private Sub LoadAll()
        ' The employee list is reloaded with the same branch filter as the advances, so the entry
        ' combo matches the grid's scope.
        BindCombo(_employee, DA_POS.DA_HR.Employees(FilterBranch(_branchF), True, False), "Name", Nothing)
        _grid.DataSource = DA_POS.DA_HR.Advances(_openOnly.Checked, FilterBranch(_branchF))
        ' With no current row but at least one row, the first visible cell of row 0 is made
        ' current. A DataGridView refuses a hidden cell as CurrentCell, which is why the
        ' visible-column check is needed.
        If _grid.CurrentRow Is Nothing AndAlso _grid.Rows.Count > 0 _
           AndAlso _grid.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(
               Function(c) c.Visible) IsNot Nothing Then _
            _grid.CurrentCell = _grid.Rows(0).Cells(
                _grid.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible).Index)
        ' Called directly so the lower grid and summary match the rebound data even when the
        ' selection itself did not change.
        LoadInstallments()
    End Sub

    Private Sub LoadInstallments()
        Dim row = SelectedRow(_grid)
        If row Is Nothing Then
            _installments.DataSource = Nothing
            _summary.Text = String.Empty
            Exit Sub
        End If
        ' On failure the error is logged and the lower grid and summary are cleared.
        Try
            ' The summary figures come from the selected advance row, not from totals over the
            ' installments.
            _installments.DataSource = DA_POS.DA_HR.AdvanceInstallments(Convert.ToInt32(row("ID")))
            _summary.Text = UiText.T("الأصلي ") & Dec(row("Amount")).ToString("N3") &
                UiText.T("   المسدَّد ") & Dec(row("Paid")).ToString("N3") &
                UiText.T("   المتبقّي ") & Dec(row("Remaining")).ToString("N3")
        Catch ex As Exception
            _installments.DataSource = Nothing
            _summary.Text = String.Empty
            PublicFunctions.Log_Error(Text, "LoadInstallments", ex)
        End Try
    End Sub

    Private Sub EmployeesFromUsers()
        If Not Require(CanAdd(), UiText.T("إضافة")) Then Exit Sub
        If Not Confirm(UiText.T("إنشاء موظف لكل مستخدم فعّال ليس له بطاقة موظف؟") & vbCrLf _
                       & UiText.T("الراتب صفر حتى تُكمَل البطاقة من شاشة الموظفين.")) Then Exit Sub
        Act(UiText.T("إضافة الموظفين"), Sub()
            ' Scope comes from the session's branch filter, not from the branch picked on this
            ' screen. A return of 0 means every active user already had an employee record.
            Dim added = DA_POS.DA_HR.EmployeesFromUsers(AppSession.BranchFilter, AppSession.UserID)
            LoadAll()
            Toast.Success(Me, If(added = 0, UiText.T("لكل مستخدم فعّال بطاقة موظف من قبل."),
                                 UiText.T("أُضيف ") & added & UiText.T(" موظفاً.")))
        End Sub)
    End Sub

    Private Sub AddAdvance()
        If Not Require(CanAdd(), UiText.T("إضافة")) Then Exit Sub
        Dim emp = ComboId(_employee)
        If emp Is Nothing OrElse _amount.Value <= 0 Then
            ' The message tells apart an empty employee list from a missing selection or an amount
            ' of zero or less.
            MessageBox.Show(If(_employee.Items.Count = 0,
                UiText.T("لا موظفين بعد. أضفهم من شاشة الموظفين، أو بزرّ «إضافة الموظفين من المستخدمين»."),
                UiText.T("اختر الموظف وأدخل مبلغاً أكبر من صفر.")),
                Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Act(UiText.T("إضافة سلفة"), Sub()
            ' Both the count and the per-installment value are sent. The start is moved to the
            ' first of its month, so picking the 17th of a month gives a first installment on the
            ' 1st of that month.
            Dim added = DA_POS.DA_HR.AddAdvance(emp.Value, _date.Value.Date, _amount.Value,
                CInt(_count.Value), _note.Text, AppSession.UserID, _each.Value,
                New Date(_start.Value.Year, _start.Value.Month, 1))
            ' Amount and installment value are reset, which re-enables the count box. Employee,
            ' dates and count are kept for the next entry.
            _amount.Value = 0
            _each.Value = 0
            _note.Clear()
            LoadAll()
            ' If the new advance falls outside the current filter, no row matches and the
            ' selection stays as the rebind left it.
            SelectAdvance(added)
        End Sub)
    End Sub

    ' يحدّد السلفة لاستعادة المحدّد بعد التحديث.
    Private Sub SelectAdvance(id As Integer)
        ' Scans the bound rows for a matching ID and makes the first visible cell of that row
        ' current.
        For Each r As DataGridViewRow In _grid.Rows
            Dim row = TryCast(r.DataBoundItem, DataRowView)
            If row IsNot Nothing AndAlso Convert.ToInt32(row("ID")) = id Then
                _grid.CurrentCell = r.Cells(_grid.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows a prompt and returns Nothing when no installment row is selected, so callers only need
    ''' to check for Nothing.
    ''' </summary>
    Private Function SelectedInstallment() As DataRow
        Dim row = SelectedRow(_installments)
        If row Is Nothing Then _
            MessageBox.Show(UiText.T("اختر القسط من الجدول السفلي."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return row
    End Function

    Private Sub PostponeInstallment()
        If Not Require(CanDo(ActAdvanceManage), UiText.T("تأجيل أقساط السلف")) Then Exit Sub
        Dim inst = SelectedInstallment()
        If inst Is Nothing Then Exit Sub
        If Not Confirm(UiText.T("تأجيل قسط ") & CDate(inst("DueDate")).ToString("yyyy-MM") & UiText.T(" إلى ما بعد آخر قسط؟")) Then Exit Sub
        ' The advance ID is read before LoadAll rebinds the grid, so it can be reselected
        ' afterwards.
        Dim advId = Convert.ToInt32(SelectedRow(_grid)("ID"))
        Act(UiText.T("تأجيل القسط"), Sub()
            DA_POS.DA_HR.PostponeInstallment(Convert.ToInt32(inst("ID")), AppSession.UserID)
            LoadAll()
            SelectAdvance(advId)
        End Sub)
    End Sub

    Private Sub EditInstallment()
        If Not Require(CanDo(ActAdvanceManage), UiText.T("تعديل أقساط السلف")) Then Exit Sub
        Dim inst = SelectedInstallment()
        If inst Is Nothing Then Exit Sub
        ' The current installment value is offered as the starting amount.
        Dim newAmount = AskAmount(UiText.T("قيمة قسط ") & CDate(inst("DueDate")).ToString("yyyy-MM") &
                                  UiText.T(" (ما بعده يُعاد توزيعه):"), Dec(inst("Amount")))
        If newAmount Is Nothing Then Exit Sub
        Dim advId = Convert.ToInt32(SelectedRow(_grid)("ID"))
        Act(UiText.T("تعديل القسط"), Sub()
            DA_POS.DA_HR.EditInstallment(Convert.ToInt32(inst("ID")), newAmount.Value, AppSession.UserID)
            LoadAll()
            SelectAdvance(advId)
        End Sub)
    End Sub

    Private Sub Repay()
        If Not Require(CanDo(ActAdvanceManage), UiText.T("السداد المبكر")) Then Exit Sub
        Dim row = SelectedRow(_grid)
        If row Is Nothing Then Exit Sub
        Dim remaining = Dec(row("Remaining"))
        Dim inst = Dec(row("InstallmentAmount"))
        ' A worked case: an installment of 50 with 30 remaining suggests 30, and an installment of
        ' 0 suggests the whole remaining amount.
        Dim suggestion = If(inst > 0, Math.Min(inst, remaining), remaining)
        ' سداد مبكر؛ يدعم السداد الجزئي.
        Dim amount = AskAmount(UiText.T("مبلغ السداد المبكر نقداً لسلفة «") &
            Convert.ToString(row("Name")) & UiText.T("» (القسط ") & inst.ToString("N3") &
            UiText.T("، المتبقّي ") & remaining.ToString("N3") & "):", suggestion)
        If amount Is Nothing Then Exit Sub
        ' Amounts of zero or less are already turned into Nothing by AskAmount, so only
        ' overpayment is checked here.
        If amount.Value > remaining Then
            Toast.Info(Me, UiText.T("المبلغ أكبر من المتبقّي ") & remaining.ToString("N3") & ".")
            Exit Sub
        End If
        ' The confirmation shows both the journal entry and the balance that will be left.
        If Not Confirm(UiText.T("تسجيل سداد ") & amount.Value.ToString("N3") & UiText.T(" من سلفة «") & Convert.ToString(row("Name")) &
                       UiText.T("»؟") & vbCrLf & UiText.T("القيد: مدين الصندوق / دائن سلف الموظفين بالمبلغ نفسه، ويبقى ") &
                       (remaining - amount.Value).ToString("N3") & ".") Then Exit Sub
        Dim advId = Convert.ToInt32(row("ID"))
        Act(UiText.T("السداد المبكر"), Sub()
            ' Repayment is recorded for today with an empty note.
            DA_POS.DA_HR.RepayAdvance(advId, amount.Value, Date.Today, String.Empty, AppSession.UserID)
            LoadAll()
            SelectAdvance(advId)
            Toast.Success(Me, UiText.T("سُجّل السداد وقيده."))
        End Sub)
    End Sub

    ''' <summary>
    ''' يطلب مبلغاً واحداً (بديل عصري لـ InputBox).
    ''' يُرجع Nothing عند الإلغاء أو إذا لم يكن المبلغ أكبر من صفر.
    ''' </summary>
    Private Function AskAmount(prompt As String, initial As Decimal) As Decimal?
        Using dlg As New Form With {.Text = Text, .StartPosition = FormStartPosition.CenterParent,
                                    .FormBorderStyle = FormBorderStyle.FixedDialog,
                                    .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False,
                                    .ClientSize = New Size(420, 140), .RightToLeft = RightToLeft.Yes,
                                    .RightToLeftLayout = True, .BackColor = ModernTheme.Surface,
                                    .Font = ModernTheme.BodyFont}
            ' The starting value is clamped to 0 through 10,000,000 to fit the box. For example,
            ' -5 shows as 0 and 12,000,000 shows as 10,000,000.
            Dim amount As New NumberBox With {.Minimum = 0, .Maximum = 10000000, .DecimalPlaces = 3,
                                                  .ThousandsSeparator = True, .Value = CDec(Math.Min(10000000,
                                                      Math.Max(0, initial))), .Width = 180, .Location = New Point(120, 50)}
            Dim ok As New Button With {.Text = UiText.T("موافق"), .DialogResult = DialogResult.OK, .Size = New Size(100, 34), .Location = New Point(210, 96)}
            Dim cancel As New Button With {.Text = UiText.T("إلغاء"), .DialogResult = DialogResult.Cancel, .Size = New Size(100, 34), .Location = New Point(100, 96)}
            ModernLayout.Accent(ok)
            ModernLayout.Secondary(cancel)
            Dim promptLabel As New Label With {.Text = prompt, .Dock = DockStyle.Top, .Height = 44,
                                               .Padding = New Padding(12, 10, 12, 0)}
            dlg.Controls.AddRange(New Control() {amount, ok, cancel, promptLabel})
            dlg.AcceptButton = ok
            dlg.CancelButton = cancel
            ' Focus and a full selection on Shown let the user overwrite the suggested amount by
            ' simply typing.
            AddHandler dlg.Shown, Sub()
                                      amount.Focus()
                                      amount.Select(0, amount.Text.Length)
                                  End Sub
            ' Cancel and a value of 0 both give Nothing. The Using block disposes the dialog on
            ' either path.
            If dlg.ShowDialog(Me) <> DialogResult.OK OrElse amount.Value <= 0 Then Return Nothing
            Return amount.Value
        End Using
    End Function

    Private Sub PostAdvance()
        Dim row = SelectedRow(_grid)
        ' With no selected advance the method exits before the permission check, so no permission
        ' message is shown.
        If row Is Nothing OrElse Not Require(CanDo(ActPost), UiText.T("الترحيل المحاسبي")) Then Exit Sub
        If Not Confirm(UiText.T("ترحيل سلفة «") & Convert.ToString(row("Name")) & UiText.T("» بمبلغ ") &
                       Dec(row("Amount")).ToString("N3") & UiText.T(" إلى المحاسبة؟")) Then Exit Sub
        Act(UiText.T("ترحيل السلفة"), Sub()
            ' The returned text "ALREADY_POSTED" means the advance had been posted before; any
            ' other result is reported as a fresh posting.
            Dim period = DA_POS.DA_HR.PostAdvance(Convert.ToInt32(row("ID")), AppSession.UserID)
            LoadAll()
            Toast.Success(Me, If(period = "ALREADY_POSTED", UiText.T("السلفة مرحَّلة من قبل."),
                                 UiText.T("رُحّلت السلفة.")))
        End Sub)
    End Sub

    Private Sub CancelAdvance()
        Dim row = SelectedRow(_grid)
        ' Cancelling requires delete permission and confirmation; the data layer receives only the
        ' advance ID.
        If row Is Nothing OrElse Not Require(CanDelete(), UiText.T("حذف")) Then Exit Sub
        If Not Confirm(UiText.T("إلغاء سلفة «") & Convert.ToString(row("Name")) & UiText.T("»؟")) Then Exit Sub
        Act(UiText.T("إلغاء السلفة"), Sub()
            DA_POS.DA_HR.CancelAdvance(Convert.ToInt32(row("ID")))
            LoadAll()
        End Sub)
    End Sub

    Private Sub PrintStatement()
        If Not Require(CanPrint(), UiText.T("طباعة")) Then Exit Sub
        Dim row = SelectedRow(_grid)
        ' The employee comes from the selected advance when there is one, otherwise from the entry
        ' combo. The message appears only when neither gives an ID.
        Dim empId As Integer? = If(row IsNot Nothing, Convert.ToInt32(row("EmployeeID")), ComboId(_employee))
        If Not empId.HasValue Then
            MessageBox.Show(UiText.T("اختر سلفة الموظف من الجدول."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim empName = If(row IsNot Nothing, Convert.ToString(row("Name")), _employee.Text)
        Act(UiText.T("كشف السلف"), Sub() A4PrintDialog.ShowFor(Me, HrPrint.AdvanceStatement(empId.Value, empName)))
    End Sub

    Private Sub PrintSummary()
        If Not Require(CanPrint(), UiText.T("طباعة")) Then Exit Sub
        ' The summary report uses the same branch filter as the grid.
        Act(UiText.T("التقرير الإجمالي"), Sub() A4PrintDialog.ShowFor(Me, HrPrint.AdvancesSummary(FilterBranch(_branchF))))
    End Sub

End Class
