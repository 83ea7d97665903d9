Imports System.Runtime.CompilerServices

''' <summary>
''' Fits the plain data-entry dialogs to the screen they open on.
'''
''' Apply(form) runs once per form instance and:
'''   1. gives every grid a row height that fits its font and keeps its
'''      columns fitted after each bind and resize,
'''   2. honours a minimum height registered with SetMinHeight, or
'''      resets the form's own scrolling,
'''   3. narrows side-docked panels until the fill body is wide enough
'''      for its content,
'''   4. hands the fill body to WrapOverflow, which moves controls that
'''      run past their container into a scrolling pane.
'''
''' Nothing changes on forms whose controls already fit.
''' </summary>
Public NotInheritable Class ScreenFit

    ' Containers with fewer fixed children than this are leaves and
    ' are not rearranged.
    Private Const MinChildren As Integer = 3

    ' A side panel is never narrowed below this width.
    Private Const ListFloor As Integer = 190

    ' How deep WrapOverflow follows fill-docked children.
    Private Const MaxDepth As Integer = 3

    ' Grids with more visible columns than this are left to scroll.
    Private Const ScrollGutter As Integer = 18

    ' One-shot guard per form instance.
    Private Shared ReadOnly _done As New ConditionalWeakTable(Of Form, Object)()

    ' Forms that keep their own geometry.
    Private Shared ReadOnly Excluded As String() = {
        "Frm_Main", "Frm_Login", "Frm_Products", "Frm_SalesPOS",
        "Frm_Sales", "Frm_TabletSales", "Frm_Purchase"
    }

    ''' <summary>
    ''' Weak keys, so a registered minimum does not keep a closed form alive.
    ''' </summary>
    Private Shared ReadOnly _minHeights As New ConditionalWeakTable(Of Form, Object)()
    ''' <summary>
    ''' Strong references; entries leave only through the grid's Disposed handler.
    ''' </summary>
    Private Shared ReadOnly _shown As New Dictionary(Of DataGridView, IDictionary(Of String, String))

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Keeps one internal list/table above the designer height on short
    ''' monitors. Normal screens see no effect because scrolling only
    ''' becomes possible when the client area is too small.
    ''' </summary>
    Public Shared Sub SetMinHeight(host As ScrollableControl, minHeight As Integer)
        If host Is Nothing Then Return
        Dim apply As EventHandler = Sub()
                                        ' A zero height is skipped so scrolling is not
                                        ' switched on before the host has a real size.
                                        If host.IsDisposed OrElse host.ClientSize.Height <= 0 Then Return
                                        Dim needScroll As Boolean = host.ClientSize.Height < minHeight
                                        Dim minSize = If(needScroll, New Size(0, minHeight), Size.Empty)
                                        ' Assigned only on change, which avoids needless
                                        ' layout passes on every resize.
                                        If host.AutoScroll <> needScroll Then host.AutoScroll = needScroll
                                        If host.AutoScrollMinSize <> minSize Then host.AutoScrollMinSize = minSize
                                    End Sub
        AddHandler host.Resize, apply
        AddHandler host.ParentChanged, apply
        apply(host, EventArgs.Empty)
    End Sub

    Public Shared Sub SetMinHeight(form As Form, minHeight As Integer)
        If form Is Nothing Then Return
        ' ConditionalWeakTable.Add throws on a key already present, so the old entry is
        ' removed first and a second call replaces the minimum.
        Dim known As Object = Nothing
        Dim hooked As Boolean = _minHeights.TryGetValue(form, known)
        _minHeights.Remove(form)
        _minHeights.Add(form, minHeight)
        If Not hooked Then
            AddHandler form.Resize, Sub()
                                        Dim current As Object = Nothing
                                        If _minHeights.TryGetValue(form, current) Then FitMinHeight(form, CInt(current))
                                    End Sub
        End If
        FitMinHeight(form, minHeight)
    End Sub

    Private Shared Sub FitMinHeight(form As Form, minHeight As Integer)
        If form.IsDisposed OrElse form.ClientSize.Height <= 0 Then Return
        Dim needScroll As Boolean = form.ClientSize.Height < minHeight
        Dim minSize = If(needScroll, New Size(0, minHeight), Size.Empty)

        ' Start scrolling only through the one-way false -> true
        ' transition, and only while the display area is still short.
        If needScroll AndAlso form.DisplayRectangle.Height < minHeight Then
            ' The minimum size is set between switching scrolling off and on, so scrolling
            ' comes on with the new range already in place.
            form.AutoScroll = False
            form.AutoScrollMinSize = minSize
            form.AutoScroll = True
            form.PerformLayout()
            Return
        End If

        ' Once the form is tall enough, stop scrolling.
        If Not needScroll Then
            If form.AutoScrollMinSize <> minSize Then form.AutoScrollMinSize = minSize
            If form.AutoScroll Then form.AutoScroll = False
        End If
    End Sub

    Public Shared Sub Apply(form As Form)
        ' Exclusion is matched on the form's type name, not its Name property.
        If form Is Nothing OrElse form.IsDisposed OrElse
           Excluded.Contains(form.GetType().Name) OrElse
           _done.TryGetValue(form, Nothing) Then Return
        ' Marked before the work starts, so a form whose Apply threw is not tried again.
        _done.Add(form, True)
        Try
            FitGrids(form)

            ' Only forms with a visible fill-docked body are arranged.
            Dim fill = form.Controls.Cast(Of Control)().FirstOrDefault(Function(c) c.Dock = DockStyle.Fill AndAlso c.Visible)
            If fill Is Nothing Then Return

            Dim minimum As Integer = 0
            Dim isFixed As Boolean = _minHeights.TryGetValue(form, minimum)
            If isFixed Then
                FitMinHeight(form, minimum)
            Else
                ' Without a registered minimum, scrolling and its offset are cleared so the
                ' fill body is measured at the real client size.
                form.AutoScrollMinSize = Size.Empty
                form.AutoScroll = False
                form.AutoScrollPosition = Point.Empty
            End If

            ShrinkSideList(form, fill)

            ' Lays out first so the fill body's display area reflects the narrowed side panels
            ' before overflow is measured.
            form.PerformLayout()
            WrapOverflow(fill, 0)
        Catch ex As Exception
            ' Errors are logged and not rethrown.
            PublicFunctions.Log_Error(form.Name, "ScreenFit.Apply", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Grows a container so its undocked children are fully visible.
    ''' A container whose height is set by its docking grows its form
    ''' instead, within the monitor's working area.
    ''' </summary>
    Public Shared Sub GrowToContent(container As Control, Optional pad As Integer = 10)
        If container Is Nothing Then Return
        Try
            ' Undocked children only; docked children resolve at layout.
            Dim contentBottom As Integer = 0
            For Each c As Control In container.Controls
                If c.Visible AndAlso c.Dock = DockStyle.None Then
                    contentBottom = Math.Max(contentBottom, c.Bottom)
                End If
            Next
            ' The border and title height is added back, e.g. content bottom 300, pad 10,
            ' chrome 40 gives 350; a 320 high container grows by 30.
            Dim desiredHeight = contentBottom + pad + (container.Height - container.ClientSize.Height)
            Dim grow = desiredHeight - container.Height
            If grow <= 0 Then Return
            ' Fill, Left and Right docked containers take their height from docking, so the
            ' form grows instead.
            If Not (container.Dock <> DockStyle.Fill AndAlso container.Dock <> DockStyle.Left) OrElse container.Dock = DockStyle.Right Then
                Dim floating = container.FindForm()
                If floating IsNot Nothing AndAlso floating.TopLevel Then
                    Dim area = Screen.FromControl(floating).WorkingArea
                    ' Limits are cleared so the new height is not clamped by them.
                    floating.MinimumSize = Size.Empty
                    floating.MaximumSize = Size.Empty
                    ' Capped at the working-area height; the form is then moved up so its
                    ' bottom stays on screen, but never above the area's top.
                    floating.Height = Math.Min(area.Height, floating.Height + grow)
                    If floating.Bottom > area.Bottom Then floating.Top = Math.Max(area.Top, area.Bottom - floating.Height)
                End If
                Return
            End If

            ' Undocked or top/bottom docked content sets its own height;
            ' the form follows when the container runs past its parent.
            container.Height += grow
            Dim parentForm = container.FindForm()
            Dim parent = container.Parent
            If parentForm IsNot Nothing AndAlso parentForm.TopLevel AndAlso parent IsNot Nothing AndAlso
               container.Bottom > parent.ClientSize.Height Then
                Dim area = Screen.FromControl(parentForm).WorkingArea
                ' The form grows by the container's overrun plus pad, again capped at the
                ' working area.
                parentForm.Height = Math.Min(area.Height, parentForm.Height + (container.Bottom - parent.ClientSize.Height) + pad)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(container.Name, "ScreenFit.GrowToContent", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lets a toolbar row wrap its controls on a narrow monitor: every
    ''' control of the host moves, in reading order, into a
    ''' FlowLayoutPanel docked Fill, and the host's height follows the
    ''' wrapped rows. RightToLeft aware. Optional order puts the listed
    ''' controls first, in the given order.
    ''' </summary>
    Public Shared Sub ReflowRow(host As Control, Optional minHeight As Integer = 36, Optional order As Control() = Nothing)
        If host Is Nothing OrElse host.Controls.Count = 0 Then Return
        Try
            ' Under RightToLeft, sorting by the negated right edge puts the rightmost control
            ' first.
            Dim descending As Boolean = (host.RightToLeft = RightToLeft.Yes)
            Dim items = host.Controls.Cast(Of Control)() _
                .Where(Function(c) Not TypeOf c Is FlowLayoutPanel) _
                .OrderBy(Function(c) If(descending, 0 - c.Right, c.Left)) _
                .ThenBy(Function(c) c.Top).ToList()
            If order IsNot Nothing Then
                ' Null entries and controls that are not children of the host are ignored.
                Dim designed = order.Where(Function(c) c IsNot Nothing AndAlso items.Contains(c)).ToList()
                ' Listed controls come first; the rest keep reading order.
                items = designed.Concat(items.Where(Function(c) Not designed.Contains(c))).ToList()
            End If

            Dim flow As New FlowLayoutPanel() With {
                .Dock = DockStyle.Fill, .WrapContents = True,
                .BackColor = Color.Transparent, .FlowDirection = FlowDirection.LeftToRight,
                .RightToLeft = If(descending, RightToLeft.Yes, RightToLeft.No),
                .Padding = New Padding(4, 2, 4, 2), .Margin = Padding.Empty
            }
            ' Layout is suspended so the host does not lay out after every move.
            host.SuspendLayout()
            For Each c As Control In items
                host.Controls.Remove(c)
                ' Docking inside a FlowLayoutPanel would defeat wrapping, so it is cleared.
                c.Dock = DockStyle.None
                c.Anchor = AnchorStyles.Top Or If(descending, AnchorStyles.Right, AnchorStyles.Left)
                c.Margin = New Padding(6, 4, 6, 2)
                flow.Controls.Add(c)
            Next
            host.Controls.Add(flow)
            host.ResumeLayout(True)

            Dim sync As EventHandler = Sub()
                                           ' extra is the host's height outside its display
                                           ' area, such as borders and padding.
                                           Dim extra As Integer = host.Height - host.DisplayRectangle.Height
                                           ' Height 0 leaves the wrap height free; e.g.
                                           ' preferred 70 plus extra 4 plus 2 gives 76, never
                                           ' below minHeight.
                                           Dim target = Math.Max(minHeight, flow.GetPreferredSize(New Size(Math.Max(100, flow.Width), 0)).Height + extra + 2)
                                           ' The inequality check keeps the host's resize from
                                           ' feeding back into another change.
                                           If host.Height <> target Then host.Height = target
                                       End Sub
            AddHandler flow.Resize, sync
            sync(flow, EventArgs.Empty)
        Catch ex As Exception
            PublicFunctions.Log_Error(host.Name, "ScreenFit.ReflowRow", ex)
        End Try
    End Sub

    ' Gives every grid a row height that fits its font and keeps its
    ' columns fitted after each bind and resize.
    Private Shared Sub FitGrids(parent As Control)
        For Each c As Control In parent.Controls
            Dim grid = TryCast(c, DataGridView)
            If grid Is Nothing Then
                If c.HasChildren Then FitGrids(c)
                Continue For
            End If

            ' At least 30 pixels or font height plus 14; a 15 pixel font gives 30, a 20 pixel
            ' font gives 34.
            Dim floor = Math.Max(30, (If(grid.DefaultCellStyle.Font, grid.Font).Height + 14))
            ' The template only affects rows added later, so existing rows are raised below.
            If grid.RowTemplate.Height < floor Then grid.RowTemplate.Height = floor
            grid.AllowUserToResizeColumns = True
            For Each r As DataGridViewRow In grid.Rows
                If r.Height < floor Then r.Height = floor
            Next
            ' A rebind can create new rows, so the floor is applied again after each bind.
            AddHandler grid.DataBindingComplete,
                Sub(s, e)
                    For Each r As DataGridViewRow In grid.Rows
                        If r.Height < floor Then r.Height = floor
                    Next
                    FitColumns(grid)
                End Sub
            ' Re-fit whenever the grid changes size.
            AddHandler grid.SizeChanged, Sub() FitColumns(grid)
            FitColumns(grid)
        Next
    End Sub

    ''' <summary>
    ''' Column profile for a grid: design name -> label, displayed left to
    ''' right in the profile's own order. Columns not listed are hidden.
    ''' Re-applied after every data bind, resize and font change, so a
    ''' rebind can never break the profile.
    ''' </summary>
    Public Shared Sub ShowColumns(grid As DataGridView, columns As IDictionary(Of String, String))
        If grid Is Nothing OrElse columns Is Nothing Then Return
        ' Handlers are hooked only on the first call; later calls just swap the profile.
        If Not _shown.ContainsKey(grid) Then
            AddHandler grid.DataBindingComplete, Sub(s, e) ApplyShownColumns(grid)
            ' _shown holds the grid: forget it when the grid is disposed
            AddHandler grid.Disposed, Sub(s, e) _shown.Remove(grid)
            AddHandler grid.SizeChanged, Sub(s, e) ApplyShownColumns(grid)
            AddHandler grid.ColumnHeadersDefaultCellStyleChanged, Sub(s, e) ApplyShownColumns(grid)
            AddHandler grid.FontChanged, Sub(s, e) ApplyShownColumns(grid)
        End If
        _shown(grid) = columns
        ApplyShownColumns(grid)
    End Sub

    Private Shared Sub ApplyShownColumns(grid As DataGridView)
        Dim columns As IDictionary(Of String, String) = Nothing
        If grid.IsDisposed OrElse Not _shown.TryGetValue(grid, columns) Then Return
        Try
            ' Grid-wide autosizing is turned off so the widths set below hold.
            grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            grid.ScrollBars = ScrollBars.Both
            For Each c As DataGridViewColumn In grid.Columns
                c.Visible = columns.ContainsKey(c.Name)
            Next

            Dim display As Integer = 0
            Dim main As DataGridViewColumn = Nothing
            For Each pair In columns
                ' Profile keys with no matching column are skipped and take no display slot.
                If Not grid.Columns.Contains(pair.Key) Then Continue For
                Dim col = grid.Columns(pair.Key)
                ' An empty label keeps the column's current header text.
                If Not String.IsNullOrEmpty(pair.Value) Then col.HeaderText = UiText.T(pair.Value)
                ' Clamped so DisplayIndex stays within the column range.
                col.DisplayIndex = Math.Min(display, grid.Columns.Count - 1)
                display += 1
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None

                ' Every kept column sizes to its header and content with
                ' padding, between 56 and 600 pixels; the first listed
                ' column is the main one and takes the slack below.
                Dim header = grid.ColumnHeadersDefaultCellStyle.Font
                ' Without a header font, the width is measured with a bold copy of the grid
                ' font.
                Dim ownHeader As Boolean = header Is Nothing
                If ownHeader Then header = New Font(grid.Font, FontStyle.Bold)
                Dim headerWidth As Integer = TextRenderer.MeasureText(col.HeaderText, header).Width + 24
                If ownHeader Then header.Dispose()
                ' E.g. header text 80 wide gives 104, content 150 wide gives 162; want is 162,
                ' never below 56.
                Dim want As Integer = Math.Max(56, Math.Max(headerWidth, col.GetPreferredWidth(DataGridViewAutoSizeColumnMode.AllCells, True) + 12))
                ' The minimum equals the fitted width, so the user cannot drag the column
                ' narrower.
                col.MinimumWidth = Math.Min(want, 600)
                col.Width = Math.Min(want, 600)
                If main Is Nothing Then main = col
            Next

            ' Grow the side pane holding the grid to what its columns
            ' want when the parent has room.
            Dim visibleWidth = grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Sum(Function(c) c.Width)
            ' E.g. columns 400, row headers 40, scroll bar 17 and 4 spare give 461.
            Dim want_w = visibleWidth + If(grid.RowHeadersVisible, grid.RowHeadersWidth, 0) + SystemInformation.VerticalScrollBarWidth + 4
            Dim pane As Control = grid
            ' Walk up to the nearest left- or right-docked ancestor.
            Do While pane IsNot Nothing AndAlso pane.Dock <> DockStyle.Left AndAlso pane.Dock <> DockStyle.Right AndAlso Not TypeOf pane Is Form
                pane = pane.Parent
            Loop
            If pane IsNot Nothing AndAlso Not TypeOf pane Is Form AndAlso pane.Parent IsNot Nothing AndAlso want_w > grid.ClientSize.Width Then
                Dim host = pane.Parent
                Dim sideWidth = host.Controls.Cast(Of Control)().Where(Function(x) x IsNot pane AndAlso x.Visible AndAlso (x.Dock = DockStyle.Left OrElse x.Dock = DockStyle.Right)).Sum(Function(x) x.Width)
                ' Keep 480 pixels free for the center content.
                Dim room = host.ClientSize.Width - sideWidth - 480
                Dim want_pane = pane.Width + (want_w - grid.ClientSize.Width)
                ' Only widens: e.g. host 1200, other sides 300 leaves room 420, so a 250 wide
                ' pane wanting 350 becomes 350.
                If room > pane.Width Then pane.Width = Math.Min(want_pane, room)
            End If

            ' The main column takes the free width, so a fitting table
            ' shows no blank space; it never shrinks here.
            If main IsNot Nothing Then
                Dim others = grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible AndAlso c IsNot main).Sum(Function(c) c.Width)
                ' E.g. client 800, other columns 500, row headers 40, scroll bar 17, less 2
                ' leaves 241 for the main column.
                Dim fill = grid.ClientSize.Width - others - If(grid.RowHeadersVisible, grid.RowHeadersWidth, 0) - SystemInformation.VerticalScrollBarWidth - 2
                If fill > main.Width Then main.Width = fill
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(grid.Name, "ScreenFit.ShowColumns", ex)
        End Try
    End Sub

    ' Compacts a grid whose visible columns overflow its width so the
    ' last column needs no horizontal scrolling. Grids with a column
    ' profile, grids already in Fill mode, grids with more than
    ' ScrollGutter visible columns and grids too narrow for 56 pixels
    ' per column are left alone.
    Private Shared Sub FitColumns(grid As DataGridView)
        Try
            ' A grid already in Fill mode fits by itself.
            If grid.IsDisposed OrElse grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill Then Return
            ' A column profile handles the grid itself.
            If _shown.ContainsKey(grid) Then Return
            Dim visible = grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).ToList()
            If visible.Count = 0 OrElse visible.Count > ScrollGutter Then Return

            Dim available As Integer = grid.ClientSize.Width -
                If(grid.RowHeadersVisible, grid.RowHeadersWidth, 0) - SystemInformation.VerticalScrollBarWidth
            ' Act only while the visible columns still overflow.
            Dim natural As Integer = visible.Sum(Function(c) c.Width)
            ' Left to scroll unless every column can keep 56 pixels; 5 columns need at least
            ' 280.
            If natural <= available OrElse available < visible.Count * 56 Then Return

            ' Shrink in proportion to the current widths.
            For Each col In visible
                ' A column already under 56 pixels keeps its own width as minimum.
                col.MinimumWidth = Math.Min(col.Width, 56)
                ' Weights follow current widths, so columns of 100 and 300 share the width
                ' 1:3; FillWeight must be positive, hence the floor of 1.
                col.FillWeight = Math.Max(1, col.Width)
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error(grid.Name, "ScreenFit.FitColumns", ex)
        End Try
    End Sub

    ' Narrows the form's side-docked panels, down to ListFloor, until
    ' the fill body is wide enough for its fixed content.
    Private Shared Sub ShrinkSideList(form As Form, fill As Control)
        Dim desired = ContentWidth(fill)
        ' Zero means fewer than MinChildren fixed children, so side panels are left as they
        ' are.
        If desired = 0 Then Return
        ' Keep a small margin beyond the content's width.
        desired += 34
        For Each c As Control In form.Controls
            If c Is fill OrElse Not c.Visible Then Continue For
            If c.Dock <> DockStyle.Right AndAlso c.Dock <> DockStyle.Left Then Continue For
            Dim need = desired - fill.ClientSize.Width
            ' Stops as soon as the fill body is wide enough; later panels keep their width.
            If need <= 0 Then Exit For
            ' E.g. a 300 wide panel with need 150 would drop to 150, so it stops at ListFloor,
            ' 190.
            c.Width = Math.Min(c.Width, Math.Max(ListFloor, c.Width - need))
        Next
    End Sub

    ' Visible, undocked children of a container.
    Private Shared Function FixedChildren(box As Control) As List(Of Control)
        Return box.Controls.Cast(Of Control)().Where(Function(c) c.Dock = DockStyle.None AndAlso c.Visible).ToList()
    End Function

    Private Shared Function ContentWidth(box As Control) As Integer
        Dim kids = FixedChildren(box)
        If kids.Count < MinChildren Then Return 0
        ' Horizontal extent of the fixed children, e.g. leftmost 10 and rightmost 610 give
        ' 600.
        Return kids.Max(Function(c) c.Right) - kids.Min(Function(c) c.Left)
    End Function

    ' Moves the undocked children of a container that run past its
    ' display area into a scrolling pane. A container with a visible
    ' fill-docked child passes the check on to that child instead, up
    ' to MaxDepth levels. Grids, layout panels, split containers and
    ' containers that already scroll are left alone.
    Private Shared Sub WrapOverflow(box As Control, depth As Integer)
        ' Depth runs from 0, so at most four nested levels are checked.
        If depth > MaxDepth OrElse TypeOf box Is DataGridView OrElse TypeOf box Is TableLayoutPanel OrElse TypeOf box Is FlowLayoutPanel OrElse TypeOf box Is SplitContainer Then Return
        Dim selfScroll = TryCast(box, ScrollableControl)
        If selfScroll IsNot Nothing AndAlso selfScroll.AutoScroll Then Return

        Dim kids = FixedChildren(box)
        Dim hasFill As Boolean = box.Controls.Cast(Of Control)().Any(Function(c) c.Dock = DockStyle.Fill AndAlso c.Visible)
        ' Only containers with at least MinChildren fixed children and no fill child are
        ' wrapped; either way no deeper level is checked.
        If kids.Count >= MinChildren AndAlso Not hasFill Then
            Dim body = box.DisplayRectangle
            Dim strand = kids.Select(Function(c) c.Bounds).Aggregate(AddressOf Rectangle.Union)
            ' Only the left, right and bottom edges are tested for overrun.
            If strand.Left < body.Left OrElse strand.Right > body.Right OrElse strand.Bottom > body.Bottom Then Wrap(box, kids, strand)
            Return
        End If

        For Each c As Control In box.Controls.Cast(Of Control)().Where(Function(k) k.Dock = DockStyle.Fill AndAlso k.Visible).ToList()
            WrapOverflow(c, depth + 1)
        Next
    End Sub

    Private Shared Sub Wrap(box As Control, items As List(Of Control), bounds As Rectangle)
        ' The canvas holds the strand at its own size; the pane around
        ' it fills the box and scrolls.
        Dim canvas As New Panel() With {.Name = "pnl_FitCanvas", .BackColor = Color.Transparent, .Size = New Size(bounds.Width + 4, bounds.Height + 8)}
        Dim pane As New Panel() With {.Name = "pnl_FitScroll", .Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Transparent}
        ' Taken before the controls move, while focus still reflects the original layout.
        Dim focused As Control = items.FirstOrDefault(Function(c) c.ContainsFocus)

        box.SuspendLayout()
        Try
            ' Taken from the highest child index down and each put at index 0, so the original
            ' z-order survives on the canvas.
            For Each c As Control In items.OrderByDescending(Function(k) box.Controls.GetChildIndex(k)).ToList()
                Dim loc = c.Location
                box.Controls.Remove(c)
                ' Children keep their places relative to the strand's
                ' top-left corner.
                c.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                ' E.g. a strand at (20, 30) puts a child at (20, 30) at (2, 4).
                c.Location = New Point(loc.X - bounds.Left + 2, loc.Y - bounds.Top + 4)
                canvas.Controls.Add(c)
                canvas.Controls.SetChildIndex(c, 0)
            Next
            ' Under RightToLeft the canvas is pinned to the pane's right
            ' edge and scrolls from there.
            pane.Controls.Add(canvas)
            box.Controls.Add(pane)
            ' Index 0 docks last, so the fill pane takes the space left by the other docked
            ' siblings.
            pane.BringToFront()
            Dim mirror As Action =
                Sub()
                    Dim right As Integer = pane.ClientSize.Width
                    ' E.g. a 600 wide pane and a 504 wide canvas give an inset of 96 under
                    ' RightToLeft; a wider canvas gets 0.
                    Dim keyInset As Integer = If(box.RightToLeft = RightToLeft.Yes, Math.Max(0, right - canvas.Width), 0)
                    ' AutoScrollPosition.X is zero or negative, so a scrolled pane shifts the
                    ' canvas left.
                    canvas.Left = keyInset + pane.AutoScrollPosition.X
                End Sub
            AddHandler pane.Resize, Sub() mirror()
            mirror()
        Finally
            ' Layout resumes even if moving a control throws.
            box.ResumeLayout(True)
        End Try

        ' Keep the focused control in view.
        If box.RightToLeft = RightToLeft.Yes AndAlso canvas.Width > pane.ClientSize.Width Then pane.AutoScrollPosition = New Point(canvas.Width, 0)
        If focused IsNot Nothing Then pane.ScrollControlIntoView(focused)
    End Sub

End Class
