' A product search dialog that lists products from DA_Products.SearchProducts and returns the
' picked barcodes to its caller. The constructor sets the language, runs the designer setup and
' then ApplyModernDesign, which moves the designer controls into a header, a filter card, a grid
' card and a bottom action bar. Load fills the group combo and then runs a text search. If preset
' text was given, Load closes the dialog on zero rows or finishes at once on one row. Enter, a
' double-click and the OK button all end in FinishSelection, which fills DtSearchItems and
' ProductBarcode and closes with OK. IsPurcahse and StoreID are read during Load, so callers must
' set them before showing the form.
Imports SELNOLOR
Imports System.ComponentModel

Partial Public Class Frm_SearchProducts
    ''' <summary>
    ''' Chooses between all groups and only active groups in Fill_GroupItems. Together with
    ''' _isSelect it also decides the value SearchType returns.
    ''' </summary>
    Public Property IsPurcahse As Boolean = False
    ''' <summary>
    ''' Passed unchanged, including Nothing, to every SearchProducts call made by this form.
    ''' </summary>
    Public Property StoreID As Integer?

    Private ReadOnly _isSelect As Boolean
    ''' <summary>
    ''' "-1" means no preset. Any other value goes into the search box and SearchAll, and Load then
    ''' searches on it and may auto-close or auto-finish.
    ''' </summary>
    Public Sub New(IsSelect As Boolean, Optional NameOrBarcode As String = "-1")
        _isSelect = IsSelect
        ' الدالة دي بتستدعي Funch اللغة وبتغيرها
        If My.Settings.LanguagID = 1 Then
            ' LanguageID is set before ChangeLayoutForm and InitializeComponent run.
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        Call ChangeLayoutForm()
        ' Required by the Windows Form Designer
        InitializeComponent()
        ' Col_Select.Visible is later the switch for check-based selection in FinishSelection and
        ' for Space toggling in gv_data_KeyDown.
        CB_Select.Visible = IsSelect
        Col_Select.Visible = IsSelect
        If NameOrBarcode <> "-1" Then
            Txt_Search.Text = NameOrBarcode
            SearchAll = NameOrBarcode
        End If
        ' Modern redesign (keeps every control bound to Designer)
        Me.ApplyModernDesign()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private _searchDesignApplied As Boolean
    Private _header As ModernPanel
    Private _filterCard As ModernCard
    Private _gridCard As ModernCard
    Private Const HeaderHeight As Integer = 56
    Private Const FilterHeight As Integer = 78
    Private Const ActionHeight As Integer = 58

    Friend Sub ApplyModernDesign()
        ' The flag is set before any work is done, so a later call returns at once, even if the
        ' first pass threw.
        If _searchDesignApplied Then Exit Sub
        _searchDesignApplied = True
        Try
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))
            Me.SuspendLayout()
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            Me.BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)

            ModernSkin.Apply(Me)
            ModernLayout.HideRulerPanels(Me)
            ModernLayout.StatusBar(lbl_Error, 30)

            ' WinForms docks from the highest child index down. The indexes set inside these
            ' builders therefore decide which panel takes which edge, and the Fill grid card, left
            ' at index 0, gets whatever space remains.
            BuildHeader()
            BuildFilter()
            BuildGrid()

            Me.ResumeLayout(True)
            ' Runs after ResumeLayout so the header's ClientSize is final before the label and
            ' button are positioned.
            LayoutHeader()
        Catch ex As Exception
            Call Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    Private Sub BuildHeader()
        _header = New ModernPanel()
        _header.Dock = DockStyle.Top
        _header.Height = HeaderHeight
        _header.BackColor = ModernTheme.Surface
        _header.EdgeColor = ModernTheme.Border
        _header.EdgeSide = DockStyle.Bottom

        Label18.Dock = DockStyle.None
        Label18.AutoSize = True
        Label18.BackColor = Color.Transparent
        Label18.ForeColor = ModernTheme.TextPrimary
        Label18.Font = ModernTheme.GetFont(14.0!, FontStyle.Bold)
        _header.Controls.Add(Label18)

        Button2.Dock = DockStyle.None
        Button2.Size = New Size(42, 32)
        Button2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        Button2.FlatStyle = FlatStyle.Flat
        Button2.FlatAppearance.BorderSize = 0
        Button2.Cursor = Cursors.Hand
        _header.Controls.Add(Button2)

        Me.Controls.Add(_header)
        ' Placing the header at the last index makes it dock first, so it stays above the filter
        ' card.
        ModernLayout.SetChildIndexSafe(_header, Me.Controls.Count - 1)
        AddHandler _header.Resize, Sub() LayoutHeader()
    End Sub

    Private Sub LayoutHeader()
        If _header Is Nothing Then Exit Sub
        Dim h = _header.ClientSize.Height
        ' The title is right-aligned with a 24 px margin and centred vertically. For example, a 25
        ' px label in the 56 px header gets y = (56 - 25) \ 2 = 15.
        Label18.Location = New Point(_header.ClientSize.Width - Label18.Width - 24, (h - Label18.Height) \ 2)
        ' The close button sits 18 px from the left. A 32 px button in a 56 px header gets y = 12.
        Button2.Location = New Point(18, (h - Button2.Height) \ 2)
        _header.Invalidate()
    End Sub

    Private Sub BuildFilter()
        _filterCard = New ModernCard()
        _filterCard.Dock = DockStyle.Top
        _filterCard.Height = FilterHeight
        _filterCard.Padding = New Padding(16, 10, 16, 10)

        If Label1 IsNot Nothing AndAlso Label2 IsNot Nothing Then
            ' Label1's text is merged into Label2 and Label1 is hidden, so each field in the
            ' filter grid has a single caption.
            Label2.Text = Label2.Text.Trim() & " " & Label1.Text.Trim()
            Label1.Visible = False
        End If

        Dim fields = ModernLayout.FieldGrid(2, 1, 38, False)
        fields.Dock = DockStyle.Fill
        ModernLayout.Place(fields, 0, 0, Label14, Cmb_ProductsGroup)
        ModernLayout.Place(fields, 1, 0, Label2, Txt_Search)
        _filterCard.Controls.Add(fields)

        Me.Controls.Add(_filterCard)
        ModernLayout.SetChildIndexSafe(_filterCard, 1)
        GroupBox1.Visible = False
    End Sub

    Private Sub BuildGrid()
        _gridCard = New ModernCard()
        _gridCard.Dock = DockStyle.Fill
        _gridCard.Padding = New Padding(1)

        gv_data.Dock = DockStyle.Fill
        ' Only the designed columns: the search's extra result columns got a column each.
        gv_data.AutoGenerateColumns = False
        ModernSkin.SkinGrid(gv_data)
        gv_data.DefaultCellStyle.Padding = New Padding(9, 3, 9, 3)
        gv_data.RowTemplate.Height = 32
        gv_data.ColumnHeadersHeight = 42
        ModernTheme.EnableDoubleBuffer(gv_data)
        _gridCard.Controls.Add(gv_data)

        BuildActionBar()

        ' keep the select-all checkbox glued to the Select column header
        If CB_Select IsNot Nothing Then
            CB_Select.Parent = _gridCard
            CB_Select.BackColor = Color.Transparent
            ModernLayout.SetChildIndexSafe(CB_Select, 0)
            ' The header cell moves whenever column widths change, the grid scrolls or the card is
            ' resized, so the checkbox is re-aligned on each of these events.
            AddHandler gv_data.ColumnWidthChanged, Sub() AlignSelectAll()
            AddHandler gv_data.Scroll, Sub() AlignSelectAll()
            AddHandler _gridCard.Resize, Sub() AlignSelectAll()
        End If

        ModernLayout.SetChildIndexSafe(gv_data, If(CB_Select Is Nothing, 0, 1))
        Me.Controls.Add(_gridCard)
        ModernLayout.SetChildIndexSafe(_gridCard, 0)
        GroupBox2.Visible = False

        AlignSelectAll()
    End Sub

    Private Sub BuildActionBar()
        ' With no Button1, no action bar is created.
        If Button1 Is Nothing Then Exit Sub
        Dim bar As New FlowLayoutPanel With {
            .Dock = DockStyle.Bottom,
            .Height = ActionHeight,
            .BackColor = ModernTheme.Surface,
            .Padding = New Padding(16, 9, 16, 9),
            .WrapContents = False,
            .FlowDirection = FlowDirection.RightToLeft,
            .RightToLeft = RightToLeft.No
        }
        Button1.Dock = DockStyle.None
        Button1.AutoSize = False
        Button1.Size = New Size(170, 40)
        Button1.Margin = New Padding(0)
        ' The designer caption is kept, trimmed. A blank caption is replaced by the UiText
        ' translation.
        Button1.Text = If(String.IsNullOrWhiteSpace(Button1.Text), UiText.T("موافق"), Button1.Text.Trim())
        Button1.Font = ModernTheme.GetFont(11.0!, FontStyle.Bold)
        ModernLayout.Accent(Button1)
        Button1.BackgroundImage = Nothing
        Button1.Image = LineIcons.Get_(LineIcons.Kind.Check, 20, Color.White)
        Button1.ImageAlign = ContentAlignment.MiddleCenter
        Button1.TextImageRelation = TextImageRelation.ImageBeforeText
        Button1.TextAlign = ContentAlignment.MiddleCenter
        ButtonIcons.Keep(Button1)
        bar.Controls.Add(Button1)
        Me.Controls.Add(bar)
        ' The bar docks to the bottom. Its index keeps it behind the grid card, so the Fill card
        ' leaves room for it.
        ModernLayout.SetChildIndexSafe(bar, 1)
    End Sub

    Private Sub AlignSelectAll()
        If CB_Select Is Nothing OrElse gv_data Is Nothing Then Exit Sub
        If Col_Select Is Nothing OrElse Not Col_Select.Visible Then Exit Sub
        Try
            ' Row index -1 returns the header cell. With cutOverflow True the rectangle is clipped
            ' to the visible area, so a column scrolled out of view gives width 0 and the checkbox
            ' is left where it was.
            Dim r = gv_data.GetCellDisplayRectangle(Col_Select.Index, -1, True)
            If r.Width <= 0 Then Exit Sub
            ' Centres the checkbox in the header cell. For example, a 60 px wide cell and a 15 px
            ' checkbox give an x offset of 22 from the cell's left edge.
            CB_Select.Location = New Point(gv_data.Left + r.X + (r.Width - CB_Select.Width) \ 2, gv_data.Top + r.Y + (r.Height - CB_Select.Height) \ 2)
            CB_Select.BringToFront()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Drag state for moving the form by dragging Label18. It is set by the MouseDown, MouseMove
    ''' and MouseUp handlers below.
    ''' </summary>
    Public MoveForm As Boolean
    Public MoveForm_MousePosition As Point
    '****************************************

    Public DtSearchItems As DataTable

    ''' <summary>
    ''' The settings are parsed as integer ARGB values, so a setting that is not numeric throws from
    ''' CInt.
    ''' </summary>
    Public Sub FillColor()
        Label18.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        Label18.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Private Sub Frm_SearchProducts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' SearchAll is "" unless the constructor received a preset, so the first search then runs
        ' with empty text.
        Txt_Search.Text = SearchAll
        Txt_Search.Select()
        Fill_GroupItems()
        Txt_Search.Focus()
        Search(Txt_Search.Text.Trim)
        Call ChangeLang("AR")
        ' The automatic outcomes apply only to a preset search. Zero rows closes the dialog
        ' without setting ProductBarcode, one row is returned immediately, and several rows just
        ' select the first one.
        If Not String.IsNullOrWhiteSpace(SearchAll) AndAlso SearchAll <> "-1" Then
            If gv_data.Rows.Count = 0 Then
                Me.Close()
            ElseIf gv_data.Rows.Count = 1 Then
                FinishSelection(gv_data.Rows(0))
            Else
                gv_data.Rows(0).Selected = True
            End If
        End If
    End Sub

    Public Sub Fill_GroupItems()
        Dim objDA = New DA_POS.DA_GroupItems
        Try
            Dim DT_Item As DataTable
            If IsPurcahse = True Then
                DT_Item = objDA.SelectAll()
            Else
                DT_Item = objDA.GetItemsGroupIsActive()
            End If
            Dim dr As DataRow
            dr = DT_Item.NewRow()
            ' The synthetic "All" row has ID 0. The group handler passes SelectedValue, so picking
            ' it sends group 0.
            dr("ID") = 0
            If LanguageID = Languages.Arabic Then
                dr("ItemsGroupName") = UiText.T("الكل")
            Else
                dr("ItemsGroupName") = "All"
            End If
            DT_Item.Rows.InsertAt(dr, 0)
            If DT_Item.Rows.Count > 0 Then
                Me.Cmb_ProductsGroup.ValueMember = "ID"
                Me.Cmb_ProductsGroup.DisplayMember = "ItemsGroupName"
                ' ValueMember and DisplayMember are set before DataSource so that SelectedValue
                ' gives ID from the start. Load runs Search after this call, so the list shown on
                ' opening comes from the text search.
                Me.Cmb_ProductsGroup.DataSource = DT_Item
            End If

        Catch ex As Exception
            Call Log_Error(Me.Text, "Fill_Users", ex)
        End Try
    End Sub
    Public Property ProductBarcode As String
    Public Property SearchAll As String = ""


    Private Sub gv_data_KeyDown(sender As Object, e As KeyEventArgs) Handles gv_data.KeyDown
        Try
            If gv_data.Rows.Count <= 0 Then Exit Sub

            ' Handled stops the grid from also moving to the next row before the current row is
            ' returned.
            If e.KeyData = Keys.Enter Then
                e.Handled = True
                FinishSelection(gv_data.CurrentRow)
                Exit Sub
            End If

            ' Space toggles check marks only in select mode. It is ignored when the current cell
            ' is the check column itself, because that cell toggles on its own.
            If e.KeyData <> Keys.Space OrElse Not Col_Select.Visible OrElse gv_data.CurrentRow Is Nothing OrElse gv_data.CurrentCell Is Nothing OrElse gv_data.CurrentCell.OwningColumn Is Col_Select Then Exit Sub

            e.Handled = True
            ' All selected rows are set to the opposite of the current row's state. For example,
            ' with 3 rows selected and the current row checked, all 3 become unchecked.
            Dim targetRows = If(gv_data.SelectedRows.Count > 1, gv_data.SelectedRows.Cast(Of DataGridViewRow)(), {gv_data.CurrentRow})
            Dim target = Not IsChecked(gv_data.CurrentRow)
            For Each row In targetRows
                row.Cells("Col_Select").Value = target
            Next
        Catch ex As Exception
            Call Log_Error(Me.Text, "gv_data_KeyDown", ex)
        End Try
    End Sub

    Private Sub gv_data_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gv_data.CellMouseDoubleClick
        Try
            If gv_data.Rows.Count <= 0 OrElse e.RowIndex <= -1 Then Exit Sub
            ' A double-click on the check column only toggles the mark. It does not return a
            ' result.
            If e.ColumnIndex = Col_Select.Index Then Exit Sub
            FinishSelection(gv_data.Rows(e.RowIndex))
        Catch ex As Exception
            Call Log_Error(Me.Text, "gv_data_CellMouseDoubleClick", ex)
        End Try
    End Sub

    Private Sub gv_data_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles gv_data.CurrentCellDirtyStateChanged
        ' Commits the checkbox edit right away, so IsChecked and FinishSelection see the new value
        ' without the user leaving the cell.
        If gv_data.IsCurrentCellDirty AndAlso gv_data.CurrentCell IsNot Nothing AndAlso gv_data.CurrentCell.OwningColumn Is Col_Select Then gv_data.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Function IsChecked(row As DataGridViewRow) As Boolean
        If row Is Nothing Then Return False
        Dim value = row.Cells("Col_Select").Value
        ' Nothing and DBNull count as unchecked.
        Return value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso CBool(value)
    End Function

    Private Sub FinishSelection(current As DataGridViewRow)
        ' EndEdit runs first so that a checkbox edit still pending is included.
        gv_data.EndEdit()
        DtSearchItems = New DataTable("SearchItem")
        DtSearchItems.Columns.Add("ProductBarcode", GetType(String))

        Dim selectedRows As New List(Of DataGridViewRow)
        ' Rows are chosen in this order of priority: checked rows in grid order, then (if several
        ' rows are selected) the selected rows sorted by index, then the current row.
        If Col_Select.Visible Then
            For Each row As DataGridViewRow In gv_data.Rows
                If IsChecked(row) Then selectedRows.Add(row)
            Next
            If selectedRows.Count = 0 AndAlso gv_data.SelectedRows.Count > 1 Then selectedRows.AddRange(gv_data.SelectedRows.Cast(Of DataGridViewRow)().OrderBy(Function(r) r.Index))
        End If
        If selectedRows.Count = 0 AndAlso current IsNot Nothing Then selectedRows.Add(current)

        For Each row In selectedRows
            Dim barcode As String = Convert.ToString(row.Cells("Col_ProductBarcode").Value)
            ' Rows with a blank barcode are skipped. If none remain, the method returns without
            ' closing and DialogResult is left unchanged.
            If barcode.Trim = "" Then Continue For
            'add rows 
            DtSearchItems.Rows.Add(barcode)
        Next
        If DtSearchItems.Rows.Count = 0 Then Exit Sub
        ' ProductBarcode holds only the first barcode. Callers that handle several barcodes must
        ' read DtSearchItems.
        ProductBarcode = DtSearchItems.Rows(0)("ProductBarcode").ToString
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cmb_ProductsGroup_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Cmb_ProductsGroup.SelectedIndexChanged
        Dim objBR = New SELNOLOR.BR_Products
        Dim objDA = New DA_POS.DA_Products
        Try
            ' Filters by group with empty search text. Val turns an empty or non-numeric
            ' SelectedValue into 0, the same ID as the "All" row.
            gv_data.DataSource = DA_POS.DA_Products.SearchProducts(String.Empty,
                             CInt(Val(Cmb_ProductsGroup.SelectedValue)), SearchType(), StoreID, True)
        Catch ex As Exception
            Call Log_Error(Me.Text, "Fill_Users", ex)
        End Try
    End Sub

    Private Sub Txt_Search_TextChanged(sender As System.Object, e As System.EventArgs) Handles Txt_Search.TextChanged
        Call ChangeLang("AR")
    End Sub
    ''' <summary>
    ''' Returns 2 only when this is not a purchase and the dialog is in select mode. Otherwise it
    ''' returns -1.
    ''' </summary>
    Private Function SearchType() As Integer
        If Not IsPurcahse AndAlso _isSelect Then
            Return 2
        End If
        Return -1
    End Function
    ''' <summary>
    ''' A text search always sends -1 as the group, so it ignores the group chosen in the combo.
    ''' </summary>
    Sub Search(SearchText)
        Dim objBR = New SELNOLOR.BR_Products
        Dim objDA = New DA_POS.DA_Products
        Try
            gv_data.DataSource = DA_POS.DA_Products.SearchProducts(Convert.ToString(SearchText),
                            -1, SearchType(), StoreID, True)

        Catch ex As Exception
            Call Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub
    Private Sub Txt_Search_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_Search.KeyPress
        ' Backspace (8) is always allowed. Other characters below code 48 are blocked except space
        ' (32) and Ctrl+A (1), so, for example, '-' (45) and '.' (46) are rejected.
        If (Asc(e.KeyChar) <> 8) Then
            If (Asc(e.KeyChar) < 48 And Asc(e.KeyChar) <> 32 And Asc(e.KeyChar) <> 1) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub Txt_Search_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Search.KeyDown
        ' The Down key moves focus into the grid so a row can be picked with the keyboard.
        If e.KeyData = Keys.Down Then
            Me.gv_data.Focus()
        End If
        If e.KeyData = Keys.Enter Then
            ' In VB an empty Text equals Nothing, so an empty box clears its autocomplete source
            ' before searching.
            If Txt_Search.Text = Nothing Then Txt_Search.AutoCompleteCustomSource = Nothing
            Call Search(Txt_Search.Text.Trim)
        End If
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Cancel tells the caller that nothing was chosen, and ProductBarcode is not set.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Public Sub MoveForm_MouseDown(sender As Object, e As MouseEventArgs) Handles Label18.MouseDown
        If e.Button = MouseButtons.Left Then
            MoveForm = True
            Me.Cursor = Cursors.NoMove2D
            MoveForm_MousePosition = e.Location
        End If
    End Sub

    Public Sub MoveForm_MouseMove(sender As Object, e As MouseEventArgs) Handles Label18.MouseMove

        If MoveForm Then
            ' Moves the form by the mouse offset from the press point. For example, a press at
            ' (10,5) followed by a move to (30,8) shifts the form by (20,3).
            Me.Location = Me.Location + (e.Location - MoveForm_MousePosition)
        End If
    End Sub

    Public Sub MoveForm_MouseUp(sender As Object, e As MouseEventArgs) Handles Label18.MouseUp
        If e.Button = MouseButtons.Left Then
            MoveForm = False
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CB_Select_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Select.CheckedChanged
        ' Every row's check value is set to match the header checkbox.
        For index = 0 To gv_data.Rows.Count - 1
            gv_data.Rows(index).Cells("Col_Select").Value = CB_Select.Checked
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' The current row is passed as the fallback, used only when no rows are checked and
            ' there is no multi-row selection.
            FinishSelection(gv_data.CurrentRow)
        Catch ex As Exception
            Call Log_Error(Me.Text, "Button1_Click", ex)
        End Try
    End Sub
End Class
