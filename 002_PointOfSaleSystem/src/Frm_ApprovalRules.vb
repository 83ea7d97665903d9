' Maintains purchase approval rules, each tying a document type, an optional branch, approver and
' group, an amount range and a level. The constructor picks the UI language and builds every
' control in code. On Load the lookups and the rule grid are filled. Selecting a grid row copies
' that rule into the edit panel and records its ID in _editingId, which Save and Delete then act
' on; both reload the grid and clear the panel afterwards. Each reload also rebuilds the header
' banner from a coverage query listing the amount ranges no active rule covers. A string snapshot
' of the edit fields is taken when the form is first shown and after every load or clear, so the
' exit button can warn about unsaved edits.
Partial Public Class Frm_ApprovalRules

    ''' <summary>
    ''' Holds -1 while the panel describes a new rule and the loaded row's ID otherwise. DeleteRule
    ''' refuses any value of 0 or less, and SaveRule's success message uses it to choose between
    ''' "added" and "modified".
    ''' </summary>
    Private _editingId As Integer = -1
    ''' <summary>
    ''' Stays Nothing until the form is first shown. While it is Nothing, the exit guard never
    ''' prompts, and LoadSelectedIntoForm and ClearForm leave it unset.
    ''' </summary>
    Private _formSnapshot As String
    ''' <summary>
    ''' Vertical offset added by AddField and the controls placed below it. It is 0 for the first
    ''' row of fields and 56 for the second.
    ''' </summary>
    Private _rowTop As Integer

    Public Sub New()
        ' A LanguagID setting of 1 selects Arabic and any other value selects English. This must
        ' run before BuildUi, which reads LanguageID to decide right-to-left layout.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If

        BuildUi()
        ModernRtl.ApplyArabicLogic(Me)

        ' Lookups and rules are loaded on Load, not here, so no data access happens while the
        ' controls are being built.
        AddHandler Me.Load, AddressOf OnFormLoad
    End Sub

    Private Sub BuildUi()
        Text = UiText.T("قواعد الموافقة على المشتريات")
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(1080, 640)
        MinimumSize = New Size(980, 560)
        BackColor = ModernTheme.Canvas

        Dim rtl As Boolean = PublicVariables.LanguageID = Languages.Arabic
        Me.RightToLeft = If(rtl, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = rtl

        ' ---- Header ----
        Dim header As New Panel() With {
            .Dock = DockStyle.Top, .Height = 88, .BackColor = ModernTheme.Surface}
        Dim title As New Label() With {
            .Text = UiText.T("من يعتمد ماذا"), .Font = ModernTheme.TitleFont,
            .ForeColor = ModernTheme.TextPrimary, .AutoSize = False,
            .Size = New Size(400, 30), .Location = New Point(20, 14)}
        ' The text and colour of this label are set later by ShowCoverage.
        _coverage.AutoSize = False
        _coverage.Size = New Size(1000, 34)
        _coverage.Location = New Point(20, 46)
        _coverage.Font = ModernTheme.BodyFont
        _coverage.ForeColor = ModernTheme.TextSecondary
        header.Controls.AddRange(New Control() {title, _coverage})

        ' ---- Form panel (docked bottom) ----
        Dim formPanel As New Panel() With {
            .Dock = DockStyle.Bottom, .Height = 206, .BackColor = ModernTheme.Surface}

        ' Each AddField call returns the next x. The first row lands at 20, 192, 364 and 556,
        ' because each step adds the field width plus 12.
        Dim x As Integer = 20
        x = AddField(formPanel, UiText.T("نوع المستند"), _cmbDocType, x, 160)
        x = AddField(formPanel, UiText.T("الفرع"), _cmbBranch, x, 160)
        x = AddField(formPanel, UiText.T("المعتمِد"), _cmbUser, x, 180)
        x = AddField(formPanel, UiText.T("المجموعة"), _cmbGroup, x, 160)

        ' The second row starts again at x 20. Its fields land at 20, 142 and 264, which leaves x
        ' at 356 for the checkbox.
        _rowTop = 56
        x = 20
        x = AddField(formPanel, UiText.T("من مبلغ"), _txtMin, x, 110)
        x = AddField(formPanel, UiText.T("إلى مبلغ"), _txtMax, x, 110)
        x = AddField(formPanel, UiText.T("المستوى"), _numLevel, x, 80)

        _chkActive.Text = UiText.T("فعّالة")
        _chkActive.Checked = True
        _chkActive.Font = ModernTheme.BodyFont
        _chkActive.AutoSize = False
        _chkActive.Size = New Size(90, 26)
        ' Placed at y 98, in line with the second row's inputs, which sit at 38 + 56 = 94.
        _chkActive.Location = New Point(x, 42 + _rowTop)
        formPanel.Controls.Add(_chkActive)

        formPanel.Controls.Add(New Label() With {
            .Text = UiText.T("اترك «إلى مبلغ» فارغاً ليعني بلا سقف أعلى  •  اترك المعتمِد فارغاً ليعني أي مستخدم"),
            .Font = ModernTheme.CaptionFont, .ForeColor = ModernTheme.TextSecondary,
            .AutoSize = False, .Size = New Size(700, 20), .Location = New Point(20, 78 + _rowTop)})

        Dim btnSave As Button = New Button() With {
            .Text = UiText.T("حفظ القاعدة"), .Size = New Size(140, 38),
            .Location = New Point(20, 102 + _rowTop),
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Accent,
            .ForeColor = Color.White, .Font = ModernTheme.GetFont(10.0F, FontStyle.Bold),
            .Cursor = Cursors.Hand}
        btnSave.FlatAppearance.BorderSize = 0
        AddHandler btnSave.Click, AddressOf OnSaveClick

        Dim btnNew As Button = New Button() With {
            .Text = UiText.T("قاعدة جديدة"), .Size = New Size(130, 38),
            .Location = New Point(170, 102 + _rowTop),
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface,
            .ForeColor = ModernTheme.TextPrimary, .Font = ModernTheme.BodyFont}
        btnNew.FlatAppearance.BorderColor = ModernTheme.BorderStrong
        AddHandler btnNew.Click, AddressOf OnNewClick

        Dim btnDelete As Button = New Button() With {
            .Text = UiText.T("حذف المحدّدة"), .Size = New Size(130, 38),
            .Location = New Point(310, 102 + _rowTop),
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface,
            .ForeColor = ModernTheme.Danger, .Font = ModernTheme.BodyFont}
        btnDelete.FlatAppearance.BorderColor = ModernTheme.Border
        AddHandler btnDelete.Click, AddressOf OnDeleteClick

        formPanel.Controls.AddRange(New Control() {btnSave, btnNew, btnDelete})

        ' ---- Grid ----
        _grid.Dock = DockStyle.Fill
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.ReadOnly = True
        _grid.MultiSelect = False
        _grid.RowHeadersVisible = False
        _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ModernSkin.SkinGrid(_grid)
        _grid.RowTemplate.Height = 34
        AddHandler _grid.SelectionChanged, AddressOf OnSelectionChanged
        AddHandler _grid.CellFormatting, AddressOf OnCellFormatting

        Dim gridHost As New Panel() With {
            .Dock = DockStyle.Fill, .Padding = New Padding(16),
            .BackColor = ModernTheme.Canvas}
        gridHost.Controls.Add(_grid)

        ' The Fill host is added first and the header last. Docking then lets the header and form
        ' panel claim their edges before the grid takes the remaining space.
        Me.Controls.Add(gridHost)
        Me.Controls.Add(formPanel)
        Me.Controls.Add(header)

        ' Exit button with an unsaved-changes guard
        ScreenChrome.AddExitButton(Me,
            Function()
                ' Returning Nothing lets the exit go ahead, either before the first snapshot
                ' exists or when the fields match it. Any other return is the prompt text handed
                ' to the exit button.
                If _formSnapshot Is Nothing OrElse FormState() = _formSnapshot Then Return Nothing
                Return UiText.T("في نموذج القاعدة تعديل لم يُحفظ. الخروج دون حفظه؟")
            End Function)

        ' Shown fires after Load has bound the combos, so the baseline snapshot reflects the
        ' populated form.
        AddHandler Me.Shown, AddressOf OnFirstShow
    End Sub

    Private Function FormState() As String
        ' Joins the fields with character 31, so values containing ordinary punctuation cannot run
        ' together. The doc type is compared by index and the other combos by SelectedValue. The
        ' text boxes are trimmed, so "0" and "0 " count as unchanged.
        Return String.Join(ChrW(31),
                           Convert.ToString(_cmbDocType.SelectedIndex),
                           Convert.ToString(_cmbBranch.SelectedValue),
                           Convert.ToString(_cmbUser.SelectedValue),
                           Convert.ToString(_cmbGroup.SelectedValue),
                           _txtMin.Text.Trim(), _txtMax.Text.Trim(),
                           Convert.ToString(_numLevel.Value),
                           Convert.ToString(_chkActive.Checked))
    End Function

    ''' <summary>Adds a captioned input and returns the next X position.</summary>
    Private Function AddField(host As Control, caption As String,
                              field As Control, x As Integer,
                              width As Integer) As Integer
        ' Caption at 16 + _rowTop and input at 38 + _rowTop, both given the same width.
        host.Controls.Add(New Label() With {
            .Text = caption, .Font = ModernTheme.CaptionFont,
            .ForeColor = ModernTheme.TextSecondary, .AutoSize = False,
            .Size = New Size(width, 18), .Location = New Point(x, 16 + _rowTop)})
        field.Font = ModernTheme.BodyFont
        field.Size = New Size(width, 26)
        field.Location = New Point(x, 38 + _rowTop)
        host.Controls.Add(field)
        ' The 12-pixel gap separates this field from the next one.
        Return x + width + 12
    End Function

    Private Sub LoadLookups()
        ' Document type
        _cmbDocType.DropDownStyle = ComboBoxStyle.DropDownList
        ' Clearing first keeps a repeated call from duplicating entries. Only purchase requests
        ' and purchase orders are offered.
        _cmbDocType.Items.Clear()
        _cmbDocType.Items.Add(New DocTypeItem(PurchaseDocType.PurchaseRequest))
        _cmbDocType.Items.Add(New DocTypeItem(PurchaseDocType.PurchaseOrder))
        SafeUI.SelectFirst(_cmbDocType)

        ' Level
        _numLevel.Minimum = 1
        ' Levels run from 1 to 5. A stored LevelNo outside that range makes the assignment in
        ' LoadSelectedIntoForm throw, and its Catch only logs the error.
        _numLevel.Maximum = 5
        _numLevel.Value = 1

        ' Branch (with "all" option)
        Try
            Dim branches As DataTable = New DA_POS.DA_Branches().SelectAll()
            ' Clone copies the schema only. That lets the sentinel row with ID -1 go first, ahead
            ' of the imported branches. ClearForm selects -1, and SaveRule turns any value not
            ' above 0 into DBNull.
            Dim withAll As DataTable = branches.Clone()
            Dim allRow As DataRow = withAll.NewRow()
            allRow("ID") = -1
            If withAll.Columns.Contains("ArName") Then allRow("ArName") = "كل الفروع"
            withAll.Rows.Add(allRow)
            For Each r As DataRow In branches.Rows
                withAll.ImportRow(r)
            Next
            _cmbBranch.DropDownStyle = ComboBoxStyle.DropDownList
            _cmbBranch.ValueMember = "ID"
            _cmbBranch.DisplayMember = "ArName"
            _cmbBranch.DataSource = withAll
        Catch ex As Exception
            ' On failure the error is only logged and the combo stays unbound. Its SelectedValue
            ' then remains Nothing, which SaveRule stores as DBNull.
            PublicFunctions.Log_Error(Me.Text, "Branches", ex)
        End Try

        ' User (with "any" option)
        Try
            ' Same sentinel pattern as the branches, but the display column is UserName.
            Dim users As DataTable = DA_POS.DA_Users.GetAllUsers()
            Dim withAny As DataTable = users.Clone()
            Dim anyRow As DataRow = withAny.NewRow()
            anyRow("ID") = -1
            If withAny.Columns.Contains("UserName") Then anyRow("UserName") = "أي معتمِد"
            withAny.Rows.Add(anyRow)
            For Each r As DataRow In users.Rows
                withAny.ImportRow(r)
            Next
            _cmbUser.DropDownStyle = ComboBoxStyle.DropDownList
            _cmbUser.ValueMember = "ID"
            _cmbUser.DisplayMember = "UserName"
            _cmbUser.DataSource = withAny
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Users", ex)
        End Try

        ' Group (with "any group" option)
        Try
            ' Same sentinel pattern again, for the groups, with the display column ArName.
            Dim groups As DataTable = New DA_POS.DA_UserGroups().SelectAll()
            Dim withAny As DataTable = groups.Clone()
            Dim anyRow As DataRow = withAny.NewRow()
            anyRow("ID") = -1
            If withAny.Columns.Contains("ArName") Then anyRow("ArName") = "كل المجموعات"
            withAny.Rows.Add(anyRow)
            For Each r As DataRow In groups.Rows
                withAny.ImportRow(r)
            Next
            _cmbGroup.DropDownStyle = ComboBoxStyle.DropDownList
            _cmbGroup.ValueMember = "ID"
            _cmbGroup.DisplayMember = "ArName"
            _cmbGroup.DataSource = withAny
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Groups", ex)
        End Try
    End Sub

    Private Sub LoadRules()
        Try
            ' Besides the eight bound columns, the table must carry ID, TypeID, BranchID, UserID
            ' and LevelNo. LoadSelectedIntoForm reads those through DataBoundItem even though the
            ' grid does not show them.
            Dim tbl As DataTable = New DA_POS.DA_ApprovalRules().List()

            ' Turning off auto-generation before binding limits the grid to the columns added
            ' below. They are rebuilt on every reload.
            _grid.AutoGenerateColumns = False
            _grid.Columns.Clear()
            AddColumn("DocTypeName", UiText.T("نوع المستند"), 16)
            AddColumn("BranchName", UiText.T("الفرع"), 16)
            AddColumn("UserName", UiText.T("المعتمِد"), 16)
            AddColumn("GroupName", UiText.T("المجموعة"), 14)
            AddColumn("MinAmount", UiText.T("من"), 11)
            AddColumn("MaxAmount", UiText.T("إلى"), 11)
            AddColumn("LevelNo", UiText.T("المستوى"), 10)
            AddColumn("IsActive", UiText.T("فعّالة"), 9)

            ' ShowCoverage follows every reload, so the banner reflects each save and delete.
            _grid.DataSource = tbl
            ShowCoverage()

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "LoadRules", ex)
            MessageBox.Show(UiText.T("تعذّر تحميل القواعد.") & vbCrLf & ex.Message,
                            UiText.T("خطأ"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub AddColumn(field As String, header As String, weight As Integer)
        Dim col As New DataGridViewTextBoxColumn()
        ' OnCellFormatting matches on this "Col_" prefix, so renaming a column here also means
        ' updating that Select Case.
        col.Name = "Col_" & field
        col.DataPropertyName = field
        col.HeaderText = header
        ' Weights are relative: the eight sum to 103, so the document type column gets about
        ' 16/103 of the width.
        col.FillWeight = weight
        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        _grid.Columns.Add(col)
    End Sub

    Private Sub OnCellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        ' Row index -1 is the header row and needs no formatting.
        If e.RowIndex < 0 Then Return
        Select Case _grid.Columns(e.ColumnIndex).Name
            Case "Col_MaxAmount"
                ' A missing upper bound displays as the no-ceiling text in the Info colour. Any
                ' other value is formatted with N2, so 1500 shows as 1,500.00 under the current
                ' culture.
                If e.Value Is Nothing OrElse IsDBNull(e.Value) Then
                    e.Value = UiText.T("بلا سقف")
                    e.CellStyle.ForeColor = ModernTheme.Info
                    e.FormattingApplied = True
                Else
                    e.Value = Convert.ToDouble(e.Value).ToString("N2")
                    e.FormattingApplied = True
                End If
            Case "Col_MinAmount"
                ' A DBNull minimum is left for the grid's default display.
                If Not IsDBNull(e.Value) Then
                    e.Value = Convert.ToDouble(e.Value).ToString("N2")
                    e.FormattingApplied = True
                End If
            Case "Col_IsActive"
                If Not IsDBNull(e.Value) Then
                    Dim active As Boolean = Convert.ToBoolean(e.Value)
                    ' The active flag becomes a tick or a cross, coloured green for active and in
                    ' secondary text colour for inactive.
                    e.Value = If(active, "✓", "✕")
                    e.CellStyle.ForeColor = If(active, ModernTheme.Success, ModernTheme.TextSecondary)
                    e.CellStyle.Font = ModernTheme.BodyBoldFont
                    e.FormattingApplied = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Shows in the banner, for each document type, the amount ranges
    ''' that have no active approver.
    ''' </summary>
    Private Sub ShowCoverage()
        Try
            ' Each row holds one document type's name, its count of active rules and the lowest
            ' and highest bounds among them.
            Dim cov As DataTable = New DA_POS.DA_ApprovalRules().Coverage()
            Dim gaps As New List(Of String)
            For Each r As DataRow In cov.Rows
                Dim dt As String = Convert.ToString(r("DocTypeName"))
                Dim count As Integer = Convert.ToInt32(r("ActiveRules"))
                ' With no active rules, that single message covers the type, and the range checks
                ' are skipped.
                If count = 0 Then
                    gaps.Add(dt & UiText.T(": لا توجد قاعدة فعّالة — لن يستطيع أحد الاعتماد"))
                    Continue For
                End If
                ' A lowest minimum above zero means smaller amounts have no approver. For example,
                ' a LowestMin of 1000 reports amounts below 1,000.
                If Not IsDBNull(r("LowestMin")) AndAlso Convert.ToDouble(r("LowestMin")) > 0D Then
                    gaps.Add(dt & UiText.T(": المبالغ أقل من ") &
                             Convert.ToDouble(r("LowestMin")).ToString("N0") &
                             UiText.T(" بلا معتمِد"))
                End If
                ' Any non-null HighestMax is reported as uncovered above that value. Only a DBNull
                ' here marks the top as covered. Only the bottom and top are examined, not the
                ' spaces between ranges.
                If Not IsDBNull(r("HighestMax")) Then
                    gaps.Add(dt & UiText.T(": المبالغ أعلى من ") &
                             Convert.ToDouble(r("HighestMax")).ToString("N0") &
                             UiText.T(" بلا معتمِد"))
                End If
            Next

            ' No gaps, including an empty coverage table, shows the full-coverage message in the
            ' success colour.
            If gaps.Count = 0 Then
                _coverage.ForeColor = ModernTheme.Success
                _coverage.Text = UiText.T("✓ التغطية كاملة — كل مبلغ له معتمِد.")
            Else
                _coverage.ForeColor = ModernTheme.Danger
                _coverage.Text = "⚠ " & String.Join("   •   ", gaps.ToArray())
            End If
        Catch ex As Exception
            ' On failure the banner is simply blanked, and nothing is logged.
            _coverage.Text = String.Empty
        End Try
    End Sub

    Private Sub LoadSelectedIntoForm()
        If _grid.CurrentRow Is Nothing OrElse _grid.CurrentRow.Index < 0 Then Return
        ' The grid is bound to a DataTable, so each row's bound item is a DataRowView. Anything
        ' else is ignored.
        Dim rowV = TryCast(_grid.CurrentRow.DataBoundItem, DataRowView)
        If rowV Is Nothing Then Return

        Try
            ' The ID is recorded first. If a later step throws, _editingId already points at this
            ' row even though the fields are only partly loaded.
            _editingId = Convert.ToInt32(rowV("ID"))

            Dim dt As Integer = Convert.ToInt32(rowV("TypeID"))
            ' The document type is matched by enum value. If no item matches, the previous
            ' selection stays.
            For i As Integer = 0 To _cmbDocType.Items.Count - 1
                If DirectCast(_cmbDocType.Items(i), DocTypeItem).Value = dt Then
                    _cmbDocType.SelectedIndex = i
                    Exit For
                End If
            Next

            ' A DBNull foreign key selects the -1 sentinel row added by LoadLookups.
            _cmbBranch.SelectedValue = If(IsDBNull(rowV("BranchID")), -1,
                                          Convert.ToInt32(rowV("BranchID")))
            _cmbUser.SelectedValue = If(IsDBNull(rowV("UserID")), -1,
                                        Convert.ToInt32(rowV("UserID")))
            ' GroupID is read only when the list returned it. Otherwise the group combo keeps its
            ' current selection.
            If rowV.Row.Table.Columns.Contains("GroupID") Then
                _cmbGroup.SelectedValue = If(IsDBNull(rowV("GroupID")), -1,
                                             Convert.ToInt32(rowV("GroupID")))
            End If

            ' The "0.##" format drops trailing zeros and group separators, so 2000 becomes "2000"
            ' and 1500.5 becomes "1500.5". SaveRule's Double.TryParse can read these back.
            _txtMin.Text = If(IsDBNull(rowV("MinAmount")), "0",
                              Convert.ToDouble(rowV("MinAmount")).ToString("0.##"))
            ' An empty maximum means no ceiling, which is the same convention SaveRule applies
            ' when saving.
            _txtMax.Text = If(IsDBNull(rowV("MaxAmount")), "",
                              Convert.ToDouble(rowV("MaxAmount")).ToString("0.##"))
            _numLevel.Value = If(IsDBNull(rowV("LevelNo")), 1,
                                 Convert.ToInt32(rowV("LevelNo")))
            ' A DBNull IsActive is treated as active.
            _chkActive.Checked = IsDBNull(rowV("IsActive")) OrElse Convert.ToBoolean(rowV("IsActive"))

            ' Re-baselining makes the freshly loaded rule count as unchanged for the exit guard.
            If _formSnapshot IsNot Nothing Then _formSnapshot = FormState()

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "LoadSelected", ex)
        End Try
    End Sub

    Private Sub ClearForm()
        ' Resetting to -1 makes the next save a new rule.
        _editingId = -1
        SafeUI.SelectFirst(_cmbDocType)
        _cmbBranch.SelectedValue = -1
        _cmbUser.SelectedValue = -1
        _cmbGroup.SelectedValue = -1
        _txtMin.Text = "0"
        _txtMax.Text = ""
        _numLevel.Value = 1
        _chkActive.Checked = True
        ' Re-baselining makes the cleared panel count as unchanged for the exit guard.
        If _formSnapshot IsNot Nothing Then _formSnapshot = FormState()
    End Sub

    Private Sub SaveRule()
        Try
            Dim minVal As Double = 0D
            ' An empty minimum stays 0, while non-numeric text aborts with a warning. The minimum
            ' and maximum are not compared with each other here.
            If _txtMin.Text.Trim().Length > 0 AndAlso
               Not Double.TryParse(_txtMin.Text.Trim(), minVal) Then
                Toast.Warn(Me, UiText.T("قيمة «من مبلغ» غير صحيحة."))
                Return
            End If

            ' An empty maximum is saved as DBNull, which the grid and the panel show as no
            ' ceiling.
            Dim maxVal As Object = DBNull.Value
            If _txtMax.Text.Trim().Length > 0 Then
                Dim m As Double
                If Not Double.TryParse(_txtMax.Text.Trim(), m) Then
                    Toast.Warn(Me, UiText.T("قيمة «إلى مبلغ» غير صحيحة — اتركها فارغة لتعني بلا سقف."))
                    Return
                End If
                maxVal = m
            End If

            Dim branchVal As Object = DBNull.Value
            ' Only IDs above 0 are stored, so the -1 sentinel and an unbound combo both become
            ' DBNull.
            If _cmbBranch.SelectedValue IsNot Nothing AndAlso
               Convert.ToInt32(_cmbBranch.SelectedValue) > 0 Then
                branchVal = Convert.ToInt32(_cmbBranch.SelectedValue)
            End If
            Dim userVal As Object = DBNull.Value
            If _cmbUser.SelectedValue IsNot Nothing AndAlso
               Convert.ToInt32(_cmbUser.SelectedValue) > 0 Then
                userVal = Convert.ToInt32(_cmbUser.SelectedValue)
            End If
            Dim groupVal As Object = DBNull.Value
            If _cmbGroup.SelectedValue IsNot Nothing AndAlso
               Convert.ToInt32(_cmbGroup.SelectedValue) > 0 Then
                groupVal = Convert.ToInt32(_cmbGroup.SelectedValue)
            End If

            Dim dt As Integer = DirectCast(_cmbDocType.SelectedItem, DocTypeItem).Value

            Dim da As New DA_POS.DA_ApprovalRules()
            ' Receives -1 for a new rule, or the ID of the row loaded into the panel.
            da.Save(_editingId, dt, branchVal, minVal, maxVal,
                    CInt(_numLevel.Value), userVal, groupVal, _chkActive.Checked)

            ' The message is chosen before ClearForm resets _editingId.
            Toast.Success(Me, If(_editingId > 0, UiText.T("تم تعديل القاعدة."), UiText.T("تمت إضافة القاعدة.")))
            ' Reloading first and then clearing leaves the panel, the snapshot and _editingId
            ' ready for a new rule.
            LoadRules()
            ClearForm()

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "SaveRule", ex)
            MessageBox.Show(ex.Message, UiText.T("تعذّر الحفظ"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub DeleteRule()
        ' Delete needs a rule loaded from the grid, because a cleared panel has no ID.
        If _editingId <= 0 Then
            Toast.Warn(Me, UiText.T("اختر قاعدة من القائمة أولاً."))
            Return
        End If
        ' Anything other than Yes cancels without touching the data.
        If MessageBox.Show(UiText.T("هل تريد حذف هذه القاعدة؟"), UiText.T("تأكيد"),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        Try
            Dim da As New DA_POS.DA_ApprovalRules()
            da.Delete(_editingId)
            Toast.Success(Me, UiText.T("تم حذف القاعدة."))
            LoadRules()
            ClearForm()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "DeleteRule", ex)
            MessageBox.Show(ex.Message, UiText.T("تعذّر الحذف"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub OnFormLoad(sender As Object, e As EventArgs)
        ' Lookups are bound before the rules, so a row selected during the grid load can set the
        ' combos' SelectedValue.
        LoadLookups()
        LoadRules()
    End Sub

    Private Sub OnSaveClick(sender As Object, e As EventArgs)
        SaveRule()
    End Sub

    Private Sub OnNewClick(sender As Object, e As EventArgs)
        ClearForm()
    End Sub

    Private Sub OnDeleteClick(sender As Object, e As EventArgs)
        DeleteRule()
    End Sub

    Private Sub OnSelectionChanged(sender As Object, e As EventArgs)
        LoadSelectedIntoForm()
    End Sub

    Private Sub OnFirstShow(sender As Object, e As EventArgs)
        ' This baseline enables the exit guard and the snapshot refreshes in LoadSelectedIntoForm
        ' and ClearForm.
        _formSnapshot = FormState()
    End Sub

    ''' <summary>A document type shown in the combo box by its label.</summary>
    Private Class DocTypeItem
        ''' <summary>
        ''' The integer form of the enum. It is compared with TypeID when a row is loaded and passed
        ''' to Save as the document type.
        ''' </summary>
        Public ReadOnly Value As Integer
        Private ReadOnly _text As String

        Public Sub New(docType As PurchaseDocType)
            Value = CInt(docType)
            _text = PurchaseDocTypeInfo.Label(docType)
        End Sub

        ''' <summary>
        ''' The combo has no DisplayMember, so it shows each item through ToString, which returns
        ''' the label.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return _text
        End Function
    End Class

End Class
