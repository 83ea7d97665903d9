''' <summary>
''' Auto-collapsing filter bar for report screens.
'''
''' The number of results is king: the filter block never grows to push the
''' results below it. It can be folded away with its text button, and folds
''' after a search; otherwise it keeps its natural height, capped only by the
''' space that remains once a healthy block of results is kept.
'''
''' Non-destructive: the filter control is reparented inside a Dock=Top wrapper
''' Panel, so filter-box / combo-box keyboard handling and anchors stay attached.
''' The wrapper scrolls its own content; the host's AutoScroll is switched off
''' whenever the fold is arranged.
''' </summary>
Public NotInheritable Class FilterFold

    Private Const BarHeight As Integer = 36    ' “hide filters” text button bar height
    Private Const MinResults As Integer = 260  ' result area floor — always visible
    Private Const MinFilter As Integer = 90    ' filter block never fully vanishes

    Private NotInheritable Class State
        Public Filter As Control
        Public Host As ScrollableControl
        Public Wrapper As Panel
        Public Bar As Panel
        Public Toggle As Button
        Public Collapsed As Boolean
        Public Busy As Boolean
    End Class

    Private Shared ReadOnly _states As New Runtime.CompilerServices.ConditionalWeakTable(Of Control, State)

    Private Sub New()
    End Sub

    ''' <summary>Attaches auto-collapse behaviour.
    ''' <paramref name="search"/> (optional): the screen's Search button, hosted on
    ''' the fold row when the screen does not show it itself.
    ''' <paramref name="toggleHost"/> (optional): an existing control to host the
    ''' “hide filters” text button ON the search row. When given,
    ''' no separate bar is built.</summary>
    Public Shared Sub Attach(filter As Control, host As ScrollableControl, Optional search As Button = Nothing, Optional toggleHost As Control = Nothing)
        If filter Is Nothing OrElse host Is Nothing OrElse filter.Parent Is Nothing Then Exit Sub
        Dim st As State = Nothing
        ' Attaching the same filter twice is a no-op.
        If _states.TryGetValue(filter, st) Then Exit Sub

        st = New State With {.Filter = filter, .Host = host}
        _states.Add(filter, st)

        Try
            Dim p As Control = filter.Parent
            ' Index and cell are read before the filter is removed, because removal changes them.
            Dim idx As Integer = p.Controls.GetChildIndex(filter)
            Dim tlp As TableLayoutPanel = TryCast(p, TableLayoutPanel)
            Dim cell As TableLayoutPanelCellPosition = If(tlp Is Nothing, New TableLayoutPanelCellPosition, tlp.GetPositionFromControl(filter))

            ' Held until ResumeLayout, so the half-rebuilt slot is never laid out.
            p.SuspendLayout()

            ' Wrapper = the filter's layout slot
            st.Wrapper = New Panel With {
                .Name = "pnl_FilterHost", .Dock = Windows.Forms.DockStyle.Top,
                .AutoScroll = True, .BackColor = System.Drawing.Color.Transparent,
                .Height = filter.Height}
            p.Controls.Remove(filter)
            filter.Dock = DockStyle.Top
            st.Wrapper.Controls.Add(filter)
            p.Controls.Add(st.Wrapper)
            If tlp IsNot Nothing Then
                st.Wrapper.Margin = New Padding(0)
                ' In a TableLayoutPanel the wrapper takes the filter's cell. Elsewhere it takes
                ' the child index, which sets its docking order.
                tlp.SetCellPosition(st.Wrapper, cell)
            Else
                p.Controls.SetChildIndex(st.Wrapper, idx)
            End If

            ' “hide filters” text button — on the search row when toggleHost given,
            ' otherwise on its own collapse bar above the wrapper.
            st.Bar = New Panel With {
                .Name = "pnl_FilterFold", .Dock = Windows.Forms.DockStyle.Top,
                .Height = BarHeight, .BackColor = ModernTheme.Canvas,
                .Padding = New Padding(6, 3, 6, 3)}
            ' LanguageID 2 docks left and every other value docks right, the same test as `ar` in
            ' UpdateText.
            st.Toggle = New Button With {
                .Name = "btn_FilterFold",
                .Dock = If(PublicVariables.LanguageID <> Languages.English, System.Windows.Forms.DockStyle.Right, System.Windows.Forms.DockStyle.Left),
                .Width = 160, .Cursor = Cursors.Hand,
                .Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)}
            ModernLayout.Secondary(st.Toggle)  ' one-source control chrome (normal border + hover)
            AddHandler st.Toggle.Click, Sub() SetCollapsed(st, Not st.Collapsed)
            If toggleHost IsNot Nothing Then
                ' Hidden buttons are at most 1 px wide, so the first wider button sets the
                ' toggle's height and margin. Without one, 34 px and 4 px side margins are used.
                Dim ref = toggleHost.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Width > 1)
                st.Toggle.Dock = DockStyle.None
                st.Toggle.Size = New Size(128, If(ref IsNot Nothing, ref.Height, 34))
                st.Toggle.Margin = If(ref IsNot Nothing, ref.Margin, New Padding(4, 0, 4, 0))
                toggleHost.Controls.Add(st.Toggle)
                ' From here on, a missing Bar means the toggle sits on the search row. Arrange
                ' then reserves no BarHeight, and UpdateText uses the short text.
                st.Bar.Dispose() : st.Bar = Nothing
            Else
                st.Bar.Controls.Add(st.Toggle)
            End If

            ' Search button onto the fold row — only if the screen hasn't shown it
            ' itself (hidden buttons are at most one pixel wide).
            Dim searchHost = If(st.Bar, toggleHost)
            If search IsNot Nothing AndAlso search.Width <= 1 Then
                If search.Parent IsNot Nothing Then search.Parent.Controls.Remove(search)
                search.Dock = DockStyle.None
                search.Location = New Point(0, 0)
                search.FlatStyle = FlatStyle.Flat
                search.FlatAppearance.BorderSize = 0
                search.BackColor = searchHost.BackColor
                searchHost.Controls.Add(search)
                If st.Bar IsNot Nothing Then search.SendToBack()
            End If

            If st.Bar IsNot Nothing Then
                p.Controls.Add(st.Bar)
                ' For Dock=Top a higher child index docks first, so index +1 places the bar just
                ' above the wrapper.
                p.Controls.SetChildIndex(st.Bar, p.Controls.GetChildIndex(st.Wrapper) + 1)
            End If
            p.ResumeLayout(True)

            UpdateText(st)

            AddHandler filter.SizeChanged, Sub() Arrange(st)
            AddHandler host.Resize, Sub() Arrange(st)
            ' When the host has been scrolled while its AutoScroll is off, arrange again.
            ' Deferred via BeginInvoke: AutoScroll is a layout property,
            ' and writing it synchronously during that pass re-triggers it.
            AddHandler host.Layout, Sub()
                                        ' Skipped while Arrange runs, when AutoScroll is on, or
                                        ' when the host is not scrolled.
                                        If st.Busy OrElse st.Host.AutoScroll OrElse st.Host.DisplayRectangle.Location = Point.Empty Then Exit Sub
                                        If st.Host.IsHandleCreated Then
                                            st.Host.BeginInvoke(DirectCast(Sub() Arrange(st), MethodInvoker))
                                        Else
                                            Arrange(st)
                                        End If
                                    End Sub
            ' Queued, so collapsing runs after the current click has been handled.
            If search IsNot Nothing Then AddHandler search.Click, Sub() st.Host.BeginInvoke(DirectCast(Sub() SetCollapsed(st, True), MethodInvoker))

            Arrange(st)
        Catch ex As Exception
            PublicFunctions.Log_Error(If(host.FindForm()?.Name, "report"), "FilterFold.Attach", ex)
        End Try
    End Sub

    ''' <summary>Call after the filter is resized to its natural height — applies result-priority.</summary>
    Public Shared Sub Fit(filter As Control, desired As Size)
        Dim st As State = Nothing
        If filter Is Nothing OrElse Not _states.TryGetValue(filter, st) Then Exit Sub
        Arrange(st)
    End Sub

    Public Shared Function IsCollapsed(filter As Control) As Boolean
        Dim st As State = Nothing
        Return filter IsNot Nothing AndAlso _states.TryGetValue(filter, st) AndAlso st.Collapsed
    End Function

    Private Shared Sub SetCollapsed(st As State, collapsed As Boolean)
        ' Unchanged state returns early, so repeated searches do not re-arrange.
        If st.Collapsed = collapsed Then Exit Sub
        st.Collapsed = collapsed
        UpdateText(st)
        Arrange(st)
    End Sub

    ''' <summary>Result-priority layout. The wrapper height is set explicitly —
    ''' never from preferred-size, which inside a scroll host balloons to
    ''' filter.Height + rows and forces the screen's own scrolling.</summary>
    Private Shared Sub Arrange(st As State)
        ' Busy stops re-entry, because setting the wrapper's height or visibility raises
        ' SizeChanged/Layout, which call Arrange.
        If st.Busy OrElse st.Wrapper Is Nothing OrElse st.Host.IsDisposed Then Exit Sub
        st.Busy = True
        Try
            ' Clear any scroll min size, scroll the host back to the top if it was
            ' scrolled, then switch the host's own scrolling off.
            If Not st.Host.AutoScrollMinSize.IsEmpty Then st.Host.AutoScrollMinSize = Size.Empty
            ' AutoScrollPosition takes effect only while AutoScroll is on. It is switched on
            ' briefly to scroll back to the top, then switched off below.
            If st.Host.DisplayRectangle.Location <> Point.Empty Then
                st.Host.AutoScroll = True
                st.Host.AutoScrollPosition = Point.Empty
            End If
            If st.Host.AutoScroll Then st.Host.AutoScroll = False

            If st.Collapsed Then
                If st.Wrapper.Visible Then st.Wrapper.Visible = False
            Else
                Dim naturalH As Integer = st.Filter.Height
                ' Filter height = the space left over after the results' floor,
                ' floored at MinFilter and never above the filter's natural height.
                Dim free As Integer = st.Host.ClientSize.Height - st.Host.Padding.Vertical - If(st.Bar Is Nothing, 0, BarHeight) - MinResults
                ' Example: client 600, padding 10, bar 36 gives free 294. A natural height of 400
                ' gets 294. At client 300, free is -6 and the 90 floor wins, so results get less
                ' than MinResults. A natural height of 60 stays 60.
                Dim deficit As Integer = Math.Min(naturalH, Math.Max(MinFilter, free))
                ' Written only on change, so no extra SizeChanged/Layout is raised.
                If st.Wrapper.Height <> deficit Then st.Wrapper.Height = deficit
                If Not st.Wrapper.Visible Then st.Wrapper.Visible = True
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error("FilterFold", "Arrange", ex)
        Finally
            st.Busy = False
        End Try
    End Sub

    Private Shared Sub UpdateText(st As State)
        Dim ar As Boolean = (PublicVariables.LanguageID <> Languages.English)
        If st.Bar Is Nothing Then
            ' No collapse bar: show the toggle state as text.
            st.Toggle.Text = If(st.Collapsed,
                (If(ar, UiText.T("الفلاتر ▼"), "Filters ▼")),
                (If(ar, UiText.T("الفلاتر ▲"), "Filters ▲")))
        Else
            ' Collapse bar: the text IS the “hide filters” button.
            st.Toggle.Text = If(st.Collapsed,
                (If(ar, UiText.T("▼  إظهار الفلاتر"), "▼  Show filters")),
                (If(ar, UiText.T("▲  إخفاء الفلاتر"), "▲  Hide filters")))
        End If
    End Sub

End Class
