' A Windows Forms screen for managing user groups, where each group has a group type picked from a
' combo box, an Arabic name and an English name. The field _ID tracks which record the form holds:
' -1 means a new record, so Add inserts; clicking a grid row loads that row's ID and fields, so
' Edit updates and Delete removes. Add and Edit run IsValid first. Every successful write shows a
' modal message and then calls Clear, which resets _ID to -1 and reloads the grid. Load must fill
' the combo before Clear selects its first item.
Imports SELNOLOR
Public Class Frm_UserGroup
    ''' <summary>
    ''' The record currently loaded from the grid, or -1 when the form holds a new, unsaved group.
    ''' Add acts only at -1, Edit and Delete only otherwise, and the CrudBar lambda reads it too.
    ''' </summary>
    Dim _ID As Integer = -1

    Sub New()

        ' The language setting is read and ChangeLayoutForm runs before InitializeComponent, so
        ' PublicVariables.LanguageID is already set by then; a setting of 1 picks Arabic and any
        ' other value picks English.
        If My.Settings.LanguagID = 1 Then 'العربية
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Inserts only when no grid row is loaded (_ID = -1); with a row loaded, the button validates
    ''' and then does nothing else.
    ''' </summary>
    Private Sub Btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add.Click
        Dim _BR_UserGroup As New BR_UserGroup
        Dim _DA_UserGroups As New DA_POS.DA_UserGroups
        Try

            If Not IsValid() Then Exit Sub

            If _ID = -1 Then
                _BR_UserGroup.TypeGroupID = Cmd_GroupsType.SelectedValue
                _BR_UserGroup.ArName = Txt_ArName.Text
                _BR_UserGroup.EnName = Txt_EnName.Text
                ' Insert's return value becomes _ID, but Clear resets it to -1 right after, so the
                ' form is back in new-record mode after each save.
                _ID = _DA_UserGroups.Insert(_BR_UserGroup)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                Dim newF As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("SaveDone"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                newF.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in order: Arabic name present, a group type selected, then a duplicate-name
    ''' lookup for new records only. The first failure colours lbl_Error red, shows a modal
    ''' Frm_Message, focuses the offending control and returns False. An exception also returns
    ''' False. The English name is not checked and may be empty.
    ''' </summary>
    Function IsValid() As Boolean
        Try


            ' Only the exact empty string fails here; a name made only of spaces passes.
            If Txt_ArName.Text = "" Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterArName")
                lbl_Error.ForeColor = Color.Red
                Dim newF As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterArName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                newF.ShowDialog()
                Txt_ArName.Focus()
                Return False
            End If


            ' SelectedIndex -1 means no item is chosen, for example when the type table came back
            ' with no rows.
            If Cmd_GroupsType.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterGroupName")
                lbl_Error.ForeColor = Color.Red
                Dim newF As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterGroupName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                newF.ShowDialog()
                Cmd_GroupsType.Focus()
                Return False
            End If

            ' The duplicate lookup runs only for new records, so an edited group is never compared
            ' with its own stored name. Only ArName is set on the object passed to
            ' CheckUserGroupIsExsist.
            If _ID = -1 Then
                Dim _BR_UserGroup As New BR_UserGroup
                Dim _DA_UserGroups As New DA_POS.DA_UserGroups
                _BR_UserGroup.ArName = Txt_ArName.Text

                If _DA_UserGroups.CheckUserGroupIsExsist(_BR_UserGroup) Then
                    lbl_Error.Text = MessageHandler.ResManager.GetString("CheckNameIsExsist")
                    lbl_Error.ForeColor = Color.Red
                    Dim newF As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("CheckNameIsExsist"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                    newF.ShowDialog()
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
    ''' Requires a row loaded from the grid; it sends that ID together with the current combo and
    ''' text values to Update.
    ''' </summary>
    Private Sub Btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Edit.Click
        Dim _BR_UserGroup As New BR_UserGroup
        Dim _DA_UserGroups As New DA_POS.DA_UserGroups
        Try
            If Not IsValid() Then Exit Sub
            If _ID <> -1 Then
                _BR_UserGroup.ID = _ID
                _BR_UserGroup.TypeGroupID = Cmd_GroupsType.SelectedValue
                _BR_UserGroup.ArName = Txt_ArName.Text
                _BR_UserGroup.EnName = Txt_EnName.Text
                ' Update's return value overwrites _ID, and Clear then resets it to -1.
                _ID = _DA_UserGroups.Update(_BR_UserGroup)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("EditDone")
                Dim newF As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("EditDone"), MessageHandler.ResManager.GetString("Edit"), False, "", False)
                newF.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete skips IsValid and acts only on the loaded ID. With no row loaded it reports
    ''' NoDataForDelete and still clears the form.
    ''' </summary>
    Private Sub Btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Delete.Click
        Dim _BR_UserGroup As New BR_UserGroup
        Dim _DA_UserGroups As New DA_POS.DA_UserGroups
        Try
            If _ID <> -1 Then
                _BR_UserGroup.ID = _ID
                _DA_UserGroups.Delete(_BR_UserGroup)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                Dim newF As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("DeleteDone"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                newF.ShowDialog()
                Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                Dim newF As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                newF.ShowDialog()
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
    ''' Returns the form to new-record mode: _ID goes back to -1, both names and the status label
    ''' are emptied, the combo is passed to SafeUI.SelectFirst, and the grid is reloaded through
    ''' FillGV. Every successful Add, Edit and Delete ends here.
    ''' </summary>
    Sub Clear()
        _ID = -1
        Txt_ArName.Text = ""
        Txt_EnName.Text = ""
        lbl_Error.Text = ""
        Txt_ArName.Focus()
        SafeUI.SelectFirst(Cmd_GroupsType)
        FillGV()
    End Sub

    Sub FillColor()
        ' Colours are stored as integer ARGB values in string settings and converted with CInt. A
        ' non-numeric setting throws here, and since FillColor has no handler of its own, the Load
        ' handler's Try catches it.
        Label16.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Label16.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = (Color.FromArgb(CInt(My.Settings("SystemColor").ToString)))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = (Color.FromArgb(CInt(My.Settings("TextColor").ToString)))

        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' ValueMember and DisplayMember are set before DataSource, so the binding uses the ID and Name
    ''' columns. SelectedValue then yields the type's ID, which Add and Edit store as TypeGroupID.
    ''' </summary>
    Sub FillCmdGroupsType()
        Try
            Dim _DA_UserGroups As New DA_POS.DA_UserGroups
            Dim _dt As DataTable = _DA_UserGroups.GetGroupsType
            Cmd_GroupsType.ValueMember = "ID"
            Cmd_GroupsType.DisplayMember = "Name"
            Cmd_GroupsType.DataSource = _dt
        Catch ex As Exception
            ShowError(Me.Text, "FillCmdGroupsType", ex)
        End Try
    End Sub
    ''' <summary>
    ''' FillCmdGroupsType must run before Clear so the combo has items to select; Clear also loads
    ''' the grid. The Arabic box is then made the starting field.
    ''' </summary>
    Private Sub Frm_UserGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            FillColor()
            FillCmdGroupsType()
            Clear()
            ArabicTextLoad(Txt_ArName)
            EnglishTextLoad(Txt_EnName)
            ChangeLang("AR")
            Txt_ArName.Select()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_UserGroup_Load", ex)
        End Try

        ' Sits outside the Try, so CrudBar is attached even if loading failed. The lambda lets
        ' CrudBar check, each time it is called, whether a record is loaded.
        CrudBar.Attach(Me, ToolStrip1, Function() _ID <> -1, Txt_ArName, True, False)

    End Sub
    ''' <summary>
    ''' Each call rebinds the grid to a fresh SelectAll table; its Col_ID, Col_TypeGroupID,
    ''' Col_ArName and Col_EnName columns are read back by the cell click handler.
    ''' </summary>
    Sub FillGV()
        Dim _DA_UserGroups As New DA_POS.DA_UserGroups
        Dim _BR_UserGroup As New BR_UserGroup

        Dim _DataTables As DataTable = _DA_UserGroups.SelectAll
        gv_data.DataSource = _DataTables
    End Sub

    ''' <summary>
    ''' Clicking any cell of a data row copies that row into the form and puts it in edit mode by
    ''' setting _ID.
    ''' </summary>
    Private Sub gv_data_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub

        Try

            If e.RowIndex > -1 Then

                ' IIf evaluates both branches, so each cell is read twice. DBNull maps to -1 for
                ' IDs and to an empty string for names, so a row with a null ID leaves the form in
                ' new-record mode.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Cmd_GroupsType.SelectedValue = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_TypeGroupID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_TypeGroupID").Value)
                Txt_ArName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value)
                Txt_EnName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value)

            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The marker is first hidden when text exists and shown when the box is empty. After
    ''' ArabicTextTextChanged runs, the second check decides the final visibility: text equal to the
    ''' Arabic-name caption for the current language also counts as missing.
    ''' </summary>
    Private Sub Txt_ArName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_ArName.TextChanged
        ' to check Arname if nothing enterd or = en is errore msg will apear
        If Txt_ArName.Text.Length > 0 Then
            Lbl_ErrArName.Visible = False
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = True
        End If
        lbl_Error.Text = ""

        Call ArabicTextTextChanged(Txt_ArName)

        If Txt_ArName.Text = IIf(PublicVariables.LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
            Lbl_ErrArName.Visible = True

        Else

            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Enter or Tab moves to the English box and switches input to English, and the key is still
    ''' passed to ArabicTextKeyDown afterwards. KeyData is compared exactly, so Shift+Tab does not
    ''' match.
    ''' </summary>
    Private Sub Txt_ArName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_ArName.KeyDown
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnName.Focus()
            ChangeLang("EN")
        End If

        Call ArabicTextKeyDown(Txt_ArName, e)

    End Sub

    ''' <summary>
    ''' Only Enter returns to the Arabic box; Tab here keeps its default behaviour.
    ''' </summary>
    Private Sub Txt_EnName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_EnName.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ArName.Focus()
            ChangeLang("AR")
        End If
        Call EnglishTextKeyDown(Txt_EnName, e)


    End Sub

    ''' <summary>
    ''' Drag is set on mouse down and move and cleared on mouse up, in the same pattern for both
    ''' text boxes.
    ''' </summary>
    Private Sub Txt_ArName_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ArName.MouseDown
        Drag = True
        Call ArabicTextMouseDown(Txt_ArName)
    End Sub
    Private Sub Txt_ArName_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ArName.MouseMove
        Drag = True
        Call ArabicTextMouseMove(Txt_ArName)
    End Sub
    Private Sub Txt_ArName_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ArName.MouseUp
        Drag = False
    End Sub

    Private Sub Txt_EnName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_EnName.TextChanged
        Call EnglishTextTextChanged(Txt_EnName)
    End Sub
    Private Sub Txt_EnName_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_EnName.MouseDown
        Drag = True
        Call EnglishTextMouseDown(Txt_EnName)
    End Sub
    Private Sub Txt_EnName_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_EnName.MouseMove
        Drag = True
        Call EnglishTextMouseMove(Txt_EnName)
    End Sub
    Private Sub Txt_EnName_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_EnName.MouseUp
        Drag = False
    End Sub

    ''' <summary>
    ''' Clicking a box switches input to that box's language and selects its whole text so typing
    ''' replaces it.
    ''' </summary>
    Private Sub Txt_ArName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_ArName.Click
        ChangeLang("AR")
        Txt_ArName.SelectAll()
    End Sub

    Private Sub Txt_EnName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_EnName.Click
        ChangeLang("EN")
        Txt_EnName.SelectAll()
    End Sub

    ''' <summary>
    ''' Closes the form without saving or clearing the current entry.
    ''' </summary>
    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub
End Class
