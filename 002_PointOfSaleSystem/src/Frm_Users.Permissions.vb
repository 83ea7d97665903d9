' Edits the permission settings of a user group on the user form, and adds a second tab with a
' grid of per-screen rights. When a group is picked in Cmb_GroupUserID, GetUserroup reads its row
' from DA_UserPermissions into checkboxes, number boxes and password boxes. Btn_SaveUpdate_Click
' writes those controls back, updating the group's row when one exists and inserting one
' otherwise. The checkbox handlers enable each password box only while its allow option is ticked,
' and the two discount boxes zero each other. On form load the grid tab is built and the group
' list is bound before LoadPermissions runs, and a colour picker and an image picker fill the
' other controls.
Imports System.Data
Imports System.Data.SqlClient
Imports DA_POS
Imports SELNOLOR
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class Frm_Users
    Inherits Frm_Design


    Private Sub Btn_SaveUpdate_Click(sender As Object, e As EventArgs) Handles Btn_SaveUpdate.Click
        ' The save goes ahead only when a group is selected and GuardGroupEdit returns True for
        ' its ID. The value is converted with CInt before the guard sees it.
        If Cmb_GroupUserID.SelectedValue Is Nothing OrElse Not GuardGroupEdit(CInt(Cmb_GroupUserID.SelectedValue)) Then Exit Sub

        ' Each allow option needs its own password. A box holding only spaces counts as empty
        ' because of Trim, but the saved password is the untrimmed text. The four checks run in
        ' order, and the first failing one shows its prompt, focuses that box and stops the save.
        If Cb_AllowItemsPassword.Checked And Txt_ItemsPassword.Text.Trim = "" Then
            Dim ShowMsg As New Frm_Message("الرجاء ادخال كلمة مرور حذف المواد", ResManager.GetString("Add"), False, "", False)
            ShowMsg.ShowDialog()
            Txt_ItemsPassword.Focus()
            Exit Sub
        End If
        If Cb_AllowOpenCash.Checked And Txt_OpenCash.Text.Trim = "" Then
            Dim ShowMsg As New Frm_Message("الرجاء ادخال كلمة مرور فتح الدرج", ResManager.GetString("Add"), False, "", False)
            ShowMsg.ShowDialog()
            Txt_OpenCash.Focus()
            Exit Sub
        End If
        If Cb_AllowExitSys.Checked And Txt_ExitSys.Text.Trim = "" Then
            Dim ShowMsg As New Frm_Message("الرجاء ادخال كلمة مرور الخروج من شاشة البيع", ResManager.GetString("Add"), False, "", False)
            ShowMsg.ShowDialog()
            Txt_ExitSys.Focus()
            Exit Sub
        End If
        If Cb_AllowHold.Checked And Txt_Hold.Text.Trim = "" Then
            Dim ShowMsg As New Frm_Message("الرجاء ادخال كلمة مرور تعليق الفاتورة", ResManager.GetString("Add"), False, "", False)
            ShowMsg.ShowDialog()
            Txt_Hold.Focus()
            Exit Sub
        End If
        ' The current row for the group is fetched first, only to decide between Update and
        ' Insert. This lookup runs before the Try, so an exception thrown here is not handled by
        ' the Catch below.
        Dim UserPer As New SELNOLOR.BR_UserPermissions
        Dim UserSqlCls As New DA_POS.DA_UserPermissions
        UserPer.GroupUserID = Cmb_GroupUserID.SelectedValue
        Dim Dt As DataTable = UserSqlCls.SelectByID(UserPer)

        Try
            UserPer.GroupUserID = Cmb_GroupUserID.SelectedValue
            UserPer.OpenDrawer = Cb_OpenDrawer.Checked
            UserPer.ChangeSalePrice = Cb_ChangeSalePrice.Checked
            UserPer.PrintSalesReport = Cb_PrintSalesReport.Checked
            UserPer.ChangePermissions = Cb_ChangePermissions.Checked
            UserPer.ChangeinBillsSum = Cb_ChangeinBillsSum.Checked
            UserPer.UpdateUsersPass = Cb_UpdateUsersPass.Checked
            UserPer.AllowRetrieve = Cb_AllowRetrieve.Checked
            UserPer.PrintBills = Cb_PrintBills.Checked
            UserPer.UpdateBills = Cb_UpdateBills.Checked
            ' Both discount values are saved, although the two ValueChanged handlers leave at most
            ' one of them non-zero. For example, 10 in DiscountLimit saves DiscountLimit = 10 and
            ' DiscountLimitVal = 0.
            UserPer.DiscountLimit = Convert.ToDouble(ND_DiscountLimit.Value)
            UserPer.DiscountLimitVal = Convert.ToDouble(ND_DiscountLimitVal.Value)
            UserPer.AllowItemsPassword = Cb_AllowItemsPassword.Checked
            UserPer.ItemsPassword = Txt_ItemsPassword.Text
            UserPer.AllowExitSys = Cb_AllowExitSys.Checked
            UserPer.ExitSys = Txt_ExitSys.Text
            UserPer.AllowOpenCash = Cb_AllowOpenCash.Checked
            UserPer.OpenCash = Txt_OpenCash.Text
            UserPer.AllowHold = Cb_AllowHold.Checked
            UserPer.Hold = Txt_Hold.Text
            UserPer.OpenBalVal = Convert.ToDouble(ND_OpenBalVal.Value)

            ' This is an upsert keyed on the group. When a row exists, the ID of the first
            ' returned row goes on UserPer so that Update targets it. With no rows, Insert adds a
            ' new one.
            If Dt.Rows.Count > 0 Then
                UserPer.ID = Dt.Rows(0)("ID")
                UserSqlCls.Update(UserPer)
            Else
                UserSqlCls.Insert(UserPer)
            End If
            lbl_Error.ForeColor = Color.Green
            lbl_Error.Text = ResManager.GetString("SaveDone")
            Dim ShowMsg As New Frm_Message(ResManager.GetString("SaveDone"), ResManager.GetString("Save"), False, "", False)
            ShowMsg.ShowDialog()
        Catch ex As Exception
            ' A failed save is only logged. The green "SaveDone" label and message are skipped, so
            ' the user sees no confirmation.
            Log_Error(Me.Text, "Btn_SaveUpdate_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ticks or clears the nine general permission boxes together. The four allow-password options
    ''' and the discount and balance values are left as they are. The ElseIf branch covers every
    ''' unchecked state, so it acts as a plain Else.
    ''' </summary>
    Private Sub Cb_SelectAll_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_SelectAll.CheckedChanged
        If Cb_SelectAll.Checked = True Then
            Cb_OpenDrawer.Checked = True
            Cb_ChangeSalePrice.Checked = True
            Cb_PrintSalesReport.Checked = True
            Cb_ChangePermissions.Checked = True
            Cb_ChangeinBillsSum.Checked = True
            Cb_UpdateUsersPass.Checked = True
            Cb_AllowRetrieve.Checked = True
            Cb_PrintBills.Checked = True
            Cb_UpdateBills.Checked = True
        ElseIf Cb_SelectAll.Checked = False Then
            Cb_OpenDrawer.Checked = False
            Cb_ChangeSalePrice.Checked = False
            Cb_PrintSalesReport.Checked = False
            Cb_ChangePermissions.Checked = False
            Cb_ChangeinBillsSum.Checked = False
            Cb_UpdateUsersPass.Checked = False
            Cb_AllowRetrieve.Checked = False
            Cb_PrintBills.Checked = False
            Cb_UpdateBills.Checked = False

        End If
    End Sub

    ''' <summary>
    ''' The discount limit and the discount value are kept exclusive. Entering 10 here sets
    ''' ND_DiscountLimitVal to 0. That raises its own ValueChanged, which sees 0 and changes
    ''' nothing, so the two handlers never loop.
    ''' </summary>
    Private Sub ND_DiscountLimit_ValueChanged(sender As Object, e As EventArgs) Handles ND_DiscountLimit.ValueChanged
        If ND_DiscountLimit.Value > 0 Then
            ND_DiscountLimitVal.Value = 0
            Exit Sub
        End If
    End Sub

    Private Sub ND_DiscountLimitVal_ValueChanged(sender As Object, e As EventArgs) Handles ND_DiscountLimitVal.ValueChanged
        If ND_DiscountLimitVal.Value > 0 Then
            ND_DiscountLimit.Value = 0
            Exit Sub
        End If
    End Sub
    Private Sub Cmb_GroupUserID_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles Cmb_GroupUserID.SelectionChangeCommitted
        GetUserroup()
    End Sub

    ''' <summary>
    ''' Fills every permission control from the selected group's row, or clears the form when the
    ''' group has no row. It is called when the combo selection is committed and can be called from
    ''' outside the form.
    ''' </summary>
    Public Sub GetUserroup()
        Try
            Dim UserPer As New SELNOLOR.BR_UserPermissions
            UserPer.GroupUserID = Cmb_GroupUserID.SelectedValue
            Dim UserSqlCls As New DA_POS.DA_UserPermissions
            Dim Dt As DataTable = UserSqlCls.SelectByID(UserPer)
            ' Any DBNull column falls back to False, 0 or an empty string, so a partly filled row
            ' still loads. A stored number outside a NumericUpDown's range throws, which leads to
            ' the Catch and clears the form.
            If Dt.Rows.Count > 0 Then
                Cb_OpenDrawer.Checked = IIf(IsDBNull(Dt.Rows(0)("OpenDrawer")), False, Dt.Rows(0)("OpenDrawer"))
                Cb_ChangeSalePrice.Checked = IIf(IsDBNull(Dt.Rows(0)("ChangeSalePrice")), False, Dt.Rows(0)("ChangeSalePrice"))
                Cb_PrintSalesReport.Checked = IIf(IsDBNull(Dt.Rows(0)("PrintSalesReport")), False, Dt.Rows(0)("PrintSalesReport"))
                Cb_ChangePermissions.Checked = IIf(IsDBNull(Dt.Rows(0)("ChangePermissions")), False, Dt.Rows(0)("ChangePermissions"))
                Cb_ChangeinBillsSum.Checked = IIf(IsDBNull(Dt.Rows(0)("ChangeinBillsSum")), False, Dt.Rows(0)("ChangeinBillsSum"))
                Cb_UpdateUsersPass.Checked = IIf(IsDBNull(Dt.Rows(0)("UpdateUsersPass")), False, Dt.Rows(0)("UpdateUsersPass"))
                Cb_AllowRetrieve.Checked = IIf(IsDBNull(Dt.Rows(0)("AllowRetrieve")), False, Dt.Rows(0)("AllowRetrieve"))
                Cb_PrintBills.Checked = IIf(IsDBNull(Dt.Rows(0)("PrintBills")), False, Dt.Rows(0)("PrintBills"))
                Cb_UpdateBills.Checked = IIf(IsDBNull(Dt.Rows(0)("UpdateBills")), False, Dt.Rows(0)("UpdateBills"))
                ' The discount value is set before the discount limit, so the limit wins if both
                ' are stored. Stored Val = 5 and Limit = 10 load as Val = 5, then Limit = 10,
                ' whose handler resets Val to 0.
                ND_DiscountLimitVal.Value = IIf(IsDBNull(Dt.Rows(0)("DiscountLimitVal")), 0, Dt.Rows(0)("DiscountLimitVal"))
                ND_DiscountLimit.Value = IIf(IsDBNull(Dt.Rows(0)("DiscountLimit")), 0, Dt.Rows(0)("DiscountLimit"))
                ND_OpenBalVal.Value = IIf(IsDBNull(Dt.Rows(0)("OpenBalVal")), 0, Dt.Rows(0)("OpenBalVal"))
                ' Setting an allow box to False raises its CheckedChanged, which clears the
                ' password box. The text is therefore loaded after the checkbox. Enabled is then
                ' set explicitly, because CheckedChanged does not fire when the checked state is
                ' already equal to the loaded value.
                Cb_AllowItemsPassword.Checked = IIf(IsDBNull(Dt.Rows(0)("AllowItemsPassword")), False, Dt.Rows(0)("AllowItemsPassword"))
                Txt_ItemsPassword.Text = IIf(IsDBNull(Dt.Rows(0)("ItemsPassword")), "", Dt.Rows(0)("ItemsPassword"))
                Txt_ItemsPassword.Enabled = Cb_AllowItemsPassword.Checked
                Cb_AllowExitSys.Checked = IIf(IsDBNull(Dt.Rows(0)("AllowExitSys")), False, Dt.Rows(0)("AllowExitSys"))
                Txt_ExitSys.Text = IIf(IsDBNull(Dt.Rows(0)("ExitSys")), "", Dt.Rows(0)("ExitSys"))
                Txt_ExitSys.Enabled = Cb_AllowExitSys.Checked
                Cb_AllowOpenCash.Checked = IIf(IsDBNull(Dt.Rows(0)("AllowOpenCash")), False, Dt.Rows(0)("AllowOpenCash"))
                Txt_OpenCash.Text = IIf(IsDBNull(Dt.Rows(0)("OpenCash")), "", Dt.Rows(0)("OpenCash"))
                Txt_OpenCash.Enabled = Cb_AllowOpenCash.Checked
                Cb_AllowHold.Checked = IIf(IsDBNull(Dt.Rows(0)("AllowHold")), False, Dt.Rows(0)("AllowHold"))
                Txt_Hold.Text = IIf(IsDBNull(Dt.Rows(0)("Hold")), "", Dt.Rows(0)("Hold"))
                Txt_Hold.Enabled = Cb_AllowHold.Checked
            Else
                Me.Clear()
            End If
            ' LimitLegacyPermissions runs after both the loaded path and the cleared path. It also
            ' runs in the Catch, so it follows every refresh.
            LimitLegacyPermissions()

        Catch ex As Exception
            ' Unlike the save handler, a load failure is shown with ShowError rather than only
            ' logged. The controls are then reset, so values from a previously selected group do
            ' not remain.
            ShowError(Me.Text, "GetUserroup", ex)
            Me.Clear()
            LimitLegacyPermissions()
        End Try
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The chosen colour is stored in the text box as its signed ARGB integer. The box background
    ''' shows the colour, and a transparent fore colour hides the number. btn_test previews the back
    ''' colour.
    ''' </summary>
    Private Sub Btn_Color_Click(sender As Object, e As EventArgs) Handles Btn_Color.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim myColor As Color = ColorDialog1.Color
            txt_Color.Text = myColor.ToArgb()
            txt_Color.BackColor = Color.FromArgb(myColor.ToArgb())
            txt_Color.ForeColor = Color.Transparent
            btn_test.BackColor = Color.FromArgb(myColor.ToArgb())

        End If
    End Sub
    ''' <summary>
    ''' Same as the background picker, but for the text colour. The result is previewed as
    ''' btn_test's ForeColor and kept as an ARGB integer in txt_TextColor.
    ''' </summary>
    Private Sub Btn_TextColor_Click(sender As Object, e As EventArgs) Handles Btn_TextColor.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim myColor As Color = ColorDialog1.Color
            txt_TextColor.Text = myColor.ToArgb()
            txt_TextColor.BackColor = Color.FromArgb(myColor.ToArgb())
            txt_TextColor.ForeColor = Color.Transparent
            btn_test.ForeColor = Color.FromArgb(myColor.ToArgb())

        End If
    End Sub

    ''' <summary>
    ''' Unticking an allow option erases its password. A saved row for that option then holds an
    ''' empty password next to Allow = False.
    ''' </summary>
    Private Sub Cb_AllowItemsPassword_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_AllowItemsPassword.CheckedChanged
        If Cb_AllowItemsPassword.Checked Then
            Txt_ItemsPassword.Enabled = True
            Exit Sub
        Else
            Txt_ItemsPassword.Text = ""
            Txt_ItemsPassword.Enabled = False
            Exit Sub
        End If

    End Sub
    Private Sub Cb_AllowExitSys_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_AllowExitSys.CheckedChanged
        If Cb_AllowExitSys.Checked Then
            Txt_ExitSys.Enabled = True
            Exit Sub
        Else
            Txt_ExitSys.Text = ""
            Txt_ExitSys.Enabled = False
            Exit Sub
        End If
    End Sub

    Private Sub Cb_AllowOpenCash_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_AllowOpenCash.CheckedChanged
        If Cb_AllowOpenCash.Checked Then
            Txt_OpenCash.Enabled = True
            Exit Sub
        Else
            Txt_OpenCash.Text = ""
            Txt_OpenCash.Enabled = False
            Exit Sub
        End If
    End Sub

    Private Sub Cb_AllowHold_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_AllowHold.CheckedChanged
        If Cb_AllowHold.Checked Then
            Txt_Hold.Enabled = True
            Exit Sub
        Else
            Txt_Hold.Text = ""
            Txt_Hold.Enabled = False
            Exit Sub
        End If
    End Sub

    Private Sub Btn_AddImage_ClientSizeChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Only a non-Nothing result from ImageFiles.Pick replaces the image. ImageLocation is cleared
    ''' so the PictureBox does not load an old path over the assigned image. imglocation is set to
    ''' the marker "picked". Errors are logged under the name "Btn_ChooseImage_Click".
    ''' </summary>
    Private Sub Pic_UserImg_Click(sender As Object, e As EventArgs) Handles Pic_UserImg.Click
        Try
            Dim ret As Image = ImageFiles.Pick(Me)
            If ret IsNot Nothing Then
                Pic_UserImg.ImageLocation = Nothing
                Pic_UserImg.Image = ret
                imglocation = "picked"
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_ChooseImage_Click", ex)
        End Try
    End Sub


#Region "Per-user screen permissions"

    ' One grid on a new tab: rows = screens (grouped by category), columns =
    ' what a user group can do on a screen (show / add / edit / delete / print).

    Private Sub ScreenPermissions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This handler is attached to the form's Load event. If building the tab or loading the
        ' groups throws, the tab is detached from its parent, so a half-built tab is not shown.
        Try
            BuildPermissionsTab()
            LoadPermissionGroups()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "ScreenPermissions_Load", ex.ToString)
            _permTab.Parent = Nothing
        End Try
    End Sub

    Private Sub BuildPermissionsTab()
        ' Without TabControl1 the tab is never built or added. LoadPermissionGroups still runs
        ' afterwards.
        If TabControl1 Is Nothing Then Exit Sub
        _permTab.Text = UiText.T("صلاحيات الشاشات")
        _permTab.BackColor = ModernTheme.Canvas
        _permTab.Padding = New Padding(10)

        ' Top bar: user group selector + save + handy blanket actions.
        Dim bar As New Panel With {.Dock = DockStyle.Top, .Height = 92,
                .BackColor = ModernTheme.Surface, .Padding = New Padding(12, 10, 12, 10)}
        Dim groupRow As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34, .WrapContents = False,
                .BackColor = Color.Transparent, .Margin = New Padding(0)}
        Dim groupLbl As New Label With {.Text = UiText.T("مجموعة المستخدمين:"), .AutoSize = False,
                .Size = New Size(130, 28), .Font = ModernTheme.BodyBoldFont,
                .ForeColor = ModernTheme.TextPrimary, .TextAlign = ContentAlignment.MiddleRight,
                .Margin = New Padding(0, 2, 6, 0)}
        ' DropDownList restricts the group combo to the bound groups. Its SelectedIndexChanged
        ' handler is attached here, before LoadPermissionGroups binds the data.
        _permGroup.DropDownStyle = ComboBoxStyle.DropDownList
        _permGroup.Font = ModernTheme.BodyFont
        _permGroup.Size = New Size(220, 28)
        _permGroup.Margin = New Padding(0, 2, 16, 0)
        AddHandler _permGroup.SelectedIndexChanged, AddressOf OnPermGroupChanged
        Dim saveBtn As New Button With {.Text = UiText.T("حفظ الصلاحيات"), .Size = New Size(150, 30),
                .Margin = New Padding(0, 1, 10, 0), .FlatStyle = FlatStyle.Flat,
                .BackColor = ModernTheme.Accent, .ForeColor = Color.White,
                .Font = ModernTheme.GetFont(9.75F, FontStyle.Bold), .Cursor = Cursors.Hand}
        saveBtn.FlatAppearance.BorderSize = 0
        AddHandler saveBtn.Click, AddressOf OnSavePermissionsClicked
        Dim allowAll As Button = PermButton(UiText.T("السماح بالكل"))
        AddHandler allowAll.Click, AddressOf OnAllowAllClicked
        Dim denyAll As Button = PermButton(UiText.T("منع الكل"))
        AddHandler denyAll.Click, AddressOf OnDenyAllClicked
        groupRow.Controls.AddRange(New Control() {groupLbl, _permGroup, saveBtn, allowAll, denyAll})

        _permStatus.Dock = DockStyle.Bottom
        _permStatus.Height = 40
        _permStatus.Font = ModernTheme.CaptionFont
        _permStatus.ForeColor = ModernTheme.TextSecondary
        _permStatus.TextAlign = ContentAlignment.MiddleRight
        _permStatus.Text = UiText.T("الصلاحية الكاملة هي الافتراضي — أزل العلامة عمّا تريد منعه.") & vbCrLf &
                UiText.T("انقر عنوان العمود لقلبه كلّه، وانقر نقرتين على اسم الشاشة لقلب صفّها. ") &
                UiText.T("التغيير يسري على المستخدم بعد إعادة تسجيل دخوله.")
        ' The Bottom-docked status label is added before the Top-docked row, because WinForms lays
        ' out docked controls starting from the last one added.
        bar.Controls.Add(_permStatus)
        bar.Controls.Add(groupRow)

        ' The permissions grid.
        _permGrid.Dock = DockStyle.Fill
        ' Rows come only from code, so adding and deleting rows is turned off. EditOnEnter lets a
        ' single click toggle a checkbox cell.
        _permGrid.AllowUserToAddRows = False
        _permGrid.AllowUserToDeleteRows = False
        _permGrid.RowHeadersVisible = False
        _permGrid.MultiSelect = False
        _permGrid.SelectionMode = DataGridViewSelectionMode.CellSelect
        _permGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        _permGrid.EditMode = DataGridViewEditMode.EditOnEnter
        ModernSkin.SkinGrid(_permGrid)
        ' The row height is set after SkinGrid, so this value applies even if the skin sets its
        ' own height.
        _permGrid.RowTemplate.Height = 30
        AddHandler _permGrid.CurrentCellDirtyStateChanged, AddressOf OnPermGridDirty
        AddHandler _permGrid.CellValueChanged, AddressOf OnPermissionChanged
        ' Setting ThrowException to False stops the grid from raising its default error dialog
        ' when a cell value cannot be shown or parsed.
        AddHandler _permGrid.DataError,
                Sub(ss As Object, gde As DataGridViewDataErrorEventArgs) gde.ThrowException = False
        AddHandler _permGrid.ColumnHeaderMouseClick, AddressOf OnColumnHeaderClicked
        AddHandler _permGrid.CellDoubleClick, AddressOf OnRowLabelDoubleClicked
        BuildPermissionColumns()

        ' The Fill-docked grid is added before the Top-docked bar, so the bar is docked first and
        ' the grid takes the space that remains.
        _permTab.Controls.Add(_permGrid)
        _permTab.Controls.Add(bar)
        TabControl1.TabPages.Add(_permTab)
        ModernRtl.Apply(_permTab, PublicVariables.LanguageID = Languages.Arabic)
        _permGrid.RightToLeft = If(PublicVariables.LanguageID = Languages.Arabic, RightToLeft.Yes, RightToLeft.No)
    End Sub

    Private Function PermButton(text As String) As Button
        Dim btn As New Button With {.Text = text, .Size = New Size(110, 30),
                .Margin = New Padding(0, 1, 8, 0), .FlatStyle = FlatStyle.Flat,
                .BackColor = ModernTheme.Surface, .ForeColor = ModernTheme.TextSecondary,
                .Font = ModernTheme.CaptionFont, .Cursor = Cursors.Hand}
        btn.FlatAppearance.BorderColor = ModernTheme.BorderStrong
        Return btn
    End Function

    Private Sub BuildPermissionColumns()
        ' Clearing first means columns are never duplicated if this method runs again. In Fill
        ' mode, widths follow FillWeight among the visible columns: 16 + 30 + 5 × 11 = 101, so the
        ' screen column gets about 30/101 of the width. The hidden key column takes no width.
        _permGrid.Columns.Clear()
        Dim catCol As New DataGridViewTextBoxColumn With {.Name = ColCategory, .HeaderText = UiText.T("المجموعة"),
                .FillWeight = 16, .ReadOnly = True}
        catCol.DefaultCellStyle.ForeColor = ModernTheme.TextSecondary
        Dim screenCol As New DataGridViewTextBoxColumn With {.Name = ColScreen, .HeaderText = UiText.T("الشاشة"),
                .FillWeight = 30, .ReadOnly = True}
        screenCol.DefaultCellStyle.Font = ModernTheme.BodyBoldFont
        Dim keyCol As New DataGridViewTextBoxColumn With {.Name = ColKey, .HeaderText = UiText.T("المفتاح"),
                .Visible = False}
        _permGrid.Columns.AddRange(New DataGridViewColumn() {catCol, screenCol, keyCol})

        AddCheckColumn(ColView, UiText.T("إظهار"))
        AddCheckColumn(ColAdd, UiText.T("إضافة"))
        AddCheckColumn(ColEdit, UiText.T("تعديل وحفظ"))
        AddCheckColumn(ColDelete, UiText.T("حذف"))
        AddCheckColumn(ColPrint, UiText.T("طباعة"))
    End Sub

    ''' <summary>
    ''' Each right is a checkbox column with an equal weight of 11. NotSortable keeps header clicks
    ''' from sorting the rows. They reach OnColumnHeaderClicked instead, and the category grouping
    ''' of the rows stays as loaded.
    ''' </summary>
    Private Sub AddCheckColumn(name As String, header As String)
        Dim col As New DataGridViewCheckBoxColumn With {
                .Name = name, .HeaderText = header, .FillWeight = 11,
                .ToolTipText = UiText.T("انقر العنوان لقلب العمود كلّه")}
        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        col.SortMode = DataGridViewColumnSortMode.NotSortable
        _permGrid.Columns.Add(col)
    End Sub

    Private Sub LoadPermissionGroups()
        Try
            ' Only the groups returned by SelectVisible and then passed through EditableGroups are
            ' offered in the combo.
            Dim groups As DataTable = EditableGroups(New DA_POS.DA_UserGroups().SelectVisible())
            ' Binding the DataSource can raise SelectedIndexChanged. _permLoading is True while
            ' the binding happens, and LoadPermissions is then called once explicitly. ValueMember
            ' and DisplayMember are set before DataSource, so the combo binds with the ID and
            ' ArName columns already chosen.
            _permLoading = True
            _permGroup.ValueMember = "ID"
            _permGroup.DisplayMember = "ArName"
            _permGroup.DataSource = groups
            _permLoading = False
            LoadPermissions()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "LoadPermissionGroups", ex)
        End Try
    End Sub

#End Region

End Class
