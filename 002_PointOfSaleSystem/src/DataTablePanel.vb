' Shows a DataTable handed in through Bind inside a read-only DataGridView, with a toolbar, a
' filter chip bar and a pager. Any change to the search box, the active filters or the chips
' returns to page 1 and runs ApplyFilters. ApplyFilters rebuilds a DataView row filter, refreshes
' the chips and calls Render, which copies only the current page of rows into a cloned table bound
' to the grid. Column widths and visibility are written to a per-StorageKey file when they change
' and read back after each render, and the _layoutLoading flag keeps those restores from being
' saved as user changes. CSV export walks the whole filtered view, not just the shown page, over
' the grid's visible columns.
Imports System.Text
Imports System.Globalization
Imports System.IO

'''
''' <summary>
''' لوحة جداول موحّدة لصفحات الإدارة — شريط فلترة بصري، بحث حي، ترقيم صفحات،
''' حفظ ترتيب الأعمدة، وتصدير CSV. تُستهلك بمصدر DataTable ثابت ويُفلتر داخلياً عبر DataView.
''' </summary>
Public Class DataTablePanel
    Inherits Panel

    ''' <summary>
    ''' The grid is bound to a fresh page-sized table on each Render and never to _source itself, so
    ''' grid row indexes count from the start of the current page.
    ''' </summary>
    Private ReadOnly _grid As New DataGridView()
    Private ReadOnly _toolbar As New Panel()
    Private ReadOnly _chips As New FilterChipBar()
    Private ReadOnly _search As New TextBox()
    Private ReadOnly _status As New Label()
    Private ReadOnly _pager As New Panel()

    Private ReadOnly _fields As New List(Of FilterField)()
    ''' <summary>
    ''' Active filter values keyed by column name, ignoring case, to match how ApplyFilters and
    ''' RefreshChips look up each key's FilterField; a key with no matching field stays here but has
    ''' no effect.
    ''' </summary>
    Private ReadOnly _active As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' _source is never altered; _view is rebuilt by every ApplyFilters call and holds the filtered
    ''' rows that Render pages over.
    ''' </summary>
    Private _source As DataTable = Nothing
    Private _view As DataView = Nothing
    ''' <summary>
    ''' One-based page number; Render clamps it into 1..PageCount before use.
    ''' </summary>
    Private _page As Integer = 1
    Private _pageSize As Integer = 100
    Private _storageKey As String = String.Empty
    ''' <summary>
    ''' True while Render rebinds and restores the layout, so the ColumnWidthChanged events this
    ''' causes are not written back by SaveColumnLayout.
    ''' </summary>
    Private _layoutLoading As Boolean = False

    Public Event RowActivated(sender As Object, row As DataRow)
    Public Event RefreshRequested As EventHandler

    Public Sub New()
        Dock = DockStyle.Fill
        BackColor = ModernTheme.Canvas
        BuildUi()
    End Sub

    Public ReadOnly Property Grid As DataGridView
        Get
            Return _grid
        End Get
    End Property

    Public Property StorageKey As String
        Get
            Return _storageKey
        End Get
        Set(value As String)
            ' Null becomes empty, and an empty key turns off both saving and restoring of the
            ' column layout.
            _storageKey = If(value, String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Only replaces the definitions and does not refilter, so call it before Bind or before the
    ''' next filter change.
    ''' </summary>
    Public Sub SetFilterFields(fields As IEnumerable(Of FilterField))
        _fields.Clear()
        If fields IsNot Nothing Then _fields.AddRange(fields)
    End Sub

    ''' <summary>
    ''' Active filters and the search text carry over to the new table; the layout is restored once
    ''' inside Render and again here.
    ''' </summary>
    Public Sub Bind(data As DataTable)
        _source = data
        _page = 1
        ApplyFilters()
        RestoreColumnLayout()
    End Sub

    ''' <summary>
    ''' The returned row belongs to the page table Render filled with ImportRow, so it is a copy and
    ''' not the DataRow object held in the bound source.
    ''' </summary>
    Public Function CurrentRow() As DataRow
        If _grid.CurrentRow Is Nothing OrElse _grid.CurrentRow.Index < 0 Then Return Nothing
        Dim drv = TryCast(_grid.CurrentRow.DataBoundItem, DataRowView)
        Return If(drv Is Nothing, Nothing, drv.Row)
    End Function

    Private Sub BuildUi()
        '''<summary>شريط الأدوات العلوي: بحث + فلاتر + أعمدة + تصدير + تحديث.</summary>
        _toolbar.Dock = DockStyle.Top
        _toolbar.Height = 52
        _toolbar.BackColor = ModernTheme.Surface

        _search.Font = ModernTheme.BodyFont
        _search.BorderStyle = BorderStyle.FixedSingle
        _search.Size = New Size(280, 28)
        _search.Location = New Point(12, 12)
        ' Every keystroke refilters the whole source and jumps back to page 1.
        AddHandler _search.TextChanged, Sub() Rearm()
        ModernSkinCards.MakeSearchBox(_search, UiText.T("بحث…"))

        Dim filterBtn = ToolButton(UiText.T("الفلاتر"), 300)
        AddHandler filterBtn.Click, Sub() OpenFilterPanel()

        Dim columnsBtn = ToolButton(UiText.T("الأعمدة"), 400)
        AddHandler columnsBtn.Click, Sub() OpenColumnMenu(columnsBtn)

        Dim exportBtn = ToolButton(UiText.T("تصدير"), 500)
        AddHandler exportBtn.Click, Sub() ExportCsv()

        Dim refreshBtn = ToolButton(UiText.T("تحديث"), 600)
        AddHandler refreshBtn.Click, Sub() RaiseEvent RefreshRequested(Me, EventArgs.Empty)

        _toolbar.Controls.AddRange(New Control() {_search, filterBtn, columnsBtn, exportBtn, refreshBtn})

        '''<summary>الشبكة: نمط موحّد + قابلة لتغيير عرض الأعمدة.</summary>
        _grid.Dock = DockStyle.Fill
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.ReadOnly = True
        _grid.MultiSelect = False
        _grid.RowHeadersVisible = False
        _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        _grid.AllowUserToResizeColumns = True
        ModernSkin.SkinGrid(_grid)
        _grid.RowTemplate.Height = 36
        ' A double-click on the header row gives RowIndex -1 and raises nothing.
        AddHandler _grid.CellDoubleClick,
            Sub(s, e)
                If e.RowIndex < 0 Then Exit Sub
                Dim row = CurrentRow()
                If row IsNot Nothing Then RaiseEvent RowActivated(Me, row)
            End Sub
        ' Also fires while Render restores widths; _layoutLoading stops those from being saved.
        AddHandler _grid.ColumnWidthChanged, Sub() SaveColumnLayout()

        '''<summary>شريط الترقيم السفلي.</summary>
        _pager.Dock = DockStyle.Bottom
        _pager.Height = 44
        _pager.BackColor = ModernTheme.Surface
        Dim prevBtn = PagerButton(UiText.T("‹ السابق"), 12)
        AddHandler prevBtn.Click, Sub() GoPage(-1)
        Dim nextBtn = PagerButton(UiText.T("التالي ›"), 116)
        AddHandler nextBtn.Click, Sub() GoPage(1)
        _status.AutoSize = False
        _status.Size = New Size(420, 28)
        _status.Location = New Point(232, 8)
        _status.Font = ModernTheme.CaptionFont
        _status.ForeColor = ModernTheme.TextSecondary
        _status.TextAlign = ContentAlignment.MiddleLeft
        _pager.Controls.AddRange(New Control() {prevBtn, nextBtn, _status})

        ' Removing a chip drops only its own key and keeps the other active filters.
        AddHandler _chips.ChipRemoved,
            Sub(s, key)
                _active.Remove(key)
                _page = 1
                ApplyFilters()
            End Sub
        AddHandler _chips.ClearAllRequested, Sub() ClearFilters()

        ' The Fill-docked grid is added first so it is docked last and takes only the space the
        ' later-added bars leave.
        Controls.Add(_grid)
        Controls.Add(_pager)
        Controls.Add(_chips)
        Controls.Add(_toolbar)
    End Sub

    Private Function ToolButton(caption As String, x As Integer) As Button
        Dim btn As New Button()
        btn.Text = caption
        btn.Size = New Size(90, 28)
        btn.Location = New Point(x, 12)
        btn.FlatStyle = FlatStyle.Flat
        btn.BackColor = ModernTheme.Surface
        btn.ForeColor = ModernTheme.TextPrimary
        btn.Font = ModernTheme.CaptionFont
        btn.FlatAppearance.BorderColor = ModernTheme.Border
        btn.Cursor = Cursors.Hand
        Return btn
    End Function

    Private Function PagerButton(caption As String, x As Integer) As Button
        ' Reuses the toolbar styling, then moves the button to the pager's row and widens it.
        Dim b = ToolButton(caption, x)
        b.Location = New Point(x, 8)
        b.Size = New Size(100, 28)
        Return b
    End Function

    '''<summary>يبني فلتر DataView من البحث الحر والفلاتر النشطة.</summary>
    Private Sub ApplyFilters()
        ' With no source bound, the grid is emptied and the status shows the no-results text.
        If _source Is Nothing Then
            _grid.DataSource = Nothing
            UpdateStatus(0)
            Exit Sub
        End If

        Dim clauses As New List(Of String)()
        ' Each active filter becomes one clause, for example a Text field gives [Name] LIKE '%ab%'
        ' and a Number field gives [Price] = 5; all clauses are later joined with AND.
        For Each kv In _active
            ' Keys without a defined field, or naming a column the bound table lacks, are skipped
            ' rather than raising an error.
            Dim field = _fields.FirstOrDefault(Function(f) String.Equals(f.Column, kv.Key, StringComparison.OrdinalIgnoreCase))
            If field Is Nothing Then Continue For
            If Not _source.Columns.Contains(field.Column) Then Continue For
            Select Case field.Kind
                Case FilterField.FieldKind.Text
                    clauses.Add("[" & field.Column & "] LIKE '%" & Escape(Convert.ToString(kv.Value)) & "%'")
                Case FilterField.FieldKind.Number, FilterField.FieldKind.Choice
                    ' Number and Choice values go in unquoted, formatted with the invariant
                    ' culture so a decimal keeps a period separator.
                    clauses.Add("[" & field.Column & "] = " & Convert.ToString(kv.Value, CultureInfo.InvariantCulture))
                Case FilterField.FieldKind.Date
                    ' A Date filter is only a lower bound, written month-first inside # marks as
                    ' DataView date literals expect.
                    Dim d = Convert.ToDateTime(kv.Value)
                    clauses.Add("[" & field.Column & "] >= #" & d.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture) & "#")
            End Select
        Next

        ' The search term is tried against every String column and, through CONVERT, every Integer
        ' or Long column; other types such as decimals or dates are not searched. For the term 12
        ' with Name as String and Qty as Integer this adds ([Name] LIKE '%12%' OR CONVERT([Qty],
        ' 'System.String') LIKE '%12%').
        Dim term = _search.Text.Trim()
        If term.Length > 0 Then
            Dim searchCols As New List(Of String)()
            For Each col As DataColumn In _source.Columns
                If col.DataType Is GetType(String) Then
                    searchCols.Add("[" & col.ColumnName & "] LIKE '%" & Escape(term) & "%'")
                ElseIf col.DataType Is GetType(Integer) OrElse col.DataType Is GetType(Long) Then
                    searchCols.Add("CONVERT([" & col.ColumnName & "], 'System.String') LIKE '%" & Escape(term) & "%'")
                End If
            Next
            If searchCols.Count > 0 Then clauses.Add("(" & String.Join(" OR ", searchCols.ToArray()) & ")")
        End If

        ' If RowFilter rejects the built expression, the error is logged and an unfiltered view is
        ' used, so every row shows while the chips still list the filters.
        Try
            _view = New DataView(_source)
            _view.RowFilter = String.Join(" AND ", clauses.ToArray())
        Catch ex As Exception
            Log_Error("DataTablePanel", "ApplyFilters", ex)
            _view = New DataView(_source)
        End Try

        RefreshChips()
        Render()
    End Sub

    ''' <summary>
    ''' Doubles single quotes for the string literal and wraps [, * and % in brackets so LIKE
    ''' matches them literally; for example 50% becomes 50[%].
    ''' </summary>
    Private Shared Function Escape(value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
    End Function

    Private Sub RefreshChips()
        ' Chip text is the raw value, except that a Choice value shows the caption of the choice
        ' whose key matches as a string, and a Date shows as yyyy/MM/dd.
        Dim items As New List(Of FilterChipItem)()
        For Each kv In _active
            Dim field = _fields.FirstOrDefault(Function(f) String.Equals(f.Column, kv.Key, StringComparison.OrdinalIgnoreCase))
            If field Is Nothing Then Continue For
            Dim valueText = Convert.ToString(kv.Value)
            If field.Kind = FilterField.FieldKind.Choice AndAlso field.Choices IsNot Nothing Then
                For Each choice In field.Choices
                    If Convert.ToString(choice.Key) = valueText Then
                        valueText = choice.Value
                        Exit For
                    End If
                Next
            ElseIf field.Kind = FilterField.FieldKind.Date Then
                valueText = Convert.ToDateTime(kv.Value).ToString("yyyy/MM/dd")
            End If
            items.Add(New FilterChipItem(field.Column, field.Caption, valueText))
        Next
        _chips.SetChips(items)
    End Sub

    Private Sub OpenFilterPanel()
        ' The dialog receives the current fields and values; on OK the active set is replaced
        ' wholesale by its result, and on any other outcome nothing changes.
        If _fields.Count = 0 Then
            Toast.Info(FindForm(), UiText.T("لا توجد فلاتر معرّفة لهذه الشاشة."))
            Exit Sub
        End If
        Using dlg As New Frm_FilterPanel(_fields, _active)
            If dlg.ShowDialog(Me.FindForm()) = DialogResult.OK Then
                _active.Clear()
                For Each kv In dlg.Result
                    _active(kv.Key) = kv.Value
                Next
                _page = 1
                ApplyFilters()
            End If
        End Using
    End Sub

    Private Function PageCount() As Integer
        ' Never returns less than 1, so an empty view still reports page 1 of 1; 250 rows at 100
        ' per page give 3.
        If _view Is Nothing OrElse _view.Count = 0 Then Return 1
        Return CInt(Math.Ceiling(_view.Count / CDbl(_pageSize)))
    End Function

    Private Sub GoPage(delta As Integer)
        ' Moves at most one page whatever the size of delta, and does nothing at either end.
        If delta < 0 AndAlso _page > 1 Then
            _page -= 1
            Render()
        ElseIf delta > 0 AndAlso _page < PageCount() Then
            _page += 1
            Render()
        End If
    End Sub

    Private Sub Render()
        If _view Is Nothing Then
            _grid.DataSource = Nothing
            UpdateStatus(0)
            Exit Sub
        End If
        ' Pulls the page back after a filter shrinks the view; page 3 over a view now holding 120
        ' rows becomes page 2.
        If _page > PageCount() Then _page = PageCount()
        If _page < 1 Then _page = 1

        ' On page 2 at 100 per page this imports view rows 100 to 199; the last page of 250 rows
        ' imports 200 to 249. Clone keeps the schema, so column names stay the same from page to
        ' page.
        Dim startIndex = (_page - 1) * _pageSize
        Dim page As DataTable = _view.Table.Clone()
        For i = startIndex To Math.Min(startIndex + _pageSize - 1, _view.Count - 1)
            page.ImportRow(_view(i).Row)
        Next
        ' A new data source can reset column widths, so the saved layout is reapplied on every
        ' render while the flag blocks saves.
        _layoutLoading = True
        Try
            _grid.DataSource = page
            UpdateStatus(_view.Count)
            RestoreColumnLayout()
        Finally
            _layoutLoading = False
        End Try
    End Sub

    Private Sub UpdateStatus(total As Integer)
        ' A zero total shows the no-results text and skips the range arithmetic.
        If total = 0 Then
            _status.Text = UiText.T("لا توجد نتائج")
            Exit Sub
        End If
        ' Page 3 at 100 per page with 250 rows shows 201–250 of 250 and page 3 of 3.
        Dim fromIdx = (_page - 1) * _pageSize + 1
        Dim toIdx = Math.Min(_page * _pageSize, total)
        _status.Text = UiText.T("عرض ") & fromIdx.ToString() & "–" & toIdx.ToString() &
                       UiText.T(" من ") & total.ToString() &
                       UiText.T("   •   صفحة ") & _page.ToString() & UiText.T(" من ") & PageCount().ToString()
    End Sub

    Private Sub OpenColumnMenu(anchorControl As Control)
        Dim menu As New ContextMenuStrip()
        ' Disposal is posted with BeginInvoke so the menu is freed only after its Closed handling
        ' finishes.
        AddHandler menu.Closed, Sub() BeginInvoke(New MethodInvoker(AddressOf menu.Dispose))
        ' The menu reads right to left only when the global language is Arabic.
        menu.RightToLeft = If(PublicVariables.LanguageID = Languages.Arabic, Windows.Forms.RightToLeft.Yes, Windows.Forms.RightToLeft.No)
        For Each col As DataGridViewColumn In _grid.Columns
            Dim item As New ToolStripMenuItem(col.HeaderText)
            item.Checked = col.Visible
            item.CheckOnClick = True
            AddHandler item.CheckedChanged,
                Sub()
                    ' At least one column stays visible: unchecking the last visible one re-checks
                    ' it, and that second CheckedChanged simply keeps the column visible and
                    ' saves.
                    Dim visibleCount = _grid.Columns.Cast(Of DataGridViewColumn)().Count(Function(c) c.Visible)
                    If Not item.Checked AndAlso visibleCount <= 1 Then
                        item.Checked = True
                        Exit Sub
                    End If
                    col.Visible = item.Checked
                    SaveColumnLayout()
                End Sub
            menu.Items.Add(item)
        Next
        menu.Show(anchorControl, New Point(0, anchorControl.Height))
    End Sub

    Private Sub SaveColumnLayout()
        ' Saving needs a storage key and is skipped during Render's restore.
        If _storageKey.Length = 0 Then Exit Sub
        If _layoutLoading Then Exit Sub
        Try
            Dim sb As New StringBuilder()
            For Each col As DataGridViewColumn In _grid.Columns
                ' Each column is written as name=width:visible followed by a semicolon, for
                ' example Name=150:1;Price=80:0;.
                sb.Append(col.Name).Append("=").Append(col.Width).Append(":").Append(If(col.Visible, "1", "0")).Append(";")
            Next
            ' Any IO failure is swallowed, so the next restore falls back to the last file written
            ' or to the defaults.
            Directory.CreateDirectory(LayoutFolder())
            File.WriteAllText(LayoutPath(), sb.ToString(), Encoding.UTF8)
        Catch ex As Exception
            '''<summary>فشل الحفظ غير حرج — يُتجاهل بهدوء.</summary>
        End Try
    End Sub

    Private Sub RestoreColumnLayout()
        If _storageKey.Length = 0 Then Exit Sub
        Try
            If Not File.Exists(LayoutPath()) Then Exit Sub
            Dim content = File.ReadAllText(LayoutPath(), Encoding.UTF8)
            ' Entries that are blank, lack exactly one equals sign or name a column the grid does
            ' not have are skipped one by one, so a partly damaged file still applies its good
            ' entries.
            For Each part In content.Split(";"c)
                If part.Trim().Length = 0 Then Continue For
                Dim nv = part.Split("="c)
                If nv.Length <> 2 Then Continue For
                If Not _grid.Columns.Contains(nv(0)) Then Continue For
                Dim wv = nv(1).Split(":"c)
                Dim parsedWidth As Integer
                ' Widths of 20 or less are ignored; visibility is applied only when the entry
                ' carries a value after the colon, and anything other than 1 hides the column.
                If Integer.TryParse(wv(0), parsedWidth) AndAlso parsedWidth > 20 Then _grid.Columns(nv(0)).Width = parsedWidth
                If wv.Length > 1 Then _grid.Columns(nv(0)).Visible = (wv(1) = "1")
            Next
        Catch ex As Exception
            '''<summary>تخطيط تالف — نعود للافتراض.</summary>
        End Try
    End Sub

    Private Function LayoutFolder() As String
        ' One layout file per StorageKey sits in a layouts folder beneath the user's local
        ' application data directory.
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ZenviVo", "layouts")
    End Function

    Private Function LayoutPath() As String
        Return Path.Combine(LayoutFolder(), _storageKey & ".layout")
    End Function

    Private Sub ExportCsv()
        '''<summary>تصدير الصفوف المرئية (بعد الفلترة) إلى CSV UTF-8 مع BOM ليفهمه Excel عربياً.</summary>
        If _view Is Nothing OrElse _view.Count = 0 Then
            Toast.Warn(FindForm(), UiText.T("لا توجد بيانات للتصدير."))
            Exit Sub
        End If
        Using dlg As New SaveFileDialog()
            dlg.Filter = "ملف CSV|*.csv"
            ' The suggested file name carries the current local time down to the minute.
            dlg.FileName = "export_" & DateTime.Now.ToString("yyyyMMdd_HHmm") & ".csv"
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            Try
                Dim sb As New StringBuilder()
                Dim visibleCols As New List(Of DataGridViewColumn)()
                ' Header and cell order follow the grid's column collection, and hidden columns
                ' are left out.
                For Each col As DataGridViewColumn In _grid.Columns
                    If col.Visible Then visibleCols.Add(col)
                Next
                sb.AppendLine(String.Join(",", visibleCols.Select(Function(c) Quote(c.HeaderText)).ToArray()))
                ' Every row of the filtered view is exported, across all pages, read through each
                ' column's DataPropertyName; a column with no matching table column gives an empty
                ' cell.
                For rowIndex As Integer = 0 To _view.Count - 1
                    Dim values As New List(Of String)()
                    For Each col In visibleCols
                        Dim prop = col.DataPropertyName
                        If prop.Length = 0 OrElse Not _view.Table.Columns.Contains(prop) Then
                            values.Add("")
                        Else
                            values.Add(Quote(Convert.ToString(_view(rowIndex).Row(prop))))
                        End If
                    Next
                    sb.AppendLine(String.Join(",", values.ToArray()))
                Next
                ' UTF8Encoding(True) writes a byte order mark at the start of the file.
                IO.File.WriteAllText(dlg.FileName, sb.ToString(), New UTF8Encoding(True))
                Toast.Success(FindForm(), UiText.T("تم التصدير: ") & IO.Path.GetFileName(dlg.FileName))
            Catch ex As Exception
                ' Any failure in building or writing the file is logged and shown to the user
                ' instead of being thrown.
                Log_Error("DataTablePanel", "ExportCsv", ex)
                Toast.Error(FindForm(), UiText.T("تعذّر التصدير: ") & ex.Message)
            End Try
        End Using
    End Sub

    Private Shared Function Quote(value As String) As String
        ' Every field is quoted and inner quotes are doubled, so He said "hi" becomes "He said
        ' ""hi"""; null gives an empty quoted field.
        If value Is Nothing Then Return """"""
        Return """" & value.Replace("""", """""") & """"
    End Function

    Private Sub Rearm()
        ' Runs on each search text change, restarting from page 1 before refiltering.
        _page = 1
        ApplyFilters()
    End Sub

    Private Sub ClearFilters()
        ' Clears only the active filters; the search box text stays and still filters.
        _active.Clear()
        _page = 1
        ApplyFilters()
    End Sub

End Class
