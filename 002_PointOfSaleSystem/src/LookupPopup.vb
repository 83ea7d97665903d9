' Shows a borderless, non-activating suggestion list under a LookupBox: a grid of matches above a
' one-line status strip. The owning box drives it with ShowLoading while a search runs, ShowRows
' or ShowMessage when it ends, and MoveSelection for arrow keys, and it can read HasRows, Current,
' RowCount and StatusText. Each display path ends in Place, which sizes the window to the rows
' shown, positions it below or above the box inside the screen's working area, and shows it
' without taking focus. A left mouse press on a row raises Picked with the bound DataRow.
' LookupColumns lays out the result columns for each kind, for this list and for LookupDialog.
Imports DA_POS

''' <summary>
''' الاقتراح المباشر تحت الحقل: نافذة منبثقة بلا إطار بشكل الحقل تعرض النتائج
''' المطابقة فور الكتابة. لا تسرق التركيز (تظهر مع التركيز على الحقل)، و
''' الضغط على المفاتيح يظل في الحقل. نقر زر الماوس الأيسر على صف يختاره.
''' </summary>
Partial Friend Class LookupPopup
    Inherits Form

    ''' <summary>
    ''' Default row height and the floor for the header height.
    ''' </summary>
    Private Const RowHeight As Integer = 26
    ''' <summary>
    ''' Row height of the current owner, set by ShowRows and used by Place to compute the window
    ''' height.
    ''' </summary>
    Private _rowHeight As Integer = RowHeight

    ''' <summary>
    ''' The popup neither hides itself nor changes its state when it raises this.
    ''' </summary>
    Public Event Picked(row As DataRow)

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        BackColor = ModernTheme.BorderStrong
        ' The one-pixel padding over the BorderStrong background leaves a thin frame visible
        ' around the docked children.
        Padding = New Padding(1)
        Font = ModernTheme.BodyFont

        _grid.Dock = DockStyle.Fill
        _grid.ReadOnly = True
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.AllowUserToResizeRows = False
        _grid.RowHeadersVisible = False
        _grid.MultiSelect = False
        _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _grid.BackgroundColor = ModernTheme.Surface
        _grid.BorderStyle = BorderStyle.None
        _grid.Font = ModernTheme.BodyFont
        _grid.RowTemplate.Height = RowHeight
        _grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        _grid.ColumnHeadersHeight = RowHeight
        ' Keeps the grid out of the tab order.
        _grid.TabStop = False
        Try
            ModernSkin.SkinGrid(_grid)
        Catch ex As Exception
        End Try

        ' Picks on the left-button press; other buttons and header presses (RowIndex -1) are
        ' ignored.
        AddHandler _grid.CellMouseDown,
            Sub(s, e)
                If e.Button = MouseButtons.Left AndAlso e.RowIndex >= 0 Then
                    Dim rv = TryCast(_grid.Rows(e.RowIndex).DataBoundItem, DataRowView)
                    If rv IsNot Nothing Then RaiseEvent Picked(rv.Row)
                End If
            End Sub
        ' Reads the kind and store flag that ShowRows stores before it assigns the DataSource, so
        ' the layout matches the current results.
        AddHandler _grid.DataBindingComplete,
            Sub(s, e)
                LookupColumns.Apply(
                    _grid, CurrentKind, CurrentStoreAware)
            End Sub
        AddHandler _grid.DataError,
            Sub(s, e)
                e.ThrowException = False
            End Sub

        _status.Dock = DockStyle.Bottom
        _status.Height = 24
        _status.Padding = New Padding(8, 4, 8, 0)
        _status.BackColor = ModernTheme.SurfaceAlt
        _status.ForeColor = ModernTheme.TextSecondary
        _status.Font = ModernTheme.CaptionFont

        Controls.Add(_grid)
        Controls.Add(_status)
    End Sub

    ''' <summary>
    ''' Written by ShowRows just before binding and read only by the DataBindingComplete handler.
    ''' </summary>
    Private Property CurrentKind As DA_Lookup.Kinds
    Private Property CurrentStoreAware As Boolean

    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            ' Lets Show display the form without activating it, so the owner's field keeps focus.
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp = MyBase.CreateParams
            ' Extra extended-window and class style bits are ORed in, so the base form's flags are
            ' kept.
            cp.ExStyle = cp.ExStyle Or &H8000000 Or &H80
            cp.ClassStyle = cp.ClassStyle Or &H20000
            Return cp
        End Get
    End Property

    Public ReadOnly Property HasRows As Boolean
        Get
            ' ShowLoading hides the grid without unbinding it, so checking Visible keeps stale
            ' rows from counting.
            Return _grid.Visible AndAlso _grid.Rows.Count > 0
        End Get
    End Property

    Public ReadOnly Property Current As DataRow
        Get
            ' Nothing when there is no current row or the row is not bound to a DataRowView.
            If _grid.CurrentRow Is Nothing Then Return Nothing
            Dim rv = TryCast(_grid.CurrentRow.DataBoundItem, DataRowView)
            Return If(rv Is Nothing, Nothing, rv.Row)
        End Get
    End Property

    Public ReadOnly Property RowCount As Integer
        Get
            Return If(_grid.Visible, _grid.Rows.Count, 0)
        End Get
    End Property

    Public ReadOnly Property StatusText As String
        Get
            Return _status.Text
        End Get
    End Property

    ''' <summary>
    ''' When the popup is already visible, only the status text changes and earlier results stay on
    ''' screen during the new search; when hidden, it opens as a status-only strip.
    ''' </summary>
    Public Sub ShowLoading(owner As LookupBox)
        _status.Text = UiText.T("جارٍ البحث…")
        If Not Visible Then
            _grid.Visible = False
            Place(owner, 0)
        End If
    End Sub

    ''' <summary>
    ''' Unbinds and hides the grid, then shrinks the window to the status strip whether or not it
    ''' was showing.
    ''' </summary>
    Public Sub ShowMessage(owner As LookupBox, text As String)
        _status.Text = text
        _grid.DataSource = Nothing
        _grid.Visible = False
        Place(owner, 0)
    End Sub

    Public Sub ShowRows(owner As LookupBox, table As DataTable,
                        kind As DA_Lookup.Kinds, storeAware As Boolean)
        ' An empty table becomes a message, so the code below can always read Rows(0).
        If table.Rows.Count = 0 Then
            ShowMessage(owner, UiText.T("لا توجد نتائج"))
            Return
        End If
        CurrentKind = kind
        CurrentStoreAware = storeAware
        ' Direction is copied from the owner on each show, so an RTL field gets an RTL list.
        RightToLeft = owner.RightToLeft
        _grid.RightToLeft = owner.RightToLeft
        _grid.Visible = True
        _rowHeight = owner.PopupRowHeight
        _grid.RowTemplate.Height = _rowHeight
        ' A non-positive PopupFontSize keeps the fonts already set; headers are one point smaller
        ' and bold.
        If owner.PopupFontSize > 0 Then
            _grid.DefaultCellStyle.Font =
                ModernTheme.GetFont(owner.PopupFontSize, FontStyle.Regular)
            _grid.ColumnHeadersDefaultCellStyle.Font =
                ModernTheme.GetFont(owner.PopupFontSize - 1, FontStyle.Bold)
        End If
        ' Header height follows row height but never drops below RowHeight: rows of 34 give
        ' max(26, 30) = 30, and rows of 26 give 26.
        _grid.ColumnHeadersHeight = Math.Max(RowHeight, _rowHeight - 4)
        _grid.DataSource = table

        ' TotalRows holds the full match count while the table holds only the fetched rows. With 8
        ' rows of 120, the status names both counts and points to F4; otherwise it shows just the
        ' total.
        Dim total = Convert.ToInt32(table.Rows(0)("TotalRows"))
        _status.Text = If(total > table.Rows.Count,
            UiText.T("أوّل ") & table.Rows.Count & UiText.T(" من ") & total.ToString("#,0") & UiText.T("، وللكل: F4"),
            total.ToString("#,0") & UiText.T(" نتيجة"))
        ' The window is tall enough for at most PopupRows rows; any others scroll inside the grid.
        Place(owner, Math.Min(table.Rows.Count, owner.PopupRows))
        _grid.ClearSelection()
        ' A hidden column cannot be the current cell, and LookupColumns hides unmapped columns, so
        ' the first visible cell of row 0 is used.
        _grid.CurrentCell = _grid.Rows(0).Cells _
            .Cast(Of DataGridViewCell)().FirstOrDefault(Function(c) c.Visible)
        _grid.Rows(0).Selected = True
    End Sub

    ''' <summary>
    ''' Moves from the current row, or from row 0 when there is none, and clamps to the ends without
    ''' wrapping: with 5 rows, current row 4 and delta +1 stays on row 4.
    ''' </summary>
    Public Sub MoveSelection(delta As Integer)
        If Not HasRows Then Return
        Dim r = If(_grid.CurrentRow Is Nothing, 0, _grid.CurrentRow.Index) + delta
        r = Math.Max(0, Math.Min(_grid.Rows.Count - 1, r))
        Dim col = _grid.Rows(r).Cells _
            .Cast(Of DataGridViewCell)().FirstOrDefault(Function(c) c.Visible)
        If col IsNot Nothing Then _grid.CurrentCell = col
        _grid.Rows(r).Selected = True
    End Sub

    ''' <summary>
    ''' تحديد الموضع تحت الحقل بعرض الحقل/الصفّ الحقيقي (قابل للضبط من
    ''' الحقل نفسه) مع التصرّف عند ضيق المساحة: ينقلب فوقه، ولا يخرج عن
    ''' حدود الشاشة أبدًا. يدعم حقولاً RTL.
    ''' </summary>
    Private Sub Place(owner As LookupBox, rows As Integer)
        Dim r = owner.RectangleToScreen(owner.ClientRectangle)
        ' Width is the field's width or PopupWidth, whichever is larger.
        Dim w = Math.Max(r.Width, owner.PopupWidth)
        ' Two pixels for the padding frame plus the status strip, plus the header, the rows and 2
        ' more when rows are shown. Example: 5 rows of 26, a 26 header and a 24 status give
        ' 2+24+26+130+2 = 184.
        Dim h = 2 + _status.Height +
            If(rows > 0, _grid.ColumnHeadersHeight + rows * _rowHeight + 2, 0)

        Dim wa = Screen.FromControl(owner).WorkingArea
        ' An RTL field aligns the popup's right edge with its own, so a wider popup extends to the
        ' left.
        Dim x = If(owner.RightToLeft = RightToLeft.Yes, r.Right - w, r.Left)
        ' Clamped horizontally so the whole width stays inside the working area.
        x = Math.Max(wa.Left, Math.Min(x, wa.Right - w))
        Dim y = r.Bottom + 1
        ' A popup that would pass the bottom of the working area flips to sit above the field, but
        ' never above its top.
        If y + h > wa.Bottom Then y = Math.Max(wa.Top, r.Top - h - 1)
        Bounds = New Rectangle(x, y, w, h)
        If Not Visible Then
            ' Focus is sampled before Show because showing can move it.
            Dim owner_form = owner.FindForm(), hadFocus As Boolean = owner.ContainsFocus
            If owner_form IsNot Nothing Then
                Show(owner_form) ' لا يسرق التركيز (ShowWithoutActivation)
            Else
                Show()
            End If
            ' Mono focuses a form's first control on Show despite ShowWithoutActivation; the field takes it back.
            If hadFocus Then owner.Input.Focus()
        End If
    End Sub
End Class

''' <summary>
''' يخصّص شبكة النتائج لكل نوع: يخفي ويعرّب العناوين ويضبط العرض ويحدّد
''' أعمدة العدد/العملة.
''' </summary>
Friend NotInheritable Class LookupColumns
    ''' <summary>
    ''' Private constructor; the class has only shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Any kind other than Customer, Supplier or Account is titled as items.
    ''' </summary>
    Public Shared Function Title(kind As DA_Lookup.Kinds) As String
        Select Case kind
            Case DA_Lookup.Kinds.Customer : Return UiText.T("العملاء")
            Case DA_Lookup.Kinds.Supplier : Return UiText.T("الموردون")
            Case DA_Lookup.Kinds.Account : Return UiText.T("الحسابات")
            Case Else : Return UiText.T("المواد")
        End Select
    End Function

    ' اسم العمود → (عنوان عربي، عرض ثابت أو 0 للملء)
    Private Shared Function Map(
        kind As DA_Lookup.Kinds,
        storeAware As Boolean) As List(Of Tuple(Of String, String, Integer))

        ' List order becomes display order in Apply.
        Dim m As New List(Of Tuple(Of String, String, Integer))
        Select Case kind
            Case DA_Lookup.Kinds.Customer
                m.Add(Tuple.Create("Code", UiText.T("الرقم"), 60))
                m.Add(Tuple.Create("Name", UiText.T("العميل"), 0))
                m.Add(Tuple.Create("Info", UiText.T("الهاتف"), 170))
                m.Add(Tuple.Create("Qty", UiText.T("الرصيد"), 110))
            Case DA_Lookup.Kinds.Supplier
                m.Add(Tuple.Create("Code", UiText.T("الرقم"), 60))
                m.Add(Tuple.Create("Name", UiText.T("المورد"), 0))
                m.Add(Tuple.Create("Name2", UiText.T("المسؤول"), 130))
                m.Add(Tuple.Create("Info", UiText.T("الهاتف"), 130))
            Case DA_Lookup.Kinds.Account
                m.Add(Tuple.Create("Code", UiText.T("الرمز"), 110))
                m.Add(Tuple.Create("Name", UiText.T("الحساب"), 0))
                m.Add(Tuple.Create("Info", UiText.T("النوع"), 100))
            Case Else
                m.Add(Tuple.Create("Code", UiText.T("الباركود"), 120))
                m.Add(Tuple.Create("Name", UiText.T("المادة"), 0))
                m.Add(Tuple.Create("Info", UiText.T("المجموعة"), 110))
                ' Store-aware item searches head the quantity column as available stock.
                m.Add(Tuple.Create("Qty", If(storeAware, UiText.T("المتاح"), UiText.T("الكمية")), 70))
                m.Add(Tuple.Create("Price", UiText.T("السعر"), 80))
        End Select
        Return m
    End Function

    ''' <summary>
    ''' Walks every bound column. Columns whose DataPropertyName is not in the map are hidden;
    ''' mapped ones get a heading, position, width mode and, for Decimal data, a number format. Both
    ''' grids call it from DataBindingComplete, so it runs after every rebind.
    ''' </summary>
    Public Shared Sub Apply(
        grid As DataGridView,
        kind As DA_Lookup.Kinds,
        storeAware As Boolean)

        Dim columnMap = Map(kind, storeAware)
        For Each col As DataGridViewColumn In grid.Columns
            Dim m = columnMap.FirstOrDefault(Function(t) t.Item1 = col.DataPropertyName)
            col.Visible = m IsNot Nothing
            If m Is Nothing Then Continue For
            col.HeaderText = m.Item2
            ' Capped at the last valid index in case the map lists more entries than the grid has
            ' columns.
            col.DisplayIndex = Math.Min(columnMap.IndexOf(m), grid.Columns.Count - 1)
            col.SortMode = DataGridViewColumnSortMode.NotSortable
            If m.Item3 = 0 Then
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Else
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                col.Width = m.Item3
            End If
            ' Only Decimal columns are formatted and right-aligned. Price shows two fixed decimals
            ' (1234.5 as 1,234.50); other columns show up to three (2.5 stays 2.5 and 1234 becomes
            ' 1,234).
            If col.ValueType Is GetType(Decimal) Then
                col.DefaultCellStyle.Format =
                    If(m.Item1 = "Price", "#,0.00", "#,0.###")
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        Next
    End Sub
End Class
