''' <summary>
''' Windows form for creating, editing and archiving store records, each tied to a branch and
''' carrying two flags: main store of its branch and the system-wide cashier store. The field _ID is
''' the shared selection state: -1 means a new record, and a grid row click loads that row's ID. Add
''' inserts only when _ID is -1, and Edit updates only when it is not. Both writes run IsValid
''' first, and that can clear the main-store flag of another store in the same branch. Every
''' successful write or archive invalidates the "Stores" lookup cache and calls Clear, which resets
''' _ID and reloads the grid.
''' </summary>
Public Class Frm_Store
    ''' <summary>
    ''' Selected store ID, or -1 when no row is loaded. The grid click sets it and Clear resets it;
    ''' the Insert and Update results are written here but Clear overwrites them right after.
    ''' </summary>
    Dim _ID As Integer = -1

    ' =========================================================================
    '   • المستودع الرئيسي للفرع  : IsMasterStore (واحد لكل فرع)
    '   • مستودع الكاشير الرئيسي  : IsMasterCasher (واحد فقط على مستوى النظام كله)
    ' =========================================================================
    Sub New()
        ' This call is required by the designer.
        If My.Settings.LanguagID = 1 Then
            ' A LanguagID setting of 1 selects Arabic and any other value selects English. The
            ' choice is made before ChangeLayoutForm and InitializeComponent so both run with the
            ' chosen language.
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim _BR_Store As New SELNOLOR.BR_Store
        Dim _DA_Store As New DA_POS.DA_Store
        Try
            ' IsValid is more than a check. When the user agrees to move the main-store flag, it
            ' has already cleared that flag on another store by the time it returns True.
            If (IsValid() = False) Then
                Return
            End If
            ' Insert happens only when no grid row is loaded. With a row loaded, this handler does
            ' nothing after validation.
            If (_ID = -1) Then
                _BR_Store.ArName = Txt_ArName.Text
                _BR_Store.EnName = Txt_EnName.Text
                _BR_Store.Phone1 = Txt_Phone1.Text
                _BR_Store.Phone2 = Txt_Phone2.Text
                _BR_Store.Email = Txt_Email.Text
                _BR_Store.Notes = Txt_Notes.Text
                ' SelectedValue holds the branch ID because FillBranches binds the combo with
                ' ValueMember "ID".
                _BR_Store.BranchID = Cmb_BranchID.SelectedValue
                _BR_Store.IsMasterStore = Cb_IsMasterStore.Checked
                _BR_Store.IsMasterCasher = Cb_IsMasterCasher.Checked
                _ID = _DA_Store.Insert(_BR_Store)
                ' Drops the cached store list so other screens reading the "Stores" lookup reload
                ' it with the new record.
                LookupCache.Invalidate("Stores")
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("SaveDone")
                Dim _Message As New Frm_Message(ResManager.GetString("SaveDone"), ResManager.GetString("Save"), False, "", False)
                _Message.ShowDialog()
                ' Clear sets _ID back to -1 and refills the grid, so the next Add starts a new
                ' record.
                Clear()
            End If
        Catch ex As Exception
            ' Failures are logged under the name "Btn_Save_Click", not this handler's name.
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs its checks in order: Arabic name present, branch chosen, name unused (new records
    ''' only), main-store transfer confirmed, cashier store free. The first failing check sets
    ''' lbl_Error or shows a message, focuses its control and returns False; the old main store is
    ''' cleared only once every check has passed.
    ''' </summary>
    Function IsValid() As Boolean
        Try
            ' An empty Arabic name raises two notices in turn: a MessageBox and then a Frm_Message
            ' dialog.
            If (Txt_ArName.Text = "") Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterArName")
                lbl_Error.ForeColor = Color.Red
                MessageBox.Show(ResManager.GetString("PleaseEnterArName"), ResManager.GetString("Save"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Dim _Message As New Frm_Message(ResManager.GetString("PleaseEnterArName"), ResManager.GetString("Save"), False, "", False)
                _Message.ShowDialog()
                Txt_ArName.Focus()
                Return False
            End If

            ' SelectedIndex is -1 when FillBranches found no branches and never bound the combo,
            ' so saving is blocked until a branch exists.
            If (Cmb_BranchID.SelectedIndex = -1) Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterBranchName")
                lbl_Error.ForeColor = Color.Red
                Dim _Message As New Frm_Message(ResManager.GetString("PleaseEnterBranchName"), ResManager.GetString("Save"), False, "", False)
                _Message.ShowDialog()
                Cmb_BranchID.Focus()
                Return False
            End If

            ' The duplicate-name check runs only for new records. It sends just ArName, and any
            ' nonzero result counts as a clash.
            If (_ID = -1) Then
                Dim _BR_Store As New SELNOLOR.BR_Store
                Dim _DA_Store As New DA_POS.DA_Store
                _BR_Store.ArName = Txt_ArName.Text
                If _DA_Store.CheckStoreIsExsist(_BR_Store) <> 0 Then
                    lbl_Error.Text = ResManager.GetString("CheckNameIsExsist")
                    lbl_Error.ForeColor = Color.Red
                    Dim _Message As New Frm_Message(ResManager.GetString("CheckNameIsExsist"), ResManager.GetString("Save"), False, "", False)
                    _Message.ShowDialog()
                    Txt_ArName.Focus()
                    Return False
                End If

            End If

            ' عند جعل هذا المستودع رئيسياً لفرعه، نخفض العلامة عن أي منافس آخر
            ' على نفس الفرع — بعد تأكيد خفيف.
            Dim _clearMain As Integer = 0
            ' Each branch may have one main store. Ticking the box for a store whose branch
            ' already has one needs the user to agree to move the flag.
            If Cb_IsMasterStore.Checked AndAlso Cmb_BranchID.SelectedValue IsNot Nothing Then
                ' The current _ID is passed to be excluded when editing, and 0 when adding.
                ' Example: if store 3 holds the flag for branch 2 and store 5 is being edited, the
                ' call gets (2, 5), and a result of 3 becomes the store to clear.
                Dim _oldMain As Integer = DA_POS.DA_MultiStore.OtherMainStore(CInt(Cmb_BranchID.SelectedValue), If(_ID > 0, _ID, 0))
                If _oldMain > 0 Then
                    ' Saying no keeps the other store's flag and stops the save, with focus back
                    ' on the checkbox.
                    If Not DialogParts.AskAction(Me, ModernRtl.Says("المستودع الرئيسي", "Main store"), ModernRtl.Says("لهذا الفرع مستودع رئيسي آخر. نقل صفة الرئيسي إلى هذا المستودع؟", "This branch already has a main store. Make this store the main store instead?"), ModernRtl.Says("نقل الصفة", "Move"), ModernRtl.Says("إلغاء", "Cancel")) Then
                        Cb_IsMasterStore.Focus() : Return False
                    End If
                    ' The previous main store loses its flag once the cashier check below has
                    ' passed, before the caller inserts or updates.
                    _clearMain = _oldMain
                End If
            End If

            ' لا يمكن وجود أكثر من مستودع كاشير رئيسي فى نفس الوقت
            If Cb_IsMasterCasher.Checked Then
                ' An empty result means no store holds the cashier flag yet, so any store may take
                ' it.
                Dim mc As Integer? = DA_POS.DA_MultiStore.MasterStoreId()
                ' A match with _ID means this store already holds the flag, so editing it passes.
                ' Example: cashier store 4 while editing store 4 passes; adding a new store (_ID
                ' -1) or editing store 7 fails.
                If mc.HasValue AndAlso mc.Value <> _ID Then
                    MessageBox.Show(Me, ModernRtl.Says("يوجد مستودع كاشير رئيسي آخر. مستودع الكاشير واحد للنظام كلّه، ورئيسي كل فرع يُحدَّد بخانة «مستودع رئيسي».", "Another store is already the cashier store. There is one cashier store for the whole system; each branch's main store is set with ""Main store""."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                    ' Unticking the box lets the user save again at once without the cashier flag.
                    Cb_IsMasterCasher.Checked = False
                    Cb_IsMasterCasher.Focus() : Return False
                End If
            End If
            ' The old main store is cleared only after the cashier check passes, so a cashier
            ' failure leaves it untouched. It still runs before the caller's Insert or Update.
            If _clearMain > 0 Then
                DA_POS.DA_MultiStore.ClearMainStore(_clearMain)
            End If
        Catch ex As Exception
            ' Errors here are shown to the user through ShowError and count as invalid; the button
            ' handlers only log theirs.
            ShowError(Me.Text, "IsValid", ex)
            Return False
        End Try
        Return True
    End Function
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim _BR_Store As New SELNOLOR.BR_Store
        Dim _DA_Store As New DA_POS.DA_Store
        Try
            If (IsValid() = False) Then
                Return
            End If
            ' Edit needs a loaded row; with _ID at -1 it stops silently after validation.
            If (_ID = -1) Then
                Return
            End If
            ' The ID set from _ID tells Update which record to change; the rest mirrors the fields
            ' Add sends.
            _BR_Store.ID = _ID
            _BR_Store.ArName = Txt_ArName.Text
            _BR_Store.EnName = Txt_EnName.Text
            _BR_Store.Phone1 = Txt_Phone1.Text
            _BR_Store.Phone2 = Txt_Phone2.Text
            _BR_Store.Email = Txt_Email.Text
            _BR_Store.Notes = Txt_Notes.Text
            _BR_Store.BranchID = Cmb_BranchID.SelectedValue
            _BR_Store.IsMasterStore = Cb_IsMasterStore.Checked
            _BR_Store.IsMasterCasher = Cb_IsMasterCasher.Checked
            _ID = _DA_Store.Update(_BR_Store)
            LookupCache.Invalidate("Stores")
            lbl_Error.ForeColor = Color.Green
            lbl_Error.Text = ResManager.GetString("EditDone")
            Dim _Message As New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
            _Message.ShowDialog()
            Clear()
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim _BR_Store As New SELNOLOR.BR_Store
        Dim _DA_Store As New DA_POS.DA_Store
        Try
            If (_ID <> -1) Then
                ' Stores are archived through BranchArchiveUi instead of being deleted through
                ' DA_Store. A False result ends the handler with no cache, message or form change.
                If Not BranchArchiveUi.ArchiveLocation(Me, "Store", _ID, Txt_ArName.Text) Then Return
                LookupCache.Invalidate("Stores")
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone")
                Dim _Message As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                _Message.ShowDialog()
                Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("NoDataForDelete")
                Dim _Message As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                _Message.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub
    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub
    ''' <summary>
    ''' Puts the form back into new-record mode and reloads the grid. Load calls it, as does every
    ''' successful write and the refresh button.
    ''' </summary>
    Sub Clear()
        _ID = -1
        Txt_ArName.Text = ""
        Txt_EnName.Text = ""
        Txt_Phone1.Text = ""
        Txt_Phone2.Text = ""
        Txt_Email.Text = ""
        Txt_Notes.Text = ""
        lbl_Error.Text = ""
        Cb_IsMasterStore.Checked = False
        Cb_IsMasterCasher.Checked = False
        Txt_ArName.Select()
        FillGV()
    End Sub
    Sub FillGV()
        Dim _DA_Store As New DA_POS.DA_Store
        Dim _BR_Store As New SELNOLOR.BR_Store
        ' The grid is rebound from a fresh SelectAll on every call, so it shows the database state
        ' after each write.
        Dim Dt_Data As DataTable = _DA_Store.SelectAll()
        gv_data.DataSource = Dt_Data
        ' Maps grid column names to Arabic header captions for ShowColumns. The visible name
        ' column is Col_EnName when the language is English and Col_ArName otherwise.
        ScreenFit.ShowColumns(gv_data, New Dictionary(Of String, String) From {
            {If(PublicVariables.LanguageID = Languages.English, "Col_EnName", "Col_ArName"), "اسم المستودع"},
            {"Col_ID", "الكود"},
            {"Col_BranchName", "الفرع"},
            {"Col_IsMasterStore", "المستودع الرئيسي"},
            {"Col_Phone1", "الهاتف"}})
    End Sub
    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        ' GridGuard filters out clicks that are not on data rows before any cell is read.
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Try
            If (e.RowIndex > -1) Then
                ' IIf evaluates both branches before choosing, and both read the same cell, so
                ' this is safe. A DBNull ID falls back to -1, which leaves the form in new-record
                ' mode.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value)
                Txt_EnName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value)
                Txt_Phone1.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Phone1").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Phone1").Value)
                Txt_Phone2.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Phone2").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Phone2").Value)
                Txt_Email.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Email").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Email").Value)
                Txt_Notes.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Notes").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Notes").Value)
                ' A null branch falls back to branch ID 1.
                Cmb_BranchID.SelectedValue = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_BranchID").Value), 1, gv_data.Rows(e.RowIndex).Cells("Col_BranchID").Value)
                ' IIf returns Object, which is converted to Boolean on assignment. Null flags
                ' become False.
                Cb_IsMasterStore.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_IsMasterStore").Value), False, gv_data.Rows(e.RowIndex).Cells("Col_IsMasterStore").Value)
                Cb_IsMasterCasher.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_IsMasterCasher").Value), False, gv_data.Rows(e.RowIndex).Cells("Col_IsMasterCasher").Value)
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub

    Private Sub Btn_addBranch_Click(sender As Object, e As EventArgs) Handles Btn_addBranch.Click
        Dim Frm As New Frm_Branches
        ' After the branch screen closes, FillBranches rebinds the combo so a branch added there
        ' can be chosen.
        ScreenChrome.ShowSubScreen(Frm, Me)
        FillBranches()
    End Sub
    Sub FillColor()
        ' The colors are read from settings as text, and VB converts that text to the ARGB integer
        ' FromArgb expects.
        Label7.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_addBranch.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Label7.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_addBranch.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    Private Sub Frm_Store_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FillColor()
            ' Branches are bound before Clear fills the grid and resets the fields, so the combo
            ' has data when the form first shows.
            FillBranches()
            Clear()
            ArabicTextLoad(Txt_ArName)
            EnglishTextLoad(Txt_EnName)
            ChangeLang("AR")
            Txt_ArName.Select()
            ArrangeCard()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_Store_Load", ex)
        End Try
    End Sub

    Private Sub ArrangeCard()
        ' Keeps GroupBox2 at least 380 pixels wide before the field card is laid out.
        GroupBox2.Width = Math.Max(GroupBox2.Width, 380)
        FieldCard.Arrange(GroupBox1, ToolStrip1, New FieldCard.Row() {
            FieldCard.Field(UiText.T("الفرع *"), Cmb_BranchID, Btn_addBranch, False),
            FieldCard.Field(UiText.T("الاسم العربي *"), Txt_ArName, Nothing, False),
            FieldCard.Field(UiText.T("الاسم الإنجليزي"), Txt_EnName, Nothing, False),
            FieldCard.Field(UiText.T("الهاتف 1"), Txt_Phone1, Nothing, False),
            FieldCard.Field(UiText.T("الهاتف 2"), Txt_Phone2, Nothing, False),
            FieldCard.Field(UiText.T("البريد الإلكتروني"), Txt_Email, Nothing, False),
            FieldCard.Field(UiText.T("ملاحظات"), Txt_Notes, Nothing, True),
            FieldCard.Check(Cb_IsMasterStore),
            FieldCard.Check(Cb_IsMasterCasher)}, Nothing, Nothing, 1)
    End Sub
    ''' <summary>
    ''' Binds the branch combo to the branch table, showing ArName and storing ID.
    ''' </summary>
    Sub FillBranches()
        Dim _DA_Branches As New DA_POS.DA_Branches
        Try
            Dim dt As DataTable = _DA_Branches.SelectAll()
            ' An empty branch table leaves the combo unbound, which makes the branch check in
            ' IsValid fail.
            If (dt.Rows.Count > 0) Then
                Cmb_BranchID.ValueMember = "ID"
                Cmb_BranchID.DisplayMember = "ArName"
                Cmb_BranchID.DataSource = dt
            End If
        Catch ex As Exception
            ' Errors are logged under the name "FillUsersGroup".
            Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub
    Private Sub Cmb_BranchID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_BranchID.SelectedIndexChanged
        lbl_Error.Text = ""
    End Sub
    Private Sub Txt_ArName_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArName.TextChanged

        If Txt_ArName.Text.Length > 0 Then
            Lbl_ErrArName.Visible = False
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = True
        End If
        lbl_Error.Text = ""
        ArabicTextTextChanged(Txt_ArName)
        ' This comparison runs last, so it sets the marker's final visibility: the marker shows
        ' when the text equals the Arabic or English name placeholder and is hidden otherwise.
        If Txt_ArName.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
            Lbl_ErrArName.Visible = True
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = False
        End If
    End Sub
    Private Sub Cmb_BranchID_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_BranchID.KeyDown
        ' Enter moves focus around a loop: branch, Arabic name, English name, phones, email,
        ' notes, the two checkboxes, then back to branch.
        If e.KeyData = Keys.Enter Then
            Txt_ArName.Focus()
            ' Also switches input to Arabic, ready for the Arabic name box.
            ChangeLang("AR")
        End If
    End Sub

    Private Sub Txt_ArName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArName.KeyDown
        ' Tab also moves to the English name box here, and the input language switches to English
        ' for it.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnName.Focus()
            ChangeLang("EN")
        End If
        ' Runs after the focus move, so ArabicTextKeyDown still gets every key, including Enter
        ' and Tab.
        ArabicTextKeyDown(Txt_ArName, e)
    End Sub

    Private Sub Txt_EnName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EnName.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Phone1.Focus()
        End If
        EnglishTextKeyDown(Txt_EnName, e)
    End Sub

    Private Sub Txt_Phone1_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Phone1.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Phone2.Focus()
        End If
    End Sub

    Private Sub Txt_Phone2_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Phone2.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Email.Focus()
        End If
    End Sub

    Private Sub Txt_Email_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Email.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Notes.Focus()
        End If
    End Sub

    Private Sub Txt_Notes_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Notes.KeyDown
        If e.KeyData = Keys.Enter Then
            Cb_IsMasterStore.Focus()
        End If
    End Sub

    Private Sub Cb_IsMasterStore_KeyDown(sender As Object, e As KeyEventArgs) Handles Cb_IsMasterStore.KeyDown
        If e.KeyData = Keys.Enter Then
            Cb_IsMasterCasher.Focus()
        End If
    End Sub

    Private Sub Cb_IsMasterCasher_KeyDown(sender As Object, e As KeyEventArgs) Handles Cb_IsMasterCasher.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_BranchID.Focus()
        End If
    End Sub

    Private Sub Txt_ArName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseDown
        ' Drag stays True while the mouse is pressed or moving over the box and is reset on
        ' MouseUp.
        Drag = True
        ArabicTextMouseDown(Txt_ArName)
    End Sub

    Private Sub Txt_ArName_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseMove
        Drag = True
        ArabicTextMouseMove(Txt_ArName)
    End Sub

    Private Sub Txt_ArName_MouseUp(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseUp
        Drag = False
    End Sub

    Private Sub Txt_EnName_TextChanged(sender As Object, e As EventArgs) Handles Txt_EnName.TextChanged
        EnglishTextTextChanged(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseDown
        Drag = True
        EnglishTextMouseDown(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseMove
        Drag = True
        EnglishTextMouseMove(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseUp(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseUp
        Drag = False
    End Sub

    Private Sub Txt_ArName_Click(sender As Object, e As EventArgs) Handles Txt_ArName.Click
        ' Clicking either name box switches the input language to match it and selects its whole
        ' text for overwriting.
        ChangeLang("AR")
        Txt_ArName.SelectAll()
    End Sub

    Private Sub Txt_EnName_Click(sender As Object, e As EventArgs) Handles Txt_EnName.Click
        ChangeLang("EN")
        Txt_EnName.SelectAll()
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        ' Closes the form; records not yet saved are discarded.
        Me.Close()
    End Sub

End Class
