' Loads the lookup lists for the user-maintenance form and saves a new user. On Load, three tables
' (visible groups, all groups and held invoices) are fetched in parallel into _pre. Each Fill
' routine then takes its table from _pre by key and passes its own query as a lambda. The form is
' then cleared and the user tree is built. FillUsersGroup2 depends on FillUsersGroup1 having bound
' Cmb_UserGroup first. Btn_Add_Click inserts a user only while _ID is -1, then stores any pending
' PIN, rebuilds the tree and checks whether the new user appears in it.
Imports System.IO
Imports SELNOLOR
Imports DA_POS

Partial Public Class Frm_Users
    Inherits Frm_Design

    ' _ID <> -1 means a user is selected/being edited; -1 = add mode.
    Private _ID As Integer = -1
    Private UserGroupId As Integer = -1
    Private _permTab As New TabPage()
    Private _permGroup As New ComboBox()
    Private _permGrid As New DataGridView()
    Private _permStatus As New Label()
    Private _permLoading As Boolean = False
    Private _userPairs As New List(Of KeyValuePair(Of Control, Control))()
    Private _viewerRank As Integer = -1

    ''' <summary>
    ''' The language is chosen from the saved setting before any control is built: 1 selects Arabic
    ''' and any other value selects English. ChangeLayoutForm runs before InitializeComponent, and
    ''' ApplyModernDesign runs only after the designer controls exist.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
        ApplyModernDesign()
    End Sub

    Private Sub Btn_Exit_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub FillColor()
        ' Color.FromArgb takes an Integer, so each setting string is converted implicitly. For
        ' example, "-16777216" gives opaque black, while a non-numeric setting raises a conversion
        ' error in the caller.
        Me.Label12.BackColor() = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_ClearImage.BackColor() = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_addusergroup.BackColor() = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_Color.BackColor() = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_TextColor.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_ClearImage.ForeColor() = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_addusergroup.ForeColor() = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_Color.ForeColor() = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_TextColor.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
    End Sub

    Private Sub Frm_Users_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' These keys must match the names the Fill routines pass to ParallelData.Take.
            _pre = ParallelData.Prefetch(New Dictionary(Of String, Func(Of DataTable)) From {
                {"groups", Function() New DA_POS.DA_UserGroups().SelectVisible()},
                {"groupsTree", Function() New DA_POS.DA_UserGroups().SelectAll()},
                {"hold", Function() New DA_POS.DA_HoldInvoice().SelectAll()}})
            ' FillUsersGroup1 must run before FillUsersGroup2, which reuses the table bound to
            ' Cmb_UserGroup.
            FillUsersGroup1()
            FillUsersGroup2()
            FillLanguage()
            FillShift()
            FillBranches()
            Clear()
            FillTreeUsers()
            GetUserroup()
            FillHold()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Frm_Users_Load", ex)
        End Try
    End Sub

    Public Sub FillLanguage()
        Dim dal As New DA_POS.DA_Languages()
        Try
            Dim dt As DataTable = DA_POS.DA_Languages.GetAllLanguages()
            ' With no rows, the combo is left unbound rather than bound to an empty table.
            If dt.Rows.Count > 0 Then
                Cmb_UserLanguage.ValueMember = "ID"
                Cmb_UserLanguage.DisplayMember = "Name"
                Cmb_UserLanguage.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillLanguage", ex)
        End Try
    End Sub

    Public Sub FillShift()
        Dim dal As New DA_POS.DA_ShiftWork()
        Try
            Dim dt As DataTable = dal.SelectAll()

            If dt.Rows.Count > 0 Then
                Cmb_ShiftWorkID.ValueMember = "ID"
                Cmb_ShiftWorkID.DisplayMember = "ShiftWork"
                Cmb_ShiftWorkID.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillLanguage", ex)
        End Try
    End Sub

    Public Sub FillUsersGroup1()
        Dim dal As New DA_POS.DA_UserGroups()
        Try
            ' This takes the "groups" table prefetched on Load, with SelectVisible passed as the
            ' query for that key.
            Dim dt As DataTable = ParallelData.Take(_pre, "groups", Function() dal.SelectVisible())
            If dt.Rows.Count > 0 Then
                Cmb_UserGroup.ValueMember = "ID"
                Cmb_UserGroup.DisplayMember = "GroupeName"
                Cmb_UserGroup.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    Public Sub FillHold()
        Dim dal As New DA_POS.DA_HoldInvoice()
        Try
            Dim dt As DataTable = ParallelData.Take(_pre, "hold", Function() dal.SelectAll())
            ' A sentinel row is inserted at position 0 so it shows first. Its ID column carries
            ' the "Select" display text and its NO column carries -1, which Btn_Add_Click reads as
            ' "no hold".
            Dim newRow As DataRow = dt.NewRow()
            If PublicVariables.LanguageID = Languages.Arabic Then
                newRow.Item("ID") = UiText.T("اختر")
            Else
                newRow.Item("ID") = "Select"
            End If
            newRow.Item("NO") = "-1"
            dt.Rows.InsertAt(newRow, 0)

            If dt.Rows.Count > 0 Then
                Me.Cmb_HoldID.ValueMember = "No"
                Me.Cmb_HoldID.DisplayMember = "ID"
                Me.Cmb_HoldID.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    Public Sub FillUsersGroup2()
        Dim dal As New DA_POS.DA_UserGroups()
        Try
            ' Reuse the list the first combo (Cmb_UserGroup) already loaded; query only if it is missing.
            Dim groups As DataTable = TryCast(Cmb_UserGroup.DataSource, DataTable)
            ' Passing a copy means the table bound to Cmb_UserGroup is never the object handed to
            ' EditableGroups. Only when the first combo has no DataTable is the group list queried
            ' again.
            Dim dt As DataTable = EditableGroups(If(groups IsNot Nothing, groups.Copy(), dal.SelectVisible()))
            If dt.Rows.Count > 0 Then
                Cmb_GroupUserID.ValueMember = "ID"
                Cmb_GroupUserID.DisplayMember = "GroupeName"
                Cmb_GroupUserID.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim Br_User As New BR_Users
        Dim da_User As New DA_Users
        Try
            ' IsValid decides on its own whether to save; on failure nothing is written.
            If IsValid() = False Then
                Exit Sub
            End If
            ' Add new user (add mode).
            If _ID = -1 Then
                ' Creation stops here when GuardUserEdit rejects a new user (id -1) in the
                ' selected group.
                If Not GuardUserEdit(-1, CInt(Cmb_UserGroup.SelectedValue), False) Then Exit Sub

                Br_User.UserName = Txt_UserName.Text
                ' The password and card number both go through EncryptXl, so the plain text is
                ' never assigned to the business object.
                Br_User.UserPass = PublicFunctions.EncryptXl(Txt_UserPass.Text)
                Br_User.UserFullName = Txt_UserFullName.Text
                Br_User.PhoneNo = Txt_PhoneNo.Text
                Br_User.CardNo = PublicFunctions.EncryptXl(Txt_CardNo.Text)
                Br_User.Color = ModernTheme.NormalizeSystemColor(txt_Color.Text)
                Br_User.TextColor = ModernTheme.NormalizeTextColor(txt_TextColor.Text)
                Br_User.UserGroup = CInt(Cmb_UserGroup.SelectedValue)
                Br_User.IsActive = CB_IsActive.Checked
                Br_User.UserLanguage = CInt(Cmb_UserLanguage.SelectedValue)
                Br_User.ShiftWorkID = CInt(Cmb_ShiftWorkID.SelectedValue)
                Br_User.HiredDate = Dtp_HiredDate.Value
                Br_User.UserType = Cmb_UserType.SelectedIndex
                ' If the sentinel row is selected, ToInt yields -1 and HoldID is stored as an
                ' empty string. Otherwise the combo's display text is stored, not its value.
                Br_User.HoldID = If(PublicFunctions.ToInt(Cmb_HoldID.SelectedValue, -1) = -1, "", Cmb_HoldID.Text)
                Br_User.BranchID = SelectedBranch()

                ' With no picture, the stream stays empty, so UserImg becomes a zero-length array
                ' rather than Nothing.
                Dim ms As New MemoryStream()
                If Not (IsNothing(Pic_UserImg.Image)) Then
                    ImageFiles.WriteTo(ms, Pic_UserImg.Image)
                End If
                Br_User.UserImg = ms.ToArray()
                Dim id = da_User.Insert(Br_User)
                ' A non-positive id is treated as failure. The throw sends it to the catch below,
                ' so none of the follow-up steps run.
                If id <= 0 Then
                    Throw New InvalidOperationException(UiText.T("لم تُرجع القاعدة رقم المستخدم الجديد."))
                End If
                CrashLog.Trace("User added: id=" & id & " branch=" & If(Br_User.BranchID.HasValue, Br_User.BranchID.Value.ToString(), "none") & " by=" & AppSession.UserID)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                Dim pinWarn As String = ""
                ' The PIN can only be stored once the new id exists. If storing it fails, the user
                ' is kept and only a warning is appended to the final message.
                If Not String.IsNullOrEmpty(_pendingPin) Then
                    Try
                        DA_Users.SetPin(id, _pendingPin, AppSession.UserID)
                    Catch pinEx As Exception
                        pinWarn = Environment.NewLine & UiText.T("لم يُحفظ رمز الدخول السريع: ") & pinEx.Message
                    End Try
                End If
                Clear()
                FillTreeUsers()
                ' Check whether the new user shows in the tree before reporting success.
                Dim inTree As Boolean = SelectUserNode(id, False)
                ' The short toast is used only when the user is visible and the PIN saved.
                ' Otherwise a message box reports the save along with the missing-from-list note
                ' and/or the PIN warning.
                If inTree AndAlso pinWarn = "" Then
                    Toast.Success(Me, UiText.T("أُضيف المستخدم ") & Br_User.UserName)
                Else
                    MessageBox.Show(MessageHandler.ResManager.GetString("SaveDone") & If(inTree, "", Environment.NewLine & UiText.T("حُفظ المستخدم لكنه خارج الفروع التي تديرها، فلا يظهر في قائمتك.")) & pinWarn, MessageHandler.ResManager.GetString("Save"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Txt_UserName.Focus()
            Else
                ' With a user selected (_ID not -1), this button saves nothing and only refreshes
                ' the tree.
                FillTreeUsers()
            End If
        Catch ex As Exception
            ' Any failure in the add path, including the non-positive id above, is shown to the
            ' user with a localized "save user" caption.
            PublicFunctions.ShowError(Me.Text, "Btn_Add_Click", ex, UiText.T("حفظ المستخدم"))
        End Try
    End Sub

End Class
