' Restyles the sales point-of-sale form at runtime by moving designer controls into new themed
' containers: the info strip, the action bar, the header band, the cart card and the keypad. Each
' Arrange or Style method re-parents controls, applies ModernTheme colours and fonts, and wires
' purely visual handlers such as the invoice-kind colours, the discount toggle, the flash on a new
' cart line, the total pulse and the empty-cart message. The held-invoice count is read on a
' worker thread and applied back on the UI thread. Each of these methods adds event handlers, so
' running one twice would attach its handlers twice.
Imports System.Data
Imports DA_POS.DA_Main
Imports DA_POS.DA_Sales
Imports DA_POS.DA_Return
Imports SELNOLOR.Main_Class
Imports SELNOLOR.Sys_Data
Imports SELNOLOR.Sales
Imports System.IO
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports System.Drawing.Printing
Imports System.Drawing
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Drawing2D
Imports System.Threading.Tasks
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports QRCoder
Imports System.Reflection
Partial Public Class Frm_SalesPOS
    Inherits Frm_Design

    ''' <summary>
    ''' Fills GroupBox4 with one row of columns. The absolute widths are 104, 104, 236, 100 and 366,
    ''' which add up to 910 pixels. The warehouse and currency combos are percent columns at 50
    ''' each, so they split whatever width is left equally.
    ''' </summary>
    Private Sub ArrangeInfoPanel()
        GroupBox4.Height = PanelHeight

        Dim info As TableLayoutPanel = CoverGroup(GroupBox4)
        AddColumn(info, ValueTile(Label2, Lbl_Tax), SizeType.Absolute, 104)
        AddColumn(info, ValueTile(Label5, Lbl_Discount), SizeType.Absolute, 104)
        AddColumn(info, SingleLine(Label12, FramedCombo(Cmb_Warehouse)), SizeType.Percent, 50)
        AddColumn(info, SingleLine(Label3, FramedCombo(Cmb_CurrancyID)), SizeType.Percent, 50)

        Dim kind As New FlowLayoutPanel With {
            .WrapContents = False,
            .BackColor = Color.Transparent,
            .Margin = Padding.Empty
        }
        For Each radio As RadioButton In {RB_SalesBills, RB_SalesBack}
            ' The radio is detached from its designer container before it is restyled and added to
            ' the flow panel below.
            radio.Parent = Nothing
            radio.AutoSize = False
            radio.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            ' Button appearance makes each radio look like a segmented toggle; CheckedBackColor
            ' marks the selected one.
            radio.Appearance = Appearance.Button
            radio.FlatStyle = FlatStyle.Flat
            radio.TextAlign = ContentAlignment.MiddleCenter
            radio.Font = ModernTheme.GetFont(9.5!, FontStyle.Bold)
            radio.Size = New Size(112, 40)
            radio.Margin = Padding.Empty
            radio.BackgroundImage = Nothing
            radio.Cursor = Cursors.Hand
            radio.FlatAppearance.BorderColor = ModernTheme.Border
            radio.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
            radio.FlatAppearance.CheckedBackColor = ModernTheme.AccentSoft
            AddHandler radio.CheckedChanged, AddressOf InvoiceKind_Changed
            kind.Controls.Add(radio)
        Next
        ' Runs the handler once by hand so the colours match the current Checked state before any
        ' change happens; the handler ignores its arguments, so Nothing is accepted.
        InvoiceKind_Changed(Nothing, EventArgs.Empty)
        ' Width 236 fits the two 112-pixel radios side by side, with 12 pixels to spare.
        AddColumn(info, FieldBlock(FieldCaption(UiText.T("نوع الفاتورة"), "Invoice type"), kind), SizeType.Absolute, 236)

        Dim lastBox As New Panel With {.BackColor = Color.Transparent}
        ' Same detach-then-restyle pattern as the radios; the checkbox is docked to the top of its
        ' holder panel at 40 pixels high.
        Cb_PrintAfterSave.Parent = Nothing
        Cb_PrintAfterSave.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        Cb_PrintAfterSave.AutoSize = False
        Cb_PrintAfterSave.Dock = DockStyle.Top
        Cb_PrintAfterSave.Height = 40
        Cb_PrintAfterSave.Font = ModernTheme.GetFont(9.5!, FontStyle.Bold)
        Cb_PrintAfterSave.ForeColor = ModernTheme.TextPrimary
        Cb_PrintAfterSave.BackColor = Color.Transparent
        lastBox.Controls.Add(Cb_PrintAfterSave)
        AddColumn(info, FieldBlock(FieldCaption(UiText.T("بعد الحفظ"), "After saving"), lastBox), SizeType.Absolute, 100)

        Dim disRow As New FlowLayoutPanel With {
            .WrapContents = False,
            .BackColor = Color.Transparent,
            .Margin = Padding.Empty
        }
        ' The e-invoice button comes first, so hiding the two mode toggles at the end moves nothing into
        ' their place.
        For Each toggle As Control In {btn_SendTax, Cb_Discount, Cb_DisPer, Cb_DisValue}
            ' Visibility is read before re-parenting and written back afterwards, so a toggle that
            ' was hidden stays hidden inside disRow.
            Dim wasShown = toggle.Visible
            toggle.Parent = Nothing
            toggle.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            toggle.Dock = DockStyle.None
            toggle.Margin = New Padding(0, 0, 4, 0)
            toggle.Height = 40
            toggle.Visible = wasShown
            disRow.Controls.Add(toggle)
        Next
        ' The images are cleared so the toggle shows only its caption, drawn in button style.
        Cb_Discount.BackgroundImage = Nothing
        Cb_Discount.Image = Nothing
        Cb_Discount.Width = 66
        Cb_Discount.Text = Says("خصم", "Discount")

        Cb_Discount.Appearance = Appearance.Button
        Cb_Discount.TextAlign = ContentAlignment.MiddleCenter
        Cb_Discount.FlatStyle = FlatStyle.Flat
        Cb_Discount.Font = ModernTheme.GetFont(9.5!, FontStyle.Bold)
        Cb_Discount.Cursor = Cursors.Hand
        Cb_Discount.FlatAppearance.BorderSize = 1
        Cb_Discount.FlatAppearance.BorderColor = ModernTheme.Border
        Cb_Discount.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        ' The checked fill is Accent, which pairs with the white text DiscountToggle_Changed sets
        ' when checked. Unchecked, the text is Accent on Surface.
        Cb_Discount.FlatAppearance.CheckedBackColor = ModernTheme.Accent
        AddHandler Cb_Discount.CheckedChanged, AddressOf DiscountToggle_Changed
        ' Initial call so the colours match the starting Checked state.
        DiscountToggle_Changed(Nothing, EventArgs.Empty)
        ' The percent and value mode toggles keep plain checkbox appearance; only their width and
        ' colours are fixed.
        For Each modeToggle As CheckBox In {Cb_DisPer, Cb_DisValue}
            modeToggle.AutoSize = False
            modeToggle.Width = 62
            modeToggle.ForeColor = ModernTheme.TextPrimary
            modeToggle.BackColor = Color.Transparent
        Next
        AddColumn(info, FieldBlock(FieldCaption(UiText.T("خصم الفاتورة"), "Invoice discount"), disRow), SizeType.Absolute, 366)
    End Sub

    ''' <summary>
    ''' Builds a caption/value block through FieldBlock, then turns the value label into a large,
    ''' centred, accent-coloured figure. AutoSize is turned off so the label's size comes from the
    ''' layout, not from its text.
    ''' </summary>
    Private Function ValueTile(caption As Label, value As Label) As Panel
        Dim tile = FieldBlock(caption, value)
        value.AutoSize = False
        value.BorderStyle = BorderStyle.None
        value.TextAlign = ContentAlignment.MiddleCenter
        value.BackColor = ModernTheme.AccentSoft
        value.ForeColor = ModernTheme.Accent
        value.Font = ModernTheme.GetFont(13.0!, FontStyle.Bold)
        Return tile
    End Function

    ''' <summary>
    ''' Both radios raise CheckedChanged when the selection moves, and either event repaints the
    ''' pair. So after any switch the checked one shows Accent text and the other shows TextPrimary.
    ''' </summary>
    Private Sub InvoiceKind_Changed(sender As Object, e As EventArgs)
        For Each radio As RadioButton In {RB_SalesBills, RB_SalesBack}
            radio.BackColor = ModernTheme.Surface
            radio.ForeColor = If(radio.Checked, ModernTheme.Accent, ModernTheme.TextPrimary)
            radio.FlatAppearance.BorderSize = 1
        Next
    End Sub

    ''' <summary>
    ''' Only the text colour changes here; the checked background comes from
    ''' FlatAppearance.CheckedBackColor set in ArrangeInfoPanel.
    ''' </summary>
    Private Sub DiscountToggle_Changed(sender As Object, e As EventArgs)
        Cb_Discount.BackColor = ModernTheme.Surface
        Cb_Discount.ForeColor = If(Cb_Discount.Checked, Color.White, ModernTheme.Accent)
    End Sub

    'Hold count: shows the Hold button flagged while invoices are parked.
    Private Sub RefreshHoldCount()
        Try
            ' HeldCount runs on the thread pool so the database read does not block the form. The
            ' Try/Catch only covers starting the task; a failure inside HeldCount ends up as a
            ' faulted task, which the continuation skips.
            Task.Run(Function() DA_POS.DA_HoldTables.HeldCount()) _
                .ContinueWith(Sub(t)
                                  ' The continuation runs off the UI thread. BeginInvoke needs a
                                  ' live form with a created handle, so a disposed or handle-less
                                  ' form simply keeps its current caption.
                                  If t.IsFaulted OrElse IsDisposed OrElse Not IsHandleCreated Then Return
                                  ' t.Result is read only after IsFaulted has been ruled out, and
                                  ' the UI update is marshalled to the form's thread.
                                  BeginInvoke(New MethodInvoker(Sub() ShowHoldCount(t.Result)))
                              End Sub)
        Catch ex As Exception
            Log_Error(Me.Name, Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ShowHoldCount(waiting As Integer)
        ' For example, a waiting count of 3 gives the caption plus " (3)", while 0 gives the bare
        ' caption.
        Btn_HoldInvoice.Text = Says("انتظار", "Hold") & If(waiting > 0, " (" & waiting & ")", String.Empty)
        ' With parked invoices, the background is Surface mixed with Warning at 0.18; with none,
        ' it returns to plain Surface.
        Btn_HoldInvoice.BackColor = If(waiting > 0, ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Warning, 0.18!), ModernTheme.Surface)
    End Sub

    'Builds the action bar: one uniform row of icon buttons on a themed surface.
    Private Sub ArrangeActionBar()
        GroupBox1.Height = 66
        Dim bar As New Panel With {
            .Location = Point.Empty,
            .Size = GroupBox1.ClientSize,
            .BackColor = ModernTheme.Surface,
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        }
        ' The snapshot is taken before the bar is added, so the bar is never moved into itself.
        ' Copying to a list also avoids changing GroupBox1.Controls while iterating over it.
        Dim moved As New List(Of Control)(GroupBox1.Controls.Cast(Of Control))
        GroupBox1.Controls.Add(bar)
        ' The bar is brought to the front so it covers the group box's own frame.
        bar.BringToFront()
        For Each item As Control In moved
            Dim wasShown = item.Visible
            item.Parent = bar
            item.Visible = wasShown
        Next

        ' Only Finish and Payment get a fill colour; the other buttons pass the default.
        ActionButton(Btn_Save, LineIcons.Kind.Check, Says("إنهاء", "Finish"), ModernTheme.Success)
        ActionButton(Btn_Payments, LineIcons.Kind.Wallet, Says("الدفع", "Payment"), ModernTheme.Accent)
        ActionButton(Btn_SearchInvoice, LineIcons.Kind.SearchDetails, Says("بحث", "Search"))
        ActionButton(Btn_HoldInvoice, LineIcons.Kind.Pause, Says("انتظار", "Hold"))
        ActionButton(Btn_Opendrawer, LineIcons.Kind.Drawer, Says("الدرج", "Drawer"))
        ActionButton(Btn_Expense, LineIcons.Kind.Cash, Says("مصروفات", "Expenses"))
        ActionButton(Btn_CloseCash, LineIcons.Kind.Calculator, Says("إغلاق الكاش", "Close cash"))
        ActionButton(Btn_Settings, LineIcons.Kind.Gear, Says("إعدادات", "Settings"))
        ActionButton(btn_Keyboard, LineIcons.Kind.Keyboard, Says("كيبورد", "Keyboard"))
        ActionButton(Btn_Void, LineIcons.Kind.Cancel, Says("إلغاء الدفع", "Void"))
        ActionButton(btn_DeleteInvoice, LineIcons.Kind.Trash, Says("حذف", "Delete"))

        ' These widths are set after the ActionButton calls, so they are the widths that remain.
        Btn_Save.Width = 104
        Btn_Payments.Width = 104
        Lbl_Total.BorderStyle = BorderStyle.None
        Lbl_Total.Font = ModernTheme.GetFont(28.0!, FontStyle.Bold)
        Lbl_Total.BackColor = ModernTheme.SidebarTop
        Lbl_Total.ForeColor = Color.White
        Dim totalCaption = New Label With {
            .Text = Says("الإجمالي", "Total"),
            .Dock = If(Me.RightToLeft = RightToLeft.Yes, DockStyle.Right, DockStyle.Left),
            .Width = 96,
            .TextAlign = ContentAlignment.MiddleCenter,
            .BackColor = ModernTheme.SidebarTop,
            .ForeColor = ModernTheme.TextOnDarkMuted,
            .Font = ModernTheme.GetFont(11.0!, FontStyle.Bold)
        }
        bar.Controls.Add(totalCaption)
        ' Docking follows reverse z-order. Putting the caption one index behind Lbl_Total makes it
        ' lay out just before the total.
        bar.Controls.SetChildIndex(totalCaption, bar.Controls.GetChildIndex(Lbl_Total) + 1)

        lbl_Error.Height = 24
        lbl_Error.BackColor = ModernTheme.Surface
        lbl_Error.ForeColor = ModernTheme.TextSecondary
        lbl_Error.Font = ModernTheme.GetFont(10.0!, FontStyle.Bold)
        lbl_Error.TextAlign = ContentAlignment.MiddleCenter
    End Sub

    ''' <summary>
    ''' Fill defaults to Nothing, which for the Color structure is Color.Empty. The call just
    ''' forwards to SaleCards.ActionButton.
    ''' </summary>
    Private Shared Sub ActionButton(b As Button, icon As LineIcons.Kind, caption As String, Optional fill As Color = Nothing)
        SaleCards.ActionButton(b, icon, caption, fill)
    End Sub

    'Header bar: widens and styles the invoice number and the operator tiles.
    Private Sub ArrangeHeaderBar()
        lbl_1.Height = 44
        ' onBand is the contrast colour for the header band's background; the labels and both
        ' header icons use it.
        Dim onBand = ModernTheme.OnColor(lbl_1.BackColor)
        For Each headerLabel As Label In {lbl_UserName, lbl_adress, lbl_Phone}
            headerLabel.Font = ModernTheme.GetFont(10.0!, FontStyle.Bold)
            headerLabel.ForeColor = onBand
            headerLabel.TextAlign = ContentAlignment.MiddleCenter
        Next
        Lbl_InvoiceNo.AutoSize = False
        Lbl_InvoiceNo.Width = 92
        Lbl_InvoiceNo.BackColor = ModernTheme.SidebarTop
        Lbl_InvoiceNo.ForeColor = Color.White
        Lbl_InvoiceNo.Font = ModernTheme.GetFont(13.0!, FontStyle.Bold)
        Lbl_InvoiceNo.TextAlign = ContentAlignment.MiddleCenter
        Dim invCaption = New Label With {
            .Text = Says("فاتورة رقم", "Invoice"),
            .Dock = DockStyle.Left,
            .Width = 76,
            .TextAlign = ContentAlignment.MiddleCenter,
            .BackColor = ModernTheme.SidebarTop,
            .ForeColor = ModernTheme.TextOnDarkMuted,
            .Font = ModernTheme.GetFont(9.0!, FontStyle.Bold)
        }
        lbl_1.Controls.Add(invCaption)
        ' The caption takes Lbl_InvoiceNo's z-order slot and pushes the number one step back. As a
        ' result, the number is laid out before the caption among docked controls.
        lbl_1.Controls.SetChildIndex(invCaption, lbl_1.Controls.GetChildIndex(Lbl_InvoiceNo))
        'Swap and close buttons: pinned to the header's right, the close button
        'flush at the very edge, swap beside it.
        For Each headerButton As Button In {btn_Move, Button2}
            headerButton.Width = 48
            ' Only btn_Move keeps its text; Button2 becomes icon-only.
            headerButton.Text = If(headerButton Is btn_Move, headerButton.Text, String.Empty)
            headerButton.Image = Nothing
            headerButton.BackgroundImageLayout = ImageLayout.Center
            headerButton.FlatStyle = FlatStyle.Flat
            headerButton.FlatAppearance.BorderSize = 0
            headerButton.FlatAppearance.MouseOverBackColor = ModernTheme.Shade(lbl_1.BackColor, 0.14!)
            headerButton.Cursor = Cursors.Hand
        Next
        ' Docking is turned off and both buttons are placed by hand at full header height,
        ' anchored right so they stay at the edge when the header resizes.
        For Each headerButton As Button In {Button2, btn_Move}
            headerButton.Dock = DockStyle.None
            headerButton.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            headerButton.Top = 0
            headerButton.Height = lbl_1.Height
        Next
        ' Button2 is placed first because btn_Move is positioned from it. For example, with a
        ' 1000-pixel header, Button2.Left is 952 and btn_Move.Left is 904.
        Button2.Left = lbl_1.ClientSize.Width - Button2.Width
        btn_Move.Left = Button2.Left - btn_Move.Width
        btn_Move.BackgroundImage = LineIcons.Get_(LineIcons.Kind.Swap, 24, onBand)
        ' The text is kept but drawn in the background colour, so only the swap icon shows.
        btn_Move.ForeColor = btn_Move.BackColor
        Button2.BackgroundImage = LineIcons.Get_(LineIcons.Kind.Cancel, 24, onBand)
        ' The close button's hover turns Danger, unlike the shaded hover set in the loop above.
        Button2.FlatAppearance.MouseOverBackColor = ModernTheme.Danger
    End Sub

    'Builds the cart card and strips legacy frames out of the products panels.
    Private Sub ArrangeCart()
        ' Same wrapping as the action bar, but the keypad is left out of the move.
        Dim cart As New Panel With {
            .Location = Point.Empty,
            .Size = GroupBox2.ClientSize,
            .BackColor = ModernTheme.Surface,
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        }
        Dim moved As New List(Of Control)(GroupBox2.Controls.Cast(Of Control))
        ' Gb_Calc stays a direct child of GroupBox2. Bringing it to the front afterwards keeps the
        ' keypad drawn over the cart panel.
        moved.Remove(Gb_Calc)
        GroupBox2.Controls.Add(cart)
        cart.BringToFront()
        For Each item As Control In moved
            Dim wasShown = item.Visible
            item.Parent = cart
            item.Visible = wasShown
        Next
        Gb_Calc.BringToFront()

        Dim cartHead As New Panel With {.Dock = DockStyle.Top, .Height = 52, .BackColor = ModernTheme.Surface, .Padding = New Padding(12, 6, 12, 6)}
        ' The main and end edges swap sides when the form is right-to-left, so the header mirrors
        ' correctly.
        Dim mainEdge = If(Me.RightToLeft = RightToLeft.Yes, DockStyle.Right, DockStyle.Left)
        Dim endEdge = If(Me.RightToLeft = RightToLeft.Yes, DockStyle.Left, DockStyle.Right)
        'A spacer between the clear button and the select-all toggle
        Dim divider As New Panel With {.Dock = mainEdge, .Width = 12, .BackColor = ModernTheme.Surface}
        Dim cartTitle = New Label With {
            .Text = Says("سلّة المبيعات", "Cart"),
            .Dock = endEdge,
            .Width = 112,
            .TextAlign = ContentAlignment.MiddleRight,
            .ForeColor = ModernTheme.TextPrimary,
            .Font = ModernTheme.GetFont(11.5!, FontStyle.Bold)
        }
        Lbl_ProductsNo.Parent = Nothing
        Lbl_ProductsNo.AutoSize = False
        Lbl_ProductsNo.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        Lbl_ProductsNo.Dock = endEdge
        Lbl_ProductsNo.Width = 44
        Lbl_ProductsNo.BackColor = ModernTheme.AccentSoft
        Lbl_ProductsNo.ForeColor = ModernTheme.Accent
        Lbl_ProductsNo.BorderStyle = BorderStyle.None
        Lbl_ProductsNo.Font = ModernTheme.GetFont(10.5!, FontStyle.Bold)
        Lbl_ProductsNo.TextAlign = ContentAlignment.MiddleCenter
        Btn_Delete.Parent = Nothing
        Btn_Delete.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        Btn_Delete.Dock = mainEdge
        Btn_Delete.Width = 112
        Btn_Delete.FlatStyle = FlatStyle.Flat
        Btn_Delete.FlatAppearance.BorderSize = 1
        Btn_Delete.FlatAppearance.BorderColor = ModernTheme.Border
        Btn_Delete.FlatAppearance.MouseOverBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.12!)
        Btn_Delete.BackColor = ModernTheme.Surface
        Btn_Delete.ForeColor = ModernTheme.Danger
        Btn_Delete.BackgroundImage = Nothing
        Btn_Delete.Image = LineIcons.Get_(LineIcons.Kind.Trash, 16, ModernTheme.Danger)
        Btn_Delete.Text = Says("إفراغ السلّة", "Clear cart")
        Btn_Delete.TextImageRelation = TextImageRelation.ImageBeforeText
        Btn_Delete.Font = ModernTheme.GetFont(9.0!, FontStyle.Bold)
        Btn_Delete.Cursor = Cursors.Hand
        CB_CheckAll.Parent = Nothing
        CB_CheckAll.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        CB_CheckAll.AutoSize = False
        CB_CheckAll.Dock = mainEdge
        CB_CheckAll.Width = 96
        CB_CheckAll.Text = Says("تحديد الكل", "Select all")
        CB_CheckAll.Font = ModernTheme.GetFont(9.0!, FontStyle.Bold)
        CB_CheckAll.ForeColor = ModernTheme.TextPrimary
        CB_CheckAll.BackColor = ModernTheme.Surface
        ' After AddRange, CB_CheckAll has the highest index, so it docks first at the main edge,
        ' followed by the 12-pixel divider and then Btn_Delete. At the end edge, cartTitle docks
        ' first and Lbl_ProductsNo sits inside it.
        cartHead.Controls.AddRange({Lbl_ProductsNo, cartTitle, Btn_Delete, divider, CB_CheckAll})
        cart.Controls.Add(cartHead)
        ' SendToBack gives cartHead the highest index in the cart, so it docks first and claims
        ' the top 52 pixels before the other docked children.
        cartHead.SendToBack()

        StyleCartGrid()

        'Strip the legacy boxed frames out of the products box
        SplitContainer1.BorderStyle = BorderStyle.None
        GB_Items.BorderStyle = BorderStyle.None
        Pnl_GroupItems.BorderStyle = BorderStyle.None
        Pnl_Items.BorderStyle = BorderStyle.None
        Pnl_GroupItems.BackColor = ModernTheme.Surface
    End Sub

    Private Sub StyleCartGrid()
        ModernSkin.SkinGrid(gv_data)
        ' Header resizing is disabled so that the fixed 34-pixel header height takes effect.
        gv_data.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        gv_data.ColumnHeadersHeight = 34
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = ModernTheme.SurfaceAlt
        gv_data.ColumnHeadersDefaultCellStyle.SelectionBackColor = ModernTheme.SurfaceAlt
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = ModernTheme.TextSecondary
        gv_data.ColumnHeadersDefaultCellStyle.SelectionForeColor = ModernTheme.TextSecondary
        gv_data.ColumnHeadersDefaultCellStyle.Font = ModernTheme.GetFont(9.5!, FontStyle.Bold)
        gv_data.DefaultCellStyle.Font = ModernTheme.GetFont(10.5!, FontStyle.Bold)
        gv_data.DefaultCellStyle.ForeColor = ModernTheme.TextPrimary
        gv_data.DefaultCellStyle.SelectionForeColor = ModernTheme.TextPrimary
        gv_data.AlternatingRowsDefaultCellStyle.BackColor = ModernTheme.Surface
        'Every column takes the grid's font; the fill columns get their weights —
        'the item column leads, the price and quantity take equal shares.
        For Each col As DataGridViewColumn In gv_data.Columns
            ' Clearing each column's font lets the cells inherit the grid's DefaultCellStyle font
            ' set above.
            col.DefaultCellStyle.Font = Nothing
        Next
        ' The weights add up to 100, so when all four are fill columns the item name gets 44
        ' percent of the fill width. Columns that are missing or not in Fill mode are skipped and
        ' keep their own width.
        For Each weighted In {Tuple.Create("Col_ItemName", 44.0!), Tuple.Create("Col_SellPrice", 17.0!), Tuple.Create("Col_Qty", 17.0!), Tuple.Create("Col_Total", 22.0!)}
            If gv_data.Columns.Contains(weighted.Item1) AndAlso gv_data.Columns(weighted.Item1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill Then
                gv_data.Columns(weighted.Item1).FillWeight = weighted.Item2
            End If
        Next
        If gv_data.Columns.Contains("Col_Total") Then
            gv_data.Columns("Col_Total").DefaultCellStyle.ForeColor = ModernTheme.Accent
        End If
        ' The placeholder, the row flash and the total pulse are wired here, so StyleCartGrid
        ' should run once.
        AddHandler gv_data.Paint, AddressOf CartGrid_Paint
        AddHandler gv_data.RowsAdded, AddressOf CartGrid_RowsAdded
        AddHandler Lbl_Total.TextChanged, AddressOf Total_Changed
    End Sub

    'A newly added line flashes so the eye finds it in the cart.
    Private Sub CartGrid_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs)
        ' Only single-row additions flash; a bulk load adding several rows at once is skipped.
        If e.RowCount <> 1 Then Return
        Dim added = gv_data.Rows(e.RowIndex)
        Dim acknowledge = ModernTheme.Mix(ModernTheme.AccentSoft, ModernTheme.Success, 0.35!)
        ' The setter writes the new row's back colour, flashing from AccentSoft mixed toward
        ' Success at 0.35 back to AccentSoft.
        UiFx.Flash(gv_data, Sub(c) added.DefaultCellStyle.BackColor = c, acknowledge, ModernTheme.AccentSoft, 420)
        'Glide the cart to the new line so it enters into view
        UiFx.Tween(gv_data, 440, Sub(t)
                                 End Sub, Sub() If added.DataGridView IsNot Nothing Then added.DataGridView.FirstDisplayedScrollingRowIndex = added.Index)
    End Sub

    'The total badge pulses with a brief highlight when it changes.
    Private Sub Total_Changed(sender As Object, e As EventArgs)
        ' Val reads the leading number of the text, so an empty or "0.00" total gives 0 and does
        ' not pulse. A text such as "1,250.00" gives 1, which still pulses.
        If Val(Lbl_Total.Text) = 0 Then Exit Sub
        UiFx.Flash(Lbl_Total, Sub(c) Lbl_Total.ForeColor = c, ModernTheme.Tint(ModernTheme.Success, 0.35!), Color.White, 380)
    End Sub

    Private Sub CartGrid_Paint(sender As Object, e As PaintEventArgs)
        ' The hint is drawn only while the cart has no rows.
        If gv_data.Rows.Count > 0 Then Return
        ' The text area starts below the headers; for example, a 300-pixel grid with 34-pixel
        ' headers gives a box 266 pixels tall starting at y = 34.
        Dim area As New Rectangle(0, gv_data.ColumnHeadersHeight, gv_data.Width, gv_data.Height - gv_data.ColumnHeadersHeight)
        TextRenderer.DrawText(e.Graphics, Says("السلّة فارغة — امسح باركوداً أو اختر صنفاً", "Cart is empty — scan a barcode or pick an item"),
                              ModernTheme.GetFont(11.0!, FontStyle.Regular), area,
                              ModernTheme.TextSecondary, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

    'Uniformly styled keys for the quantity keypad.
    Private Sub StyleKeypad()
        Gb_Calc.BackColor = ModernTheme.Surface
        ' Only Button children are styled; any other control in the keypad is skipped.
        For Each key As Control In Gb_Calc.Controls
            Dim b = TryCast(key, Button)
            If b Is Nothing Then Continue For
            b.FlatStyle = FlatStyle.Flat
            b.FlatAppearance.BorderSize = 1
            b.FlatAppearance.BorderColor = ModernTheme.Border
            b.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
            b.BackColor = ModernTheme.Surface
            b.ForeColor = ModernTheme.TextPrimary
            b.Font = ModernTheme.GetFont(14.0!, FontStyle.Bold)
            b.Cursor = Cursors.Hand
        Next
        ' Btn_Done is restyled after the loop so its Success fill and check icon override the
        ' generic key look.
        Btn_Done.BackColor = ModernTheme.Success
        Btn_Done.ForeColor = Color.White
        Btn_Done.FlatAppearance.BorderSize = 0
        Btn_Done.FlatAppearance.MouseOverBackColor = ModernTheme.Shade(ModernTheme.Success, 0.1!)
        Btn_Done.BackgroundImage = Nothing
        Btn_Done.Image = LineIcons.Get_(LineIcons.Kind.Check, 26, Color.White)
        Btn_Done.ImageAlign = ContentAlignment.MiddleCenter
        ' The keypad is refitted whenever it is shown or hidden and whenever the cart group box is
        ' resized.
        AddHandler Gb_Calc.VisibleChanged, AddressOf RefitKeypad
        AddHandler GroupBox2.Resize, AddressOf RefitKeypad
    End Sub

End Class
