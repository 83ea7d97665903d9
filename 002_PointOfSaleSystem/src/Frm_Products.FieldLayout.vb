' Builds the product form's field layout at runtime. Captions and inputs from the designer are
' moved into table grids, given theme fonts and colors, and rearranged as the client size changes.
' BuildExtraGrid places caption/field pairs and records them in reading order in _extraCells,
' which ReflowExtra later lays out three or four pairs per row. ApplyFit drives that reflow along
' with the strip height, media sizing, scale-box move and tree collapse, and skips most of the
' work when the narrow state has not changed since the previous call. Editor sections embed child
' forms when they expand, keyed by the trimmed barcode, and their availability follows trigger
' buttons through delegates kept in _availability.
Imports DA_POS

Partial Public Class Frm_Products
    Inherits Frm_Design

#Region " Modern theme — shared helpers for the slimmed component form and sections "

    ''' <summary>
    ''' Undocks the check box so it sizes to its own text instead of filling its parent, then
    ''' applies the primary text color and a 9.75-point font.
    ''' </summary>
    Private Shared Sub StyleStripCheck(chk As CheckBox)
        chk.Dock = DockStyle.None
        chk.AutoSize = True
        chk.BackColor = Color.Transparent
        chk.ForeColor = ModernTheme.TextPrimary
        chk.Font = ModernTheme.GetFont(9.75!, FontStyle.Regular)
    End Sub

#End Region

#Region " Modern theme slim — field block grid and shared control styling "

#Region " Field grid "

    Private Function BuildExtraGrid() As TableLayoutPanel
        ' The 8 and 5 match the styles added below: four caption/field pairs across (eight
        ' columns), then four 38-pixel rows plus one filler row.
        Dim g As TableLayoutPanel = NewTable(8, 5)
        'Captions sit in narrow AutoSize columns; only the field column flexes.
        For p As Integer = 0 To 3
            g.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            ' Each field column takes 25 percent, so the four field columns share whatever width
            ' the auto-sized captions leave.
            g.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.0F))
        Next
        For r As Integer = 0 To 3
            g.RowStyles.Add(New RowStyle(SizeType.Absolute, 38.0F))
        Next
        ' The final percent row absorbs leftover height, which keeps the fixed rows packed at the
        ' top.
        g.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        ' The counter is passed ByRef to every PlacePair call, so tab order follows placement
        ' order with each caption before its field: the supplier caption gets 0, its combo 1, the
        ' tax caption 2, and so on.
        Dim i As Integer = 0
        PlacePair(g, 0, 0, Label15, Cmb_Supplier, i)
        PlacePair(g, 1, 0, Label12, Cmb_Tax, i)
        PlacePair(g, 2, 0, Label24, Cmb_ProductType, i)
        PlacePair(g, 3, 0, Label13, Dtp_EndDate, i)
        ' The quantity cell is a nested grid holding txt_Qty, a 30-pixel Btn_AddQty and a 90-pixel
        ' txt_AddQty. AsField leaves that nested panel unstyled.
        PlacePair(g, 0, 1, Label6, WithSideButton(txt_Qty, Btn_AddQty, 30, txt_AddQty, 90), i)
        PlacePair(g, 1, 1, Label3, Txt_Price2, i)
        PlacePair(g, 2, 1, Label4, Txt_Price3, i)
        PlacePair(g, 3, 1, Label25, Cmb_TaxMode, i)
        PlacePair(g, 0, 2, Label5, Txt_FirstCost, i)
        PlacePair(g, 1, 2, Label10, Txt_FinalCost, i)
        PlacePair(g, 2, 2, Label7, Txt_LimitsDemand, i)
        PlacePair(g, 3, 2, Label8, Txt_WarnPeriods, i)
        'Price-level fields are hidden when the price-level feature is off.
        If Not AppPermissions.CanUsePriceLevels Then
            ' Hiding happens after placement, so these controls keep their grid cells but are
            ' invisible. The collection loop below leaves them out of _extraCells, so the reflow
            ' gives them no slot.
            For Each hide As Control In New Control() {Label3, Txt_Price2, Label4, Txt_Price3}
                If hide IsNot Nothing Then hide.Visible = False
            Next
        End If
        PlacePair(g, 0, 3, Label22, Txt_StartBalance, i)
        PlacePair(g, 1, 3, Label23, Txt_Discount, i)
        ' This pair uses a check box as its caption, which StyleCaption styles differently from
        ' labels. The last row holds only three pairs, so its fourth slot is empty and the loop
        ' below skips it.
        PlacePair(g, 2, 3, CB_OpAlternateName, Txt_AlternatName, i)
        'Each caption of pair k sits in column 2k and its field in 2k+1.
        'Collect those cells row by row, skipping the hidden price-level pairs.
        For r As Integer = 0 To 3
            For p As Integer = 0 To 3
                ' Cells are read row by row, so _extraCells holds the pairs in reading order, and
                ' ReflowExtra relies on that order. With price levels on there are 15 entries, and
                ' with them off there are 13.
                Dim cap As Control = g.GetControlFromPosition(p * 2, r)
                ' A missing caption skips the whole pair, including a field that sits beside it.
                If cap Is Nothing Then Continue For
                If Not AppPermissions.CanUsePriceLevels AndAlso
                   (cap Is Label3 OrElse cap Is Label4) Then Continue For
                ' The field lookup may return Nothing. ReflowExtra checks Item2 before moving it.
                _extraCells.Add(Tuple.Create(cap, g.GetControlFromPosition(p * 2 + 1, r)))
            Next
        Next
        Return g
    End Function

    ''' <summary>
    ''' Puts the caption in column 2×pairIndex and the field in the next column of the same row.
    ''' Each control that is placed takes the next tab index. A Nothing caption leaves its cell
    ''' empty, and a Nothing field ends the call after the caption.
    ''' </summary>
    Private Sub PlacePair(grid As TableLayoutPanel, pairIndex As Integer,
                          row As Integer, caption As Control, field As Control,
                          ByRef tabIndex As Integer)
        If caption IsNot Nothing Then
            StyleCaption(caption)
            grid.Controls.Add(caption, pairIndex * 2, row)
            caption.TabIndex = tabIndex
            tabIndex += 1
        End If
        If field Is Nothing Then Exit Sub
        Dim f As Control = AsField(field)
        grid.Controls.Add(f, pairIndex * 2 + 1, row)
        f.TabIndex = tabIndex
        tabIndex += 1
    End Sub

    'Appends a required marker ("*") to each caption that does not have one yet.
    Private Shared Sub MarkRequired(ParamArray captions() As Control)
        For Each caption As Control In captions
            If caption Is Nothing Then Continue For
            ' Trailing spaces are trimmed first, so "Price " becomes "Price *". A caption already
            ' ending in "*" is left untouched, so repeated calls add only one marker. A Nothing
            ' text becomes " *".
            Dim text As String = (If(caption.Text, String.Empty)).TrimEnd()
            If Not text.EndsWith("*") Then caption.Text = text & " *"
        Next
    End Sub

    'Composite fields (nested grids) are kept as they are; plain fields get the
    'field style.
    Private Function AsField(field As Control) As Control
        If TypeOf field Is TableLayoutPanel Then Return field
        StyleField(field)
        Return field
    End Function

#End Region

#Region " Shared control styling "

    ''' <summary>
    ''' Every caption is undocked, anchored left and right, and set to 10 points. Labels then get a
    ''' measured size, and check boxes auto-size. Any other control type receives only these shared
    ''' settings.
    ''' </summary>
    Private Sub StyleCaption(caption As Control)
        caption.Dock = DockStyle.None
        caption.Margin = New Padding(12, 0, 6, 0)
        caption.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        caption.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        Dim lbl As Label = TryCast(caption, Label)
        If lbl IsNot Nothing Then
            lbl.AutoSize = False
            lbl.ForeColor = ModernTheme.TextSecondary
            lbl.BackColor = Color.Transparent
            lbl.TextAlign = ContentAlignment.MiddleLeft
            'Shed the designer's fixed width so the cell's AutoSize column
            'sizes every caption to the widest one — no truncation in the grid,
            'measured on the text shown in the current language (translated later).
            lbl.Size = New Size(TextRenderer.MeasureText(UiText.T(lbl.Text), lbl.Font).Width + 6, 22)
            Exit Sub
        End If
        Dim chk As CheckBox = TryCast(caption, CheckBox)
        If chk IsNot Nothing Then
            chk.AutoSize = True
            ' An anchor of None centers the check box in its cell, whereas labels stretch across
            ' theirs.
            chk.Anchor = AnchorStyles.None
            chk.BackColor = Color.Transparent
            chk.ForeColor = ModernTheme.TextPrimary
            chk.Margin = New Padding(10, 0, 4, 0)
        End If
    End Sub

    ''' <summary>
    ''' Every field gets a 4-pixel margin and stretches horizontally through its left/right anchor.
    ''' Combo boxes and text boxes then get their own colors. A text box's read-only color is chosen
    ''' only when this method runs, so a later ReadOnly change does not update it.
    ''' </summary>
    Private Sub StyleField(field As Control)
        field.Dock = DockStyle.None
        field.Margin = New Padding(4, 4, 4, 4)
        field.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        field.Font = ModernTheme.GetFont(10.5F, FontStyle.Regular)
        Dim combo As ComboBox = TryCast(field, ComboBox)
        If combo IsNot Nothing Then
            combo.FlatStyle = FlatStyle.Standard
            ' Only the always-open Simple style is replaced, and it becomes DropDownList. DropDown
            ' and DropDownList combos keep their style, so editable combos stay editable.
            combo.DropDownStyle = If(combo.DropDownStyle = ComboBoxStyle.Simple,
                                     ComboBoxStyle.DropDownList, combo.DropDownStyle)
            combo.BackColor = ModernTheme.Surface
            combo.ForeColor = ModernTheme.TextPrimary
        End If
        Dim txt As TextBox = TryCast(field, TextBox)
        If txt IsNot Nothing Then
            txt.BorderStyle = BorderStyle.FixedSingle
            txt.BackColor = If(txt.ReadOnly, ModernTheme.SurfaceAlt, ModernTheme.Surface)
        End If
    End Sub

    'Pairs a field with a side button and an optional second field on one row
    'of a small grid.
    Private Function WithSideButton(field As Control, first As Control, firstWidth As Integer,
                                    Optional second As Control = Nothing,
                                    Optional secondWidth As Integer = 0) As Control
        ' The field column takes the remaining width, and the button column is fixed at firstWidth
        ' plus 8. The optional third column auto-sizes to the second field. For the quantity row
        ' that gives a 38-pixel button column and a column about 94 pixels wide (90 plus a 4-pixel
        ' right margin).
        Dim rig As TableLayoutPanel = NewTable(If(second Is Nothing, 2, 3), 1)
        rig.Dock = DockStyle.Fill
        rig.Margin = New Padding(0)
        rig.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        rig.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, firstWidth + 8))
        If second IsNot Nothing Then rig.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        rig.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        Dim f As Control = AsField(field)
        ' These tab indexes of 0, 1 and 2 order the controls only inside the nested grid.
        ' PlacePair gives the nested grid itself its place in the outer order.
        rig.Controls.Add(f, 0, 0) : f.TabIndex = 0
        StyleSideButton(first, firstWidth)
        rig.Controls.Add(first, 1, 0) : first.TabIndex = 1
        If second IsNot Nothing Then
            Dim v As Control = AsField(second)
            ' This overrides the all-round margin from StyleField so the second field sits against
            ' the button. Its width is set after styling.
            v.Margin = New Padding(0, 4, 4, 4)
            v.Width = secondWidth
            rig.Controls.Add(v, 2, 0) : v.TabIndex = 2
        End If
        Return rig
    End Function

    'Accent side button sized to its slot so the row keeps one height.
    Private Sub StyleSideButton(ctl As Control, width As Integer)
        ctl.Dock = DockStyle.None
        ctl.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        ctl.Margin = New Padding(0, 4, 4, 4)
        ' A height of 28 plus the 4-pixel top and bottom margins makes 36, which fits the 38-pixel
        ' grid rows. A control that is not a Button receives only these shared settings.
        ctl.Height = 28
        ctl.Font = ModernTheme.GetFont(9.0F, FontStyle.Regular)
        Dim btn As Button = TryCast(ctl, Button)
        If btn Is Nothing Then Exit Sub
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.BackColor = ModernTheme.Accent
        btn.ForeColor = Color.White
        btn.FlatAppearance.BorderSize = 0
        btn.FlatAppearance.MouseOverBackColor = ModernTheme.AccentHover
        btn.FlatAppearance.MouseDownBackColor = ModernTheme.AccentPressed
        btn.TextAlign = ContentAlignment.MiddleCenter
        btn.Cursor = Cursors.Hand
    End Sub

#End Region

#Region " Media pane "

    ''' <summary>
    ''' Creates a left-docked pane 152 pixels wide with 12 pixels of right padding, and moves
    ''' Panel15 (the image frame) and ProgressBar2 into it. SizeMedia later re-docks Panel15 to the
    ''' top and resizes both the frame and the pane.
    ''' </summary>
    Private Sub BuildMediaPane()
        _mediaPane = New Panel()
        _mediaPane.Dock = DockStyle.Left
        _mediaPane.Width = 152
        _mediaPane.Padding = New Padding(0, 0, 12, 0)
        _mediaPane.BackColor = Color.Transparent
        If Panel15 IsNot Nothing Then
            Panel15.Dock = DockStyle.Fill
            Panel15.BackColor = ModernTheme.SurfaceAlt
            Panel15.BorderStyle = BorderStyle.FixedSingle
            _mediaPane.Controls.Add(Panel15)
            If Pic_Items IsNot Nothing Then
                Pic_Items.Dock = DockStyle.Fill
                Pic_Items.SizeMode = PictureBoxSizeMode.Zoom
                Pic_Items.BackColor = ModernTheme.SurfaceAlt
                _tips.SetToolTip(Pic_Items, UiText.T("انقر لاختيار صورة الصنف"))
            End If
            'A small flat clear button over the image's top-left corner.
            If Btn_ClearImage IsNot Nothing Then
                Btn_ClearImage.Dock = DockStyle.None
                Btn_ClearImage.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                Btn_ClearImage.Size = New Size(22, 22)
                Btn_ClearImage.Location = New Point(3, 3)
                Btn_ClearImage.FlatStyle = FlatStyle.Flat
                Btn_ClearImage.FlatAppearance.BorderSize = 0
                Btn_ClearImage.Cursor = Cursors.Hand
                ' BringToFront raises the clear button above the zoomed picture so it stays
                ' clickable over the image.
                Btn_ClearImage.BringToFront()
                Btn_ClearImage.TabStop = False
            End If
        End If
        If ProgressBar2 IsNot Nothing Then
            ' The progress bar becomes a thin 6-pixel strip along the pane's bottom edge.
            ProgressBar2.Dock = DockStyle.Bottom
            ProgressBar2.Height = 6
            _mediaPane.Controls.Add(ProgressBar2)
        End If
    End Sub

#End Region

#Region " Store stock grid "

    'The per-store grid fills the Stores section, which shows a count of the
    'grid's rows.
    Private Sub BuildStoreContent()
        ' Skins the per-store grid, hides Button4 and puts the grid into the Stores section. The
        ' count refresh is attached to row additions, row removals and data binding, and it also
        ' runs once immediately so the count is right before any event fires.
        If gv_MultiStore Is Nothing Then Exit Sub
        ModernSkin.SkinGrid(gv_MultiStore)
        gv_MultiStore.RowTemplate.Height = 30
        gv_MultiStore.ColumnHeadersHeight = 36
        gv_MultiStore.ScrollBars = ScrollBars.Both
        If Button4 IsNot Nothing Then Button4.Visible = False
        _secStores.SetContent(gv_MultiStore)
        StyleDeleteColumn(gv_MultiStore, Col_Delete,
                          UiText.T("حذف من هذا المستودع"))
        Dim refresh As Action = Sub()
                                    _secStores.Count = CountRows(gv_MultiStore)
                                End Sub
        AddHandler gv_MultiStore.RowsAdded, Sub(s, e) refresh()
        AddHandler gv_MultiStore.RowsRemoved, Sub(s, e) refresh()
        AddHandler gv_MultiStore.DataBindingComplete, Sub(s, e) refresh()
        refresh()
    End Sub

    ''' <summary>
    ''' The placeholder new row is not counted. For example, three data rows shown with the add-row
    ''' line count as 3, not 4.
    ''' </summary>
    Private Shared Function CountRows(grid As DataGridView) As Integer
        Dim n As Integer = 0
        For Each row As DataGridViewRow In grid.Rows
            If Not row.IsNewRow Then n += 1
        Next
        Return n
    End Function

#End Region

#Region " Manual quantity lock "

    'When manual quantity editing is locked, the quantity entry fields become
    'read-only and the add-quantity button is disabled.
    Private Sub ApplyManualQtyLock()
        Try
            ' When the setting is off, nothing changes. Nothing in this method removes the lock,
            ' so a form that was locked stays locked.
            If Not DA_MultiStore.ManualQtyLocked() Then Exit Sub
            Dim msg As String = UiText.T("الكمية تتغيّر بالحركات فقط (منع تعديل الكميات يدوياً في الإعدادات)")
            ' Read-only fields with TabStop off are skipped when tabbing, and each one gets a
            ' tooltip with the reason. The matching grid columns and the add button are locked
            ' below.
            For Each qty As TextBox In {txt_Qty, txt_AddQty, Txt_StartBalance}
                If qty Is Nothing Then Continue For
                qty.ReadOnly = True
                qty.TabStop = False
                _tips.SetToolTip(qty, msg)
            Next
            If Btn_AddQty IsNot Nothing Then Btn_AddQty.Enabled = False
            If Col_AddQty IsNot Nothing Then Col_AddQty.ReadOnly = True
            If Col_Quantity IsNot Nothing Then Col_Quantity.ReadOnly = True
        Catch ex As Exception
            ' Any failure is logged under the form and method names, and the form carries on
            ' without rethrowing.
            Log_Error(Me.Name, "ApplyManualQtyLock", ex)
        End Try
    End Sub

#End Region

#End Region

#Region " Adaptive fit "

    ''' <summary>
    ''' Exits if the strip has not been built or the width is zero. The tree and accordion checks
    ''' run on every call because they use their own thresholds. Everything after them runs only
    ''' when the narrow state flips; _fitNarrow starts empty, so the first call always lays out.
    ''' </summary>
    Private Sub ApplyFit()
        If _strip Is Nothing OrElse _stripGrid Is Nothing OrElse ClientSize.Width <= 0 Then Exit Sub
        Dim narrow As Boolean = ClientSize.Width < NarrowWidth
        ApplyCompactTree()
        If _accordion IsNot Nothing Then _accordion.Compact = ClientSize.Height < CompactHeight
        If _fitNarrow.HasValue AndAlso _fitNarrow.Value = narrow Then Exit Sub
        _fitNarrow = narrow
        Dim host As SplitterPanel = SplitContainer1.Panel2
        Try
            _strip.SuspendLayout()
            If _barPane IsNot Nothing Then _barPane.Visible = Not narrow
            ' The strip uses four rows of StripRow in narrow mode and three when wide, plus the
            ' vertical padding and 2 pixels. SizeMedia subtracts the same padding and 2 pixels, so
            ' it must run after this height is set.
            _strip.Height = If(narrow, 4, 3) * StripRow + _strip.Padding.Vertical + 2
            SizeMedia(narrow)
            _stripGrid.BringToFront()
        Finally
            _strip.ResumeLayout(True)
        End Try
        MoveScaleBox(narrow)
        ' Narrow mode puts three caption/field pairs per row, and wide mode puts four. The barcode
        ' preview is always kept beside its settings here.
        ReflowExtra(If(narrow, 3, 4))
        ReflowBarcode(False)
        host.AutoScroll = False
        host.AutoScrollMinSize = Size.Empty
        Try
            If narrow Then
                SplitContainer1.Panel1MinSize = 150
                ' An InvalidOperationException from these splitter settings is ignored, leaving
                ' the previous split in place.
                SplitContainer1.SplitterDistance = If(ClientSize.Width < CompactWidth, NarrowTreeWidth, 240)
            End If
        Catch ex As InvalidOperationException
        End Try
    End Sub

    'Below the compact width the items tree collapses behind a toggle button.
    Private Sub ApplyCompactTree()
        ' Creates the toggle button on the first call and inserts it second in the tool flow.
        ' After that, the method acts only when the compact state changes; _compact starts empty,
        ' so the first call always applies.
        Dim compact As Boolean = ClientSize.Width < CompactWidth
        If _treeToggle Is Nothing Then
            _treeToggle = New Button() With {
                .Name = "btn_ToggleItemsTree",
                .Text = UiText.T("الأصناف"),
                .AutoSize = False,
                .Size = New Size(104, 36),
                .Margin = New Padding(2, 2, 10, 0),
                .TextImageRelation = TextImageRelation.ImageBeforeText,
                .Font = ModernTheme.GetFont(10.0F, FontStyle.Bold)}
            MakeSecondary(_treeToggle)
            _treeToggle.Image = LineIcons.Get_(LineIcons.Kind.Details, 18, ModernTheme.TextPrimary)
            ButtonIcons.Keep(_treeToggle)
            _tips.SetToolTip(_treeToggle, UiText.T("إظهار قائمة الأصناف للبحث والاختيار  (Ctrl+L)"))
            AddHandler _treeToggle.Click, AddressOf ToggleTree
            AddHandler TV_Data.AfterSelect, Sub(s As Object, e As TreeViewEventArgs)
                                                ' Closes the tree after the user picks a child node.
                                                ' A Level above 0 excludes root nodes, and an Action
                                                ' other than Unknown excludes selections made by
                                                ' code.
                                                If _treeToggle.Visible AndAlso e.Node IsNot Nothing AndAlso
                                                   e.Node.Level > 0 AndAlso e.Action <> TreeViewAction.Unknown Then
                                                    SetTreeOpen(False)
                                                End If
                                            End Sub
            _toolFlow.Controls.Add(_treeToggle)
            _toolFlow.Controls.SetChildIndex(_treeToggle, 1)
        End If
        If _compact.HasValue AndAlso _compact.Value = compact Then Exit Sub
        _compact = compact
        _treeToggle.Visible = compact
        If compact Then
            SetTreeOpen(False)
        Else
            ' Leaving compact mode hides the toggle, shows the tree panel again and resets the
            ' open flag.
            _treeOpen = False
            SplitContainer1.Panel1Collapsed = False
        End If
    End Sub

    ''' <summary>
    ''' An open tree shows its panel, tints the toggle and focuses the fast search box. A closed
    ''' tree collapses the panel and moves focus to the group combo if it can take focus.
    ''' </summary>
    Private Sub SetTreeOpen(open As Boolean)
        _treeOpen = open
        SplitContainer1.Panel1Collapsed = Not open
        If _treeToggle IsNot Nothing Then _treeToggle.BackColor = If(open, ModernTheme.AccentSoft, ModernTheme.Surface)
        If open Then
            Txt_FastSearch.Focus()
        ElseIf Cmb_ProductsGroup IsNot Nothing AndAlso Cmb_ProductsGroup.CanFocus Then
            Cmb_ProductsGroup.Focus()
        End If
    End Sub

    'In narrow mode the scale box joins the check boxes on an extra strip row.
    Private Sub MoveScaleBox(narrow As Boolean)
        ' Adding a control to another container moves it out of its old one. In narrow mode the
        ' scale controls join the check flow, and a fourth 44-pixel row spanning four columns is
        ' added only if it is missing. Wide mode puts each control back and removes that row, so
        ' repeated calls never stack rows.
        If _barcodeCell Is Nothing OrElse _checksFlow Is Nothing OrElse CB_IsScale Is Nothing Then Exit Sub
        _stripGrid.SuspendLayout()
        If narrow Then
            _checksFlow.Controls.Add(CB_IsScale)
            If Cmb_ScaleKey IsNot Nothing Then _checksFlow.Controls.Add(Cmb_ScaleKey)
            If _stripGrid.RowStyles.Count < 4 Then _stripGrid.RowStyles.Add(New RowStyle(SizeType.Absolute, 44.0F))
            _stripGrid.RowCount = 4
            _stripGrid.Controls.Add(_checksFlow, 0, 3)
            _stripGrid.SetColumnSpan(_checksFlow, 4)
            _checksFlow.Anchor = AnchorStyles.Right
            ' A tab index of Count plus 10 puts the check flow after every other control in the
            ' strip grid.
            _checksFlow.TabIndex = _stripGrid.Controls.Count + 10
            CB_IsActive.TabIndex = 0
            CB_IsScale.TabIndex = 1
            If Cmb_ScaleKey IsNot Nothing Then Cmb_ScaleKey.TabIndex = 2
        Else
            _barcodeCell.Controls.Add(CB_IsScale, 2, 0)
            If Cmb_ScaleKey IsNot Nothing Then _barcodeCell.Controls.Add(Cmb_ScaleKey, 3, 0)
            _thirdRow.Controls.Add(_checksFlow, 6, 0)
            _checksFlow.TabIndex = 6
            CB_IsScale.TabIndex = 2
            If Cmb_ScaleKey IsNot Nothing Then Cmb_ScaleKey.TabIndex = 3
            _checksFlow.Anchor = AnchorStyles.None
            _stripGrid.RowCount = 3
            If _stripGrid.RowStyles.Count > 3 Then _stripGrid.RowStyles.RemoveAt(3)
        End If
        _stripGrid.ResumeLayout(True)
    End Sub

    'The QR frame and the image box follow the strip's inner height.
    Private Sub SizeMedia(narrow As Boolean)
        ' Inner height is rows × StripRow, the inverse of ApplyFit's height formula. Side is inner
        ' − 34, held between 90 and 120. For example, 140 gives 106, 200 is capped at 120, and 100
        ' is raised to 90.
        Dim inner As Integer = _strip.Height - _strip.Padding.Vertical - 2
        Dim side As Integer = Math.Max(90, Math.Min(120, inner - 34))
        If _qrFrame IsNot Nothing Then _qrFrame.Height = side
        If _qrColumn IsNot Nothing Then _qrColumn.Width = side
        ' Below the 120-pixel maximum, the shorter "QR" label is used so it fits the narrower
        ' column.
        _printQr.Text = If(side < 120, "QR", UiText.T("طباعة QR"))
        ' When wide, the codes pane also reserves NarrowTreeWidth beside the media column.
        _codesPane.Width = If(narrow, side + 12, side + 12 + NarrowTreeWidth)
        _mediaPane.Width = side + 12
        If Panel15 IsNot Nothing Then
            Panel15.Dock = DockStyle.Top
            Panel15.Height = side
        End If
    End Sub

    'Lays the collected caption/field pairs out in the given number of pairs
    'per row.
    Private Sub ReflowExtra(pairs As Integer)
        ' Rows are the ceiling of cells divided by pairs; VB's "/" divides as floating point, so
        ' the ceiling works. For example, 15 cells make 4 rows at four pairs and 5 rows at three.
        ' Pairs must be positive, and only 3 and 4 are passed.
        If _extraGrid Is Nothing Then Exit Sub
        _extraGrid.SuspendLayout()
        Try
            Dim rows As Integer = CInt(Math.Ceiling(_extraCells.Count / pairs))
            _extraGrid.RowStyles.Clear()
            _extraGrid.RowCount = rows + 1
            For r As Integer = 0 To rows - 1
                _extraGrid.RowStyles.Add(New RowStyle(SizeType.Absolute, 38.0F))
            Next
            _extraGrid.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
            For p As Integer = 0 To 3
                ' Index p×2+1 is a field column created in BuildExtraGrid, so this code depends on
                ' those eight column styles. Unused pairs get zero width, and their empty
                ' auto-size caption columns collapse too.
                Dim col As ColumnStyle = _extraGrid.ColumnStyles(p * 2 + 1)
                col.SizeType = If(p < pairs, SizeType.Percent, SizeType.Absolute)
                col.Width = If(p < pairs, 100.0F / pairs, 0.0F)
            Next
            For i As Integer = 0 To _extraCells.Count - 1
                ' Cell i goes to column (i mod pairs)×2 on row i \ pairs. For example, i = 7 with
                ' three pairs lands in column 2 of the third row, and its field goes one column to
                ' the right.
                Dim pos As New TableLayoutPanelCellPosition((i Mod pairs) * 2, i \ pairs)
                _extraGrid.SetCellPosition(_extraCells(i).Item1, pos)
                If _extraCells(i).Item2 IsNot Nothing Then
                    _extraGrid.SetCellPosition(_extraCells(i).Item2, New TableLayoutPanelCellPosition(pos.Column + 1, pos.Row))
                End If
            Next
            _secExtra.ContentHeight = rows * ExtraRow + 2
        Finally
            _extraGrid.ResumeLayout(True)
        End Try
    End Sub

    'Narrow: the barcode preview moves below the settings; wide: beside them.
    Private Sub ReflowBarcode(narrow As Boolean)
        ' Stacked mode puts the preview in a second 186-pixel row and zeroes column 1.
        ' Side-by-side mode uses a single row with the preview in a 330-pixel column 1. The
        ' section's content height grows by 186 only in stacked mode.
        If _tab2Root Is Nothing OrElse _tab2Preview Is Nothing Then Exit Sub
        _tab2Root.SuspendLayout()
        Try
            _tab2Root.RowStyles.Clear()
            If narrow Then
                _tab2Root.RowCount = 2
                _tab2Root.RowStyles.Add(New RowStyle(SizeType.Absolute, BarcodeContentHeight))
                _tab2Root.RowStyles.Add(New RowStyle(SizeType.Absolute, 186.0F))
                _tab2Root.ColumnStyles(1).Width = 0.0F
                _tab2Root.SetCellPosition(_tab2Preview, New TableLayoutPanelCellPosition(0, 1))
            Else
                _tab2Root.RowCount = 1
                _tab2Root.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
                _tab2Root.ColumnStyles(1).Width = 330.0F
                _tab2Root.SetCellPosition(_tab2Preview, New TableLayoutPanelCellPosition(1, 0))
            End If
            If _secBarcode IsNot Nothing Then _secBarcode.ContentHeight = BarcodeContentHeight + If(narrow, 186, 0)
        Finally
            _tab2Root.ResumeLayout(True)
        End Try
    End Sub

#End Region

#Region " Editor sections "

    'A section is available only where its trigger button is allowed and usable.
    Private Sub BindToTrigger(section As CollapsibleSection, trigger As Button,
                              emptyText As String, available As Action(Of Boolean))
        ' The section is offered only if the trigger button's name is permitted on this form. The
        ' sync delegate reports usability to the caller's callback. It is kept for
        ' SyncAvailability, rerun whenever the trigger's Enabled changes, and run once
        ' immediately.
        If trigger Is Nothing Then Exit Sub
        _accordion.SetAvailable(section, AppPermissions.IsControlAllowed(trigger.Name, Me))
        section.EmptyText = emptyText
        Dim sync As Action = Sub() available(IsUsable(trigger))
        _availability.Add(sync)
        AddHandler trigger.EnabledChanged, Sub(s, e) sync()
        sync.Invoke()
    End Sub

    Private Function IsUsable(trigger As Button) As Boolean
        ' Usable when the trigger is enabled, or when the record is new (ID −1) and already has a
        ' non-blank barcode. A disabled trigger on a new record with a barcode of only spaces is
        ' not usable.
        Return trigger.Enabled OrElse (ID = -1 AndAlso Txt_ProductBarcode.Text.Trim().Length > 0)
    End Function

    ''' <summary>
    ''' Re-evaluates every section. This is needed for changes such as a new barcode or ID that do
    ''' not raise EnabledChanged.
    ''' </summary>
    Private Sub SyncAvailability()
        For Each sync As Action In _availability
            sync.Invoke()
        Next
    End Sub

    Private Sub AddEditorSection(key As String, title As String, icon As LineIcons.Kind,
                                 trigger As Button, factory As Func(Of Form),
                                 accept As Action(Of Form))
        ' Records the trigger, factory and callback against the section so HostEditor can find
        ' them. Content is cleared when the trigger becomes unusable, and the editor is built each
        ' time the section expands.
        If trigger Is Nothing Then Exit Sub
        Dim section As CollapsibleSection = NewSection(key, title, icon)
        _editors(section) = New EditorSpec() With {.Trigger = trigger, .Factory = factory, .Accept = accept}
        BindToTrigger(section, trigger, UiText.T("اختر صنفاً لعرض ") & title,
                      Sub(usable)
                          If Not usable Then section.ClearContent()
                      End Sub)
        AddHandler section.Expanding, Sub(s, e) HostEditor(section)
    End Sub

    'Embeds the section's editor form for the current product; an editor that
    'is already shown for the same product is kept.
    Private Sub HostEditor(s As CollapsibleSection)
        Dim spec As EditorSpec = _editors(s)
        If Not IsUsable(spec.Trigger) Then
            s.ClearContent()
        Else
            Dim key As String = Txt_ProductBarcode.Text.Trim()
            Dim current As Form = TryCast(s.Content, Form)
            ' An existing editor is kept only if it is a live form shown for the same trimmed
            ' barcode. Any other barcode builds a fresh editor.
            If current IsNot Nothing AndAlso Not current.IsDisposed AndAlso s.ContentKey = key Then Exit Sub
            Try
                Dim editor As Form = spec.Factory()
                ' TopLevel must be False before a form can be placed inside another control.
                ' Removing the border and minimum size lets the form shrink to fit the section.
                editor.TopLevel = False
                editor.FormBorderStyle = FormBorderStyle.None
                editor.WindowState = FormWindowState.Normal
                editor.MinimumSize = Size.Empty
                ScreenStyle.MarkEmbedded(editor)
                EmbedEditor(editor)
                s.SetContent(editor)
                s.ContentKey = key
                ' Clears the section only if this editor is still its content, so an older editor
                ' closing after replacement leaves the newer one in place.
                AddHandler editor.FormClosed, Sub(o, ev)
                                                  If s.Content Is editor Then s.ClearContent()
                                              End Sub
                editor.Show()
                TrackEditor(s, editor)
                ' When LiveGrid returns a grid, its row and binding events keep the section's
                ' count current, and ShowCount runs once right away. Any failure while building is
                ' logged and leaves the section empty.
                Dim grid As DataGridView = LiveGrid(s)
                If grid IsNot Nothing Then
                    AddHandler grid.RowsAdded, Sub(o, ev) ShowCount(s)
                    AddHandler grid.RowsRemoved, Sub(o, ev) ShowCount(s)
                    AddHandler grid.DataBindingComplete, Sub(o, ev) ShowCount(s)
                End If
                ShowCount(s)
            Catch ex As Exception
                Log_Error(Me.Name, "HostEditor", ex)
                s.ClearContent()
            End Try
        End If
    End Sub

#End Region

End Class
