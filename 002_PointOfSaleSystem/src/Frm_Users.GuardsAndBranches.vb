' Builds the modern two-pane layout of the users form and adds the permission, branch and
' ownership checks that wrap user and group edits. BuildFormCard assembles the card from a field
' grid, a wrapping button rail, the left media pane and the bottom action bar, then fixes their
' docking order. ViewerRank caches the signed-in user's rank and decides whether the owner button
' appears and whether legacy permission boxes get locked. LimitLegacyPermissions records what it
' locks so RestoreLockedFlags can put those values back. EditUserBranches and EditOwner run their
' own prompts and let SqlException messages from the data layer reach the user as warnings.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports DA_POS

Partial Public Class Frm_Users
    Inherits Frm_Design

#Region "Modern presentation"

    ' 1. Form shell: two-pane scaffold with a normal top fields strip.
    Private Sub BuildFormCard()
        Dim rail As FlowLayoutPanel
        ' The card fills its slot, and a 6 px right margin leaves a gap beside the neighbouring
        ' pane.
        _formCard = New ModernCard
        _formCard.Dock = DockStyle.Fill
        _formCard.Margin = New Padding(0, 0, 6, 0)
        _formCard.Padding = New Padding(16, 14, 16, 8)

        ' The action bar is styled before being added to the card so its docking and height are
        ' set when the card lays out.
        StyleActionBar()

        ' Top field strip: two readable columns, Auto cells, no 25 % drift.
        Dim grid As TableLayoutPanel = ModernLayout.FieldGrid(2, 7, 40, False)
        grid.Dock = DockStyle.Top
        ' Fourteen label/control pairs are added below; in two columns they make the seven rows
        ' this height allows for.
        grid.Height = 280   ' 7 rows x 40 px
        ' The pair list is cleared first so a second build does not place every pair twice.
        _userPairs.Clear()
        ' "مجموعة المستخدم" combo next to its "new group" button.
        _userPairs.Add(New KeyValuePair(Of Control, Control)(
            Label14, ModernLayout.WithSideButton(Cmb_UserGroup, Btn_addusergroup, 34)))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label1, Txt_UserName))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label2, Txt_UserPass))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label3, Txt_UserFullName))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label18, Cmb_UserType))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label4, Cmb_UserLanguage))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label17, Cmb_ShiftWorkID))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label6, Txt_PhoneNo))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label10, Dtp_HiredDate))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label5, Txt_CardNo))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label13, ModernLayout.WithSideButton(txt_Color, Btn_Color, 44)))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label15, ModernLayout.WithSideButton(txt_TextColor, Btn_TextColor, 44)))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Lbl_Branch, Cmb_Branch))
        _userPairs.Add(New KeyValuePair(Of Control, Control)(Label19, Cmb_HoldID))
        ' The grid is kept in _userGrid so other members can reach the placed field strip after
        ' this build.
        PlaceUserPairs(grid, 2)
        _userGrid = grid
        rail = New FlowLayoutPanel
        rail.Dock = DockStyle.Bottom
        rail.Height = 40
        rail.FlowDirection = FlowDirection.LeftToRight
        rail.WrapContents = True
        rail.BackColor = Color.Transparent
        rail.Padding = New Padding(4, 6, 4, 4)
        ' Resizes the rail to the height its wrapped buttons need at the current width, never
        ' below 40 px, so a narrow card shows a second row instead of clipping it.
        Dim fitRail As EventHandler =
            Sub(s, e)
                rail.Height = Math.Max(40, rail.GetPreferredSize(New Size(rail.Width, 0)).Height)
            End Sub
        AddHandler rail.Resize, fitRail
        ' ControlAdded reuses the same fit so each added button can grow the rail at once.
        AddHandler rail.ControlAdded, Sub(s, e) fitRail(rail, EventArgs.Empty)

        ' Each designer control is null-checked before it is moved, so a form without it still
        ' builds.
        If CB_IsActive IsNot Nothing Then
            CB_IsActive.Dock = DockStyle.None
            CB_IsActive.AutoSize = True
            CB_IsActive.BackColor = Color.Transparent
            CB_IsActive.ForeColor = ModernTheme.TextPrimary
            CB_IsActive.Font = ModernTheme.GetFont(9.75F, FontStyle.Regular)
            CB_IsActive.Margin = New Padding(8, 4, 22, 4)
            rail.Controls.Add(CB_IsActive)
        End If

        If btn_test IsNot Nothing Then
            btn_test.Dock = DockStyle.None
            btn_test.AutoSize = False
            btn_test.Size = New Size(110, 30)
            btn_test.Font = ModernTheme.GetFont(9.0F, FontStyle.Regular)
            btn_test.Margin = New Padding(0, 2, 8, 2)
            ModernLayout.Secondary(btn_test)
            rail.Controls.Add(btn_test)
        End If

        ' The quick-PIN button needs both the Users_SetPin grant and add or edit rights on this
        ' form; view-only users never see it.
        If AppPermissions.IsGranted("Users_SetPin") AndAlso
           (AppPermissions.CanAdd(Name) OrElse AppPermissions.CanEdit(Name)) Then
            Dim pin = New Button With {
                .Name = "Btn_SetPin", .Text = UiText.T("رمز الدخول السريع…"),
                .AutoSize = False, .Size = New Size(150, 30),
                .Font = ModernTheme.GetFont(9.0F, FontStyle.Regular),
                .Margin = New Padding(0, 2, 8, 2), .Cursor = Cursors.Hand}
            ModernLayout.Secondary(pin)
            AddHandler pin.Click, AddressOf Btn_SetPin_Click
            rail.Controls.Add(pin)
        End If
        Dim fleet = New Button With {
            .Name = "Btn_UserBranches", .Text = UiText.T("فروع إضافية…"),
            .AutoSize = False, .Size = New Size(120, 30),
            .Font = ModernTheme.GetFont(9.0F, FontStyle.Regular),
            .Margin = New Padding(0, 2, 8, 2), .Cursor = Cursors.Hand}
        ModernLayout.Secondary(fleet)
        AddHandler fleet.Click, AddressOf Btn_UserBranches_Click
        rail.Controls.Add(fleet)

        ' A rank of 0 is treated as the company owner here, and only such a viewer gets the owner
        ' button.
        If ViewerRank = 0 Then
            Dim own = New Button With {
                .Name = "Btn_Owner", .Text = UiText.T("مالك الشركة…"),
                .AutoSize = False, .Size = New Size(120, 30),
                .Font = ModernTheme.GetFont(9.0F, FontStyle.Regular),
                .Margin = New Padding(0, 2, 8, 2), .Cursor = Cursors.Hand}
            ModernLayout.Secondary(own)
            AddHandler own.Click, AddressOf Btn_Owner_Click
            rail.Controls.Add(own)
        End If

        ' Cb_SelectAll is wired here, after the rail buttons exist, to ApplySelectAll.
        AddHandler Cb_SelectAll.CheckedChanged, AddressOf ApplySelectAll

        StyleMediaPane()

        Dim body = New Panel
        body.Dock = DockStyle.Fill
        body.BackColor = Color.Transparent
        body.AutoScroll = True
        ' The minimum scroll size equals the grid height, so a card shorter than 280 px scrolls
        ' the fields instead of squeezing them.
        body.AutoScrollMinSize = New Size(0, grid.Height)
        body.Controls.Add(grid)

        ' WinForms docks children from the highest index down, so the indices set below place the
        ' tool strip at the very bottom, the rail above it, the media pane on the left and the
        ' body in whatever space is left.
        _formCard.Controls.Add(body)
        _formCard.Controls.Add(rail)
        _formCard.Controls.Add(Panel12)
        _formCard.Controls.Add(ToolStrip1)
        ModernLayout.SetChildIndexSafe(ToolStrip1, 3)
        ModernLayout.SetChildIndexSafe(rail, 2)
        ModernLayout.SetChildIndexSafe(Panel12, 1)
        ModernLayout.SetChildIndexSafe(body, 0)
    End Sub

    ' 2. Left media panel: width, padding and controls are Dock-driven.
    Private Sub StyleMediaPane()
        If Panel12 Is Nothing Then Exit Sub
        Panel12.Dock = DockStyle.Left
        ' The media pane's width comes from MediaWidth, and its 16 px right padding separates the
        ' picture from the fields.
        Panel12.Width = MediaWidth
        Panel12.Padding = New Padding(0, 4, 16, 4)
        Panel12.BackColor = Color.Transparent

        If Pic_UserImg IsNot Nothing Then
            Pic_UserImg.Dock = DockStyle.Top
            Pic_UserImg.Height = 160
            ' Pane resizes are passed to ReclampImageSplitter, which gets the chance to re-size
            ' the picture when the pane changes.
            AddHandler Panel12.Resize, AddressOf ReclampImageSplitter
            Pic_UserImg.SizeMode = PictureBoxSizeMode.Zoom
            Pic_UserImg.BackColor = ModernTheme.SurfaceAlt
            Pic_UserImg.BorderStyle = BorderStyle.FixedSingle
        End If
        If Btn_ClearImage IsNot Nothing Then
            Btn_ClearImage.Dock = DockStyle.Top
            Btn_ClearImage.Height = 30
            Btn_ClearImage.Font = ModernTheme.GetFont(9.0F, FontStyle.Regular)
            ModernLayout.Secondary(Btn_ClearImage)
            ' The button gets index 0 and the picture index 1, so the picture docks to the top
            ' first and the clear button sits directly under it.
            ModernLayout.SetChildIndexSafe(Btn_ClearImage, 0)
            ModernLayout.SetChildIndexSafe(Pic_UserImg, 1)
        End If
    End Sub

    ' 3. Action bar: one compact, tinted command strip at the card base.
    Private Sub StyleActionBar()
        If ToolStrip1 Is Nothing Then Exit Sub
        ToolStrip1.Dock = DockStyle.Bottom
        ' The bar uses the shared ActionHeight so it matches the other modern forms.
        ToolStrip1.Height = ActionHeight
        ToolStrip1.BackColor = ModernTheme.Surface
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        ToolStrip1.RightToLeft = RightToLeft.Yes
        ToolStrip1.Font = ModernTheme.GetFont(9.75F, FontStyle.Bold)
        ToolStrip1.Renderer = New ToolStripProfessionalRenderer
        ' Flow layout with overflow turned off makes the buttons wrap onto another line instead of
        ' moving into a hidden overflow menu.
        ToolStrip1.LayoutStyle = ToolStripLayoutStyle.Flow
        ToolStrip1.CanOverflow = False

        For Each item As ToolStripItem In ToolStrip1.Items
            Dim b = TryCast(item, ToolStripButton)
            If b IsNot Nothing Then
                b.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                b.TextImageRelation = TextImageRelation.ImageBeforeText
                b.Padding = New Padding(6, 4, 6, 4)
                b.Margin = New Padding(4, 2, 4, 2)
                b.AutoSize = True
                b.ForeColor = ModernTheme.TextPrimary
            Else
                Dim l = TryCast(item, ToolStripLabel)
                ' Labels whose text is "-" act as separators in the designer; they are hidden
                ' because the padded buttons already space themselves.
                If l IsNot Nothing AndAlso l.Text = "-" Then l.Visible = False
            End If
        Next
    End Sub

    ' 4. Permission tab surfaces match the modern rhythm.
    Private Sub StylePermissionTab()
        If TabPage2 Is Nothing Then Exit Sub
        ' Every GroupBox under the permissions tab is first normalised and then wrapped as a card
        ' with a value of 10.
        For Each gb In ModernLayout.FindAll(Of GroupBox)(TabPage2)
            ModernLayout.NormalizeCardBand(gb)
            ModernSkinCards.MakeCard(gb, Nothing, 10)
        Next
    End Sub

#End Region

#Region "Sync preservation and safety"

    Private ReadOnly Property ViewerRank As Integer
        Get
            ' A negative cached value means not yet loaded, so the database is asked once and
            ' later reads reuse the result.
            If _viewerRank < 0 Then
                Try
                    ' With no signed-in user (UserID of 0 or less) the rank is 0, the same value
                    ' the form treats as owner.
                    _viewerRank = If(AppSession.UserID > 0,
                                     DA_Users.UserRank(AppSession.UserID), 0)
                Catch ex As Exception
                    Log_Error(Name, "ViewerRank", ex)
                    ' If the lookup throws, the error is logged and the rank is set to 4.
                    _viewerRank = 4
                End Try
            End If
            Return _viewerRank
        End Get
    End Property

    Private Function GuardUserEdit(targetId As Integer,
            groupId As Integer, isDelete As Boolean) As Boolean
        Try
            ' Target IDs of zero or below are passed as 0. AssertEdit is expected to throw a
            ' SqlException when the edit is refused.
            DA_Users.AssertEdit(If(targetId > 0, targetId, 0), groupId, isDelete)
            Return True
        Catch ex As SqlException
            MessageBox.Show(ex.Message, UiText.T("المستخدمون"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Only SqlException becomes a False result with a warning; any other exception goes to
            ' the caller.
            Return False
        End Try
    End Function

    Private Function GuardGroupEdit(groupId As Integer) As Boolean
        Try
            ' Same pattern as GuardUserEdit: a refusal arrives as a SqlException, whose message is
            ' shown before returning False.
            DA_UserGroups.AssertEdit(groupId)
            Return True
        Catch ex As SqlException
            MessageBox.Show(ex.Message, UiText.T("الصلاحيات"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    Private Shared Function EditableGroups(groups As DataTable) As DataTable
        ' A missing table, or one without a CanEdit column, is returned unchanged, so every group
        ' stays listed.
        If groups Is Nothing OrElse Not groups.Columns.Contains("CanEdit") Then Return groups
        ' Rows are walked from the end so RemoveAt does not shift the rows still to be checked.
        ' The caller's table is changed in place and also returned.
        For i = groups.Rows.Count - 1 To 0 Step -1
            If Not Convert.ToBoolean(groups.Rows(i)("CanEdit")) Then groups.Rows.RemoveAt(i)
        Next
        Return groups
    End Function

    ' Keep legacy checks visible, but disable those the viewer's own group
    ' was not actually granted.
    Private Sub LimitLegacyPermissions()
        _lockedFlags = New Dictionary(Of CheckBox, Boolean)
        Dim legacy = {Cb_OpenDrawer, Cb_ChangeSalePrice, Cb_PrintSalesReport,
                      Cb_ChangePermissions, Cb_ChangeinBillsSum, Cb_UpdateUsersPass,
                      Cb_AllowRetrieve, Cb_PrintBills, Cb_UpdateBills,
                      Cb_AllowItemsPassword, Cb_AllowExitSys, Cb_AllowOpenCash,
                      Cb_AllowHold}
        ' Every box is enabled first so that a repeated call starts clean before any are locked
        ' again.
        For Each c In legacy : c.Enabled = True : Next
        ' Owners and sessions with no user keep every legacy box editable.
        If ViewerRank = 0 OrElse AppSession.UserID <= 0 Then Exit Sub
        Try
            Dim viewer = New DA_Users().SelectByID(New BR_Users() With {.ID = AppSession.UserID})
            ' A viewer with no row or no group leaves all boxes enabled.
            If viewer.Rows.Count = 0 OrElse IsDBNull(viewer.Rows(0)("UserGroup")) Then Exit Sub
            Dim own = New DA_UserPermissions().SelectByID(
                New BR_UserPermissions() With {.GroupUserID = Convert.ToInt32(viewer.Rows(0)("UserGroup"))})
            For Each c In legacy
                ' The column name is the control name without its three-character prefix, for
                ' example Cb_OpenDrawer reads column OpenDrawer.
                Dim col = c.Name.Substring(3)
                Dim granted = own.Rows.Count > 0 AndAlso own.Columns.Contains(col) AndAlso
                              Not IsDBNull(own.Rows(0)(col)) AndAlso Convert.ToBoolean(own.Rows(0)(col))
                ' A box is locked unless the viewer's own group has a non-null True in that
                ' column; a missing row or column also counts as not granted.
                If Not granted Then
                    ' The checked state at lock time is saved so RestoreLockedFlags can undo
                    ' anything later written to the disabled box.
                    _lockedFlags(c) = c.Checked : c.Enabled = False
                End If
            Next
        Catch ex As Exception
            ' Failures are logged only, which leaves any boxes not yet processed enabled.
            Log_Error(Name, Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub RestoreLockedFlags()
        If _lockedFlags Is Nothing Then Exit Sub
        For Each kv In _lockedFlags
            ' Puts each locked box back to the value it had when it was locked, whatever was
            ' loaded into it since.
            kv.Key.Checked = kv.Value
        Next
    End Sub

    Private Sub EditUserBranches()
        ' The ID is captured once so the dialog and the save both use the same user.
        Dim requestedId = _ID
        If requestedId <= 0 Then
            MessageBox.Show(UiText.T("اختر مستخدماً محفوظاً أولاً."),
                            UiText.T("فروع إضافية"), MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Exit Sub
        End If
        Try
            Dim allBranches = New DA_Branches().SelectAll()
            Dim current = DA_Users.UserBranches(requestedId)
            Dim currentIds = New HashSet(Of Integer)(
                current.AsEnumerable().Select(Function(r) Convert.ToInt32(r("ID"))))
            ' The primary branch is the row marked IsPrimary; FirstOrDefault gives 0 when none is
            ' marked.
            Dim primaryId = current.AsEnumerable().
                Where(Function(r) Convert.ToBoolean(r("IsPrimary"))).
                Select(Function(r) Convert.ToInt32(r("ID"))).FirstOrDefault()
            Using dlg As New Form
                dlg.Text = UiText.T("فروع إضافية — ") & Txt_UserName.Text
                dlg.StartPosition = FormStartPosition.CenterParent
                dlg.FormBorderStyle = FormBorderStyle.FixedDialog
                dlg.MinimizeBox = False : dlg.MaximizeBox = False
                dlg.ClientSize = New Size(380, 340)
                dlg.RightToLeft = RightToLeft.Yes
                dlg.RightToLeftLayout = True : dlg.ShowInTaskbar = False
                dlg.BackColor = ModernTheme.Surface
                dlg.Font = ModernTheme.BodyFont

                Dim hint As New Label With {
                    .Dock = DockStyle.Top, .Height = 48,
                    .Padding = New Padding(14, 10, 14, 0),
                    .ForeColor = ModernTheme.TextSecondary,
                    .Text = UiText.T("يختار المستخدم أحدها بعد الدخول بكلمة المرور. الفرع الأساسي من حقل «الفرع».")}
                Dim list As New CheckedListBox With {
                    .Dock = DockStyle.Fill, .CheckOnClick = True,
                    .BorderStyle = BorderStyle.None,
                    .Font = ModernTheme.GetFont(11.0F, FontStyle.Regular),
                    .IntegralHeight = False}
                ' ids stays parallel to the list items, so a checked index maps straight to a
                ' branch ID.
                Dim ids As New List(Of Integer)
                For Each r As DataRow In allBranches.Rows
                    Dim id = Convert.ToInt32(r("ID"))
                    ' The primary branch is left out of the list because it is set through the
                    ' branch field. Example: branches 1, 2, 3 with primary 2 give ids {1, 3}, so
                    ' checking index 1 saves branch 3.
                    If id = primaryId Then Continue For
                    ids.Add(id)
                    ' Branches the user already has start checked, so saving without changes keeps
                    ' the same set.
                    list.Items.Add(Convert.ToString(r("ArName")).Trim(), currentIds.Contains(id))
                Next
                Dim ok As New Button With {.Text = UiText.T("حفظ"),
                    .Size = New Size(100, 34), .DialogResult = DialogResult.OK}
                Dim cancel As New Button With {.Text = UiText.T("إغلاق"),
                    .Size = New Size(90, 34), .DialogResult = DialogResult.Cancel}
                ModernLayout.Accent(ok) : ModernLayout.Secondary(cancel)
                Dim actions As New FlowLayoutPanel With {
                    .Dock = DockStyle.Bottom, .Height = 52,
                    .Padding = New Padding(10, 8, 10, 8),
                    .FlowDirection = FlowDirection.RightToLeft}
                actions.Controls.AddRange({ok, cancel})
                ' The Fill list is added before the top hint and bottom actions so it is docked
                ' last and gets only the space between them.
                dlg.Controls.Add(list) : dlg.Controls.Add(hint)
                dlg.Controls.Add(actions)
                dlg.AcceptButton = ok : dlg.CancelButton = cancel
                ' Closing or cancelling returns without saving anything.
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                Dim selected = New List(Of Integer)
                For Each idx As Integer In list.CheckedIndices
                    selected.Add(ids(idx))
                Next
                ' The whole checked set is passed in one call, and the result is traced along with
                ' the acting user.
                DA_Users.SetUserBranches(requestedId, selected)
                CrashLog.Trace("User branches set: user=" & requestedId &
                               " by=" & AppSession.UserID &
                               " branches=" & String.Join(",", selected))
            End Using
        Catch so As SqlException
            MessageBox.Show(so.Message, UiText.T("فروع إضافية"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As Exception
            Log_Error(Name, Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub EditOwner()
        If _ID <= 0 Then
            MessageBox.Show(UiText.T("اختر مستخدماً محفوظاً أولاً."),
                            UiText.T("مالك الشركة"), MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Exit Sub
        End If
        Try
            ' The target's rank is read fresh from the database rather than from the cached
            ' ViewerRank, so the prompt reflects the current owner state.
            Dim own = DA_Users.UserRank(_ID) = 0
            Dim msg = If(own, "«" & Txt_UserName.Text & UiText.T("» مالك للشركة. إلغاء ملكيته؟"),
                         UiText.T("جعل «") & Txt_UserName.Text &
                         UiText.T("» مالكاً للشركة؟ يرى المالك كل المستخدمين والفروع ويعدّلهم."))
            ' The default button is the second one (No), so pressing Enter does not change
            ' ownership.
            If MessageBox.Show(msg, UiText.T("مالك الشركة"), MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button2,
                    UiText.MsgRtl) <> DialogResult.Yes Then Exit Sub
            ' Flips ownership: an owner is removed and a non-owner is made owner, and the change
            ' is traced with the acting user.
            DA_Users.SetOwner(_ID, Not own)
            CrashLog.Trace("Owner " & If(own, "removed", "set") & ": user=" & _ID & " by=" & AppSession.UserID)
        Catch so As SqlException
            MessageBox.Show(so.Message, UiText.T("مالك الشركة"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As Exception
            Log_Error(Name, Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

#End Region

End Class
