' A Windows Forms screen for item groups. It lists the groups in a grid, and the operator can add,
' edit or delete a group with its Arabic and English names, display order, image, active flag and
' printer. The constructor picks the language, builds the designer controls and then restyles them
' once into a header bar and a two-column body. The selected record is tracked in _ID, where -1
' means a new record. A grid click loads a row and sets _ID, Add inserts only at -1, and Edit and
' Delete act only on a loaded row. Clear returns the form to -1, reloads the grid and proposes the
' next free order.
Imports SELNOLOR
Imports DA_POS

Public Class Frm_ItemsGroup

#Region "Modern UI shell"
    ''' <summary>
    ''' Guard so the restyling runs only once; a second run would add another header and body and
    ''' bind the Resize handlers twice.
    ''' </summary>
    Private _groupDesignApplied As Boolean
    Private _header As ModernPanel
    Private _body As TableLayoutPanel
    Private _formCard As ModernCard
    Private _gridCard As ModernCard
    ''' <summary>
    ''' HeaderHeight is the height of the top bar; ActionHeight is the height of the toolbar docked
    ''' at the bottom of the form card.
    ''' </summary>
    Private Const HeaderHeight As Integer = 56
    Private Const ActionHeight As Integer = 92

    ''' <summary>
    ''' Reads the accent colour from settings and suspends layout while the header and body are
    ''' built. After layout resumes, LayoutHeader runs once so the title and close button are placed
    ''' against the header's final size. Any failure is logged, and the form keeps whatever styling
    ''' was applied before it.
    ''' </summary>
    Friend Sub ApplyModernDesign()
        If _groupDesignApplied Then Return
        _groupDesignApplied = True
        Try
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))
            SuspendLayout()
            ' Scaling is off so the fixed pixel sizes used below are not rescaled.
            AutoScaleMode = AutoScaleMode.None
            BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)
            ModernSkin.Apply(Me)
            ModernLayout.HideRulerPanels(Me)
            ModernLayout.StatusBar(lbl_Error, 30)
            BuildHeader()
            BuildBody()
            ResumeLayout(True)
            LayoutHeader()
            MinimumSize = New Size(1180, 660)
            ' Only a dimension below the minimum grows; for example 1000x700 becomes 1180x700.
            If Height < MinimumSize.Height OrElse Width < MinimumSize.Width Then Size = New Size(Math.Max(Width, 1180), Math.Max(Height, 660))
            StartPosition = FormStartPosition.CenterScreen
        Catch ex As Exception
            Log_Error(Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the designer title (Label1) and close button (Button2) into a new header panel.
    ''' Button2 becomes an icon-only flat button showing the close image.
    ''' </summary>
    Private Sub BuildHeader()
        _header = New ModernPanel()
        _header.Dock = DockStyle.Top
        _header.Height = HeaderHeight
        _header.BackColor = ModernTheme.Surface
        _header.EdgeColor = ModernTheme.Border
        _header.EdgeSide = DockStyle.Bottom
        Label1.Dock = DockStyle.None
        Label1.AutoSize = True
        Label1.BackColor = Color.Transparent
        Label1.ForeColor = ModernTheme.TextPrimary
        Label1.Font = ModernTheme.GetFont(14.0F, FontStyle.Bold)
        _header.Controls.Add(Label1)
        Button2.Dock = DockStyle.None
        Button2.Size = New Size(48, 40)
        Button2.FlatStyle = FlatStyle.Flat : Button2.FlatAppearance.BorderSize = 0
        Button2.FlatAppearance.MouseOverBackColor = Color.Transparent
        Button2.FlatAppearance.MouseDownBackColor = Color.Transparent
        Button2.Cursor = Cursors.Hand : Button2.Text = String.Empty : Button2.Image = Nothing
        Button2.BackColor = Color.Transparent : Button2.BackgroundImage = My.Resources.CloseSystem
        Button2.BackgroundImageLayout = ImageLayout.Zoom
        _header.Controls.Add(Button2)
        Controls.Add(_header)
        ' WinForms docks controls from the highest child index down, so putting the header last
        ' makes it take the top strip before the body fills the rest.
        ModernLayout.SetChildIndexSafe(_header, Controls.Count - 1)
        ' Re-places the title and close button whenever the header is resized.
        AddHandler _header.Resize, AddressOf LayoutHeader
    End Sub

    ''' <summary>
    ''' Right-aligns the title 24px from the right edge and puts the close button 18px from the
    ''' left, both centred vertically. For a client height of 56 and a 40px button, the button's y
    ''' is (56-40)\2 = 8.
    ''' </summary>
    Private Sub LayoutHeader()
        If _header Is Nothing Then Return
        Dim c As Integer = _header.ClientSize.Height
        Label1.Location = New Point(_header.ClientSize.Width - Label1.Width - 24, (c - Label1.Height) \ 2)
        Button2.Location = New Point(18, (c - Button2.Height) \ 2)
        _header.Invalidate()
    End Sub

    ''' <summary>
    ''' Lays out a one-row table with the grid card on the left (54%) and the form card on the right
    ''' (46%). The designer group boxes are then hidden so only the cards show.
    ''' </summary>
    Private Sub BuildBody()
        _body = ModernLayout.Table(2, 1)
        _body.Dock = DockStyle.Fill
        _body.Padding = New Padding(14, 12, 14, 12)
        _body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 54.0F))
        _body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 46.0F))
        _body.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        BuildGridCard()
        BuildFormCard()
        _body.Controls.Add(_gridCard, 0, 0)
        _body.Controls.Add(_formCard, 1, 0)
        Controls.Add(_body)
        ' Index 0 makes the body dock last, so Fill takes the space left under the header.
        ModernLayout.SetChildIndexSafe(_body, 0)
        GroupBox2.Visible = False
        GroupBox3.Visible = False
    End Sub

    ''' <summary>
    ''' The grid fills its card inside a 1px padding, uses the theme skin and fixed row and header
    ''' heights, and its columns share the full width.
    ''' </summary>
    Private Sub BuildGridCard()
        _gridCard = New ModernCard() : _gridCard.Dock = DockStyle.Fill
        _gridCard.Margin = New Padding(6, 0, 0, 0) : _gridCard.Padding = New Padding(1)
        _gridCard.Controls.Add(gv_data) : gv_data.Dock = DockStyle.Fill
        ModernSkin.SkinGrid(gv_data)
        gv_data.DefaultCellStyle.Padding = New Padding(9, 3, 9, 3)
        gv_data.RowTemplate.Height = 32 : gv_data.ColumnHeadersHeight = 40
        gv_data.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ModernTheme.EnableDoubleBuffer(gv_data)
    End Sub

    ''' <summary>
    ''' Stacks three regions in the form card: the toolbar at the bottom, the field grid at the top
    ''' and the image pane under the fields.
    ''' </summary>
    Private Sub BuildFormCard()
        _formCard = New ModernCard() : _formCard.Dock = DockStyle.Fill
        _formCard.Margin = New Padding(0, 0, 6, 0) : _formCard.Padding = New Padding(16, 14, 16, 10)
        ToolStrip1.Dock = DockStyle.Bottom : ToolStrip1.Height = ActionHeight
        ToolStrip1.BackColor = ModernTheme.Surface
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden : ToolStrip1.ImageScalingSize = New Size(20, 20)
        ' In flow layout with overflow off, buttons that do not fit wrap to a new line instead of
        ' moving into an overflow menu.
        ToolStrip1.RightToLeft = RightToLeft.Yes : ToolStrip1.Font = ModernTheme.GetFont(9.75F, FontStyle.Bold)
        ToolStrip1.Renderer = New ToolStripProfessionalRenderer()
        ToolStrip1.LayoutStyle = ToolStripLayoutStyle.Flow : ToolStrip1.CanOverflow = False
        ' Toolbar buttons show image and text. ToolStripLabels whose text is "-" act as separators
        ' and are hidden.
        For Each item As ToolStripItem In ToolStrip1.Items
            Dim btn As ToolStripButton = TryCast(item, ToolStripButton)
            If btn IsNot Nothing Then
                btn.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                btn.TextImageRelation = TextImageRelation.ImageBeforeText
                btn.Padding = New Padding(6, 4, 6, 4) : btn.Margin = New Padding(4, 2, 4, 2)
                btn.AutoSize = True : btn.ForeColor = ModernTheme.TextPrimary
            Else
                Dim sep As ToolStripLabel = TryCast(item, ToolStripLabel)
                If sep IsNot Nothing AndAlso sep.Text = "-" Then sep.Visible = False
            End If
        Next
        Dim g As TableLayoutPanel = ModernLayout.FieldGrid(1, 5, 40, False)
        g.Dock = DockStyle.Top : g.Height = 200
        ' Places rows 0 to 4: Arabic name with its error label, English name, order, printer and
        ' the active box. Rows 1 and 4 have no label.
        ModernLayout.Place(g, 0, 0, Lbl_ErrArName, Txt_ArName)
        ModernLayout.Place(g, 0, 1, Nothing, Txt_EnName)
        ModernLayout.Place(g, 0, 2, Label2, Txt_Ordered)
        ModernLayout.Place(g, 0, 3, Label12, cmbPrinterName)
        ModernLayout.Place(g, 0, 4, Nothing, Cb_IsActive)
        If Lbl_ErrArName IsNot Nothing Then Lbl_ErrArName.ForeColor = ModernTheme.Danger
        StyleActiveBox()
        StyleImagePane()
        _formCard.Controls.Add(g) : _formCard.Controls.Add(Panel3) : _formCard.Controls.Add(ToolStrip1)
        ' Toolbar at index 2 docks first at the bottom, the field grid at index 1 docks next at
        ' the top, and the image pane at index 0 docks Top below it.
        ModernLayout.SetChildIndexSafe(ToolStrip1, 2) : ModernLayout.SetChildIndexSafe(g, 1) : ModernLayout.SetChildIndexSafe(Panel3, 0)
    End Sub

    Private Sub StyleActiveBox()
        If Cb_IsActive Is Nothing Then Return
        Cb_IsActive.AutoSize = True : Cb_IsActive.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        Cb_IsActive.BackColor = Color.Transparent : Cb_IsActive.ForeColor = ModernTheme.TextPrimary
        Cb_IsActive.Font = ModernTheme.GetFont(9.75F, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Sets up a 130x108 picture anchored top-right, with a 130x30 clear button 8px beneath it.
    ''' </summary>
    Private Sub StyleImagePane()
        If Panel3 Is Nothing Then Return
        Panel3.Dock = DockStyle.Top : Panel3.Height = 168
        Panel3.Padding = New Padding(0, 12, 0, 10) : Panel3.BackColor = Color.Transparent
        If Pic_GroupImage IsNot Nothing Then
            Pic_GroupImage.Dock = DockStyle.None : Pic_GroupImage.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            Pic_GroupImage.Size = New Size(130, 108)
            ' Gives only the starting position; LayoutImagePane recomputes it on every resize of
            ' the pane.
            Pic_GroupImage.Location = New Point(Math.Max(0, Panel3.ClientSize.Width - 130), 12)
            Pic_GroupImage.SizeMode = PictureBoxSizeMode.Zoom : Pic_GroupImage.BackColor = ModernTheme.SurfaceAlt
            Pic_GroupImage.BorderStyle = BorderStyle.FixedSingle
        End If
        If Btn_ClearImage IsNot Nothing Then
            Btn_ClearImage.Dock = DockStyle.None : Btn_ClearImage.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            Btn_ClearImage.Size = New Size(130, 30)
            Btn_ClearImage.Location = New Point(Pic_GroupImage.Left, Pic_GroupImage.Bottom + 8)
            Btn_ClearImage.Font = ModernLayoutFont() : ModernLayout.Secondary(Btn_ClearImage)
        End If
        AddHandler Panel3.Resize, AddressOf LayoutImagePane : LayoutImagePane()
    End Sub

    Private Function ModernLayoutFont() As Font
        Return ModernTheme.GetFont(9.0F, FontStyle.Regular)
    End Function

    ''' <summary>
    ''' Keeps the picture flush right at x = max(0, width - picture width). A 400px-wide pane gives
    ''' x = 270, and a pane narrower than the picture gives 0. The top comes from the pane's padding
    ''' (12), and the clear button follows the picture.
    ''' </summary>
    Private Sub LayoutImagePane()
        If Pic_GroupImage Is Nothing OrElse Panel3 Is Nothing Then Return
        Pic_GroupImage.Location = New Point(Math.Max(0, Panel3.ClientSize.Width - Pic_GroupImage.Width), Panel3.Padding.Top)
        If Btn_ClearImage IsNot Nothing Then Btn_ClearImage.Location = New Point(Pic_GroupImage.Left, Pic_GroupImage.Bottom + 8)
    End Sub

#End Region

    ''' <summary>
    ''' -1 means no group is selected and the form is entering a new one; otherwise it holds the ID
    ''' loaded from the grid.
    ''' </summary>
    Dim _ID As Integer = -1
    ''' <summary>
    ''' A setting value of 1 selects Arabic and any other value selects English. ChangeLayoutForm
    ''' runs before the designer controls exist, while ApplyModernDesign must follow
    ''' InitializeComponent because it moves those controls.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()
        ApplyModernDesign()
    End Sub
    ''' <summary>
    ''' Each colour setting is read as text and converted to the integer ARGB value that FromArgb
    ''' takes. Grid cell and row-header text stay black whatever the settings hold.
    ''' </summary>
    Public Sub FillColor()
        Label1.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString())
        Btn_ClearImage.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString())

        Label1.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString())
        Btn_ClearImage.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString())
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString())
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString())
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Sets the input language to Arabic, then runs Clear to load the grid and the suggested order.
    ''' It then prepares the name boxes and fills the printer list; errors are logged.
    ''' </summary>
    Private Sub Frm_ItemsGroup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try


            ChangeLang("AR")
            Clear()
            ArabicTextLoad(Txt_ArName)
            EnglishTextLoad(Txt_EnName)
            Txt_ArName.Select()
            FillPrinterName()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_ItemsGroup_Load", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts only when _ID is -1, so with a grid row loaded the click does nothing after
    ''' validation. The picture is encoded into a memory stream, and with no picture the stream
    ''' stays empty. After saving, Clear resets the form and reloads the grid.
    ''' </summary>
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim GroupItems As New BR_GroupItems()
        Dim DA_GroupItems As New DA_GroupItems()
        Try
            If IsValid() = False Then
                Exit Sub
            End If
            If _ID = -1 Then 'insert new record
                ' the saved order follows what the operator typed (Auto +1
                ' pre-fills the next free order, but any value can be typed)
                Dim typedOrder As Integer
                ' Blank, non-numeric or non-positive text is replaced by the next free order; with
                ' a highest existing order of 7, the saved order is 8.
                If Not Integer.TryParse(Txt_Ordered.Text.Trim(), typedOrder) OrElse typedOrder <= 0 Then
                    SetOrder(NextOrder())
                End If

                GroupItems.ArName = Txt_ArName.Text
                GroupItems.EnName = Txt_EnName.Text
                GroupItems.Ordered = Txt_Ordered.Value
                Dim ms As New System.IO.MemoryStream()
                If Not IsNothing(Pic_GroupImage.Image) Then ImageFiles.WriteItemImage(ms, Pic_GroupImage.Image)
                ' With no picture nothing is written, so a zero-length byte array is saved.
                GroupItems.GroupImage = ms.ToArray()
                GroupItems.IsActive = Cb_IsActive.Checked
                ' Index 0 is the placeholder that FillPrinterName adds first, saved as 0 instead
                ' of a printer name.
                If cmbPrinterName.SelectedIndex = 0 Then
                    GroupItems.PrinterName = 0
                Else
                    GroupItems.PrinterName = cmbPrinterName.Text
                End If

                ' The returned ID lands in _ID, but Clear right after sets it back to -1.
                _ID = DA_GroupItems.Insert(GroupItems)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                Dim frm_Message As New Frm_Message(MessageHandler.ResManager.GetString("SaveDone"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                frm_Message.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' The Arabic name must be non-empty, and for a new record it must not already exist according
    ''' to the data layer. The uniqueness check is skipped while editing. The empty test compares
    ''' against "" only, so a name of spaces passes. Any exception counts as invalid.
    ''' </summary>
    Function IsValid() As Boolean
        Try

            If Txt_ArName.Text = "" Then
                Dim FRM_Message As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterArName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                FRM_Message.ShowDialog()
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterArName")
                Txt_ArName.Focus()
                Return False
            End If
            If _ID = -1 Then
                Dim GroupItems As New BR_GroupItems()
                Dim DA_GroupItems As New DA_GroupItems()
                GroupItems.ArName = Txt_ArName.Text
                If DA_GroupItems.CheckGroupItemNameIsExsist(GroupItems) Then
                    lbl_Error.ForeColor = Color.Red
                    lbl_Error.Text = MessageHandler.ResManager.GetString("CheckNameIsExsist")
                    Dim FRM_Message As New Frm_Message(MessageHandler.ResManager.GetString("CheckNameIsExsist"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                    FRM_Message.ShowDialog()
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

    ''' <summary>
    ''' Acts only when a row is loaded. The order is saved exactly as shown, without renumbering
    ''' other groups. The image is re-encoded from the picture box, so a cleared picture saves an
    ''' empty array.
    ''' </summary>
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim GroupItems As New BR_GroupItems()
        Dim DA_GroupItems As New DA_GroupItems()
        Try
            If IsValid() = False Then
                Exit Sub
            End If
            If _ID <> -1 Then 'update 
                GroupItems.ID = _ID
                GroupItems.ArName = Txt_ArName.Text
                GroupItems.EnName = Txt_EnName.Text
                ' the saved order follows what the operator typed in the
                ' numeric box (free order, not renumbered)
                GroupItems.Ordered = Txt_Ordered.Value
                Dim ms As New System.IO.MemoryStream()
                If Not IsNothing(Pic_GroupImage.Image) Then ImageFiles.WriteItemImage(ms, Pic_GroupImage.Image)
                GroupItems.GroupImage = ms.ToArray()
                GroupItems.IsActive = Cb_IsActive.Checked
                If cmbPrinterName.SelectedIndex = 0 Then
                    GroupItems.PrinterName = 0
                Else
                    GroupItems.PrinterName = cmbPrinterName.Text
                End If

                ' Clear resets _ID to -1 right after, whatever Update returns.
                _ID = DA_GroupItems.Update(GroupItems)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("EditDone")
                Dim frm_Message As New Frm_Message(MessageHandler.ResManager.GetString("EditDone"), MessageHandler.ResManager.GetString("Edit"), False, "", False)
                frm_Message.ShowDialog()
                Clear()
            End If

        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Without a selection, only a message is shown. Otherwise the data layer returns a preview of
    ''' the group's materials, with Blocked and Name columns. If any material is blocked, a warning
    ''' shows the count and its names and the delete stops; otherwise the operator must confirm. If
    ''' the preview is Nothing, the group is deleted with no confirmation.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim GroupItems As New BR_GroupItems()
        Dim DA_GroupItems As New DA_GroupItems()
        Try
            If _ID <> -1 Then
                ' deleting the group deletes its materials too, but never one that
                ' carries a material movement -- report those reasons instead
                Dim preview As DataTable = DA_GroupItems.DeletePreview(_ID)
                If preview IsNot Nothing Then
                    Dim blocked() As DataRow = preview.Select("Blocked = True")
                    If blocked.Length > 0 Then
                        ' Shows at most eight names; with 11 blocked materials the count reads 11,
                        ' the list stops after eight and ends with an ellipsis.
                        Dim nm As String = String.Join(UiText.T("، "),
                            blocked.Take(8).Select(Function(r) Convert.ToString(r("Name"))))
                        MessageBox.Show(UiText.T("لا تُحذف المجموعة: ") & blocked.Length.ToString() &
                            UiText.T(" من موادها لها حركات (بيع، شراء، مرتجع، جرد، تحويل) أو رصيد:") & vbCrLf & nm &
                            If(blocked.Length > 8, "…", "") & vbCrLf & vbCrLf &
                            UiText.T("أوقف المجموعة (غير فعّالة) أو انقل هذه المواد إلى مجموعة أخرى."),
                            UiText.T("حذف مجموعة"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                        Exit Sub
                    End If
                    Dim msg As String = UiText.T("حذف المجموعة «") & Txt_ArName.Text.Trim() & UiText.T("» نهائياً؟")
                    ' The confirmation mentions how many materials will be removed with the group
                    ' when there are any.
                    If preview.Rows.Count > 0 Then
                        msg &= vbCrLf & vbCrLf & UiText.T("تُحذف معها موادها (") & preview.Rows.Count.ToString() & UiText.T(") — لا حركات لأيّ منها.")
                    End If
                    ' Button2 is the default, so pressing Enter declines the deletion.
                    If Not MessageBox.Show(msg, UiText.T("حذف مجموعة"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning,
                        MessageBoxDefaultButton.Button2, UiText.MsgRtl) = DialogResult.Yes Then Exit Sub
                End If

                DA_GroupItems.DeleteWithItems(_ID)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                Dim frm_Message As New Frm_Message(MessageHandler.ResManager.GetString("DeleteDone"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                frm_Message.ShowDialog()
                Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                Dim frm_Message As New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                frm_Message.ShowDialog()
            End If

        Catch ex As Exception
            ' Errors here are shown to the operator through ShowError, while the other handlers
            ' only log them.
            ShowError(Me.Text, "Btn_Delete_Click", ex, UiText.T("حذف مجموعة"))
        End Try
    End Sub
    ''' <summary>
    ''' Resets to the new-record state. FillGV must run before SetOrder(NextOrder()) because
    ''' NextOrder reads the freshly bound grid table.
    ''' </summary>
    Sub Clear()
        _ID = -1
        Txt_ArName.Text = ""
        Txt_EnName.Text = ""
        Pic_GroupImage.Image = Nothing
        Cb_IsActive.Checked = True
        If LanguageID = Languages.Arabic Then
            ' Sets only the displayed text of the combo; the selected index is not changed.
            cmbPrinterName.Text = UiText.T("اختر")
        Else
            cmbPrinterName.Text = "Select"
        End If

        lbl_Error.Text = ""
        Txt_ArName.Focus()
        Pic_GroupImage.ImageLocation = ""
        FillGV()
        SetOrder(NextOrder())
    End Sub

    ' the order column follows what the operator types -- free numbers; the
    ' value box only shows whole and positive
    Private Sub SetOrder(order As Integer)
        If Txt_Ordered.Maximum < 100000D Then Txt_Ordered.Maximum = 100000D
        Txt_Ordered.Value = Math.Max(Txt_Ordered.Minimum, Math.Min(Txt_Ordered.Maximum, CDec(order)))
        Txt_Ordered.Text = Txt_Ordered.Value.ToString("0")
    End Sub

    ' suggested next free order (highest current order + 1)
    Private Function NextOrder() As Integer
        Dim highest As Integer = 0
        Try
            Dim dt As DataTable = TryCast(gv_data.DataSource, DataTable)
            If dt IsNot Nothing AndAlso dt.Columns.Contains("Ordered") Then
                For Each r As DataRow In dt.Rows
                    Dim o As Integer
                    If Not IsDBNull(r("Ordered")) AndAlso Integer.TryParse(r("Ordered").ToString(), o) Then
                        If o > highest Then highest = o
                    End If
                Next
            End If
        Catch
        End Try
        Return highest + 1
    End Function
    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub
    ''' <summary>
    ''' Clears both the path and the image so the next save writes an empty image.
    ''' </summary>
    Private Sub Btn_ClearImage_Click(sender As Object, e As EventArgs) Handles Btn_ClearImage.Click
        Pic_GroupImage.ImageLocation = ""
        Pic_GroupImage.Image = Nothing
    End Sub
    ''' <summary>
    ''' Adds the placeholder first so it sits at index 0, then one entry per installed printer. A
    ''' name containing backslashes keeps only its last segment, so \\host\Laser shows as Laser.
    ''' Errors are swallowed.
    ''' </summary>
    Sub FillPrinterName()
        Try
            If LanguageID = Languages.Arabic Then
                cmbPrinterName.Items.Add("اختر")
            Else
                cmbPrinterName.Items.Add("Select")
            End If

            For Each PrinterName In Printing.PrinterSettings.InstalledPrinters
                Dim arr As Array
                arr = Split(PrinterName, "\")
                Dim n As Integer = arr.Length - 1
                Dim Printer As String
                If n = 0 Then
                    cmbPrinterName.Items.Add(PrinterName)
                Else
                    Printer = arr(n)
                    cmbPrinterName.Items.Add(Printer)
                End If

            Next

            SafeUI.SelectFirst(cmbPrinterName)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' With AutoGenerateColumns off, only the designer's columns appear, bound by their data
    ''' property names.
    ''' </summary>
    Sub FillGV()

        Try
            Dim DA_GroupItems As New DA_GroupItems()
            Dim dt As DataTable = DA_GroupItems.SelectAll()
            gv_data.AutoGenerateColumns = False
            gv_data.DataSource = dt
        Catch ex As Exception
            Log_Error(Me.Text, "FillGV", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the clicked row into the fields, with defaults for nulls: ID -1, empty names, no
    ''' image, active True, the printer placeholder and order 0, which SetOrder then clamps. A
    ''' stored printer of 0, written when the placeholder was saved, shows as "0" and is turned back
    ''' into the placeholder.
    ''' </summary>
    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Try
            If e.RowIndex > -1 Then
                ' IIf evaluates both branches, which is harmless here because each branch only
                ' reads a cell value.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value)
                Txt_EnName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value)

                Pic_GroupImage.Image = StreamToImage(IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_GroupImage").Value), Nothing, gv_data.Rows(e.RowIndex).Cells("Col_GroupImage").Value), Me.Text)
                Cb_IsActive.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value), True, gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value)
                cmbPrinterName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_PrinterName").Value), UiText.T("اختر"), gv_data.Rows(e.RowIndex).Cells("Col_PrinterName").Value)

                SetOrder(If(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Ordered").Value), 0,
                            CInt(gv_data.Rows(e.RowIndex).Cells("Col_Ordered").Value)))
                If cmbPrinterName.Text = "0" Then
                    If LanguageID = Languages.Arabic Then
                        cmbPrinterName.Text = UiText.T("اختر")
                    Else
                        cmbPrinterName.Text = "Select"
                    End If

                End If

            End If

        Catch ex As Exception
            Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The final If decides the error label: it is visible only when the text equals the language's
    ''' hint text. Every branch clears the status line.
    ''' </summary>
    Private Sub Txt_ArName_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArName.TextChanged
        If Txt_ArName.Text.Length > 0 Then
            Lbl_ErrArName.Visible = False
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = True
        End If

        lbl_Error.Text = ""

        ArabicTextTextChanged(Txt_ArName)
        If Txt_ArName.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
            Lbl_ErrArName.Visible = True
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Enter or Tab moves on to the English name and switches the input language to English.
    ''' </summary>
    Private Sub Txt_ArName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArName.KeyDown
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnName.Focus()
            ChangeLang("EN")
        End If
        ArabicTextKeyDown(Txt_ArName, e)
    End Sub

    Private Sub Txt_EnName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EnName.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Ordered.Focus()
        End If
        EnglishTextKeyDown(Txt_EnName, e)
    End Sub

    ''' <summary>
    ''' Enter moves to the printer combo, continuing the entry order Arabic name, English name,
    ''' order, printer, active.
    ''' </summary>
    Private Sub Txt_Ordered_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyData = Keys.Enter Then
            cmbPrinterName.Focus()
        End If
        EnglishTextKeyDown(Txt_EnName, e)
    End Sub

    ''' <summary>
    ''' Enter on the active box returns to the Arabic name with Arabic input, starting the entry
    ''' cycle again.
    ''' </summary>
    Private Sub Cb_IsActive_KeyDown(sender As Object, e As KeyEventArgs) Handles Cb_IsActive.KeyDown
        If e.KeyData = Keys.Enter Then
            ChangeLang("AR")
            Txt_ArName.Focus()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Drag stays True while the mouse is pressed or moving and is cleared on release, for the
    ''' shared text-box helpers.
    ''' </summary>
    Private Sub Txt_ArName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseDown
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

    ''' <summary>
    ''' Clicking a name box switches the input language to match the box and selects its whole text.
    ''' </summary>
    Private Sub Txt_ArName_Click(sender As Object, e As EventArgs) Handles Txt_ArName.Click
        ChangeLang("AR")
        Txt_ArName.SelectAll()
    End Sub

    Private Sub Txt_EnName_Click(sender As Object, e As EventArgs) Handles Txt_EnName.Click
        ChangeLang("EN")
        Txt_EnName.SelectAll()
    End Sub

    Private Sub cmbPrinterName_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbPrinterName.KeyDown
        If e.KeyData = Keys.Enter Then
            Cb_IsActive.Focus()
        End If
    End Sub
    Dim imglocation As String
    ''' <summary>
    ''' When Pick returns Nothing, the current image is kept. ImageLocation is cleared so the
    ''' picture box holds only the picked image and does not reload one from a path.
    ''' </summary>
    Private Sub Pic_GroupImage_Click(sender As Object, e As EventArgs) Handles Pic_GroupImage.Click
        Try
            Dim img As Drawing.Image = ImageFiles.Pick(Me)
            If img IsNot Nothing Then
                Pic_GroupImage.ImageLocation = CType(Nothing, String)
                Pic_GroupImage.Image = img
                imglocation = "picked"
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_ChooseImage_Click", ex)
        End Try
    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub
End Class
