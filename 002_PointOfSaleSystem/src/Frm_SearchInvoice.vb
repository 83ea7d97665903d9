' Lets the user find sales or return invoices by number, customer and date range, shows them in a
' grid with a totals bar, and hands the chosen row's fields back to the caller through the public
' properties when a row is double-clicked. Filter events go through RunSearch, which does nothing
' while _loading is True, so batch edits in SetPeriod, ClearFilters and Load end in a single
' Search. Search queries the data layer, adds branch document numbers, binds through ShowResults
' and, for sales, collects matching return IDs into _returned so MarkReturned can paint those rows
' red. The payment and cashier combos filter the bound rows in memory through DataView.RowFilter
' without a new query, and each rebind or filter change recomputes the count and totals drawn in
' the summary bar. ApplyModernDesign runs once from the constructor, after InitializeComponent,
' and rebuilds the designer layout into a header, a filter card, a grid card and a summary bar.
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports System.Drawing.Printing
Imports System.Management
Imports ApexSerialEcr
Imports System.Drawing
Imports System.ComponentModel


Partial Public Class Frm_SearchInvoice

    ' ---------- Modern design ----------
    Private _searchDesignApplied As Boolean

    ''' <summary>
    ''' Created by BuildHeader and painted by Header_Paint; it stays Nothing until ApplyModernDesign
    ''' gets that far, which is why SetIndexSafe checks for Nothing.
    ''' </summary>
    Private _headerBar As ModernPanel
    Private _summaryBar As ModernPanel
    ''' <summary>
    ''' Summary values that RecalculateSummary rebuilds from the grid's visible rows, so rows hidden
    ''' by the pay or cashier filter are excluded; Summary_Paint only reads them.
    ''' </summary>
    Private _resultCount As Integer
    Private _resultTotal As Double
    Private _resultTax As Double
    Private _resultDiscount As Double

    ''' <summary>
    ''' Always inserted as item 0 of both client-side combos; ClientFilter treats index 0 as "no
    ''' filter" by checking SelectedIndex, not this text.
    ''' </summary>
    Private Const AllChoice As String = "الكل"

    ''' <summary>
    ''' Takes the place of the hidden Cmb_Customers on screen: a pick writes its Id into
    ''' Cmb_Customers.SelectedValue, and Search still reads the customer from that combo.
    ''' </summary>
    Private ReadOnly _customerFinder As New LookupBox() With {.Name = "Lkp_SearchCustomer"}
    Private ReadOnly _payFilter As New ComboBox() With {.Name = "Cmb_PayFilter"}
    Private ReadOnly _userFilter As New ComboBox() With {.Name = "Cmb_UserFilter"}
    ''' <summary>
    ''' Invoice IDs, as strings, of return rows found for the same filters; MarkReturned compares
    ''' them with Convert.ToString of each grid row's Col_InvoiceID, so both sides must use the same
    ''' string form.
    ''' </summary>
    Private ReadOnly _returned As New HashSet(Of String)

    ''' <summary>
    ''' Last table bound by ShowResults; ApplyClientFilter returns early while this is still
    ''' Nothing, that is, before a Search has bound anything.
    ''' </summary>
    Private _results As DataTable
    ''' <summary>
    ''' While True, RunSearch ignores filter change events; set around multi-control updates so only
    ''' the one explicit Search at the end queries the database.
    ''' </summary>
    Private _loading As Boolean

    ''' <summary>
    ''' Also used as the close button's width, which makes that button square inside the header.
    ''' </summary>
    Private Const HeaderHeight As Integer = 54
    Private Const SummaryHeight As Integer = 50

    ''' <summary>
    ''' Guarded so a second call does nothing. BuildHeader and BuildSummary must run before
    ''' ArrangeDockOrder, which reorders the panels they create; any exception is logged and leaves
    ''' the form with whatever styling was applied so far.
    ''' </summary>
    Friend Sub ApplyModernDesign()
        If _searchDesignApplied Then Return
        _searchDesignApplied = True

        Try
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))
            SuspendLayout()

            BackColor = ModernTheme.Canvas
            Font = ModernTheme.BodyFont
            ModernTheme.EnableDoubleBuffer(Me)
            ModernSkin.Apply(Me)
            ScreenStyle.MarkEmbedded(Me)

            BuildHeader()
            BuildSummary()
            StyleFilters()
            StyleGrid()
            ArrangeDockOrder()

            ResumeLayout(True)
            ModernSkin.FixAutoSizeLabels(Me)
            ' Adds a second Load handler beside Frm_SearchInvoice_Load, so
            ' ScreenChrome.OpenFullHeight runs each time the form loads.
            AddHandler Load, Sub() ScreenChrome.OpenFullHeight(Me, 1180)
        Catch ex As System.Exception
            PublicFunctions.Log_Error(Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the designer's Btn_CloseSol into the new header, docked at the left edge. Its images
    ''' are removed in favour of a text glyph, and its hover and pressed colours blend Surface
    ''' toward Danger by 14% and 26%.
    ''' </summary>
    Private Sub BuildHeader()
        _headerBar = New ModernPanel()
        _headerBar.Dock = DockStyle.Top
        _headerBar.Height = HeaderHeight
        _headerBar.BackColor = ModernTheme.Surface
        _headerBar.EdgeColor = ModernTheme.Border
        _headerBar.EdgeSide = DockStyle.Bottom
        AddHandler _headerBar.Paint, AddressOf Header_Paint

        Btn_CloseSol.Anchor = AnchorStyles.None
        Btn_CloseSol.Dock = DockStyle.Left
        Btn_CloseSol.Width = HeaderHeight
        Btn_CloseSol.Text = "✕"
        Btn_CloseSol.Image = Nothing
        Btn_CloseSol.BackgroundImage = Nothing
        Btn_CloseSol.Font = ModernTheme.GetFont(13.0F, FontStyle.Bold)
        Btn_CloseSol.FlatStyle = FlatStyle.Flat
        Btn_CloseSol.FlatAppearance.BorderSize = 0
        Btn_CloseSol.BackColor = ModernTheme.Surface
        Btn_CloseSol.ForeColor = ModernTheme.TextSecondary
        Btn_CloseSol.FlatAppearance.MouseOverBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.14F)
        Btn_CloseSol.FlatAppearance.MouseDownBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.26F)
        Btn_CloseSol.UseVisualStyleBackColor = False
        Btn_CloseSol.Cursor = Cursors.Hand

        _headerBar.Controls.Add(Btn_CloseSol)
        Controls.Add(_headerBar)
    End Sub

    ''' <summary>
    ''' Everything is placed from the right edge because the text is right-aligned. At a width of
    ''' 1180 the accent bar sits at x 1158 to 1162, and both the title box (x 820 to 1150) and the
    ''' hint box (x 720 to 1150) end 8 px before the bar.
    ''' </summary>
    Private Sub Header_Paint(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)
        Dim w As Integer = _headerBar.Width

        ModernTheme.FillRounded(g, ModernTheme.Accent,
            New Rectangle(w - 22, 17, 4, 20), 2)

        ' Far alignment right-aligns the text inside its box; NoWrap with EllipsisCharacter trims
        ' a long translated caption instead of letting it wrap onto the line below.
        Using fmt As New StringFormat()
            fmt.Alignment = StringAlignment.Far
            fmt.FormatFlags = StringFormatFlags.NoWrap
            fmt.Trimming = StringTrimming.EllipsisCharacter
            Using titleFont = ModernTheme.GetFont(13.0F, FontStyle.Bold),
                  titleBrush As New SolidBrush(ModernTheme.TextPrimary)
                g.DrawString(UiText.T("بحث الفواتير"), titleFont, titleBrush,
                    New RectangleF(w - 360, 9, 330, 24), fmt)
            End Using
            Using hintFont = ModernTheme.CaptionFont,
                  hintBrush As New SolidBrush(ModernTheme.TextSecondary)
                g.DrawString(UiText.T("نقر مزدوج لاختيار الفاتورة   •   F2 لعرض التفاصيل"), hintFont, hintBrush,
                    New RectangleF(w - 460, 32, 430, 18), fmt)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Turns GroupBox1 into a fixed 132 px top card for the filters and GroupBox2 into the fill
    ''' card for the grid. ArrangeFilters runs last because it takes the styled designer controls
    ''' out of their old parents and places them in a table.
    ''' </summary>
    Private Sub StyleFilters()
        GroupBox1.Dock = DockStyle.Top
        GroupBox1.Height = 132
        GroupBox1.Padding = New Padding(3, 4, 3, 4)
        ModernSkinCards.MakeCard(GroupBox1, Nothing, 10)
        GroupBox2.Dock = DockStyle.Fill
        GroupBox2.Padding = New Padding(8, 10, 8, 8)
        ModernSkinCards.MakeCard(GroupBox2, Nothing, 10)

        For Each lbl In {Label1, Label7, Label10, Label11}
            If lbl Is Nothing Then Continue For
            lbl.Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)
            lbl.ForeColor = ModernTheme.TextSecondary
            lbl.BackColor = Color.Transparent
        Next
        Txt_InvoiceNoSearch.Font = ModernTheme.GetFont(10.5F, FontStyle.Bold)
        Txt_InvoiceNoSearch.BorderStyle = BorderStyle.FixedSingle
        Txt_InvoiceNoSearch.BackColor = ModernTheme.Surface
        Cmb_Customers.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        Dtp_StartDate.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        Dtp_EndDate.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        ' The two invoice-type options get different text colours, with the returns option in the
        ' Danger tone.
        StyleTypeOption(RB_SalesBills, ModernTheme.TextPrimary)
        StyleTypeOption(RB_SalesBack, ModernTheme.Danger)
        If Panel2 IsNot Nothing Then Panel2.Visible = False

        ArrangeFilters()
    End Sub

    ''' <summary>
    ''' Builds the filter table: rows alternate between a 20 px caption row and a 36 px field row
    ''' (20+36+20+36 = 112 px, plus 6+6 px padding = 124 px inside the 132 px card). The table is
    ''' anchored on all four sides, so it resizes with GroupBox1 rather than docking.
    ''' </summary>
    Private Sub ArrangeFilters()
        Dim grid As New TableLayoutPanel() With {
            .Location = New Point(0, 0),
            .Size = GroupBox1.ClientSize,
            .ColumnCount = 8,
            .RowCount = 4,
            .BackColor = ModernTheme.Surface,
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or
                      AnchorStyles.Left Or AnchorStyles.Right,
            .Padding = New Padding(14, 6, 14, 6)
        }
        ' 13+24+13+13+37 = 100 percent across columns 0 to 4, the only columns any control is
        ' placed in; the customer search gets 24 percent and the period and clear column gets 37
        ' percent.
        For Each width As Single In {13, 24, 13, 13, 37}
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, width))
        Next
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 20))
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 36))
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 20))
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 36))

        _customerFinder.Kind = DA_POS.DA_Lookup.Kinds.Customer
        _customerFinder.MinChars = 1
        _customerFinder.Placeholder = UiText.T("اكتب اسم العميل أو هاتفه")
        _customerFinder.Dock = DockStyle.Fill
        _customerFinder.Margin = New Padding(0, 2, 10, 2)
        ' Setting SelectedValue raises Cmb_Customers_SelectedValueChanged, which runs the search;
        ' clearing goes back to index 0, the placeholder row with ID -1 that FillCustomers puts
        ' first.
        AddHandler _customerFinder.ItemSelected,
            Sub(s As Object, e As LookupSelectedEventArgs) Cmb_Customers.SelectedValue = e.Id
        AddHandler _customerFinder.SelectionCleared,
            Sub()
                If Cmb_Customers.Items.Count > 0 Then Cmb_Customers.SelectedIndex = 0
            End Sub
        ' Hidden, but still bound and still the source of CustomerID in Search.
        Cmb_Customers.Visible = False

        AddFilter(grid, 0, 0, Label7, Txt_InvoiceNoSearch)
        AddFilter(grid, 1, 0, Label11, _customerFinder)
        AddFilter(grid, 2, 0, Label10, Dtp_StartDate)
        AddFilter(grid, 3, 0, Label1, Dtp_EndDate)

        ' Each button keeps day offsets relative to today. Today is (0,0) and yesterday (-1,-1);
        ' the 7-day button uses -6 to 0 so that today counts as one of the seven. The month button
        ' uses 1 - Day: on the 15th that is -14, which lands on the 1st.
        Dim periods As New FlowLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .WrapContents = False,
            .Margin = New Padding(0, 2, 0, 2),
            .BackColor = Color.Transparent
        }
        periods.Controls.Add(PeriodButton(UiText.T("اليوم"), 0, 0))
        periods.Controls.Add(PeriodButton(UiText.T("أمس"), -1, -1))
        periods.Controls.Add(PeriodButton(UiText.T("٧ أيام"), -6, 0))
        periods.Controls.Add(PeriodButton(UiText.T("هذا الشهر"), 1 - Date.Today.Day, 0))
        grid.Controls.Add(periods, 4, 1)

        Dim types As New FlowLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .WrapContents = False,
            .Margin = New Padding(0, 2, 10, 2),
            .BackColor = Color.Transparent
        }
        ' Setting Parent to Nothing detaches each option from its designer container before it is
        ' added to the flow panel. Because both options end up in the same container, checking one
        ' still unchecks the other.
        For Each [option] In {RB_SalesBills, RB_SalesBack}
            [option].Parent = Nothing
            [option].Anchor = AnchorStyles.Top Or AnchorStyles.Left
            [option].AutoSize = True
            [option].Margin = New Padding(0, 6, 18, 0)
            types.Controls.Add([option])
        Next
        ' The invoice-type caption and options each span columns 0 and 1;
        ' GetControlFromPosition(0, 2) returns the caption AddFilter has just placed there.
        AddFilter(grid, 0, 2, New Label() With {.Text = UiText.T("نوع الفاتورة")}, types)
        grid.SetColumnSpan(types, 2)
        grid.SetColumnSpan(grid.GetControlFromPosition(0, 2), 2)

        AddFilter(grid, 2, 2, New Label() With {.Text = UiText.T("طريقة الدفع")}, _payFilter)
        AddFilter(grid, 3, 2, New Label() With {.Text = UiText.T("الكاشير")}, _userFilter)

        Dim clear As New Button() With {
            .Text = UiText.T("مسح الفلاتر"),
            .Width = 120, .Height = 32, .Margin = New Padding(0, 2, 0, 0)
        }
        DialogParts.Secondary(clear)
        clear.Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)
        AddHandler clear.Click, Sub() ClearFilters()
        grid.Controls.Add(clear, 4, 3)

        ' SelectionChangeCommitted is raised only by user action, so the SelectedIndex changes
        ' made in code by FillChoices and ClearFilters do not call ApplyClientFilter; ShowResults
        ' applies the filter itself.
        For Each combo In {_payFilter, _userFilter}
            combo.DropDownStyle = ComboBoxStyle.DropDownList
            combo.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
            AddHandler combo.SelectionChangeCommitted, Sub() ApplyClientFilter()
        Next

        ' BringToFront puts the new table above any designer controls still left in GroupBox1.
        GroupBox1.Controls.Add(grid)
        grid.BringToFront()
    End Sub

    ''' <summary>
    ''' Places the caption at (column, row) and its field directly below at (column, row + 1),
    ''' removing the field from its designer parent first so it can move into the table.
    ''' </summary>
    Private Sub AddFilter(grid As TableLayoutPanel, column As Integer, row As Integer,
        caption As Label, field As Control)
        DialogParts.Caption(caption)
        caption.TextAlign = ContentAlignment.MiddleLeft
        caption.Margin = New Padding(0, 0, 10, 0)
        grid.Controls.Add(caption, column, row)

        field.Parent = Nothing
        field.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        field.Dock = DockStyle.Fill
        field.Margin = New Padding(0, 2, 10, 2)
        grid.Controls.Add(field, column, row + 1)
    End Sub

    ''' <summary>
    ''' The width is the caption's measured text width plus 22 px. The day offsets are captured by
    ''' the click handler and added to Date.Today when the button is clicked, not when it is built.
    ''' </summary>
    Private Function PeriodButton(caption As String, fromDays As Integer,
        toDays As Integer) As Button
        Dim quick As New Button() With {
            .Text = caption, .AutoSize = False, .Height = 32,
            .Margin = New Padding(0, 0, 6, 0)
        }
        DialogParts.Secondary(quick)
        quick.Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)
        quick.Width = TextRenderer.MeasureText(caption, quick.Font).Width + 22
        AddHandler quick.Click,
            Sub() SetPeriod(Date.Today.AddDays(fromDays), Date.Today.AddDays(toDays))
        Return quick
    End Function

    ''' <summary>
    ''' Without _loading, the start-date change would query with the new start and the old end
    ''' before the end date is set; with it, both ValueChanged events are ignored and one Search
    ''' runs with both dates.
    ''' </summary>
    Private Sub SetPeriod(fromDate As Date, toDate As Date)
        _loading = True
        Dtp_StartDate.Value = fromDate
        Dtp_EndDate.Value = toDate
        _loading = False
        Search()
    End Sub

    ''' <summary>
    ''' Puts every filter back to its default: empty number, no customer, sales, today to today, and
    ''' the AllChoice entry in both client combos. Each of these changes would otherwise trigger its
    ''' own search, so _loading holds them off until the final Search.
    ''' </summary>
    Private Sub ClearFilters()
        _loading = True
        Txt_InvoiceNoSearch.Text = String.Empty
        _customerFinder.Clear()
        If Cmb_Customers.Items.Count > 0 Then Cmb_Customers.SelectedIndex = 0
        RB_SalesBills.Checked = True
        Dtp_StartDate.Value = Date.Today
        Dtp_EndDate.Value = Date.Today
        If _payFilter.Items.Count > 0 Then _payFilter.SelectedIndex = 0
        If _userFilter.Items.Count > 0 Then _userFilter.SelectedIndex = 0
        _loading = False
        Search()
    End Sub

    ''' <summary>
    ''' Every filter control's change handler comes through here, so _loading is the one switch that
    ''' turns off automatic searching.
    ''' </summary>
    Private Sub RunSearch()
        If Not _loading Then Search()
    End Sub

    ''' <summary>
    ''' When the typed text is a positive integer, it is also treated as a branch document number.
    ''' Each invoice that InvoiceIdsForDocNo returns for it and that the first search missed is
    ''' fetched with its own ID as Like1, and only the row whose InvoiceID equals that ID is
    ''' imported. For example, typing 12 keeps the rows already found, skips ID 12 if it is shown,
    ''' and imports ID 305 if its document number is 12.
    ''' </summary>
    Private Sub AddBranchNumbers(table As DataTable, query As SELNOLOR.BR_MasterInvoice)
        If table Is Nothing OrElse Not table.Columns.Contains("InvoiceID") Then Return

        ' When AnyPerBranch reports no per-branch numbering, the document number column is hidden
        ' and the table is left exactly as the query returned it.
        If Not DA_POS.DA_MasterInvoice.AnyPerBranch() Then
            If gv_data.Columns.Contains("Col_DocNo") Then gv_data.Columns("Col_DocNo").Visible = False
            Return
        End If

        Try
            Dim typed As String = Convert.ToString(query.Like1).Trim()
            Dim number As Integer
            If Integer.TryParse(typed, number) AndAlso number > 0 Then
                Dim shown As New HashSet(Of Integer)(table.Rows.Cast(Of DataRow)() _
                    .Select(Function(r) ToInt(r("InvoiceID"), 0)))
                ' A positive AppSession.BranchFilter limits the document-number lookup to that
                ' branch; otherwise DocScope.AllToken is passed.
                Dim scope As Integer = If(AppSession.BranchFilter > 0, AppSession.BranchFilter,
                    DA_POS.DocScope.AllToken)
                For Each id In DA_POS.DA_MasterInvoice.InvoiceIdsForDocNo(number, query.isReturn, scope)
                    If shown.Contains(id) Then Continue For
                    Dim one As New SELNOLOR.BR_MasterInvoice() With {
                        .FromDate = query.FromDate,
                        .ToDate = query.ToDate,
                        .Like1 = id.ToString,
                        .isReturn = query.isReturn,
                        .CustomerID = query.CustomerID,
                        .BranchID = query.BranchID
                    }
                    Dim more As DataTable = New DA_POS.DA_MasterInvoice().GetInvoiceByInvoiceSearch(one)
                    For Each row As DataRow In more.Rows
                        If ToInt(row("InvoiceID"), 0) = id Then table.ImportRow(row)
                    Next
                Next
            End If

            ' DocNoText is filled for every row, imported or not, from one DocNumbers call; rows
            ' whose ID has no entry keep DBNull.
            If Not table.Columns.Contains("DocNoText") Then table.Columns.Add("DocNoText", GetType(String))
            Dim numbers As Dictionary(Of Integer, String) = DA_POS.DA_MasterInvoice.DocNumbers(table.Rows.Cast(Of DataRow)() _
                .Select(Function(r) ToInt(r("InvoiceID"), 0)))
            For Each row As DataRow In table.Rows
                Dim docNo As String = Nothing
                If numbers.TryGetValue(ToInt(row("InvoiceID"), 0), docNo) Then row("DocNoText") = docNo
            Next

            If Not gv_data.Columns.Contains("Col_DocNo") Then
                Dim column As New DataGridViewTextBoxColumn() With {
                    .Name = "Col_DocNo",
                    .DataPropertyName = "DocNoText",
                    .HeaderText = UiText.T("رقم الفرع"),
                    .ReadOnly = True
                }
                gv_data.Columns.Add(column)
                If gv_data.Columns.Contains("Col_InvoiceID") Then
                    ' Places the new column right after the invoice ID column. The Min keeps the
                    ' index in range: if the ID column is shown last, its DisplayIndex + 1 would
                    ' equal Count, so the new column takes Count - 1.
                    column.DisplayIndex = Math.Min(
                        gv_data.Columns("Col_InvoiceID").DisplayIndex + 1,
                        gv_data.Columns.Count - 1)
                End If
            End If
            gv_data.Columns("Col_DocNo").Visible = True
        Catch ex As System.Exception
            PublicFunctions.Log_Error(Me.Text, "AddBranchNumbers", ex)
        End Try
    End Sub

    ''' <summary>Binds the result set and rebuilds the client-side filter
    ''' lists from the values the query actually returned.</summary>
    Private Sub ShowResults(table As DataTable)
        ' The choice lists are rebuilt from the new rows and the current filter is set before
        ' binding. Binding the DefaultView raises DataBindingComplete, which repaints the returned
        ' rows and the totals.
        _results = table
        FillChoices(_payFilter, table, "PayName")
        FillChoices(_userFilter, table, "UserName")
        table.DefaultView.RowFilter = ClientFilter()
        gv_data.DataSource = table.DefaultView
    End Sub

    ''' <summary>
    ''' The previous choice is kept by its text when it still appears in the new results (position
    ''' &gt; 0); otherwise the combo falls back to the AllChoice entry at 0. For example, if the new
    ''' rows have no "Cash" payment, IndexOf gives -1 and index 0 is selected. Empty and DBNull
    ''' values convert to "" and are left out, and the rest are listed once each in sorted order.
    ''' </summary>
    Private Sub FillChoices(combo As ComboBox, table As DataTable, column As String)
        Dim previous As String = Convert.ToString(combo.SelectedItem)
        combo.Items.Clear()
        combo.Items.Add(AllChoice)
        For Each value In table.Rows.Cast(Of DataRow)() _
            .Select(Function(r) Convert.ToString(r(column))) _
            .Where(Function(v) v.Length > 0).Distinct().OrderBy(Function(v) v)
            combo.Items.Add(value)
        Next
        Dim position As Integer = combo.Items.IndexOf(previous)
        combo.SelectedIndex = If(position > 0, position, 0)
    End Sub

    ''' <summary>
    ''' Builds a DataView RowFilter expression, doubling single quotes so a value like O'Hara stays
    ''' one literal. A payment "Cash" and a cashier "cashier1" give PayName = 'Cash' AND UserName =
    ''' 'cashier1'; with both combos at index 0 the result is "", which removes the filter.
    ''' </summary>
    Private Function ClientFilter() As String
        Dim parts As New List(Of String)
        If _payFilter.SelectedIndex > 0 Then
            parts.Add("PayName = '" & Convert.ToString(_payFilter.SelectedItem).Replace("'", "''") & "'")
        End If
        If _userFilter.SelectedIndex > 0 Then
            parts.Add("UserName = '" & Convert.ToString(_userFilter.SelectedItem).Replace("'", "''") & "'")
        End If
        Return String.Join(" AND ", parts)
    End Function

    ''' <summary>
    ''' Changing RowFilter changes which grid rows exist, and red marks and totals belong to those
    ''' rows, so both are redone here.
    ''' </summary>
    Private Sub ApplyClientFilter()
        If _results Is Nothing Then Return
        _results.DefaultView.RowFilter = ClientFilter()
        MarkReturned()
        RecalculateSummary()
    End Sub

    Private Sub StyleTypeOption(rb As RadioButton, tone As Color)
        If rb Is Nothing Then Return
        rb.FlatStyle = FlatStyle.Flat
        rb.FlatAppearance.BorderSize = 0
        rb.Font = ModernTheme.GetFont(10.0F, FontStyle.Bold)
        rb.ForeColor = tone
        rb.BackColor = Color.Transparent
        rb.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Row styles are lost when the bound grid rebuilds its rows, so this runs after each sort,
    ''' each rebind and each filter change. For each matching row it copies that row's existing
    ''' style and changes only the text colour to red.
    ''' </summary>
    Private Sub MarkReturned()
        If _returned.Count = 0 Then Return
        For Each row As DataGridViewRow In gv_data.Rows
            If _returned.Contains(Convert.ToString(row.Cells("Col_InvoiceID").Value)) Then
                row.DefaultCellStyle = New DataGridViewCellStyle(row.DefaultCellStyle) With {.ForeColor = Color.Red}
            End If
        Next
    End Sub

    Private Sub StyleGrid()
        ModernSkin.SkinGrid(gv_data)
        gv_data.RowTemplate.Height = 36
        gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        gv_data.MultiSelect = False
        AddHandler gv_data.DataBindingComplete, AddressOf Grid_DataBindingComplete
        AddHandler gv_data.Sorted, Sub() MarkReturned()
    End Sub

    ''' <summary>
    ''' Search calls FillColor before binding, so these theme colours, applied once binding is done,
    ''' win over the colours taken from settings.
    ''' </summary>
    Private Sub Grid_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs)
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = ModernTheme.Accent
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        gv_data.DefaultCellStyle.ForeColor = ModernTheme.TextPrimary
        gv_data.DefaultCellStyle.SelectionBackColor = ModernTheme.AccentSoft
        gv_data.DefaultCellStyle.SelectionForeColor = ModernTheme.TextPrimary
        gv_data.AlternatingRowsDefaultCellStyle.BackColor = ModernTheme.SurfaceAlt
        MarkReturned()
        RecalculateSummary()
    End Sub

    ''' <summary>
    ''' Sums only the rows the grid currently shows and skips the new-row placeholder. Null or
    ''' DBNull amounts count as 0: rows with totals 100 and 50.5 and no tax give a count of 2, a
    ''' total of 150.5 and tax 0. If a conversion throws, the sums reached so far are kept, the
    ''' error is logged, and the bar is still repainted.
    ''' </summary>
    Private Sub RecalculateSummary()
        _resultCount = 0
        _resultTotal = 0
        _resultTax = 0
        _resultDiscount = 0
        Try
            For Each row As DataGridViewRow In gv_data.Rows
                If row.IsNewRow Then Continue For
                _resultCount += 1
                Dim total = row.Cells("Col_TotalValue")
                If total IsNot Nothing AndAlso total.Value IsNot Nothing AndAlso
                    Not IsDBNull(total.Value) Then
                    _resultTotal += Convert.ToDouble(total.Value)
                End If
                _resultTax += CellNumber(row, "Col_TotalTax")
                _resultDiscount += CellNumber(row, "Col_TotalDiscount")
            Next
        Catch ex As System.Exception
            PublicFunctions.Log_Error(Name, "RecalculateSummary", ex)
        End Try
        ' The summary bar exists only once ApplyModernDesign has built it.
        If _summaryBar IsNot Nothing Then _summaryBar.Invalidate()
    End Sub

    Private Shared Function CellNumber(row As DataGridViewRow, column As String) As Double
        Dim value = row.Cells(column).Value
        Return If(value IsNot Nothing AndAlso Not IsDBNull(value), Convert.ToDouble(value), 0)
    End Function

    Private Sub BuildSummary()
        _summaryBar = New ModernPanel()
        _summaryBar.Dock = DockStyle.Bottom
        _summaryBar.Height = SummaryHeight
        _summaryBar.BackColor = ModernTheme.Surface
        _summaryBar.EdgeColor = ModernTheme.Border
        _summaryBar.EdgeSide = DockStyle.Top
        AddHandler _summaryBar.Paint, AddressOf Summary_Paint
        Controls.Add(_summaryBar)
    End Sub

    ''' <summary>
    ''' Four metrics are laid out right to left with 20 px gaps: count at w-250 to w-20, total at
    ''' w-520 to w-270, tax at w-770 to w-540 and discount at w-1020 to w-790. At a width of 1180
    ''' the discount box starts at x 160. The count is formatted N0 and the amounts N2, with
    ''' grouping and decimal separators taken from the current culture.
    ''' </summary>
    Private Sub Summary_Paint(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)
        Dim w As Integer = _summaryBar.Width
        DrawMetric(g, New Rectangle(w - 250, 8, 230, 34), UiText.T("عدد الفواتير"),
            _resultCount.ToString("N0"), ModernTheme.TextPrimary)
        DrawMetric(g, New Rectangle(w - 520, 8, 250, 34), UiText.T("إجمالي القيمة"),
            _resultTotal.ToString("N2"), ModernTheme.Accent)
        DrawMetric(g, New Rectangle(w - 770, 8, 230, 34), UiText.T("الضريبة"),
            _resultTax.ToString("N2"), ModernTheme.TextPrimary)
        DrawMetric(g, New Rectangle(w - 1020, 8, 230, 34), UiText.T("الخصم"),
            _resultDiscount.ToString("N2"), ModernTheme.TextPrimary)
    End Sub

    ''' <summary>
    ''' The caption is right-aligned in a box as wide as its measured text plus 6 px at the area's
    ''' right edge, and the value is right-aligned in what remains, less a further 6 px. In a 230 px
    ''' area with a 60 px caption, captionWidth is 66 and the value box is 230 - 66 - 6 = 158 px
    ''' wide.
    ''' </summary>
    Private Sub DrawMetric(g As Graphics, area As Rectangle, caption As String,
        value As String, tone As Color)
        Using f As New StringFormat()
            f.Alignment = StringAlignment.Far
            f.LineAlignment = StringAlignment.Center
            f.FormatFlags = StringFormatFlags.NoWrap
            Using captionFont = ModernTheme.CaptionFont
                Dim captionWidth As Integer = CInt(g.MeasureString(caption, captionFont).Width) + 6
                Using captionBrush As New SolidBrush(ModernTheme.TextSecondary)
                    g.DrawString(caption, captionFont, captionBrush,
                        New RectangleF(area.Right - captionWidth, area.Y,
                                       captionWidth, area.Height), f)
                End Using

                Using valueFont = ModernTheme.GetFont(13.0F, FontStyle.Bold),
                      valueBrush As New SolidBrush(tone)
                    g.DrawString(value, valueFont, valueBrush,
                        New RectangleF(area.X, area.Y, area.Width - captionWidth - 6, area.Height), f)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>Keeps WinForms top-docking stable: the last index docks first.</summary>
    Private Sub ArrangeDockOrder()
        ' Resulting layout: the header (index 4) takes the top, the summary bar (3) the bottom,
        ' GroupBox1 (2) sits below the header, then lbl_Error (1), and GroupBox2 (0), docked Fill,
        ' takes the space left over.
        SetIndexSafe(GroupBox2, 0)
        SetIndexSafe(lbl_Error, 1)
        SetIndexSafe(GroupBox1, 2)
        SetIndexSafe(_summaryBar, 3)
        SetIndexSafe(_headerBar, 4)
    End Sub

    ''' <summary>
    ''' Controls that are Nothing or not direct children of the form are skipped, and the index is
    ''' clamped to the last valid position in the form's Controls.
    ''' </summary>
    Private Sub SetIndexSafe(ctl As Control, index As Integer)
        If ctl Is Nothing OrElse ctl.Parent IsNot Me Then Return
        Controls.SetChildIndex(ctl, Math.Min(index, Controls.Count - 1))
    End Sub

    ''' <summary>
    ''' The language is chosen from settings before InitializeComponent (1 is Arabic, anything else
    ''' English), and ApplyModernDesign runs after it because it restyles and reparents the
    ''' designer's controls.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
        ApplyModernDesign()
    End Sub

    ''' <summary>
    ''' The properties from here down are the dialog's result: they are filled from the current grid
    ''' row on double-click, just before DialogResult is set to OK.
    ''' </summary>
    Private _InvoiceID As Integer
    Property InvoiceID As Integer
        Get
            Return _InvoiceID
        End Get
        Set(ByVal Value As Integer)
            _InvoiceID = Value
        End Set
    End Property

    Private _InvoiceDate As Date
    Property InvoiceDate As Date
        Get
            Return _InvoiceDate
        End Get
        Set(ByVal Value As Date)
            _InvoiceDate = Value
        End Set
    End Property

    Private _InvoiceTime As Date
    Property InvoiceTime As Date
        Get
            Return _InvoiceTime
        End Get
        Set(ByVal Value As Date)
            _InvoiceTime = Value
        End Set
    End Property

    Private _PrintNo As Integer
    Property PrintNo As Integer
        Get
            Return _PrintNo
        End Get
        Set(ByVal Value As Integer)
            _PrintNo = Value
        End Set
    End Property

    Private _UserID As Integer
    Property UserID As Integer
        Get
            Return _UserID
        End Get
        Set(ByVal Value As Integer)
            _UserID = Value
        End Set
    End Property

    Private _PointNo As Integer
    Property PointNo As Integer
        Get
            Return _PointNo
        End Get
        Set(ByVal Value As Integer)
            _PointNo = Value
        End Set
    End Property

    Private _CompanyID As Integer
    Property CompanyID As Integer
        Get
            Return _CompanyID
        End Get
        Set(ByVal Value As Integer)
            _CompanyID = Value
        End Set
    End Property

    Private _BranchID As Integer
    Property BranchID As Integer
        Get
            Return _BranchID
        End Get
        Set(ByVal Value As Integer)
            _BranchID = Value
        End Set
    End Property

    Private _StoreID As Integer
    Property StoreID As Integer
        Get
            Return _StoreID
        End Get
        Set(ByVal Value As Integer)
            _StoreID = Value
        End Set
    End Property

    ''' <summary>
    ''' CustomerID is a String, so the -1 fallback used on double-click is stored as "-1".
    ''' </summary>
    Private _CustomerID As String
    Property CustomerID As String
        Get
            Return _CustomerID
        End Get
        Set(ByVal Value As String)
            _CustomerID = Value
        End Set
    End Property

    Private _Year As Integer
    Property Year As Integer
        Get
            Return _Year
        End Get
        Set(ByVal Value As Integer)
            _Year = Value
        End Set
    End Property

    Private _PayTypeID As Integer
    Property PayTypeID As Integer
        Get
            Return _PayTypeID
        End Get
        Set(ByVal Value As Integer)
            _PayTypeID = Value
        End Set
    End Property

    Private _TotalValue As Double
    Property TotalValue As Double
        Get
            Return _TotalValue
        End Get
        Set(ByVal Value As Double)
            _TotalValue = Value
        End Set
    End Property

    Private _PayValue As Double
    Property PayValue As Double
        Get
            Return _PayValue
        End Get
        Set(ByVal Value As Double)
            _PayValue = Value
        End Set
    End Property

    Private _PointValue As Double
    Property PointValue As Double
        Get
            Return _PointValue
        End Get
        Set(ByVal Value As Double)
            _PointValue = Value
        End Set
    End Property

    Private _TotalTax As Double
    Property TotalTax As Double
        Get
            Return _TotalTax
        End Get
        Set(ByVal Value As Double)
            _TotalTax = Value
        End Set
    End Property

    Private _TotalDiscount As Double
    Property TotalDiscount As Double
        Get
            Return _TotalDiscount
        End Get
        Set(ByVal Value As Double)
            _TotalDiscount = Value
        End Set
    End Property

    Private _Recycle As Boolean
    Property Recycle As Boolean
        Get
            Return _Recycle
        End Get
        Set(ByVal Value As Boolean)
            _Recycle = Value
        End Set
    End Property

    Private _InvoiceType As Integer
    Property InvoiceType As Integer
        Get
            Return _InvoiceType
        End Get
        Set(ByVal Value As Integer)
            _InvoiceType = Value
        End Set
    End Property

    Private _CurrancyID As Integer
    Property CurrancyID As Integer
        Get
            Return _CurrancyID
        End Get
        Set(ByVal Value As Integer)
            _CurrancyID = Value
        End Set
    End Property

    Private _TypeID As Integer
    Property TypeID As Integer
        Get
            Return _TypeID
        End Get
        Set(ByVal Value As Integer)
            _TypeID = Value
        End Set
    End Property

    Private _VoID As Integer
    Property VoID As Integer
        Get
            Return _VoID
        End Get
        Set(ByVal Value As Integer)
            _VoID = Value
        End Set
    End Property

    Private _VisaRefNo As String
    Property VisaRefNo As String
        Get
            Return _VisaRefNo
        End Get
        Set(ByVal Value As String)
            _VisaRefNo = Value
        End Set
    End Property

    Private _VisaStatus As String
    Property VisaStatus As String
        Get
            Return _VisaStatus
        End Get
        Set(ByVal Value As String)
            _VisaStatus = Value
        End Set
    End Property

    Dim Obj_BR_MasterInvoice As SELNOLOR.BR_MasterInvoice
    Dim Obj_DA_MasterInvoice As DA_POS.DA_MasterInvoice

    Dim Obj_BR_DetailsInvoice As SELNOLOR.BR_DetailsInvoice
    Dim Obj_DA_DetailsInvoice As DA_POS.DA_DetailsInvoice
    ''' <summary>
    ''' Customer table bound to Cmb_Customers, with the placeholder row added at position 0 by
    ''' FillCustomers.
    ''' </summary>
    Dim Dt_Customers As DataTable

    ''' <summary>
    ''' Comparing a String with Nothing is true for an empty string, so clearing the box also drops
    ''' its autocomplete source. Each text change otherwise runs a search unless _loading is set.
    ''' </summary>
    Private Sub Txt_InvoiceNoSearch_TextChanged(sender As Object, e As EventArgs) Handles Txt_InvoiceNoSearch.TextChanged
        If Txt_InvoiceNoSearch.Text = Nothing Then
            Txt_InvoiceNoSearch.AutoCompleteCustomSource = Nothing
        End If
        RunSearch()
    End Sub

    ''' <summary>
    ''' Header colours are read from settings as ARGB integers stored as strings;
    ''' Grid_DataBindingComplete replaces them with theme colours once a bind finishes.
    ''' </summary>
    Sub FillColor()
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub


    ''' <summary>
    ''' AddBranchNumbers runs before ShowResults so that imported rows and the DocNoText column
    ''' exist when the table is bound. ShowResults binds while _returned is still empty, so the red
    ''' marks come from the explicit MarkReturned after the returns query, not from the bind.
    ''' </summary>
    Sub Search()
        FillColor()
        Dim Obj_BR_MasterInvoice As New SELNOLOR.BR_MasterInvoice
        Dim Obj_DA_MasterInvoice As New DA_POS.DA_MasterInvoice
        Dim Dt_MasterInvoice As DataTable
        Try
            Obj_BR_MasterInvoice.FromDate = Dtp_StartDate.Value
            Obj_BR_MasterInvoice.ToDate = Dtp_EndDate.Value
            Obj_BR_MasterInvoice.Like1 = Txt_InvoiceNoSearch.Text
            ' Sales checked gives isReturn False; any other state, including neither option
            ' checked, gives True.
            Obj_BR_MasterInvoice.isReturn = CBool(IIf(RB_SalesBills.Checked, False, True))
            ' With no customer chosen this is the placeholder row's "-1".
            Obj_BR_MasterInvoice.CustomerID = Cmb_Customers.SelectedValue
            Obj_BR_MasterInvoice.BranchID = AppSession.BranchFilter
            Dt_MasterInvoice = Obj_DA_MasterInvoice.GetInvoiceByInvoiceSearch(Obj_BR_MasterInvoice)
            _returned.Clear()
            AddBranchNumbers(Dt_MasterInvoice, Obj_BR_MasterInvoice)
            ShowResults(Dt_MasterInvoice)

            ' Only in the sales view: the same filters are run again with isReturn True, and any
            ' return row whose InvoiceID matches a shown sales row marks that row red. In the
            ' returns view _returned stays empty after the Clear above.
            If RB_SalesBills.Checked Then
                Dim dtReturns As DataTable
                Obj_BR_MasterInvoice.FromDate = Dtp_StartDate.Value
                Obj_BR_MasterInvoice.ToDate = Dtp_EndDate.Value
                Obj_BR_MasterInvoice.Like1 = Txt_InvoiceNoSearch.Text
                Obj_BR_MasterInvoice.isReturn = True
                Obj_BR_MasterInvoice.CustomerID = Cmb_Customers.SelectedValue
                Obj_BR_MasterInvoice.BranchID = AppSession.BranchFilter
                dtReturns = Obj_DA_MasterInvoice.GetInvoiceByInvoiceSearch(Obj_BR_MasterInvoice)
                For Each row As DataRow In dtReturns.Rows
                    _returned.Add(Convert.ToString(row("InvoiceID")))
                Next
                MarkReturned()
            End If
        Catch ex As System.Exception
            PublicFunctions.Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub

    ''' <summary>
    ''' _loading covers FillCustomers because binding Cmb_Customers raises SelectedValueChanged;
    ''' Search then runs once after the customers are loaded.
    ''' </summary>
    Private Sub Frm_SearchInvoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillColor()
        _loading = True
        Txt_InvoiceNoSearch.Focus()
        Txt_InvoiceNoSearch.Select()
        FillCustomers()
        _loading = False
        Search()
    End Sub

    ''' <summary>
    ''' Inserts a placeholder row with ID "-1" at position 0 so that index 0 means "no customer";
    ''' after the insert the Count check is always true.
    ''' </summary>
    Sub FillCustomers()
        Try
            Dim Obj_DA_Customers As New DA_POS.DA_Customers
            Dt_Customers = Obj_DA_Customers.GetCustomerIsActive
            Dim r As DataRow = Dt_Customers.NewRow()
            If LanguageID = Languages.Arabic Then
                r("CustName") = UiText.T("اختر")
            Else
                r("CustName") = "Select"
            End If
            r("ID") = "-1"
            Dt_Customers.Rows.InsertAt(r, 0)

            If Dt_Customers.Rows.Count > 0 Then
                Cmb_Customers.ValueMember = "ID"
                Cmb_Customers.DisplayMember = "CustName"
                Cmb_Customers.DataSource = Dt_Customers
            End If
        Catch ex As System.Exception
            PublicFunctions.Log_Error(Me.Text, "FillCustomers", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both date pickers share this handler, so a change to either one reruns the search.
    ''' </summary>
    Private Sub Dtp_StartDate_ValueChanged(sender As Object, e As EventArgs) Handles Dtp_StartDate.ValueChanged, Dtp_EndDate.ValueChanged
        RunSearch()
    End Sub

    ''' <summary>
    ''' RowIndex -1 is the header row and is ignored. Each column of the current row is copied into
    ''' its property, with a fallback when the cell is DBNull: -1 for IDs and amounts, Date.Now for
    ''' date and time, False for Recycle, 1 for InvoiceType and "" for the Visa fields. Only when
    ''' every copy succeeds is DialogResult set to OK and the form closed; an exception is logged
    ''' and the form stays open.
    ''' </summary>
    Private Sub gv_data_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gv_data.CellMouseDoubleClick
        Try
            If gv_data.Rows.Count > 0 Then
                If e.RowIndex > -1 Then
                    InvoiceID = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_InvoiceID").Value), -1, gv_data.CurrentRow.Cells("Col_InvoiceID").Value)
                    InvoiceDate = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_InvoiceDate").Value), Date.Now, gv_data.CurrentRow.Cells("Col_InvoiceDate").Value)
                    InvoiceTime = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_InvoiceTime").Value), Date.Now, gv_data.CurrentRow.Cells("Col_InvoiceTime").Value)
                    PrintNo = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_PrintNo").Value), -1, gv_data.CurrentRow.Cells("Col_PrintNo").Value)
                    UserID = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_UserID").Value), -1, gv_data.CurrentRow.Cells("Col_UserID").Value)
                    PointNo = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_PointNo").Value), -1, gv_data.CurrentRow.Cells("Col_PointNo").Value)
                    CompanyID = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_CompanyID").Value), -1, gv_data.CurrentRow.Cells("Col_CompanyID").Value)
                    BranchID = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_BranchID").Value), -1, gv_data.CurrentRow.Cells("Col_BranchID").Value)
                    StoreID = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_StoreID").Value), -1, gv_data.CurrentRow.Cells("Col_StoreID").Value)
                    CustomerID = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_CustomerID").Value), -1, gv_data.CurrentRow.Cells("Col_CustomerID").Value)
                    Year = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_Year").Value), -1, gv_data.CurrentRow.Cells("Col_Year").Value)
                    PayTypeID = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_PayTypeID").Value), -1, gv_data.CurrentRow.Cells("Col_PayTypeID").Value)
                    TotalValue = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_TotalValue").Value), -1, gv_data.CurrentRow.Cells("Col_TotalValue").Value)
                    PayValue = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_PayValue").Value), -1, gv_data.CurrentRow.Cells("Col_PayValue").Value)
                    PointValue = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_PointValue").Value), -1, gv_data.CurrentRow.Cells("Col_PointValue").Value)
                    TotalTax = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_TotalTax").Value), -1, gv_data.CurrentRow.Cells("Col_TotalTax").Value)
                    TotalDiscount = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_TotalDiscount").Value), -1, gv_data.CurrentRow.Cells("Col_TotalDiscount").Value)
                    Recycle = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_Recycle").Value), False, gv_data.CurrentRow.Cells("Col_Recycle").Value)
                    InvoiceType = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_InvoiceType").Value), 1, gv_data.CurrentRow.Cells("Col_InvoiceType").Value)
                    CurrancyID = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_CurrancyID").Value), -1, gv_data.CurrentRow.Cells("Col_CurrancyID").Value)
                    TypeID = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_TypeID").Value), -1, gv_data.CurrentRow.Cells("Col_TypeID").Value)
                    VoID = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_VoID").Value), -1, gv_data.CurrentRow.Cells("Col_VoID").Value)
                    VisaRefNo = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_VisaRefNo").Value), String.Empty, gv_data.CurrentRow.Cells("Col_VisaRefNo").Value)
                    VisaStatus = IIf(IsDBNull(gv_data.CurrentRow.Cells("Col_VisaStatus").Value), String.Empty, gv_data.CurrentRow.Cells("Col_VisaStatus").Value)
                    DialogResult = Windows.Forms.DialogResult.OK
                    Close()
                End If
            End If
        Catch ex As System.Exception
            PublicFunctions.Log_Error(Me.Text, "gv_data_CellMouseDoubleClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Print column and the View column both call PrintInvoiceSearch with that row's ID and
    ''' differ only in the last argument (False and True). The Details column opens
    ''' Frm_InvoiceDetails modally for the current row and disposes it after it closes.
    ''' </summary>
    Private Sub gv_data_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gv_data.CellMouseClick
        If e.RowIndex > -1 Then
            If e.ColumnIndex = Col_Print.Index Then
                PublicCls_Sales.PrintInvoiceSearch(gv_data.Rows(e.RowIndex).Cells("Col_InvoiceID").Value, "-1", False)
            ElseIf e.ColumnIndex = Col_View.Index Then
                PublicCls_Sales.PrintInvoiceSearch(gv_data.Rows(e.RowIndex).Cells("Col_InvoiceID").Value, "-1", True)
            ElseIf e.ColumnIndex = Col_Details.Index Then
                Dim frm_InvoiceDetails As Frm_InvoiceDetails = New Frm_InvoiceDetails()
                frm_InvoiceDetails.IDDetails = gv_data.CurrentRow.Cells("Col_InvoiceID").Value
                frm_InvoiceDetails.ShowDialog()
                frm_InvoiceDetails.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching the invoice type changes both radio buttons, so this handler and RB_SalesBack's
    ''' each call RunSearch.
    ''' </summary>
    Private Sub RB_SalesBills_CheckedChanged(sender As Object, e As EventArgs) Handles RB_SalesBills.CheckedChanged
        RunSearch()
    End Sub

    Private Sub RB_SalesBack_CheckedChanged(sender As Object, e As EventArgs) Handles RB_SalesBack.CheckedChanged
        RunSearch()
    End Sub

    ''' <summary>
    ''' KeyData must equal F2 exactly, so F2 pressed with Shift, Ctrl or Alt does not open the
    ''' details.
    ''' </summary>
    Private Sub gv_data_KeyDown(sender As Object, e As KeyEventArgs) Handles gv_data.KeyDown
        Try
            If gv_data.Rows.Count > 0 Then
                If e.KeyData = Keys.F2 Then
                    Dim frm_InvoiceDetails As Frm_InvoiceDetails = New Frm_InvoiceDetails()
                    frm_InvoiceDetails.IDDetails = gv_data.CurrentRow.Cells("Col_InvoiceID").Value
                    frm_InvoiceDetails.ShowDialog()
                    frm_InvoiceDetails.Dispose()
                End If
            End If
        Catch ex As System.Exception
            PublicFunctions.Log_Error(Me.Text, "gv_Data_CellClick", ex)
        End Try
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Raised when _customerFinder pushes a selection or clears it, and when the customer list is
    ''' bound; the bind happens under _loading.
    ''' </summary>
    Private Sub Cmb_Customers_SelectedValueChanged(sender As Object, e As EventArgs) Handles Cmb_Customers.SelectedValueChanged
        RunSearch()
    End Sub

    ''' <summary>
    ''' Opens the on-screen keypad modally and writes its result into the box; a changed value
    ''' raises TextChanged, which runs the search.
    ''' </summary>
    Private Sub Txt_InvoiceNoSearch_MouseClick(sender As Object, e As MouseEventArgs) Handles Txt_InvoiceNoSearch.MouseClick
        Dim Frm As New Frm_KeyPad
        Frm.ShowDialog()
        Txt_InvoiceNoSearch.Text = Frm.ReturnVlue
        Frm.Dispose()
    End Sub

    ''' <summary>
    ''' This is the header's close button, moved there by BuildHeader.
    ''' </summary>
    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub
End Class
