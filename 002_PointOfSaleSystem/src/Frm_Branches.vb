' Maintains company branches in a Windows form: a grid lists every branch, and clicking a row
' loads it into the field card for editing, deleting or clearing. The field _ID tracks the
' selection and is -1 when nothing is selected; every button reads it to decide between insert,
' update or a warning. Adding a branch runs in a fixed order: validation, a check that the session
' is on the main branch, the insert, cache invalidation, provisioning, and then an offer to create
' users. Each action ends with Clear, which resets _ID and reloads the grid, so the form always
' returns to "new branch" mode.
Imports SELNOLOR
Imports DA_POS

Public Class Frm_Branches
    ''' <summary>
    ''' -1 means no grid row is loaded, so Btn_Add may insert and Btn_Edit and Btn_Delete refuse;
    ''' any other value is the ID of the branch shown in the fields.
    ''' </summary>
    Dim _ID As Integer = -1
    Dim srvName, LoginPass, DBName, DBName1, sereverName, server As String
    Public ConnStr As String = ""

    Public Sub New()
        ' The language is read from settings before ChangeLayoutForm and InitializeComponent run,
        ' so it is already set in PublicVariables when they build the form; a setting of 1 selects
        ' Arabic and any other value selects English.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call. 
    End Sub

    'الفروع صارت مليانة أزرار -> خليها فوق أشرطة الأدوات مثل صفحة الوحدات الكادر
    Private Sub HostFieldsAboveToolbar()
        Try
            If GroupBox2 Is Nothing OrElse ToolStrip1 Is Nothing OrElse ToolStrip1.Parent IsNot GroupBox2 Then Return
            Dim host As New Panel()
            host.Name = "pnl_BranchFields" : host.AutoScroll = True : host.BackColor = Color.Transparent
            host.Dock = DockStyle.Fill : host.TabIndex = 0
            Dim off As Point = GroupBox2.DisplayRectangle.Location
            Dim moved As List(Of Control) = GroupBox2.Controls.Cast(Of Control)().Where(Function(c) c IsNot ToolStrip1).ToList()
            GroupBox2.SuspendLayout()
            GroupBox2.Controls.Add(host)
            host.Size = GroupBox2.DisplayRectangle.Size
            For Each c In moved
                Dim loc As Point = c.Location
                GroupBox2.Controls.Remove(c)
                c.Location = New Point(loc.X - off.X, loc.Y - off.Y)
                host.Controls.Add(c)
            Next
            host.BringToFront()
            GroupBox2.ResumeLayout(True)
        Catch ex As Exception
            Log_Error(Me.Text, "HostFieldsAboveToolbar", ex)
        End Try
    End Sub

    'إضافة فرع جديد مسموحة من الفرع الرئيسي فقط
    Private Function CanAddBranchHere() As Boolean
        ' The session branch from DocScope wins when it is positive; otherwise AppSession.BranchID
        ' is used.
        Dim curBranch As Integer = If(DA_POS.DocScope.SessionBranch > 0, DA_POS.DocScope.SessionBranch, AppSession.BranchID)
        Dim mainBranch As Integer = DA_POS.DocScope.DefaultBranch()
        ' Adding is allowed when either ID is unknown (zero or less) or both match. For example,
        ' session 3 and main 1 is refused with a message, while session 0 and AppSession 0 is
        ' allowed.
        If Not (curBranch > 0 AndAlso mainBranch > 0) OrElse curBranch = mainBranch Then
            Return True
        Else
            lbl_Error.ForeColor = Color.Red
            lbl_Error.Text = UiText.T("إضافة فرع جديد من الفرع الرئيسي فقط")
            MessageBox.Show(UiText.T("لا يُضاف فرع جديد من فرع غير رئيسي.") & vbCrLf & UiText.T("ادخل على الفرع الرئيسي ثم أضف الفرع."), UiText.T("فرع جديد"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Works only in "new" mode (_ID = -1); with a row loaded the click does nothing beyond
    ''' validation. Errors are logged, not shown to the user.
    ''' </summary>
    Private Sub Btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add.Click
        Dim objBR As New SELNOLOR.BR_Branches
        Dim obj As New DA_POS.DA_Branches
        Try
            If IsValid() = False Then Exit Sub
            If _ID = -1 Then
                If Not CanAddBranchHere() Then Exit Sub
                objBR.ArName = Txt_ArName.Text
                objBR.CompanyID = Cmb_CompanyID.SelectedValue
                objBR.Phone1 = Txt_Phone1.Text
                objBR.Phone2 = Txt_Phone2.Text
                objBR.Fax = Txt_Fax.Text
                objBR.Address1 = Txt_Address1.Text
                objBR.Notes = Txt_Notes.Text
                objBR.DBPassword = Txt_DBPassword.Text
                objBR.ServerName = Cmb_ServerName.Text
                objBR.DBName = Cmb_DBName.SelectedValue
                objBR.IsMaster = CB_IsMaster.Checked
                ' Insert returns the new branch ID, which is kept in _ID so the two follow-up
                ' steps receive the real ID; both of them skip non-positive IDs.
                _ID = obj.Insert(objBR)
                ' The cached branch list is invalidated right after the insert so other screens
                ' see the new branch before provisioning and the user dialog run.
                LookupCache.Invalidate("Branches")
                ProvisionBranch(_ID) ' مخزن + نقطة بيع + توزيع للفرع فوراً
                OfferBranchUsers(_ID, objBR.ArName) ' عرض فوري لإضافة مستخدمي الفرع

                lbl_Error.ForeColor = Drawing.Color.Green : lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                Dim f As New Frm_Message(MessageHandler.ResManager.GetString("SaveDone"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                f.ShowDialog()
                ' Clear puts _ID back to -1 and refreshes the grid, so the next click is again an
                ' insert.
                Clear()
            End If
        Catch ex As Exception
                Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' The checks run in a set order (company, then name, then duplicate name) and stop at the
    ''' first failure: they show the message in the label and a dialog, then focus the offending
    ''' field. Any exception is shown to the user and counts as invalid.
    ''' </summary>
    Public Function IsValid() As Boolean
        Try
            If Cmb_CompanyID.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterGroupName")
                lbl_Error.ForeColor = Color.Red
                Dim f As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterGroupName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                f.ShowDialog()
                Cmb_CompanyID.Focus()
                Return False
            End If
            If Txt_ArName.Text = "" Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterBranchName")
                lbl_Error.ForeColor = Color.Red
                Dim f As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterBranchName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                f.ShowDialog()
                Txt_ArName.Focus()
                Return False
            End If
            ' The duplicate-name lookup runs only for new branches; edits skip it.
            If _ID = -1 Then
                Dim objBR As New SELNOLOR.BR_Branches
                Dim obj As New DA_POS.DA_Branches
                objBR.ArName = Txt_ArName.Text

                If obj.CheckBranchIsExsist(objBR) Then
                    lbl_Error.Text = MessageHandler.ResManager.GetString("CheckNameIsExsist")
                    lbl_Error.ForeColor = Color.Red
                    Dim f As New Frm_Message(MessageHandler.ResManager.GetString("CheckNameIsExsist"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                    f.ShowDialog()
                    Txt_ArName.Focus()
                    Return False
                End If
            End If
        Catch ex As Exception
                ShowError(Me.Text, "IsValid", ex)
                Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Works only when a row is loaded (_ID &lt;&gt; -1), and it sends every field, including
    ''' company, server and database, back through Update.
    ''' </summary>
    Private Sub Btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Edit.Click
        Dim objBR As New SELNOLOR.BR_Branches
        Dim obj As New DA_POS.DA_Branches
        Try
            If IsValid() = False Then Exit Sub
            If _ID <> -1 Then
                objBR.ID = _ID
                objBR.ArName = Txt_ArName.Text
                objBR.CompanyID = Cmb_CompanyID.SelectedValue
                objBR.Phone1 = Txt_Phone1.Text
                objBR.Phone2 = Txt_Phone2.Text
                objBR.Fax = Txt_Fax.Text
                objBR.Address1 = Txt_Address1.Text
                objBR.Notes = Txt_Notes.Text
                objBR.DBPassword = Txt_DBPassword.Text
                objBR.ServerName = Cmb_ServerName.Text
                objBR.DBName = Cmb_DBName.SelectedValue
                objBR.IsMaster = CB_IsMaster.Checked
                ' _ID is overwritten by Update's return value, which is why provisioning below
                ' uses objBR.ID, the ID that was actually edited.
                _ID = obj.Update(objBR)
                LookupCache.Invalidate("Branches")
                ' Provisioning runs again after an edit so the branch has its store, point and
                ' distribution even if it was created before provisioning existed or lost them.
                ProvisionBranch(objBR.ID)
                lbl_Error.ForeColor = Drawing.Color.Green : lbl_Error.Text = MessageHandler.ResManager.GetString("EditDone")
                Dim f As New Frm_Message(MessageHandler.ResManager.GetString("EditDone"), MessageHandler.ResManager.GetString("Edit"), False, "", False)
                f.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
                Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    'عرض فوري لإضافة مستخدمين للفرع الجديد (مرة واحدة، بعد تأكيد المستخدم)

    Private Sub OfferBranchUsers(ByVal branchID As Integer, ByVal name As String)
        ' Non-positive IDs come from a failed or missing insert, so nothing is offered for them.
        If branchID <= 0 Then Exit Sub
        Try
            ' The dialog appears only while the branch has no bound users, so adding a branch
            ' whose users already exist never prompts.
            If DA_POS.DA_Users.BoundUserCount(branchID) > 0 Then Exit Sub
            Using dlg As New BranchUsersDialog(branchID, name)
                ' The user cache (keys under "DA_Users.") is cleared and the toast shown only when
                ' the dialog is confirmed and created at least one user; cancelling changes
                ' nothing.
                If dlg.ShowDialog(Me) = DialogResult.OK AndAlso dlg.Created > 0 Then
                    LookupCache.Invalidate("DA_Users.")
                    Toast.Success(Me, UiText.T("أُنشئ ") & dlg.Created & UiText.T(" مستخدم للفرع «") & name & "».")
                End If
            End Using
        Catch ex As Exception
            Log_Error(Me.Text, "OfferBranchUsers", ex)
        End Try
    End Sub

    'تهيئة عمل الفرع الجديد فوراً: مخزن + نقطة بيع افتراضية + توزيع مبيعات
    Private Sub ProvisionBranch(ByVal branchID As Integer)
        If branchID <= 0 Then Exit Sub
        Try
            Dim da As New DA_POS.DA_Branches
            ' Provision returns a table whose first row carries the StoreID and PointID that were
            ' created or found for the branch.
            Dim dt = da.Provision(branchID)
            ' The store and point caches are invalidated once Provision returns, even when the
            ' table is empty or Nothing, because lists elsewhere may now include the new store and
            ' point.
            LookupCache.Invalidate("Stores") : LookupCache.Invalidate("Points")
            ' The trace is written only when a row came back; an empty result is silent.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                CrashLog.Trace("Branch provision " & branchID & ": store=" & Convert.ToString(dt.Rows(0)("StoreID")) & " point=" & Convert.ToString(dt.Rows(0)("PointID")))
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "ProvisionBranch", ex)
        End Try
    End Sub

    Private Sub Btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Delete.Click
        Dim objBR As New SELNOLOR.BR_Branches
        Dim obj As New DA_POS.DA_Branches
        Try
            ' With no row loaded, the user gets the "no data" message and the form is cleared
            ' instead.
            If _ID <> -1 Then
                ' BranchArchiveUi.DeleteBranch handles confirmation and the actual removal; a
                ' False result (cancelled or refused) leaves the form and the selection untouched.
                If Not BranchArchiveUi.DeleteBranch(Me, _ID, Txt_ArName.Text) Then Exit Sub
                LookupCache.Invalidate("Branches") : lbl_Error.ForeColor = Drawing.Color.Green : lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                Clear()
            Else : lbl_Error.ForeColor = Drawing.Color.Red : lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                Dim f As New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                f.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
                Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub
    Private Sub Btn_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Resets the text fields, the master check and _ID, but leaves the company, server and
    ''' database combos on their current selection. FillGV then reloads the grid from the database.
    ''' </summary>
    Sub Clear()
        _ID = -1
        Txt_ArName.Text = ""
        Txt_Phone1.Text = ""
        Txt_Phone2.Text = ""
        Txt_Fax.Text = ""
        Txt_Address1.Text = ""
        Txt_Notes.Text = ""
        Txt_DBPassword.Text = ""
        CB_IsMaster.Checked = False
        lbl_Error.Text = ""
        Txt_ArName.Focus()
        FillGV()

    End Sub
    ''' <summary>
    ''' Colours are stored in settings as text and converted to an ARGB integer for Color.FromArgb,
    ''' so a non-numeric setting throws; Load catches that and logs it.
    ''' </summary>
    Sub FillColor()

        Label10.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)

        Btn_addCompany.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_addServer.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)


        Label10.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)

        Btn_addCompany.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_addServer.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)


        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Setting the minimum scroll height to 0 stops the form from showing a vertical scrollbar
    ''' while keeping any horizontal minimum.
    ''' </summary>
    Private Sub Frm_Branches_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'لا يوجد سكرول
        If AutoScroll Then AutoScrollMinSize = New Size(Me.AutoScrollMinSize.Width, 0)
    End Sub
    ''' <summary>
    ''' Companies are bound before Clear, which loads the grid, and ArrangeCard lays out the fields
    ''' last. CrudBar and the archive buttons are set up outside the Try, so the toolbar works even
    ''' if loading failed.
    ''' </summary>
    Private Sub Frm_Branches_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            FillColor()

            FillCompany()

            Clear()
            ArrangeCard()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_Branches_Load", ex)
        End Try
        ' The lambda is evaluated later by CrudBar, so edit and delete availability follows
        ' whatever _ID holds at that moment.
        CrudBar.Attach(Me, ToolStrip1, Function() _ID <> -1, Txt_ArName, False, False)
        AddArchiveButtons()
    End Sub

    'أزرار الأرشفة: المعروض (حذف) + المؤرشف + ترقيم الفواتير
    Private Sub AddArchiveButtons()
        Try
            ' The archived-branches button is created for everyone but is visible only when
            ' Frm_Archived.CanOpen() allows it.
            Dim btnArchived As New ToolStripButton(UiText.T("الفروع المؤرشفة…")) With {
                .DisplayStyle = ToolStripItemDisplayStyle.Text, .Visible = Frm_Archived.CanOpen()}
            AddHandler btnArchived.Click, Sub()
                                              Using frm As New Frm_Archived()
                                                  frm.ShowDialog(Me)
                                              End Using
                                              ' The grid is reloaded after the archive dialog
                                              ' closes because branches restored there should
                                              ' reappear in the list.
                                              Clear()
                                          End Sub
            ToolStrip1.Items.Add(New ToolStripSeparator()) : ToolStrip1.Items.Add(btnArchived)

            Dim btnNum As New ToolStripButton(UiText.T("ترقيم الفواتير…")) With {.DisplayStyle = ToolStripItemDisplayStyle.Text}
            AddHandler btnNum.Click, Sub()
                                         Using frm As New Frm_DocNumbering()
                                             frm.ShowDialog(Me)
                                         End Using
                                     End Sub
            ToolStrip1.Items.Add(btnNum)
        Catch ex As Exception
            Log_Error(Me.Text, "AddArchiveButtons", ex)
        End Try
    End Sub
    ''' <summary>
    ''' GroupBox4 is widened to at least 380 pixels and never narrowed (300 becomes 380, 450 stays
    ''' 450). FieldCard.Arrange then stacks the rows above ToolStrip1 inside GroupBox2 in the order
    ''' listed, with the server section under its own heading.
    ''' </summary>
    Private Sub ArrangeCard()
        'كادر موحّد مثل شاشة الوحدات: الحقول فوق شريط الأدوات (كانت مرمية فوق كروت معقّدة)

        GroupBox4.Width = Math.Max(GroupBox4.Width, 380)
        FieldCard.Arrange(GroupBox2, ToolStrip1, New FieldCard.Row() {
            FieldCard.Field(UiText.T("الشركة *"), Cmb_CompanyID, Btn_addCompany, False),
            FieldCard.Field(UiText.T("اسم الفرع *"), Txt_ArName, Nothing, False),
            FieldCard.Field(UiText.T("الهاتف 1"), Txt_Phone1, Nothing, False),
            FieldCard.Field(UiText.T("الهاتف 2"), Txt_Phone2, Nothing, False),
            FieldCard.Field(UiText.T("الفاكس"), Txt_Fax, Nothing, False),
            FieldCard.Field(UiText.T("العنوان"), Txt_Address1, Nothing, False),
            FieldCard.Field(UiText.T("ملاحظات"), Txt_Notes, Nothing, True),
            FieldCard.Check(CB_IsMaster),
            FieldCard.Heading(UiText.T("معلومات سيرفر الفرع")),
            FieldCard.Field(UiText.T("السيرفر"), Cmb_ServerName, Btn_addServer, False),
            FieldCard.Field(UiText.T("قاعدة البيانات"), Cmb_DBName, Nothing, False),
            FieldCard.Field(UiText.T("كلمة المرور"), Txt_DBPassword, Nothing, False)}, Nothing, Nothing, 1)

    End Sub

    ''' <summary>
    ''' The company combo is bound only when the table has rows; an empty result leaves the combo as
    ''' it was. The ID column supplies the value that Btn_Add and Btn_Edit save.
    ''' </summary>
    Sub FillCompany()

        Dim shift As New DA_POS.DA_CompanyInformations
        Try
            Dim dt As DataTable = shift.SelectAll()
            If dt.Rows.Count > 0 Then
                Cmb_CompanyID.ValueMember = "ID"
                Cmb_CompanyID.DisplayMember = "CompanyName"
                Cmb_CompanyID.DataSource = dt
            End If
        Catch ex As Exception
                Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try

    End Sub
    Sub FillGV()
        Dim obj As New DA_POS.DA_Branches
        Dim dt As DataTable = obj.SelectAll()
        gv_data.DataSource = dt
        ' Only these four columns get headings here; CellClick also reads Col_CompanyID,
        ' Col_Notes, Col_ServerName and others, so those columns must still exist in the grid.
        ScreenFit.ShowColumns(gv_data, New Dictionary(Of String, String) From {
            {"Col_ArName", "اسم الفرع"}, {"Col_ID", "الكود"}, {"Col_IsMaster", "الفرع الرئيسي"}, {"Col_Phone1", "الهاتف"}})

    End Sub
    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        ' GridGuard rejects header and non-data clicks before any cell is read.
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
        Try
            If e.RowIndex > -1 Then
                ' IIf evaluates both branches, so the cell value is read either way. DBNull
                ' defaults are -1 for the ID, an empty string for text, 1 for company, server and
                ' database, and True for IsMaster.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value) = True, -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value) = True, "", gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value)
                Txt_Phone1.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Phone1").Value) = True, "", gv_data.Rows(e.RowIndex).Cells("Col_Phone1").Value)
                Cmb_CompanyID.SelectedValue = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_CompanyID").Value) = True, 1, gv_data.Rows(e.RowIndex).Cells("Col_CompanyID").Value)
                Txt_Phone2.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Phone2").Value) = True, "", gv_data.Rows(e.RowIndex).Cells("Col_Phone2").Value)
                Txt_Fax.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Fax").Value) = True, "", gv_data.Rows(e.RowIndex).Cells("Col_Fax").Value)
                Txt_Address1.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Address1").Value) = True, "", gv_data.Rows(e.RowIndex).Cells("Col_Address1").Value)
                Txt_Notes.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Notes").Value) = True, "", gv_data.Rows(e.RowIndex).Cells("Col_Notes").Value)
                Txt_DBPassword.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_DBPassword").Value) = True, "", gv_data.Rows(e.RowIndex).Cells("Col_DBPassword").Value)
                Cmb_ServerName.SelectedValue = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ServerName").Value) = True, 1, gv_data.Rows(e.RowIndex).Cells("Col_ServerName").Value)
                Cmb_DBName.SelectedValue = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_DBName").Value) = True, 1, gv_data.Rows(e.RowIndex).Cells("Col_DBName").Value)
                CB_IsMaster.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_IsMaster").Value) = True, True, gv_data.Rows(e.RowIndex).Cells("Col_IsMaster").Value)
            End If
        Catch ex As Exception
                Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Any edit of the name clears the last success or error message.
    ''' </summary>
    Private Sub Txt_ArName_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArName.TextChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_ArName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArName.KeyDown
        ' KeyData matches plain Enter only; with Shift or Ctrl held, focus does not move. Enter
        ' walks the fields in a loop: name, phone 1, phone 2, fax, address, notes, master, server,
        ' database, password, company, and back to name.
        If e.KeyData = Keys.Enter Then
            Txt_Phone1.Focus()
        End If
    End Sub

    Private Sub Txt_Phone1_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Phone1.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Phone2.Focus()
        End If
    End Sub

    Private Sub Txt_Phone2_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Phone2.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Fax.Focus()
        End If
    End Sub

    Private Sub Txt_Fax_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Fax.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Address1.Focus()
        End If
    End Sub

    Private Sub Txt_Address1_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Address1.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Notes.Focus()
        End If
    End Sub

    Private Sub Txt_Notes_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Notes.KeyDown
        If e.KeyData = Keys.Enter Then
            CB_IsMaster.Focus()
        End If
    End Sub

    Private Sub CB_IsMaster_KeyDown(sender As Object, e As KeyEventArgs) Handles CB_IsMaster.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_ServerName.Focus()
        End If
    End Sub

    Private Sub Cmb_ServerName_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_ServerName.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_DBName.Focus()
        End If
    End Sub

    Private Sub Cmb_DBName_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_DBName.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_DBPassword.Focus()
        End If
    End Sub

    Private Sub Txt_DBPassword_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_DBPassword.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_CompanyID.Focus()
        End If
    End Sub

    Private Sub Cmb_CompanyID_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_CompanyID.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ArName.Focus()
        End If
    End Sub

    Private Sub Cmb_CompanyID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_CompanyID.SelectedIndexChanged
        lbl_Error.Text = ""
    End Sub
    ''' <summary>
    ''' After the company screen returns, the combo is rebound so a newly added company can be
    ''' picked at once.
    ''' </summary>
    Private Sub Btn_addCompany_Click(sender As Object, e As EventArgs) Handles Btn_addCompany.Click
        Dim f As New Frm_Company
        ScreenChrome.ShowSubScreen(f, Me)
        FillCompany()
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()

    End Sub

End Class
