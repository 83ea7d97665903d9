''' <summary>
''' Maintains the list of sales points. Each point has an Arabic and an English name, a branch, an
''' encrypted device key, a hold setting and optional tax e-invoicing credentials. The form's load
''' handler builds the tax section, configures the grid and lays out the entry card. Clear resets
''' the fields and rebinds the grid through FillGV. A grid click copies one row into the fields and
''' into _ID, and _ID decides whether Add, Edit or Delete acts. The tax helpers do nothing until
''' BuildTaxSection has created the checkbox, so the first Clear during load leaves the tax section
''' untouched.
''' </summary>
Public Class Frm_Points
    ''' <summary>
    ''' Holds the ID of the row loaded from the grid, or -1 in new-entry mode. Btn_Add saves only at
    ''' -1, while Btn_Edit and Btn_Delete act only when it is not -1. Clear puts it back to -1 after
    ''' every save, edit or delete.
    ''' </summary>
    Dim _ID As Integer = -1

    ' ── Tax / e-invoicing section (per point) ───────────────────────────
    Private _taxBox As GroupBox
    Private _chkTaxEnabled As CheckBox
    ''' <summary>
    ''' Expanded height of the tax card, recorded on the first OnTaxEnabledChanged call before any
    ''' collapse shrinks the box; 0 means it is not recorded yet.
    ''' </summary>
    Private _taxFullHeight As Integer
    Private _txtTaxBaseUrl As TextBox
    Private _txtClientId As TextBox
    Private _txtClientSecret As TextBox
    Private _txtTaxRegNo As TextBox
    Private _txtIncomeSeq As TextBox
    Private _lnkShowSecret As LinkLabel

    ''' <summary>
    ''' Filled into the gateway box when the tax checkbox is turned on and the box is blank.
    ''' </summary>
    Private Const DefaultTaxBaseUrl As String = "https://backend.jofotara.gov.jo/core/invoices/"
    ''' <summary>
    ''' HideExtraColumns keeps only these grid columns; it hides every other column, including any
    ''' generated for the tax fields.
    ''' </summary>
    Private Shared ReadOnly BasicColumns() As String = {"Col_PointNo", "Col_ArName", "Col_EnName", "Col_BranchName", "Col_PointKey"}

    Public Sub New()
        ' LanguageID is set before ChangeLayoutForm and InitializeComponent run. A setting of 1
        ' selects Arabic and any other value selects English, and SetColumn and the tax captions
        ' read it later.
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()
    End Sub

    Public Sub FillColor()
        ' Each setting text is converted to an Integer ARGB value. A non-numeric value throws, and
        ' Frm_Points_Load then logs it and skips all of its remaining steps.
        Label4.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_addBranch.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_AddComputerName.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Label4.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_addBranch.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_AddComputerName.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Private Sub Frm_Points_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' The steps run in order, and an exception in one skips all the later ones. Clear
            ' binds the grid before ConfigureGrid looks up its columns, and BuildTaxSection must
            ' create _taxBox before ArrangeCard places it.
            FillColor()
            Clear()
            ArabicTextLoad(Txt_ArName)
            EnglishTextLoad(Txt_EnName)
            ChangeLang("AR")
            Txt_ArName.Select()
            FillBranches()
            FillHold()

            BuildTaxSection()
            ConfigureGrid()
            ArrangeCard()

        Catch ex As Exception
            Log_Error(Me.Text, "Frm_Points_Load", ex)
        End Try
    End Sub

    ' Lays out the entry card through the shared FieldCard helper: one aligned
    ' column with the tax section beside it.
    Private Sub ArrangeCard()
        ' The form is widened to at least 1080 pixels only when it is a top-level window; when
        ' another screen hosts it, its size is left alone.
        If Me.TopLevel Then
            Me.ClientSize = New Size(Math.Max(Me.ClientSize.Width, 1080), Me.ClientSize.Height)
        End If
        GroupBox2.Width = Math.Max(GroupBox2.Width, 380)

        ' The rows are listed in the order they appear on the card. _taxBox is passed so the tax
        ' card sits beside the field column.
        FieldCard.Arrange(GroupBox3, ToolStrip1, New FieldCard.Row() {
            FieldCard.Field(UiText.T("الفرع *"), Cmb_BranchID, Btn_addBranch, False),
            FieldCard.Field(UiText.T("الاسم العربي *"), Txt_ArName, Nothing, False),
            FieldCard.Field(UiText.T("الاسم الإنجليزي"), Txt_EnName, Nothing, False),
            FieldCard.Field(UiText.T("مفتاح النقطة (الجهاز)"), Txt_ComputerName, Btn_AddComputerName, False),
            FieldCard.Field(UiText.T("الانتظار"), Cmb_HoldID, Nothing, False)
        }, _taxBox, Nothing, 1)
    End Sub

    ''' <summary>
    ''' Setting DataSource can add columns for every field in the table. Hiding them here keeps
    ''' fields such as ClientSecret out of view after each rebind. Mono had shared the Fill width
    ''' among those columns too and does not share it again when they are hidden, which left the
    ''' shown columns a few pixels wide after a save; a layout pass shares it among them.
    ''' </summary>
    Private Sub Points_BindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs)
        ' ConfigureGrid attaches this handler, so it runs again after each DataSource assignment
        ' in FillGV.
        HideExtraColumns()
        gv_data.PerformLayout()
    End Sub

    Private Sub HideExtraColumns()
        ' Array.IndexOf returns -1 for a name that is not listed, and such a column is hidden. The
        ' loop only hides columns and never shows one.
        For Each col As DataGridViewColumn In gv_data.Columns
            If Array.IndexOf(BasicColumns, col.Name) < 0 Then col.Visible = False
        Next
    End Sub

    Private Sub ConfigureGrid()
        Try
            Dim hideAlways() As String = {"Col_ID", "Col_BranchID", "Col_MainID", "Col_PointName"}
            For Each col As String In hideAlways
                ' The Contains guard skips names the grid does not define, so a missing column
                ' causes no error.
                If gv_data.Columns.Contains(col) Then
                    gv_data.Columns(col).Visible = False
                End If
            Next

            ' In Fill mode these weights set the share of width. With Col_PointNo at 12 from
            ' FillGV, the total is 112, so the point name gets 34/112, about 30% of the width.
            SetColumn("Col_ArName", UiText.T("اسم النقطة"), "Point", 34)
            SetColumn("Col_EnName", UiText.T("الاسم الإنجليزي"), "English name", 22)
            SetColumn("Col_BranchName", UiText.T("الفرع"), "Branch", 20)
            SetColumn("Col_PointKey", UiText.T("الجهاز المربوط"), "Bound device", 24)

            ' The hold column is hidden, but CellClick still reads its value, because a hidden
            ' cell keeps its bound value.
            If gv_data.Columns.Contains("Col_HoldID") Then
                gv_data.Columns("Col_HoldID").Visible = False
            End If

            HideExtraColumns()
            ' Removing the handler before adding it keeps a repeated ConfigureGrid call from
            ' attaching a second copy; removing a handler that is not attached does nothing.
            RemoveHandler gv_data.DataBindingComplete, AddressOf Points_BindingComplete
            AddHandler gv_data.DataBindingComplete, AddressOf Points_BindingComplete

            gv_data.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            gv_data.AllowUserToResizeColumns = True
            gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            gv_data.MultiSelect = False
            gv_data.RowTemplate.Height = 28
            gv_data.ColumnHeadersHeight = 34
            gv_data.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(247, 249, 251)
        Catch ex As Exception
            Log_Error(Me.Text, "ConfigureGrid", ex)
        End Try
    End Sub

    Private Sub SetColumn(name As String, ar As String, en As String, weight As Integer)
        ' Returns quietly when the grid has no column of that name.
        If Not gv_data.Columns.Contains(name) Then Return
        With gv_data.Columns(name)
            .Visible = True
            ' The header follows LanguageID, and the Arabic text is passed through UiText.T by the
            ' callers.
            .HeaderText = If(LanguageID = Languages.Arabic, ar, en)
            .FillWeight = weight
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
    End Sub
    Public Sub FillBranches()
        Dim branchesDa As New DA_POS.DA_Branches
        Try
            Dim branches As DataTable = branchesDa.SelectAll()
            ' When there are no branches, the combo stays unbound with SelectedIndex -1, and
            ' IsValid then refuses to save.
            If branches.Rows.Count > 0 Then
                Cmb_BranchID.ValueMember = "ID"
                Cmb_BranchID.DisplayMember = "ArName"
                Cmb_BranchID.DataSource = branches
            End If
        Catch ex As Exception : Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    Private Sub Btn_AddComputerName_Click(sender As Object, e As EventArgs) Handles Btn_AddComputerName.Click
        Dim Station As String = StationName()
        ' An empty station name leaves the current text unchanged.
        If Station <> "" Then
            Txt_ComputerName.Text = Station
        End If
    End Sub

    Private Sub gv_data_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles gv_data.CellFormatting
        Try
            ' Header cells have RowIndex -1 and are left alone.
            If e.RowIndex < 0 Then Return
            If gv_data.Columns(e.ColumnIndex).Name <> "Col_PointKey" Then Return
            ' e.Value holds the stored encrypted key, and StationOfPoint yields the bound station
            ' name, or "" when none is bound. An unbound key shows a grey placeholder, a key bound
            ' to this station shows the name in green with a marker, and any other key shows the
            ' plain name. FormattingApplied stops further formatting. An exception leaves the cell
            ' unformatted.
            Dim bound As String = PublicFunctions.StationOfPoint(e.Value)
            If bound = "" Then
                e.Value = UiText.T("— غير مربوط")
                e.CellStyle.ForeColor = Color.FromArgb(150, 150, 150)
            ElseIf PublicFunctions.IsThisStation(e.Value) Then
                e.Value = bound & UiText.T("  ✓ هذا الجهاز")
                e.CellStyle.ForeColor = Color.FromArgb(16, 140, 90)
            Else
                e.Value = bound
            End If
            e.FormattingApplied = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Btn_addBranch_Click(sender As Object, e As EventArgs) Handles Btn_addBranch.Click
        Dim Frm As New Frm_Branches
        ScreenChrome.ShowSubScreen(Frm, Me)
        ' The branch list is reloaded right after the branch screen call, so a branch added there
        ' can be chosen.
        FillBranches()
    End Sub

    Public Sub FillHold()
        Dim holdDa As New DA_POS.DA_HoldInvoice
        Try
            Dim holds As DataTable = holdDa.SelectAll()
            ' A placeholder row is inserted at index 0, with its display text in the ID column and
            ' "-1" in NO. Because of that row, the count check below is always true, and a saved
            ' hold of -1 is treated as none.
            Dim newRow As DataRow = holds.NewRow()
            If PublicVariables.LanguageID = Languages.Arabic Then
                newRow("ID") = UiText.T("اختر")
            Else
                newRow("ID") = "Select"
            End If
            newRow("NO") = "-1"
            holds.Rows.InsertAt(newRow, 0)

            If holds.Rows.Count > 0 Then
                Cmb_HoldID.ValueMember = "No"
                Cmb_HoldID.DisplayMember = "ID"
                Cmb_HoldID.DataSource = holds
            End If
        Catch ex As Exception : Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim br As New SELNOLOR.BR_Points
        Dim Da As New DA_POS.DA_Points
        Dim lastID As Integer

        Try
            ' Validation runs before any write. When a row is loaded, Add still validates but then
            ' does nothing.
            If Not IsValid() Then Exit Sub

            If _ID = -1 Then
                br.ArName = Txt_ArName.Text
                br.EnName = Txt_EnName.Text
                ' The device key is stored encrypted. CellClick turns it back into text with
                ' DecryptXl, and CellFormatting reads the encrypted value directly.
                br.PointKey = PublicFunctions.EncryptXl(Txt_ComputerName.Text)
                ' ToInt falls back to 0 when no branch value can be converted.
                br.BranchID = PublicFunctions.ToInt(Cmb_BranchID.SelectedValue, 0)
                ' The hold setting is saved as the combo's display text (the table name), and CellClick
                ' restores it by setting Text. The placeholder (value -1) saves an empty text.
                br.HoldID = If(PublicFunctions.ToInt(Cmb_HoldID.SelectedValue, -1) = -1, "", Cmb_HoldID.Text)
                ApplyTaxFields(br)

                lastID = Da.Insert(br)
                ' The new ID is kept in _ID only briefly, because Clear below sets it back to -1
                ' and returns the form to new-entry mode.
                _ID = lastID
                ' Invalidating the "Points" cache entry makes other lookups reload the list after
                ' the insert.
                LookupCache.Invalidate("Points")
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("SaveDone")
                Dim Frm As New Frm_Message(ResManager.GetString("SaveDone"), ResManager.GetString("Save"), False, "", False)
                Frm.ShowDialog()
                Clear()

            End If

        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in this order: Arabic name, branch, then a duplicate name in new-entry mode only.
    ''' The first failure shows its message, focuses the field and returns False, and an exception
    ''' also returns False. The empty test is exact, so a name of only spaces passes.
    ''' </summary>
    Function IsValid() As Boolean
        Try
            If Txt_ArName.Text = "" Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterArName")
                lbl_Error.ForeColor = Color.Red
                Dim Frm As New Frm_Message(ResManager.GetString("PleaseEnterArName"), ResManager.GetString("Save"), False, "", False)
                Frm.ShowDialog()
                Txt_ArName.Focus()
                Return False
            End If

            ' SelectedIndex is -1 when nothing is chosen or when FillBranches left the combo
            ' unbound.
            If Cmb_BranchID.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterBranchName")
                lbl_Error.ForeColor = Color.Red
                Dim Frm As New Frm_Message(ResManager.GetString("PleaseEnterBranchName"), ResManager.GetString("Save"), False, "", False)
                Frm.ShowDialog()
                Cmb_BranchID.Focus()
                Return False
            End If
            ' Only new entries are checked for a duplicate Arabic name; a nonzero result from
            ' CheckPointIsExsist blocks the save. Edits skip this check.
            If _ID = -1 Then '' Save Mode
                Dim br As New SELNOLOR.BR_Points
                Dim Da As New DA_POS.DA_Points
                br.ArName = Txt_ArName.Text
                If Da.CheckPointIsExsist(br) <> 0 Then
                    lbl_Error.Text = ResManager.GetString("CheckNameIsExsist")
                    lbl_Error.ForeColor = Color.Red
                    Dim Frm As New Frm_Message(ResManager.GetString("CheckNameIsExsist"), ResManager.GetString("Save"), False, "", False)
                    Frm.ShowDialog()
                    Txt_ArName.Focus()
                    Return False
                End If
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "IsValid", ex)
            Return False
        End Try
        Return True
    End Function

    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim br As New SELNOLOR.BR_Points
        Dim Da As New DA_POS.DA_Points
        Try
            If Not IsValid() Then Exit Sub
            If _ID <> -1 Then
                br.ID = _ID
                br.ArName = Txt_ArName.Text
                br.EnName = Txt_EnName.Text
                br.PointKey = PublicFunctions.EncryptXl(Txt_ComputerName.Text)
                br.BranchID = PublicFunctions.ToInt(Cmb_BranchID.SelectedValue, 0)
                br.HoldID = If(PublicFunctions.ToInt(Cmb_HoldID.SelectedValue, -1) = -1, "", Cmb_HoldID.Text)
                ApplyTaxFields(br)

                ' Clear below resets _ID to -1 whatever Update returns.
                _ID = Da.Update(br)
                ' The per-point cache key is built from the ID set before Update. For example, ID
                ' 7 invalidates "Sale.Point|7".
                LookupCache.Invalidate("Points") : LookupCache.Invalidate("Sale.Point|" & CStr(br.ID))
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("EditDone")
                Dim Frm As New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                Frm.ShowDialog()
                Clear()

            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim br As New SELNOLOR.BR_Points
        Dim Da As New DA_POS.DA_Points
        Try
            If _ID <> -1 Then
                ' Deletion is done by archiving through BranchArchiveUi, using the name shown in
                ' Txt_ArName. When that call returns False, the method stops with no message and
                ' the form is not cleared.
                If Not BranchArchiveUi.ArchiveLocation(Me, "Point", _ID, Txt_ArName.Text) Then Exit Sub
                LookupCache.Invalidate("Points")

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone")
                Dim Frm As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                Frm.ShowDialog()
                Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("NoDataForDelete")
                Dim Frm As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                Frm.ShowDialog()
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
    ''' Resets the form to new-entry mode and rebinds the grid. It runs at load and after each save,
    ''' edit, delete or refresh.
    ''' </summary>
    Public Sub Clear()
        _ID = -1
        Txt_ArName.Text = ""
        Txt_EnName.Text = ""
        Txt_ComputerName.Text = ""
        lbl_Error.Text = ""
        Txt_ArName.Select()
        ' During load this runs before FillHold binds the hold combo.
        SafeUI.SelectFirst(Cmb_HoldID)
        ' ClearTaxFields does nothing until BuildTaxSection has created the checkbox.
        ClearTaxFields()
        FillGV()
    End Sub
    Public Sub FillGV()
        Dim pointsDa As New DA_POS.DA_Points
        Dim Br As New SELNOLOR.BR_Points
        ' The points table is read before the Try, so a failure here reaches the caller instead of
        ' being logged in this method.
        Dim points As DataTable = pointsDa.SelectAll()
        Try
            ' Fresh page: show only the branch chosen for this session.
            Dim branchID As Integer = If(DA_POS.DocScope.BranchFilter > 0, DA_POS.DocScope.BranchFilter, DA_POS.DocScope.SessionBranch)
            If branchID > 0 AndAlso points.Columns.Contains("BranchID") Then
                ' The loop runs backwards so RemoveAt does not shift rows that have not been
                ' checked yet. A null BranchID converts to 0 and is removed whenever a filter
                ' applies.
                For i As Integer = points.Rows.Count - 1 To 0 Step -1
                    If PublicFunctions.ToInt(points.Rows(i)("BranchID"), 0) <> branchID Then points.Rows.RemoveAt(i)
                Next
                points.AcceptChanges()
            End If
            ' Point numbers are matched to rows by ID, for example with the filter "ID = 5". Rows
            ' with no match keep a null PointNo. When the numbers table is empty, no PointNo
            ' column is added at all.
            Dim pointNumbers As DataTable = pointsDa.BranchNumbers()
            If pointNumbers.Rows.Count > 0 Then
                If Not points.Columns.Contains("PointNo") Then
                    points.Columns.Add("PointNo", GetType(Integer))
                End If
                For Each itmRow As DataRow In points.Rows
                    Dim foundRows() As DataRow = pointNumbers.[Select]("ID = " & PublicFunctions.ToInt(itmRow("ID"), 0))
                    If foundRows.Length > 0 Then
                        itmRow("PointNo") = foundRows(0)("PointNo")
                    End If
                Next
                points.AcceptChanges()
                ' Position PointNo first.
                If Not gv_data.Columns.Contains("Col_PointNo") Then
                    ' The column is inserted at index 0 only once and is bound through
                    ' DataPropertyName. It takes FillWeight 12 beside the other columns' 100.
                    gv_data.Columns.Insert(0, New DataGridViewTextBoxColumn() With {
                        .Name = "Col_PointNo", .DataPropertyName = "PointNo",
                        .HeaderText = UiText.T("رقم النقطة"), .ReadOnly = True,
                        .Width = 70, .FillWeight = 12, .MinimumWidth = 60})
                End If
            End If
        Catch ex As Exception
            Log_Error(Me.Name, "FillGV", ex)
        End Try
        ' Binding happens outside the Try, so the grid is bound even when numbering fails. The
        ' binding raises DataBindingComplete, which hides the extra columns again.
        gv_data.DataSource = points
    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Try
            If e.RowIndex > -1 Then
                ' A null ID gives -1, which puts the form back in new-entry mode, and a null
                ' branch falls back to branch 1.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value) = True, -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value) = True, "", gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value)
                Txt_EnName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value) = True, "", gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value)
                ' The stored key is decrypted so the text box shows the plain station name, which
                ' Add and Edit encrypt again.
                Txt_ComputerName.Text = DecryptXl(IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_PointKey").Value) = True, "", gv_data.Rows(e.RowIndex).Cells("Col_PointKey").Value))
                Cmb_BranchID.SelectedValue = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_BranchID").Value) = True, 1, gv_data.Rows(e.RowIndex).Cells("Col_BranchID").Value)
                ' The hold value is restored by setting Text, because Add and Edit save the
                ' combo's display text.
                Cmb_HoldID.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_HoldID").Value) = True, "", gv_data.Rows(e.RowIndex).Cells("Col_HoldID").Value)
                ' The tax values are read from the bound DataRow, because their columns are not in
                ' BasicColumns and stay hidden. With no row, the tax fields are cleared.
                Dim rv = TryCast(gv_data.Rows(e.RowIndex).DataBoundItem, DataRowView)
                LoadTaxFields(If(rv Is Nothing, Nothing, rv.Row))
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_data_CellClick", ex)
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
        ' A text that equals the caption word in the current language also counts as a missing
        ' Arabic name.
        If Txt_ArName.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
            Lbl_ErrArName.Visible = True
            Exit Sub
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = False
        End If
    End Sub
    Private Sub Cmb_BranchID_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_BranchID.KeyDown
        ' Enter moves focus in a cycle: branch, Arabic name, English name, computer name, then
        ' back to branch. The input language is switched to match the field.
        If e.KeyData = Keys.Enter Then Txt_ArName.Focus() : ChangeLang("AR")
    End Sub

    Private Sub Txt_ArName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArName.KeyDown
        ' Tab moves on from the Arabic name as well as Enter, and switches the input language to
        ' English.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnName.Focus() : ChangeLang("EN")
        End If
        ArabicTextKeyDown(Txt_ArName, e)
    End Sub

    Private Sub Txt_EnName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EnName.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ComputerName.Focus()
        End If
        EnglishTextKeyDown(Txt_EnName, e)
    End Sub

    Private Sub Txt_ComputerName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ComputerName.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_BranchID.Focus()
        End If
    End Sub

    Private Sub Txt_ArName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseDown
        ' Drag is set while the mouse is down or moving over the name boxes and cleared on mouse
        ' up.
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
    Private Sub Txt_ArName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_ArName.Click
        ChangeLang("AR")
        Txt_ArName.SelectAll()

    End Sub
    Private Sub Txt_EnName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_EnName.Click
        ChangeLang("EN")
        Txt_EnName.SelectAll()
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
#Region "Tax / e-invoicing"

    ''' <summary>
    ''' Builds the tax card once, 330 wide and as tall as GroupBox3. Its controls are stacked down a
    ''' running y cursor: the checkbox at 28, the four fields from 62 to 270, the show link at 270,
    ''' the URL field at 296 and the note at 354. It ends by collapsing the card to its unchecked
    ''' state.
    ''' </summary>
    Friend Sub BuildTaxSection()
        Try
            ' A second call returns at once, so the controls and handlers are not duplicated.
            If _taxBox IsNot Nothing Then Exit Sub
            Dim frm As Control = Me.GroupBox3

            _taxBox = New GroupBox() With {
                .Text = If(LanguageID = Languages.Arabic, UiText.T("الربط مع الفوترة الضريبية"), "Tax e-Invoicing"),
                .Size = New Size(330, frm.Height),
                .RightToLeft = Me.RightToLeft
            }

            ' ArrangeCard places the tax card inside the entry card. Moving the entry card beside
            ' the grid and widening the form here pushed it out of a hosted screen (X=1382).

            Dim y As Integer = 28
            _chkTaxEnabled = New CheckBox() With {
                .Text = If(LanguageID = Languages.Arabic, UiText.T("هذه النقطة مربوطة بالفوترة الضريبية"), "This point is linked to e-invoicing"),
                .Location = New Point(14, y),
                .Size = New Size(302, 24),
                .RightToLeft = Me.RightToLeft
            }
            AddHandler _chkTaxEnabled.CheckedChanged, AddressOf OnTaxEnabledChanged
            _taxBox.Controls.Add(_chkTaxEnabled)
            y += 34

            _txtTaxRegNo = AddField(_taxBox, y, UiText.T("الرقم الضريبي للنقطة"), "Tax Registration No")
            _txtIncomeSeq = AddField(_taxBox, y, UiText.T("تسلسل مصدر الدخل"), "Income Source Sequence")
            _txtClientId = AddField(_taxBox, y, "Client ID", "Client ID")
            _txtClientSecret = AddField(_taxBox, y, "Client Secret", "Client Secret")
            ' The secret is masked by default; LoadTaxFields and ClearTaxFields mask it again each
            ' time they run.
            _txtClientSecret.UseSystemPasswordChar = True

            _lnkShowSecret = New LinkLabel() With {
                .Text = If(LanguageID = Languages.Arabic, UiText.T("إظهار"), "Show"),
                .Location = New Point(14, y),
                .Size = New Size(80, 18),
                .RightToLeft = Me.RightToLeft
            }
            AddHandler _lnkShowSecret.LinkClicked, Sub()
                                                       ' Each click flips the masking of the secret box.
                                                       _txtClientSecret.UseSystemPasswordChar = Not _txtClientSecret.UseSystemPasswordChar
                                                   End Sub
            _taxBox.Controls.Add(_lnkShowSecret)
            y += 26

            _txtTaxBaseUrl = AddField(_taxBox, y, UiText.T("عنوان البوّابة"), "Gateway URL")

            ' Trailing note explaining the values come from the tax authority.
            Dim lblNote As New Label() With {
                .Text = If(LanguageID = Languages.Arabic,
                    UiText.T("هذه البيانات تصدر عن دائرة ضريبة الدخل والمبيعات عند تسجيل النشاط.") & vbCrLf &
                    UiText.T("اتركها فارغة إن لم تكن المنشأة مسجّلة للفوترة الإلكترونية."),
                    "These values are issued by the tax authority when the business registers." & vbCrLf &
                    "Leave empty if the business is not registered for e-invoicing."),
                .Location = New Point(14, y + 6),
                .Size = New Size(302, 46),
                .ForeColor = Color.Gray,
                .RightToLeft = Me.RightToLeft
            }
            _taxBox.Controls.Add(lblNote)

            ' The card is added to the form here, and ArrangeCard then positions it beside the
            ' field column.
            Me.Controls.Add(_taxBox)
            _taxBox.BringToFront()

            ' Called with no sender to apply the initial unchecked state: the fields are disabled,
            ' the card is collapsed and the full height is recorded.
            OnTaxEnabledChanged(Nothing, EventArgs.Empty)
        Catch ex As Exception
            Log_Error(Me.Text, "BuildTaxSection", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a caption at y and a text box at y+20, then advances the caller's y by 52 through
    ''' ByRef. In a 330-wide box both controls are 302 wide. The text box is always left-to-right,
    ''' whatever the form's direction.
    ''' </summary>
    Private Function AddField(parent As GroupBox, ByRef y As Integer, arabic As String, english As String) As TextBox
        Dim caption As String = If(LanguageID = Languages.Arabic, arabic, english)
        Dim lbl As New Label() With {
            .Text = caption,
            .Location = New Point(14, y),
            .Size = New Size(parent.Width - 28, 18),
            .RightToLeft = Me.RightToLeft
        }
        parent.Controls.Add(lbl)
        Dim txt As New TextBox() With {
            .Location = New Point(14, y + 20),
            .Size = New Size(parent.Width - 28, 24),
            .RightToLeft = RightToLeft.No
        }
        parent.Controls.Add(txt)
        y += 52
        Return txt
    End Function

    Private Sub OnTaxEnabledChanged(sender As Object, e As EventArgs)
        ' Runs both from the checkbox event and from BuildTaxSection. The null checks let it run
        ' before every control exists.
        Dim enabled As Boolean = (_chkTaxEnabled IsNot Nothing AndAlso _chkTaxEnabled.Checked)
        For Each t As TextBox In New TextBox() {_txtTaxBaseUrl, _txtClientId, _txtClientSecret, _txtTaxRegNo, _txtIncomeSeq}
            If t IsNot Nothing Then t.Enabled = enabled
        Next
        If _lnkShowSecret IsNot Nothing Then _lnkShowSecret.Enabled = enabled

        ' Collapse the card to just the checkbox while the module is off.
        If _taxBox IsNot Nothing AndAlso _chkTaxEnabled IsNot Nothing Then
            ' Example collapse: the checkbox bottom is 28+24=52, so the collapsed height is 66,
            ' and the recorded full height restores the card.
            If _taxFullHeight = 0 Then _taxFullHeight = _taxBox.Height
            For Each c As Control In _taxBox.Controls
                ' Every child except the checkbox is hidden while the section is off, including
                ' the show link and the note.
                If c IsNot _chkTaxEnabled Then c.Visible = enabled
            Next
            _taxBox.Height = If(enabled, _taxFullHeight, _chkTaxEnabled.Bottom + 14)
        End If

        ' The default URL is filled only when the section is enabled and the URL box is blank.
        ' Unchecking keeps the typed text; ApplyTaxFields stores blanks instead.
        If enabled AndAlso _txtTaxBaseUrl IsNot Nothing AndAlso _txtTaxBaseUrl.Text.Trim() = "" Then
            _txtTaxBaseUrl.Text = DefaultTaxBaseUrl
        End If
    End Sub

    ''' <summary>
    ''' When unchecked, all five tax values are stored as empty strings, so saving a point with the
    ''' box off clears its stored credentials. When checked, the trimmed texts are stored. Before
    ''' BuildTaxSection has run, target is left untouched.
    ''' </summary>
    Friend Sub ApplyTaxFields(target As SELNOLOR.BR_Points)
        If target Is Nothing OrElse _chkTaxEnabled Is Nothing Then Return
        If Not _chkTaxEnabled.Checked Then
            target.TaxBaseUrl = ""
            target.ClientId = ""
            target.ClientSecret = ""
            target.TaxRegistrationNo = ""
            target.IncomeSourceSeq = ""
        Else
            target.TaxBaseUrl = _txtTaxBaseUrl.Text.Trim()
            target.ClientId = _txtClientId.Text.Trim()
            target.ClientSecret = _txtClientSecret.Text.Trim()
            target.TaxRegistrationNo = _txtTaxRegNo.Text.Trim()
            target.IncomeSourceSeq = _txtIncomeSeq.Text.Trim()
        End If
    End Sub

    Friend Sub LoadTaxFields(row As DataRow)
        If _chkTaxEnabled Is Nothing Then Return
        If row Is Nothing Then
            ClearTaxFields()
            Return
        End If

        _txtTaxBaseUrl.Text = ValueOf(row, "TaxBaseUrl")
        _txtClientId.Text = ValueOf(row, "ClientId")
        _txtClientSecret.Text = ValueOf(row, "ClientSecret")
        _txtTaxRegNo.Text = ValueOf(row, "TaxRegistrationNo")
        _txtIncomeSeq.Text = ValueOf(row, "IncomeSourceSeq")
        ' The checkbox is derived from the client ID or secret being non-blank; a registration
        ' number alone does not enable it. Turning it on fires OnTaxEnabledChanged, so a blank
        ' stored URL shows the default address.
        _chkTaxEnabled.Checked = (_txtClientId.Text.Trim().Length > 0 OrElse _txtClientSecret.Text.Trim().Length > 0)
        _txtClientSecret.UseSystemPasswordChar = True
    End Sub

    Friend Sub ClearTaxFields()
        If _chkTaxEnabled Is Nothing Then Return
        ' Unchecking first collapses the card and leaves the URL text alone; the lines below then
        ' blank every field.
        _chkTaxEnabled.Checked = False
        _txtTaxBaseUrl.Text = ""
        _txtClientId.Text = ""
        _txtClientSecret.Text = ""
        _txtTaxRegNo.Text = ""
        _txtIncomeSeq.Text = ""
        _txtClientSecret.UseSystemPasswordChar = True
    End Sub

    ''' <summary>
    ''' Returns "" for a missing row, a missing column or a null value, and otherwise
    ''' Convert.ToString of the value.
    ''' </summary>
    Private Shared Function ValueOf(row As DataRow, column As String) As String
        If row Is Nothing OrElse Not row.Table.Columns.Contains(column) Then Return ""
        If row.IsNull(column) Then Return ""
        Return Convert.ToString(row(column))
    End Function

#End Region

End Class
