''' <summary>
''' Maintains option groups and the priced options under each group. The tree lists every group, and
''' selecting a root node loads that group's header fields plus its options into `_details`.
''' `_details` is an in-memory table that the grid shows and edits directly. Option add, edit and
''' remove touch only `_details`. Nothing reaches the database until `Btn_Add` or `Btn_Edit` saves
''' the header and then passes `_details` to `SaveDetails` under that group's id. A successful save
''' or delete calls `Clear` and `FillTreeView`, which puts the form back in new-group mode with an
''' empty options table.
''' </summary>
Public Class Frm_ProductsOptions

    Public Property TotalAppointmentMinute As Double = 0
    Public Property CustomerID As Integer = -1
    Public Property IsSale As Boolean = False

    ''' <summary>
    ''' Id of the group loaded from the tree, or -1 when none is loaded. `Btn_Edit_Click` and
    ''' `Btn_Cancel_Click` return early while it is -1.
    ''' </summary>
    Private _ID As Integer = -1
    ''' <summary>
    ''' Row index in `_details` of the option loaded into the editors. At -1 the next
    ''' `Btn_addOptions` click appends a new row instead of overwriting one.
    ''' </summary>
    Private _editRow As Integer = -1
    ''' <summary>
    ''' Options of the current group, bound straight to `gv_data`. This same table is handed to
    ''' `SaveDetails`.
    ''' </summary>
    Private _details As DataTable

    ''' <summary>
    ''' Mirrors `_ID` after a tree selection, and `Clear` resets it to 0.
    ''' </summary>
    Public Property MasterID As Integer = 0
    ''' <summary>
    ''' Picks the language before the designer builds the controls: a setting of 1 gives Arabic, any
    ''' other value gives English.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rebuilds the tree as a flat list of root nodes, one per group row. `Tag` holds the id as
    ''' text, and `TV_Data_AfterSelect` converts it back. On an error the tree keeps whatever nodes
    ''' were added before the failure.
    ''' </summary>
    Sub FillTreeView()
        Try
            TV_Data.Nodes.Clear()
            Dim DA As New DA_POS.DA_OptionsGroup
            Dim DT_Data As DataTable = DA.SelectAll()
            For i = 0 To DT_Data.Rows.Count - 1
                Dim RowTree As New TreeNode(DT_Data.Rows(i)("Name1").ToString, 0, 0)
                RowTree.Tag = DT_Data.Rows(i)("ID").ToString
                RowTree.ForeColor = Color.Gray
                TV_Data.Nodes.Add(RowTree)
            Next
        Catch ex As Exception
            Log_Error(Me.Text, "FillTree", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Swaps in a new options table. `AutoGenerateColumns` is off, so the grid keeps only its
    ''' designer columns. `ClearOption` drops the old edit index because it pointed into the
    ''' previous table.
    ''' </summary>
    Private Sub BindDetails(table As DataTable)
        _details = table
        gv_data.AutoGenerateColumns = False
        gv_data.DataSource = _details
        ClearOption()
    End Sub

    ''' <summary>
    ''' Column order matters: `Rows.Add(desc, price)` fills Descriptions first and Price second.
    ''' </summary>
    Private Shared Function NewDetailsTable() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Descriptions", GetType(String))
        dt.Columns.Add("Price", GetType(Double))
        Return dt
    End Function

    Private Sub ClearOption()
        _editRow = -1
        txt_Descriptions.Text = ""
        Txt_Price.Text = "0"
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Frm_ProductsOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The colour settings are read as text and converted implicitly to the integer ARGB value
        ' `FromArgb` expects.
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
        Label6.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        CB_IsActive.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Label1.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Label21.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Label21.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Gb_Options.Visible = True
        GB_OptionD.Visible = True
        ' Fields are laid out first, then the tree is filled, and `Clear` runs last, so the form
        ' opens in add mode with an empty options table.
        ArrangeFields()
        FillTreeView()
        Clear()

    End Sub

#Region "DB"

    Private Sub ArrangeFields()
        Try
            FieldCard.Arrange(GroupBox1, Nothing, New FieldCard.Row() {
                FieldCard.Field(UiText.T("اسم المجموعة *"), Txt_ArName, Nothing, False),
                FieldCard.Field(UiText.T("الاسم الانجليزي"), Txt_EnName, Nothing, False),
                FieldCard.Check(CB_IsActive)},
                Nothing, Nothing, 1)
            GroupBox1.Height = 148
            FieldCard.Arrange(Gb_Options, Nothing, New FieldCard.Row() {
                FieldCard.Field(UiText.T("وصف الخيار"), txt_Descriptions, Btn_addOptions, False),
                FieldCard.Field(UiText.T("السعر"), Txt_Price, Btn_Delete, False)},
                Nothing, Nothing, 1)
            Gb_Options.Height = 116
        Catch ex As Exception
            Log_Error(Me.Text, "ArrangeFields", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the header to new-group mode: only `Btn_Add` is visible, `_ID` is -1, and a fresh
    ''' empty options table is bound.
    ''' </summary>
    Sub Clear()
        _ID = -1
        MasterID = 0
        lbl_Error.Text = ""
        Txt_ArName.Text = ""
        Txt_EnName.Text = ""
        CB_IsActive.Checked = True
        Btn_Add.Visible = True
        Btn_Cancel.Visible = False
        Btn_Edit.Visible = False
        ToolStripLabel1.Visible = False
        ToolStripLabel2.Visible = False

        BindDetails(NewDetailsTable())
    End Sub

    ''' <summary>
    ''' Only the group name in `Txt_ArName` is required; the English name may stay blank. On failure
    ''' the message is shown in red and focus moves to the name box.
    ''' </summary>
    Private Function IsValid() As Boolean
        If Txt_ArName.Text.Trim.Length > 0 Then Return True
        lbl_Error.ForeColor = Color.Red
        lbl_Error.Text = UiText.T("أدخل اسم المجموعة")
        Txt_ArName.Focus()
        Return False
    End Function

    Private Sub Btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add.Click
        Try
            If Not IsValid() Then Return

            Dim BR = New SELNOLOR.BR_OptionsGroup
            BR.ArName = Txt_ArName.Text.Trim
            BR.EnName = Txt_EnName.Text.Trim
            BR.IsActive = CB_IsActive.Checked

            Dim DA = New DA_POS.DA_OptionsGroup
            ' `Insert` returns the new group's id, and the options are then saved under that id.
            Dim newId As Integer = DA.Insert(BR)
            DA.SaveDetails(newId, _details)

            AfterSave(ResManager.GetString("SaveDone"), ResManager.GetString("Save"))
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
            Toast.Error(Me, UiText.T("تعذّر الحفظ. راجع الاتصال وحاول مرة أخرى."))
        End Try
    End Sub

    ''' <summary>
    ''' Shows the result both in the label and in a modal dialog. After the dialog closes, `Clear`
    ''' and `FillTreeView` reset the editor and show the saved name in the tree.
    ''' </summary>
    Private Sub AfterSave(message As String, title As String)
        lbl_Error.ForeColor = Color.Green
        lbl_Error.Text = message
        Dim D = New Frm_Message(message, title, False, "", False)
        D.ShowDialog()
        Clear()
        FillTreeView()
    End Sub

    Private Sub Btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Edit.Click
        Try
            ' Editing needs a loaded group; with `_ID` at -1 the click does nothing.
            If _ID = -1 OrElse Not IsValid() Then Return

            Dim BR = New SELNOLOR.BR_OptionsGroup
            BR.ID = _ID
            BR.ArName = Txt_ArName.Text.Trim
            BR.EnName = Txt_EnName.Text.Trim
            BR.IsActive = CB_IsActive.Checked

            Dim DA = New DA_POS.DA_OptionsGroup
            DA.Update(BR)
            ' Writes the whole current options table for this group, including rows edited or
            ' removed since the group was loaded.
            DA.SaveDetails(_ID, _details)

            AfterSave(ResManager.GetString("EditDone"), ResManager.GetString("Edit"))
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
            Toast.Error(Me, UiText.T("تعذّر التعديل. راجع الاتصال وحاول مرة أخرى."))
        End Try
    End Sub

    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        Try
            If _ID = -1 Then Return

            ' The default button is the second one (No), so pressing Enter on the prompt does not
            ' delete. Any answer other than Yes leaves the group untouched.
            If MessageBox.Show(UiText.T("حذف المجموعة «") & Txt_ArName.Text.Trim & UiText.T("» وكل خياراتها؟"),
                    Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning,
                    MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Return

            Dim DA = New DA_POS.DA_OptionsGroup
            DA.Delete(_ID)

            Clear()
            FillTreeView()
            lbl_Error.ForeColor = Color.Green
            lbl_Error.Text = ResManager.GetString("DeleteDone")
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Delete_Click", ex)
            Toast.Error(Me, UiText.T("تعذّر الحذف. راجع الاتصال وحاول مرة أخرى."))
        End Try
    End Sub

    Private Sub Btn_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Refresh.Click
        Clear()
        FillTreeView()
    End Sub


    Private Sub TV_Data_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV_Data.AfterSelect
        ' Only root nodes are handled, and `FillTreeView` creates nothing deeper.
        If TV_Data.SelectedNode Is Nothing OrElse TV_Data.SelectedNode.Level <> 0 Then Return
        Try
            Dim BR As New SELNOLOR.BR_OptionsGroup
            BR.ID = CType(TV_Data.SelectedNode.Tag, Integer)

            Dim DA_Data As New DA_POS.DA_OptionsGroup
            Dim DS_Data As DataSet = DA_Data.SelectByID(BR)
            ' If no row comes back for the id, the form keeps its current contents.
            If DS_Data.Tables(0).Rows.Count = 0 Then Return

            With DS_Data.Tables(0).Rows(0)
                _ID = Convert.ToInt32(.Item("ID"))
                MasterID = _ID
                Txt_ArName.Text = Convert.ToString(.Item("ArName"))
                Txt_EnName.Text = Convert.ToString(.Item("EnName"))
                ' A null `IsActive` loads as unchecked.
                CB_IsActive.Checked = (Not IsDBNull(.Item("IsActive"))) AndAlso Convert.ToBoolean(.Item("IsActive"))
                ' Switches to edit mode: `Btn_Edit` and `Btn_Cancel` are shown and `Btn_Add` is
                ' hidden until `Clear` runs again.
                Btn_Cancel.Visible = True
                Btn_Edit.Visible = True
                ToolStripLabel2.Visible = True
                Btn_Add.Visible = False
                ToolStripLabel1.Visible = False
                ' Binding runs after `_ID` is set, so the grid shows the options of the group now
                ' in the header.
                BindDetails(DA_Data.SelectDetails(_ID))
            End With
        Catch ex As Exception
            Log_Error(Me.Text, "TV_Data_AfterSelect", ex)
        End Try
    End Sub

    Private Sub Btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Delete.Click
        If gv_data.CurrentRow Is Nothing Then Return
        ' The grid is bound straight to `_details`, so the current row's index is used as the
        ' table index.
        RemoveOption(gv_data.CurrentRow.Index)
    End Sub

    Private Sub RemoveOption(index As Integer)
        ' Out-of-range indexes are ignored. After a removal the edit index is cleared, because
        ' later rows shift down by one.
        If index < 0 OrElse index >= _details.Rows.Count Then Return
        _details.Rows.RemoveAt(index)
        ClearOption()
    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Return
        ' `GridGuard` decides whether the click landed on a data row. The bounds check also
        ' rejects indexes beyond `_details`.
        If e.RowIndex < 0 OrElse e.RowIndex >= _details.Rows.Count Then Return
        ' A click in the `Col_Item` column removes that option. A click in any other column loads
        ' the row into the editors and sets `_editRow`, so the next add overwrites that row.
        If e.ColumnIndex = Col_Item.Index Then
            RemoveOption(e.RowIndex)
        Else
            _editRow = e.RowIndex
            txt_Descriptions.Text = Convert.ToString(_details.Rows(e.RowIndex)("Descriptions"))
            Txt_Price.Text = Convert.ToString(_details.Rows(e.RowIndex)("Price"))
            txt_Descriptions.Focus()
        End If
    End Sub

    Private Sub Btn_addOptions_Click(sender As Object, e As EventArgs) Handles Btn_addOptions.Click
        Dim desc As String = txt_Descriptions.Text.Trim
        If desc.Length = 0 Then
            Toast.Error(Me, UiText.T("اكتب وصف الخيار أولاً."))
            txt_Descriptions.Focus()
            Return
        End If

        Dim price As Double
        ' A blank price counts as 0. Non-numeric or negative text is rejected, for example "abc"
        ' or "-5", while "2.5" becomes 2.5 under the current culture's number format.
        If Not Double.TryParse(If(Txt_Price.Text.Trim.Length = 0, "0", Txt_Price.Text.Trim), price) OrElse price < 0 Then
            Toast.Error(Me, UiText.T("سعر الخيار غير صحيح."))
            Txt_Price.Focus()
            Return
        End If

        ' An in-range `_editRow` updates that row in place; otherwise the option is appended.
        If _editRow >= 0 AndAlso _editRow < _details.Rows.Count Then
            _details.Rows(_editRow)("Descriptions") = desc
            _details.Rows(_editRow)("Price") = price
        Else
            _details.Rows.Add(desc, price)
        End If

        ' Resetting `_editRow` to -1 here means the following add appends rather than overwriting
        ' the row just saved.
        ClearOption()
        txt_Descriptions.Focus()
    End Sub

#End Region
End Class
