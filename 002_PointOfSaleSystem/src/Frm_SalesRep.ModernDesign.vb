' Restyles the sales-report form at runtime and wires its filters, grids and totals.
' ApplyModernDesign is the entry point and runs once: it loads the accent colour, then builds the
' header, tabs, filter row, the two grid cards and the totals band in that order. After that it
' hands the search button, filter panel and the action buttons made by BuildActions to ReportBar.
' The form fields _fUsers, _fCustomers, _fBranches and _fStores are filled by BuildFilters and
' later read by ApplyFilterLists when a BR_MasterInvoice query is prepared. Grid column widths are
' recomputed after every data binding, and the splitter share is re-applied on every resize.
Partial Class Frm_SalesRep
    Inherits PointOfSale_System.Frm_Design

    ''' <summary>
    ''' Copies each multi-select filter's ListValue onto the query object, passing an empty string
    ''' for any filter that BuildFilters has not yet created.
    ''' </summary>
    Private Sub ApplyFilterLists(f As SELNOLOR.BR_MasterInvoice)
        f.UsersList = If(_fUsers Is Nothing, "", _fUsers.ListValue)
        f.CustomersList = If(_fCustomers Is Nothing, "", _fCustomers.ListValue)
        f.BranchesList = If(_fBranches Is Nothing, "", _fBranches.ListValue)
        f.StoresList = If(_fStores Is Nothing, "", _fStores.ListValue)
    End Sub

    Friend Sub ApplyModernDesign()
        ' The flag is set before the Try, so a design pass that fails part-way is logged and never
        ' retried.
        If _repDesignApplied Then Return
        _repDesignApplied = True
        Try
            ' The accent is loaded first because the builders below read ModernTheme colours such
            ' as Accent when they style controls.
            Modern.ModernTheme.LoadAccentFromSettings(
                Convert.ToString(My.Settings("SystemColor")))
            ' Layout is suspended while controls are re-docked and re-parented, and resumed only
            ' after everything is attached.
            Me.SuspendLayout()
            Me.BackColor = Modern.ModernTheme.Canvas
            Modern.ModernTheme.EnableDoubleBuffer(Me)
            Modern.ModernSkin.Apply(Me)
            Modern.ModernLayout.HideRulerPanels(Me)
            Modern.ModernLayout.StatusBar(lbl_Error, 30)

            BuildHeader()
            StyleTabs()
            BuildFilters()
            BuildGrids()
            BuildTotals()

            ' ReportBar.Attach must run before the Find calls below, because they look up the
            ' control named "ReportBar" that it places on the form.
            ReportBar.Attach(Me, Btn_SearchInv, Btn_SalesRep)
            ' Btn_SearchInv is parked at 1x1 and cannot take focus, so keys typed on the bar's search button
            ' (its first) go to Btn_SearchInv's KeyDown, which shows Btn_Clean on "clean".
            AddHandler Me.Controls.Find("ReportBar", True)(0).Controls(0).KeyDown, AddressOf Btn_SearchInv_KeyDown
            ' The filter panel is attached after BuildFilters and BuildTotals, since it receives
            ' GroupBox2 and the ReportBar found above.
            _filters.Attach(TabPage1, Btn_SearchInv, SplitContainer1, GroupBox2,
                Me.Controls.Find("ReportBar", True).FirstOrDefault())
            ' _actionButtons is only filled by BuildActions inside BuildTotals, so this menu
            ' depends on that earlier step.
            ReportBar.AddMenu(Me, Says("تقارير وطباعة", "Reports & print"), _actionButtons)

            Me.ResumeLayout(True)
            ' Runs after ResumeLayout so the header positions use the final docked size of
            ' GroupBox9.
            LayoutHeader()
        Catch ex As Exception
            Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns GroupBox9 into a full-width top card with the title label and the close button; their
    ''' positions are computed by LayoutHeader.
    ''' </summary>
    Private Sub BuildHeader()
        If GroupBox9 Is Nothing Then Return

        GroupBox9.Dock = DockStyle.Top
        GroupBox9.Height = HeaderHeight
        Modern.ModernLayout.NormalizeCardBand(GroupBox9)
        GroupBox9.BackColor = Modern.ModernTheme.Surface
        Modern.ModernSkinCards.MakeCard(GroupBox9, Nothing, 0)

        If Label19 IsNot Nothing Then
            Label19.Dock = DockStyle.None
            Label19.AutoSize = True
            Label19.BackColor = Color.Transparent
            Label19.ForeColor = Modern.ModernTheme.TextPrimary
            Label19.Font = Modern.ModernTheme.GetFont(14, FontStyle.Bold)
        End If

        If Btn_CloseSol IsNot Nothing Then
            Btn_CloseSol.Dock = DockStyle.None
            Btn_CloseSol.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            Btn_CloseSol.Size = New Size(42, 32)
            Btn_CloseSol.FlatStyle = FlatStyle.Flat
            Btn_CloseSol.FlatAppearance.BorderSize = 0
            Btn_CloseSol.Cursor = Cursors.Hand
        End If

        ' Re-centres the title and the close button whenever the header band changes size.
        AddHandler GroupBox9.Resize, Sub(sender, e) LayoutHeader()
    End Sub

    ''' <summary>
    ''' Puts the title 24 px from the right edge and the close button 18 px from the left, both
    ''' centred vertically. For example, with a client area of 1000×60 and a 200×30 title, the title
    ''' goes to (776, 15) and the 42×32 button to (18, 14).
    ''' </summary>
    Private Sub LayoutHeader()
        If GroupBox9 Is Nothing OrElse Label19 Is Nothing Then Return
        Dim inner As Integer = GroupBox9.ClientSize.Height
        Label19.Location =
            New Point(GroupBox9.ClientSize.Width - Label19.Width - 24,
                      (inner - Label19.Height) \ 2)
        If Btn_CloseSol IsNot Nothing Then
            Btn_CloseSol.Location =
                New Point(18, (inner - Btn_CloseSol.Height) \ 2)
        End If
        GroupBox9.Invalidate()
    End Sub

    Private Sub StyleTabs()
        If TabControl1 Is Nothing Then Return
        Modern.ModernSkinCards.MakeFlatTabs(TabControl1)

        ' With a single page, the tab strip is collapsed to a fixed one-pixel item height so the
        ' page shows without a usable tab header.
        If TabControl1.TabPages.Count = 1 Then
            TabControl1.Appearance = TabAppearance.FlatButtons
            TabControl1.SizeMode = TabSizeMode.Fixed
            TabControl1.ItemSize = New Size(0, 1)
        End If

        For Each page As TabPage In TabControl1.TabPages
            page.BackColor = Modern.ModernTheme.Canvas
            page.UseVisualStyleBackColor = False
            page.Padding = New Padding(8, 2, 8, 2)
        Next
    End Sub

    ''' <summary>
    ''' Wraps four combo boxes in MultiFilter objects, pairs each filter control with its caption
    ''' label and hands the list to CompactFilters, which supplies the panel added to TabPage1.
    ''' </summary>
    Private Sub BuildFilters()
        _fUsers = New MultiFilter(Cmb_Users, UiText.T("اختيار المستخدمين"), UiText.T("مستخدم"))
        _fCustomers = New MultiFilter(Cmb_Customers, UiText.T("اختيار العملاء"), UiText.T("عميل"))
        _fBranches = New MultiFilter(Cmb_Branch, UiText.T("اختيار الفروع"), UiText.T("فرع"))
        _fStores = New MultiFilter(Cmb_Warehouse, UiText.T("اختيار المستودعات"), UiText.T("مستودع"))

        If btn_Keyboard IsNot Nothing Then
            btn_Keyboard.Text = String.Empty
            Modern.ModernLayout.Secondary(btn_Keyboard)
        End If

        ' Creates the item-picker button in code; it sits beside the barcode box and opens
        ' PickItems.
        Dim btn_PickItems As New Button With {.Text = "…", .Cursor = Cursors.Hand}
        _actionTips.SetToolTip(btn_PickItems, UiText.T("اختيار أصناف…"))
        AddHandler btn_PickItems.Click, Sub(sender, e) PickItems()

        ' The list order is the order in which the pairs are passed to CompactFilters; the
        ' multi-select combos and the two text boxes are first joined with their side buttons by
        ' WithSideButton.
        Dim labelledFilters As New List(Of KeyValuePair(Of Control, Control)) From {
            Pair(Label10, Dtp_FromDate),
            Pair(Label1, Dtp_ToDate),
            Pair(Label4, MTxt_FromTime),
            Pair(Label5, MTxt_ToTime),
            Pair(Label11, Modern.ModernLayout.WithSideButton(Cmb_Customers, _fCustomers.Button, 28)),
            Pair(Label16, Cmb_PayType),
            Pair(Label8, Modern.ModernLayout.WithSideButton(Cmb_Users, _fUsers.Button, 28)),
            Pair(Label3, Modern.ModernLayout.WithSideButton(Cmb_Branch, _fBranches.Button, 28)),
            Pair(Label2, Cmb_PointNo),
            Pair(Label12, Modern.ModernLayout.WithSideButton(Cmb_Warehouse, _fStores.Button, 28)),
            Pair(Label14, Cmb_ProductsGroup),
            Pair(Label13, Modern.ModernLayout.WithSideButton(Txt_ProductName, btn_Keyboard, 34)),
            Pair(Label9, Modern.ModernLayout.WithSideButton(Txt_Barcode, btn_PickItems, 34)),
            Pair(Label7, Txt_FromInvoice),
            Pair(Label6, Txt_ToInvoice),
            Pair(Label15, Cmb_GroupID),
            Pair(CB_Deleviry, Cmb_Delivery)
            }

        If Btn_SearchInvoice IsNot Nothing Then Btn_SearchInvoice.Visible = False

        _filters = New CompactFilters(labelledFilters,
                        CompactFilters.StackedRadios(RB_SalesBills, RB_SalesBack), 140)
        _filterRow = _filters.Panel
        TabPage1.Controls.Add(_filterRow)

        ' The original designer group boxes are hidden because their controls have been moved into
        ' the compact filter row.
        For Each drop As GroupBox In {GroupBox1, GroupBox4, GroupBox5, GroupBox6}
            If drop IsNot Nothing Then drop.Visible = False
        Next
    End Sub

    Private Shared Function Pair(cap As Control,
                                 ctl As Control) As KeyValuePair(Of Control, Control)
        Return New KeyValuePair(Of Control, Control)(cap, ctl)
    End Function

    ''' <summary>
    ''' The barcode box holds a comma-separated list of codes. For example, "A1،B2,,C3" splits on
    ''' both the ASCII and the Arabic comma into A1, B2 and C3, with the empty entry dropped.
    ''' </summary>
    Private Sub PickItems()
        Dim picked = Txt_Barcode.Text.Split(New Char() {","c, "،"c},
                                   StringSplitOptions.RemoveEmptyEntries)
        Using picker As New MultiItemPicker(picked)
            ' A cancelled dialog leaves both text boxes unchanged.
            If picker.ShowDialog(Me) <> DialogResult.OK Then Return
            ' Writes the picked codes back with ASCII commas only, whichever separator was typed.
            Txt_Barcode.Text = String.Join(",", picker.PickedCodes)
            ' A non-empty pick clears the product-name box; picking nothing leaves it as it was.
            If picker.PickedCodes.Count > 0 Then Txt_ProductName.Text = String.Empty
        End Using
    End Sub

    ''' <summary>
    ''' Places the master grid in Panel1 and the detail grid in Panel2, each inside a card, with a
    ''' 320 px minimum width for each side.
    ''' </summary>
    Private Sub BuildGrids()
        If SplitContainer1 Is Nothing Then Return
        SplitContainer1.BorderStyle = BorderStyle.None
        SplitContainer1.BackColor = Modern.ModernTheme.Canvas
        SplitContainer1.SplitterWidth = 8
        SplitContainer1.Panel1MinSize = 320
        SplitContainer1.Panel2MinSize = 320
        SplitContainer1.Panel1.BackColor = Modern.ModernTheme.Canvas
        SplitContainer1.Panel2.BackColor = Modern.ModernTheme.Canvas
        SplitContainer1.Panel1.Padding = New Padding(0, 8, 0, 8)
        SplitContainer1.Panel2.Padding = New Padding(0, 8, 0, 8)

        ' Either card is Nothing when its grid is missing, since WrapGrid returns Nothing in that
        ' case.
        _masterCard = WrapGrid(gv_data, SplitContainer1.Panel1)
        _detailCard = WrapGrid(gv_DetailsInvoice, SplitContainer1.Panel2)

        FitColumns(gv_data)
        FitColumns(gv_DetailsInvoice)
        AddHandler SplitContainer1.Resize, AddressOf Split_Resize
        ApplySplitShare()
    End Sub

    ''' <summary>
    ''' Adds the card to the host panel first and then moves the grid into the card, so the grid
    ''' fills the card and the card fills the panel.
    ''' </summary>
    Private Function WrapGrid(grid As DataGridView,
                              host As Control) As Modern.ModernCard
        If grid Is Nothing OrElse host Is Nothing Then Return Nothing

        Dim card As New Modern.ModernCard With {
            .Dock = DockStyle.Fill,
            .Padding = New Padding(1)
        }
        host.Controls.Add(card)
        card.Controls.Add(grid)

        grid.Dock = DockStyle.Fill
        Modern.ModernSkin.SkinGrid(grid)
        grid.DefaultCellStyle.Padding = New Padding(9, 3, 9, 3)
        grid.RowTemplate.Height = 30

        ' The header starts at HeaderHeight and is then allowed to auto-size, so headers wrapped
        ' at spaces can grow taller.
        grid.ColumnHeadersHeight = HeaderHeight
        grid.ColumnHeadersHeightSizeMode =
            DataGridViewColumnHeadersHeightSizeMode.AutoSize
        grid.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        grid.AllowUserToResizeColumns = True

        Modern.ModernTheme.EnableDoubleBuffer(grid)
        Return card
    End Function

    ''' <summary>
    ''' Sets each visible column's minimum to its header floor and its fill weight to the larger of
    ''' that minimum and its designer width. For example, a 100 px column with a 70 px floor gets
    ''' weight 100, so fill mode shares space in proportion to the designer widths.
    ''' </summary>
    Private Sub FitColumns(grid As DataGridView)
        If grid Is Nothing Then Return
        For Each col As DataGridViewColumn In grid.Columns
            If Not col.Visible Then Continue For
            col.MinimumWidth = HeaderFloor(grid, col)
            col.FillWeight = Math.Max(col.MinimumWidth, col.Width)
            col.DefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        Next
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' Attached once per grid, because BuildGrids calls FitColumns once for each grid.
        AddHandler grid.DataBindingComplete,
            New DataGridViewBindingCompleteEventHandler(
                AddressOf Grid_DataBindingComplete)
    End Sub

    ''' <summary>
    ''' Headers wrap at spaces, so a column only needs room for its widest single word in bold 9.75
    ''' pt, plus the cell's horizontal padding and 12 px. With 9+9 padding (pad 30), a 50 px word
    ''' gives 80, while a 30 px word gives 60, which is raised to the 70 px floor; a header that is
    ''' Nothing also yields 70.
    ''' </summary>
    Private Function HeaderFloor(grid As DataGridView,
                                 col As DataGridViewColumn) As Integer
        Dim pad As Integer = grid.DefaultCellStyle.Padding.Horizontal + 12
        Dim word As Integer = 0
        Using f As Font = Modern.ModernTheme.GetFont(9.75F, FontStyle.Bold)
            For Each part As String In (If(col.HeaderText, "").Split(" "c))
                word = Math.Max(word, TextRenderer.MeasureText(part, f).Width)
            Next
        End Using
        Return Math.Max(70, word + pad)
    End Function

    Private Sub Grid_DataBindingComplete(sender As Object,
                                         e As DataGridViewBindingCompleteEventArgs)
        Dim grid As DataGridView = TryCast(sender, DataGridView)
        ' _autoFitting stops this handler from re-entering while it is still resizing columns.
        If grid Is Nothing OrElse _autoFitting Then Return
        _autoFitting = True
        Try
            ' Fill mode is switched off first so that AutoResizeColumns can measure the real
            ' content widths.
            grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            For Each col As DataGridViewColumn In grid.Columns
                If col.Visible Then col.MinimumWidth = HeaderFloor(grid, col)
            Next
            grid.AutoResizeColumns(
                DataGridViewAutoSizeColumnsMode.DisplayedCellsExceptHeader)

            Dim want As Integer = 0
            For Each col As DataGridViewColumn In grid.Columns
                If Not col.Visible Then Continue For
                ' Each column gets its measured width plus 10 px, but never less than its header
                ' floor; that value becomes both its minimum and its fill weight.
                Dim colW As Integer =
                    Math.Max(col.Width + 10, HeaderFloor(grid, col))
                col.MinimumWidth = colW
                col.FillWeight = colW
                want += colW
            Next

            ' The space actually available for columns: client width minus the row headers (when
            ' shown) and minus the room a vertical scrollbar takes.
            Dim viewport As Integer =
                grid.ClientSize.Width -
                (If(grid.RowHeadersVisible, grid.RowHeadersWidth, 0)) -
                SystemInformation.VerticalScrollBarWidth
            ' For example, columns needing 120, 90 and 200 give want = 410; in a 600 px grid with
            ' 41 px row headers and a 17 px scrollbar the viewport is 542, so Fill stretches the
            ' columns by weight. Otherwise each column is pinned at its minimum and the grid
            ' scrolls horizontally.
            If want <= viewport Then
                grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            Else
                For Each col As DataGridViewColumn In grid.Columns
                    If col.Visible Then col.Width = col.MinimumWidth
                Next
            End If
            grid.ScrollBars = ScrollBars.Both

            ' In the master grid only, the invoice number and date columns are frozen so they stay
            ' visible while scrolling sideways.
            If grid Is gv_data Then
                For Each nm As String In {"Col_InvoiceID", "Col_InvoiceDate"}
                    If grid.Columns.Contains(nm) Then grid.Columns(nm).Frozen = True
                Next
            End If
        Catch ex As Exception
            Log_Error(Me.Name, "Grid_DataBindingComplete", ex)
        Finally
            ' Clears the guard even after a logged failure, so the next binding is measured again.
            _autoFitting = False
        End Try
    End Sub

    Private Sub Split_Resize(sender As Object, e As EventArgs)
        ApplySplitShare()
    End Sub

    ''' <summary>
    ''' Gives the master panel the MasterShare fraction of the width, clamped between Panel1MinSize
    ''' and the width left after Panel2MinSize and the splitter. At 1000 px the clamp range is 320
    ''' to 672 (1000 − 320 − 8). Below 648 px the range is empty and nothing is changed.
    ''' </summary>
    Private Sub ApplySplitShare()
        If SplitContainer1 Is Nothing OrElse SplitContainer1.Width <= 0 Then Return
        Try
            Dim wanted As Integer =
                CInt(SplitContainer1.Width * MasterShare)
            Dim minMaster As Integer = SplitContainer1.Panel1MinSize
            Dim maxMaster As Integer = SplitContainer1.Width -
                                       SplitContainer1.Panel2MinSize -
                                       SplitContainer1.SplitterWidth
            If maxMaster <= minMaster Then Return
            SplitContainer1.SplitterDistance =
                Math.Max(minMaster, Math.Min(maxMaster, wanted))
        Catch ex As InvalidOperationException
        End Try
    End Sub

    ''' <summary>
    ''' Docks GroupBox2 at the bottom as a card holding the metrics grid. BuildActions must also run
    ''' here, because it fills _actionButtons for the report menu.
    ''' </summary>
    Private Sub BuildTotals()
        If GroupBox2 Is Nothing Then Return
        Modern.ModernLayout.NormalizeCardBand(GroupBox2)
        GroupBox2.Dock = DockStyle.Bottom
        GroupBox2.Height = TotalsHeight
        GroupBox2.Padding = New Padding(10, 8, 10, 8)

        _totalsRow = Modern.ModernLayout.Table(1, 1)
        _totalsRow.Dock = DockStyle.Fill
        _totalsRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        _totalsRow.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        BuildMetrics()
        BuildActions()

        _totalsRow.Controls.Add(_metrics, 0, 0)
        GroupBox2.Controls.Add(_totalsRow)
        Modern.ModernLayout.SetChildIndexSafe(_totalsRow, 0)
        Modern.ModernSkinCards.MakeCard(GroupBox2, Nothing, 12)
    End Sub

    ''' <summary>
    ''' Lays the ten figures out in a 5×2 grid of equal cells. The first column of each row (grand
    ''' total and profit) uses the larger font.
    ''' </summary>
    Private Sub BuildMetrics()
        _metrics = Modern.ModernLayout.Table(5, 2)
        _metrics.Dock = DockStyle.Fill
        For i As Integer = 1 To 5
            _metrics.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20))
        Next
        _metrics.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        _metrics.RowStyles.Add(New RowStyle(SizeType.Percent, 50))

        ' Each caption is the designer label whose text names that figure.
        AddMetric(0, 0, Label32, lbl_Total, Modern.ModernTheme.Accent, True)
        AddMetric(1, 0, Label25, lbl_TotalInv, Modern.ModernTheme.Success, False)
        AddMetric(2, 0, Label20, lbl_TotalRetInv, Modern.ModernTheme.Danger, False)
        AddMetric(3, 0, Label23, lbl_VoidTotal, Color.DarkViolet, False)
        AddMetric(4, 0, Label17, Lbl_InvCont, Modern.ModernTheme.TextPrimary, False)
        AddMetric(0, 1, Label24, lbl_Profit, Modern.ModernTheme.Success, True)
        AddMetric(1, 1, Label30, lbl_TotalCost, Modern.ModernTheme.TextPrimary, False)
        AddMetric(2, 1, Label21, lbl_TotalExpenses, Modern.ModernTheme.Warning, False)
        AddMetric(3, 1, Label18, lbl_BeginCash, Modern.ModernTheme.Info, False)
        AddMetric(4, 1, Label26, lbl_CloseCash, Modern.ModernTheme.Info, False)
    End Sub

    ''' <summary>
    ''' Each cell is a panel tinted 7% toward the figure's colour, with the value label filling it
    ''' and the caption docked to one side at 70 px. When the value label is Nothing the cell is
    ''' left empty and the caption is not touched.
    ''' </summary>
    Private Sub AddMetric(column As Integer, row As Integer,
                          caption As Label, value As Label,
                          tone As Color, strong As Boolean)
        ' The lambdas below capture this local, so each one refers to the caption of its own cell.
        Dim capRef As Label = caption
        If value Is Nothing Then Return
        Dim host As New Panel With {.Dock = DockStyle.Fill,
                                    .Margin = New Padding(4, 3, 4, 3),
                                    .BackColor = Modern.ModernTheme.Mix(
                                        Modern.ModernTheme.Surface, tone, 0.07F)}

        value.Dock = DockStyle.Fill
        value.AutoSize = False
        value.TextAlign = ContentAlignment.MiddleCenter
        value.BackColor = Color.Transparent
        value.ForeColor = tone
        value.Font = Modern.ModernTheme.GetFont(If(strong, 12.5F, 11.5F),
                                                FontStyle.Bold)
        host.Controls.Add(value)

        If capRef IsNot Nothing Then
            capRef.Dock = DockStyle.Right
            ' The side is recomputed when the panel gets a parent and when the caption's handle is
            ' created, because PlaceCaption reads IsMirrored, which can change once the caption
            ' sits in its final parent.
            AddHandler host.ParentChanged,
                Sub() PlaceCaption(capRef)
            AddHandler capRef.HandleCreated,
                Sub() PlaceCaption(capRef)
            capRef.Width = 70
            capRef.AutoSize = False
            capRef.TextAlign = ContentAlignment.MiddleCenter
            capRef.BackColor = Color.Transparent
            capRef.ForeColor = Modern.ModernTheme.TextSecondary
            capRef.Font = Modern.ModernTheme.GetFont(8.5F, FontStyle.Bold)
            capRef.AutoEllipsis = True
            host.Controls.Add(capRef)
            Modern.ModernLayout.SetChildIndexSafe(value, 0)
        End If

        _metrics.Controls.Add(host, column, row)
    End Sub

    ''' <summary>
    ''' Puts the caption on the right for any language other than English, unless the control is
    ''' mirrored, which flips the side. So non-English and unmirrored gives Right, non-English and
    ''' mirrored gives Left, English and unmirrored gives Left, and English and mirrored gives
    ''' Right.
    ''' </summary>
    Private Shared Sub PlaceCaption(caption As Label)
        If caption Is Nothing OrElse caption.IsDisposed Then Return
        Dim captionOnRight As Boolean = (PublicVariables.LanguageID <> Languages.English)
        Dim want As DockStyle = If(captionOnRight Xor
                                       Modern.ModernLayout.IsMirrored(caption),
                                   DockStyle.Right, DockStyle.Left)
        ' Dock is assigned only when it differs, so repeated calls do not trigger another layout.
        If caption.Dock <> want Then caption.Dock = want
    End Sub

    ''' <summary>
    ''' Arranges the nine report buttons into a 3×3 grid of equal cells, styles them the same way,
    ''' and records the non-null ones row by row in _actionButtons.
    ''' </summary>
    Private Sub BuildActions()
        _actions = Modern.ModernLayout.Table(3, 3)
        _actions.Dock = DockStyle.Fill
        For c As Integer = 1 To 3
            _actions.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.333333F))
        Next
        For r As Integer = 1 To 3
            _actions.RowStyles.Add(New RowStyle(SizeType.Percent, 33.333333F))
        Next
        If Button3 IsNot Nothing Then Button3.Text = CustomerGroupReportTitle()
        Dim actionRows As Button()() = {
                New Button() {Button1, Btn_Voucher, Btn_SalesRep},
                New Button() {Button3, Btn_SalesTax, Btn_Exit},
                New Button() {Button2, btn_PrintInv, Btn_RetSalesRep}
            }
        ' Row-major order, skipping missing buttons; this is the order the buttons are passed to
        ' ReportBar.AddMenu.
        _actionButtons = (From actionRow As Button() In actionRows
                          From actionButton As Button In actionRow
                          Where actionButton IsNot Nothing
                          Select actionButton).ToArray()

        For r As Integer = 0 To actionRows.Length - 1
            For c As Integer = 0 To actionRows(r).Length - 1
                Dim b As Button = actionRows(r)(c)
                If b Is Nothing Then Continue For
                b.Dock = DockStyle.Fill
                b.Margin = New Padding(4, 3, 4, 3)
                b.AutoSize = False
                b.AutoEllipsis = True
                b.TextAlign = ContentAlignment.MiddleCenter
                b.Font = Modern.ModernTheme.GetFont(9.0F, FontStyle.Regular)
                ' The text is trimmed before it is copied into the tooltip, so the tooltip shows
                ' the full label even when the button shows an ellipsis.
                b.Text = b.Text.Trim()
                Modern.ModernLayout.Secondary(b)
                _actionTips.SetToolTip(b, b.Text)
                _actions.Controls.Add(b, c, r)
            Next
        Next

        ' The main sales-report button stands out from the other secondary buttons through a bold
        ' font and the accent style.
        If Btn_SalesRep IsNot Nothing Then
            Btn_SalesRep.Font = Modern.ModernTheme.GetFont(9.0F, FontStyle.Bold)
            Modern.ModernLayout.Accent(Btn_SalesRep)
        End If
        ' Hidden until the "clean" key sequence handled in Btn_SearchInv_KeyDown shows it.
        If Btn_Clean IsNot Nothing Then Btn_Clean.Visible = False
    End Sub

    ''' <summary>
    ''' The same title is used on Button3 and in the report header set by ApplySalonLabels, so the
    ''' two always agree for the current mode.
    ''' </summary>
    Private Shared Function CustomerGroupReportTitle() As String
        Return If(AppOptions.SalonMode,
           UiText.T("كشف الحلاقين"),
           UiText.T("كشف مجموعة العملاء"))
    End Function

    ''' <summary>
    ''' Adjusts a loaded report by object name: it sets the title text, switches the name-column
    ''' caption between the salon and customer wording, and shows Text3, barerPer1, SumTot1 and Box1
    ''' only in salon mode. Any failure, including a named object that is not a TextObject, is
    ''' logged and leaves the report partly adjusted.
    ''' </summary>
    Private Shared Sub ApplySalonLabels(report As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Try
            Dim salon As Boolean = AppOptions.SalonMode
            For Each sec As CrystalDecisions.CrystalReports.Engine.Section _
                In report.ReportDefinition.Sections
                For Each obj As CrystalDecisions.CrystalReports.Engine.ReportObject _
                    In sec.ReportObjects
                    Select Case obj.Name
                        Case "Text13"
                            DirectCast(obj, CrystalDecisions.CrystalReports.Engine.TextObject).Text =
                                CustomerGroupReportTitle()
                        Case "Text10"
                            DirectCast(obj, CrystalDecisions.CrystalReports.Engine.TextObject).Text =
                                If(salon, UiText.T("اسم الحلاق"), UiText.T("اسم العميل"))
                        Case "Text3", "barerPer1", "SumTot1", "Box1"
                            obj.ObjectFormat.EnableSuppress = Not salon
                    End Select
                Next
            Next
        Catch ex As Exception
            Log_Error("Frm_SalesRep", "ApplySalonLabels", ex)
        End Try
    End Sub

End Class
