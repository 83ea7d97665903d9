' Builds a scrollable dashboard panel with a hero card, quick-action tiles, today's metric tiles,
' two seven-day charts and an insights strip, all stacked in one single-column table. Reflow
' changes that table's row heights, and the inner grids, whenever the width crosses a breakpoint.
' RefreshMetrics starts a BackgroundWorker whose DoWork collects begin cash, today's sales
' summary, the per-day series and the insights dataset into one TodayMetrics object. Each group is
' loaded in its own Try, so one failure leaves the others intact. RunWorkerCompleted then pushes
' that object into the tiles, charts and lists on the UI thread. SetSession fills the hero text
' and the session tile, and a shared dictionary caches finished past days across panel instances.
Imports System.Collections.Concurrent
Imports PointOfSale_System.DateTimeText

''' <summary>
''' The scrollable dashboard panel that sits below the Ribbon.
''' Shows today's sales metrics as stat tiles, a 7-day sales chart + a
''' daily-count chart, and (below the header hero) the quick-action tiles —
''' actions are pinned at the top of the layout. All data loads off the UI thread.
''' </summary>
Public Class DashboardPanel
    Inherits Panel

    ''' <summary>Fired when a quick action is activated; carries the action key
    ''' (sales, products, purchases, customers, reports, settings).</summary>
    Public Event QuickActionInvoked As EventHandler(Of QuickActionEventArgs)

    ''' <summary>
    ''' The hero card is repainted by every _clock tick, and SetSession supplies its text lines.
    ''' </summary>
    Private ReadOnly _hero As New HeroCard()
    ''' <summary>
    ''' Five metric tiles, indexed in Reflow's tileGroup order; the sales tile is first there, so
    ''' ArrangeGrid puts it in the rightmost column.
    ''' </summary>
    Private ReadOnly _tileSales As New StatTile()
    Private ReadOnly _tileCount As New StatTile()
    Private ReadOnly _tileAverage As New StatTile()
    Private ReadOnly _tileBeginCash As New StatTile()
    Private ReadOnly _tileSession As New StatTile()
    ''' <summary>
    ''' Both seven-day charts get their points only in Worker_RunWorkerCompleted, from the series
    ''' built by LoadSeries.
    ''' </summary>
    Private ReadOnly _chartSales As New ModernChart()
    Private ReadOnly _chartCount As New ModernChart()

    ' Executive-insights widgets — always visible; Reflow just
    ' stacks them or places them side by side.
    Private ReadOnly _topItems As New InsightList()
    Private ReadOnly _lowStock As New InsightList()
    Private ReadOnly _chartMonthly As New ModernChart()
    ''' <summary>
    ''' Assigned in BuildInsightsRow; Reflow skips the insights step while it is still Nothing.
    ''' </summary>
    Private _insightsRow As TableLayoutPanel

    ''' <summary>
    ''' Height of one insights band; when the panels are stacked, Reflow gives the root row three
    ''' times this value.
    ''' </summary>
    Private Const InsightsRowHeight As Integer = 236
    ''' <summary>
    ''' Number of bars per chart, today included; LoadSeries walks day offsets ChartDays-1 down to
    ''' 0.
    ''' </summary>
    Private Const ChartDays As Integer = 7

    ''' <summary>
    ''' Its Tick event fires on the UI thread, so the handler can invalidate the hero card directly.
    ''' </summary>
    Private ReadOnly _clock As New Timer()
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses on Worker_DoWork and Worker_RunWorkerCompleted
    ''' are wired automatically.
    ''' </summary>
    Private WithEvents _worker As New System.ComponentModel.BackgroundWorker()
    ' Re-entrancy guard for the metrics refresh.
    Private _metricsBusy As Boolean

    Private _root As TableLayoutPanel
    Private _metricsRow As TableLayoutPanel
    Private _chartsRow As TableLayoutPanel
    Private _actionsGrid As TableLayoutPanel
    Private ReadOnly _actionTiles As New List(Of Control)
    ''' <summary>
    ''' Starts at -1 so that the first Reflow with a real width always applies a layout.
    ''' </summary>
    Private _layoutMode As Integer = -1  ' 0 = wide, 1 = medium, 2 = narrow

    ''' <summary>
    ''' Heights for one row of each band; Reflow multiplies them by the number of rows the current
    ''' layout needs.
    ''' </summary>
    Private Const HeroRowHeight As Integer = 120
    Private Const MetricsRowHeight As Integer = 112
    Private Const ChartsRowHeight As Integer = 232
    Private Const ActionRowHeight As Integer = 62

#Region "Constructor"
    Public Sub New()
        ' Double buffering keeps the once-a-second hero repaint from flickering.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        BackColor = ModernTheme.Canvas
        Padding = New Padding(22, 20, 22, 20)
        ' The root table is docked to the top and auto-sized, so AutoScroll adds a scrollbar once
        ' the stacked rows are taller than the panel.
        AutoScroll = True

        ' The layout must exist before the clock starts, because the tick handler touches _hero.
        BuildLayout()

        _clock.Interval = 1000
        AddHandler _clock.Tick, Sub() _hero.Invalidate()
        _clock.Start()
    End Sub

    ''' <summary>
    ''' Row order here is a contract: Reflow resizes rows 1, 2, 4 and 6 by index, so inserting or
    ''' moving a row means updating those indexes.
    ''' </summary>
    Private Sub BuildLayout()
        Dim root As New TableLayoutPanel With {
            .Dock = DockStyle.Top,
            .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .ColumnCount = 1,
            .RowCount = 4,
            .BackColor = Color.Transparent,
            .Margin = New Padding(0)
        }
        ' The row count matches the seven RowStyles added below, one per band.
        root.RowCount = 7
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, HeroRowHeight))     ' hero
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, ActionRowHeight))   ' quick actions (top!)
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, MetricsRowHeight))  ' metric tiles
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 40))                ' section header
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, ChartsRowHeight))   ' charts
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 40))                ' section header
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, InsightsRowHeight)) ' executive insights

        _hero.Dock = DockStyle.Fill
        _hero.Margin = New Padding(0, 0, 0, 10)
        root.Controls.Add(_hero, 0, 0)

        ' Quick actions sit in row 1, directly under the hero, in every layout mode.
        root.Controls.Add(BuildActionsGrid(), 0, 1)
        root.Controls.Add(BuildMetricsRow(), 0, 2)
        root.Controls.Add(BuildSectionHeader(UiText.T("حركة آخر سبعة أيام")), 0, 3)
        root.Controls.Add(BuildChartsRow(), 0, 4)
        root.Controls.Add(BuildSectionHeader(UiText.T("الأصناف والتنبيهات")), 0, 5)
        root.Controls.Add(BuildInsightsRow(), 0, 6)

        Controls.Add(root)
        _root = root
        ' At construction the client width is usually still zero, so this call often returns early
        ' and the first real layout comes from OnResize.
        Reflow()
    End Sub

    ''' <summary>Handles width changes — the grid/row layouts only change when the
    ''' available client width crosses a breakpoint, so the (potentially costly)
    ''' re-arrangement is skipped the rest of the time. The actions strip stays
    ''' pinned at the top in every layout.</summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' Reflow returns early unless the width bucket has changed, so most resize events cost
        ' only a subtraction and a comparison.
        Reflow()
    End Sub

    Private Sub Reflow()
        ' Returns until BuildLayout has created every row container, since a resize may be raised
        ' before then.
        If _root Is Nothing OrElse _metricsRow Is Nothing OrElse _chartsRow Is Nothing OrElse _actionsGrid Is Nothing Then Return
        Dim avail As Integer = ClientSize.Width - Padding.Horizontal
        ' A zero or negative width happens before sizing or when the panel is collapsed; returning
        ' here leaves _layoutMode untouched, so the next real width still lays out.
        If avail <= 0 Then Return
        Dim mode As Integer
        ' Available width excludes the 22+22 padding. A client width of 900 gives 856, which is
        ' mode 1 (medium); 1100 gives 1056, mode 0; 600 gives 556, mode 2.
        If avail >= 1000 Then mode = 0 Else If avail >= 700 Then mode = 1 Else mode = 2
        If mode = _layoutMode Then Return
        ' The mode is recorded before arranging, so if an arrangement throws, it is not retried
        ' until the width crosses into another mode.
        _layoutMode = mode

        SuspendLayout()
        Try
            ' -- Metric tiles: 5 across on wide and medium screens,
            '    a 3-up grid on narrow screens.
            Dim tileGroup As Control() = {_tileSales, _tileCount, _tileAverage, _tileBeginCash, _tileSession}
            ' Narrow mode uses 3 columns, so the 5 tiles need 2 rows; the percent rows split
            ' whatever height the root row gives them.
            Dim metricRows As Integer = ArrangeGrid(_metricsRow, tileGroup, If(mode = 2, 3, 5), MetricsRowHeight, False)
            ' Row 2 holds the metric tiles. In narrow mode it becomes 112 × 2 = 224 px, so each
            ' tile row keeps the single-row height.
            _root.RowStyles(2).Height = MetricsRowHeight * metricRows

            ' -- Charts: side-by-side when there is room, stacked when tight.
            Dim stackCharts As Boolean = (mode = 2)
            _chartsRow.SuspendLayout()
            ' Styles are cleared before new ones are added; otherwise each mode switch would
            ' append extra column and row styles.
            _chartsRow.ColumnStyles.Clear()
            _chartsRow.RowStyles.Clear()
            If stackCharts Then
                _chartsRow.ColumnCount = 1
                _chartsRow.RowCount = 2
                _chartsRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
                _chartsRow.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0F))
                _chartsRow.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0F))
                ' SetCellPosition moves the existing chart controls, so their loaded points
                ' survive the re-layout.
                _chartsRow.SetCellPosition(_chartSales, New TableLayoutPanelCellPosition(0, 0))
                _chartsRow.SetCellPosition(_chartCount, New TableLayoutPanelCellPosition(0, 1))
            Else
                _chartsRow.ColumnCount = 2
                _chartsRow.RowCount = 1
                _chartsRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 58.0F))
                _chartsRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 42.0F))
                _chartsRow.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
                _chartsRow.SetCellPosition(_chartSales, New TableLayoutPanelCellPosition(0, 0))
                _chartsRow.SetCellPosition(_chartCount, New TableLayoutPanelCellPosition(1, 0))
            End If
            _chartsRow.ResumeLayout(True)
            ' Row 4 holds the charts: 232 px side by side, or 464 px when they are stacked so each
            ' chart keeps its full height.
            _root.RowStyles(4).Height = ChartsRowHeight * If(stackCharts, 2, 1)

            ' -- Insights: top-sellers, low-stock and monthly trend side by
            '    side on wide screens; stacked on medium/narrow widths with
            '    the row growing to fit the three panels.
            If _insightsRow IsNot Nothing AndAlso _root.RowStyles.Count > 6 Then
                ' Only the wide mode keeps the three insight panels in one row; medium and narrow
                ' both stack them.
                Dim stackInsights As Boolean = (mode <> 0)
                ArrangeInsights(stackInsights)
                ' Stacked, the insights row grows to 236 × 3 = 708 px so each panel keeps a full
                ' band.
                _root.RowStyles(6).Height = InsightsRowHeight * If(stackInsights, 3, 1)
            End If

            ' -- Quick-actions grid: 3 across on narrow screens, else up to 6.
            Dim actionRows As Integer = ArrangeGrid(_actionsGrid, _actionTiles.ToArray(), If(mode = 2, 3, 6), ActionRowHeight, absoluteRows:=True)
            ' Six action tiles give 1 row at 6 columns (62 px) or 2 rows at 3 columns (124 px).
            ' Both the grid itself and root row 1 are set, because the grid is docked Top and does
            ' not fill its cell.
            _actionsGrid.Height = ActionRowHeight * actionRows
            _root.RowStyles(1).Height = ActionRowHeight * actionRows
        Catch ex As Exception
            ' Errors are logged rather than raised, so a layout problem never breaks the resize
            ' event; Finally still resumes the suspended layout.
            PublicFunctions.Log_Error("DashboardPanel", "Reflow", ex)
        Finally
            ResumeLayout(True)
        End Try
    End Sub

    ''' <summary>Re-lays out an already-populated grid to the given column
    ''' count, returning the number of rows used. Rows are either of a fixed
    ''' absolute height, or (percent) they share the grid's space equally.</summary>
    Private Shared Function ArrangeGrid(grid As TableLayoutPanel, items As Control(),
                                        columns As Integer, rowHeight As Integer,
                                        absoluteRows As Boolean) As Integer
        ' Rows are the ceiling of items over columns: 5 items in 3 columns need 2 rows, and 6 in 6
        ' need 1.
        Dim rows As Integer = CInt(Math.Ceiling(CDbl(items.Length) / columns))
        grid.SuspendLayout()
        grid.ColumnStyles.Clear()
        grid.RowStyles.Clear()
        grid.ColumnCount = columns
        grid.RowCount = rows
        For i As Integer = 1 To columns
            ' Columns share the width equally, for example 33.3% each at 3 columns.
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / columns))
        Next
        For j As Integer = 1 To rows
            If absoluteRows Then
                grid.RowStyles.Add(New RowStyle(SizeType.Absolute, rowHeight))
            Else
                ' Percent rows split the grid's own height, which is why the caller sets the
                ' enclosing row height to rowHeight × rows.
                grid.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F / rows))
            End If
        Next
        For idx As Integer = 0 To items.Length - 1
            ' Cells are filled right to left, then top to bottom. With 5 items in 3 columns, index
            ' 0 goes to column 2 row 0, index 2 to column 0 row 0, index 3 to column 2 row 1, and
            ' index 4 to column 1 row 1.
            grid.SetCellPosition(items(idx), New TableLayoutPanelCellPosition(columns - 1 - (idx Mod columns), idx \ columns))
        Next
        grid.ResumeLayout(True)
        ' Callers use the returned row count to size the band that hosts the grid.
        Return rows
    End Function

    Private Function BuildChartsRow() As Control
        Dim row As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 2,
            .RowCount = 1,
            .BackColor = Color.Transparent,
            .Margin = New Padding(0, 0, 0, 10)
        }
        ' The 58/42 split matches the wide layout in Reflow, so the first arrangement looks the
        ' same before and after Reflow runs.
        row.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 58.0F))
        row.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 42.0F))
        row.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        _chartSales.Dock = DockStyle.Fill
        _chartSales.Margin = New Padding(7, 0, 7, 0)
        _chartSales.Title = UiText.T("المبيعات اليومية")
        _chartSales.Tone = ModernTheme.Success
        ' N0 formats chart values as whole numbers with group separators.
        _chartSales.ValueFormat = "N0"

        _chartCount.Dock = DockStyle.Fill
        _chartCount.Margin = New Padding(7, 0, 7, 0)
        _chartCount.Title = UiText.T("عدد الفواتير")
        _chartCount.Tone = ModernTheme.Info
        _chartCount.ValueFormat = "N0"

        row.Controls.Add(_chartSales, 0, 0)
        row.Controls.Add(_chartCount, 1, 0)
        ' Kept so Reflow can rearrange the two charts later.
        _chartsRow = row
        Return row
    End Function

    ''' <summary>Executive decision-support widgets: the month's top-selling
    ''' items, current low-stock exposure, and a six-month sales trend.
    ''' Shown at all times — at narrow widths Reflow simply
    ''' stacks the three panels instead of hiding them.</summary>
    Private Function BuildInsightsRow() As Control
        ' Created without columns or rows; ArrangeInsights supplies both.
        Dim host As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .BackColor = Color.Transparent,
            .Margin = New Padding(0, 0, 0, 10)
        }
        _topItems.Title = UiText.T("الأكثر مبيعاً هذا الشهر")
        _topItems.Tone = ModernTheme.Success
        _topItems.EmptyText = UiText.T("لا مبيعات هذا الشهر بعد")
        _lowStock.Title = UiText.T("تنبيهات المخزون — بلغت حدّ الطلب")
        _lowStock.Tone = ModernTheme.Danger
        _lowStock.EmptyText = UiText.T("لا أصناف تحت حدّ الطلب")
        _chartMonthly.Title = UiText.T("المبيعات الشهرية — آخر ستة أشهر")
        _chartMonthly.Tone = ModernTheme.Accent
        _chartMonthly.ValueFormat = "N0"
        Dim widgets As Control() = {_topItems, _lowStock, _chartMonthly}
        For Each widget As Control In widgets
            widget.Dock = DockStyle.Fill
            widget.Margin = New Padding(7, 0, 7, 0)
        Next
        ' Must be assigned before ArrangeInsights, which reads _insightsRow rather than taking the
        ' host as a parameter.
        _insightsRow = host
        ArrangeInsights(False)
        Return host
    End Function

    ''' <summary>Re-lays out the insights widgets as three columns (wide) or
    ''' stacked rows (medium/narrow). Row height is managed by Reflow.</summary>
    Private Sub ArrangeInsights(stacked As Boolean)
        Dim host = _insightsRow
        host.SuspendLayout()
        ' All three widgets are removed and added back to new cells; they are the same instances,
        ' so the rows and points they already show are kept.
        host.Controls.Clear()
        host.ColumnStyles.Clear()
        host.RowStyles.Clear()
        Dim widgets As Control() = {_topItems, _lowStock, _chartMonthly}
        If stacked Then
            host.ColumnCount = 1
            host.RowCount = 3
            host.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
            For i As Integer = 0 To 2
                ' Each stacked panel takes a third of the row height, which Reflow has tripled.
                host.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33F))
                host.Controls.Add(widgets(i), 0, i)
            Next
        Else
            host.ColumnCount = 3
            host.RowCount = 1
            host.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
            For i As Integer = 0 To 2
                ' The trend chart gets a wider column.
                host.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, If(i = 2, 40.0F, 30.0F)))
                ' In the wide layout the columns are 30%, 30% and 40%, left to right, with the
                ' monthly chart in column 2.
                host.Controls.Add(widgets(i), i, 0)
            Next
        End If
        host.ResumeLayout(True)
    End Sub

    Private Function BuildMetricsRow() As Control
        Dim row As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 5,
            .RowCount = 1,
            .BackColor = Color.Transparent,
            .Margin = New Padding(0, 0, 0, 6)
        }
        ' Five equal 20% columns; Reflow later replaces these styles through ArrangeGrid.
        For i As Integer = 1 To 5
            row.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20.0F))
        Next
        row.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        ' Each tile gets a caption, a one-character glyph and a theme tone.
        ConfigureTile(_tileSales, UiText.T("مبيعات اليوم"), "∑", ModernTheme.Success)
        ConfigureTile(_tileCount, UiText.T("عدد فواتير اليوم"), "#", ModernTheme.Info)
        ConfigureTile(_tileAverage, UiText.T("متوسط الفاتورة"), "Ø", ModernTheme.Warning)
        ConfigureTile(_tileBeginCash, UiText.T("بداية الصندوق"), "₪", ModernTheme.Info)
        ConfigureTile(_tileSession, UiText.T("نقطة البيع"), "•", ModernTheme.Accent)

        ' Visual order right-to-left: session, begin cash, average, count, total.
        row.Controls.Add(_tileSession, 0, 0)
        ' Column 0 is the leftmost, so the sales tile at column 4 appears at the right edge, the
        ' same cell ArrangeGrid gives it.
        row.Controls.Add(_tileBeginCash, 1, 0)
        row.Controls.Add(_tileAverage, 2, 0)
        row.Controls.Add(_tileCount, 3, 0)
        row.Controls.Add(_tileSales, 4, 0)
        ' Kept so Reflow can regrid the tiles.
        _metricsRow = row
        Return row
    End Function

    Private Sub ConfigureTile(tile As StatTile, caption As String, glyph As String, tone As Color)
        tile.Dock = DockStyle.Fill
        tile.Margin = New Padding(7, 0, 7, 0)
        tile.Caption = caption
        tile.Glyph = glyph
        tile.Tone = tone
    End Sub

    Private Function BuildSectionHeader(ByVal headerText As String) As Control
        ' Right alignment matches the right-to-left order used by the tiles and the action grid.
        Dim label = New Label With {
            .Dock = DockStyle.Fill,
            .Text = headerText,
            .Font = ModernTheme.HeadingFont,
            .ForeColor = ModernTheme.TextPrimary,
            .BackColor = Color.Transparent,
            .TextAlign = ContentAlignment.MiddleRight,
            .Margin = New Padding(8, 10, 8, 4)
        }
        Return label
    End Function

    ''' <summary>The quick-action grid — six tone-tinted tiles in the Ribbon's
    ''' Alt+1..6 order. Created with a fixed two-row height and pinned at the
    ''' top of the layout; Reflow re-arranges columns and row height to the
    ''' window width.</summary>
    Private Function BuildActionsGrid() As Control
        ' The initial 3×2 grid, 124 px tall, holds the six tiles until the first Reflow regrids
        ' them to the window width.
        Dim grid As New TableLayoutPanel With {
            .Dock = DockStyle.Top,
            .Height = ActionRowHeight * 2,
            .ColumnCount = 3,
            .RowCount = 2,
            .BackColor = Color.Transparent,
            .Margin = New Padding(0)
        }
        For i As Integer = 0 To 2
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / 3))
        Next
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, ActionRowHeight))
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, ActionRowHeight))

        ' Row 0 mirrors the Alt+1..3 ribbon groups.
        AddAction(grid, 2, 0, "sales", UiText.T("نقطة البيع"), UiText.T("فتح شاشة البيع"), "Sales.png", ModernTheme.Success)
        ' Columns count down from 2, so the first action of each row sits in the rightmost cell,
        ' the same order ArrangeGrid follows using _actionTiles.
        AddAction(grid, 1, 0, "products", UiText.T("المواد"), UiText.T("إدارة الأصناف والمجموعات"), "Products.png", ModernTheme.Info)
        AddAction(grid, 0, 0, "purchases", UiText.T("المشتريات"), UiText.T("تسجيل فواتير الشراء"), "Purchase.png", ModernTheme.Warning)
        ' Row 1 mirrors Alt+4..6.
        AddAction(grid, 2, 1, "customers", UiText.T("العملاء"), UiText.T("بيانات وحسابات العملاء"), "Customers.png", ModernTheme.Accent)
        AddAction(grid, 1, 1, "reports", UiText.T("التقارير"), UiText.T("تقارير المبيعات والمخزون"), "Reports.png", ModernTheme.Info)
        AddAction(grid, 0, 1, "settings", UiText.T("الإعدادات"), UiText.T("إعدادات النظام والطباعة"), "settings.png", ModernTheme.TextSecondary)
        ' Kept so Reflow can regrid the actions.
        _actionsGrid = grid
        Return grid
    End Function

    Private Sub AddAction(grid As TableLayoutPanel, col As Integer, row As Integer, key As String,
                          title As String, subtitle As String, iconName As String, tone As Color)
        Dim tile As New ActionTile With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(5, 3, 5, 7),
            .Title = title,
            .Subtitle = subtitle,
            .Tone = tone
        }
        Dim fallbackKind As LineIcons.Kind
        ' The key chooses a vector icon for when the PNG is not found; "settings" and any unknown
        ' key both fall to Gear.
        Select Case key
            Case "sales" : fallbackKind = LineIcons.Kind.Cash
            Case "products" : fallbackKind = LineIcons.Kind.Barcode
            Case "purchases" : fallbackKind = LineIcons.Kind.Import
            Case "customers" : fallbackKind = LineIcons.Kind.Details
            Case "reports" : fallbackKind = LineIcons.Kind.SearchDetails
            Case Else : fallbackKind = LineIcons.Kind.Gear
        End Select
        ' Prefer the crisp PNG art (same treatment as the Ribbon); fall back
        ' to the vector icon — tinted with the tile tone — when it is missing.
        tile.Icon = If(IconStore.GetIcon(iconName, 28),
                       LineIcons.Get_(fallbackKind, 28, tone))
        ' The lambda captures this call's key, so each tile raises QuickActionInvoked with its own
        ' action key.
        AddHandler tile.Click, Sub(s As Object, e2 As EventArgs) RaiseEvent QuickActionInvoked(Me, New QuickActionEventArgs(key))
        grid.Controls.Add(tile, col, row)
        ' The order of additions here is the order ArrangeGrid uses, so it must stay in step with
        ' the cell positions above.
        _actionTiles.Add(tile)
    End Sub
#End Region

#Region "Session (branch / point / user)"
    ' Cache for the resolved names so repeated calls don't re-hit the
    ' database for values that rarely change.
    Private _namesKey As String
    ''' <summary>
    ''' Display names from the lookup below, or the raw branch and point numbers as text when the
    ''' lookup returns an empty name.
    ''' </summary>
    Private _branchName As String
    Private _pointName As String

    ''' <summary>
    ''' May be called repeatedly; the database lookup runs only when the branch, point or language
    ''' differs from the cached key.
    ''' </summary>
    Public Sub SetSession(ByVal userName As String, ByVal companyName As String,
                          ByVal branchNo As String, ByVal pointNo As String)
        _hero.Greeting = If(String.IsNullOrEmpty(userName), UiText.T("مرحباً بك"), UiText.T("مرحباً، ") & userName)
        ' A Nothing company name becomes an empty brand line.
        _hero.BrandLine = If(companyName, String.Empty)

        ' The language id is part of the key because names are resolved per language, so a
        ' language switch forces a new lookup even for the same branch and point.
        Dim nameKey As String = branchNo & "|" & pointNo & "|" & CStr(PublicVariables.LanguageID)
        If nameKey <> _namesKey Then
            ' Non-numeric branch or point text is passed as 0; the last argument is True only when
            ' the session language is English.
            Dim names = DA_POS.DA_Branches.SessionNames(PublicFunctions.ToInt(branchNo, 0),
                                                        PublicFunctions.ToInt(pointNo, 0),
                                                        PublicVariables.LanguageID = Languages.English)
            _namesKey = nameKey
            ' In Visual Basic, comparing a String to "" is also True for Nothing, so both an empty
            ' and a missing name fall back to the number text.
            _branchName = If(names.Item1 = "", branchNo, names.Item1)
            _pointName = If(names.Item2 = "", pointNo, names.Item2)
        End If
        ' From here on, the parameters hold display names rather than numbers.
        branchNo = _branchName
        pointNo = _pointName

        Dim parts As New List(Of String)
        If Not String.IsNullOrEmpty(branchNo) Then parts.Add(UiText.T("الفرع: ") & branchNo)
        If Not String.IsNullOrEmpty(pointNo) Then parts.Add(UiText.T("نقطة البيع: ") & pointNo)
        ' Only the non-empty parts are joined, so with neither a branch nor a point the context
        ' line is empty.
        _hero.ContextLine = String.Join("   •   ", parts.ToArray())
        ' With no point, the tile shows a dash, and the hint shows the user name when there is
        ' one.
        _tileSession.Value = If(String.IsNullOrEmpty(pointNo), "—", pointNo)
        _tileSession.Hint = If(String.IsNullOrEmpty(userName), String.Empty, userName)
        _hero.Invalidate()
    End Sub
#End Region

#Region "Metrics & Charts (today's sales)"
    ''' <summary>
    ''' Carries every result from Worker_DoWork to Worker_RunWorkerCompleted through e.Result; each
    ''' group has its own Loaded flag, so the UI can show partial data.
    ''' </summary>
    Private Class TodayMetrics
        Public Total As Double
        Public Count As Integer
        Public Loaded As Boolean
        ' Today's begin-cash total; loaded separately from the sales figures
        ' so a failure there can never blank the sales tiles.
        Public BeginCash As Double
        Public BeginCashLoaded As Boolean
        Public DailySales As List(Of ChartPoint)
        Public DailyCount As List(Of ChartPoint)
        Public SeriesLoaded As Boolean
        ' Insights dataset (tables: top items this month, low-stock items,
        ' monthly sales) — Nothing when the query failed.
        Public Insights As DataSet
    End Class

    ' Finished past days of the chart series never change again, so they are
    ' cached to avoid re-hitting the database every time the dashboard is (re)shown.
    Private Shared ReadOnly _pastDays As New ConcurrentDictionary(Of String, Tuple(Of Double, Integer))

    ''' <summary>
    ''' The key is the day as yyyyMMdd, then "|", then the sales scope, so different branch filters
    ''' never share cached totals.
    ''' </summary>
    Private Shared Function DayKey(ByVal day As Date, ByVal pointNo As String) As String
        Return day.ToString("yyyyMMdd") & "|" & pointNo
    End Function

    ''' <summary>
    ''' Wraps the SalesSummary tuple in a one-row DataTable with Total and CountID columns, the
    ''' shape SumTotals reads. A scope that is not numeric is passed as -1.
    ''' </summary>
    Private Shared Function FetchDayTotals(ByVal day As Date, ByVal scope As String) As DataTable
        Dim r = GetTodayRange(day)
        Dim t = DA_POS.DA_MasterInvoice.SalesSummary(r.From, r.LastSecond, PublicFunctions.ToInt(scope, -1))
        Dim dt As New DataTable
        dt.Columns.Add("Total", GetType(Double))
        dt.Columns.Add("CountID", GetType(Integer))
        dt.Rows.Add(t.Item1, t.Item2)
        Return dt
    End Function

    ' Default sales scope (branch filter) as text, used in the day cache keys.
    Private Shared Function SalesScope() As String
        ' Returned as text because it is used only to build cache keys and is parsed back in
        ' FetchDayTotals.
        Return AppSession.GetDefaultBranchFilter().ToString
    End Function

    ''' <summary>
    ''' Adds up every row and skips DBNull values or absent columns, so an empty table gives (0, 0).
    ''' </summary>
    Private Shared Function SumTotals(ByVal t As DataTable) As Tuple(Of Double, Integer)
        Dim total As Double = 0
        Dim cnt As Integer = 0
        For Each r As DataRow In t.Rows
            If t.Columns.Contains("Total") AndAlso Not IsDBNull(r("Total")) Then total += Convert.ToDouble(r("Total"))
            If t.Columns.Contains("CountID") AndAlso Not IsDBNull(r("CountID")) Then cnt += Convert.ToInt32(r("CountID"))
        Next
        Return Tuple.Create(total, cnt)
    End Function

    Private Sub LoadSeries(ByVal result As TodayMetrics)
        Dim sales As New List(Of ChartPoint)
        Dim counts As New List(Of ChartPoint)
        ' Oldest → newest, ending with TODAY so the last bar reconciles with
        ' the "today's sales" tile.
        Dim days As New List(Of Date)
        ' Offsets 6 down to 0 give seven dates, oldest first, with today last.
        For offset As Integer = ChartDays - 1 To 0 Step -1
            days.Add(Date.Today.AddDays(-offset))
        Next

        Dim scope As String = SalesScope()
        ' Today is always fetched again because it is still changing; a past day is fetched only
        ' when it is not already cached for this scope.
        Dim toFetch = days.Where(Function(d) d = Date.Today OrElse Not _pastDays.ContainsKey(DayKey(d, scope))).ToList()
        ' The days are fetched through ParallelData.FetchAll, and each result pair is keyed by the
        ' requested date.
        For Each kv In ParallelData.FetchAll(toFetch, Function(d) FetchDayTotals(d, scope))
            Dim tot = SumTotals(kv.Value)
            ' Only finished days go into the shared cache.
            If kv.Key < Date.Today Then _pastDays(DayKey(kv.Key, scope)) = tot
            ' Written on the worker thread and read in the loop below on the same thread.
            If kv.Key = Date.Today Then _today = tot
        Next

        For Each d In days
            Dim tot As Tuple(Of Double, Integer) = Nothing
            If d = Date.Today Then
                ' If no result for today came back this round, the value from an earlier refresh
                ' is used, or zero when there is none.
                tot = If(_today, Tuple.Create(0.0, 0))
            ElseIf Not _pastDays.TryGetValue(DayKey(d, scope), tot) Then
                ' A past day that is still not cached shows as a zero bar instead of failing the
                ' series.
                tot = Tuple.Create(0.0, 0)
            End If
            ' Labels are day/month, for example 05/11 for the fifth of November.
            Dim label As String = d.ToString("dd/MM")
            sales.Add(New ChartPoint(label, tot.Item1))
            counts.Add(New ChartPoint(label, tot.Item2))
        Next
        result.DailySales = sales
        result.DailyCount = counts
        ' Set only after both lists are complete; an exception before this point leaves the flag
        ' False.
        result.SeriesLoaded = True
    End Sub

    ' Today's total for the chart series; set only after a successful fetch.
    Private _today As Tuple(Of Double, Integer)

    ' Throttles repeated refreshes: a 20-second-old snapshot is fine.
    Private _lastRefresh As Date = Date.MinValue
    ''' <summary>
    ''' With a 20-second throttle, a call made 12 seconds after the last successful refresh is
    ''' ignored unless force is True.
    ''' </summary>
    Private Const RefreshThrottleSeconds As Integer = 20

    ''' <summary>Refreshes the metric tiles. <paramref name="force"/> bypasses the
    ''' refresh throttle.</summary>
    Public Sub RefreshMetrics(Optional force As Boolean = False)
        ' The flag and IsBusy both block a second start while a load is running; RunWorkerAsync
        ' would throw if the worker were busy.
        If _metricsBusy OrElse _worker.IsBusy Then Return
        ' _lastRefresh is updated when the work completes, not when it starts, so the throttle is
        ' measured from the last finished load.
        If Not force AndAlso (DateTime.Now - _lastRefresh).TotalSeconds < RefreshThrottleSeconds Then Return
        _metricsBusy = True
        ' The tiles and charts show a loading state right away; the session tile is left alone
        ' because SetSession fills it.
        _tileSales.Value = "…"
        _tileCount.Value = "…"
        _tileAverage.Value = "…"
        _tileBeginCash.Value = "…"
        _chartSales.SetLoading()
        _chartCount.SetLoading()
        ' DoWork runs on a pool thread; results return to the UI only through RunWorkerCompleted.
        _worker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Runs off the UI thread, so it only fills a TodayMetrics object and never touches controls.
    ''' </summary>
    Private Sub Worker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles _worker.DoWork
        Dim result As New TodayMetrics
        ' Begin-cash metrics for today, limited to the default branch filter
        ' (-1 when there is none). Independent group: loaded before and apart
        ' from the sales aggregate, so a failure here can neither blank the
        ' sales tiles nor spoil the sales metrics.
        Try
            ' GetTodayRange gives today's first moment (From) and its last second (LastSecond),
            ' used as an inclusive range.
            Dim t = DateTimeText.GetTodayRange()
            ' A filter of zero or below is sent as -1, which applies no branch limit.
            Dim branchSlice As Integer = AppSession.GetDefaultBranchFilter()
            Dim dtBeginCash As DataTable = DA_POS.DA_MasterInvoice _
                .GetBeginCashSessions(t.From, t.LastSecond, -1, -1,
                                      If(branchSlice > 0, branchSlice, -1))
            ' If the table is Nothing or has no CashValue column, BeginCashLoaded stays False and
            ' the tile later shows a dash.
            If dtBeginCash IsNot Nothing AndAlso dtBeginCash.Columns.Contains("CashValue") Then
                Dim total As Double = 0
                For Each r As DataRow In dtBeginCash.Rows
                    If Not IsDBNull(r("CashValue")) Then total += Convert.ToDouble(r("CashValue"))
                Next
                result.BeginCash = total
                result.BeginCashLoaded = True
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_Main", "DashboardPanel.BeginCash", ex)
        End Try
        Try
            Dim t = DateTimeText.GetTodayRange()
            ' SalesSummary returns (total, invoice count) for the range and branch filter.
            Dim totals = DA_POS.DA_MasterInvoice.SalesSummary(t.From, t.LastSecond, AppSession.GetDefaultBranchFilter())
            result.Total = totals.Item1
            result.Count = totals.Item2
            result.Loaded = True
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_Main", "DashboardPanel.RefreshMetrics", ex)
            result.Loaded = False
        End Try
        ' The charts are a best-effort visual layer; guard the loader so a
        ' failure only blanks the charts.
        Try
            ' An exception anywhere in LoadSeries clears SeriesLoaded, so the charts are blanked
            ' rather than shown half-built.
            LoadSeries(result)
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_Main", "DashboardPanel.LoadSeries", ex)
            result.SeriesLoaded = False
        End Try
        ' Decision-support insights — one round trip, best-effort like the rest:
        ' a failure leaves Insights Nothing and only that strip shows "—".
        Try
            ' One call returns the dataset that ShowInsights reads as three tables.
            result.Insights = DA_POS.DA_MasterInvoice.DashboardInsights(AppSession.GetDefaultBranchFilter())
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_Main", "DashboardPanel.Insights", ex)
            result.Insights = Nothing
        End Try
        ' Each group catches its own exceptions, so e.Error is normally Nothing and the per-group
        ' flags carry the failures.
        e.Result = result
    End Sub

#Region "Executive insights"
    ''' <summary>
    ''' Returns 0 for a missing column or DBNull, and converts with the invariant culture so the
    ''' result does not depend on regional number settings.
    ''' </summary>
    Private Shared Function Num(ByVal r As DataRow, ByVal col As String) As Double
        If Not r.Table.Columns.Contains(col) OrElse IsDBNull(r(col)) Then Return 0
        Return Convert.ToDouble(r(col), System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Called on the UI thread from the completed handler with the dataset, or with Nothing when
    ''' the insights query failed.
    ''' </summary>
    Private Sub ShowInsights(ByVal ds As DataSet)
        Try
            Dim topRows As New List(Of InsightList.InsightRow)
            Dim low As New List(Of InsightList.InsightRow)
            Dim monthly As New List(Of ChartPoint)
            ' At least three tables are needed: 0 is the top items, 1 is the low-stock items, 2 is
            ' the monthly totals. With fewer, the chart is cleared and both lists get empty rows.
            If ds IsNot Nothing AndAlso ds.Tables.Count >= 3 Then
                For Each r As DataRow In ds.Tables(0).Rows
                    ' The barcode stands in when the item name is DBNull. The value shows net and
                    ' quantity: net 1234.5 and quantity 2.5 read "1,234.50  ·  2.5".
                    topRows.Add(New InsightList.InsightRow() With {
                        .Text = If(IsDBNull(r("ItemName")), Convert.ToString(r("ProductBarcode")), Convert.ToString(r("ItemName"))),
                        .Value = Num(r, "Net").ToString("N2") & "  ·  " & Num(r, "Qty").ToString("0.###"),
                        .ValueColor = ModernTheme.Success})
                Next
                For Each r As DataRow In ds.Tables(1).Rows
                    ' Quantity at or below zero is colored Danger, anything else Warning; quantity
                    ' 3 with limit 10 shows "3 / 10" in the warning tone.
                    Dim q As Double = Num(r, "Qty")
                    ' The leading left-to-right mark keeps "quantity / limit" in that order inside
                    ' right-to-left text.
                    low.Add(New InsightList.InsightRow() With {
                        .Text = Convert.ToString(r("ItemName")),
                        .Value = ChrW(&H200E) & q.ToString("N0") & " / " & Num(r, "LimitsDemand").ToString("N0"),
                        .ValueColor = If(q <= 0, ModernTheme.Danger, ModernTheme.Warning)})
                Next
                ' Walks the current month and the five before it, oldest first, and sums every row
                ' whose Y and M columns match, so a month with no rows plots as 0.
                Dim curMonth As New Date(Date.Today.Year, Date.Today.Month, 1)
                For back As Integer = 5 To 0 Step -1
                    Dim m As Date = curMonth.AddMonths(-back)
                    Dim mt As Double = 0
                    For Each r As DataRow In ds.Tables(2).Rows
                        If CInt(Num(r, "Y")) = m.Year AndAlso CInt(Num(r, "M")) = m.Month Then mt += Num(r, "Total")
                    Next
                    ' Labels are month/two-digit year.
                    monthly.Add(New ChartPoint(m.ToString("MM/yy"), mt))
                Next
                _chartMonthly.SetPoints(monthly)
            Else
                _chartMonthly.SetPoints(Nothing)
            End If
            _topItems.SetRows(topRows)
            _lowStock.SetRows(low)
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_Main", "DashboardPanel.ShowInsights", ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Runs on the UI thread, so the controls can be updated directly.
    ''' </summary>
    Private Sub Worker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _worker.RunWorkerCompleted
        _metricsBusy = False
        ' Only a run without an error restarts the throttle window, so a failed load can be
        ' retried at once.
        If e.Error Is Nothing Then _lastRefresh = DateTime.Now
        ' TryCast gives Nothing if no TodayMetrics came back; every branch below treats that as
        ' "not loaded".
        Dim result As TodayMetrics = TryCast(e.Result, TodayMetrics)
        If result IsNot Nothing AndAlso result.SeriesLoaded Then
            _chartSales.SetPoints(result.DailySales)
            _chartCount.SetPoints(result.DailyCount)
        Else
            _chartSales.SetPoints(Nothing)
            _chartCount.SetPoints(Nothing)
        End If
        ' The insights strip is refreshed even when the sales groups failed, because it has its
        ' own result.
        ShowInsights(If(result Is Nothing, Nothing, result.Insights))
        ' Begin cash has its own flag, so it can show a value while the sales tiles show dashes,
        ' and the other way round.
        If result IsNot Nothing AndAlso result.BeginCashLoaded Then
            _tileBeginCash.Value = result.BeginCash.ToString("N2")
            _tileBeginCash.Hint = UiText.T("رصيد الافتتاح")
        Else
            _tileBeginCash.Value = "—"
            _tileBeginCash.Hint = UiText.T("غير مسجّلة")
        End If
        ' Dashes replace the loading marks whenever the sales aggregate is unavailable, so the
        ' tiles never stay on "…".
        If e.Error IsNot Nothing OrElse result Is Nothing OrElse Not result.Loaded Then
            _tileSales.Value = "—"
            _tileSales.Hint = UiText.T("تعذّر جلب البيانات")
            _tileCount.Value = "—"
            _tileCount.Hint = String.Empty
            _tileAverage.Value = "—"
            _tileAverage.Hint = String.Empty
        Else
            _tileSales.Value = result.Total.ToString("N2")
            _tileSales.Hint = UiText.T("منذ بداية اليوم")
            _tileCount.Value = result.Count.ToString("N0")
            _tileCount.Hint = UiText.T("فاتورة")
            ' The average is the total divided by the count, for example 1500 over 4 invoices
            ' gives 375.00; with no invoices it shows 0.00 instead of dividing by zero.
            If result.Count > 0 Then
                _tileAverage.Value = (result.Total / result.Count).ToString("N2")
                _tileAverage.Hint = UiText.T("لكل فاتورة")
            Else
                _tileAverage.Value = "0.00"
                _tileAverage.Hint = UiText.T("لا فواتير بعد")
            End If
        End If
    End Sub
#End Region

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The timer is stopped first so no later tick invalidates a hero card that is being
            ' disposed.
            _clock.Stop()
            _clock.Dispose()
            ' The worker is disposed together with the panel; its completion handler is the only
            ' code that writes results to the controls.
            _worker.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
