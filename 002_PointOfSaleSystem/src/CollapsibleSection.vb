Imports PointOfSale_System.ModernTheme

''' <summary>
''' A reusable accordion section for the sidebar: a clickable header (count +
''' title) over an embedded, collapsible body. Aimed at the "daily work" panels.
''' Styling is driven entirely by <see cref="ModernTheme"/> — no private palette.
''' Inside an <see cref="AccordionPanel"/> the owner sizes the section; in any other
''' host the section sets its own natural Height (see <seealso cref="SyncHeight"/>).
''' </summary>
Public Class CollapsibleSection
    Inherits Panel

    ''' <summary>
    ''' Also the body's top edge when expanded. The header itself is drawn 2 px shorter and starts
    ''' at Inset, so it ends exactly where the body begins.
    ''' </summary>
    Public Const HeaderHeight As Integer = 30

    ''' <summary>Vertical space under the section so neighbouring sections read as
    ''' separate accordions (not one fused block). Outside the accordion it is folded
    ''' into the natural height — <c>Height = HeaderHeight + body + SectionGap</c>;
    ''' it never touches the body.</summary>
    Public Const SectionGap As Integer = 3

    Private Const Radius As Integer = 6

    ''' <summary>Inset of the header and the body from the edge of the card.</summary>
    Private Const Inset As Integer = 2

    ReadOnly _header As SectionHeader
    ReadOnly _body As SectionBody

    Private _expanded As Boolean
    ''' <summary>
    ''' Only used outside an AccordionPanel, where it sets the natural height. For example, 30 + 160
    ''' + 3 gives 193 px when expanded.
    ''' </summary>
    Private _bodyHeight As Integer = 160

    ' Orthogonal to expanded: a section "without data" shows chevron + icon but an
    ' arrow cursor and no toggle. The caller owns when CanOpen goes false.
    Private _canOpen As Boolean = True

    ' Tab stops force-hidden on the buried body while collapsed so Tab never lands
    ' on a control the eye can't see.
    ReadOnly _savedTabStops As New Dictionary(Of Control, Boolean)()

    ''' <summary>
    ''' The section has no parent yet, so SyncHeight takes the standalone branch and starts
    ''' collapsed at 30 + 0 + 3 = 33 px. SetTabStops(False) finds nothing to stash because the body
    ''' is still empty.
    ''' </summary>
    Public Sub New(title As String)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.UserPaint Or
                 ControlStyles.ResizeRedraw, True)
        BackColor = Canvas
        Margin = New Padding(0)
        Padding = New Padding(0)

        _header = New SectionHeader(Me) With {.Text = title}
        _body = New SectionBody(Me)

        Controls.Add(_body)
        Controls.Add(_header)

        SetTabStops(False)
        SyncHeight()
    End Sub

    ' --- public surface (slots the content after construction) -------

    Public ReadOnly Property Body As Panel
        Get
            Return _body
        End Get
    End Property

    Public Property Title As String
        Get
            Return _header.Text
        End Get
        Set(value As String)
            _header.Text = value
            _header.Invalidate()
        End Set
    End Property

    Public Property Icon As Image
        Get
            Return _header.Icon
        End Get
        Set(value As Image)
            _header.Icon = value
            _header.Invalidate()
        End Set
    End Property

    Public Property Count As Integer
        Get
            Return _header.Count
        End Get
        Set(value As Integer)
            If _header.Count = value Then Return   ' a caller may Refresh every open
            _header.Count = value
            _header.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Optional short summary painted in secondary colour on the right of the
    ''' header — e.g. a section's totals, so the figure is visible while collapsed.
    ''' Empty by default; the caller refreshes it alongside <see cref="Count"/>.
    ''' </summary>
    Public Property Hint As String
        Get
            Return _header.Hint
        End Get
        Set(value As String)
            If _header.Hint = value Then Return   ' a caller may Refresh every open
            _header.Hint = value
            _header.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Centred note shown in the body while no real content occupies it — e.g.
    ''' <c>No products</c> with no product selected. Empty hides it.
    ''' </summary>
    Public Property EmptyText As String
        Get
            Return _body.EmptyText
        End Get
        Set(value As String)
            If _body.EmptyText = value Then Return
            _body.EmptyText = value
            _body.Invalidate()
        End Set
    End Property

    ''' <summary>Height the body takes while expanded (drives accordion weight).</summary>
    Public Property BodyHeight As Integer
        Get
            Return _bodyHeight
        End Get
        Set(value As Integer)
            ' Negative heights are clamped to 0 before the equality check, so -5 and 0 count as
            ' the same value.
            value = Math.Max(0, value)
            If value = _bodyHeight Then Return   ' a caller may Refresh every open
            _bodyHeight = value
            SyncHeight()
        End Set
    End Property

    ''' <summary>
    ''' Natural pixel height of the slotted content — the uniform contract a
    ''' caller adjusts on every refresh. While the content's layout is suspended
    ''' or its grid still virtualized, <c>PreferredSize</c> can under-report, so
    ''' the sidebar writes the exact figure here (rows · row height +
    ''' chrome) and the <see cref="SectionBody"/> must tile it, not recompute an
    ''' <c>AutoSize</c>-backed <c>PreferredSize</c> that would snap back wrong.
    ''' </summary>
    Public Property ContentHeight As Integer
        Get
            Return _body.ContentHeight
        End Get
        Set(value As Integer)
            _body.ContentHeight = Math.Max(0, value)
            _body.PerformLayout()
        End Set
    End Property

    ''' <summary>
    ''' Whether the section has anything to open — for these panels, a running
    ''' tally. While false a closed header is inert (neutral chevron, arrow cursor,
    ''' no toggle) but keeps its icon, title and count, so an empty tally reads as
    ''' "nothing here yet" instead of a dead heading. An open section can still be
    ''' closed; true re-arms the manual click.
    ''' </summary>
    Public Property CanOpen As Boolean
        Get
            Return _canOpen
        End Get
        Set(value As Boolean)
            If value = _canOpen Then Return
            _canOpen = value
            ' Hand = clickable look; Default = the same arrow the rest of the
            ' sidebar body uses, which makes an inert section read as empty chrome.
            _header.Cursor = If(value, Cursors.Hand, Cursors.Default)
            _header.Invalidate()
        End Set
    End Property

    Public Property Expanded As Boolean
        Get
            Return _expanded
        End Get
        Set(value As Boolean)
            If value = _expanded Then Return
            ' Raised while _expanded is still False. Content slotted by a handler therefore has
            ' its tab stops stashed by SetContent, then restored by SetTabStops(True) just below.
            If value Then RaiseEvent Expanding(Me, EventArgs.Empty)  ' refresh first
            _expanded = value
            ' Tab stops are restored or stripped before the resize and ExpandedChanged, so
            ' listeners never see an open body with dead tab stops.
            SetTabStops(value)
            SyncHeight()
            _header.Invalidate()
            RaiseEvent ExpandedChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Sub Toggle()
        ' A section that cannot open ignores the click while closed; closing always works.
        If Not _expanded AndAlso Not _canOpen Then Return   ' inert
        Expanded = Not _expanded
    End Sub

    Public Sub SetContent(content As Control)
        ClearContent()
        ' Nothing passes as "clear only". ContentKey is reset and any previous content is
        ' disposed.
        If content Is Nothing Then Return

        ' The content now lives in _body, so detach it from its previous container.
        If content.Parent IsNot Nothing Then content.Parent.Controls.Remove(content)
        ' PlaceContent positions the content with SetBounds. A Dock value would let the base
        ' layout override those bounds.
        content.Dock = DockStyle.None   ' always placed in _body.PlaceContent — see below

        _body.Controls.Add(content)
        AddHandler content.VisibleChanged, AddressOf Content_VisibleChanged
        ' A collapsed section must not expose the new content to Tab. An open one leaves the
        ' content's own TabStop values untouched.
        If Not _expanded Then SetTabStops(False)

        ' Always run the Body's layout — never trust content.PreferredSize (it can
        ' under-report while a grid is still virtualized). PlaceContent sizes the
        ' content to the slotted ContentHeight or fills the Body.
        _body.PerformLayout()
        _body.Invalidate()
    End Sub

    Public ReadOnly Property Content As Control
        Get
            ' SetContent always clears first, so the body holds at most one child.
            Return If(_body.Controls.Count > 0, _body.Controls(0), Nothing)
        End Get
    End Property

    ''' <summary>Identifies which section currently occupies the body, so a repeated
    ''' selection can reuse it instead of tearing it down and rebuilding.</summary>
    Public Property ContentKey As String

    ''' <summary>The section's fixed key (its Name, e.g. "sec_flavors"), as opposed to the
    ''' translated Title.</summary>
    Public ReadOnly Property Key As String
        Get
            Return Name
        End Get
    End Property

    Public Sub ClearContent()
        ContentKey = Nothing
        If _body.Controls.Count = 0 Then Return
        ' The children are copied out before Clear so the loop does not walk a collection that
        ' Clear and Dispose are changing.
        Dim removed = _body.Controls.Cast(Of Control)().ToArray()
        _body.Controls.Clear()
        For Each c In removed
            RemoveHandler c.VisibleChanged, AddressOf Content_VisibleChanged
            ' The saved tab stops are forgotten before Dispose, while the child tree can still be
            ' walked. Otherwise the dictionary would keep disposed controls.
            ForgetTabStops(c)
            c.Dispose()
        Next
        _body.Invalidate()
    End Sub

    Private Sub Content_VisibleChanged(sender As Object, e As EventArgs)
        _body.Invalidate()
    End Sub

    Private ReadOnly Property InAccordion As Boolean
        Get
            Return TypeOf Parent Is AccordionPanel
        End Get
    End Property

    ''' <summary>
    ''' Moving into or out of an AccordionPanel switches who owns the Height, so the sizing is
    ''' redone.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
        SyncHeight()
    End Sub

    ''' <summary>
    ''' Fold the expanded state into the section's size. Inside the sidebar's
    ''' <see cref="AccordionPanel"/> the owner lays out its children, so the
    ''' section only asks it to re-layout. In any other host the section sets its
    ''' own <c>Height</c> — header, body (via <c>_bodyHeight</c>) while expanded,
    ''' plus <c>SectionGap</c> — skipping a redundant resize.
    ''' </summary>
    Private Sub SyncHeight()
        If InAccordion Then
            ' The AccordionPanel's OnLayout keeps its direct children sized, so the
            ' section's Height is not touched here.
            Parent.PerformLayout()
        Else
            Dim naturalHeight = HeaderHeight + If(_expanded, _bodyHeight, 0) + SectionGap
            If Height <> naturalHeight Then Height = naturalHeight
        End If

        ' This runs in both branches. Inside the accordion the Height may not change, yet header
        ' and body still have to be repositioned for the new expanded state.
        PerformLayout()
        Invalidate()
    End Sub

    Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        Dim w = Math.Max(0, ClientSize.Width - 2 * Inset)
        _header.SetBounds(Inset, Inset, w, HeaderHeight - 2)

        ' A collapsed body is parked below the client area.
        Dim bodyY = If(_expanded, HeaderHeight, ClientSize.Height + 1)
        ' Inside the accordion the body fills whatever the owner gave. For example, 200 - 30 - 3 -
        ' 2 leaves 165. Standalone it is _bodyHeight - Inset, so 160 becomes 158 and ends at 188,
        ' inside the card that stops at 189.
        Dim bodyH = If(InAccordion,
                       ClientSize.Height - HeaderHeight - SectionGap - Inset,
                       _bodyHeight - Inset)
        _body.SetBounds(Inset, bodyY, w, Math.Max(0, bodyH))
    End Sub

    ''' <summary>
    ''' Paint the rounded card behind the header and body from the section's panel
    ''' colours, stopping <c>SectionGap</c> above the bottom edge; the border is
    ''' stronger while expanded.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.Clear(BackColor)
        PrepareGraphics(g)

        ' The card stops SectionGap above the bottom. The -1 keeps the 1 px outline inside the
        ' client area.
        Dim page = New Rectangle(0, 0, Width - 1, Height - SectionGap - 1)

        ' A section no taller than SectionGap, or with no width, paints only the background.
        If page.Width <= 0 OrElse Not page.Height > 0 Then Return

        Using cardPath = RoundedPath(page, Radius)
            Using fill = New SolidBrush(Surface)
                g.FillPath(fill, cardPath)
            End Using
            Using outline = New Pen(If(_expanded, BorderStrong, Border))
                g.DrawPath(outline, cardPath)
            End Using
        End Using
    End Sub

    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        ' Focus arriving in a closed section opens it, unless the section is inert.
        If _expanded OrElse Not _canOpen Then Return
        Expanded = True
        ' SafeUI.Post needs a window handle to post to.
        If Not IsHandleCreated Then Return
        ' Once focus has settled, scroll the focused child of the body into view.
        SafeUI.Post(Me, Sub()
                            Dim active = FindForm()?.ActiveControl
                            If active IsNot Nothing AndAlso _body.Contains(active) AndAlso _body.AutoScroll Then _body.ScrollControlIntoView(active)
                        End Sub)
    End Sub


    ''' <summary>
    ''' Enable the slotted content's focusable descendants when the section opens
    ''' and disable them when it collapses — without this a hidden daily-work
    ''' section would leave stray tab stops on invisible controls the eye can't reach.
    ''' Saved flags are kept per control so a caller's own TabStop intent survives.
    ''' </summary>
    Private Sub SetTabStops(open As Boolean)
        If open Then
            ' Every saved value is True, since only stops that were on were stashed. Disposed
            ' controls are skipped, and the map is emptied so the next collapse starts fresh.
            For Each pair In _savedTabStops
                If Not pair.Key.IsDisposed Then pair.Key.TabStop = pair.Value
            Next
            _savedTabStops.Clear()
        Else
            For Each control In Descendants(_body)
                ' Controls that were already off are never recorded, so they stay off after
                ' reopening. ContainsKey keeps a second collapse pass from overwriting an earlier
                ' entry.
                If control.TabStop AndAlso Not _savedTabStops.ContainsKey(control) Then
                    _savedTabStops(control) = True
                    control.TabStop = False
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Drop any tab-stop bookkeeping for a content tree that was just removed/disposed.
    ''' </summary>
    Private Sub ForgetTabStops(root As Control)
        ' Descendants does not yield its root, so the root is removed on its own.
        _savedTabStops.Remove(root)
        For Each control In Descendants(root)
            _savedTabStops.Remove(control)
        Next
    End Sub

    ''' <summary>
    ''' Yields depth-first in pre-order and excludes root itself.
    ''' </summary>
    Private Shared Iterator Function Descendants(root As Control) As IEnumerable(Of Control)
        For Each child As Control In root.Controls
            Yield child
            For Each grandChild In Descendants(child)
                Yield grandChild
            Next
        Next
    End Function

    ''' <summary>
    ''' The body region: content area on the accordion-card surface.
    ''' </summary>
    Private NotInheritable Class SectionBody
        Inherits Panel

        Private ReadOnly _owner As CollapsibleSection
        Private ReadOnly _emptyFont As Font = GetFont(9.75F, FontStyle.Regular)

        Public Property EmptyText As String
        Public Property ContentHeight As Integer = 0

        ''' <summary>Re-entrancy guard — PlaceContent's own SetBounds can fire
        ''' OnLayout again, which would otherwise recurse into it.</summary>
        Private _inLayout As Boolean

        Public Sub New(owner As CollapsibleSection)
            _owner = owner
            BackColor = Surface
            Padding = New Padding(10, 4, 10, 6)
            EnableDoubleBuffer(Me)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _emptyFont.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            ' _inLayout stops the SetBounds in PlaceContent from re-entering through a nested
            ' OnLayout.
            If Controls.Count = 0 OrElse _inLayout Then Return
            _inLayout = True
            Try
                PlaceContent()
            Finally
                _inLayout = False
            End Try
        End Sub

        ''' <summary>
        ''' Generic, mode-agnostic placement of the slotted content: never trust
        ''' <c>PreferredSize</c> (it can under-report while a grid is still
        ''' virtualized). Fill the Body when no exact height is known or it fits.
        ''' Otherwise enable internal scrolling on the Body, tiling the content to
        ''' the exact slotted <c>ContentHeight</c>, deriving the content's width from
        ''' this control rather than from the content.
        ''' </summary>
        Private Sub PlaceContent()
            Dim content = Controls(0)
            ' This is the space inside the padding of 4 + 6. A 158 px body leaves a 148 px
            ' viewport.
            Dim viewport = Math.Max(0, ClientSize.Height - Padding.Vertical)
            ' A ContentHeight of 0 means the height is unknown, and then the content simply fills
            ' the viewport.
            Dim overflow = ContentHeight > 0 AndAlso ContentHeight > viewport
            If overflow Then
                AutoScroll = True
                ' The scroll extent includes the padding. For example, ContentHeight 300 scrolls
                ' over 310 px, so the bottom padding stays reachable.
                AutoScrollMinSize = New Size(0, ContentHeight + Padding.Vertical)
            Else
                AutoScrollMinSize = Size.Empty
                AutoScroll = False
            End If

            ' The width comes from Width, and the scrollbar is subtracted explicitly when
            ' overflowing. A 200 px body gives 180 px, or 180 minus the scrollbar width.
            Dim contentWidth = Math.Max(0, Me.Width - Padding.Horizontal - If(overflow, SystemInformation.VerticalScrollBarWidth, 0))
            ' AutoScrollPosition.Y is zero or negative. Adding it keeps the content at its current
            ' scroll offset when layout reruns.
            Dim y = Padding.Top + If(overflow, AutoScrollPosition.Y, 0)
            Dim placedHeight = If(overflow, ContentHeight, viewport)
            content.SetBounds(Padding.Left, y, contentWidth, placedHeight)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If String.IsNullOrEmpty(EmptyText) Then Return
            ' Any visible child suppresses the note. Content that is present but hidden still
            ' shows it, which is why VisibleChanged invalidates the body.
            For Each c As Control In Controls   ' paint the note only while nothing occupies the body
                If c.Visible Then Return
            Next
            Dim flags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix _
                        Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak
            If RightToLeft = RightToLeft.Yes Then flags = flags Or TextFormatFlags.RightToLeft
            TextRenderer.DrawText(e.Graphics, EmptyText, _emptyFont, ClientRectangle,
                                  TextSecondary, flags)
        End Sub
    End Class

    ''' <summary>
    ''' The click-to-toggle header: recessed button tone + hover, accent chevron,
    ''' the section icon, a count rendered inline as "Title  (3)".
    ''' </summary>
    Private NotInheritable Class SectionHeader
        Inherits Control

        ReadOnly _owner As CollapsibleSection
        Private _hover As Boolean
        ReadOnly _hintFont As Font = GetFont(9.0F, FontStyle.Regular)
        ReadOnly _titleFont As Font = GetFont(9.75F, FontStyle.Bold)

        Public Sub New(owner As CollapsibleSection)
            _owner = owner
            SetStyle(ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.UserPaint Or
                     ControlStyles.ResizeRedraw, True)
            SetStyle(ControlStyles.Selectable, False)   ' the body holds focusable children, not this header
            TabStop = False
            Cursor = Cursors.Hand
            Font = _titleFont
        End Sub

        ''' <summary>Secondary-colour summary at the far edge (e.g. "PKR 1,234.00").</summary>
        Public Property Hint As String
        Public Property Icon As Image
        ''' <summary>
        ''' -1 means no count. Any value of 0 or more is appended to the title.
        ''' </summary>
        Public Property Count As Integer = -1

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _hintFont.Dispose()
            MyBase.Dispose(disposing)
            If disposing Then _titleFont.Dispose()
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            MyBase.OnMouseEnter(e)
            _hover = True
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            _hover = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            ' Only the left button toggles.
            If e.Button = MouseButtons.Left Then _owner.Toggle()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics

            Dim isExpanded = _owner.Expanded
            ' An open section stays clickable even when CanOpen is False, matching Toggle, which
            ' always allows closing.
            Dim clickable = If(_owner.CanOpen, True, isExpanded) ' an open section can always close

            Dim fill = If(_hover AndAlso clickable, SurfaceAlt, Surface)
            g.Clear(fill)
            PrepareGraphics(g)

            ' The chevron leads at the reading-order start edge. Under RTL the layout
            ' mirrors: the text+icon ride the right edge back toward the chevron.
            Dim rtl = RightToLeft = RightToLeft.Yes

            Dim w = ClientSize.Width, h = ClientSize.Height
            ' The chevron is centred 16 px from the start edge: x = 16 for left-to-right, w - 16
            ' for right-to-left.
            Dim cx = If(rtl, w - 12 - 4, 16), cy = h \ 2
            Dim chevronColour = If(Not clickable, BorderStrong,
                                   If(isExpanded, Accent, TextSecondary))

            Using p = New Pen(chevronColour, 1.8F) With {
                    .StartCap = Drawing2D.LineCap.Round,
                    .EndCap = Drawing2D.LineCap.Round,
                    .LineJoin = Drawing2D.LineJoin.Round}
                If isExpanded Then
                    g.DrawLines(p, {New Point(cx - 4, cy - 2),
                                    New Point(cx, cy + 2),
                                    New Point(cx + 4, cy - 2)})   ' v  — open
                ElseIf rtl Then
                    g.DrawLines(p, {New Point(cx + 2, cy - 4),
                                    New Point(cx - 2, cy),
                                    New Point(cx + 2, cy + 4)})   ' <  — closed, right-to-left
                Else
                    g.DrawLines(p, {New Point(cx - 2, cy - 4),
                                    New Point(cx + 2, cy),
                                    New Point(cx - 2, cy + 4)})   ' >  — closed
                End If
            End Using
            ' With an icon the text starts at 28 + 16 + 8 = 52.
            Dim textLeft = 28   ' left padding after the chevron

            If Icon IsNot Nothing Then
                ' Under RTL the icon sits textLeft + 16 from the right edge, so it is mirrored at
                ' w - 44.
                Dim ix = If(rtl, w - textLeft - 16, textLeft)
                g.DrawImage(Icon, New Rectangle(ix, (h - 16) \ 2, 16, 16))
                textLeft += 16 + 8
            End If

            Dim flags = TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or
                        TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter
            If rtl Then flags = flags Or TextFormatFlags.RightToLeft Or TextFormatFlags.Right

            ' For example, Title "Sales" with Count 3 reads "Sales  (3)".
            Dim caption = If(Count >= 0, Text & "  (" & Count & ")", Text)

            ' Under RTL the rectangle starts 12 px in and leaves textLeft free on the right for
            ' the chevron and icon.
            Dim textBounds = If(rtl,
                                New Rectangle(12, 0, w - textLeft - 12, h),
                                New Rectangle(textLeft, 0, w - textLeft - 12, h))

            TextRenderer.DrawText(g, caption, Font, textBounds,
                                  If(isExpanded, Accent,
                                     If(clickable, TextPrimary, TextSecondary)),
                                  flags)

            ' A short secondary summary (the totals) at the far edge from the chevron,
            ' in a smaller font so it cannot rival the title it trails.
            If Not String.IsNullOrEmpty(Hint) Then
                Dim hintFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine _
                                Or TextFormatFlags.VerticalCenter
                hintFlags = hintFlags Or If(rtl, TextFormatFlags.RightToLeft, TextFormatFlags.Right)
                ' The hint is aligned to the edge opposite the chevron, 12 px in from each side.
                TextRenderer.DrawText(g, Hint, _hintFont,
                                      New Rectangle(12, 0, w - 24, h),
                                      TextSecondary, hintFlags)
            End If

            If isExpanded Then
                Using p = New Pen(Border)
                    g.DrawLine(p, 0, h - 1, w, h - 1)   ' the seam between header and body
                End Using
            End If
        End Sub

    End Class

    ''' <summary>Fires before the section opens — lets the presenter repopulate.</summary>
    Public Event Expanding As EventHandler

    Public Event ExpandedChanged As EventHandler

End Class
