' Maintains supplier groups on one form: a grid lists the groups from DA_SuppliersGroup.SelectAll,
' and clicking a row copies its ID, names and active flag into the edit fields. The private _ID
' field is the shared state that selects the mode: -1 means a new group, so Add inserts and
' IsValid runs the duplicate-name check, while any other value means a loaded row, so Edit updates
' it and Delete removes it. Each of the three actions shows a message dialog and then calls Clear,
' which resets _ID to -1 and reloads the grid. The constructor also rebuilds the designer layout
' into a header and a two-card body before the form loads.
Imports SELNOLOR
Imports DA_POS

Public Class Frm_SuppliersGroup

    ''' <summary>
    ''' The language ID comes from the saved setting (1 selects Arabic, any other value English) and
    ''' is set before InitializeComponent. ApplyModernDesign runs only after the controls exist,
    ''' because it moves and restyles them.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
        ApplyModernDesign()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' ID of the group loaded from the grid, or -1 when no row is loaded. Add, Edit, Delete and
    ''' IsValid all branch on this value, and Clear resets it.
    ''' </summary>
    Private _ID As Integer = -1


#Region "AddOrUpdate"
    ''' <summary>
    ''' Inserts only when _ID is -1. If a row is loaded, validation still runs but nothing is saved.
    ''' The ID returned by Insert is stored in _ID, but Clear sets it back to -1 right away, so the
    ''' form is ready for another new group.
    ''' </summary>
    Private Sub Btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add.Click

        Dim BR As New BR_SuppliersGroup
        Dim DA As New DA_SuppliersGroup
        Try
            If IsValid() = False Then Exit Sub
            If _ID = -1 Then
                BR.ArName = Txt_ArName.Text
                BR.EnName = Txt_EnName.Text
                BR.IsActive = Cb_IsActive.Checked
                _ID = DA.Insert(BR)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                Dim frm_m As Frm_Message
                frm_m = New Frm_Message(MessageHandler.ResManager.GetString("SaveDone"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                frm_m.ShowDialog()
                frm_m.Dispose()
                Clear()

            End If


        Catch ex As Exception
            ' Errors are only logged here. Clear is skipped, so the fields keep what the user
            ' typed.
            Call PublicFunctions.Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub

#End Region

#Region "CheckValidation"
    ''' <summary>
    ''' Each failure sets a red status line, shows a dialog, focuses the Arabic name box and returns
    ''' False. The Arabic name is required in every mode, but the duplicate lookup runs only for a
    ''' new group.
    ''' </summary>
    Function IsValid() As Boolean
        Try
            ' Only an exactly empty string fails, so a name made only of spaces passes this check.
            If Me.Txt_ArName.Text = "" Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterArName")
                lbl_Error.ForeColor = Color.Red
                Dim frm_m As Frm_Message
                frm_m = New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterArName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                frm_m.ShowDialog()
                frm_m.Dispose()
                Txt_ArName.Focus()
                Return False
            End If
            If _ID = -1 Then
                ' Only ArName is filled on the object passed to the lookup. Any nonzero result
                ' from CheckSuppliersGroupIsExsist blocks the save.
                Dim Br_Group As New BR_SuppliersGroup
                Dim Da_Group As New DA_SuppliersGroup

                Br_Group.ArName = Txt_ArName.Text
                If Da_Group.CheckSuppliersGroupIsExsist(Br_Group) <> 0 Then
                    lbl_Error.Text = MessageHandler.ResManager.GetString("CheckNameIsExsist")
                    lbl_Error.ForeColor = Color.Red
                    Dim frm_m As Frm_Message
                    frm_m = New Frm_Message(MessageHandler.ResManager.GetString("CheckNameIsExsist"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                    frm_m.ShowDialog()
                    frm_m.Dispose()
                    Txt_ArName.Focus()
                    Return False
                End If
            End If

        Catch ex As Exception
            Call PublicFunctions.ShowError(Me.Text, "IsValid", ex)
            Return False
        End Try
        ' An exception inside the checks is logged and shown, and False is returned, so the caller
        ' does not save.
        Return True
    End Function
#End Region

#Region "EDIT"
    ''' <summary>
    ''' Updates only when a row is loaded (_ID is not -1). With no selection, it does nothing after
    ''' validation passes. Whatever Update returns is stored in _ID, but Clear then resets it to -1.
    ''' </summary>
    Private Sub Btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Edit.Click
        Dim BR As New BR_SuppliersGroup
        Dim DA As New DA_SuppliersGroup
        Try
            If IsValid() = False Then Exit Sub
            If _ID <> -1 Then
                BR.ID = _ID
                BR.ArName = Txt_ArName.Text
                BR.EnName = Txt_EnName.Text
                BR.IsActive = Cb_IsActive.Checked
                _ID = DA.Update(BR)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("EditDone")
                Dim frm_m As Frm_Message
                frm_m = New Frm_Message(MessageHandler.ResManager.GetString("EditDone"), MessageHandler.ResManager.GetString("Edit"), False, "", False)
                frm_m.ShowDialog()
                frm_m.Dispose()
                Clear()
            End If
        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub
#End Region

#Region "DELETE"
    ''' <summary>
    ''' Delete skips IsValid because the loaded ID alone identifies the row. When no row is loaded,
    ''' it shows the NoDataForDelete message instead.
    ''' </summary>
    Private Sub Btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Delete.Click

        Dim BR As New BR_SuppliersGroup
        Dim DA As New DA_SuppliersGroup
        Try

            If _ID <> -1 Then
                BR.ID = _ID
                DA.Delete(BR)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                Dim frm_m As Frm_Message
                frm_m = New Frm_Message(MessageHandler.ResManager.GetString("DeleteDone"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                frm_m.ShowDialog()
                frm_m.Dispose()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                Dim frm_m As Frm_Message
                frm_m = New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                frm_m.ShowDialog()
                frm_m.Dispose()
            End If
            ' Runs in both branches, so the grid reloads and the form returns to insert mode
            ' either way.
            Clear()
        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try

    End Sub
#End Region

#Region "Refresh"
    Private Sub Btn_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Returns the form to insert mode: _ID is -1, both names are empty, the active box is checked
    ''' by default and focus is on the Arabic name. FillGV then shows the latest insert, update or
    ''' delete.
    ''' </summary>
    Sub Clear()
        _ID = -1
        Txt_ArName.Text = ""
        Txt_EnName.Text = ""
        lbl_Error.Text = ""
        Cb_IsActive.Checked = True
        Txt_ArName.Focus()

        FillGV()
    End Sub

#End Region

#Region " Fill Color "

    ''' <summary>
    ''' Each colour setting holds an integer ARGB value. It is read as a string and converted with
    ''' CInt before Color.FromArgb, so a setting that is not numeric throws here.
    ''' </summary>
    Sub FillColor()
        Label2.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Label2.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

#End Region

    ''' <summary>
    ''' Clear runs first, which fills the grid and sets insert mode. The Arabic box is then prepared
    ''' and input switched to Arabic, so typing starts in that field.
    ''' </summary>
    Private Sub Frm_SuppliersGroup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Call Clear()
            PublicFunctions.ArabicTextLoad(Txt_ArName)
            PublicFunctions.ChangeLang("AR")
            Txt_ArName.Select()

        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Text, "Frm_SuppliersGroup_Load", ex)
        End Try

    End Sub

#Region "FillGridView"
    ''' <summary>
    ''' Rebinds the grid to a new DataTable on every call. The cell click handler reads the grid
    ''' columns Col_ID, Col_ArName, Col_EnName and Col_IsActive.
    ''' </summary>
    Sub FillGV()
        Dim da As New DA_SuppliersGroup
        Dim br As New BR_SuppliersGroup
        Dim dt As DataTable = da.SelectAll()
        Me.gv_data.DataSource = dt


    End Sub
#End Region

    ''' <summary>
    ''' Clicks rejected by GridGuard.IsDataRow are ignored, and the RowIndex &gt; -1 test also
    ''' excludes the column header row.
    ''' </summary>
    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Try
            If e.RowIndex > -1 Then
                ' Null cells fall back to defaults: -1 for the ID (the form stays in insert mode),
                ' empty text for the names and True for the active flag. IIf evaluates both
                ' arguments, and its Object result is converted implicitly to each target type.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value)
                Txt_EnName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value)
                Cb_IsActive.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value), True, gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value)
            End If
        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub

    Private Sub Txt_ArName_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArName.TextChanged

        ' Lbl_ErrArName marks the required field. It shows while the Arabic box is empty and hides
        ' once the box has text, and every edit clears the status line.
        If Not Txt_ArName.Text.Length > 0 Then
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = True
        Else
            Lbl_ErrArName.Visible = False
        End If
        lbl_Error.Text = ""
        PublicFunctions.ArabicTextTextChanged(Txt_ArName)

        ' The marker is also shown when the box holds exactly the field caption for the current
        ' language ID: the Arabic caption through UiText.T, or "Arabic Name".
        If Txt_ArName.Text = IIf(PublicVariables.LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
            Lbl_ErrArName.Visible = True
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = False

        End If
    End Sub

    Private Sub Txt_ArName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArName.KeyDown
        ' Enter or Tab moves to the English box and switches input to English. The shared Arabic
        ' key handler still receives every key, including these two.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnName.Focus()
            PublicFunctions.ChangeLang("EN")
        End If
        PublicFunctions.ArabicTextKeyDown(Txt_ArName, e)
    End Sub

    Private Sub Txt_EnName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EnName.KeyDown
        ' Enter cycles back to the Arabic box and Arabic input, so Enter alternates between the
        ' two name fields. Tab is not handled here.
        If e.KeyData = Keys.Enter Then
            Txt_ArName.Focus()
            PublicFunctions.ChangeLang("AR")
        End If
        PublicFunctions.EnglishTextKeyDown(Txt_EnName, e)
    End Sub

    Private Sub Cb_IsActive_KeyDown(sender As Object, e As KeyEventArgs) Handles Cb_IsActive.KeyDown
        ' Enter on the checkbox also returns to the Arabic name field with Arabic input.
        If e.KeyData = Keys.Enter Then
            Txt_ArName.Focus()
            PublicFunctions.ChangeLang("AR")
        End If
    End Sub

    Private Sub Txt_ArName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseDown
        ' PublicFunctions.Drag is set on mouse down and move and cleared on mouse up, around the
        ' shared Arabic text mouse helpers.
        PublicFunctions.Drag = True
        PublicFunctions.ArabicTextMouseDown(Txt_ArName)
    End Sub

    Private Sub Txt_ArName_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseMove
        PublicFunctions.Drag = True
        PublicFunctions.ArabicTextMouseMove(Txt_ArName)
    End Sub

    Private Sub Txt_ArName_MouseUp(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseUp
        PublicFunctions.Drag = False
    End Sub

    Private Sub Txt_EnName_TextChanged(sender As Object, e As EventArgs) Handles Txt_EnName.TextChanged
        PublicFunctions.EnglishTextTextChanged(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseDown
        PublicFunctions.Drag = True
        PublicFunctions.EnglishTextMouseDown(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseMove
        PublicFunctions.Drag = True
        PublicFunctions.EnglishTextMouseMove(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseUp(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseUp
        PublicFunctions.Drag = False
    End Sub

    Private Sub Txt_ArName_Click(sender As Object, e As EventArgs) Handles Txt_ArName.Click
        ' Clicking a name box selects all its text and switches input to that field's language.
        PublicFunctions.ChangeLang("AR")
        Txt_ArName.SelectAll()
    End Sub

    Private Sub Txt_EnName_Click(sender As Object, e As EventArgs) Handles Txt_EnName.Click
        Txt_EnName.SelectAll()
        PublicFunctions.ChangeLang("EN")
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    ' ============================================================
    ' Suppliers & Groups Design
    '
    ' Grid-first: the maintenance grid takes the left card at 52%
    ' and the add/edit fields plus actions sit on the right card.
    ' The action bar lives at the bottom of the form card.
    ' ============================================================
    Private _groupDesignApplied As Boolean
    ''' <summary>
    ''' Created by ApplyModernDesign and Nothing before it runs, which is why LayoutHeader checks
    ''' _header first.
    ''' </summary>
    Private _header As ModernPanel
    Private _body As TableLayoutPanel
    Private _formCard As ModernCard
    Private _gridCard As ModernCard
    ''' <summary>
    ''' Pixel heights for the header panel and for ToolStrip1 as the action bar.
    ''' </summary>
    Private Const HeaderHeight As Integer = 56
    Private Const ActionHeight As Integer = 92

    Friend Sub ApplyModernDesign()
        ' The flag is set before the work starts, so later calls return at once. A failure partway
        ' through is logged and not retried.
        If _groupDesignApplied Then Return
        _groupDesignApplied = True

        Try
            Call ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))
            Me.SuspendLayout()
            ' With AutoScaleMode None, the fixed pixel sizes set below are not rescaled.
            Me.AutoScaleMode = AutoScaleMode.None
            Me.BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)

            ModernSkin.Apply(Me)
            ModernLayout.HideRulerPanels(Me)
            ModernLayout.StatusBar(lbl_Error, 30)

            BuildHeader()
            BuildBody()

            ' Layout resumes before LayoutHeader, so the header has its final docked size when the
            ' title and close button are placed.
            Me.ResumeLayout(True)
            LayoutHeader()
        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    Private Sub BuildHeader()
        _header = New ModernPanel()
        _header.Dock = DockStyle.Top
        _header.Height = HeaderHeight
        _header.BackColor = ModernTheme.Surface
        _header.EdgeColor = ModernTheme.Border
        _header.EdgeSide = DockStyle.Bottom

        Label2.Dock = DockStyle.None
        Label2.AutoSize = True
        Label2.BackColor = Color.Transparent
        Label2.ForeColor = ModernTheme.TextPrimary
        Label2.Font = ModernTheme.GetFont(14.0F, FontStyle.Bold)
        _header.Controls.Add(Label2)

        Btn_CloseSol.Dock = DockStyle.None
        Btn_CloseSol.Size = New Size(42, 32)
        Btn_CloseSol.FlatStyle = FlatStyle.Flat
        Btn_CloseSol.FlatAppearance.BorderSize = 0
        Btn_CloseSol.Cursor = Cursors.Hand
        _header.Controls.Add(Btn_CloseSol)

        ' In WinForms docking, the control with the highest child index docks first. The header
        ' therefore takes the top strip, and the body, placed at index 0 in BuildBody, fills the
        ' space left below it.
        Me.Controls.Add(_header)
        ModernLayout.SetChildIndexSafe(_header, Me.Controls.Count - 1)

        ' Re-places the title and close button whenever the header changes size.
        AddHandler _header.Resize, Sub(s, ev) LayoutHeader()
    End Sub

    ''' <summary>
    ''' The title is pinned 24 px from the right edge and the close button 18 px from the left, both
    ''' centred vertically. For example, a 56 px header and a 32 px button give y = (56 - 32) \ 2 =
    ''' 12.
    ''' </summary>
    Private Sub LayoutHeader()
        If _header Is Nothing Then Return
        Dim hh As Integer = _header.ClientSize.Height
        Label2.Location = New Point(_header.ClientSize.Width - Label2.Width - 24, (hh - Label2.Height) \ 2)
        Btn_CloseSol.Location = New Point(18, (hh - Btn_CloseSol.Height) \ 2)
        _header.Invalidate()
    End Sub

    Private Sub BuildBody()
        ' Two columns split 52/48 percent over one full-height row. The grid card goes in column 0
        ' and the form card in column 1.
        _body = ModernLayout.Table(2, 1)
        _body.Dock = DockStyle.Fill
        _body.Padding = New Padding(14, 12, 14, 12)
        _body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 52.0F))
        _body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 48.0F))
        _body.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        BuildGridCard()
        BuildFormCard()

        _body.Controls.Add(_gridCard, 0, 0)
        _body.Controls.Add(_formCard, 1, 0)

        Me.Controls.Add(_body)
        ModernLayout.SetChildIndexSafe(_body, 0)

        ' These group boxes are hidden once the cards hold the grid, fields and action bar.
        GroupBox2.Visible = False
        GroupBox3.Visible = False
    End Sub

    Private Sub BuildGridCard()
        _gridCard = New ModernCard()
        _gridCard.Dock = DockStyle.Fill
        _gridCard.Margin = New Padding(6, 0, 0, 0)
        _gridCard.Padding = New Padding(1)

        ' Adding gv_data to the card moves it out of its previous parent. Fill column mode then
        ' stretches the columns across the card width.
        _gridCard.Controls.Add(gv_data)
        gv_data.Dock = DockStyle.Fill
        ModernSkin.SkinGrid(gv_data)
        gv_data.DefaultCellStyle.Padding = New Padding(9, 3, 9, 3)
        gv_data.RowTemplate.Height = 32
        gv_data.ColumnHeadersHeight = 40
        gv_data.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ModernTheme.EnableDoubleBuffer(gv_data)
    End Sub

    Private Sub BuildFormCard()
        _formCard = New ModernCard()
        _formCard.Dock = DockStyle.Fill
        _formCard.Margin = New Padding(0, 0, 6, 0)
        _formCard.Padding = New Padding(16, 14, 16, 10)

        ' Runs first so ToolStrip1 is already docked Bottom before it is added to the card.
        StyleActionBar()

        ' A three-row field grid docked Top at 120 px holds the Arabic name with its required
        ' marker, the English name and the active checkbox.
        Dim form As TableLayoutPanel = ModernLayout.FieldGrid(1, 3, 40, False)
        form.Dock = DockStyle.Top
        form.Height = 120
        ModernLayout.Place(form, 0, 0, Lbl_ErrArName, Txt_ArName)
        ModernLayout.Place(form, 0, 1, Nothing, Txt_EnName)
        ModernLayout.Place(form, 0, 2, Nothing, Cb_IsActive)

        If Lbl_ErrArName IsNot Nothing Then Lbl_ErrArName.ForeColor = ModernTheme.Danger
        If Cb_IsActive IsNot Nothing Then
            Cb_IsActive.AutoSize = True
            Cb_IsActive.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            Cb_IsActive.BackColor = Color.Transparent
            Cb_IsActive.ForeColor = ModernTheme.TextPrimary
            Cb_IsActive.Font = ModernTheme.GetFont(9.75F, FontStyle.Regular)
        End If

        _formCard.Controls.Add(form)
        _formCard.Controls.Add(ToolStrip1)
        ' ToolStrip1 at index 1 docks before the field grid at index 0. The toolbar takes the
        ' card's bottom strip, and the fields dock at the top of the space above it.
        ModernLayout.SetChildIndexSafe(ToolStrip1, 1)
        ModernLayout.SetChildIndexSafe(form, 0)
    End Sub

    ''' <summary>
    ''' Flow layout with overflow turned off lets the buttons wrap inside the 92 px bar instead of
    ''' hiding in an overflow menu. RightToLeft lays the items out from the right edge.
    ''' </summary>
    Private Sub StyleActionBar()
        If ToolStrip1 Is Nothing Then Return
        ToolStrip1.Dock = DockStyle.Bottom
        ToolStrip1.Height = ActionHeight
        ToolStrip1.BackColor = ModernTheme.Surface
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New Size(20, 20)
        ToolStrip1.RightToLeft = RightToLeft.Yes
        ToolStrip1.Font = ModernTheme.GetFont(9.75F, FontStyle.Bold)
        ToolStrip1.Renderer = New ToolStripProfessionalRenderer()
        ToolStrip1.LayoutStyle = ToolStripLayoutStyle.Flow
        ToolStrip1.CanOverflow = False
        For Each itm As ToolStripItem In ToolStrip1.Items
            Dim b As ToolStripButton = TryCast(itm, ToolStripButton)
            If b IsNot Nothing Then
                b.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                b.TextImageRelation = TextImageRelation.ImageBeforeText
                b.Padding = New Padding(6, 4, 6, 4)
                b.Margin = New Padding(4, 2, 4, 2)
                b.AutoSize = True
                b.ForeColor = ModernTheme.TextPrimary
            Else
                Dim lbl As ToolStripLabel = TryCast(itm, ToolStripLabel)
                ' Items that are not buttons are left alone, except labels whose text is "-",
                ' which are hidden.
                If lbl IsNot Nothing AndAlso lbl.Text = "-" Then lbl.Visible = False
            End If
        Next
    End Sub
End Class
