Imports System.Drawing.Drawing2D
Imports ThoughtWorks.QRCode.Codec
Imports System.IO.Ports
Imports System.IO
Imports System.Drawing.Printing
Imports System.Net.Http
Imports System.Management
Imports ChilkatDotNet48
Imports System.Web
Imports System.Threading
Imports Newtonsoft.Json
Imports System.Runtime.InteropServices


Partial Public Class Frm_SalesPOS
    Inherits Frm_Design

    Friend Shared ReadOnly LevelNames() As String = {"سعر 1 (البيع)", "سعر 2", "سعر 3"}
    Private Shared ReadOnly OfferDebugFlag As String = IO.Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
        "ZenviVo", "offers-debug.flag")

    ' =========================================================
    '  Modern, colorful design - applied to this screen only,
    '  not to the whole application.
    '
    '  Styles the buttons, containers, totals and item panels once;
    '  any error is logged and the screen keeps working.
    ' =========================================================
    Friend Sub ApplyModernDesign()
        ' The flag is set before the work, so the styling is tried only once, even if it fails.
        If _posDesignApplied Then Exit Sub
        _posDesignApplied = True

        Try
            ModernTheme.LoadAccentFromSettings(
                Convert.ToString(My.Settings("SystemColor")))
            ScreenStyle.MarkEmbedded(Me)

            Me.SuspendLayout()

            BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)

            ModernSkin.Apply(Me)
            StyleContainers()
            StyleTotals()
            StyleItemPanels()
            ApplyLineIcons()

            Me.ResumeLayout(True)
        Catch ex As Exception
            Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ' =========================================================
    '  Line (monoline) icons on the large action buttons, assigned after
    '  the theme is applied so that the button colors and sizes are known.
    ' =========================================================
    Private Sub ApplyLineIcons()
        SetLineIcon(Btn_Save, LineIcons.Kind.Check)
        SetLineIcon(Btn_Payments, LineIcons.Kind.Wallet)
        SetLineIcon(Btn_HoldInvoice, LineIcons.Kind.Pause)
        SetLineIcon(Btn_SearchInvoice, LineIcons.Kind.SearchDetails)
        SetLineIcon(Btn_Opendrawer, LineIcons.Kind.Drawer)
        SetLineIcon(Btn_CloseCash, LineIcons.Kind.Calculator)
        SetLineIcon(Btn_Expense, LineIcons.Kind.Cash)
        SetLineIcon(Btn_Settings, LineIcons.Kind.Gear)
    End Sub

    Private Shared Sub SetLineIcon(b As Button, icon As LineIcons.Kind)
        If b Is Nothing Then Exit Sub
        ' Stroke color: white on dark buttons, the palette accent on light ones.
        Dim c = b.BackColor
        ' Rec. 601 luma on a 0–255 scale. Example: pure blue (0, 0, 255) gives about 29, so it
        ' counts as dark.
        Dim dark = (0.299 * c.R + 0.587 * c.G + 0.114 * c.B) < 140
        ' Icon size: the shorter side of the button minus a margin,
        ' kept between 24 and 40 pixels.
        Dim pixels As Integer = Math.Max(24, Math.Min(40, Math.Min(b.Width, b.Height) - 12))
        ' The icon is drawn as a centered background image.
        b.Image = Nothing
        b.BackgroundImage = LineIcons.Get_(icon, pixels, If(dark, Color.White, ModernTheme.Accent))
        b.BackgroundImageLayout = ImageLayout.Center
    End Sub

    Private Sub StyleContainers()
        ' Controls that are Nothing are skipped.
        For Each gr As GroupBox In New GroupBox() {GroupBox1, GroupBox2, GroupBox3, GroupBox4, Gb_Calc}
            If gr Is Nothing Then Continue For
            gr.BackColor = ModernTheme.Surface
        Next
        ' Paint the background of the main SplitContainer and of the
        ' items SplitContainer, on both panels.
        If SplitContainer1 IsNot Nothing Then
            SplitContainer1.BackColor = ModernTheme.Canvas
            SplitContainer1.Panel1.BackColor = ModernTheme.Canvas
            SplitContainer1.Panel2.BackColor = ModernTheme.Canvas
        End If
        If GB_Items IsNot Nothing Then
            GB_Items.BackColor = ModernTheme.Canvas
            GB_Items.Panel1.BackColor = ModernTheme.Canvas
            GB_Items.Panel2.BackColor = ModernTheme.Canvas
        End If
        ' The label lbl_1 takes the accent color.
        If lbl_1 IsNot Nothing Then lbl_1.BackColor = ModernTheme.Accent
    End Sub

    Private Sub StyleTotals()
        HighlightValue(Lbl_Total, ModernTheme.Accent)
        HighlightValue(lbl_ValTotal, ModernTheme.Accent)
        HighlightValue(lbl_ValChange, ModernTheme.Success)

        For Each lb As Label In New Label() {
            lbl_TxtTotal, lbl_TxtChange, Lbl_Discount, Lbl_Tax,
            Lbl_InvoiceNo, Lbl_ProductsNo}
            If lb Is Nothing Then Continue For
            lb.ForeColor = If(IsOnDarkBackground(lb),
                              ModernTheme.TextOnDarkMuted,
                              ModernTheme.TextSecondary)
        Next
    End Sub

    ' =========================================================
    '  Total values are highlighted in the given tone; on a dark
    '  background a lighter tint of it is used to keep them readable.
    ' =========================================================
    Private Sub HighlightValue(lbl As Label, tone As Color)
        If lbl Is Nothing Then Exit Sub
        If IsOnDarkBackground(lbl) Then
            ' On a dark background the label's own background is kept. On a light one it is
            ' cleared so the parent shows through.
            lbl.ForeColor = ModernTheme.Tint(tone, 0.55F)
        Else
            lbl.ForeColor = tone
            lbl.BackColor = Color.Transparent
        End If
    End Sub

    Private Function IsOnDarkBackground(lbl As Label) As Boolean
        Dim bg = lbl.BackColor
        ' A transparent (or nearly transparent) label takes its parent's
        ' background color.
        If bg.A < 32 AndAlso lbl.Parent IsNot Nothing Then bg = lbl.Parent.BackColor
        ' Luminance below 0.45 counts as dark.
        Return ModernTheme.Luminance(bg) < 0.45F
    End Function

    ' =========================================================
    '  The card panels (groups and items) get the canvas background and
    '  double buffering; the card widths are recomputed so that they fill
    '  the width of the panel.
    ' =========================================================
    Private Sub StyleItemPanels()
        For Each p As FlowLayoutPanel In New FlowLayoutPanel() {Pnl_GroupItems, Pnl_Items}
            If p Is Nothing Then Continue For
            p.BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(p)
            ' Every card added to the panel is given the shape and the hover effect.
            AddHandler p.ControlAdded, AddressOf ItemPanel_ControlAdded
            ' Each lambda captures its own panel rather than the shared loop variable.
            Dim hook As FlowLayoutPanel = p
            ' Recompute the card widths when the panel is resized and once
            ' the layout engine has arranged it.
            AddHandler hook.Resize, Sub(s, e) FitCards(hook)
            AddHandler hook.Layout, Sub(s, e) FitCards(hook)
        Next
    End Sub

    ' Fits the cards to the panel width; guarded against re-entry, since
    ' resizing the cards raises layout events again.
    Private Sub FitCards(pnl As FlowLayoutPanel)
        ' One flag serves both panels, so while one panel is being fitted, a fit request for the
        ' other is skipped.
        If _fitting OrElse pnl Is Nothing Then Exit Sub
        _fitting = True
        Try
            ' The second argument is True only for the category panel.
            SaleCards.Fit(pnl, ReferenceEquals(pnl, Pnl_GroupItems))
        Finally
            _fitting = False
        End Try
    End Sub

    ' Every category/item card added to a panel gets the common style
    ' (shape and hover), whoever created it.
    Private Sub ItemPanel_ControlAdded(sender As Object, e As ControlEventArgs)
        Dim btn = TryCast(e.Control, Button)
        If btn Is Nothing Then Exit Sub
        SaleCards.StyleSurface(btn)
        SaleCards.Style(btn, ReferenceEquals(sender, Pnl_GroupItems),
                        AddressOf Pnl_GroupItems_Click)
    End Sub

    ' Highlights the selected category card.
    Private Sub GroupCard_Click(sender As Object, e As EventArgs)
        SaleCards.MarkGroup(sender, e)
    End Sub

    ' Toggles the selected look of an item card.
    Private Sub MarkItemCard(card As Button, selected As Boolean)
        SaleCards.MarkItem(card, selected)
    End Sub

#Region "Quantity offers"

    ' =========================================================
    '  Quantity offers: the rules are evaluated by OfferEngine; the
    '  invoice rows show the granted benefit (free quantity and discount).
    ' =========================================================
    Private Sub SetupQuantityOffers()
        Try
            ' Kept in a variable so the same delegate instance can be removed on close.
            Dim onRulesChanged As EventHandler
            ' Load the rules now and reload them every minute, so that offers
            ' start or expire on their dates.
            ReloadOfferRules()
            ' 60000 ms is one minute.
            _offerTimer = New System.Windows.Forms.Timer With {.Interval = 60000}
            AddHandler _offerTimer.Tick, AddressOf OfferTimer_Tick
            _offerTimer.Start()

            ' Follow warehouse changes.
            AddHandler Cmb_Warehouse.SelectedValueChanged, AddressOf RefreshLineBalance
            AddHandler Cmb_Warehouse.SelectionChangeCommitted, AddressOf Warehouse_SelectionCommitted

            ' Reload as soon as the offers are changed, and unhook when the
            ' form closes.
            onRulesChanged = Sub(s, e)
                                 SafeUI.Post(Me, AddressOf RefreshOffers)
                             End Sub

            AddHandler OfferEngine.RulesChanged, onRulesChanged
            ' RulesChanged is reached through the OfferEngine type. Without this removal, a closed
            ' form would stay referenced and keep being posted refreshes.
            AddHandler Me.FormClosed, Sub(s, e) RemoveHandler OfferEngine.RulesChanged, onRulesChanged
        Catch ex As Exception
            Log_Error(Me.Text, "SetupQuantityOffers", ex)
        End Try
    End Sub

#End Region

    ' =========================================================
    '  Loads the offer rules for the selected branch and warehouse.
    ' =========================================================
    Private Sub ReloadOfferRules()
        Dim br As Integer? = Nothing
        Dim wh As Integer? = Nothing
        Dim tmp As Integer
        If Cmb_Branch.SelectedValue IsNot Nothing AndAlso
           Integer.TryParse(Convert.ToString(Cmb_Branch.SelectedValue), tmp) Then br = tmp
        If Cmb_Warehouse.SelectedValue IsNot Nothing AndAlso
           Integer.TryParse(Convert.ToString(Cmb_Warehouse.SelectedValue), tmp) Then wh = tmp
        _offerRules = OfferEngine.Load(br, wh)
    End Sub

    Private Sub RefreshOffers()
        Try
            ReloadOfferRules()
            ' Totals are recomputed only when the grid has rows, the screen is not in return mode
            ' and btn_DeleteInvoice is hidden.
            If gv_data.Rows.Count > 0 AndAlso Not RB_SalesBack.Checked AndAlso
               Not btn_DeleteInvoice.Visible Then SumTotal()
        Catch ex As Exception
            Log_Error(Me.Text, "RefreshOffers", ex)
        End Try
    End Sub

    ' Computes, row by row, the line total after the quantity offers, and
    ' shows the granted benefit on each row involved.
    Private Function OfferLineTotals() As Dictionary(Of Integer, Double)
        Dim discount As New Dictionary(Of Integer, Double)()
        Try
            ' On a return, the returned quantity is valued at the line's net
            ' unit price after the offer.
            If RB_SalesBack.Checked Then
                For i As Integer = 0 To gv_data.Rows.Count - 1
                    Dim row = gv_data.Rows(i)
                    If row.Cells("Col_Barcode").Value Is Nothing Then Continue For
                    Dim qty = Val(Convert.ToString(row.Cells("Col_Qty").Value))
                    Dim off = Val(Convert.ToString(row.Cells("Col_OfferPrice").Value))
                    Dim sp = Val(Convert.ToString(row.Cells("Col_SellPrice").Value))
                    Dim retQty = Val(Convert.ToString(row.Cells("Col_ReurnQty").Value))
                    ' On a return, the value is the returned quantity times the net unit price
                    ' after the offer. Example: qty 4, price 5, offer 5 gives (20 − 5) / 4 = 3.75
                    ' per unit, so 2 returned gives 7.5. Rows with no offer or zero quantity get
                    ' no entry.
                    If off > 0 AndAlso qty > 0 Then discount(i) = retQty * ((qty * sp) - off) / qty
                Next
                Return discount
            End If

            ' Describe the invoice lines for the engine, keyed by their row index.
            Dim lines As New List(Of OfferEngine.Line)()
            For i As Integer = 0 To gv_data.Rows.Count - 1
                Dim row = gv_data.Rows(i)
                If row.Cells("Col_Barcode").Value Is Nothing Then Continue For
                Dim gid As Integer? = Nothing
                Dim g As Integer
                If Integer.TryParse(Convert.ToString(row.Cells("Col_GroupID").Value), g) Then gid = g
                ' Key is the grid row index. The results are mapped back through
                ' gv_data.Rows(l.Key), so the grid rows must not be added, removed or reordered
                ' during this evaluation.
                lines.Add(New OfferEngine.Line With {
                    .Key = i,
                    .Barcode = Convert.ToString(row.Cells("Col_Barcode").Value),
                    .GroupID = gid,
                    .Qty = CDec(Val(Convert.ToString(row.Cells("Col_Qty").Value))),
                    .UnitPrice = CDec(Val(Convert.ToString(row.Cells("Col_SellPrice").Value)))
                })
            Next

            ' When the debug flag file exists, the engine's notes are traced.
            Dim debugOffers As Boolean = File.Exists(OfferDebugFlag)
            Dim debugNotes As Dictionary(Of Integer, String) =
                If(debugOffers, New Dictionary(Of Integer, String), Nothing)
            Dim results = OfferEngine.EvaluateInvoice(_offerRules, lines, debugNotes)

            For Each l In lines
                Dim row = gv_data.Rows(l.Key)
                Dim r As OfferEngine.Result = Nothing
                results.TryGetValue(l.Key, r)
                ShowOfferOnRow(row, r)
                If r IsNot Nothing Then
                    ' Line total after the offer discount
                    discount(l.Key) = CDbl(Math.Round(l.Qty * l.UnitPrice - r.Discount, VarCurrencyDecimalDigit))
                ElseIf debugOffers AndAlso debugNotes.ContainsKey(l.Key) Then
                    ' Trace why no offer was applied to this line.
                    CrashLog.Trace("Offer: " & l.Barcode & " × " & l.Qty.ToString("0.###") &
                        " @ " & l.UnitPrice.ToString("0.###") & " — " & ChrW(1604) & ChrW(1575) & " " &
                        ChrW(1593) & ChrW(1585) & ChrW(1590) & ": " & debugNotes(l.Key))
                End If
            Next
            If debugOffers Then
                CrashLog.Trace("Offer: " & _offerRules.Count & " " & ChrW(1593) & ChrW(1585) & ChrW(1590) & " " &
                    ChrW(1587) & ChrW(1575) & ChrW(1585) & ChrW(1610) & "، " & results.Count & " " &
                    ChrW(1587) & ChrW(1591) & ChrW(1585) & " " & ChrW(1593) & ChrW(1604) & ChrW(1610) & ChrW(1607) & " " &
                    ChrW(1593) & ChrW(1585) & ChrW(1590) & " " & ChrW(1605) & ChrW(1606) & " " &
                    lines.Count)
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "OfferLineTotals", ex)
        End Try
        ' If an exception occurs, the entries gathered before it are still returned.
        Return discount
    End Function

    ' Writes on the invoice row what the offer grants: the offer note after
    ' the item name, the free quantity, the discount and a tooltip on the total.
    Private Sub ShowOfferOnRow(row As DataGridViewRow, result As OfferEngine.Result)
        ' Strip any earlier offer note from the item name.
        Dim nm As String = Convert.ToString(row.Cells("Col_ItemName").Value)
        ' Ordinal search for the mark. Cutting at it lets the note be rewritten on each evaluation
        ' without piling up.
        Dim i As Integer = nm.IndexOf(OfferMark, StringComparison.Ordinal)
        If i >= 0 Then nm = nm.Substring(0, i)

        If result Is Nothing Then
            ' The name cell is written back only when an old note was actually removed.
            If i >= 0 Then row.Cells("Col_ItemName").Value = nm
            row.Cells("Col_OfferQty").Value = 0
            row.Cells("Col_OfferPrice").Value = 0
            row.Cells("Col_Total").ToolTipText = ""
        Else
            row.Cells("Col_ItemName").Value = nm & OfferMark & result.Label
            row.Cells("Col_OfferQty").Value = CDbl(result.FreeQty)
            row.Cells("Col_OfferPrice").Value = CDbl(Math.Round(result.Discount, VarCurrencyDecimalDigit))
            row.Cells("Col_Total").ToolTipText = result.Label & vbCrLf &
                                                 UiText.T("الخصم: ") & result.Discount.ToString("0.###")
        End If
    End Sub

    ' =========================================================
    '  Price levels (1, 2, 3) for the whole invoice or for a single line
    ' =========================================================
    Private Sub SetupPriceLevels()
        Try
            Dim lineMenu As ContextMenuStrip
            ' Runs only once: it exits when the combo already exists, or when GroupBox3 or
            ' Cmb_Customers is missing.
            If Not (_levelCombo Is Nothing AndAlso GroupBox3 IsNot Nothing) OrElse Cmb_Customers Is Nothing Then Exit Sub
            Dim pnl As New Panel With {
                .Dock = DockStyle.Right,
                .Width = 150,
                .Padding = New Padding(8, 1, 0, 0),
                .BackColor = Color.Transparent,
                .Name = "Pnl_PriceLevel"}
            _levelCombo = New ComboBox With {
                .DropDownStyle = ComboBoxStyle.DropDownList,
                .Dock = DockStyle.Top,
                .Font = Cmb_Customers.Font,
                .Name = "Cmb_PriceLevel"}
            _levelCombo.Items.AddRange(LevelNames)
            _levelCombo.SelectedIndex = 0
            pnl.Controls.Add(_levelCombo)
            GroupBox3.Controls.Add(pnl)
            GroupBox3.Controls.SetChildIndex(pnl, 0)
            Dim tip As New ToolTip()
            tip.SetToolTip(_levelCombo, UiText.T("مستوى السعر للفاتورة — Ctrl+1 / 2 / 3، ولسطر واحد: زرّ الفأرة الأيمن على السطر"))
            AddHandler _levelCombo.SelectionChangeCommitted, AddressOf SelectPriceLevel
            AddHandler Cmb_Customers.SelectedValueChanged, AddressOf ShowCustomerLevel
            AddHandler Me.KeyDown, AddressOf PriceLevel_KeyDown

            ' Right-click menu on a grid line: price level for that line only.
            lineMenu = New ContextMenuStrip With {.RightToLeft = RightToLeft.Yes}
            For n As Integer = 1 To 3
                ' Each menu item's lambda needs its own copy of the level. The loop variable
                ' itself is shared across iterations.
                Dim lvl As Integer = n
                Dim item As ToolStripItem = lineMenu.Items.Add("سعر هذا السطر: " & LevelNames(n - 1))
                AddHandler item.Click, Sub(s, e) ApplyLineLevel(lvl)
            Next
            AddHandler gv_data.CellMouseDown,
                Sub(s, e)
                    If e.Button <> MouseButtons.Right OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
                    ' ApplyLineLevel acts on CurrentRow, so the right-clicked cell is made current
                    ' before the menu opens.
                    gv_data.CurrentCell = gv_data.Rows(e.RowIndex).Cells(e.ColumnIndex)
                    lineMenu.Show(MousePosition)
                End Sub
            AddHandler gv_data.CellFormatting, AddressOf PriceLevel_CellFormatting
            AddHandler gv_data.DataBindingComplete, AddressOf HideLevelColumn
            ApplyCustomerLevel()
        Catch ex As Exception
            Log_Error(Me.Text, "SetupPriceLevels", ex)
        End Try
    End Sub

    Private Function CanChangePriceLevel() As Boolean
        If Not AppPermissions.CanUsePriceLevels Then
            Toast.Warn(Me, UiText.T("لا تملك صلاحية الأسعار 1 و2 و3."))
            Return False
        End If
        If AppPermissions.CanEdit("Frm_SalesPOS") Then Return True
        Toast.Warn(Me, UiText.T("تغيير مستوى السعر يحتاج صلاحية «تعديل» على شاشة البيع."))
        Return False
    End Function

    ' Ctrl+1 / Ctrl+2 / Ctrl+3 choose the price level of the invoice.
    Private Sub PriceLevel_KeyDown(sender As Object, e As KeyEventArgs)
        ' Ctrl+Alt combinations are ignored; AltGr also produces them.
        If Not e.Control OrElse e.Alt Then Exit Sub
        Dim level As Integer = 0
        Select Case e.KeyCode
            Case Keys.D1, Keys.NumPad1
                level = 1
            Case Keys.D2, Keys.NumPad2
                level = 2
            Case Keys.D3, Keys.NumPad3
                level = 3
        End Select
        If level = 0 Then Exit Sub
        ' The key is consumed even when permission is refused. A denied Ctrl+digit therefore never
        ' reaches the focused control.
        e.Handled = True
        e.SuppressKeyPress = True
        If Not CanChangePriceLevel() Then Exit Sub
        ' From here on, the customer's level no longer overrides the invoice level, until
        ' ResetPriceLevel.
        _priceLevelChosenByUser = True
        ApplyPriceType(level)
    End Sub

    ' Takes the price level from the selected customer, unless the user
    ' has chosen one.
    Private Sub ApplyCustomerLevel()
        If _priceLevelChosenByUser OrElse _levelCombo Is Nothing Then Exit Sub
        Dim level As Integer = 1
        Try
            If Dt_Customers IsNot Nothing AndAlso Cmb_Customers.SelectedValue IsNot Nothing AndAlso
               Not TypeOf Cmb_Customers.SelectedValue Is DataRowView Then
                Dim found() As DataRow = Dt_Customers.Select("ID=" & ToInt(Cmb_Customers.SelectedValue, 0))
                If found.Length > 0 AndAlso Dt_Customers.Columns.Contains("PriceType") AndAlso
                   Not IsDBNull(found(0)("PriceType")) Then level = Convert.ToInt32(found(0)("PriceType"))
            End If
        Catch ex As Exception
            Log_Error("Frm_SalesPOS", "ApplyCustomerLevel", ex)
        End Try
        ' A missing, null or out-of-range customer level falls back to level 1.
        If level < 1 OrElse level > 3 Then level = 1
        ApplyPriceType(level)
    End Sub

    Friend Sub ResetPriceLevel()
        _priceLevelChosenByUser = False
        ApplyCustomerLevel()
    End Sub

    Private Sub ShowLevel()
        If _levelCombo Is Nothing Then Exit Sub
        ' Raised while the combo is set from code, so code that checks it can tell this apart from
        ' a user choice.
        _settingLevel = True
        _levelCombo.SelectedIndex = _priceLevel - 1
        _settingLevel = False
    End Sub

    ' Applies the level to the invoice; lines that were given their own
    ' level (stored negative) keep it.
    Private Sub ApplyPriceType(level As Integer)
        ' Clamped to 1..3, which ShowLevel relies on when it uses the value as a combo index.
        _priceLevel = Math.Max(1, Math.Min(3, level))
        ShowLevel()
        ' Item cards are refreshed even when the grid has no DataTable bound.
        RefreshItemButtonPrices()
        Dim table As DataTable = TryCast(gv_data.DataSource, DataTable)
        If table Is Nothing Then Exit Sub
        EnsureLevelColumn(table)
        Dim changed As Boolean = False
        For Each r As DataRow In table.Rows
            If r.RowState = DataRowState.Deleted Then Continue For
            ' Rows with a negative level keep their own price. Rows with no level yet (DBNull) or
            ' a positive one follow the invoice level.
            If Not IsDBNull(r(LevelColumn)) AndAlso Convert.ToInt32(r(LevelColumn)) < 0 Then Continue For
            ' RepriceRow runs for every row; changed stays True once any row's price changed.
            changed = If(RepriceRow(r, _priceLevel, False), True, changed)
        Next
        ' Totals are recomputed once, only when some price actually changed.
        If changed Then SumTotal()
    End Sub

    Private Sub ApplyLineLevel(level As Integer)
        If gv_data.CurrentRow Is Nothing OrElse Not CanChangePriceLevel() Then Exit Sub
        Dim view As DataRowView = TryCast(gv_data.CurrentRow.DataBoundItem, DataRowView)
        If view Is Nothing Then Exit Sub
        EnsureLevelColumn(view.Row.Table)
        If RepriceRow(view.Row, level, True) Then SumTotal()
    End Sub

    Private Function RepriceRow(r As DataRow, level As Integer, byLine As Boolean) As Boolean
        Dim barcode As String = Convert.ToString(r("ProductBarcode")).Trim()
        ' A line with no barcode is neither repriced nor given a level.
        If barcode.Length = 0 Then Return False
        Dim prices() As Double = LevelPrices(barcode)
        If prices Is Nothing Then Return False
        ' PickLevelPrice falls back to the level-1 price when the chosen level has none. Example:
        ' prices {10, 0, 8} give 10 for level 2 and 8 for level 3. With VarCurrencyValue 1.5,
        ' level 3 becomes 12.
        Dim price As Double = PickLevelPrice(prices, level) * VarCurrencyValue
        ' The level is stored negative when it was chosen for this line alone. ApplyPriceType
        ' skips negative rows, so a per-line choice survives later invoice-wide changes. It is
        ' written before the price comparison, so the level is recorded even when the price does
        ' not change.
        r(LevelColumn) = If(byLine, -level, level)
        ' A near-equal price counts as unchanged and returns False. The caller then skips
        ' SumTotal.
        If Math.Abs(Val(Convert.ToString(r("SellPrice"))) - price) < 0.0000001 Then Return False
        ' Both SellPrice and Price receive the new level price.
        r("SellPrice") = price
        r("Price") = price
        Return True
    End Function

    ' The price of the level, or the sale price when that level has none.
    Private Shared Function PickLevelPrice(prices() As Double, level As Integer) As Double
        ' The level is clamped to 1..3 before it is used as an index, so any integer is accepted.
        Dim p As Double = prices(Math.Max(1, Math.Min(3, level)) - 1)
        Return If(p > 0, p, prices(0))
    End Function

    Private Function LevelPrices(barcode As String) As Double()
        Dim cached() As Double = Nothing
        ' Only successful lookups are cached. A failed or empty lookup returns Nothing and is
        ' queried again on the next call.
        If _levelPrices.TryGetValue(barcode, cached) Then Return cached
        Try
            Dim dt As DataTable = New DA_POS.DA_Products().GetProductsByBarcode(New SELNOLOR.BR_Products With {.ProductBarcode = barcode})
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return Nothing
            cached = LevelPricesOf(dt.Rows(0))
            _levelPrices(barcode) = cached
            Return cached
        Catch ex As Exception
            Log_Error(Me.Text, "LevelPrices", ex)
            Return Nothing
        End Try
    End Function

    Private Shared Function LevelPricesOf(row As DataRow) As Double()
        Dim priceOf As Func(Of String, Double) =
            Function(col As String) If(row.Table.Columns.Contains(col), Val(Convert.ToString(row(col))), 0)
        Return New Double() {priceOf("SellPrice"), priceOf("Price2"), priceOf("Price3")}
    End Function

    Private Function SellPriceForLevel(productRow As DataRow) As Double
        Dim prices() As Double = LevelPricesOf(productRow)
        Dim barcode As String = Convert.ToString(productRow("ProductBarcode")).Trim()
        ' Seeds the cache from the row already loaded, so repricing this barcode needs no query.
        If barcode.Length > 0 Then _levelPrices(barcode) = prices
        Return PickLevelPrice(prices, _priceLevel)
    End Function

    Private Function ItemButtonPriceText(row As DataRow, taxFactor As Double, priceLabel As Label) As String
        Dim info As New ItemButtonPrice With {.Prices = LevelPricesOf(row), .TaxFactor = taxFactor}
        ' The prices are kept on the label so RefreshItemButtonPrices can rewrite its text for
        ' another level without querying.
        priceLabel.Tag = info
        Return FormatButtonPrice(info)
    End Function

    Private Function FormatButtonPrice(info As ItemButtonPrice) As String
        ' Example: level price 10, tax factor 1.15, currency value 1 gives "11.500" followed by
        ' the symbol.
        Return (PickLevelPrice(info.Prices, _priceLevel) * info.TaxFactor * VarCurrencyValue).ToString("N3") & " " & VarCurrencySymbol
    End Function

    Private Sub PrintRecalledHold(recalledHoldId As Object)
        Try
            If Not AppOptions.PrintOnHoldRecall Then Exit Sub
            ' Nothing and "-1" both mean there is no recalled hold to print.
            If recalledHoldId Is Nothing OrElse Convert.ToString(recalledHoldId) = "-1" Then Exit Sub
            PublicCls_Sales.PrintHoldProForma(recalledHoldId)
            Toast.Success(Me, UiText.T("طُبع إيصال الفاتورة المبدئية."))
        Catch ex As Exception
            Log_Error(Me.Text, "PrintRecalledHold", ex)
        End Try
    End Sub

    ' Rewrites the prices shown on the item cards for the current level.
    Private Sub RefreshItemButtonPrices()
        Try
            If Pnl_Items Is Nothing Then Exit Sub
            For Each card As Control In Pnl_Items.Controls
                For Each child As Control In card.Controls
                    ' Only child controls tagged with ItemButtonPrice are rewritten; other
                    ' children are left as they are.
                    Dim info As ItemButtonPrice = TryCast(child.Tag, ItemButtonPrice)
                    If info IsNot Nothing Then child.Text = FormatButtonPrice(info)
                Next
            Next
        Catch ex As Exception
            Log_Error(Me.Text, "RefreshItemButtonPrices", ex)
        End Try
    End Sub

    Private Sub MarkNewLineLevel(line As DataRow)
        EnsureLevelColumn(line.Table)
        ' New lines take the invoice level as a positive value, so later invoice-level changes
        ' reprice them.
        line(LevelColumn) = _priceLevel
    End Sub

    Private Shared Sub EnsureLevelColumn(table As DataTable)
        If table IsNot Nothing AndAlso Not table.Columns.Contains(LevelColumn) Then table.Columns.Add(LevelColumn, GetType(Integer))
    End Sub

    ' Tooltip on the sell price cell: the level of the line.
    Private Sub PriceLevel_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        If gv_data.Columns(e.ColumnIndex).Name <> "Col_SellPrice" Then Exit Sub
        Dim view As DataRowView = TryCast(gv_data.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If Not (view IsNot Nothing AndAlso view.Row.Table.Columns.Contains(LevelColumn)) OrElse
           IsDBNull(view.Row(LevelColumn)) Then Exit Sub
        ' The sign only marks a per-line choice, so it is dropped to index LevelNames.
        Dim level As Integer = Math.Abs(Convert.ToInt32(view.Row(LevelColumn)))
        ' Guards the LevelNames index against stored values outside 1..3.
        If level < 1 OrElse level > 3 Then Exit Sub
        gv_data.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = LevelNames(level - 1) &
            If(Convert.ToInt32(view.Row(LevelColumn)) < 0, UiText.T(" — مختار لهذا السطر"), "")
    End Sub

End Class
