' A multi-select dialog lets the user tick several rows from a searchable grid, and a helper class
' attaches that dialog to a report filter combo box. The picker keeps its choices in a
' code-to-name dictionary that outlives each grid reload, so ticks survive new searches. Its rows
' come either from the item lookup search or, through the second constructor, from a ready
' DataTable filtered locally. MultiFilter seeds the picker from the combo's current state and,
' after OK, stores two or more ids itself. A single pick goes back into the combo instead, and the
' event handlers use a suppress flag so these programmatic combo changes do not wipe the stored
' ids.
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' نافذة اختيار متعدد للأصناف/المخازن/… — مربعات اختيار وبحث مباشر.
''' يرجع القيم المختارة فقط.
''' </summary>
Public NotInheritable Class MultiItemPicker
    Inherits Form

    Private ReadOnly _search As New TextBox()
    Private ReadOnly _grid As New DataGridView()
    Private ReadOnly _count As New Label()
    ''' <summary>
    ''' Holds every picked code with its display name, including rows not in the current grid. Keys
    ''' ignore case, so codes differing only by case count as one pick.
    ''' </summary>
    Private ReadOnly _picked As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Debounce for typing: each keystroke restarts the timer, so a reload runs only after 300 ms
    ''' with no input.
    ''' </summary>
    Private ReadOnly _timer As New Timer() With {.Interval = 300}
    ''' <summary>اسم "نوع الأصناف" في النافذة (صنف / مخزن …) — يُضبط عند التحميل من مصدر مباشر</summary>
    Private _noun As String = UiText.T("صنف")

    Public Sub New(Optional initialCodes As IEnumerable(Of String) = Nothing)

        Text = UiText.T("اختيار الأصناف")
        RightToLeft = RightToLeft.Yes
        RightToLeftLayout = True
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(760, 560)
        MinimizeBox = False
        ShowIcon = False
        Font = ModernTheme.BodyFont
        BackColor = ModernTheme.Canvas
        KeyPreview = True

        ' Blank codes are skipped and the rest are trimmed. Until a reload shows their row, a
        ' seeded code's stored name is the code itself.
        If initialCodes IsNot Nothing Then
            For Each code In initialCodes
                If Not String.IsNullOrWhiteSpace(code) Then _picked(code.Trim()) = code.Trim()
            Next
        End If

        ' ── فوق: البحث ───────────────────────────────────────────────
        Dim top As New TableLayoutPanel() With {
            .Dock = DockStyle.Top, .Height = 44, .ColumnCount = 3, .Padding = New Padding(8, 8, 8, 4)}
        top.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        top.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        top.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Dim lblS As New Label() With {
            .Text = UiText.T("بحث:"), .AutoSize = True,
            .Anchor = AnchorStyles.Right, .Margin = New Padding(4, 8, 4, 0)}
        _search.Dock = DockStyle.Fill
        Dim btnS As New Button() With {.Text = UiText.T("بحث"), .AutoSize = True,
                                       .MinimumSize = New Size(80, 28)}
        ModernLayout.Accent(btnS)
        top.Controls.Add(lblS, 0, 0) : top.Controls.Add(_search, 1, 0) : top.Controls.Add(btnS, 2, 0)

        ' ── الشبكة: مربع اختيار + كود + اسم ──────────────────────────
        _grid.Dock = DockStyle.Fill
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.RowHeadersVisible = False
        _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        _grid.BackgroundColor = ModernTheme.Surface
        _grid.BorderStyle = BorderStyle.None
        _grid.Columns.Add(New DataGridViewCheckBoxColumn() With {
                          .Name = "Pick", .HeaderText = "✓", .FillWeight = 12})
        _grid.Columns.Add(New DataGridViewTextBoxColumn() With {
                          .Name = "Code", .HeaderText = UiText.T("الباركود"), .ReadOnly = True,
                          .FillWeight = 30})
        _grid.Columns.Add(New DataGridViewTextBoxColumn() With {
                          .Name = "ItemName", .HeaderText = UiText.T("الصنف"), .ReadOnly = True,
                          .FillWeight = 58})
        ' Failure to skin the grid is ignored, so the plain grid still works.
        Try
            ModernSkin.SkinGrid(_grid)
        Catch
        End Try

        ' ── تحت: عداد + تم/إلغاء ─────────────────────────────────────
        Dim bot As New FlowLayoutPanel() With {
            .Dock = DockStyle.Bottom, .Height = 48, .FlowDirection = FlowDirection.LeftToRight,
            .Padding = New Padding(8, 8, 8, 4)}
        Dim btnOk As New Button() With {.Text = UiText.T("تم"), .AutoSize = True,
                                         .MinimumSize = New Size(100, 32), .DialogResult = DialogResult.OK}
        Dim btnClear As New Button() With {.Text = UiText.T("مسح الاختيار"), .AutoSize = True,
                                           .MinimumSize = New Size(100, 32)}
        Dim btnCancel As New Button() With {.Text = UiText.T("إلغاء"), .AutoSize = True,
                                            .MinimumSize = New Size(100, 32),
                                            .DialogResult = DialogResult.Cancel}
        ModernLayout.Accent(btnOk) : ModernLayout.Secondary(btnClear) : ModernLayout.Secondary(btnCancel)
        _count.AutoSize = True : _count.Margin = New Padding(16, 8, 0, 0)
        bot.Controls.AddRange(New Control() {btnOk, btnClear, btnCancel, _count})

        ' OK and Cancel close the dialog through their DialogResult values, so only the Clear
        ' button needs its own handler.
        AcceptButton = btnOk
        CancelButton = btnCancel

        ' The fill grid is added first so the docked top and bottom panels claim their edges
        ' before it fills the rest.
        Controls.Add(_grid)
        Controls.Add(bot)
        Controls.Add(top)

        AddHandler btnS.Click, Sub() Reload()
        AddHandler _timer.Tick, Sub()
                                    _timer.Stop()
                                    Reload()
                                End Sub
        ' Restarting the timer here is what makes the 300 ms delay count from the last keystroke.
        AddHandler _search.TextChanged, Sub()
                                            _timer.Stop() : _timer.Start()
                                        End Sub
        ' Down في البحث → ينتقل إلى الشبكة
        AddHandler _search.KeyDown, Sub(s, e)
                                        If e.KeyCode = Keys.Down AndAlso _grid.Rows.Count > 0 Then
                                            _grid.Focus()
                                            e.Handled = True
                                        End If
                                    End Sub
        ' نقر مباشر على المربع أو نقرتين على السطر = تبديل الاختيار
        AddHandler _grid.CellContentClick, Sub(s, e)
                                               ' Only clicks on the checkbox column toggle, and
                                               ' header clicks (row index -1) are ignored. The cell
                                               ' value is then set by Toggle itself, with the
                                               ' dictionary as the source of truth.
                                               If e.RowIndex >= 0 AndAlso e.ColumnIndex = 0 Then Toggle(e.RowIndex)
                                           End Sub
        AddHandler _grid.CellDoubleClick, Sub(s, e)
                                              ' Double-clicking the code or name cells toggles
                                              ' too, leaving column 0 to the single-click handler
                                              ' so one action does not toggle twice.
                                              If e.RowIndex >= 0 AndAlso e.ColumnIndex <> 0 Then Toggle(e.RowIndex)
                                          End Sub
        ' مفتاح Space أيضاً
        AddHandler _grid.KeyDown, Sub(s, e)
                                      If e.KeyCode = Keys.Space AndAlso _grid.CurrentRow IsNot Nothing Then
                                          Toggle(_grid.CurrentRow.Index)
                                          e.Handled = True
                                      End If
                                  End Sub
        ' Clears all picks, including those hidden by the current search, not just the visible
        ' rows.
        AddHandler btnClear.Click, Sub()
                                       _picked.Clear()
                                       For Each row As DataGridViewRow In _grid.Rows
                                           row.Cells("Pick").Value = False
                                       Next
                                       ShowCount()
                                   End Sub
        ' The first load waits until the form is shown, so the second constructor can set the list
        ' source before any rows are fetched.
        AddHandler Shown, Sub()
                              Reload()
                              _search.Focus()
                          End Sub
        AddHandler Disposed, Sub() _timer.Dispose()

        ShowCount()
    End Sub

    ''' <summary>ينشئ النافذة من مصدر جاهز (DataTable الأصناف).</summary>
    Public Sub New(title As String, noun As String, source As DataTable,
                   idColumn As String, nameColumn As String,
                   initialIds As IEnumerable(Of String))
        ' The base constructor seeds the picks. The fields set below then switch Reload to local
        ' filtering of the given table.
        Me.New(initialIds)
        Text = title
        _noun = noun
        _list = source
        _idColumn = idColumn
        _nameColumn = nameColumn
        _grid.Columns("Code").HeaderText = UiText.T("الرقم")
        _grid.Columns("Code").FillWeight = 16
        _grid.Columns("ItemName").HeaderText = noun
        ShowCount()
    End Sub

    ''' <summary>الأكواد المختارة — فارغة = كل الأصناف (لا فلتر).</summary>
    Public ReadOnly Property PickedCodes As List(Of String)
        Get
            ' The list is empty when nothing is picked, which callers treat as no filter.
            Return _picked.Keys.ToList()
        End Get
    End Property

    ''' <summary>الأسماء المختارة بنفس ترتيب الأكواد — للعرض.</summary>
    Public ReadOnly Property PickedNames As List(Of String)
        Get
            ' Dictionary keys and values enumerate in matching order, so index i here names index
            ' i of PickedCodes.
            Return _picked.Values.ToList()
        End Get
    End Property

    ' ── تبديل اختيار صف (كود + اسم) ──────────────────────────────────
    Private Sub Toggle(rowIndex As Integer)
        ' The Code cell value is the dictionary key, so a row toggles the same entry however it
        ' was reached.
        Dim row = _grid.Rows(rowIndex)
        Dim key = Convert.ToString(row.Cells("Code").Value)
        If _picked.ContainsKey(key) Then
            _picked.Remove(key)
            row.Cells("Pick").Value = False
        Else
            ' Picking stores the name shown in the row, replacing any placeholder name from
            ' seeding.
            _picked(key) = Convert.ToString(row.Cells("ItemName").Value)
            row.Cells("Pick").Value = True
        End If
        ShowCount()
    End Sub

    ' ── تحميل الصفوف ─────────────────────────────────────────────────
    Private Sub Reload()
        ' When a DataTable was supplied, the lookup search is bypassed entirely.
        If _list IsNot Nothing Then
            ReloadList() : Return
        End If
        Try
            ' Asks the lookup for at most 100 items from offset 0, inactive ones included,
            ' matching the trimmed search text. A failure is logged and leaves the grid as it was.
            Dim t = New DA_POS.DA_Lookup().Search(DA_POS.DA_Lookup.Kinds.Item, _search.Text.Trim(), 100, 0,
                                                  New DA_POS.DA_Lookup.Options() With {.IncludeInactive = True}, Nothing)
            _grid.Rows.Clear()
            For Each r As DataRow In t.Rows
                Dim code = Convert.ToString(r("Code"))
                Dim name = Convert.ToString(r("Name"))
                ' The checkbox is drawn from the dictionary, so picks made under an earlier search
                ' reappear ticked.
                _grid.Rows.Add(_picked.ContainsKey(code), code, name)
                ' Refreshes the stored name of an already-picked code with the name from the
                ' database.
                If _picked.ContainsKey(code) Then _picked(code) = name
            Next
        Catch ex As Exception
            Log_Error(Text, "MultiItemPicker.Reload", ex)
        End Try
    End Sub

    ' ── عرض مباشر لمصدر جاهز (DataTable) ────────────────────────────
    Private _list As DataTable
    Private _idColumn As String
    Private _nameColumn As String
    Private Sub ReloadList()
        Try
            ' An empty keyword shows every usable row of the table.
            Dim kw = _search.Text.Trim()
            _grid.Rows.Clear()
            For Each r As DataRow In _list.Rows
                Dim id = Convert.ToString(r(_idColumn)).Trim()
                ' Rows with an empty id or id -1 are skipped, since neither can be a real pick.
                If id = "" OrElse id = "-1" Then Continue For
                Dim name = Convert.ToString(r(_nameColumn))
                ' A row passes if its name contains the keyword, ignoring case, or its id equals
                ' the keyword exactly. With keyword "12", id 12 passes but id 120 passes only if
                ' its name contains "12".
                If kw.Length > 0 AndAlso
                        name.IndexOf(kw, StringComparison.CurrentCultureIgnoreCase) < 0 AndAlso
                        id <> kw Then Continue For
                _grid.Rows.Add(_picked.ContainsKey(id), id, name)
                If _picked.ContainsKey(id) Then _picked(id) = name
            Next
        Catch ex As Exception
            Log_Error(Text, "MultiItemPicker.ReloadList", ex)
        End Try
    End Sub

    Private Sub ShowCount()
        ' Zero picks are shown as "report for all", matching the rule that an empty selection
        ' means no filter.
        _count.Text = If(_picked.Count = 0,
                         UiText.T("لم يُختر ") & _noun & UiText.T(" — التقرير للكل"),
                         UiText.T("المختار: ") & _picked.Count & " " & _noun)
    End Sub
End Class

''' <summary>
''' حالة عامل تصفية في تقرير: زر (…) قرب الكمبوبوكس لاختيار أكثر من قيمة.
''' تُقرأ النتيجة من <c>Ids</c> أو <c>ListValue</c>.
''' </summary>
Public NotInheritable Class MultiFilter
    Private ReadOnly _combo As ComboBox
    Private ReadOnly _title As String
    Private ReadOnly _noun As String
    ''' <summary>
    ''' Filled only when two or more values are chosen; a single choice lives in the combo itself.
    ''' </summary>
    Private ReadOnly _ids As New List(Of String)()
    Private ReadOnly _tips As New ToolTip()
    ''' <summary>
    ''' Set while Pick changes the combo programmatically, so the SelectedIndexChanged handler keeps
    ''' the ids it is writing.
    ''' </summary>
    Private _suppress As Boolean

    Public Sub New(combo As ComboBox, title As String, noun As String)
        _combo = combo
        _title = title
        _noun = noun
        Button = New Button() With {.Text = "…", .Cursor = Cursors.Hand, .TabStop = False}
        ModernLayout.Secondary(Button)
        _tips.SetToolTip(Button, UiText.T("اختيار أكثر من ") & noun)
        AddHandler Button.Click, Sub() Pick()
        ' Any manual change of the combo drops a multi-selection and restores the button. It does
        ' nothing if there is nothing to drop or the change came from Pick.
        AddHandler combo.SelectedIndexChanged, Sub()
                                                   If _suppress OrElse _ids.Count = 0 Then Return
                                                   _ids.Clear() : ShowState()
                                               End Sub
    End Sub

    ''' <summary>زر (…) — يُوضع قرب الكمبوبوكس لفتح نافذة الاختيار المتعدد.</summary>
    Public ReadOnly Property Button As Button

    ''' <summary>قيمة SP: قائمة واحدة (فارغة أو معرّفات مفصولة بفاصلة) — للفلاتر البسيطة.</summary>
    Public ReadOnly Property ListValue As String
        Get
            ' Picking ids 4, 7 and 9 gives "4,7,9". Fewer than two gives an empty string, leaving
            ' the combo's own value to drive the filter.
            Return If(_ids.Count >= 2, String.Join(",", _ids), String.Empty)
        End Get
    End Property

    ''' <summary>المعرّفات المختارة (عند اختيار اثنين فأكثر).</summary>
    Public ReadOnly Property Ids As IList(Of String)
        Get
            ' A read-only view, so callers cannot change the ids without going through Pick or
            ' Clear.
            Return _ids.AsReadOnly()
        End Get
    End Property

    ''' <summary>أعد الحالة.</summary>
    Public Sub Clear()
        ' Clear does not raise Changed.
        _ids.Clear()
        ShowState()
    End Sub

    ''' <summary>حدث تغيّر النطاق (لتنشيط المعاينة…).</summary>
    Public Event Changed As EventHandler

    Private Sub Pick()
        ' The picker needs a DataTable source and a value column; without either the button does
        ' nothing.
        Dim source = TryCast(_combo.DataSource, DataTable)
        If source Is Nothing OrElse String.IsNullOrEmpty(_combo.ValueMember) Then Return
        ' إن كان هناك اختيار مفرد يُؤخذ مبدئياً
        Dim seed As New List(Of String)(_ids)
        ' With no stored multi-selection, the combo's current value seeds the picker, unless it is
        ' empty or the -1 "all" entry.
        If seed.Count = 0 AndAlso _combo.SelectedValue IsNot Nothing Then
            Dim [single] = Convert.ToString(_combo.SelectedValue)
            If [single] <> "" AndAlso [single] <> "-1" Then seed.Add([single])
        End If
        Using ips As New MultiItemPicker(_title, _noun, source, _combo.ValueMember, _combo.DisplayMember,
                                          seed)
            ' On Cancel the existing state stays as it was and Changed is not raised.
            If ips.ShowDialog(_combo.FindForm()) <> DialogResult.OK Then Return
            Dim sel = ips.PickedCodes
            ' Every combo assignment below would fire SelectedIndexChanged; the flag keeps that
            ' handler from clearing _ids mid-update.
            _suppress = True
            Try
                _ids.Clear()
                If sel.Count = 1 Then
                    _combo.SelectedValue = Typed(source, sel(0))
                ElseIf sel.Count >= 2 Then
                    ' With two or more picks the combo is moved to its "all" entry, so the combo
                    ' value alone does not narrow the filter.
                    _ids.AddRange(sel)
                    SelectAll(source)
                Else
                    ' Zero picks also reset the combo to "all", meaning no filter.
                    SelectAll(source)
                End If
            Finally
                _suppress = False
            End Try
            ShowState(ips.PickedNames)
        End Using
        ' Raised after every OK, even if the selection did not change.
        RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub

    Private Sub SelectAll(source As DataTable)
        Try
            ' Uses a DataTable filter expression to look for a -1 row. If the expression fails for
            ' this column, the catch clears the selection instead.
            If source.Select(_combo.ValueMember & " = -1").Length > 0 Then
                _combo.SelectedValue = Typed(source, "-1")
            Else
                _combo.SelectedIndex = -1
            End If
        Catch
            _combo.SelectedIndex = -1
        End Try
    End Sub

    Private Function Typed(source As DataTable, id As String) As Object
        ' The id is converted to the value column's type because SelectedValue must match that
        ' type. For an Int32 column, "5" becomes the integer 5.
        Dim t = source.Columns(_combo.ValueMember).DataType
        Try
            ' If conversion fails, the raw string is tried instead of throwing.
            Return Convert.ChangeType(id, t, Globalization.CultureInfo.InvariantCulture)
        Catch
            Return id
        End Try
    End Function

    Private Sub ShowState(Optional names As List(Of String) = Nothing)
        ' After picking ids 4, 7 and 9, the button reads "3" and its tooltip lists the three
        ' names, or the ids when no names are passed.
        If _ids.Count >= 2 Then
            Button.Text = _ids.Count.ToString()
            ModernLayout.Accent(Button)
            _tips.SetToolTip(Button, _noun & ": " &
                             If(names Is Nothing, String.Join(UiText.T("، "), _ids), String.Join(UiText.T("، "), names)))
        Else
            Button.Text = "…"
            ModernLayout.Secondary(Button)
            _tips.SetToolTip(Button, UiText.T("اختيار أكثر من ") & _noun)
        End If
    End Sub
End Class
