''' <summary>
''' Branch comparison dashboard — pick branches and a period and
''' compare them: who sells what, who is trending up, which items drive
''' each branch — computed off the UI thread.
''' </summary>
Public Class Frm_BranchCompare

    ''' <summary>
    ''' Branch rows from the user's branch list, or Nothing until LoadBranches succeeds, which
    ''' PickBranches, UpdateBranchButton and LoadData each check. Row order matters: PickBranches
    ''' maps checked-list positions back to these rows by index, and LoadData keeps this order when
    ''' it builds the picked list.
    ''' </summary>
    Private _branches As DataTable
    ''' <summary>
    ''' IDs of the branches to compare. LoadBranches fills it with every branch, and it is rebuilt
    ''' from scratch after the picker's OK. LoadData refuses to run while it is empty.
    ''' </summary>
    Private ReadOnly _chosen As New HashSet(Of Integer)
    ''' <summary>
    ''' Figures from the last successful Compute, in picked-row order. Render and ShowItems index
    ''' into it, and _itemsBranch is filled in the same order, so its SelectedIndex points straight
    ''' at an element.
    ''' </summary>
    Private _results As List(Of BranchFigures)
    ''' <summary>
    ''' Blocks LoadData from starting a second computation while one is still awaiting. It is
    ''' cleared in a Finally so that a failed load does not lock the screen.
    ''' </summary>
    Private _loading As Boolean

    ''' <summary>All the figures about one branch for the chosen period.</summary>
    Private NotInheritable Class BranchFigures
        Public ID As Integer, Name As String
        Public Sales As Decimal, Count As Integer, Returns As Decimal, Cost As Decimal
        ''' <summary>
        ''' Keys are calendar dates with the time stripped, and values are summed sale values for
        ''' that day. Render rolls them up by month when the span is long.
        ''' </summary>
        Public ReadOnly ByDay As New Dictionary(Of Date, Decimal)
        Public TopItems As DataTable
        Public ReadOnly Property Profit As Decimal
            Get
                ' For example, sales of 1000, returns of 50 and cost of 600 give 350.
                Return Sales - Returns - Cost
            End Get
        End Property
        Public ReadOnly Property Average As Decimal
            Get
                ' Guards against dividing by zero when the branch had no invoices in the period.
                ' For example, 900 over 3 invoices gives 300.
                Return If(Count = 0, 0D, Sales / Count)
            End Get
        End Property
    End Class

    Public Sub New()
        Text = UiText.T("مقارنة الفروع")
        StartPosition = FormStartPosition.CenterScreen
        WindowState = FormWindowState.Maximized
        MinimumSize = New Size(1000, 640)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        ' Layout runs right-to-left for every language except English.
        RightToLeft = If(LanguageID = Languages.English, RightToLeft.No, RightToLeft.Yes)
        RightToLeftLayout = LanguageID <> Languages.English
        BuildUi()
        ModernRtl.ApplyArabicLogic(Me)
        ' Branches load on Load rather than in the constructor, so the first LoadData runs as the
        ' form appears.
        AddHandler Load, Sub() LoadBranches()
    End Sub

    Private Sub BuildUi()
        ' The order is fixed: ApplyPeriod treats index 0 as today, 1 as the week, 2 as the month
        ' and 3 as a user-chosen range.
        _period.Items.AddRange(New Object() {"اليوم", "هذا الأسبوع", "هذا الشهر", "مخصّص"})
        _period.SelectedIndex = 2      ' this month is the everyday question
        ' Changing the period only rewrites the date pickers. Nothing reloads until Show is
        ' pressed.
        AddHandler _period.SelectedIndexChanged, Sub() ApplyPeriod()
        ModernLayout.Accent(_show)
        ModernLayout.Secondary(_branchButton)   ' subordinate to the Show CTA
        AddHandler _show.Click, Sub() LoadData()
        AddHandler _branchButton.Click, Sub() PickBranches()
        _status.ForeColor = ModernTheme.TextSecondary
        _status.Margin = New Padding(14, 9, 0, 0)

        Dim heading As New Label() With {
            .Dock = DockStyle.Top, .Height = 46, .Text = Text,
            .Font = ModernTheme.HeadingFont, .ForeColor = ModernTheme.TextPrimary,
            .BackColor = ModernTheme.Surface, .Padding = New Padding(60, 12, 60, 0)}

        Dim filters As New FlowLayoutPanel() With {
            .Dock = DockStyle.Top, .Height = 48, .Padding = New Padding(12, 8, 12, 0),
            .BackColor = ModernTheme.Surface, .WrapContents = False}
        For Each c As Control In New Control() {_period, _from, _to, _branchButton, _show}
            c.Margin = New Padding(0, 2, 10, 0)
        Next
        filters.Controls.AddRange(New Control() {Cap(UiText.T("الفترة")), _period,
                                                 Cap(UiText.T("من")), _from,
                                                 Cap(UiText.T("إلى")), _to,
                                                 Cap(UiText.T("الفروع")), _branchButton, _show, _status})

        ' the comparison table + the charts
        _grid.Dock = DockStyle.Fill
        _grid.ReadOnly = True
        _grid.AllowUserToAddRows = False
        _grid.RowHeadersVisible = False
        _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        _grid.BackgroundColor = ModernTheme.Surface
        _grid.BorderStyle = BorderStyle.None
        Try
            ModernSkin.SkinGrid(_grid)
        Catch
            ' purely aesthetic
        End Try

        ' Each pair is a column Name and its header text. Render adds row cells by position in
        ' this same order, so reordering here must be matched there.
        For Each c As String() In {New String() {"Branch", "الفرع"}, New String() {"Sales", "المبيعات"},
                                   New String() {"Count", "عدد الفواتير"}, New String() {"Average", "متوسّط الفاتورة"},
                                   New String() {"Profit", "الربح (قبل المصروفات)"},
                                   New String() {"Returns", "المرتجعات"}, New String() {"Share", "الحصّة"}}
            Dim column As New DataGridViewTextBoxColumn() With {.Name = c(0), .HeaderText = c(1)}
            If c(0) <> "Branch" Then column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            _grid.Columns.Add(column)
        Next
        Dim tableCard As New Panel() With {.Dock = DockStyle.Fill, .Padding = New Padding(1), .BackColor = ModernTheme.Border}
        tableCard.Controls.Add(_grid)

        Dim itemsCard As New Panel() With {.Dock = DockStyle.Fill}
        itemsCard.Controls.Add(_items)
        AddHandler _itemsBranch.SelectedIndexChanged, Sub() ShowItems()
        Dim itemsHead As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 36, .BackColor = ModernTheme.Canvas, .WrapContents = False}
        itemsHead.Controls.AddRange(New Control() {Cap(UiText.T("أصناف فرع")), _itemsBranch})
        itemsCard.Controls.Add(itemsHead)

        ' A 2×2 layout: the ranking chart and the trend chart on top, the comparison table and the
        ' per-branch items chart below.
        Dim grid As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 2, .Padding = New Padding(10)}
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        grid.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        grid.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        For Each ch As Control In New Control() {_top, _trend, tableCard, itemsCard}
            ch.Margin = New Padding(6)
        Next
        grid.Controls.Add(_top, 0, 0)
        grid.Controls.Add(_trend, 1, 0)
        grid.Controls.Add(tableCard, 0, 1)
        grid.Controls.Add(itemsCard, 1, 1)

        ' Docked controls are laid out from the last added to the first. The heading is added
        ' last, so it takes the top edge, the filter bar sits under it, and the grid fills what
        ' remains.
        Controls.Add(grid)
        Controls.Add(filters)
        Controls.Add(heading)
        ScreenChrome.AddExitButton(Me, Nothing)
        ' The default SelectedIndex was set before the handler was attached, so this call seeds
        ' the date pickers with the month range by hand.
        ApplyPeriod()
    End Sub

    Private Shared Function Cap(ByVal text As String) As Label
        Return New Label() With {.Text = text, .AutoSize = True, .ForeColor = ModernTheme.TextSecondary,
                                 .Margin = New Padding(6, 9, 4, 0)}
    End Function

    Private Sub ApplyPeriod()
        Dim today As Date = Date.Today
        Select Case _period.SelectedIndex
            Case 0 : _from.Value = today : _to.Value = today
            Case 1
                ' DayOfWeek runs from Sunday=0 to Saturday=6, so (d+1) Mod 7 is the number of days
                ' back to the latest Saturday. For example, Tuesday (2) steps back 3 days; on a
                ' Saturday it is 0.
                Dim fromWeek As Integer = (CInt(today.DayOfWeek) + 1) Mod 7 ' weeks from Saturday
                _from.Value = today.AddDays(-fromWeek) : _to.Value = today
            Case 2 : _from.Value = New Date(today.Year, today.Month, 1) : _to.Value = today
        End Select
        ' The custom choice leaves the pickers at their current dates and unlocks them. Every
        ' other choice locks them.
        _from.Enabled = _period.SelectedIndex = 3
        _to.Enabled = _period.SelectedIndex = 3
    End Sub

#Region "data"

    ''' <summary>
    ''' Starts with every branch selected, then loads figures straight away. Errors are logged and
    ''' shown, and _branches keeps its earlier value if the query throws.
    ''' </summary>
    Private Sub LoadBranches()
        Try
            _branches = DeviceBranchSwitch.UserBranches(AppSession.UserID)
            _chosen.Clear()
            For Each r As DataRow In _branches.Rows
                _chosen.Add(Convert.ToInt32(r("ID")))
            Next
            UpdateBranchButton()
            LoadData()
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "LoadBranches", ex)
            MessageBox.Show(UiText.T("تعذّر تحميل الفروع: ") & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub UpdateBranchButton()
        Dim total As Integer = If(_branches Is Nothing, 0, _branches.Rows.Count)
        ' With all branches chosen it shows the total, for example "(5)". Otherwise it shows a
        ' ratio such as 3 of 5.
        _branchButton.Text = If(_chosen.Count = total,
            UiText.T("كل الفروع (") & total & ")",
            _chosen.Count & UiText.T(" من ") & total & UiText.T(" فروع"))
    End Sub

    Private Sub PickBranches()
        If _branches Is Nothing Then Return
        Using picker As New Form() With {
            .Text = UiText.T("الفروع"), .StartPosition = FormStartPosition.CenterParent,
            .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False,
            .MaximizeBox = False, .ShowInTaskbar = False, .ClientSize = New Size(320, 360),
            .RightToLeft = RightToLeft, .RightToLeftLayout = RightToLeftLayout,
            .BackColor = ModernTheme.Surface, .Font = ModernTheme.BodyFont}
            Dim list As New CheckedListBox() With {.Dock = DockStyle.Fill, .CheckOnClick = True, .BorderStyle = BorderStyle.None}
            For Each r As DataRow In _branches.Rows
                ' Item i corresponds to _branches row i, and the OK handling below relies on that.
                list.Items.Add(Convert.ToString(r("BranchName")), _chosen.Contains(Convert.ToInt32(r("ID"))))
            Next
            Dim ok As New Button() With {.Text = UiText.T("موافق"), .DialogResult = DialogResult.OK, .Size = New Size(100, 32)}
            Dim all As New Button() With {.Text = UiText.T("الكل"), .Size = New Size(80, 32)}
            ModernLayout.Accent(ok)
            ModernLayout.Secondary(all)
            ' "All" only ticks every box. Nothing is applied until OK.
            AddHandler all.Click, Sub()
                                      For i As Integer = 0 To list.Items.Count - 1
                                          list.SetItemChecked(i, True)
                                      Next
                                  End Sub
            Dim footer As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 48, .Padding = New Padding(8)}
            footer.Controls.AddRange(New Control() {ok, all})
            picker.Controls.Add(list)
            picker.Controls.Add(footer)
            picker.AcceptButton = ok
            ' Cancelling or closing leaves _chosen untouched and skips the reload. Leaving the
            ' Using block still disposes the dialog.
            If picker.ShowDialog(Me) <> DialogResult.OK Then Return
            _chosen.Clear()
            For i As Integer = 0 To list.Items.Count - 1
                If list.GetItemChecked(i) Then _chosen.Add(Convert.ToInt32(_branches.Rows(i)("ID")))
            Next
        End Using
        ' The reload runs after every OK, even when the selection is the same.
        UpdateBranchButton()
        LoadData()
    End Sub

    ''' <summary>All the figures for the given branches and period — heavy,
    ''' so it runs on a background thread.</summary>
    Private Shared Function Compute(ByVal picked As List(Of DataRow), ByVal fromDate As Date,
                                    ByVal toDate As Date) As List(Of BranchFigures)
        ' Shared and uses only its arguments, never the form's controls, so LoadData can run it on
        ' a worker thread. Branches are queried one after another, each with several database
        ' calls.
        Dim result As New List(Of BranchFigures)
        For Each r As DataRow In picked
            Dim id As Integer = Convert.ToInt32(r("ID"))
            ' One criteria object feeds the invoice, return and cost queries, so all three cover
            ' the same branch and time span.
            Dim criteria As SELNOLOR.BR_MasterInvoice = New SELNOLOR.BR_MasterInvoice() With {
                .FromDate = fromDate, .ToDate = toDate, .BranchID = id, .InvoiceType = -1}
            Dim invoices As DataTable = New DA_POS.DA_MasterInvoice().GetInvoiceBySearch(criteria)
            Dim f As BranchFigures = New BranchFigures() With {
                .ID = id, .Name = Convert.ToString(r("BranchName")), .Count = invoices.Rows.Count}
            ' When there are no invoices the sum is skipped and Sales becomes 0. A sum over only
            ' null TotalValue cells also comes back as DBNull, which the next line maps to 0.
            ' A returned invoice keeps only the returned value in TotalValue; SaleValue is what it sold for.
            Dim valueCol As String = If(invoices.Columns.Contains("SaleValue"), "SaleValue", "TotalValue")
            Dim senderSales As Object = If(invoices.Rows.Count = 0, Nothing, invoices.Compute("SUM(" & valueCol & ")", ""))
            f.Sales = If(senderSales Is Nothing OrElse IsDBNull(senderSales), 0D, Convert.ToDecimal(senderSales))
            For Each row As DataRow In invoices.Rows
                ' Buckets by the date of InvoiceTime, falling back to InvoiceDate when the time is
                ' null. .Date drops the time so each calendar day gets one key.
                Dim sender As Date = If(IsDBNull(row("InvoiceTime")), CDate(row("InvoiceDate")), CDate(row("InvoiceTime"))).Date
                Dim goods As Decimal = If(IsDBNull(row(valueCol)), 0D, Convert.ToDecimal(row(valueCol)))
                ' Adds to any earlier total for the day. For example, invoices of 40 and 60 on one
                ' day give 100.
                f.ByDay(sender) = (If(f.ByDay.ContainsKey(sender), f.ByDay(sender), 0D)) + goods
            Next
            Dim returns As DataTable = New DA_POS.DA_MasterInvoice().GetReturnValue(criteria)
            ' Returns and cost each come back as one value in the first cell. An empty table or a
            ' null cell counts as 0.
            f.Returns = If(returns.Rows.Count = 0 OrElse IsDBNull(returns.Rows(0)(0)), 0D, Convert.ToDecimal(returns.Rows(0)(0)))
            Dim cost As DataTable = New DA_POS.DA_MasterInvoice().GetCostValue(criteria)
            f.Cost = If(cost.Rows.Count = 0 OrElse IsDBNull(cost.Rows(0)(0)), 0D, Convert.ToDecimal(cost.Rows(0)(0)))
            f.TopItems = DA_POS.DA_MasterInvoice.BranchTopItems(fromDate, toDate, id, 10)
            result.Add(f)
        Next
        Return result
    End Function

    Private Sub Render(ByVal fromDate As Date, ByVal toDate As Date)
        ' 1. who sells what  2. daily, or monthly for a long span, per branch
        _top.SetPoints(_results.OrderByDescending(Function(x) x.Sales).
                       Select(Function(x) New ChartPoint(x.Name, Convert.ToDouble(x.Sales))))

        ' The end date passed here has no time part. For example, 1 Jan to 31 Mar is 89 days,
        ' which gives monthly buckets, while 1 Jan to 28 Feb is 58 days and stays daily.
        Dim byMonth As Boolean = (toDate - fromDate).TotalDays > 62
        Dim keys As New List(Of Date)
        ' Monthly keys start on the first of the from-month so each step lands on a month start.
        ' For example, 15 Jan to 10 Apr yields Jan, Feb, Mar and Apr, because 1 Apr is not after
        ' 10 Apr.
        Dim step_ As Date = If(byMonth, New Date(fromDate.Year, fromDate.Month, 1), fromDate)
        Do While step_ <= toDate
            keys.Add(step_)
            step_ = If(byMonth, step_.AddMonths(1), step_.AddDays(1))
        Loop
        Dim labels As List(Of String) = keys.Select(Function(k) k.ToString(If(byMonth, "yyyy-MM", "MM-dd"))).ToList()
        Dim palette As New List(Of ChartSeries)
        For i As Integer = 0 To _results.Count - 1
            Dim f As BranchFigures = _results(i)
            ' For each key, sums the day buckets in that month, or the exact day in daily mode.
            ' Days missing from ByDay add 0, so every series has one value per label.
            Dim values As Double() = keys.Select(Function(k)
                                                     Return Convert.ToDouble(f.ByDay.Where(Function(p)
                                                                                               Return If(byMonth, p.Key.Year = k.Year AndAlso p.Key.Month = k.Month, p.Key = k)
                                                                                           End Function).Sum(Function(p) p.Value))
                                                 End Function).ToArray()
            ' Colour is chosen by position, so a branch's colour can shift when the selection
            ' changes.
            palette.Add(New ChartSeries(f.Name, values, ChartSeries.PaletteColor(i)))
        Next
        _trend.Title = UiText.T("اتجاه المبيعات ") & If(byMonth, UiText.T("(شهرياً)"), UiText.T("(يومياً)"))
        _trend.SetSeries(labels, palette)

        ' 3. who wins, in numbers
        Dim totalSales As Decimal = _results.Sum(Function(x) x.Sales)
        _grid.Rows.Clear()
        ' Rows are sorted by sales here, while the items picker below keeps Compute order.
        For Each f As BranchFigures In _results.OrderByDescending(Function(x) x.Sales)
            _grid.Rows.Add(f.Name, f.Sales.ToString("N3"), f.Count.ToString("N0"),
                           f.Average.ToString("N3"), f.Profit.ToString("N3"), f.Returns.ToString("N3"),
                           If(totalSales = 0D, "0%", (f.Sales / totalSales).ToString("P1")))
        Next
        ' The total row is added only when more than one branch is compared.
        If _results.Count > 1 Then   ' a total row
            Dim totalCount As Integer = _results.Sum(Function(x) x.Count)
            Dim totalRow As Integer = _grid.Rows.Add(UiText.T("الإجمالي"), totalSales.ToString("N3"), totalCount.ToString("N0"),
                If(totalCount = 0, 0D, totalSales / totalCount).ToString("N3"),
                _results.Sum(Function(x) x.Profit).ToString("N3"), _results.Sum(Function(x) x.Returns).ToString("N3"), "100%")
            _grid.Rows(totalRow).DefaultCellStyle.Font = ModernTheme.BodyBoldFont
        End If

        ' items are per branch — a picker drives that chart
        Dim previous As String = _itemsBranch.Text
        _itemsBranch.Items.Clear()
        For Each f As BranchFigures In _results
            _itemsBranch.Items.Add(f.Name)
        Next
        If _itemsBranch.Items.Count > 0 Then
            Dim keep As Integer = _itemsBranch.Items.IndexOf(previous)
            _itemsBranch.SelectedIndex = If(keep >= 0, keep, 0)
        Else
            ' With no results the items chart is cleared instead of left showing its loading
            ' state.
            _items.SetPoints(Nothing)
        End If
    End Sub

    Private Sub ShowItems()
        ' Guards the calls made before any load and the ones raised while the list is emptied.
        If _results Is Nothing OrElse _itemsBranch.SelectedIndex < 0 Then Return
        Dim f As BranchFigures = _results(_itemsBranch.SelectedIndex)
        _items.Title = UiText.T("الأصناف الأكثر مبيعاً — ") & f.Name
        If f.TopItems Is Nothing Then
            _items.SetPoints(Nothing)
            Return
        End If
        ' A null Sales cell is drawn as a zero bar.
        _items.SetPoints(f.TopItems.Rows.Cast(Of DataRow)().
                         Select(Function(r) New ChartPoint(ShortName(Convert.ToString(r("ItemName"))),
                                                          If(IsDBNull(r("Sales")), 0.0, Convert.ToDouble(r("Sales"))))))
    End Sub

    Private Shared Function ShortName(ByVal name As String) As String
        name = name.Trim()
        ' Names longer than 11 characters are cut to 10 plus an ellipsis. For example, a
        ' 14-character name becomes 10 characters and "…", while an 11-character name is kept
        ' whole.
        Return If(name.Length > 11, name.Substring(0, 10) & "…", name)
    End Function

    Private Async Sub LoadData()
        ' Silently ignored while a load is running or before the branches exist. An empty
        ' selection gets a status message instead.
        If _loading OrElse _branches Is Nothing Then Return
        If _chosen.Count = 0 Then
            _status.Text = UiText.T("اختر فرعاً واحداً على الأقل.")
            Return
        End If
        _loading = True
        _show.Enabled = False
        _status.Text = UiText.T("جاري التحميل…")
        _top.SetLoading()
        _trend.SetLoading()
        _items.SetLoading()
        Dim fromDate As Date = _from.Value.Date
        ' Moves the end to 23:59:59 of the chosen day so invoices stamped during that day fall
        ' inside the search. For example, 5 Mar becomes 5 Mar 23:59:59.
        Dim toDate As Date = _to.Value.Date.AddDays(1).AddSeconds(-1)
        ' The picked rows are collected on the UI thread before the worker starts, so Compute
        ' never reads _chosen.
        Dim picked As List(Of DataRow) = _branches.Rows.Cast(Of DataRow)().
            Where(Function(r) _chosen.Contains(Convert.ToInt32(r("ID")))).ToList()
        Try
            ' Await resumes on the UI thread, so Render can touch controls. _results is replaced
            ' only when Compute succeeds; after a failure the previous results stay.
            _results = Await Task.Run(Function() Compute(picked, fromDate, toDate))
            ' Render gets the plain end date, so the trend's span and keys stop at the chosen day
            ' rather than the extended time.
            Render(fromDate, _to.Value.Date)
            _status.Text = UiText.T("من ") & fromDate.ToString("yyyy-MM-dd") &
                UiText.T(" إلى ") & _to.Value.ToString("yyyy-MM-dd")
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "LoadData", ex)
            _status.Text = UiText.T("تعذّر التحميل: ") & ex.Message
        Finally
            ' Runs on both success and failure, so the Show button always comes back.
            _loading = False
            _show.Enabled = True
        End Try
    End Sub

#End Region

End Class
