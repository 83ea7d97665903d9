' Shows a modal search window over DA_Lookup results of one kind, fifty rows per page, and hands
' back the chosen row through SelectedRow with DialogResult OK. The constructor builds a search
' bar, a grid and a paging bar. It wires typing (debounced by _timer), the Find button, the
' inactive checkbox, the page buttons and PageUp/PageDown into Reload, which re-queries and
' rebuilds the pager text and button states. Pick is the only place that sets SelectedRow, and it
' is reached by double-click, the Choose button or Enter on the grid. The first query runs when
' the form is Shown, not in the constructor.
Imports System.Threading
Imports DA_POS

''' <summary>
''' الـLookup الموسّع: بحث + فلتر + شبكة كاملة بعدة أعمدة + صفحات.
''' يعود بالصف المختار في <see cref="SelectedRow"/> ورقم الصفحة في
''' <see cref="PageIndex"/>.
''' </summary>
Partial Public Class LookupDialog
    Inherits Form

    ''' <summary>
    ''' Rows per page. Reload uses it as the fetch size and page * PageSize as the offset, so
    ''' zero-based page 2 skips 100 rows.
    ''' </summary>
    Private Const PageSize As Integer = 50

    Private ReadOnly _kind As DA_Lookup.Kinds
    ''' <summary>
    ''' Never Nothing after the constructor. Reload copies these options into a fresh Options on
    ''' each search rather than changing this instance, and overrides only IncludeInactive from the
    ''' checkbox.
    ''' </summary>
    Private ReadOnly _opts As DA_Lookup.Options

    ''' <summary>
    ''' Zero-based, and updated only after a search succeeds.
    ''' </summary>
    Private _page As Integer = 0
    Private _total As Integer = 0

    ''' <summary>
    ''' Set only by Pick, so it stays Nothing when the dialog is closed through Cancel or Escape.
    ''' </summary>
    Public Property SelectedRow As DataRow

    Public Sub New(kind As DA_Lookup.Kinds,
                   initialText As String,
                   opts As DA_Lookup.Options)
        _kind = kind
        ' A Nothing argument is replaced by default options so later reads of _opts members need
        ' no null checks.
        _opts = If(opts, New DA_Lookup.Options())

        Text = "بحث — " & LookupColumns.Title(kind)
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(920, 580)
        MinimumSize = New Size(640, 420)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        KeyPreview = True
        ShowInTaskbar = False
        MinimizeBox = False
        ' Any language other than English lays the dialog out right-to-left.
        Dim ar = PublicVariables.LanguageID <> Languages.English
        RightToLeft = If(ar, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = ar

        ' شريط البحث والفلتر
        _q.Width = 380
        _q.Font = ModernTheme.BodyFont
        _q.Text = If(initialText, "")
        _inactive.Text = UiText.T("يشمل غير النشط")
        _inactive.AutoSize = True
        _inactive.Checked = _opts.IncludeInactive
        _inactive.Margin = New Padding(12, 7, 0, 0)
        ' The checkbox is hidden for suppliers, but its Checked value is still copied into every
        ' query.
        _inactive.Visible = (kind <> DA_Lookup.Kinds.Supplier)

        Dim find = New Button() With {.Text = UiText.T("بحث"),
            .Size = New Size(80, 28), .FlatStyle = FlatStyle.Flat,
            .Margin = New Padding(6, 2, 0, 0)}
        AddHandler find.Click, Sub() Reload(0)
        ' Each keystroke restarts the timer, so a search runs once typing pauses for the timer's
        ' interval, not on every character.
        AddHandler _q.TextChanged,
            Sub()
                _timer.Stop()
                _timer.Start()
            End Sub
        AddHandler _timer.Tick,
            Sub()
                ' Stopping first makes each tick fire once per pause; Reload also stops the timer,
                ' so a search started by Enter or the button drops a pending tick.
                _timer.Stop()
                Reload(0)
            End Sub
        ' Filter and text changes go back to page 0 because the old page may lie past the end of
        ' the new result.
        AddHandler _inactive.CheckedChanged, Sub() Reload(0)

        Dim bar As New FlowLayoutPanel() With {.Dock = DockStyle.Top,
            .Height = 44, .Padding = New Padding(10, 8, 10, 0),
            .BackColor = ModernTheme.Surface, .WrapContents = False}
        bar.Controls.AddRange(New Control() {
            New Label() With {.Text = UiText.T("بحث:"), .AutoSize = True, .Margin = New Padding(0, 7, 4, 0)},
            _q, find, _inactive})

        ' الشبكة
        _grid.Dock = DockStyle.Fill
        _grid.ReadOnly = True
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.RowHeadersVisible = False
        _grid.MultiSelect = False
        _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _grid.BackgroundColor = ModernTheme.Surface
        _grid.BorderStyle = BorderStyle.None
        _grid.Font = ModernTheme.BodyFont
        Try
            ModernSkin.SkinGrid(_grid)
        Catch ex As Exception
            ' صامتة: الشبكة تتماشى مع الشكل العام.
        End Try
        ' Columns are regenerated on each bind, so their layout is reapplied after every binding;
        ' store awareness changes the quantity heading.
        AddHandler _grid.DataBindingComplete,
            Sub(s, e) LookupColumns.Apply(_grid, _kind, _opts.StoreID.HasValue)
        AddHandler _grid.CellDoubleClick,
            Sub(s, e)
                ' Header clicks have RowIndex -1 and are ignored.
                If e.RowIndex >= 0 Then Pick()
            End Sub
        ' Cell formatting errors are suppressed instead of being thrown.
        AddHandler _grid.DataError, Sub(s, e) e.ThrowException = False

        ' شريط الصفحات
        Dim nav As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom,
            .Height = 50, .Padding = New Padding(10, 10, 10, 0),
            .BackColor = ModernTheme.Surface, .WrapContents = False}
        _prev.Text = UiText.T("السابق") : _prev.Size = New Size(80, 30) : _prev.FlatStyle = FlatStyle.Flat
        _next.Text = UiText.T("التالي") : _next.Size = New Size(80, 30) : _next.FlatStyle = FlatStyle.Flat
        ' A negative page is clamped to 0 by Reload, and Reload disables Next on the last page.
        AddHandler _prev.Click, Sub() Reload(_page - 1)
        AddHandler _next.Click, Sub() Reload(_page + 1)
        _pager.AutoSize = True : _pager.Margin = New Padding(10, 7, 20, 0)
        _pager.ForeColor = ModernTheme.TextSecondary

        Dim pickBtn = New Button() With {.Text = UiText.T("اختيار"),
            .Size = New Size(100, 30), .FlatStyle = FlatStyle.Flat,
            .BackColor = ModernTheme.Accent, .ForeColor = Color.White}
        pickBtn.FlatAppearance.BorderSize = 0
        Dim closeBtn = New Button() With {.Text = UiText.T("إغلاق"),
            .Size = New Size(90, 30), .FlatStyle = FlatStyle.Flat,
            .DialogResult = DialogResult.Cancel}
        AddHandler pickBtn.Click, Sub() Pick()
        nav.Controls.AddRange(New Control() {_prev, _next, _pager, pickBtn, closeBtn})
        CancelButton = closeBtn

        Controls.Add(_grid)
        Controls.Add(nav)
        Controls.Add(bar) ' Top يُضاف بعد Fill ليأخذ المساحة الصحيحة
        ModernRtl.ApplyArabicLogic(Me)

        AddHandler Shown,
            Sub()
                Reload(0)
                _q.Focus()
                ' Puts the caret after any initial text so typing appends to it.
                _q.SelectionStart = _q.TextLength
            End Sub
    End Sub

    Public ReadOnly Property PageIndex As Integer
        Get
            Return _page
        End Get
    End Property

    Public ReadOnly Property TotalRows As Integer
        Get
            Return _total
        End Get
    End Property

    ''' <summary>
    ''' Searches synchronously on the UI thread under a wait cursor. On failure it logs the error
    ''' and shows the message in the pager, leaving _page, _total, the grid and the buttons as the
    ''' previous search left them.
    ''' </summary>
    Public Sub Reload(page As Integer)
        _timer.Stop()
        If page < 0 Then page = 0
        ' نسخة محلية من الخيارات مع حالة فلتر غير النشط الحالية.
        Dim o = New DA_Lookup.Options() With {
            .IncludeInactive = _inactive.Checked,
            .ProductScope = _opts.ProductScope,
            .GroupID = _opts.GroupID,
            .PostableOnly = _opts.PostableOnly,
            .UserID = _opts.UserID,
            .StoreID = _opts.StoreID}
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim t = (New DA_Lookup()).Search(_kind, _q.Text.Trim(),
                PageSize, page * PageSize, o, CancellationToken.None)
            _page = page
            ' The full match count is read from the TotalRows column of the first returned row; an
            ' empty page gives 0.
            _total = If(t.Rows.Count > 0, Convert.ToInt32(t.Rows(0)("TotalRows")), 0)
            _grid.DataSource = t

            ' Example: 120 matches give Ceiling(2.4) = 3 pages. No matches still count as one
            ' page, which keeps Next disabled.
            Dim totalPages = Math.Max(1, CInt(Math.Ceiling(_total / CDbl(PageSize))))
            _pager.Text = If(_total = 0, "لا توجد نتائج",
                "صفحة " & (_page + 1) & " من " & totalPages & "، " & _total.ToString("#,0") & " نتيجة")
            _prev.Enabled = _page > 0
            ' With 3 pages, Next is enabled only on pages 0 and 1.
            _next.Enabled = (_page + 1) < totalPages
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Reload", ex)
            _pager.Text = "تعذّر البحث: " & ex.Message
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub Pick()
        If _grid.CurrentRow Is Nothing Then Return
        ' Only rows bound from a DataTable yield a DataRowView; any other row leaves the dialog
        ' open.
        Dim rv = TryCast(_grid.CurrentRow.DataBoundItem, DataRowView)
        If rv Is Nothing Then Return
        SelectedRow = rv.Row
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Sees keys before the focused control. Enter picks from the grid or searches from the box,
    ''' Down moves from the box to the grid, and PageUp/PageDown page whatever has focus. Other keys
    ''' go to the base class.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                ' Enter on the grid without a current row falls through to the search-box check.
                If _grid.Focused AndAlso _grid.CurrentRow IsNot Nothing Then
                    Pick() : Return True
                End If
                If _q.Focused Then
                    Reload(0)
                    ' After an Enter search, focus moves to the grid so a second Enter picks.
                    If _grid.Rows.Count > 0 Then _grid.Focus()
                    Return True
                End If
            Case Keys.Down
                If _q.Focused AndAlso _grid.Rows.Count > 0 Then
                    _grid.Focus() : Return True
                End If
            Case Keys.PageDown
                If _next.Enabled Then Reload(_page + 1)
                ' The key is consumed even when paging is disabled, so it never reaches the grid.
                Return True
            Case Keys.PageUp
                If _prev.Enabled Then Reload(_page - 1)
                Return True
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
