' Runs a stock movement report with three parts: filter rows and metric boxes at the top, a
' movements grid and a per-item/per-store summary grid that share one area, and a pager at the
' bottom. Every data pull goes through QueryFor, which copies the current filter values into a
' DA_StockLedger.Report call. Reload runs that call for one page on a worker thread, and OnLoaded
' binds the three tables it returns (movements, one totals row, summary) and fills the metrics.
' CSV export and printing run the same query on the UI thread with page 1 and size 0. Printing
' keeps its rows, totals and next-row index in fields because PrintPage is raised once per page.
' On Load the lookup combos are bound first, and then the first reload is posted.
Imports System.Threading

''' <summary>
''' Item movement report (دفتر الحركة). The management screen explaining
''' why a stock balance is what it is: every document that touched the
''' item, balance after each line, and a summary pane of per-item /
''' per-store balances.
''' </summary>
Public Class Frm_ItemMovementReport

    ''' <summary>
    ''' Number of rows Reload asks for per page. Export and print pass 0 instead of this value.
    ''' </summary>
    Private Const PageSize As Integer = 500

    ' Opening balances are recorded before any other movement; choosing
    ' that kind pulls the start date back to this date.
    Private Shared ReadOnly OpeningDate As Date = New Date(2000, 1, 1)

    ''' <summary>
    ''' Current page, and the page count taken from the last totals row. The count is floored at 1,
    ''' so the pager reads "1 of 1" before anything loads.
    ''' </summary>
    Private _page As Integer = 1
    Private _pages As Integer = 1
    ''' <summary>
    ''' Set by Reload when a worker starts and cleared by OnLoaded, so clicks during a load cannot
    ''' start a second worker.
    ''' </summary>
    Private _loading As Boolean = False
    ''' <summary>
    ''' Stays -1 until LoadLookups copies AppSession.BranchFilter. It is passed unchanged to the
    ''' lookups, report, reconcile and integrity scanner, and -1 picks the all-stores caption.
    ''' </summary>
    Private _branch As Integer = -1

    ' print state --------------------------------------------------------
    Private _printRows As DataTable
    ''' <summary>
    ''' The single totals row of the print query. OnPrintPage reads it for the header line of every
    ''' page.
    ''' </summary>
    Private _printTotals As DataRow
    ''' <summary>
    ''' Index of the next row to print. It carries over between PrintPage calls, and PrintReport
    ''' resets it to 0 before each print.
    ''' </summary>
    Private _printIndex As Integer

    ' italic font for rows dated from their invoice, created once and released with the form
    Private _italicFont As Font

    ''' <summary>
    ''' The language is fixed before BuildUi, because BuildUi reads PublicVariables.LanguageID to
    ''' choose the right-to-left layout.
    ''' </summary>
    Public Sub New()
        ' The stored setting is converted with CDbl and compared with the enum value. Any value
        ' other than Arabic falls back to English.
        If CDbl(My.Settings.LanguagID) = enumLanguage.Arabic Then
            PublicVariables.LanguageID = enumLanguage.Arabic
        Else
            PublicVariables.LanguageID = enumLanguage.English
        End If

        ' ApplyArabicLogic runs after BuildUi so that every control it walks already exists.
        BuildUi()
        ModernRtl.ApplyArabicLogic(Me)

        ' Load handlers run in the order they are added. The lookups are therefore bound before
        ' the second handler posts the first reload.
        AddHandler Load, Sub() LoadLookups()
        ' BeginInvoke defers Reload(1) until Load has finished. Because "all items" starts
        ' checked, this first automatic pull passes Validate_ without an item.
        AddHandler Load, Sub() BeginInvoke(New Action(Sub() Reload(1)))
        ' The italic font is created lazily by OnMoveFormatting, so it may still be Nothing when
        ' the form is disposed.
        AddHandler Disposed, Sub() If _italicFont IsNot Nothing Then _italicFont.Dispose()
    End Sub

    ' ------------------------------------------------------------------ build
    Private Sub BuildUi()
        ' The layout is built in a fixed order: the filter and metric panel, then the tab bar, the
        ' overlapping grid host, and the pager footer, docked together at the end.
        Text = UiText.T("تقرير حركة المادة")
        StartPosition = FormStartPosition.CenterScreen
        WindowState = FormWindowState.Maximized
        MinimumSize = New Size(760, 460)
        BackColor = ModernTheme.Canvas
        KeyPreview = True

        ' The same flag drives the form's right-to-left setting and its mirrored layout. The
        ' reconcile dialog later copies both.
        Dim rtl As Boolean = (PublicVariables.LanguageID = enumLanguage.Arabic)
        RightToLeft = If(rtl, System.Windows.Forms.RightToLeft.Yes, System.Windows.Forms.RightToLeft.No)
        RightToLeftLayout = rtl

        ' ----------------------------- top region: filters + metrics
        Dim topPanel As New Panel() With {.Dock = DockStyle.Top, .Height = 176,
                                          .BackColor = ModernTheme.Surface, .Padding = New Padding(14, 10, 14, 6)}

        ' row 1 — period + store / group / kind / user
        Dim row1 As FlowLayoutPanel = FlowRow()
        ' The default period runs from the first of the current month to today. ClearFilters
        ' resets to the same range.
        _from.Format = DateTimePickerFormat.Short
        _from.Value = New Date(Date.Today.Year, Date.Today.Month, 1)
        _to.Format = DateTimePickerFormat.Short
        _to.Value = Date.Today
        ' DropDownList stops free typing, so SelectedValue only ever comes from the bound table.
        For Each combo As ComboBox In {_store, _group, _kind, _user}
            combo.DropDownStyle = ComboBoxStyle.DropDownList
            combo.Font = ModernTheme.BodyFont
        Next
        _kind.DisplayMember = "Text"
        _kind.ValueMember = "Value"
        ' The display and value members are set before DataSource, so the binding uses the Text
        ' and Value columns.
        _kind.DataSource = KindList()
        ' Choosing the opening kind pulls the From date back to the
        ' opening date and says so.
        AddHandler _kind.SelectionChangeCommitted, Sub()
                                                       ' The From date only ever moves backward. A From
                                                       ' date already on or before OpeningDate is left as
                                                       ' it is, and no toast is shown.
                                                       If Convert.ToString(_kind.SelectedValue) = "OPENING" AndAlso _from.Value.Date > OpeningDate Then
                                                           _from.Value = OpeningDate
                                                           Toast.Info(Me, UiText.T("الرصيد الافتتاحي مسجَّل قبل أي حركة، فبدأت الفترة من أوّلها."))
                                                       End If
                                                   End Sub
        ' Sized returns the control it was given, so each caption sits directly before its control
        ' in flow order.
        row1.Controls.AddRange(New Control() {
            Caption(UiText.T("من")), Sized(_from, 120),
            Caption(UiText.T("إلى")), Sized(_to, 120),
            Caption(ModernRtl.Says("المستودع", "Store")), Sized(_store, 170),
            Caption(ModernRtl.Says("المجموعة", "Group")), Sized(_group, 170),
            Caption(ModernRtl.Says("نوع الحركة", "Movement")), Sized(_kind, 140),
            Caption(ModernRtl.Says("المستخدم", "User")), Sized(_user, 150)
        })

        ' row 2 — the item + document search + the actions
        Dim row2 As FlowLayoutPanel = FlowRow()
        ' The picker searches every stock code, including inactive items, so movements of retired
        ' items can still be traced.
        _item.Kind = DA_POS.DA_Lookup.Kinds.AllStockCodes
        _item.Options.IncludeInactive = True
        _item.Placeholder = UiText.T("باركود أو اسم الصنف (F4 للبحث المتقدّم)")
        ' Picking an item unchecks "all items", and checking "all items" clears the picker, so the
        ' two stay mutually exclusive.
        AddHandler _item.ItemSelected, Sub() _allItems.Checked = False
        ' Pressing Enter in an empty picker reloads page 1 with the other filters as they are.
        AddHandler _item.EmptyEnter, Sub() Reload(1)

        _allItems.Text = UiText.T("كل الأصناف")
        _allItems.AutoSize = True
        _allItems.Font = ModernTheme.CaptionFont
        _allItems.Margin = New Padding(0, 6, 12, 0)
        ' Starting checked lets the automatic first reload pass validation.
        _allItems.Checked = True
        AddHandler _allItems.CheckedChanged, Sub()
                                                 If _allItems.Checked Then _item.Clear()
                                             End Sub

        _barcodes.Font = ModernTheme.BodyFont
        _docNo.Font = ModernTheme.BodyFont

        ' Only the View button is primary: it gets the accent style and is made the form's
        ' AcceptButton.
        Dim actView As Button = ActionButton(UiText.T("عرض"), True)
        Dim actClear As Button = ActionButton(UiText.T("مسح الفلاتر"), False)
        Dim actIntegrity As Button = ActionButton(UiText.T("فحص سلامة المخزون"), False)
        Dim actReconcile As Button = ActionButton(UiText.T("مطابقة الأرصدة"), False)
        ' Reconcile validates the filters itself and opens its own modal dialog. It does not touch
        ' the main grids.
        AddHandler actReconcile.Click, Sub() ShowReconcile()
        Dim actCsv As Button = ActionButton(UiText.T("تصدير CSV"), False)
        Dim actPrint As Button = ActionButton(UiText.T("طباعة / PDF"), False)
        AddHandler actView.Click, Sub() Reload(1)
        AddHandler actClear.Click, Sub() ClearFilters()
        ' The scanner is disposed as soon as its modal dialog closes.
        AddHandler actIntegrity.Click, Sub()
                                           ' The stock integrity scanner, scoped to this form's branch.
                                           Using scanner As New Frm_StockIntegrity(_branch)
                                               scanner.ShowDialog(Me)
                                           End Using
                                       End Sub
        AddHandler actCsv.Click, Sub() ExportCsv()
        AddHandler actPrint.Click, Sub() PrintReport()

        row2.Controls.AddRange(New Control() {
            Caption(UiText.T("الصنف")), Sized(_item, 250), _allItems,
            Caption(UiText.T("عدّة باركودات")), Sized(_barcodes, 140),
            Caption(ModernRtl.Says("رقم المستند", "Doc no.")), Sized(_docNo, 90),
            actView, actClear, actReconcile, actIntegrity, actCsv, actPrint
        })

        ' summary metrics row
        Dim row3 As FlowLayoutPanel = FlowRow()
        ' Metric docks each value label inside its own box. OnLoaded and ShowCheck later rewrite
        ' only the value labels' Text.
        row3.Controls.AddRange(New Control() {
            Metric(UiText.T("رصيد أول المدة"), _opening),
            Metric(ModernRtl.Says("الوارد", "In"), _in),
            Metric(ModernRtl.Says("الصادر", "Out"), _out),
            Metric(UiText.T("رصيد آخر المدة"), _closing),
            Metric(ModernRtl.Says("الفعلي في نهاية الفترة", "Actual at period end"), _bookEnd),
            Metric(UiText.T("المطابقة"), _check),
            Metric(UiText.T("الحركات المعروضة"), _count),
            Metric(UiText.T("صافيها"), _net)
        })
        ' Metric forced every value label to left-to-right. The match label goes back to
        ' inheriting, so its Arabic status text flows with the form.
        _check.RightToLeft = System.Windows.Forms.RightToLeft.Inherit

        ' Top-docked controls are laid out from the last one added, so adding row3 first and row1
        ' last puts row1 at the top.
        topPanel.Controls.Add(row3)
        topPanel.Controls.Add(row2)
        topPanel.Controls.Add(row1)
        ' The top region takes exactly the height its rows need once they
        ' wrap at the current width.
        Dim topRows As FlowLayoutPanel() = {row1, row2, row3}
        ' The panel height is the vertical padding plus each row's preferred height when wrapped
        ' at the inner width. For example, with a 1000-pixel client and 28 pixels of horizontal
        ' padding, the rows wrap at 972.
        Dim packTop As EventHandler = Sub()
                                          ' The 100-pixel minimum keeps the measurement width
                                          ' positive when the panel is collapsed or minimized.
                                          Dim wrapWidth As Integer = Math.Max(100, topPanel.ClientSize.Width - topPanel.Padding.Horizontal)
                                          Dim wanted As Integer = topPanel.Padding.Vertical +
                                              topRows.Sum(Function(r) r.GetPreferredSize(New Size(wrapWidth, 0)).Height)
                                          ' The height is assigned only when it changes, so a
                                          ' resize that sets the same height does nothing.
                                          If topPanel.Height <> wanted Then topPanel.Height = wanted
                                      End Sub
        AddHandler topPanel.Resize, packTop
        ' This is called once directly, so the panel has its wrapped height before the first
        ' layout pass.
        packTop.Invoke(topPanel, EventArgs.Empty)

        ' ----------------------------- view toggle
        Dim tabBar As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 42,
            .BackColor = ModernTheme.Canvas, .Padding = New Padding(12, 6, 12, 0), .WrapContents = False}
        ' Both tab buttons share one style. ShowTab later swaps their colors to mark the active
        ' one.
        For Each tab As Button In {_tabMoves, _tabSummary}
            tab.Size = New Size(170, 32)
            tab.FlatStyle = FlatStyle.Flat
            tab.Font = ModernTheme.BodyFont
            tab.Cursor = Cursors.Hand
            tab.Margin = New Padding(0, 0, 8, 0)
            tab.FlatAppearance.BorderColor = ModernTheme.Border
        Next
        _tabMoves.Text = UiText.T("الحركات")
        _tabSummary.Text = UiText.T("ملخّص المواد والأرصدة")
        AddHandler _tabMoves.Click, Sub() ShowTab(True)
        AddHandler _tabSummary.Click, Sub() ShowTab(False)
        tabBar.Controls.AddRange(New Control() {_tabMoves, _tabSummary})

        ' ----------------------------- grid region
        Dim gridHost As New Panel() With {.Dock = DockStyle.Fill, .Padding = New Padding(12, 4, 12, 4),
            .BackColor = ModernTheme.Canvas}

        ' Grid styling comes before the columns. BuildMoveColumns ends with FitColumns, which
        ' needs the columns in place.
        SetupGrid(_moves)
        SetupGrid(_summary)
        BuildMoveColumns()
        BuildSummaryColumns()
        ' The summary grid starts hidden. ShowTab shows a grid only once it has a data source.
        _summary.Visible = False
        AddHandler _moves.CellFormatting, AddressOf OnMoveFormatting
        AddHandler _summary.CellFormatting, AddressOf OnSummaryFormatting
        AddHandler _summary.CellDoubleClick, AddressOf OnSummaryDoubleClick

        ' The state label fills the same area as both grids and is brought to the front whenever a
        ' message must cover them.
        _state.Dock = DockStyle.Fill
        _state.TextAlign = ContentAlignment.MiddleCenter
        _state.Font = ModernTheme.HeadingFont
        _state.ForeColor = ModernTheme.TextSecondary
        _state.Text = UiText.T("اختر الفلاتر ثم اضغط «عرض».")
        ' All three children fill the host and overlap. Whichever is in front is the one seen.
        gridHost.Controls.Add(_moves)
        gridHost.Controls.Add(_summary)
        gridHost.Controls.Add(_state)
        ' Before any load, the hint text covers the empty grids.
        _state.BringToFront()

        ' ----------------------------- footer: pager
        Dim footer As New Panel() With {.Dock = DockStyle.Bottom, .Height = 60, .BackColor = ModernTheme.Surface}
        ' WrapContents is off, so the pager stays on one line. The hint label is narrowed instead,
        ' by the handler below.
        Dim pagerBar As New FlowLayoutPanel() With {.Dock = DockStyle.Fill,
            .Padding = New Padding(14, 10, 14, 0), .WrapContents = False}
        _prev.Text = UiText.T("‹ السابق")
        _next.Text = UiText.T("التالي ›")
        For Each p As Button In {_prev, _next}
            p.Size = New Size(100, 40)
            p.FlatStyle = FlatStyle.Flat
            p.FlatAppearance.BorderColor = ModernTheme.BorderStrong
            p.Font = ModernTheme.BodyFont
        Next
        _pageLbl.AutoSize = False
        _pageLbl.Size = New Size(180, 40)
        _pageLbl.TextAlign = ContentAlignment.MiddleCenter
        _pageLbl.Font = ModernTheme.BodyFont
        ' The page checks repeat the Enabled state that UpdatePager sets. Each click requests the
        ' adjacent page.
        AddHandler _prev.Click, Sub() If _page > 1 Then Reload(_page - 1)
        AddHandler _next.Click, Sub() If _page < _pages Then Reload(_page + 1)

        ' The legend trails the pager; its AutoEllipsis truncates once the
        ' window shrinks.
        Dim footerHint As New Label() With {
            .AutoSize = False,
            .AutoEllipsis = True,
            .Size = New Size(560, 40),
            .TextAlign = ContentAlignment.MiddleLeft,
            .Font = ModernTheme.CaptionFont,
            .ForeColor = ModernTheme.TextSecondary,
            .Text = UiText.T(
                "الأسطر المائلة: مرتجع قديم بلا تاريخ خاص — يظهر بتاريخ فاتورته. " &
                "الرصيد بالأحمر: سالب.")
        }
        pagerBar.Controls.AddRange(New Control() {_prev, _pageLbl, _next, footerHint})
        ' The legend takes whatever width the pager arrows leave, up to 560.
        AddHandler pagerBar.Resize, Sub()
                                        ' Space reserved for the pager is the padding, the three
                                        ' pager controls and 32 pixels of slack. With 28 padding
                                        ' that is 28+100+180+100+32 = 440, so a 900-pixel bar
                                        ' leaves the hint 460 pixels.
                                        Dim needed As Integer = pagerBar.Padding.Horizontal + _prev.Width + _pageLbl.Width + _next.Width + 32
                                        ' The hint width is clamped between 0 and 560, so a narrow
                                        ' window shrinks it to nothing rather than giving it a
                                        ' negative width.
                                        footerHint.Width = Math.Max(0, Math.Min(560, pagerBar.ClientSize.Width - needed))
                                    End Sub
        footer.Controls.Add(pagerBar)

        ' The fill host is added first and the top panel last. The top panel therefore docks
        ' first, the tab bar sits under it, the footer takes the bottom, and the host fills what
        ' remains.
        Controls.Add(gridHost)
        Controls.Add(tabBar)
        Controls.Add(footer)
        Controls.Add(topPanel)
        ScreenChrome.AddExitButton(Me, Nothing)

        ' Pressing Enter anywhere on the form runs View.
        AcceptButton = actView
        ' With no data sources yet, this only highlights the Movements tab. Both grids stay
        ' hidden.
        ShowTab(True)
        ' Shows "page 1 of 1" and disables both arrows until a load sets real values.
        UpdatePager()
    End Sub

    ' ----------------------------------------------------------------- ui atoms
    Private Shared Function FlowRow() As FlowLayoutPanel
        ' AutoSize with GrowAndShrink lets each row's height follow its wrapped contents. packTop
        ' then measures these rows.
        Return New FlowLayoutPanel() With {
            .Dock = DockStyle.Top, .Height = 40,
            .WrapContents = True, .AutoScroll = False, .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .BackColor = Color.Transparent,
            .Padding = New Padding(0, 4, 0, 0), .Margin = New Padding(0)}
    End Function

    ''' <summary>
    ''' The top margin of 7 roughly centers the caption text against the 28-pixel controls beside
    ''' it.
    ''' </summary>
    Private Shared Function Caption(captionText As String) As Label
        Return New Label() With {.Text = captionText, .Font = ModernTheme.CaptionFont,
            .ForeColor = ModernTheme.TextSecondary, .AutoSize = True, .Margin = New Padding(6, 7, 4, 0)}
    End Function

    ''' <summary>
    ''' The width and margin are set on the control it is given, and that same control is returned.
    ''' No wrapper is created.
    ''' </summary>
    Private Shared Function Sized(c As Control, newWidth As Integer) As Control
        c.Width = newWidth
        c.Margin = New Padding(0, 2, 10, 0)
        Return c
    End Function

    ''' <summary>
    ''' AutoSize fits the caption, and the 86-pixel minimum width keeps short captions from
    ''' producing narrow buttons.
    ''' </summary>
    Private Shared Function ActionButton(buttonText As String, primary As Boolean) As Button
        Dim b As New Button() With {.Text = buttonText, .AutoSize = True, .MinimumSize = New Size(86, 28),
            .Height = 28, .FlatStyle = FlatStyle.Flat, .Font = ModernTheme.CaptionFont,
            .Cursor = Cursors.Hand, .Margin = New Padding(0, 1, 6, 0)}
        If primary Then
            b.BackColor = ModernTheme.Accent
            b.ForeColor = Color.White
            b.FlatAppearance.BorderSize = 0
        Else
            b.BackColor = ModernTheme.Surface
            b.ForeColor = ModernTheme.TextPrimary
            b.FlatAppearance.BorderColor = ModernTheme.BorderStrong
        End If
        Return b
    End Function

    ''' <summary>
    ''' The value label is added before the caption. The front control in a docking container is
    ''' laid out last, so the value fills whatever the 16-pixel top caption leaves.
    ''' </summary>
    Private Shared Function Metric(title As String, value As Label) As Control
        Dim box As New Panel() With {.Size = New Size(140, 40), .Margin = New Padding(0, 0, 10, 0),
                                     .BackColor = ModernTheme.SurfaceAlt}
        Dim cap As New Label() With {.Text = title, .Dock = DockStyle.Top, .Height = 16,
            .Font = ModernTheme.CaptionFont, .ForeColor = ModernTheme.TextSecondary,
            .TextAlign = ContentAlignment.MiddleCenter}
        value.Dock = DockStyle.Fill
        value.Font = ModernTheme.BodyBoldFont
        value.ForeColor = ModernTheme.TextPrimary
        value.TextAlign = ContentAlignment.MiddleCenter
        ' Values are forced left-to-right so numbers with separators and minus signs read
        ' correctly inside a right-to-left form.
        value.RightToLeft = System.Windows.Forms.RightToLeft.No
        ' The "—" placeholder matches what Qty returns for null, so an unloaded box and a null
        ' total look the same.
        value.Text = "—"
        box.Controls.Add(value)
        box.Controls.Add(cap)
        Return box
    End Function

    ''' <summary>
    ''' Used for both main grids and the reconcile grid, so the three look alike. The grids are
    ''' read-only and select full rows.
    ''' </summary>
    Private Shared Sub SetupGrid(g As DataGridView)
        g.Dock = DockStyle.Fill
        g.ReadOnly = True
        g.AllowUserToAddRows = False
        g.AllowUserToDeleteRows = False
        g.AllowUserToResizeRows = False
        ' AutoGenerateColumns is off, so only the columns added by Col appear. Fields such as
        ' DateApprox stay in the bound row, where the formatting handler reads them.
        g.AutoGenerateColumns = False
        g.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        g.RowHeadersVisible = False
        g.BackgroundColor = ModernTheme.Surface
        g.BorderStyle = BorderStyle.None
        g.Font = ModernTheme.BodyFont
        g.ColumnHeadersDefaultCellStyle.Font = ModernTheme.BodyBoldFont
        g.EnableHeadersVisualStyles = False
        g.ColumnHeadersDefaultCellStyle.BackColor = ModernTheme.SurfaceAlt
        g.ColumnHeadersHeight = 34
        g.RowTemplate.Height = 28
        ' A failure in SkinGrid is swallowed, so styling can never stop the form or dialog from
        ' being built.
        Try
            ModernSkin.SkinGrid(g)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The column name equals the data field name. The formatting handlers and the CSV export look
    ''' columns up by that name.
    ''' </summary>
    Private Shared Sub Col(g As DataGridView, fieldName As String, header As String, colWidth As Integer, Optional format As String = Nothing)
        ' Columns carry their preferred pixel width so FitColumns can weight
        ' the available space by it.
        Dim c As New DataGridViewTextBoxColumn() With {.DataPropertyName = fieldName, .Name = fieldName,
                                                       .HeaderText = header, .Width = colWidth,
                                                       .SortMode = DataGridViewColumnSortMode.NotSortable}
        ' A column with a format string is also centered. FitColumns then centers its header to
        ' match.
        If format IsNot Nothing Then
            c.DefaultCellStyle.Format = format
            c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End If
        g.Columns.Add(c)
    End Sub

    Private Sub BuildMoveColumns()
        ' The first eight columns are the core set passed to FitColumns (date, kind, doc no,
        ' store, in, out, balance, cost), so they are never hidden.
        Col(_moves, "MoveDate", ModernRtl.Says("التاريخ", "Date"), 125, "yyyy-MM-dd HH:mm")
        Col(_moves, "KindAr", ModernRtl.Says("نوع الحركة", "Movement"), 105)
        Col(_moves, "DocNo", ModernRtl.Says("رقم المستند", "Doc no."), 75, "0")
        Col(_moves, "StoreName", ModernRtl.Says("المستودع", "Store"), 115)
        Col(_moves, "QtyIn", ModernRtl.Says("وارد", "In"), 70, "#,0.###")
        Col(_moves, "QtyOut", ModernRtl.Says("صادر", "Out"), 70, "#,0.###")
        Col(_moves, "BalAfter", ModernRtl.Says("الرصيد", "Balance"), 80, "#,0.###")
        Col(_moves, "UnitCost", ModernRtl.Says("التكلفة", "Cost"), 80, "#,0.000")
        Col(_moves, "ItemName", ModernRtl.Says("المادة", "Item"), 170)
        Col(_moves, "MoveValue", ModernRtl.Says("القيمة", "Value"), 85, "#,0.000")
        Col(_moves, "OtherStoreName", ModernRtl.Says("المستودع المقابل", "Other store"), 110)
        Col(_moves, "UserName", ModernRtl.Says("المستخدم", "User"), 95)
        Col(_moves, "Barcode", ModernRtl.Says("الباركود", "Barcode"), 115)
        Col(_moves, "BalBefore", ModernRtl.Says("الرصيد قبل", "Balance before"), 80, "#,0.###")
        Col(_moves, "GroupName", ModernRtl.Says("المجموعة", "Group"), 110)
        Col(_moves, "Note", ModernRtl.Says("ملاحظة", "Note"), 160)
        ' Eight core columns. Every later movement column may be hidden when the window is narrow.
        FitColumns(_moves, 8)
    End Sub

    ''' <summary>
    ''' Every column carries its preferred pixel width; the grid's Fill
    ''' mode then distributes the real viewport width by those weights.
    ''' Each column gets a floor of 85% of its width (at least 50 pixels);
    ''' date columns get the full rendered width of a date. Once the floors
    ''' no longer fit, the columns after the leftmost
    ''' <paramref name="core"/> ones are hidden.
    ''' </summary>
    Private Shared Sub FitColumns(g As DataGridView, core As Integer)
        ' The fill weight starts as the pixel width given to Col. A 170 column therefore gets
        ' 170/125 of the share of a 125 column.
        For Each c As DataGridViewColumn In g.Columns
            c.FillWeight = CSng(c.Width)
            ' The floor is 85% of the width with a minimum of 50. For example, 80 gives 68, and 50
            ' gives about 42, so the 50 minimum applies.
            Dim preferred As Integer = Math.Max(50, CInt(c.Width * 0.85))
            ' A date shown as "yyyy-MM-dd HH:mm" cannot be shortened, so its
            ' floor is the rendered width of the longest such value.
            Dim cellFmt As String = c.DefaultCellStyle.Format
            ' Only columns whose format contains "yyyy" get the measured floor. In this form those
            ' are the movement date column and none of the summary columns.
            If Not String.IsNullOrEmpty(cellFmt) AndAlso cellFmt.Contains("yyyy") Then
                Dim df As Font = If(c.DefaultCellStyle.Font, If(g.DefaultCellStyle.Font, g.Font))
                preferred = Math.Max(preferred,
                    TextRenderer.MeasureText(New Date(2026, 12, 28, 23, 58, 0).ToString(cellFmt), df).Width + 18)
                ' The weight is raised to the floor as well, so the date column's share of extra
                ' space grows with it.
                c.FillWeight = CSng(preferred)
            End If
            ' The floor is stored in Tag. The fit routine reads it back as the column's minimum
            ' width.
            c.Tag = preferred                 ' hand the floor width to fit
            ' Centered columns center their header too.
            If c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter Then
                c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If
        Next
        ' Fill mode turns the fill weights into real widths, and each column's MinimumWidth stops
        ' it from shrinking below its floor.
        g.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' Headers wrap at compact widths instead of being clipped.
        g.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        g.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        ' Columns after the core ones are hidden once their floors no longer
        ' fit. Re-fitting on every resize restores them as the window widens.
        Dim fit As Action = Sub()
                                ' Room for a vertical scrollbar and 4 pixels is always subtracted,
                                ' whether or not the scrollbar is showing.
                                Dim viewport As Integer = g.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 4
                                ' The grid has no width yet, before its first layout or while
                                ' minimized. Visibility is then left alone.
                                If viewport <= 0 Then Exit Sub
                                Dim used As Integer = 0
                                For i As Integer = 0 To g.Columns.Count - 1
                                    Dim column As DataGridViewColumn = g.Columns(i)
                                    ' A column without an integer Tag falls back to a 50-pixel
                                    ' floor.
                                    Dim floor As Integer = If(TypeOf column.Tag Is Integer, CInt(column.Tag), 50)
                                    ' The minimum is written only when it differs, which avoids
                                    ' needless layout work on each resize.
                                    If column.MinimumWidth <> floor Then column.MinimumWidth = floor
                                    ' The core columns are never dropped; any further column
                                    ' is dropped if even its floor would overflow the width.
                                    Dim keep As Boolean = (i < core) OrElse
                                        (used + floor <= viewport)
                                    If keep Then used += floor
                                    If column.Visible <> keep Then column.Visible = keep
                                Next
                            End Sub
        ' Refitting on every resize shows columns again as the window widens.
        AddHandler g.Resize, Sub() fit()
        fit()

        ' Every data cell is centered.
        AddHandler g.CellFormatting, Sub(sender As Object, e As DataGridViewCellFormattingEventArgs)
                                         e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                                     End Sub
        ' Every column header is centered.
        AddHandler g.CellPainting, Sub(sender As Object, e As DataGridViewCellPaintingEventArgs)
                                       ' Row index -1 is the header row. The column index check
                                       ' skips the top-left corner cell.
                                       If e.RowIndex = -1 AndAlso e.ColumnIndex >= 0 Then
                                           e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                                       End If
                                   End Sub
    End Sub

    ''' <summary>
    ''' The summary grid is not passed to FitColumns. Its columns keep these fixed widths, and none
    ''' are hidden or center-formatted beyond what Col sets.
    ''' </summary>
    Private Sub BuildSummaryColumns()
        Col(_summary, "Barcode", ModernRtl.Says("الباركود", "Barcode"), 130)
        Col(_summary, "ItemName", ModernRtl.Says("المادة", "Item"), 240)
        Col(_summary, "GroupName", ModernRtl.Says("المجموعة", "Group"), 140)
        Col(_summary, "StoreName", ModernRtl.Says("المستودع", "Store"), 130)
        Col(_summary, "Opening", ModernRtl.Says("أول المدة", "Opening"), 90, "#,0.###")
        Col(_summary, "PeriodIn", ModernRtl.Says("الوارد", "In"), 90, "#,0.###")
        Col(_summary, "PeriodOut", ModernRtl.Says("الصادر", "Out"), 90, "#,0.###")
        Col(_summary, "Closing", ModernRtl.Says("آخر المدة", "Closing"), 90, "#,0.###")
        Col(_summary, "BookAtEnd", ModernRtl.Says("الفعلي في نهاية الفترة", "Actual at period end"), 130, "#,0.###")
        Col(_summary, "BookMinusLedger", ModernRtl.Says("الفرق", "Difference"), 90, "#,0.###")
        Col(_summary, "BookQty", ModernRtl.Says("الرصيد الآن", "Balance now"), 100, "#,0.###")
    End Sub

    ''' <summary>
    ''' A grid is shown only if it is selected and has a data source. Before the first load both
    ''' stay hidden, and the state label remains visible.
    ''' </summary>
    Private Sub ShowTab(moves As Boolean)
        _moves.Visible = moves AndAlso _moves.DataSource IsNot Nothing
        _summary.Visible = Not moves AndAlso _summary.DataSource IsNot Nothing
        _tabMoves.BackColor = If(moves, ModernTheme.Accent, ModernTheme.Surface)
        _tabMoves.ForeColor = If(moves, Color.White, ModernTheme.TextPrimary)
        _tabSummary.BackColor = If(Not moves, ModernTheme.Accent, ModernTheme.Surface)
        _tabSummary.ForeColor = If(Not moves, Color.White, ModernTheme.TextPrimary)
        If _moves.Visible Then _moves.BringToFront()
        If _summary.Visible Then _summary.BringToFront()
    End Sub

    ''' <summary>
    ''' Each Value is passed unchanged to Report as a comma-separated kind list. An empty Value
    ''' means no kind filter; OnLoaded and FilterSummary both test its length.
    ''' </summary>
    Private Shared Function KindList() As DataTable
        ' Lead with "الكل"; the grouped kinds follow, then the single
        ' kinds indented below them as shortcuts.
        Dim dt As New DataTable()
        dt.Columns.Add("Value", GetType(String))
        dt.Columns.Add("Text", GetType(String))
        ' The empty value must stay first, because ClearFilters resets every combo to index 0.
        dt.Rows.Add("", UiText.T("الكل"))
        dt.Rows.Add("SALE", UiText.T("بيع"))
        dt.Rows.Add("PURCHASE,GOODS_RECEIPT", UiText.T("شراء واستلام"))
        dt.Rows.Add("SALE_RETURN,PURCHASE_RETURN", UiText.T("المرتجعات"))
        ' One option covers both transfer directions.
        dt.Rows.Add("TRANSFER_OUT,TRANSFER_IN", UiText.T("تحويل (صادر ووارد)"))
        dt.Rows.Add("COUNT_ADJUST", UiText.T("تسوية جرد"))
        dt.Rows.Add("OPENING", UiText.T("رصيد افتتاحي"))
        ' The leading spaces are only for indentation. The toast trims them, but FilterSummary
        ' uses the text as it stands.
        dt.Rows.Add("SALE_RETURN", UiText.T("   مرتجع بيع"))
        dt.Rows.Add("PURCHASE", UiText.T("   شراء"))
        dt.Rows.Add("PURCHASE_RETURN", UiText.T("   مرتجع شراء"))
        dt.Rows.Add("GOODS_RECEIPT", UiText.T("   سند استلام"))
        dt.Rows.Add("TRANSFER_OUT", UiText.T("   تحويل صادر"))
        dt.Rows.Add("TRANSFER_IN", UiText.T("   تحويل وارد"))
        Return dt
    End Function

    ' ------------------------------------------------------------------ data
    Private Sub LoadLookups()
        ' The branch is read when the form loads, not when it is built. A later change to the
        ' session branch does not reach an open form.
        _branch = AppSession.BranchFilter
        Try
            ' One round trip for the three dropdowns.
            Dim lk As DataSet = New DA_POS.DA_StockLedger().Lookups(_branch)
            ' The session's store filter is applied to the store table before it is copied and
            ' bound.
            AppSession.FilterStoresTable(lk.Tables(0))
            ' A branch of -1 gets the all-stores caption. Any other value gets the my-branch
            ' caption.
            BindLookup(_store, lk.Tables(0), "StoreName", If(_branch = -1, UiText.T("كل المستودعات"), UiText.T("كل مستودعات فرعي")))
            BindLookup(_group, lk.Tables(1), "GroupName", UiText.T("كل المجموعات"))
            BindLookup(_user, lk.Tables(2), "UserName", UiText.T("كل المستخدمين"))
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "LoadLookups", ex)
            _state.Text = UiText.T("تعذّر تحميل القوائم: ") & ex.Message & vbCrLf &
                          UiText.T("هل طُبِّق الترحيل 037 على هذه القاعدة؟")
        End Try
    End Sub

    ''' <summary>
    ''' The source is copied, so the inserted "all" row never changes the source table. The source
    ''' must have an ID column and the display column.
    ''' </summary>
    Private Shared Sub BindLookup(combo As ComboBox, source As DataTable, display As String, allText As String)
        Dim dt As DataTable = source.Copy()
        Dim all As DataRow = dt.NewRow()
        ' -1 is the "all" marker. Selected treats any value of 0 or less as no filter.
        all("ID") = -1
        all(display) = allText
        dt.Rows.InsertAt(all, 0)
        combo.DisplayMember = display
        combo.ValueMember = "ID"
        combo.DataSource = dt
    End Sub

    ''' <summary>
    ''' Only resets the controls and does not reload. The grids keep showing the previous result
    ''' until View is pressed.
    ''' </summary>
    Private Sub ClearFilters()
        _from.Value = New Date(Date.Today.Year, Date.Today.Month, 1)
        _to.Value = Date.Today
        For Each combo As ComboBox In {_store, _group, _kind, _user}
            ' The guard skips combos that have no items, for example when the lookups failed to
            ' load.
            If combo.Items.Count > 0 Then combo.SelectedIndex = 0
        Next
        _item.Clear()
        _allItems.Checked = True
        _barcodes.Clear()
        _docNo.Clear()
    End Sub

    ''' <summary>A combo's SelectedValue as a nullable Integer (-1 / none = no filter).</summary>
    Private Shared Function Selected(combo As ComboBox) As Integer?
        ' Nothing, DBNull or a non-integer value all mean no filter. For example, "-1" and "0"
        ' give Nothing, and "7" gives 7.
        If combo.SelectedValue Is Nothing OrElse IsDBNull(combo.SelectedValue) Then Return Nothing
        Dim v As Integer
        If Integer.TryParse(Convert.ToString(combo.SelectedValue), v) AndAlso v > 0 Then Return CType(v, Integer?)
        Return Nothing
    End Function

    ''' <summary>
    ''' Reload, reconcile, export and print all run this check first. It covers the date order, and
    ''' an item, typed barcodes or "all items" being present.
    ''' </summary>
    Private Function Validate_() As Boolean
        If _from.Value.Date > _to.Value.Date Then
            MessageBox.Show(UiText.T("تاريخ البداية بعد تاريخ النهاية."), Text, MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Return False
        End If
        ' Typed barcodes alone satisfy the item rule, even when "all items" is unchecked and
        ' nothing is picked.
        If Not _allItems.Checked AndAlso _item.SelectedRow Is Nothing AndAlso _barcodes.Text.Trim().Length = 0 Then
            MessageBox.Show(UiText.T("اختر صنفاً من البحث، أو علّم «كل الأصناف»."), Text, MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            _item.Input.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Assembles the barcode filter: the picked item's stock code plus any
    ''' typed barcodes. Returning Nothing means "all items".
    ''' </summary>
    Private Function BarcodeFilter() As String
        ' Barcodes are collected from the picker and the text box into one list. A picked item
        ' counts only while "all items" is unchecked.
        Dim list As New List(Of String)
        If Not _allItems.Checked AndAlso _item.SelectedRow IsNot Nothing Then
            list.Add(ItemBarcode(_item.SelectedRow))
        End If
        ' Typed barcodes can be separated by commas, Arabic commas or spaces. For example, "A،B C"
        ' gives A, B and C.
        For Each piece As String In _barcodes.Text.Split(New Char() {","c, "،"c, " "c},
                                                         StringSplitOptions.RemoveEmptyEntries)
            list.Add(piece.Trim())
        Next
        ' Duplicates are removed and the rest joined with plain commas. For example, picked A plus
        ' typed "A,B" gives "A,B".
        Return If(list.Count = 0, Nothing, String.Join(",", list.Distinct()))
    End Function

    ''' <summary>
    ''' The Barcode column is preferred when it exists and is non-empty. Otherwise the row's Code
    ''' column is used.
    ''' </summary>
    Private Shared Function ItemBarcode(row As DataRow) As String
        If row.Table.Columns.Contains("Barcode") AndAlso
           Convert.ToString(row("Barcode")).Length > 0 Then Return Convert.ToString(row("Barcode"))
        Return Convert.ToString(row("Code"))
    End Function

    ''' <summary>
    ''' Runs the query on the calling thread and blocks until it returns. Export and print use it on
    ''' the UI thread.
    ''' </summary>
    Private Function Query(page As Integer, pageSize As Integer, rowsOnly As Boolean) As DataSet
        Return QueryFor(page, pageSize, rowsOnly).Invoke()
    End Function

    ''' <summary>One report pull over a snapshot of the current filters, run when the returned function is called.</summary>
    Private Function QueryFor(page As Integer, pageSize As Integer, rowsOnly As Boolean) As Func(Of DataSet)
        ' All control values are read here, on the UI thread. The returned function touches no
        ' controls, so it can be invoked from the worker thread.
        Dim frm As Date = _from.Value.Date, toD As Date = _to.Value.Date
        Dim store As Integer? = Selected(_store), gr As Integer? = Selected(_group), us As Integer? = Selected(_user)
        Dim bc As String = BarcodeFilter(), kind As String = Convert.ToString(_kind.SelectedValue), docNo As String = _docNo.Text, br As Integer = _branch
        ' The returned function builds a new DA_StockLedger on each call. Nothing is opened until
        ' it is invoked.
        Return Function() New DA_POS.DA_StockLedger().Report(frm, toD, store, gr, bc, Nothing, kind, docNo,
          us, br, page, pageSize, rowsOnly)
    End Function

    ' ------------------------------------------------------------------ reload
    ' Pulls one page on a worker thread and shows it on the UI thread
    ' when done.
    Private Sub Reload(page As Integer)
        ' The loading flag is checked first, so a click during a load is dropped without any
        ' validation message.
        If _loading OrElse Not Validate_() Then Exit Sub
        _loading = True
        _state.Text = UiText.T("جارٍ التحميل…")
        _state.Visible = True
        _state.BringToFront()
        Me.UseWaitCursor = True
        ' The query is built on the UI thread, before the worker starts, so the worker only runs
        ' the database call.
        Dim fetch As Func(Of DataSet) = QueryFor(page, PageSize, False)
        Dim worker As New Thread(Sub()
                                     Dim ds As DataSet = Nothing
                                     Dim failure As String = Nothing
                                     Try
                                         ' An exception becomes its message string. OnLoaded
                                         ' receives either a data set or a failure, never an
                                         ' exception.
                                         ds = fetch.Invoke()
                                     Catch ex As Exception
                                         failure = ex.Message
                                     End Try
                                     Try
                                         ' The result is sent back to the UI thread only while the
                                         ' form is still alive. The Try swallows a BeginInvoke
                                         ' that races with the form closing.
                                         If Not IsDisposed AndAlso IsHandleCreated Then BeginInvoke(New Action(Sub() OnLoaded(page, ds, failure)))
                                     Catch ex As Exception
                                     End Try
                                 End Sub)
        ' Background thread, so a long query does not keep the process alive after the application
        ' exits.
        worker.IsBackground = True
        worker.Start()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The wait cursor and loading flag are cleared first, so an early exit
    ''' on failure still releases them.
    ''' </summary>
    Private Sub OnLoaded(page As Integer, ds As DataSet, failure As String)
        _loading = False
        Me.UseWaitCursor = False
        If failure IsNot Nothing Then
            ' The failure branch leaves the previous grids, metrics and page number as they were.
            ' Only the state label covers them.
            PublicFunctions.Log_Error(Text, "Reload", failure)
            _state.Text = UiText.T("تعذّر تحميل التقرير:") & vbCrLf & failure
            _state.Visible = True : _state.BringToFront()
            Exit Sub
        End If
        ' The tables are used by position: movements, a single totals row, then the
        ' per-item/per-store summary.
        Dim moves As DataTable = ds.Tables(0)
        Dim totals As DataRow = ds.Tables(1).Rows(0)

        _moves.DataSource = moves
        _summary.DataSource = ds.Tables(2)
        _page = page
        ' TotalPages is floored at 1. A result with zero pages still reads "1 of 1" and disables
        ' both arrows.
        _pages = Math.Max(1, Convert.ToInt32(totals("TotalPages")))

        _opening.Text = Qty(totals("Opening"))
        ' PeriodIn is used when the totals table has that column, and SumIn otherwise. Out follows
        ' the same rule.
        _in.Text = Qty(Field(totals, "PeriodIn", "SumIn"))
        _out.Text = Qty(Field(totals, "PeriodOut", "SumOut"))
        _net.Text = Qty(totals("SumNet"))
        _closing.Text = Qty(totals("Closing"))
        ' The row count covers every matching movement, not just the rows on this page.
        _count.Text = Convert.ToInt32(totals("TotalRows")).ToString("#,0")
        ShowCheck(totals)

        UpdatePager()
        ' The empty message appears only when both the movements and the summary are empty.
        If moves.Rows.Count = 0 AndAlso ds.Tables(2).Rows.Count = 0 Then
            ' Nothing at all matched: suggest widening the filters.
            _state.Text = UiText.T("لا توجد حركات بهذه الفلاتر.") & vbCrLf &
                          UiText.T("وسّع الفترة أو أزل بعض الفلاتر.")
            _state.Visible = True : _state.BringToFront()
        Else
            ' The kind filter matched no movements while the summary has
            ' rows — say so, so an empty list is not read as no stock.
            If moves.Rows.Count = 0 AndAlso
               Convert.ToString(_kind.SelectedValue).Length > 0 Then
                Toast.Info(Me, UiText.T("لا توجد حركات من نوع «") & _kind.Text.Trim() &
                           UiText.T("» في الفترة المختارة."))
            End If
            ' Rows loaded -> open the movements view, even if the user was
            ' sitting on the summary tab.
            _state.Visible = False
            ' The movements tab is kept if it was active, or chosen if this page has rows. For
            ' example, on the summary tab, 3 movement rows switch to movements, while 0 rows stay
            ' on the summary.
            ShowTab(_tabMoves.BackColor = ModernTheme.Accent OrElse moves.Rows.Count > 0)
        End If
    End Sub

    ''' <summary>
    ''' Returns the named column when the row's table has it, and the fallback column otherwise. The
    ''' fallback must exist.
    ''' </summary>
    Private Shared Function Field(row As DataRow, name As String, fallback As String) As Object
        Return If(row.Table.Columns.Contains(name), row(name), row(fallback))
    End Function

    ''' <summary>
    ''' Without a BookAtEnd column in the totals, the book-end box shows a dash and the match box
    ''' shows a grey hint. No other totals are read.
    ''' </summary>
    Private Sub ShowCheck(totals As DataRow)
        If Not totals.Table.Columns.Contains("BookAtEnd") Then
            _bookEnd.Text = "—" : _check.Text = UiText.T("يحتاج 044") : _check.ForeColor = ModernTheme.TextSecondary
            Exit Sub
        End If
        _bookEnd.Text = Qty(totals("BookAtEnd"))
        Dim diff As Decimal = Convert.ToDecimal(totals("ReconDiff"))
        Dim mismatched As Integer = Convert.ToInt32(totals("MismatchedPairs"))
        ' A failed equation takes priority over the mismatch count. Otherwise zero mismatched
        ' pairs show as matching.
        If Not CBool(totals("EquationHolds")) Then
            ' The totals themselves do not add up.
            _check.Text = UiText.T("خطأ في المعادلة") : _check.ForeColor = ModernTheme.Danger
        ElseIf mismatched = 0 Then
            _check.Text = UiText.T("✓ مطابق") : _check.ForeColor = ModernTheme.Success
        Else
            ' The difference and the pair count are shown together. For example, a diff of 2.5
            ' over 3 pairs reads "✗ فرق 2.5 في 3".
            _check.Text = UiText.T("✗ فرق ") & diff.ToString("#,0.###") &
                          UiText.T(" في ") & mismatched.ToString("#,0")
            _check.ForeColor = ModernTheme.Danger
        End If
    End Sub

    ' --------------------------------------------------------------- reconcile
    ''' <summary>
    ''' Balance reconciliation: lists every item/store whose book balance at
    ''' the chosen date differs from the sum of its movements, with the
    ''' likely cause per line.
    ''' </summary>
    Private Sub ShowReconcile()
        ' Runs on the UI thread with a wait cursor. Only the To date, the store, a single barcode
        ' and the branch reach the reconcile call.
        If Not Validate_() Then Exit Sub
        Dim barcode As String = BarcodeFilter()
        ' A multi-item barcode set is not passed on; the whole scope is reconciled.
        If barcode IsNot Nothing AndAlso barcode.Contains(",") Then barcode = Nothing

        Dim mismatches As DataTable
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The From date, group, kind, user and document filters are not passed here.
            mismatches = New DA_POS.DA_StockLedger().Reconcile(_to.Value.Date, Selected(_store),
                                                               barcode, _branch, True)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            PublicFunctions.Log_Error(Text, "ShowReconcile", ex)
            MessageBox.Show(UiText.T("تعذّرت المطابقة:") & vbCrLf & ex.Message & vbCrLf &
                            UiText.T("هل طُبِّق الترحيل 044؟"),
                            Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try
        ' The cursor is reset on the success path here. The failure path resets it inside the
        ' Catch before leaving.
        Me.Cursor = Cursors.Default

        ' The dialog is built in code and disposed when it closes.
        Using dlg As New Form()
            dlg.Text = UiText.T("مطابقة الأرصدة حتى ") & _to.Value.ToString("yyyy-MM-dd")
            dlg.StartPosition = FormStartPosition.CenterParent
            dlg.Size = New Size(1100, 600)
            dlg.MinimumSize = New Size(800, 400)
            dlg.BackColor = ModernTheme.Canvas
            dlg.KeyPreview = True
            ' Copies the parent's right-to-left settings, so the dialog mirrors the way the main
            ' form does.
            dlg.RightToLeft = RightToLeft
            dlg.RightToLeftLayout = RightToLeftLayout
            dlg.ShowInTaskbar = False

            Dim head As New Label()
            head.Dock = DockStyle.Top
            head.Height = 44
            head.Padding = New Padding(12, 0, 12, 0)
            head.Font = ModernTheme.BodyFont
            head.TextAlign = ContentAlignment.MiddleRight
            head.BackColor = ModernTheme.Surface
            ' The header is green with a "all match" message when no rows come back. Otherwise it
            ' is red and gives the count.
            head.ForeColor = If(mismatches.Rows.Count = 0, ModernTheme.Success, ModernTheme.Danger)
            head.Text = If(mismatches.Rows.Count = 0,
                           UiText.T("✓ كل الأرصدة مطابقة: مجموع الحركات = الرصيد الفعلي في ") & _to.Value.ToString("yyyy-MM-dd"),
                           mismatches.Rows.Count.ToString("#,0") &
                           UiText.T(" مادة/مستودع رصيدها الفعلي لا يساوي مجموع حركاتها. السبب المرجَّح في العمود الأخير."))

            ' This grid is not passed to FitColumns, so its eight columns keep their fixed widths
            ' and none are hidden.
            Dim grid As New DataGridView()
            SetupGrid(grid)
            Col(grid, "Barcode", ModernRtl.Says("الباركود", "Barcode"), 120)
            Col(grid, "ItemName", ModernRtl.Says("المادة", "Item"), 200)
            Col(grid, "StoreName", ModernRtl.Says("المستودع", "Store"), 120)
            Col(grid, "LedgerQty", UiText.T("مجموع الحركات"), 100, "#,0.###")
            Col(grid, "BookAtDate", UiText.T("الفعلي في التاريخ"), 110, "#,0.###")
            Col(grid, "Diff", ModernRtl.Says("الفرق", "Difference"), 80, "#,0.###")
            Col(grid, "Moves", UiText.T("الحركات"), 70, "#,0")
            Col(grid, "Hint", UiText.T("السبب المرجَّح"), 330)
            grid.DataSource = mismatches

            ' Escape closes the dialog because KeyPreview lets the form see key presses before the
            ' grid does.
            AddHandler dlg.KeyDown, Sub(s, e)
                                        If e.KeyCode = Keys.Escape Then dlg.Close()
                                    End Sub
            ' The fill grid is added before the top header, so the header docks first and the grid
            ' takes the rest.
            dlg.Controls.Add(grid)
            dlg.Controls.Add(head)
            dlg.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Called after every successful load and once at build time. The arrows are enabled only when
    ''' an adjacent page exists.
    ''' </summary>
    Private Sub UpdatePager()
        _pageLbl.Text = UiText.T("صفحة ") & _page & UiText.T(" من ") & _pages
        _prev.Enabled = _page > 1
        _next.Enabled = _page < _pages
    End Sub

    ''' <summary>
    ''' Null or DBNull shows as a dash. Otherwise the value is formatted with up to three decimals
    ''' in the current culture. For example, 1234.5 gives "1,234.5" and 2 gives "2".
    ''' </summary>
    Private Shared Function Qty(v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return "—"
        Return Convert.ToDecimal(v).ToString("#,0.###")
    End Function

    ''' <summary>
    ''' Colors movement cells without changing their values: a zero In/Out
    ''' cell is shown blank, a negative balance is shown in bold red, and a
    ''' legacy return row without its own date is shown in italic grey.
    ''' </summary>
    Private Sub OnMoveFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        ' Row index -1 is the header row, which has no bound item.
        If e.RowIndex < 0 Then Exit Sub
        ' The bound DataRowView is read directly, so DateApprox is available even though it has no
        ' grid column.
        Dim row As DataRowView = TryCast(_moves.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If row Is Nothing Then Exit Sub
        Dim colName As String = _moves.Columns(e.ColumnIndex).Name

        ' A DBNull DateApprox is treated as false. Only a true value makes the whole row italic
        ' and grey.
        If Not IsDBNull(row("DateApprox")) AndAlso CBool(row("DateApprox")) Then
            ' One italic font is created on first need and reused for every cell. The Disposed
            ' handler releases it.
            If _italicFont Is Nothing Then _italicFont = New Font(ModernTheme.BodyFont, FontStyle.Italic)
            e.CellStyle.Font = _italicFont
            e.CellStyle.ForeColor = ModernTheme.TextSecondary
        End If
        ' Colors are chosen from the underlying row value, not the formatted text, so this runs
        ' before the zero blanking below.
        If colName = "QtyIn" AndAlso Convert.ToDecimal(row("QtyIn")) > 0 Then
            e.CellStyle.ForeColor = ModernTheme.Success
        End If
        If colName = "QtyOut" AndAlso Convert.ToDecimal(row("QtyOut")) > 0 Then
            e.CellStyle.ForeColor = ModernTheme.Danger
        End If
        ' A negative balance, before or after the move, turns red and bold. This overrides the
        ' grey of an approximate-date row.
        If (colName = "BalAfter" OrElse colName = "BalBefore") AndAlso Not IsDBNull(row(colName)) AndAlso Convert.ToDecimal(row(colName)) < 0 Then
            e.CellStyle.ForeColor = ModernTheme.Danger
            e.CellStyle.Font = ModernTheme.BodyBoldFont
        End If
        ' A zero In/Out cell shows blank; the underlying value is untouched.
        If (colName = "QtyIn" OrElse colName = "QtyOut") AndAlso Convert.ToDecimal(row(colName)) = 0 Then
            ' FormattingApplied stops the grid from applying the column's number format to the
            ' empty string.
            e.Value = ""
            e.FormattingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' Works on the cell value the grid passes in, rather than the bound row. Each null check comes
    ''' before the Decimal conversion.
    ''' </summary>
    Private Sub OnSummaryFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        If e.RowIndex < 0 Then Exit Sub
        Dim colName As String = _summary.Columns(e.ColumnIndex).Name
        ' Any non-zero book-minus-ledger difference is shown in the warning color and bold.
        If colName = "BookMinusLedger" AndAlso e.Value IsNot Nothing AndAlso Not IsDBNull(e.Value) AndAlso Convert.ToDecimal(e.Value) <> 0 Then
            e.CellStyle.ForeColor = ModernTheme.Warning
            e.CellStyle.Font = ModernTheme.BodyBoldFont
        End If
        ' A negative closing balance or current balance is shown in the danger color.
        If (colName = "Closing" OrElse colName = "BookQty") AndAlso e.Value IsNot Nothing AndAlso
           Not IsDBNull(e.Value) AndAlso Convert.ToDecimal(e.Value) < 0 Then
            e.CellStyle.ForeColor = ModernTheme.Danger
        End If
    End Sub

    ''' <summary>Double-click a summary row = drill down into that item's movements.</summary>
    Private Sub OnSummaryDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Drilling down sets the barcode box to the row's barcode and checks "all items".
        ' BarcodeFilter then returns only that barcode, while the period and other filters stay as
        ' they are.
        If e.RowIndex < 0 Then Exit Sub
        Dim row As DataRowView = TryCast(_summary.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If row Is Nothing Then Exit Sub
        _barcodes.Text = Convert.ToString(row("Barcode"))
        _item.Clear()
        _allItems.Checked = True
        ShowTab(True)
        ' This goes through Reload, so validation and the loading flag apply. A double-click
        ' during a load changes the filters but fetches nothing.
        Reload(1)
    End Sub

    ' ------------------------------------------------------------------ export
    Private Sub ExportCsv()
        ' Export runs the full query on the UI thread after the file is chosen. Cancelling the
        ' save dialog leaves without querying.
        If Not Validate_() Then Exit Sub
        Using dlg As New SaveFileDialog()
            dlg.Filter = "ملف CSV (يُفتح في Excel)|*.csv"
            dlg.FileName = UiText.T("حركة_المواد_") & _from.Value.ToString("yyyyMMdd") & "_" &
                           _to.Value.ToString("yyyyMMdd") & ".csv"
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                Me.Cursor = Cursors.WaitCursor
                ' Page 1 with size 0, so the export does not depend on the page currently shown.
                Dim ds As DataSet = Query(1, 0, False)
                Dim moves As DataTable = ds.Tables(0)
                Dim totals As DataRow = ds.Tables(1).Rows(0)
                Dim sb As New System.Text.StringBuilder()
                ' Header lines: title and period, filters, then the totals.
                sb.AppendLine(Csv(UiText.T("تقرير حركة المادة"), _from.Value.ToString("yyyy-MM-dd") & " → " & _to.Value.ToString("yyyy-MM-dd")))
                sb.AppendLine(Csv(UiText.T("الفلاتر"), FilterSummary()))
                sb.AppendLine(Csv(ModernRtl.Says("أول المدة", "Opening"), Qty(totals("Opening")),
                                  ModernRtl.Says("الوارد", "In"), Qty(Field(totals, "PeriodIn", "SumIn")),
                                  ModernRtl.Says("الصادر", "Out"), Qty(Field(totals, "PeriodOut", "SumOut")),
                                  ModernRtl.Says("آخر المدة", "Closing"), Qty(totals("Closing")),
                                  ModernRtl.Says("الفعلي في نهاية الفترة", "Actual at period end"),
                                  If(totals.Table.Columns.Contains("BookAtEnd"), Qty(totals("BookAtEnd")), "—")))
                sb.AppendLine()
                ' Only columns visible right now are exported, in grid order. A narrow window,
                ' where FitColumns has hidden columns, exports fewer columns.
                Dim cols = _moves.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).ToList()
                sb.AppendLine(Csv(cols.Select(Function(c) c.HeaderText).ToArray()))
                For Each r As DataRow In moves.Rows
                    ' Each cell comes from the raw DataRow through CellText, not from the grid. A
                    ' zero In or Out shows blank on screen but is written as "0".
                    Dim cells = cols.Select(Function(c) CellText(r, c.DataPropertyName)).ToArray()
                    sb.AppendLine(Csv(cells))
                Next
                ' UTF-8 WITH BOM so Excel renders the Arabic text correctly.
                IO.File.WriteAllText(dlg.FileName, sb.ToString(), New System.Text.UTF8Encoding(True))
                Me.Cursor = Cursors.Default
                ' The toast counts the rows in the exported movements table.
                Toast.Success(Me, UiText.T("تم التصدير: ") & moves.Rows.Count.ToString("#,0") & UiText.T(" حركة"))
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                PublicFunctions.Log_Error(Text, "ExportCsv", ex)
                MessageBox.Show(UiText.T("تعذّر التصدير:") & vbCrLf & ex.Message, Text, MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Builds the filters line shared by the CSV header and the print header. Only filters that are
    ''' actually narrowing are listed.
    ''' </summary>
    Private Function FilterSummary() As String
        Dim parts As New List(Of String)
        If Selected(_store).HasValue Then parts.Add(UiText.T("المستودع: ") & _store.Text)
        If Selected(_group).HasValue Then parts.Add(UiText.T("المجموعة: ") & _group.Text)
        ' The kind text is used untrimmed here, so an indented single kind keeps its leading
        ' spaces.
        If Convert.ToString(_kind.SelectedValue).Length > 0 Then parts.Add("النوع: " & _kind.Text)
        If Selected(_user).HasValue Then parts.Add(UiText.T("المستخدم: ") & _user.Text)
        If Not _allItems.Checked AndAlso _item.SelectedRow IsNot Nothing Then parts.Add(UiText.T("الصنف: ") & _item.Text.Trim())
        If _barcodes.Text.Trim().Length > 0 Then parts.Add(UiText.T("باركودات: ") & _barcodes.Text.Trim())
        If _docNo.Text.Trim().Length > 0 Then parts.Add(UiText.T("مستند: ") & _docNo.Text.Trim())
        ' A fallback word is used when no filter applies. The parts are joined with " · ".
        Return If(parts.Count = 0, UiText.T("بلا"), String.Join(" · ", parts))
    End Function

    ''' <summary>
    ''' An empty field name, a missing column or DBNull all give an empty string. Print and CSV both
    ''' rely on this for columns a result lacks.
    ''' </summary>
    Private Shared Function CellText(r As DataRow, fieldName As String) As String
        If String.IsNullOrEmpty(fieldName) OrElse Not r.Table.Columns.Contains(fieldName) OrElse IsDBNull(r(fieldName)) Then Return ""
        Dim v As Object = r(fieldName)
        ' Dates are always written in the fixed "yyyy-MM-dd HH:mm" form, whatever the culture.
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm")
        ' Export numbers in a culture-independent digit/sign form so
        ' Excel parses them regardless of the machine's regional separators;
        ' the grid shows the localized form.
        If TypeOf v Is Decimal Then Return CDec(v).ToString("0.###", Globalization.CultureInfo.InvariantCulture)
        ' Every other type goes through Convert.ToString with the current culture. Numbers that
        ' are not Decimal keep local separators.
        Return Convert.ToString(v)
    End Function

    ''' <summary>
    ''' Every value is quoted, and inner quotes are doubled. For example, a"b becomes "a""b", and
    ''' Nothing becomes "".
    ''' </summary>
    Private Shared Function Csv(ParamArray values As String()) As String
        Return String.Join(",", values.Select(Function(v) """" & (If(v, "")).Replace("""", """""") & """").ToArray())
    End Function

    ' ------------------------------------------------------------------ print
    Private NotInheritable Class PrintCol
        ''' <summary>
        ''' W is the column's share of the page's margin width.
        ''' </summary>
        Public ReadOnly Field As String
        Public ReadOnly Head As String
        Public ReadOnly W As Single
        Public Sub New(f As String, h As String, weight As Single)
            Field = f : Head = h : W = weight
        End Sub
    End Class

    ''' <summary>
    ''' Queries everything on the UI thread, then keeps the rows and totals in fields for
    ''' OnPrintPage. Nothing is printed when no rows match.
    ''' </summary>
    Private Sub PrintReport()
        If Not Validate_() Then Exit Sub
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim ds As DataSet = Query(1, 0, False)
            Me.Cursor = Cursors.Default
            ' The fields are filled before the empty check, so an empty result still replaces the
            ' previous print data.
            _printRows = ds.Tables(0)
            _printTotals = ds.Tables(1).Rows(0)
            If _printRows.Rows.Count = 0 Then
                MessageBox.Show(UiText.T("لا توجد حركات للطباعة بهذه الفلاتر."), Text, MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Above 20000 rows, printing goes ahead only if the user answers Yes.
            If _printRows.Rows.Count > 20000 Then
                If MessageBox.Show(UiText.T("التقرير ") & _printRows.Rows.Count.ToString("#,0") &
                                   UiText.T(" حركة — طباعته طويلة. متابعة؟"),
                                   Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            End If

            ' Printed in landscape with 40-hundredths-of-an-inch margins. OnPrintPage lays every
            ' column out within those margins.
            Using pd As New Printing.PrintDocument()
                pd.DocumentName = UiText.T("تقرير حركة المادة")
                pd.DefaultPageSettings.Landscape = True
                pd.DefaultPageSettings.Margins = New Printing.Margins(40, 40, 40, 40)
                ' The index is reset before every print, so printing again starts from the first
                ' row.
                _printIndex = 0
                AddHandler pd.PrintPage, AddressOf OnPrintPage
                Using dialog As New PrintDialog() With {.Document = pd, .UseEXDialog = True}
                    If dialog.ShowDialog(Me) = DialogResult.OK Then pd.Print()
                End Using
            End Using
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            PublicFunctions.Log_Error(Text, "PrintReport", ex)
            MessageBox.Show(UiText.T("تعذّرت الطباعة:") & vbCrLf & ex.Message, Text, MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Called once per page. The fonts and string formats are created and disposed on every page.
    ''' </summary>
    Private Sub OnPrintPage(sender As Object, e As Printing.PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        Dim b As Rectangle = e.MarginBounds
        Dim cellFont As New Font(ModernTheme.FontFamilyName, 8.0F)
        Dim bold As New Font(ModernTheme.FontFamilyName, 8.0F, FontStyle.Bold)
        Dim title As New Font(ModernTheme.FontFamilyName, 12.0F, FontStyle.Bold)
        ' Right-to-left drawing with vertical centering. Long cell text is cut with an ellipsis
        ' instead of wrapping.
        Dim rtl As New StringFormat(StringFormatFlags.DirectionRightToLeft) With
            {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
        Dim rtlCenter As New StringFormat(rtl) With {.Alignment = StringAlignment.Center}

        ' The eleven weights add up to 1.0, so the columns span the full margin width. For
        ' example, in a 1000-unit width the date column takes 110.
        Dim cols As PrintCol() = {
            New PrintCol("MoveDate", ModernRtl.Says("التاريخ", "Date"), 0.11F), New PrintCol("KindAr", ModernRtl.Says("نوع الحركة", "Movement"), 0.09F),
            New PrintCol("DocNo", ModernRtl.Says("رقم المستند", "Doc no."), 0.07F), New PrintCol("StoreName", ModernRtl.Says("المستودع", "Store"), 0.1F),
            New PrintCol("QtyIn", ModernRtl.Says("وارد", "In"), 0.065F), New PrintCol("QtyOut", ModernRtl.Says("صادر", "Out"), 0.065F),
            New PrintCol("BalAfter", ModernRtl.Says("الرصيد", "Balance"), 0.07F), New PrintCol("UnitCost", ModernRtl.Says("التكلفة", "Cost"), 0.07F),
            New PrintCol("ItemName", ModernRtl.Says("المادة", "Item"), 0.19F), New PrintCol("Barcode", ModernRtl.Says("الباركود", "Barcode"), 0.1F),
            New PrintCol("UserName", ModernRtl.Says("المستخدم", "User"), 0.07F)}

        ' Every page repeats the title, the filters and totals line, and the column header band.
        Dim y As Single = b.Top
        g.DrawString(UiText.T("تقرير حركة المادة  ") & _from.Value.ToString("yyyy-MM-dd") & " → " & _to.Value.ToString("yyyy-MM-dd"),
                     title, Brushes.Black, New RectangleF(b.Left, y, b.Width, 22), rtl)
        y += 24
        ' This line uses the same Field fallback for In and Out as the on-screen metrics.
        g.DrawString(UiText.T("الفلاتر: ") & FilterSummary() & UiText.T("    أول المدة ") & Qty(_printTotals("Opening")) &
                     UiText.T(" · الوارد ") & Qty(Field(_printTotals, "PeriodIn", "SumIn")) &
                     UiText.T(" · الصادر ") & Qty(Field(_printTotals, "PeriodOut", "SumOut")) & UiText.T(" · آخر المدة ") & Qty(_printTotals("Closing")),
                     cellFont, Brushes.Black, New RectangleF(b.Left, y, b.Width, 16), rtl)
        y += 20

        Const RowH As Single = 16
        ' header band — columns laid out from the right edge, text centered
        Dim x As Single = b.Right
        For Each c As PrintCol In cols
            Dim w As Single = c.W * b.Width
            g.FillRectangle(Brushes.Gainsboro, x - w, y, w, RowH)
            g.DrawString(c.Head, bold, Brushes.Black, New RectangleF(x - w + 2, y, w - 4, RowH), rtlCenter)
            x -= w
        Next
        y += RowH

        ' Rows are drawn while one more fits above a 14-unit reserve at the bottom. For example,
        ' with a bottom of 800, rows stop once y + 16 exceeds 786.
        While _printIndex < _printRows.Rows.Count AndAlso y + RowH <= b.Bottom - 14
            Dim r As DataRow = _printRows.Rows(_printIndex)
            x = b.Right
            For Each c As PrintCol In cols
                Dim w As Single = c.W * b.Width
                g.DrawString(CellText(r, c.Field), cellFont, Brushes.Black, New RectangleF(x - w + 2, y, w - 4, RowH), rtlCenter)
                x -= w
            Next
            g.DrawLine(Pens.Gainsboro, b.Left, y + RowH, b.Right, y + RowH)
            y += RowH
            _printIndex += 1
        End While

        ' The page footer shows how many rows have been printed so far against the total.
        g.DrawString(UiText.T("طُبع ") & Date.Now.ToString("yyyy-MM-dd HH:mm") & " — " & _printIndex.ToString("#,0") & " / " &
                     _printRows.Rows.Count.ToString("#,0"), cellFont, Brushes.Gray,
                     New RectangleF(b.Left, b.Bottom - 12, b.Width, 12), rtl)
        ' Another page is requested while rows remain. The next call continues from the saved
        ' index.
        e.HasMorePages = _printIndex < _printRows.Rows.Count
        cellFont.Dispose() : bold.Dispose() : title.Dispose()
        rtlCenter.Dispose() : rtl.Dispose()
    End Sub

End Class
