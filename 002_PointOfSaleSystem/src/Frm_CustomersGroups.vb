''' <summary>
''' A WinForms screen for adding, editing and deleting customer groups, each with an Arabic name, an
''' English name and an active flag. The form-level _ID is the only record state: -1 means a new
''' entry, and any other value is the grid row last clicked. Clicking a row loads its values into
''' the fields. Add, Edit and Delete call the DA_POS data class and then Clear, which resets _ID and
''' reloads the grid from SelectAll. At construction, ApplyModernDesign moves the designer's grid,
''' fields and ToolStrip into a header plus a two-card layout built in code.
''' </summary>
Public Class Frm_CustomersGroups
    ''' <summary>
    ''' Sentinel -1 means no existing group is selected. Add acts only on -1, Edit only on other
    ''' values, and IsValid runs its duplicate-name check only on -1.
    ''' </summary>
    Dim _ID As Integer = -1
    ''' <summary>
    ''' Set the first time ApplyModernDesign runs, so a second call cannot add the header and body
    ''' panels twice.
    ''' </summary>
    Private _groupDesignApplied As Boolean
    Private _header As ModernPanel
    Private _body As TableLayoutPanel
    Private _formCard As ModernCard
    Private _gridCard As ModernCard
    ''' <summary>
    ''' Height of the top header strip in pixels; LayoutHeader centres the title and close button
    ''' vertically within it.
    ''' </summary>
    Private Const HeaderHeight As Integer = 56
    ''' <summary>
    ''' Height given to the action ToolStrip, which StyleActionBar docks at the bottom of the form
    ''' card.
    ''' </summary>
    Private Const ActionHeight As Integer = 92
    Public Sub New()

        ' The language is chosen before InitializeComponent and ChangeLayoutForm, so the layout
        ' change applies before any control exists. A stored value of 1 selects Arabic and any
        ' other value selects English.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ApplyModernDesign()
    End Sub

    ''' <summary>
    ''' Runs only when IsValid passes and _ID is -1. The value returned by Insert is stored in _ID,
    ''' but Clear then sets it back to -1, so the form is ready for the next new group.
    ''' </summary>
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim _Br_CustomersGroups As New SELNOLOR.BR_CustomersGroups
        Dim _Da_CustomersGroups As New DA_POS.DA_CustomersGroups
        Try
            If IsValid() = False Then
                Exit Sub
            End If
            If _ID = -1 Then
                Dim _message As String
                _Br_CustomersGroups.ArName = Txt_ArName.Text
                _Br_CustomersGroups.EnName = Txt_EnName.Text
                _Br_CustomersGroups.IsActive = Cb_IsActive.Checked
                ' The status label, the dialog and Clear follow the insert call, so an exception
                ' from it skips all three and only reaches Log_Error.
                _ID = _Da_CustomersGroups.Insert(_Br_CustomersGroups)
                lbl_Error.ForeColor = System.Drawing.Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                _message = MessageHandler.ResManager.GetString("SaveDone")
                Using f = New Frm_Message(_message, MessageHandler.ResManager.GetString("Save"), False, "", False)
                    f.ShowDialog()
                End Using

                Clear()
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Save_Click", ex)

        End Try

    End Sub
    ''' <summary>
    ''' The first failed rule shows the message both in lbl_Error and in a modal dialog, then
    ''' returns focus to the Arabic name box. The English name is never checked. The existence check
    ''' sends only the Arabic name, and only when adding, so an edit is never flagged as a duplicate
    ''' of its own name.
    ''' </summary>
    Function IsValid() As Boolean
        Try
            ' An exact comparison with "", so a name made only of spaces passes this check.
            If Txt_ArName.Text = "" Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterArName")
                lbl_Error.ForeColor = System.Drawing.Color.Red
                Using f = New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterArName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                    f.ShowDialog()
                End Using
                Txt_ArName.Focus()
                Return False
            Else
                If _ID = -1 Then
                    Dim _Br_CustomersGroups As New SELNOLOR.BR_CustomersGroups
                    Dim _Da_CustomersGroups As New DA_POS.DA_CustomersGroups
                    _Br_CustomersGroups.ArName = Txt_ArName.Text
                    If _Da_CustomersGroups.CheckCustomerGroupIsExsist(_Br_CustomersGroups) Then
                        lbl_Error.Text = MessageHandler.ResManager.GetString("CheckNameIsExsist")
                        lbl_Error.ForeColor = System.Drawing.Color.Red
                        Using f = New Frm_Message(MessageHandler.ResManager.GetString("CheckNameIsExsist"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                            f.ShowDialog()
                        End Using
                        Txt_ArName.Focus()
                        Return False
                    End If

                End If
            End If

        Catch ex As Exception
            ' Any exception during validation counts as invalid, so the save is blocked instead of
            ' going ahead unchecked.
            PublicFunctions.ShowError(Me.Text, "IsValid", ex)
            Return False

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Mirrors Btn_Add_Click for a selected row. The ID from the last grid click is copied into the
    ''' entity so Update targets that group. With _ID at -1 the handler does nothing after
    ''' validation.
    ''' </summary>
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim _Br_CustomersGroups As New SELNOLOR.BR_CustomersGroups
        Dim _Da_CustomersGroups As New DA_POS.DA_CustomersGroups
        Try
            If IsValid() = False Then
                Exit Sub
            End If
            If _ID <> -1 Then
                Dim _message As String
                _Br_CustomersGroups.ID = _ID
                _Br_CustomersGroups.ArName = Txt_ArName.Text
                _Br_CustomersGroups.EnName = Txt_EnName.Text
                _Br_CustomersGroups.IsActive = Cb_IsActive.Checked
                ' Whatever Update returns is placed in _ID only briefly, because Clear resets it
                ' to -1.
                _ID = _Da_CustomersGroups.Update(_Br_CustomersGroups)
                lbl_Error.ForeColor = System.Drawing.Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("EditDone")
                _message = MessageHandler.ResManager.GetString("EditDone")
                Using f = New Frm_Message(_message, MessageHandler.ResManager.GetString("Edit"), False, "", False)
                    f.ShowDialog()
                End Using

                Clear()
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Edit_Click", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Deletion is refused while the group still has customers. For example, with custCount 3 the
    ''' warning reports 3 and Exit Sub skips Clear, so the selection and the fields stay in place.
    ''' With no row selected, a "no data" message is shown instead.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim _BR_CustomersGroups As New SELNOLOR.BR_CustomersGroups
        Dim _DA_CustomersGroups As New DA_POS.DA_CustomersGroups
        Try
            If _ID <> -1 Then
                ' CustomerCount is called on the class, not on the _DA_CustomersGroups instance,
                ' and it runs before any delete is attempted.
                Dim custCount As Integer = DA_POS.DA_CustomersGroups.CustomerCount(_ID)
                If custCount > 0 Then
                    lbl_Error.ForeColor = System.Drawing.Color.Red
                    lbl_Error.Text = UiText.T("المجموعة فيها عملاء")
                    MessageBox.Show(UiText.T("لا تُحذف مجموعة العملاء — فيها ") & custCount & UiText.T(" عميل.") & vbCrLf &
                                    UiText.T("انقلهم إلى مجموعة أخرى أولاً."),
                                    UiText.T("حذف مجموعة عملاء"), MessageBoxButtons.OK, MessageBoxIcon.Warning,
                                    MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                    Exit Sub
                End If

                _BR_CustomersGroups.ID = _ID
                _DA_CustomersGroups.Delete(_BR_CustomersGroups)
                Dim _message = ""
                lbl_Error.ForeColor = System.Drawing.Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                _message = MessageHandler.ResManager.GetString("DeleteDone")
                Using f = New Frm_Message(_message, MessageHandler.ResManager.GetString("Delete"), False, "", False)
                    f.ShowDialog()
                End Using
            Else
                lbl_Error.ForeColor = System.Drawing.Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                Using f = New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                    f.ShowDialog()
                End Using
            End If
            ' Reached after a successful delete and also after the no-selection message, so the
            ' grid reloads in both cases.
            Clear()
        Catch ex As Exception
            PublicFunctions.ShowError(Me.Text, "Btn_Delete_Click", ex, UiText.T("حذف مجموعة عملاء"))
        End Try
    End Sub

    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub
    ''' <summary>
    ''' Returns the form to new-entry mode: _ID goes to -1, the fields are blanked, the active box
    ''' is ticked by default, and FillGV reloads the grid. Load, Refresh and every successful save
    ''' or delete pass through here.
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
    ''' <summary>
    ''' The colour settings are strings. Late binding converts each string to the Integer that
    ''' Color.FromArgb expects, so a value that is not numeric throws here.
    ''' </summary>
    Public Sub FillColor()

        Label2.BackColor = System.Drawing.Color.FromArgb(My.Settings("SystemColor").ToString())
        Label2.ForeColor = System.Drawing.Color.FromArgb(My.Settings("TextColor").ToString())

        gv_data.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(My.Settings("SystemColor").ToString())
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(My.Settings("TextColor").ToString())
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Clear also runs FillGV, so the grid is filled once the form loads. The Arabic input language
    ''' is switched on before focus goes to the Arabic name box.
    ''' </summary>
    Private Sub Frm_CustomersGroups_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            PublicFunctions.ChangeLang("AR")
            Clear()
            PublicFunctions.ArabicTextLoad(Txt_ArName)
            PublicFunctions.EnglishTextLoad(Txt_EnName)
            Txt_ArName.Select()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Frm_CustomersGroups_Load", ex)
        End Try

    End Sub
    ''' <summary>
    ''' Binds the full table returned by SelectAll straight to the grid. The row click handler then
    ''' reads cells by the column names Col_ID, Col_ArName, Col_EnName and Col_IsActive.
    ''' </summary>
    Sub FillGV()
        Dim _DA_CustomersGroups As New DA_POS.DA_CustomersGroups
        Dim _BR_CustomersGroups As New SELNOLOR.BR_CustomersGroups
        Dim dt As DataTable
        dt = _DA_CustomersGroups.SelectAll
        gv_data.DataSource = dt
    End Sub
    ''' <summary>
    ''' GridGuard filters out clicks that are not on data rows before any cell is read.
    ''' </summary>
    Private Sub gv_data_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
        Try
            If e.RowIndex > -1 Then
                ' IIf evaluates both branches, so each cell value is read even when it is DBNull.
                ' A null ID becomes -1, null names become "", and a null active flag becomes True.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value)
                Txt_EnName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value)
                Cb_IsActive.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value), True, gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value)
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "gv_data_CellClick", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Pressing Enter on the check box cycles focus back to the Arabic name box and switches the
    ''' input language to match. Together with the two text-box KeyDown handlers, this forms an
    ''' Arabic, then English, then Arabic loop.
    ''' </summary>
    Private Sub Cb_IsActive_KeyDown(sender As Object, e As KeyEventArgs) Handles Cb_IsActive.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ArName.Focus()
            PublicFunctions.ChangeLang("AR")
        End If
    End Sub

    ''' <summary>
    ''' The second If decides what the error label finally shows. The label stays visible only when
    ''' the text equals the language-specific "Arabic Name" placeholder text; otherwise it is
    ''' hidden.
    ''' </summary>
    Private Sub Txt_ArName_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArName.TextChanged
        If Txt_ArName.Text.Length > 0 Then
            Lbl_ErrArName.Visible = False
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = True
        End If
        lbl_Error.Text = ""
        ' Runs the shared Arabic text-box handling before the placeholder comparison, so the
        ' comparison sees the text as it stands after that call.
        PublicFunctions.ArabicTextTextChanged(Txt_ArName)
        If Txt_ArName.Text = IIf(PublicVariables.LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
            Lbl_ErrArName.Visible = True
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = False
        End If
    End Sub

    Private Sub Txt_ArName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArName.KeyDown

        ' Enter and Tab both move focus to the English name box and switch the input language to
        ' English before the shared key handling runs.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnName.Focus()
            PublicFunctions.ChangeLang("EN")
        End If

        PublicFunctions.ArabicTextKeyDown(Txt_ArName, e)
    End Sub

    Private Sub Txt_EnName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EnName.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ArName.Focus()
            PublicFunctions.ChangeLang("AR")
        End If
        PublicFunctions.EnglishTextKeyDown(Txt_EnName, e)
    End Sub

    ''' <summary>
    ''' The mouse handlers for both text boxes keep PublicFunctions.Drag set while the button is
    ''' down or moving, and MouseUp clears it.
    ''' </summary>
    Private Sub Txt_ArName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseDown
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

    ''' <summary>
    ''' Clicking into a name box switches the keyboard language to match that field and selects its
    ''' whole text, so typing replaces the current value.
    ''' </summary>
    Private Sub Txt_ArName_Click(sender As Object, e As EventArgs) Handles Txt_ArName.Click
        PublicFunctions.ChangeLang("AR")
        Txt_ArName.SelectAll()
    End Sub

    Private Sub Txt_EnName_Click(sender As Object, e As EventArgs) Handles Txt_EnName.Click
        PublicFunctions.ChangeLang("EN")
        Txt_EnName.SelectAll()
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Steps run inside SuspendLayout/ResumeLayout so the header and body are docked in a single
    ''' pass. LayoutHeader runs after ResumeLayout because it needs the header's final client size.
    ''' If any step throws, the error is logged and the steps already applied stay in place.
    ''' </summary>
    Friend Sub ApplyModernDesign()
        If _groupDesignApplied Then Exit Sub
        _groupDesignApplied = True
        Try
            ' Load theme accent from My.Settings
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))

            SuspendLayout()

            ' Engine: no DPI autoscaling, base colors, skin the legacy
            ' controls and hide the hairline ruler panels.
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)
            ModernSkin.Apply(Me)
            ModernLayout.HideRulerPanels(Me)

            ' Free up the status bar -- lbl_Error is reused for inline feedback
            ModernLayout.StatusBar(lbl_Error, 30)

            BuildHeader()
            BuildBody()
            ResumeLayout(True)
            LayoutHeader()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Label2 and Btn_CloseSol are moved from their designer parents into the new header panel. The
    ''' panel is put at the end of the form's control order, which in WinForms docking means it
    ''' takes the top strip before the body's Fill.
    ''' </summary>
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

        Controls.Add(_header)
        ModernLayout.SetChildIndexSafe(_header, Controls.Count - 1)
        ' The header is repositioned on every resize, so the title stays right-aligned and the
        ' close button stays on the left.
        AddHandler _header.Resize, Sub() LayoutHeader()
    End Sub

    Private Sub LayoutHeader()
        If _header Is Nothing Then Exit Sub
        Dim w = _header.ClientSize.Width
        Dim h = _header.ClientSize.Height
        ' Title sits 24 px from the right edge; the close button sits 18 px from the left. For
        ' example, with w 800, h 56 and a 200 x 30 label, the title goes to (576, 13) and the
        ' 32-high button to (18, 12).
        Label2.Location = New Point(w - Label2.Width - 24, (h - Label2.Height) \ 2)
        Btn_CloseSol.Location = New Point(18, (h - Btn_CloseSol.Height) \ 2)
        _header.Invalidate()
    End Sub

    ''' <summary>
    ''' Two columns split 52/48: the grid card goes in column 0 and the form card in column 1. With
    ''' a 1000 px wide body, the 28 px of side padding leaves 972 px, about 505 for the grid and 467
    ''' for the form.
    ''' </summary>
    Private Sub BuildBody()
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
        Controls.Add(_body)
        ' Index 0 places the Fill-docked body at the front of the z-order, so it docks after the
        ' header and fills only the space left below it.
        ModernLayout.SetChildIndexSafe(_body, 0)

        ' Pull the legacy GroupBoxes out of the rendering tree -- their
        ' inner controls were moved into the new cards above.
        GroupBox2.Visible = False
        GroupBox3.Visible = False
    End Sub

    ''' <summary>
    ''' The grid is moved into its card and filled edge to edge. Fill column sizing spreads the
    ''' columns across the card's width, so the grid widens or narrows with the 52 percent column.
    ''' </summary>
    Private Sub BuildGridCard()
        _gridCard = New ModernCard()
        _gridCard.Dock = DockStyle.Fill
        _gridCard.Margin = New Padding(6, 0, 0, 0)
        _gridCard.Padding = New Padding(1)
        _gridCard.Controls.Add(gv_data)

        gv_data.Dock = DockStyle.Fill
        ModernSkin.SkinGrid(gv_data)
        gv_data.DefaultCellStyle.Padding = New Padding(9, 3, 9, 3)
        gv_data.RowTemplate.Height = 32
        gv_data.ColumnHeadersHeight = 40
        gv_data.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ModernTheme.EnableDoubleBuffer(gv_data)
    End Sub

    ''' <summary>
    ''' The ToolStrip is docked at the bottom and the field grid at the top of the card. The child
    ''' indices put the ToolStrip behind the grid, so the ToolStrip takes its bottom strip first and
    ''' the 120 px field grid sits above it.
    ''' </summary>
    Private Sub BuildFormCard()
        _formCard = New ModernCard()
        _formCard.Dock = DockStyle.Fill
        _formCard.Margin = New Padding(0, 0, 6, 0)
        _formCard.Padding = New Padding(16, 14, 16, 10)

        StyleActionBar()

        ' Single column: two text fields and the active flag stacked
        Dim grid = ModernLayout.FieldGrid(1, 3, 40, False)
        grid.Dock = DockStyle.Top
        grid.Height = 120
        ' Only the Arabic name row is placed with a label: Lbl_ErrArName, the required-field
        ' marker that Txt_ArName_TextChanged shows and hides.
        ModernLayout.Place(grid, 0, 0, Lbl_ErrArName, Txt_ArName)
        ModernLayout.Place(grid, 0, 1, Nothing, Txt_EnName)
        ModernLayout.Place(grid, 0, 2, Nothing, Cb_IsActive)
        If Lbl_ErrArName IsNot Nothing Then Lbl_ErrArName.ForeColor = ModernTheme.Danger
        If Cb_IsActive IsNot Nothing Then
            Cb_IsActive.AutoSize = True
            Cb_IsActive.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            Cb_IsActive.BackColor = Color.Transparent
            Cb_IsActive.ForeColor = ModernTheme.TextPrimary
            Cb_IsActive.Font = ModernTheme.GetFont(9.75F, FontStyle.Regular)
        End If

        _formCard.Controls.Add(grid)
        _formCard.Controls.Add(ToolStrip1)
        ModernLayout.SetChildIndexSafe(ToolStrip1, 1)
        ModernLayout.SetChildIndexSafe(grid, 0)
    End Sub

    ''' <summary>
    ''' Flow layout with overflow turned off makes buttons wrap inside the 92 px bar instead of
    ''' moving into an overflow menu. Every ToolStripButton gets the same image-before-text style.
    ''' </summary>
    Private Sub StyleActionBar()
        If ToolStrip1 Is Nothing Then Exit Sub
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

        For Each it As ToolStripItem In ToolStrip1.Items
            Dim b = TryCast(it, ToolStripButton)
            If b IsNot Nothing Then
                b.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                b.TextImageRelation = TextImageRelation.ImageBeforeText
                b.Padding = New Padding(6, 4, 6, 4)
                b.Margin = New Padding(4, 2, 4, 2)
                b.AutoSize = True
                b.ForeColor = ModernTheme.TextPrimary
                Continue For
            End If
            Dim l = TryCast(it, ToolStripLabel)
            ' Labels whose text is "-" are hidden, so only the buttons show in the flowed bar.
            If l IsNot Nothing AndAlso l.Text = "-" Then l.Visible = False
        Next
    End Sub

End Class
