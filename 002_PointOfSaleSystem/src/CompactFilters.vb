Option Strict On
Option Explicit On
Imports System.Windows.Forms

''' <summary>
''' Lays out the report's criteria filters (each widget field with its title label)
''' in a compact grid of two rows that widens with the screen. Pairs that don't fit
''' go into a "more" area opened from a button in the report's toolbar, and an
''' optional side group sits in a fixed column to the right. A report only needs one
''' small <c>CompactFilters.Attach(...)</c> call to get that treatment instead of
''' re-implementing the arrangement.
'''  When you add new Report, Mostly you dont need to add design to report,
''' Only Add Call CompactFilters.Attach 
''' </summary>
Public NotInheritable Class CompactFilters
    Public Const RowHeight As Integer = 36
    Private Const PairWidth As Integer = 180
    Private Const MorePairWidth As Integer = 170

    Private ReadOnly _pairs As List(Of KeyValuePair(Of Control, Control))
    Private ReadOnly _side As Control
    Private ReadOnly _sideWidth As Integer
    Private _host As Control

    Private _layout As TableLayoutPanel
    Private _mainGrid As TableLayoutPanel
    Private _moreGrid As TableLayoutPanel      ' hidden track of the pairs that didn't fit
    Private _morePanel As Panel
    Private _moreButton As Button
    Private _moreCount As Integer
    Private _pairsPerRow As Integer

    ''' The top panel that holds the filter grid and the side column.
    Public ReadOnly Property Panel As TableLayoutPanel

    ''' <param name="pairs">The label+widget pairs, in order.</param>
    ''' <param name="side">The extra group (radio stack and alike) in a fixed
    ''' column after the layout.</param>
    ''' <param name="sideWidth">Width of that column.</param>
    Public Sub New(pairs As IEnumerable(Of KeyValuePair(Of Control, Control)),
                   Optional side As Control = Nothing, Optional sideWidth As Integer = 140)
        ' Pairs missing either control are dropped and order is kept, so indexes in Arrange
        ' count only complete pairs.
        _pairs = pairs.Where(Function(p) p.Key IsNot Nothing AndAlso p.Value IsNot Nothing).ToList()
        _side = side
        ' With no side group, the absolute column is 0 wide and Arrange subtracts nothing for
        ' it.
        _sideWidth = If(side Is Nothing, 0, sideWidth)

        _Panel = ModernLayout.Table(2, 1)
        Panel.Name = "pnl_CompactFilters"
        Panel.Dock = DockStyle.Top
        Panel.BackColor = ModernTheme.Surface
        Panel.Padding = New Padding(6, 2, 6, 2)
        Panel.Margin = New Padding(0)
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Panel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, _sideWidth))
        Panel.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        ' Two rows plus padding: 36 * 2 + 4 = 76.
        Panel.Height = (RowHeight * 2) + Panel.Padding.Vertical

        If side IsNot Nothing Then
            side.Dock = DockStyle.Fill
            side.Margin = New Padding(0)
            Panel.Controls.Add(side, 1, 0)
        End If

        ' The "more" reveal sits just below the fields as the same ModernLayout.FieldGrid,
        ' but it stays out of the filter column.
        _morePanel = New Panel() With {
            .Name = "pnl_MoreFilters", .Visible = False, .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 1, 0, 1), .BackColor = ModernTheme.Surface, .Padding = New Padding(6, 0, 6, 0)}
    End Sub


    ''' Stacks radio buttons in TopDown Flow with Modern style.
    Public Shared Function StackedRadios(ParamArray radios() As RadioButton) As Control
        Dim column As New FlowLayoutPanel() With {
        .FlowDirection = FlowDirection.TopDown, .WrapContents = False,
        .BackColor = Color.Transparent, .Margin = New Padding(0), .Padding = New Padding(0)}
        For Each rb In radios
            If rb Is Nothing Then Continue For
            rb.Dock = DockStyle.None             ' Dock=Fill + AutoSize clips
            rb.AutoSize = True                   ' from the form template,
            rb.MinimumSize = Size.Empty          ' so let it size to its text instead.
            rb.BackColor = Color.Transparent
            rb.ForeColor = ModernTheme.TextPrimary
            rb.Font = ModernTheme.GetFont(9.75F, FontStyle.Regular)
            rb.Margin = New Padding(4, 7, 4, 4)
            column.Controls.Add(rb)
        Next
        Return column
    End Function

    ''' <param name="host">The page that holds the filters.</param>
    ''' <param name="search">Enabling Button to search.</param>
    ''' <param name="results">The report body (The grid / crystal report viewer and alike).</param>
    ''' <param name="totals">The report footer (The totals bar and alike), <c>Nothing</c> when absent.</param>
    ''' <param name="toolbar">The action-button row to merge after the Filters.</param>
    Public Sub Attach(host As ScrollableControl, search As Button, results As Control,
                      totals As Control, toolbar As Control)
        _host = host
        Try
            host.SuspendLayout()
            ' Outer layout: filters, more filters, results, totals
            _layout = New TableLayoutPanel() With {
            .Name = "pnl_ReportLayout", .Dock = DockStyle.Fill,
            .ColumnCount = 1, .RowCount = 4, .Margin = New Padding(0),
            .Padding = New Padding(0), .BackColor = Color.Transparent}
            _layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            _layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
            _layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
            _layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            _layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))

            ' Prepare space and connection
            If Panel.Parent IsNot Nothing Then Panel.Parent.Controls.Remove(Panel)
            _layout.Controls.Add(Panel, 0, 0)
            _layout.Controls.Add(_morePanel, 0, 1)

            For Each part In {results, totals}
                If part IsNot Nothing AndAlso part.Parent IsNot Nothing Then part.Parent.Controls.Remove(part)
            Next
            If results IsNot Nothing Then
                results.Dock = DockStyle.Fill
                results.Margin = New Padding(0)
                _layout.Controls.Add(results, 0, 2)
            End If
            If totals IsNot Nothing Then
                totals.Dock = DockStyle.Fill
                totals.Margin = New Padding(0, 2, 0, 0)
                _layout.Controls.Add(totals, 0, 3)
            End If

            host.Controls.Add(_layout)
            ' The Fill-docked layout is brought to the front so it docks after the host's
            ' other docked controls and takes only the space they leave.
            _layout.BringToFront()
            host.ResumeLayout(True)

            ' The collapsible header handles Filters Panel (Show/Hidden)
            FilterFold.Attach(Panel, host, search, toolbar)

            ' Set the "more" Button for additional filters into toolbar and Width
            Dim refButton = If(toolbar Is Nothing, Nothing,
                toolbar.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Width > 1))
            ' Height and margin copy the first toolbar button wider than 1 pixel so the row
            ' stays even; 34 is used when there is none.
            _moreButton = New Button() With {
            .Name = "btn_MoreFilters", .Size = New Size(110, If(refButton IsNot Nothing, refButton.Height, 34)),
            .Margin = If(refButton IsNot Nothing, refButton.Margin, New Padding(4, 0, 4, 0)),
            .Cursor = Cursors.Hand, .Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)}
            ModernLayout.Secondary(_moreButton)
            AddHandler _moreButton.Click, Sub() ShowMore(Not _morePanel.Visible)
            If toolbar IsNot Nothing Then toolbar.Controls.Add(_moreButton)

            ' Options "Close the more filters area" in case of collapse the filters / press search.
            Dim foldButton = If(toolbar Is Nothing, Nothing,
                toolbar.Controls.Find("btn_FilterFold", False).FirstOrDefault())
            If foldButton IsNot Nothing Then
                AddHandler foldButton.Click, Sub()
                                                 ' Only a fold that ends collapsed closes the more
                                                 ' area; expanding leaves it as it was.
                                                 If FilterFold.IsCollapsed(Panel) Then ShowMore(False)
                                             End Sub
            End If
            If search IsNot Nothing Then AddHandler search.Click, Sub() ShowMore(False)
            ' Arrange(False) rebuilds only when the pairs-per-row count changes.
            AddHandler host.Resize, Sub() Arrange(False)

            Arrange(True)
        Catch ex As Exception
            ' Errors are logged and swallowed, so the page may stay half-arranged rather than
            ' fail to open.
            PublicFunctions.Log_Error(If(host.FindForm()?.Name, "report"), "CompactFilters.Attach", ex)
        End Try
    End Sub


    ''' Recalculates pairs per row from the measured field width
    ''' <paramref name="force"/> forced to re-arrange the filter
    Public Sub Arrange(force As Boolean)
        ' Nothing is done before Attach or while the host has no width, such as when it is
        ' minimized.
        If _host Is Nothing OrElse _host.Width <= 0 Then Return
        Dim inset As Integer = If(TypeOf _host Is ScrollableControl, CType(_host, ScrollableControl).Padding.Horizontal, 0)
        Dim contentWidth As Integer = _host.ClientSize.Width - inset - Panel.Padding.Horizontal
        '_sideWidth to be roaped first, Then Calculate the Width for each pair of (filed and its Names)
        Dim perRow As Integer = Math.Max(2, Math.Min(6, (contentWidth - _sideWidth) \ PairWidth))
        ' Resizes that keep the same count skip the rebuild; force bypasses this.
        If Not force AndAlso perRow = _pairsPerRow Then Return
        _pairsPerRow = perRow

        ' Two rows are shown, so 11 pairs at 4 per row leave 8 visible and 3 for the more
        ' area.
        Dim visibleCount As Integer = Math.Min(_pairs.Count, perRow * 2)
        _moreCount = _pairs.Count - visibleCount

        ' The more grid takes at least 2 columns and at most half the overflow, rounded up,
        ' capped by width \ 170. The floor of 2 wins even on narrow hosts. For example, 3
        ' overflowing pairs at 1000 wide gives ceil(1.5) = 2 columns and ceil(3 / 2) = 2 rows.
        Dim moreValueCols As Integer = Math.Max(2,
        Math.Min(Math.Max(1, CInt(Math.Ceiling(_moreCount / 2.0))), contentWidth \ MorePairWidth))
        ' With nothing overflowing this is 0, so the grid and panel heights below use Max(1,
        ' ...) to keep one row.
        Dim moreRows As Integer = CInt(Math.Ceiling(_moreCount / CDbl(moreValueCols)))

        Panel.SuspendLayout()
        _morePanel.SuspendLayout()
        Try
            ' Pairs must leave their old grid before it is disposed, because disposing a
            ' control also disposes its children and would destroy the caller's fields.
            For Each p In _pairs
                If p.Key.Parent IsNot Nothing Then p.Key.Parent.Controls.Remove(p.Key)
                If p.Value.Parent IsNot Nothing Then p.Value.Parent.Controls.Remove(p.Value)
            Next
            For Each stale In New Control() {_mainGrid, _moreGrid}
                If stale IsNot Nothing Then
                    If stale.Parent IsNot Nothing Then stale.Parent.Controls.Remove(stale)
                    stale.Dispose()
                End If
            Next

            _mainGrid = ModernLayout.FieldGrid(perRow, 2, RowHeight, False)
            _moreGrid = ModernLayout.FieldGrid(moreValueCols, Math.Max(1, moreRows), RowHeight, False)
            For i = 0 To _pairs.Count - 1
                Dim pair = _pairs(i)
                If i < visibleCount Then
                    ' Pair i goes to (i \ 2, i Mod 2), so consecutive pairs share the first
                    ' index. The more grid below steps its first index fastest instead.
                    ModernLayout.Place(_mainGrid, i \ 2, i Mod 2, pair.Key, pair.Value)
                    If TypeOf pair.Value Is DateTimePicker Then pair.Value.Font = ModernTheme.GetFont(9.5F, FontStyle.Regular)
                Else
                    Dim m = i - visibleCount
                    ModernLayout.Place(_moreGrid, m Mod moreValueCols, m \ moreValueCols, pair.Key, pair.Value)
                End If
            Next

            Panel.Controls.Add(_mainGrid, 0, 0)
            _morePanel.Controls.Add(_moreGrid)
            _moreGrid.Dock = DockStyle.Fill
            ' For example, 2 rows give 2 * 36 + 0 = 72.
            _morePanel.Height = Math.Max(1, moreRows) * RowHeight + _morePanel.Padding.Vertical
            Panel.Height = (RowHeight * 2) + Panel.Padding.Vertical
        Finally
            _morePanel.ResumeLayout(True)
            Panel.ResumeLayout(True)
        End Try
        ' The open state is kept across rebuilds, but closed if the resize left nothing
        ' overflowing; this also refreshes the button.
        ShowMore(_morePanel.Visible AndAlso _moreCount > 0)
    End Sub


    ''' Shows the more area or hides it
    Private Sub ShowMore(open As Boolean)
        ' The area never opens while empty.
        open = open AndAlso _moreCount > 0
        If _morePanel.Visible <> open Then _morePanel.Visible = open
        If _moreButton IsNot Nothing Then
            ' The button only shows when some pairs overflow.
            _moreButton.Visible = _moreCount > 0
            _moreButton.Text = If(open, Says("أقل ▲", "Less ▲"), Says("المزيد ▼", "More ▼"))
        End If
    End Sub

    Private Shared Function Says(ar As String, en As String) As String
        ' Only LanguageID 2 picks the second text; every other value gets the first.
        Return If(PublicVariables.LanguageID <> Languages.English, ar, en)
    End Function
End Class

''' <summary>
''' A self-contained wait cursor for the blocking stretch of a report load, restores
''' the cursor
''' </summary>
Public NotInheritable Class WaitCursorScope
    Implements IDisposable
    Private ReadOnly _target As Control
    Private ReadOnly _previous As Cursor
    Private _done As Boolean

    Public Sub New(target As Control)
        _target = target
        ' A missing or disposed target leaves _previous as Nothing, and Dispose then changes
        ' nothing.
        If _target Is Nothing OrElse _target.IsDisposed Then Return
        _previous = _target.Cursor
        _target.Cursor = Cursors.WaitCursor
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A second Dispose does nothing.
        If _done Then Return
        _done = True
        Try
            If _target IsNot Nothing AndAlso Not _target.IsDisposed Then
                ' If the saved cursor was already the wait cursor, as in a nested scope,
                ' Default is restored so the cursor doesn't stay busy.
                _target.Cursor = If(_previous Is Nothing OrElse _previous Is Cursors.WaitCursor,
                Cursors.Default, _previous)
            End If
        Catch
        End Try
    End Sub
End Class
