Partial Public Class Frm_Purchase
    Inherits Frm_Design

#Region "Modern screen skin"
    ' Same touch look as New Sales, with the order fields in a tidy 2-column grid
    ' instead of free-floating controls.

    ' Same session left/right split as the rest of the app (Sales, Returns,
    ' Movement, Products) so dragging it here also sets that width there.
    ' _groupsSplitter is the draggable divider between the category tiles and
    ' the item tiles, same as Sales and Returns.

    ''' <summary>The width the items area should have, taken from its own left/right
    ''' split so it is exactly the same as in New Sales.</summary>
    Private Sub ApplyItemsWidthLikeSales()
        Try
            ' A zero or negative client width, as when the form is minimized, would give
            ' meaningless fractions, so nothing is changed.
            If GB_Items Is Nothing OrElse Pnl_Items Is Nothing OrElse Me.ClientSize.Width <= 0 Then Exit Sub
            Dim total As Integer = ItemsPaneTotal()
            Dim desired As Integer
            ' A saved fraction from the shared key wins over the default split. Dragging the
            ' divider in any screen using that key sets the width here.
            Dim saved As Double? = TouchSplit.SavedFraction(SaleSplitKey)
            If saved.HasValue Then
                desired = CInt(total * saved.Value)
            Else
                ' Items get 45% of the total, kept between 440 and 620. For total = 1200 that is
                ' 540, so desired becomes 660 unless SaleButtons.ItemsAreaFor(4) is larger.
                Dim wantItems As Integer = CInt(Math.Max(440, Math.Min(620, total * 0.45)))
                desired = Math.Max(SaleButtons.ItemsAreaFor(4), total - wantItems)
            End If
            ' Worked example: with total = 1200 the range is 260..820, so a saved fraction of 0.8
            ' (960) is cut to 820. Below a total of 640 the upper bound drops under 260, and
            ' Math.Max makes the result 260.
            desired = Math.Max(260, Math.Min(desired, total - 380))
            ' The group box is wider than its inner tile panel by its border and padding. Adding
            ' that difference makes the tile panel itself, not the box, end up at the desired
            ' width.
            Dim panelChrome As Integer = Math.Max(0, GB_Items.Width - Pnl_Items.Width)
            Dim target As Integer = desired + panelChrome
            ' A difference of 2 px or less is ignored, so repeated calls from resizing don't keep
            ' setting the width. Targets of 240 or less are never applied.
            If target > 240 AndAlso Math.Abs(GB_Items.Width - target) > 2 Then GB_Items.Width = target
        Catch ex As Exception
            Log_Error(Me.Name, "ApplyItemsWidthLikeSales", ex)
        End Try
    End Sub

    ' Mirror New Sales: clean up the items area, put the category strip on top with
    ' a drag divider between it and the item tiles, line every page up the same way,
    ' and pull the unused bottom slot into the order grid.
    Private Sub RelayoutLikeSales()
        Try
            If GB_Items IsNot Nothing Then
                GB_Items.Dock = DockStyle.Right
                If GB_Items.Width < 400 Then GB_Items.Width = 480
                ApplyItemsWidthLikeSales()
                AddHandler MyBase.Resize, AddressOf KeepSplitBound

                If _itemsSplitter Is Nothing Then
                    _itemsSplitter = New Splitter With {.Dock = DockStyle.Right, .Width = 12,
                                                        .MinSize = 240, .MinExtra = 360,
                                                        .BackColor = ModernTheme.Border, .Cursor = Cursors.SizeWE}
                    Me.Controls.Add(_itemsSplitter)
                    TouchSplit.AttachAll(Me)
                    TouchScroll.AttachAll(Me)
                End If
                ' Docking runs from the highest child index down. Giving the splitter GB_Items'
                ' index pushes GB_Items one slot higher, so it docks first at the right edge and
                ' the splitter docks directly to its left. A Splitter resizes the control docked
                ' just before it.
                Me.Controls.SetChildIndex(_itemsSplitter, Me.Controls.GetChildIndex(GB_Items))
            End If

            ' The item tiles take all the space left after the category strip.
            If Pnl_Items IsNot Nothing Then
                Pnl_Items.Dock = DockStyle.Fill
                Pnl_Items.BorderStyle = BorderStyle.None
            End If
            ' Same category strip as New Sales and Returns: smooth scroll, pressed
            ' tiles sinking away, top-left placement.
            If Pnl_GroupItems IsNot Nothing Then
                Pnl_GroupItems.BorderStyle = BorderStyle.None
                Pnl_GroupItems.BackColor = ModernTheme.Surface
                Pnl_GroupItems.Dock = DockStyle.Top
                Pnl_GroupItems.Height = 118
                Pnl_GroupItems.AutoScroll = True
            End If

            ' The category strip gets a draggable divider (same as New Sales and
            ' Returns) so it can be given more room.
            If _groupsSplitter Is Nothing AndAlso Pnl_GroupItems IsNot Nothing AndAlso Pnl_Items IsNot Nothing _
               AndAlso Pnl_GroupItems.Parent IsNot Nothing AndAlso Pnl_GroupItems.Parent Is Pnl_Items.Parent Then
                Dim host As Control = Pnl_GroupItems.Parent
                _groupsSplitter = New Splitter With {.Name = "spl_GroupsItems", .Dock = DockStyle.Top,
                                                     .Height = 12, .BackColor = ModernTheme.Border,
                                                     .Cursor = Cursors.SizeNS}
                host.Controls.Add(_groupsSplitter)
                ' Index 0 docks last, so the Fill panel takes whatever is left after the strip and
                ' its divider.
                host.Controls.SetChildIndex(Pnl_Items, 0)
                ' This places the divider just in front of the category strip in dock order, so it
                ' docks directly below the strip and resizes it.
                host.Controls.SetChildIndex(_groupsSplitter, host.Controls.GetChildIndex(Pnl_GroupItems))
                ' Remembers the strip's height between sessions and between pages.
                TouchSplit.AttachSplitter(_groupsSplitter, "Frm_Purchase.GroupsItems", Pnl_GroupItems, 60, 160)
                ' The vertical divider keeps pointing at this same screen's items.
                If _itemsSplitter IsNot Nothing AndAlso GB_Items IsNot Nothing Then _
                    TouchSplit.AttachSharedSplitter(_itemsSplitter, SaleSplitKey,
                                                    Function() Pnl_Items.Width, AddressOf ItemsPaneTotal,
                                                    AddressOf ApplyItemsWidthLikeSales, 240, 360)
            End If

            ' Same page in every screen: the totals box at the bottom, the action
            ' buttons below it. The order fields sit above, aligned.
            If GroupBox4 IsNot Nothing Then GroupBox4.Dock = DockStyle.Bottom
            If GroupBox1 IsNot Nothing Then GroupBox1.Dock = DockStyle.Bottom
            If GroupBox4 IsNot Nothing Then GroupBox4.SendToBack()
            ' This screen's own printing / amounts box in a single row, same as New Sales.
            If GroupBox4 IsNot Nothing Then _
                ScreenFit.ReflowRow(GroupBox4, 36,
                    {Cb_PrintAfterSave, Label7, Lbl_ProductsNo, Label5, Lbl_Discount,
                     Label2, Lbl_Tax})
            ' GroupBox1 is sent to the back after GroupBox4, so it docks first and takes the
            ' bottom edge, with GroupBox4 stacked directly above it. Swapping these two calls
            ' swaps the boxes.
            If GroupBox1 IsNot Nothing Then GroupBox1.SendToBack()

            ' Called last because its SendToBack must be the final one. The top bar then docks
            ' before everything else and spans the full width above the right-docked items area.
            BuildTopBar()
        Catch ex As Exception
            Log_Error(Me.Name, "RelayoutLikeSales", ex)
        End Try
    End Sub

    ' Same top bar as New Sales: storage in the right corner, the invoice caption
    ' to its left (RTL).
    Private Sub BuildTopBar()
        ' Created only once. Later calls reuse the same bar and just move and restyle the buttons
        ' again.
        If _topBar Is Nothing Then
            _topBar = New Panel With {.Dock = DockStyle.Top, .Height = 44, .BackColor = ModernTheme.Accent}
            Me.Controls.Add(_topBar)
        End If
        Dim fg As Color = ModernTheme.OnColor(_topBar.BackColor)
        If Button2 IsNot Nothing Then
            Button2.Parent = _topBar
            Button2.Dock = DockStyle.None
            Button2.Size = New Size(40, 34)
            Button2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            ' Placed from the bar's current width with a 6 px right gap. The right anchor keeps it
            ' there as the bar resizes.
            Button2.Location = New Point(_topBar.Width - Button2.Width - 6, 4)
            Button2.FlatStyle = FlatStyle.Flat
            Button2.FlatAppearance.BorderSize = 0
            Button2.FlatAppearance.MouseOverBackColor = ModernTheme.Danger
            Button2.FlatAppearance.MouseDownBackColor = ModernTheme.Danger
            Button2.BackColor = Color.Transparent
            Button2.Text = String.Empty
            Button2.Image = Nothing
            Button2.BackgroundImage = LineIcons.Get_(LineIcons.Kind.Cancel, 24, fg)
            Button2.BackgroundImageLayout = ImageLayout.Center
            Button2.Cursor = Cursors.Hand
        End If
        If btn_Move IsNot Nothing Then
            btn_Move.Parent = _topBar
            btn_Move.Dock = DockStyle.None
            btn_Move.Size = New Size(40, 34)
            btn_Move.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            ' btn_Move sits 6 px to the left of Button2. If Button2 is missing, it is measured
            ' from the bar's right edge instead.
            Dim nextRight As Integer = If(Button2 IsNot Nothing, Button2.Left, _topBar.Width - 6)
            btn_Move.Location = New Point(nextRight - btn_Move.Width - 6, 4)
            btn_Move.FlatStyle = FlatStyle.Flat
            btn_Move.FlatAppearance.BorderSize = 0
            btn_Move.FlatAppearance.MouseOverBackColor = ModernTheme.Shade(_topBar.BackColor, 0.14F)
            btn_Move.FlatAppearance.MouseDownBackColor = ModernTheme.Shade(_topBar.BackColor, 0.14F)
            btn_Move.BackColor = Color.Transparent
            btn_Move.Text = String.Empty
            btn_Move.Image = Nothing
            btn_Move.BackgroundImage = LineIcons.Get_(LineIcons.Kind.Swap, 24, fg)
            btn_Move.BackgroundImageLayout = ImageLayout.Center
            btn_Move.Cursor = Cursors.Hand
        End If
        If Lbl_ٍSupplierInvoiceNo IsNot Nothing Then
            Lbl_ٍSupplierInvoiceNo.Parent = _topBar
            Lbl_ٍSupplierInvoiceNo.AutoSize = False
            Lbl_ٍSupplierInvoiceNo.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            Lbl_ٍSupplierInvoiceNo.Location = New Point(0, 0)
            Lbl_ٍSupplierInvoiceNo.Size = New Size(92, _topBar.Height)
            Lbl_ٍSupplierInvoiceNo.BackColor = ModernTheme.SidebarTop
            Lbl_ٍSupplierInvoiceNo.ForeColor = Color.White
            Lbl_ٍSupplierInvoiceNo.Font = ModernTheme.GetFont(13, FontStyle.Bold)
            Lbl_ٍSupplierInvoiceNo.TextAlign = ContentAlignment.MiddleCenter
            Lbl_ٍSupplierInvoiceNo.BorderStyle = BorderStyle.None
            If _invoiceCaption Is Nothing Then
                ' LanguageID 2 gives the English word. Any other value gets the translated text.
                ' The caption fills x = 92..168, right after the number label's 92 px.
                _invoiceCaption = New Label With {.Text = If(PublicVariables.LanguageID = Languages.English, "Invoice", UiText.T("فاتورة رقم")),
                                                  .AutoSize = False, .Location = New Point(92, 0),
                                                  .Size = New Size(76, _topBar.Height),
                                                  .Anchor = AnchorStyles.Top Or AnchorStyles.Left,
                                                  .TextAlign = ContentAlignment.MiddleCenter,
                                                  .BackColor = ModernTheme.SidebarTop,
                                                  .ForeColor = ModernTheme.TextOnDarkMuted,
                                                  .Font = ModernTheme.GetFont(9, FontStyle.Bold)}
                _topBar.Controls.Add(_invoiceCaption)
            End If
        End If
        ' At the back of the z-order it is docked first, so it takes the whole top edge before the
        ' side items panel and the bottom boxes claim space.
        _topBar.SendToBack()
    End Sub

    ' Lay the order fields out in a two-column grid with aligned labels; the
    ' designer fields are restyled and placed into the grid cells.
    Private Sub BuildHeaderGrid()
        If _headerGridBuilt Then Exit Sub
        If GroupBox3 Is Nothing Then Exit Sub
        Try
            ' The flag is set before any work. If an exception occurs partway, a later call still
            ' exits instead of adding a second grid.
            _headerGridBuilt = True
            If GB_ShortCut IsNot Nothing Then GB_ShortCut.Visible = False
            GroupBox3.Text = String.Empty
            GroupBox3.SuspendLayout()

            ' Columns: label, 210 px field, label, 210 px field, and a 100% filler that soaks up
            ' extra width so the fields stay fixed.
            Dim grid As New TableLayoutPanel With {
                .Dock = DockStyle.Fill, .ColumnCount = 5,
                .Padding = New Padding(10, 6, 10, 6), .BackColor = ModernTheme.Surface}
            grid.SuspendLayout()
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 210))
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 210))
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            GroupBox3.Controls.Add(grid)
            grid.BringToFront()
            ' Row 0 holds the tax/no-tax toggles, spanning all five columns.
            grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            Dim toggles As New FlowLayoutPanel With {
                .Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft,
                .WrapContents = False, .Margin = New Padding(3)}
            If RB_InvoiceWithTax IsNot Nothing Then
                RB_InvoiceWithTax.AutoSize = True
                toggles.Controls.Add(RB_InvoiceWithTax)
            End If
            If RB_InvoiceWithoutTax IsNot Nothing Then
                RB_InvoiceWithoutTax.AutoSize = True
                toggles.Controls.Add(RB_InvoiceWithoutTax)
            End If
            grid.Controls.Add(toggles, 0, 0)
            grid.SetColumnSpan(toggles, 5)

            ' AddHdrRow appends a RowStyle without using its row number. Rows must therefore be
            ' added in order 1, 2, 3, … with no gaps, or styles and rows fall out of step.
            AddHdrRow(grid, 1, Label21, FieldOf(Txt_SupplierInvoiceNumber, Nothing),
                       Label11, FieldOf(Cmb_Supplier, Btn_AddSuppName))
            AddHdrRow(grid, 2, Label20, FieldOf(Cmb_Traans, Nothing),
                       Label14, FieldOf(Cmb_PointNo, Nothing))
            AddHdrRow(grid, 3, Label12, FieldOf(Cmb_Warehouse, Nothing),
                       Label9, FieldOf(Txt_Barcode, Btn_addProducts))
            AddHdrRow(grid, 4, Label23, FieldOf(Cmb_CurrancyID, Nothing),
                       Label10, FieldOf(Cmb_Branch, Nothing))
            AddHdrRow(grid, 5, Label15, FieldOf(Dtp_Date, Nothing),
                       Label13, FieldOf(Cmb_Users, Nothing))

            ' This becomes style index 6, the note row, only because rows 0–5 were added before
            ' it.
            grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 66))
            If Label22 IsNot Nothing Then grid.Controls.Add(StyleHdrLbl(Label22), 0, 6)
            If Txt_Note IsNot Nothing Then
                Txt_Note.Multiline = True
                Txt_Note.ScrollBars = ScrollBars.Vertical
                Dim fNote = FieldOf(Txt_Note, Nothing)
                If fNote IsNot Nothing Then
                    grid.Controls.Add(fNote, 1, 6)
                    ' A span of 4 covers columns 1–4, so the note runs across both field columns
                    ' and the filler.
                    grid.SetColumnSpan(fNote, 4)
                End If
            End If
            grid.ResumeLayout(True)

            ' Rows total 30 + 5×32 + 66 = 256 px, plus 12 px of vertical padding gives 268 px. The
            ' remaining 16 px of the 284 is left for the group box frame.
            GroupBox3.Height = 284
            Dim layoutHeader As New EventHandler(AddressOf LayHeaderCases)
            AddHandler grid.Resize, layoutHeader
            ' Called once right away so the layout applies before the first real resize. After
            ' that it runs on every grid resize.
            layoutHeader(grid, EventArgs.Empty)
            GroupBox3.ResumeLayout(True)
        Catch ex As Exception
            Log_Error(Me.Name, "BuildHeaderGrid", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A missing label or field just leaves that cell empty. The 32 px row is still added, keeping
    ''' later row indexes aligned.
    ''' </summary>
    Private Sub AddHdrRow(grid As TableLayoutPanel, row As Integer, l1Label As Label, l1Field As Control, l2Label As Label, l2Field As Control)
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 32))
        If l1Label IsNot Nothing Then grid.Controls.Add(StyleHdrLbl(l1Label), 0, row)
        If l1Field IsNot Nothing Then grid.Controls.Add(l1Field, 1, row)
        If l2Label IsNot Nothing Then grid.Controls.Add(StyleHdrLbl(l2Label), 2, row)
        If l2Field IsNot Nothing Then grid.Controls.Add(l2Field, 3, row)
    End Sub

    Private Function StyleHdrLbl(lbl As Label) As Label
        lbl.AutoSize = True
        ' Anchoring only to the right pushes the label against its field and centers it vertically
        ' in the 32 px row.
        lbl.Anchor = AnchorStyles.Right
        lbl.TextAlign = ContentAlignment.MiddleRight
        lbl.Margin = New Padding(8, 9, 4, 0)
        lbl.Font = ModernTheme.GetFont(9.75!, FontStyle.Regular)
        lbl.ForeColor = ModernTheme.TextSecondary
        lbl.BackColor = Color.Transparent
        Return lbl
    End Function

    ''' <summary>
    ''' Returns Nothing for a missing field so the caller can skip the cell.
    ''' </summary>
    Private Function FieldOf(field As Control, plusBtn As Button) As Control
        If field Is Nothing Then Return Nothing
        If plusBtn Is Nothing Then
            field.Dock = DockStyle.Fill
            field.Margin = New Padding(3, 4, 3, 3)
            Return field
        End If
        ' With a button, the cell margin moves to the host panel, and the field and button sit
        ' flush inside it.
        Dim host As New Panel With {.Dock = DockStyle.Fill, .Margin = New Padding(3, 4, 3, 3)}
        field.Dock = DockStyle.Fill
        field.Margin = New Padding(0)
        plusBtn.Dock = DockStyle.Left
        plusBtn.Width = 28
        plusBtn.Margin = New Padding(0)
        host.Controls.Add(field)
        ' The button is added after the field, so it has the higher index and docks first at the
        ' left. The field then fills the rest. Reversing the adds would let the field cover the
        ' button.
        host.Controls.Add(plusBtn)
        Return host
    End Function

    Private Sub StyleGrid()
        If gv_data Is Nothing Then Exit Sub
        ModernSkin.SkinGrid(gv_data)
        gv_data.RowTemplate.Height = 32
        gv_data.BackgroundColor = ModernTheme.Surface
        gv_data.BorderStyle = BorderStyle.None
        gv_data.EnableHeadersVisualStyles = False
        ' Right-to-left only for LanguageID 1. Every other language lays the grid out left to
        ' right.
        gv_data.RightToLeft = If(PublicVariables.LanguageID = Languages.Arabic, RightToLeft.Yes, RightToLeft.No)
    End Sub

    ' Top action buttons (save, search, hold, drawer, delete-order) as big
    ' touch-friendly icon cards, same as the POS action bar. The order totals
    ' panel is kept a bit taller so it is big and clear.
    Private Sub StyleButtons()
        Dim english As Boolean = (PublicVariables.LanguageID = Languages.English)
        SaleCards.ActionButton(Btn_Save, LineIcons.Kind.Check, If(english, "Save", UiText.T("حفظ")), ModernTheme.Success)
        SaleCards.ActionButton(Btn_SearchInvoice, LineIcons.Kind.SearchDetails, If(english, "Search", UiText.T("بحث")), Nothing)
        SaleCards.ActionButton(Btn_HoldInvoice, LineIcons.Kind.Pause, If(english, "Hold", UiText.T("انتظار")), Nothing)
        SaleCards.ActionButton(Btn_Opendrawer, LineIcons.Kind.Drawer, If(english, "Drawer", UiText.T("الدرج")), Nothing)
        SaleCards.ActionButton(btn_DeleteInvoice, LineIcons.Kind.Trash, If(english, "Delete", UiText.T("حذف")), Nothing)
        ' Only grows the box to at least 86 px and never shrinks a taller one.
        If GroupBox1 IsNot Nothing Then GroupBox1.Height = Math.Max(GroupBox1.Height, 86)

        ' The picker button lost its picture, so draw it again here in the
        ' purchase screen's own style, like the other screens that have it.
        If Btn_Delete IsNot Nothing Then
            Btn_Delete.FlatStyle = FlatStyle.Flat
            Btn_Delete.FlatAppearance.BorderSize = 0
            Btn_Delete.FlatAppearance.MouseOverBackColor = Color.Transparent
            Btn_Delete.FlatAppearance.MouseDownBackColor = Color.Transparent
            Btn_Delete.BackColor = Color.Transparent
            Btn_Delete.Text = String.Empty
            Btn_Delete.Image = Nothing
            Dim img = SalesImage("Btn_Delete.BackgroundImage")
            ' If no image is found, any background image already on the button is kept.
            If img IsNot Nothing Then Btn_Delete.BackgroundImage = img
            Btn_Delete.BackgroundImageLayout = ImageLayout.Zoom
            Btn_Delete.Cursor = Cursors.Hand
        End If

        ' Secondary ignores missing buttons, so a button absent from the form is skipped.
        For Each b As Button In {Btn_AddRow, btn_Keyboard, Btn_HideCalc}
            Secondary(b)
        Next
        IconFromSales(Btn_AddSuppName, "Btn_AddCustName.BackgroundImage")
        ' Add a product row by barcode: give it the real plus image of the sales
        ' screen's button instead of the flat "+" glyph.
        IconFromSales(Btn_addProducts, "Btn_addProducts.BackgroundImage")
    End Sub

    ' Number pad buttons get the indigo number-pad style used all over the app;
    ' the green settle button takes the same round green image as New Sales.
    Private Sub StyleCalcPad()
        If Gb_Calc Is Nothing Then Exit Sub
        ' Keep the done button inside the pad.
        FieldAssist.KeepInside(Gb_Calc, Btn_Done)
        For Each b As Button In {Btn_Seven, Btn_eight, Btn_nine, Btn_Four, Btn_Five, Btn_Six,
                                 Btn_One, Btn_Two, Btn_Three, Btn_Zero, Btn_Dot, Btn_BackSpace}
            ' Missing pad buttons are skipped so the rest still get styled.
            If b Is Nothing Then Continue For
            b.FlatStyle = FlatStyle.Flat
            b.FlatAppearance.BorderSize = 0
            b.BackColor = Color.Indigo
            b.ForeColor = Color.White
            b.UseVisualStyleBackColor = False
            b.FlatAppearance.MouseOverBackColor = ModernTheme.Tint(Color.Indigo, 0.18F)
            b.FlatAppearance.MouseDownBackColor = ModernTheme.Shade(Color.Indigo, 0.15F)
            b.Cursor = Cursors.Hand
        Next
        If Btn_Done IsNot Nothing Then
            Btn_Done.FlatStyle = FlatStyle.Flat
            Btn_Done.FlatAppearance.BorderSize = 0
            Btn_Done.ForeColor = Color.White
            Btn_Done.BackgroundImage = My.Resources.complete
            Btn_Done.BackgroundImageLayout = ImageLayout.Zoom
            Btn_Done.Image = My.Resources.okNew___Copy
            Btn_Done.Cursor = Cursors.Hand
        End If
    End Sub

    Private Shared Sub Primary(b As Button)
        If b Is Nothing Then Exit Sub
        b.FlatStyle = FlatStyle.Flat : b.FlatAppearance.BorderSize = 0
        b.BackColor = ModernTheme.Accent : b.ForeColor = Color.White
        b.Font = ModernTheme.GetFont(10.5!, FontStyle.Bold) : b.Cursor = Cursors.Hand
    End Sub

    Private Shared Sub Danger(b As Button)
        If b Is Nothing Then Exit Sub
        b.FlatStyle = FlatStyle.Flat : b.FlatAppearance.BorderSize = 1
        b.FlatAppearance.BorderColor = ModernTheme.Danger
        b.BackColor = ModernTheme.Surface : b.ForeColor = ModernTheme.Danger
        b.Font = ModernTheme.GetFont(9.75!, FontStyle.Bold) : b.Cursor = Cursors.Hand
    End Sub

    Private Shared Sub Secondary(b As Button)
        If b Is Nothing Then Exit Sub
        b.FlatStyle = FlatStyle.Flat : b.FlatAppearance.BorderSize = 1
        b.FlatAppearance.BorderColor = ModernTheme.Border
        b.BackColor = ModernTheme.Surface : b.ForeColor = ModernTheme.TextPrimary
        b.Font = ModernTheme.BodyFont : b.Cursor = Cursors.Hand
    End Sub

    Private Sub StyleHeaders()
        For Each l As Label In {Label3, Label18, Label19}
            If l IsNot Nothing Then l.Visible = False
        Next
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only managed disposal releases the components container. Base disposal runs in
            ' Finally even if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
