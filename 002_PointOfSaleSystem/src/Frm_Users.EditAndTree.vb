Imports System.IO
Imports SELNOLOR
Imports DA_POS
Imports PointOfSale_System.GeneralApp
Partial Public Class Frm_Users
    Inherits Frm_Design

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure: user name, password, phone
    ''' number, then a selected group. Each failure shows the message in the red label and in a
    ''' dialog, then moves focus to the field at fault. Full name, card number and the other fields
    ''' are never checked. Any exception is reported through ShowError and treated as invalid, so
    ''' callers only need the Boolean.
    ''' </summary>
    Public Function IsValid() As Boolean
        Try
            If Txt_UserName.Text = "" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("EnterUserName")
                Dim Frm_Msg As Frm_Message = New Frm_Message(ResManager.GetString("EnterUserName"), ResManager.GetString("Add"), False, "", False)
                Frm_Msg.ShowDialog()
                Txt_UserName.Focus()
                Return False
            End If

            If Txt_UserPass.Text = "" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("Password")
                Dim Frm_Msg As Frm_Message = New Frm_Message(ResManager.GetString("Password"), ResManager.GetString("Add"), False, "", False)
                Frm_Msg.ShowDialog()
                Txt_UserPass.Focus()
                Return False
            End If

            If Txt_PhoneNo.Text = "" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("PhoneNo")
                Dim Frm_Msg As Frm_Message = New Frm_Message(ResManager.GetString("PhoneNo"), ResManager.GetString("Add"), False, "", False)
                Frm_Msg.ShowDialog()
                Txt_PhoneNo.Focus()
                Return False
            End If

            If Cmb_UserGroup.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterGroupName")
                lbl_Error.ForeColor = Color.Red
                Dim Frm_Msg As Frm_Message = New Frm_Message(ResManager.GetString("PleaseEnterGroupName"), ResManager.GetString("Save"), False, "", False)
                Frm_Msg.ShowDialog()
                Cmb_UserGroup.Focus()
                Return False
            End If

            ' The duplicate-name lookup runs only when _ID is -1, meaning no existing user is
            ' loaded. An edited user keeps its own name without matching itself as a duplicate.
            If _ID = -1 Then
                Dim BR_Users As BR_Users = New BR_Users()

                Dim DA_Users As DA_Users = New DA_Users()

                BR_Users.UserName = Txt_UserName.Text

                ' Any non-zero count from the lookup is taken as "name already used". Only
                ' UserName is filled on the BR_Users passed in.
                If DA_Users.CheckuserNameIsExsist(BR_Users) <> 0 Then
                    lbl_Error.ForeColor = Color.Red
                    lbl_Error.Text = ResManager.GetString("CheckNameIsExsist")
                    Dim Frm_Msg As Frm_Message = New Frm_Message(ResManager.GetString("CheckNameIsExsist"), ResManager.GetString("Save"), False, "", False)
                    Frm_Msg.ShowDialog()
                    lbl_Error.ForeColor = Color.Red
                    Txt_UserName.Focus()
                    Return False
                End If
            End If

        Catch ex As Exception
            PublicFunctions.ShowError(Me.Text, "IsValid", ex, UiText.T("التحقق من بيانات المستخدم"))
            Return False
        End Try

        Return True
    End Function

    Private Sub Btn_Edit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Edit.Click
        Dim BR_Users As BR_Users = New BR_Users()

        Dim DA_Users As DA_Users = New DA_Users()

        Try
            ' IsValid shows its own messages, so a False result just ends the click with nothing
            ' saved.
            If Not IsValid() Then
                Return
            End If

            ' Only a loaded user (_ID other than -1) is written here. With _ID at -1 the method
            ' skips straight to rebuilding the tree.
            If _ID <> -1 Then
                ' حارس: منع المحرر من تعديل مدير أعلى (أو الذات هنا).
                If Not GuardUserEdit(_ID, Cmb_UserGroup.SelectedValue, False) Then
                    Return
                End If

                BR_Users.ID = _ID
                BR_Users.UserName = Txt_UserName.Text
                ' Password and card number are stored through EncryptXl. GetUsersByID reverses
                ' both with DecryptXl, so the two methods must keep using the same pair.
                BR_Users.UserPass = PublicFunctions.EncryptXl(Txt_UserPass.Text)
                BR_Users.UserFullName = Txt_UserFullName.Text
                BR_Users.PhoneNo = Txt_PhoneNo.Text
                BR_Users.CardNo = PublicFunctions.EncryptXl(Txt_CardNo.Text)
                ' Both colour boxes are normalised through ModernTheme before storing. Clear and
                ' GetUsersByID run the same normalisers when they fill these boxes.
                BR_Users.Color = ModernTheme.NormalizeSystemColor(txt_Color.Text)
                BR_Users.TextColor = ModernTheme.NormalizeTextColor(txt_TextColor.Text)
                BR_Users.UserGroup = Cmb_UserGroup.SelectedValue
                BR_Users.IsActive = CB_IsActive.Checked
                BR_Users.ShiftWorkID = Cmb_ShiftWorkID.SelectedValue
                BR_Users.UserLanguage = Cmb_UserLanguage.SelectedValue
                BR_Users.HiredDate = Dtp_HiredDate.Value
                ' HoldID stores the combo's display text, not its value. When ToInt of the
                ' selected value yields -1, an empty string is stored instead.
                BR_Users.HoldID = If(PublicFunctions.ToInt(Cmb_HoldID.SelectedValue, -1) = -1, "", Cmb_HoldID.Text)
                ' UserType is stored as the combo's position index, and GetUsersByID restores it
                ' as an index. Reordering the items in Cmb_UserType changes what every stored
                ' number means.
                BR_Users.UserType = Cmb_UserType.SelectedIndex
                ' === Multi-branch: فرع المستخدم (Null = يعتمد فرع الجهاز) ===
                BR_Users.BranchID = SelectedBranch()

                ' With no picture, the stream stays empty and an empty byte array is stored rather
                ' than Nothing.
                Dim imageStream As New MemoryStream()
                If Not IsNothing(Pic_UserImg.Image) Then ImageFiles.WriteTo(imageStream, Pic_UserImg.Image)

                BR_Users.UserImg = imageStream.ToArray

                ' حساب المدير المقفل في نسخة العرض: اسمه وكلمة مروره ثابتان
                ' مهما حُرِّر الحقل (يبقى المدخول أداة معاينة فقط) — حماية
                ' كي لا يخرج المستخدم من نسخة العرض بكلمة مرور غير معروفة.
                If Licensing.DemoAccount.IsLockedUser(_ID) Then
                    ' The message appears only when the locked account's name or password was
                    ' changed. The fixed values below are written back whether or not it appears.
                    If Txt_UserName.Text <> "المدير" _
                       OrElse Txt_UserPass.Text <> "1" Then
                        MessageBox.Show(UiText.T("في نسخة العرض لا يمكن تغيير اسم المستخدم «") _
                            & "المدير" & UiText.T("» ولا كلمة مروره.") _
                            & vbCrLf & UiText.T("حُفظت بقية التعديلات."),
                            UiText.T("نسخة العرض"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    ' These overwrites come after every other field is copied, so the locked
                    ' account saves all other edits but keeps its fixed name and password "1" and
                    ' stays active.
                    BR_Users.UserName = "المدير"
                    BR_Users.UserPass = PublicFunctions.EncryptXl("1")
                    BR_Users.IsActive = True
                End If

                ' _ID takes the value returned by Update, but the Clear call below sets it back to
                ' -1 straight away.
                _ID = DA_Users.Update(BR_Users)

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("EditDone")
                Dim Frm_Msg As Frm_Message = New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                Frm_Msg.ShowDialog()
                Me.Clear()
            End If

            ' The tree is rebuilt on every path that reaches this line, including when nothing was
            ' saved, so renamed or regrouped users show at once.
            FillTreeUsers()
        Catch ex As Exception
            PublicFunctions.ShowError(Me.Text, "Btn_Edit_Click", ex, UiText.T("حفظ المستخدم"))
        End Try
    End Sub

    Private Sub Btn_Delete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Delete.Click
        Dim BR_Users As BR_Users = New BR_Users()

        Dim DA_Users As DA_Users = New DA_Users()

        Try
            ' حساب المدير المقفل لا يُحذف في نسخة العرض تحت أي ظرف.
            If Licensing.DemoAccount.IsLockedUser(_ID) Then
                ' The locked-account check comes before the _ID check. A locked user is refused
                ' even when GuardUserEdit would allow the delete.
                MessageBox.Show(UiText.T("في نسخة العرض لا يمكن حذف المستخدم «") _
                    & "المدير».",
                    UiText.T("نسخة العرض"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            If _ID <> -1 Then
                ' حارس: لا حذف لمدير أعلى، ولا لمن هو نفسك.
                If Not GuardUserEdit(_ID, 0, True) Then
                    Return
                End If

                BR_Users.ID = _ID
                ' Only the ID is set on BR_Users, because Delete needs nothing else.
                DA_Users.Delete(BR_Users)

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone")
                Dim Frm_Msg As Frm_Message = New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                Frm_Msg.ShowDialog()
                Me.Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("NoDataForDelete")
                Dim Frm_Msg As Frm_Message = New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                Frm_Msg.ShowDialog()
                Me.Clear()
            End If

            FillTreeUsers()
        Catch ex As Exception
            PublicFunctions.ShowError(Me.Text, "Btn_Delete_Click", ex, UiText.T("حذف المستخدم"))
            ' The tree is rebuilt after a failed delete as well, so it shows what the database
            ' actually holds.
            FillTreeUsers()
        End Try
    End Sub

    ' === Multi-branch ===
    ' يملأ قائمة الفروع + عنصر "غير محدد" (-1) افتراضياً يعني "يعتمد على
    ' فرع الجهاز". عند تحديد الفرع في نموذج المستخدم يُسند له ذلك الفرع.
    Public Sub FillBranches()
        Try
            Dim DA_Branches As DA_Branches = New DA_Branches()
            Dim DT As DataTable = DA_Branches.SelectAll()
            ' With no table returned, the combo is left unbound. Clear then skips branch
            ' selection, because it tests DataSource before setting the branch.
            If DT Is Nothing Then Return
            ' A placeholder row with ID -1 is inserted at index 0 of the fetched table before
            ' binding, so "not set" is always the first choice.
            Dim dr As DataRow = DT.NewRow()
            dr("ID") = -1
            dr("ArName") = If(PublicVariables.LanguageID = Languages.Arabic, UiText.T("غير محدّد (فرع الجهاز)"), "Not set (station branch)")
            DT.Rows.InsertAt(dr, 0)
            Cmb_Branch.ValueMember = "ID"
            Cmb_Branch.DisplayMember = "ArName"
            Cmb_Branch.DataSource = DT
            ' Selecting -1 picks the placeholder row. SelectedBranch turns that into a null
            ' BranchID when saving.
            Cmb_Branch.SelectedValue = -1
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillBranches", ex)
        End Try
    End Sub

    ' فرع المستخدم الجديد: عند نظام متعدد الفروع نقترح "فرع المدير الحالي" كافتراضي
    ' (فرع الجهاز، لا غير) كي يلقى مستخدم الفرع بياناته كاملةً بعد الحفظ؛ يبقى
    ' اختياراً مرناً لاحقاً (اختيار فرع آخر أو -1). نظام بفرع واحد أو بدون مصفوفة
    ' متعددة الفروع → -1 (لا شيء يُعرض). لا يمسّ استعلامات التقارير.
    Private Function DefaultBranchForNewUser() As Integer
        ' The default is worked out only from rows already bound to Cmb_Branch, so FillBranches
        ' must run first to get any real branch.
        Dim DT As DataTable = TryCast(Cmb_Branch.DataSource, DataTable)
        ' Fewer than two real branches (ID above 0) means single-branch use, so -1 is returned.
        ' Example: branches 1 and 2 with session branch 2 gives 2; only branch 1 gives -1.
        If DT Is Nothing OrElse DT.Select("ID > 0").Length < 2 Then Return -1
        ' The session branch is returned only when it is positive and present in the bound table.
        ' A session branch missing from the list falls back to -1.
        If AppSession.BranchID > 0 AndAlso _
           DT.Select("ID = " & AppSession.BranchID).Length > 0 Then
            Return AppSession.BranchID
        End If
        Return -1
    End Function

    Private Function SelectedBranch() As Integer?
        ' A null, unparsable, zero or negative selection all become Nothing, so the placeholder -1
        ' is saved as no branch.
        If Cmb_Branch.SelectedValue Is Nothing Then Return Nothing
        Dim branchId As Integer
        If Not Integer.TryParse(Convert.ToString(Cmb_Branch.SelectedValue), branchId) Then Return Nothing
        If branchId <= 0 Then Return Nothing
        Return branchId
    End Function

    Private Sub Btn_Refresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Refresh.Click
        Me.Clear()
        FillTreeUsers()
    End Sub

    Public Sub Clear()
        ' Resetting _ID to -1 puts the form in new-user mode. IsValid then runs the duplicate-name
        ' check, and the edit and delete handlers skip their database calls.
        _ID = -1
        _pendingPin = Nothing
        ' === Safe clearing: every ComboBox gets at least index 0 so a Save
        '     right after adding a group/user never hits a Value<0 / index -1. ===
        SafeUI.SelectFirst(Cmb_UserType)
        ' === Multi-branch: فرع المستخدم (يُعاد اختيار فرع المدير الحالي كافتراضي، وإلا بلا فرع مخصص) ===
        If Cmb_Branch.DataSource IsNot Nothing Then Cmb_Branch.SelectedValue = DefaultBranchForNewUser()
        Txt_UserName.Text = ""
        Txt_UserPass.Text = ""
        Txt_UserFullName.Text = ""
        Txt_PhoneNo.Text = ""
        Txt_CardNo.Text = ""
        ' The colour box gets a fixed numeric default. Its back colour below is built from that
        ' text by SafeArgb, with white as the fallback.
        txt_Color.Text = "-15377962"
        txt_TextColor.Text = ModernTheme.NormalizeTextColor("")
        txt_Color.BackColor = ModernTheme.SafeArgb(txt_Color.Text, Color.White)
        txt_TextColor.BackColor = ModernTheme.SafeArgb(txt_TextColor.Text, Color.White)
        SafeUI.SelectFirst(Cmb_UserGroup)
        SafeUI.SelectFirst(Cmb_HoldID)
        SafeUI.SelectFirst(Cmb_UserLanguage)
        SafeUI.SelectFirst(Cmb_ShiftWorkID)
        CB_IsActive.Checked = True
        Pic_UserImg.Image = Nothing
        Pic_UserImg.ImageLocation = ""
        lbl_Error.Text = ""

        ' The hire date resets to the current moment, the same fallback GetUsersByID uses when the
        ' stored date is null.
        Dtp_HiredDate.Value = DateTime.Now
        Cb_SelectAll.Checked = False
        Txt_UserName.Select()

        Cb_OpenDrawer.Checked = False
        Cb_ChangeSalePrice.Checked = False
        Cb_PrintSalesReport.Checked = False
        Cb_ChangePermissions.Checked = False
        Cb_ChangeinBillsSum.Checked = False
        Cb_UpdateUsersPass.Checked = False
        Cb_AllowRetrieve.Checked = False
        Cb_PrintBills.Checked = False
        Cb_UpdateBills.Checked = False

        ' Both discount fields and the opening balance are set back to 0, and every permission
        ' checkbox and its password box is emptied.
        ND_DiscountLimit.Value = 0
        ND_DiscountLimitVal.Value = 0
        btn_test.BackColor = Color.White
        btn_test.ForeColor = Color.Black

        ND_OpenBalVal.Value = 0

        Cb_AllowItemsPassword.Checked = False
        Txt_ItemsPassword.Text = ""

        Cb_AllowExitSys.Checked = False
        Txt_ExitSys.Text = ""

        Cb_AllowOpenCash.Checked = False
        Txt_OpenCash.Text = ""

        Cb_AllowHold.Checked = False
        Txt_Hold.Text = ""

    End Sub

    Private Sub Btn_addusergroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_addusergroup.Click
        Dim frm As Frm_UserGroup = New Frm_UserGroup()
        ScreenChrome.ShowSubScreen(frm, Me)
        ' The group combo is reloaded after the group screen is shown, so a newly added group can
        ' be picked without reopening this form.
        Me.FillUsersGroup1()
    End Sub

    Private Sub Cmb_UserGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Cmb_UserGroup.SelectedIndexChanged
        ' Editing any field that IsValid checks clears the error label, so an old message does not
        ' stay over corrected input.
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_UserName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Txt_UserName.TextChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_UserPass_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Txt_UserPass.TextChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_PhoneNo_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Txt_PhoneNo.TextChanged
        lbl_Error.Text = ""
    End Sub

    ''' <summary>
    ''' Enter moves focus in a loop: group, name, password, full name, language, shift, phone, hire
    ''' date, active flag, card number, and back to group.
    ''' </summary>
    Private Sub Cmb_UserGroup_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Cmb_UserGroup.KeyDown
        If e.KeyData = Keys.Enter Then Txt_UserName.Focus()
    End Sub

    Private Sub Txt_UserName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Txt_UserName.KeyDown
        If e.KeyData = Keys.Enter Then Txt_UserPass.Focus()
    End Sub

    Private Sub Txt_UserPass_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Txt_UserPass.KeyDown
        If e.KeyData = Keys.Enter Then Txt_UserFullName.Focus()
    End Sub

    Private Sub Txt_UserFullName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Txt_UserFullName.KeyDown
        If e.KeyData = Keys.Enter Then Cmb_UserLanguage.Focus()
    End Sub

    Private Sub Cmb_UserLanguage_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Cmb_UserLanguage.KeyDown
        If e.KeyData = Keys.Enter Then Cmb_ShiftWorkID.Focus()
    End Sub

    Private Sub Cmb_ShiftWorkID_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Cmb_ShiftWorkID.KeyDown
        If e.KeyData = Keys.Enter Then Txt_PhoneNo.Focus()
    End Sub

    Private Sub Txt_PhoneNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Txt_PhoneNo.KeyDown
        If e.KeyData = Keys.Enter Then Dtp_HiredDate.Focus()
    End Sub

    Private Sub Dtp_UserBirthdate_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyData = Keys.Enter Then Dtp_HiredDate.Focus()
    End Sub

    Private Sub Dtp_HiredDate_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Dtp_HiredDate.KeyDown
        If e.KeyData = Keys.Enter Then CB_IsActive.Focus()
    End Sub

    Private Sub Txt_CardNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Txt_CardNo.KeyDown
        If e.KeyData = Keys.Enter Then Cmb_UserGroup.Focus()
    End Sub

    Private Sub CB_IsActive_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CB_IsActive.KeyDown
        If e.KeyData = Keys.Enter Then Txt_CardNo.Focus()
    End Sub

    Private Sub Cmb_GroupUserID_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Cmb_GroupUserID.SelectedIndexChanged
    End Sub

    ' Selects the user node whose Tag matches userId. Uses the LIVE
    ' Nodes collection so it stays valid after a tree rebuild.
    ' Load=False selects without firing AfterSelect (use right after a
    ' Clear() so the load handler cannot wipe the just-entered data).
    Private Function SelectUserNode(ByVal userId As Integer, Optional ByVal load As Boolean = True) As Boolean
        ' The tree is walked three levels deep: root, group, then user. This matches
        ' FillTreeUsers, and the no-group node sits at the same depth as real groups.
        For Each groupNode As System.Windows.Forms.TreeNode In TV_Users.Nodes
            For Each catNode As System.Windows.Forms.TreeNode In groupNode.Nodes
                For Each node As System.Windows.Forms.TreeNode In catNode.Nodes
                    ' Tags are compared as strings because FillTreeUsers stores user IDs as
                    ' strings. The first match wins and returns True; no match returns False.
                    If Convert.ToString(node.Tag) = userId.ToString() Then
                        catNode.Expand()
                        ' With load False, the node is expanded and scrolled into view but not
                        ' selected, so AfterSelect does not fire and GetUsersByID does not reload
                        ' the form.
                        If load Then TV_Users.SelectedNode = node
                        node.EnsureVisible()
                        Return True
                    End If
                Next
            Next
        Next
        Return False
    End Function

    Public Sub FillTreeUsers()
        Try
            ' The tree is emptied first. If a later step throws, the catch only logs, and the tree
            ' stays empty or partly built.
            TV_Users.Nodes.Clear()
            Dim DA_UserGroup As DA_UserGroups = New DA_UserGroups()

            Dim BR_Users As BR_Users = New BR_Users()
            Dim DA_Users As DA_Users = New DA_Users()
            Dim DT_UserViewer As DataTable = New DataTable()
            Dim DT_UserGroup As DataTable = ParallelData.Take(_pre, "groupsTree", _
                Function() DA_UserGroup.SelectAll())

            ' Each group's users are fetched through ParallelData instead of
            ' one query per group, then attached in order below.
            Dim groupIds As New List(Of String)()
            ' Group IDs are gathered as strings. They serve both as keys for the batched user
            ' fetch and for the later no-group test.
            For r As Integer = 0 To DT_UserGroup.Rows.Count - 1
                groupIds.Add(DT_UserGroup.Rows(r)("ID").ToString())
            Next
            ' FetchAll runs one GetuserByusergroup query per group ID, each with its own DA_Users
            ' instance. The results are keyed by the same ID strings.
            Dim usersByGroup As Dictionary(Of String, DataTable) = _
                ParallelData.FetchAll(groupIds, Function(groupId As String) New DA_Users().GetuserByusergroup(New BR_Users With {.UserGroup = CInt(groupId)}))

            ' The root node has Tag 0 and sits at level 0. GetUsersByID ignores level 0, so
            ' selecting the root changes nothing.
            Dim Node_UserViewer As TreeNode = New TreeNode(ResManager.GetString("UsersGroup"))
            Node_UserViewer.Tag = 0
            Node_UserViewer.ForeColor = Color.OrangeRed

            For Cont As Integer = 0 To DT_UserGroup.Rows.Count - 1
                Dim Node_GroupUserID As TreeNode = New TreeNode(DT_UserGroup.Rows(Cont)("UserGroupName").ToString())
                Node_GroupUserID.Tag = DT_UserGroup.Rows(Cont)("ID").ToString()
                Node_GroupUserID.ForeColor = Color.MidnightBlue
                Node_UserViewer.Nodes.Add(Node_GroupUserID)

                ' The lookup expects FetchAll to return a table for every ID in groupIds. User
                ' nodes are attached in the group table's row order.
                DT_UserViewer = usersByGroup(DT_UserGroup.Rows(Cont)("ID").ToString())

                If DT_UserViewer.Rows.Count > 0 Then
                    For ContTree As Integer = 0 To DT_UserViewer.Rows.Count - 1
                        Dim Node_SubGroup As TreeNode = New TreeNode(DT_UserViewer.Rows(ContTree)("UserName").ToString())
                        Node_SubGroup.Tag = DT_UserViewer.Rows(ContTree)("ID").ToString()
                        Node_GroupUserID.Nodes.Add(Node_SubGroup)
                    Next
                End If
            Next

            ' Users whose group was deleted stay listed, under a node of their own, so that they can
            ' be given another group.
            Dim Node_NoGroup As TreeNode = New TreeNode(UiText.T("بلا مجموعة"))
            ' The no-group node has Tag "0". Selecting it behaves like selecting a group node, so
            ' GetUsersByID clears the form and tries to select group 0.
            Node_NoGroup.Tag = "0"
            ' A user goes here when its UserGroup, as a string, matches none of the listed group
            ' IDs. A null group reads as an empty string and also lands here.
            For Each row As DataRow In DA_POS.DA_Users.ListVisible().Rows
                If Not groupIds.Contains(row("UserGroup").ToString()) Then
                    Dim Node_User As TreeNode = New TreeNode(row("UserName").ToString())
                    Node_User.Tag = row("ID").ToString()
                    Node_NoGroup.Nodes.Add(Node_User)
                End If
            Next
            ' The no-group node is added only when it has users, so normally no empty branch
            ' appears.
            If Node_NoGroup.Nodes.Count > 0 Then Node_UserViewer.Nodes.Add(Node_NoGroup)

            TV_Users.Nodes.Add(Node_UserViewer)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillTreeView", ex)
        End Try
    End Sub

    Private Sub Btn_AddImage_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub Btn_ClearImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_ClearImage.Click
        ' Clearing both ImageLocation and Image leaves nothing in the box, so the next edit stores
        ' an empty image array.
        Pic_UserImg.ImageLocation = ""
        Pic_UserImg.Image = Nothing
    End Sub

    Private Sub TV_Users_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TV_Users.AfterSelect
        Try
            ' Exceptions here are swallowed. GetUsersByID already logs its own failures, so a bad
            ' node just leaves the form as it was.
            Me.GetUsersByID()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub GetUsersByID()
        Dim DA_Users As DA_Users = New DA_Users()

        Dim BR_Users As BR_Users = New BR_Users()

        Try
            ' Node level decides the action: level 1 (a group) starts a new user in that group,
            ' level 2 (a user) loads that user, and level 0 does nothing.
            If TV_Users.SelectedNode.Level = 1 Then
                ' Selecting a GROUP node → start a clean INSERT form. Never
                ' reload a user into it.
                Me.Clear()
                ' The group node's Tag is the group ID string, so CInt turns it into the value
                ' needed to preselect that group.
                Cmb_UserGroup.SelectedValue = CInt(TV_Users.SelectedNode.Tag)
                Txt_UserName.Select()

            ElseIf TV_Users.SelectedNode.Level = 2 Then
                BR_Users.ID = CInt(TV_Users.SelectedNode.Tag)
                Dim Dt As DataTable = DA_Users.SelectByID(BR_Users)

                If Dt.Rows.Count > 0 Then
                    ' A null group is read as group 1.
                    Cmb_UserGroup.SelectedValue = IIf(IsDBNull(Dt.Rows(0)("UserGroup")), 1, Dt.Rows(0)("UserGroup"))
                    ' A group no item has (deleted) leaves the box empty, as in .NET (Mono keeps the last item), so a save asks for a group.
                    If Convert.ToString(Cmb_UserGroup.SelectedValue) <> Convert.ToString(IIf(IsDBNull(Dt.Rows(0)("UserGroup")), 1, Dt.Rows(0)("UserGroup"))) Then Cmb_UserGroup.SelectedIndex = -1
                    Txt_UserName.Text = IIf(IsDBNull(Dt.Rows(0)("UserName")), "", Dt.Rows(0)("UserName"))
                    ' Password and card number are shown decrypted. Btn_Edit_Click encrypts them
                    ' again on save, so an unchanged user saves the same values.
                    Txt_UserPass.Text = PointOfSale_System.PublicFunctions.DecryptXl(IIf(IsDBNull(Dt.Rows(0)("UserPass")), "", Dt.Rows(0)("UserPass")))
                    Txt_UserFullName.Text = IIf(IsDBNull(Dt.Rows(0)("UserFullName")), "", Dt.Rows(0)("UserFullName"))
                    Cmb_UserLanguage.SelectedValue = IIf(IsDBNull(Dt.Rows(0)("UserLanguage")), 1, Dt.Rows(0)("UserLanguage"))
                    Cmb_ShiftWorkID.SelectedValue = IIf(IsDBNull(Dt.Rows(0)("ShiftWorkID")), 1, Dt.Rows(0)("ShiftWorkID"))
                    Txt_PhoneNo.Text = IIf(IsDBNull(Dt.Rows(0)("PhoneNo")), "", Dt.Rows(0)("PhoneNo"))
                    Dtp_HiredDate.Value = IIf(IsDBNull(Dt.Rows(0)("HiredDate")), DateTime.Now, Dt.Rows(0)("HiredDate"))
                    CB_IsActive.Checked = IIf(IsDBNull(Dt.Rows(0)("IsActive")), False, Dt.Rows(0)("IsActive"))
                    Txt_CardNo.Text = PointOfSale_System.PublicFunctions.DecryptXl(IIf(IsDBNull(Dt.Rows(0)("CardNo")), "", Dt.Rows(0)("CardNo")))
                    ' UserType becomes the combo index directly, with 0 for null. This matches how
                    ' Btn_Edit_Click stores SelectedIndex.
                    Cmb_UserType.SelectedIndex = IIf(IsDBNull(Dt.Rows(0)("UserType")), 0, Dt.Rows(0)("UserType"))
                    Pic_UserImg.Image = PointOfSale_System.PublicFunctions.StreamToImage(IIf(IsDBNull(Dt.Rows(0)("UserImg")), Nothing, Dt.Rows(0)("UserImg")), Me.Text)
                    Cmb_HoldID.Text = IIf(IsDBNull(Dt.Rows(0)("HoldID")), "", Dt.Rows(0)("HoldID"))
                    ' === Multi-branch: فرع المستخدم (Null = يعتمد فرع الجهاز) ===
                    If Dt.Columns.Contains("BranchID") Then _
                        Cmb_Branch.SelectedValue = IIf(IsDBNull(Dt.Rows(0)("BranchID")), -1, Dt.Rows(0)("BranchID"))
                    ' _ID is set after every field is filled. It switches the form into edit mode
                    ' and drives the locked-account check below.
                    _ID = IIf(IsDBNull(Dt.Rows(0)("ID")), -1, Dt.Rows(0)("ID"))

                    ' حساب المدير المقفل في نسخة العرض: اسمه وكلمة مروره غير
                    ' قابلين للتعديل (لا يبقى الخروج بكلمة مرور مجهولة)، والبقية
                    ' تُعدَّل وتُعرض. الحفظ يُعيد قفل الاسم وكلمة المرور إلى
                    ' المتفق عليها ('المدير' / '1') — راجع Btn_Edit_Click.
                    Dim LockDemo As Boolean = Licensing.DemoAccount.IsLockedUser(_ID)
                    ' ReadOnly is set here only for a loaded user. Btn_Edit_Click still forces the
                    ' fixed name and password even if the fields were changed some other way.
                    Txt_UserName.ReadOnly = LockDemo
                    Txt_UserPass.ReadOnly = LockDemo

                    lbl_Error.Text = ""
                    lbl_Error.Text = ""
                    Txt_UserName.Select()
                    ' The colour boxes show their colour through BackColor with transparent text.
                    ' Text colour falls back to white and the main colour to the theme accent.
                    txt_Color.Text = ModernTheme.NormalizeSystemColor(If(IsDBNull(Dt.Rows(0)("Color")), "", Convert.ToString(Dt.Rows(0)("Color"))))
                    txt_Color.ForeColor = Color.Transparent
                    txt_Color.BackColor = ModernTheme.SafeArgb(txt_Color.Text, ModernTheme.Accent)
                    txt_TextColor.Text = ModernTheme.NormalizeTextColor(If(IsDBNull(Dt.Rows(0)("TextColor")), "", Convert.ToString(Dt.Rows(0)("TextColor"))))
                    txt_TextColor.ForeColor = Color.Transparent
                    txt_TextColor.BackColor = ModernTheme.SafeArgb(txt_TextColor.Text, Color.White)

                End If
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillTree", ex)
        End Try
    End Sub

End Class
