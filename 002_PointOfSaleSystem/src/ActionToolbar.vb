''' <summary>
''' Action-toolbar convention, applied at runtime to a form:
'''
'''   1. The form's buttons that carry actions (New/Save/Edit/Refresh/
'''      ...) - in a low ToolStrip or in a bottom FlowLayoutPanel row -
'''      are moved into an action bar placed at the top of the form,
'''      always open to show (never a collapsible overflow).
'''   2. Actions are ordered by business importance (New leftmost, then
'''      Save, Edit, Delete, Refresh). Accent-colored action buttons in a
'''      button row get the same flat white/black style, working both in
'''      light and dark themes.
'''   3. Footer exits (الخروج / Exit) are NOT actions and are left alone.
'''
''' Everything is driven from Apply(form).
''' </summary>
Public NotInheritable Class ActionToolbar

    Private Const MinActions As Integer = 2
    ''' <summary>
    ''' This is a share of the form's client height, not a pixel value.
    ''' </summary>
    Private Const AlreadyTopRatio As Double = 0.3 ' below this Y share = needs moving up
    Private Const HeaderMaxHeight As Integer = 90
    Private Const ButtonHeight As Integer = 30

    ''' <summary>
    ''' The private constructor makes the class usable only through its shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ' Form-wide entry point: the actions of low toolbars and bottom
    ' button rows move into a bar at the top of the form, kept always
    ' visible and importance-ordered. Actionless bars (search filters,
    ' pagers) are untouched.
    Public Shared Sub Apply(form As Form)
        ' Null, disposed and narrow forms (under 450 px client width) are left unchanged.
        If form Is Nothing OrElse form.IsDisposed OrElse form.ClientSize.Width < 450 Then Return

        ' 1) Pull ToolStrip actions into the top bar. Only toolbars with
        '    enough actions are sorted, fitted and moved.
        For Each strip As ToolStrip In Collect(Of ToolStrip)(form)
            ' Menu and status strips derive from ToolStrip, so Collect returns them too.
            If TypeOf strip Is MenuStrip OrElse TypeOf strip Is StatusStrip Then Continue For
            ' A strip with fewer than two actions is left entirely as it is, not even sorted.
            If ActionCount(strip) < MinActions Then Continue For
            ' Toolbars inside FlowLayoutPanels keep their position.
            If TypeOf strip.Parent Is FlowLayoutPanel Then Continue For
            SortItems(strip)
            ' Low toolbars, toolbars inside GroupBoxes and filling toolbars
            ' are fitted and go straight to the very top of the form:
            ' always visible, never a collapsible page. Toolbars already
            ' at the top keep their exact position and layout.
            If Not (Not IsLow(form, strip) AndAlso Not TypeOf strip.Parent Is GroupBox) OrElse strip.Dock = DockStyle.Fill Then
                ' Reached when the strip is low, sits in a GroupBox, or is Fill-docked. A high
                ' strip outside a GroupBox that is not Fill-docked is only sorted.
                FitStrip(strip)
                MoveToTop(form, strip)
            End If
        Next

        ' 2) Merge buttons rows into the fixed action bar.
        For Each bar As FlowLayoutPanel In Collect(Of FlowLayoutPanel)(form)
            ' Only direct Button children count as actions. Rows without one keep their order
            ' and style.
            If Not HasAction(bar) Then Continue For
            NormalizeButtons(bar)
            ' A bottom button row becomes the always-visible bar at the
            ' very top, like everything else.
            If bar.Dock = DockStyle.Bottom Then MoveToTop(form, bar)
        Next
    End Sub

#Region "Detection & Normalization"

    Private Shared Function Collect(Of T As Control)(root As Control) As List(Of T)
        Dim list As New List(Of T)()
        For Each c As Control In root.Controls
            If TypeOf c Is T Then list.Add(DirectCast(CObj(c), T))
            ' Recursion also descends into matched controls, so nested matches are returned
            ' after their parent.
            list.AddRange(Collect(Of T)(c))
        Next
        Return list
    End Function

    Private Shared Function Clean(text As String) As String
        ' Removes mnemonic ampersands and the Arabic tatweel, so "&New" ranks as New and an
        ' elongated word matches its plain form.
        Return (If(text, String.Empty)).Replace("&", String.Empty).Replace("ـ", String.Empty).Trim()
    End Function

    ''' <summary>
    ''' Action importance order: New &gt; Save &gt; Edit &gt; Delete &gt;
    ''' Refresh &gt; other. ("إضافة" is treated as a save, so it sorts
    ''' before "تعديل"/Edit.) Lower rank = more important.
    ''' </summary>
    Public Shared Function RankOf(text As String) As Integer
        Dim t As String = Clean(text)
        ' Branches are tested in order and the first prefix match wins. The English prefixes
        ' ignore case.
        If t.StartsWith(UiText.T("جديد")) OrElse t.StartsWith("New", StringComparison.OrdinalIgnoreCase) Then Return 0
        If t.StartsWith(UiText.T("حفظ")) OrElse t.StartsWith("Save", StringComparison.OrdinalIgnoreCase) Then Return 1
        ' Both spellings, with and without hamza, rank together with Save.
        If t.StartsWith(UiText.T("اضافة")) OrElse t.StartsWith(UiText.T("إضافة")) OrElse t.StartsWith("Add", StringComparison.OrdinalIgnoreCase) Then Return 1
        If t.StartsWith(UiText.T("تعديل")) OrElse t.StartsWith("Edit", StringComparison.OrdinalIgnoreCase) Then Return 2
        If t.StartsWith(UiText.T("حذف")) OrElse t.StartsWith("Delete", StringComparison.OrdinalIgnoreCase) Then Return 3
        If t.StartsWith(UiText.T("تحديث")) OrElse t.StartsWith("Refresh", StringComparison.OrdinalIgnoreCase) Then Return 4
        ' 99 is the "not an action" value. ActionCount, HasAction, NormalizeButtons and the
        ' item sort all test against it.
        Return 99
    End Function

    Private Shared Function ActionCount(strip As ToolStrip) As Integer
        Dim count As Integer = 0
        For Each item As ToolStripItem In strip.Items
            If RankOf(item.Text) < 99 Then count += 1
        Next
        Return count
    End Function

    Private Shared Function HasAction(bar As Control) As Boolean
        For Each c As Control In bar.Controls
            If TypeOf c Is Button AndAlso RankOf(c.Text) < 99 Then Return True
        Next
        Return False
    End Function

    Private Shared Sub SortItems(strip As ToolStrip)
        ' Hide separators and labels that are empty or only "-" / "|".
        For Each item As ToolStripItem In strip.Items
            Dim t As String = Clean(item.Text)
            ' After cleaning, a label such as "&|" becomes "|" and is hidden as well.
            If TypeOf item Is ToolStripSeparator OrElse (TypeOf item Is ToolStripLabel AndAlso (t.Length = 0 OrElse t = "-" OrElse t = "|")) Then
                item.Visible = False
            End If
        Next

        ' Importance-order the items; non-action items keep their
        ' relative order after the actions.
        Dim before = strip.Items.Cast(Of ToolStripItem)().ToList()
        ' OrderBy is stable, so equal ranks keep their original order. Save and Add both rank
        ' 1, and every non-action ranks 99.
        Dim ordered = before.OrderBy(Function(item) RankOf(item.Text)).ToList()
        ' An unchanged order skips the reinsertion and the relayout.
        If before.SequenceEqual(ordered) Then Return

        ' Layout is suspended so the strip does not relayout after every insert.
        strip.SuspendLayout()
        For i As Integer = 0 To ordered.Count - 1
            strip.Items.Insert(i, ordered(i))
        Next
        strip.ResumeLayout(True)
    End Sub

    Private Shared Sub FitStrip(strip As ToolStrip)
        strip.Dock = DockStyle.None
        strip.LayoutStyle = ToolStripLayoutStyle.Flow
        strip.CanOverflow = False
        strip.AutoSize = True
        strip.RightToLeft = RightToLeft.Yes
        ' Match the global button height used across the software.
        For Each item As ToolStripItem In strip.Items
            If TypeOf item Is ToolStripButton AndAlso Not item.AutoSize Then item.Size = New Size(item.Width, ButtonHeight)
        Next
    End Sub

    '--------------------------------------------------------------

    Private Shared Function InsideTabPage(c As Control) As Boolean
        Dim p As Control = c.Parent
        While p IsNot Nothing
            If TypeOf p Is TabPage Then Return True
            p = p.Parent
        End While
        Return False
    End Function

    ''' <summary>
    ''' A small bare button floating as a free control (such as a
    ''' standalone exit button). It is never moved down with the content
    ''' and never counts against a Dock layout.
    ''' </summary>
    Private Shared Function IsFloatingExit(c As Control) As Boolean
        ' A 50x30 Button qualifies. A 61 px wide Button or a 51 px tall one does not.
        Return TypeOf c Is Button AndAlso c.Width <= 60 AndAlso Not c.Height > 50
    End Function

    Private Shared Sub NormalizeButtons(bar As FlowLayoutPanel)
        ' Sort buttons by importance inside the row so rows keep a tidy
        ' order even where no action moved.
        Dim btns = bar.Controls.Cast(Of Control)() _
            .OrderBy(Function(c) If(TypeOf c Is Button, RankOf(c.Text), 99)).ToList()
        ' Non-buttons rank 99 and keep their relative order after the action buttons in the
        ' flow.
        For i As Integer = 0 To btns.Count - 1
            bar.Controls.SetChildIndex(btns(i), i)
        Next

        ' Accent-colored action buttons get the one flat style used for
        ' both light and dark themes.
        For Each b As Button In bar.Controls.OfType(Of Button)()
            If RankOf(b.Text) >= 99 Then Continue For
            ' Color equality also compares named-color state, so the ARGB values are compared
            ' instead. Already restyled buttons no longer match, so a second Apply leaves them
            ' alone.
            If b.BackColor.ToArgb() <> ModernTheme.Accent.ToArgb() Then Continue For
            b.BackColor = ModernTheme.Surface
            b.ForeColor = ModernTheme.TextPrimary
            b.FlatAppearance.BorderSize = 1
            b.FlatAppearance.BorderColor = ModernTheme.BorderStrong
            b.FlatAppearance.MouseOverBackColor = ModernTheme.SurfaceAlt
        Next
    End Sub

#End Region

#Region "Positioning"

    Private Shared Function IsLow(form As Form, bar As Control) As Boolean
        ' Going through screen coordinates gives a form-relative Y however deeply the bar is
        ' nested.
        Dim y As Integer = form.PointToClient(bar.PointToScreen(Point.Empty)).Y
        ' With a client height of 600, the threshold is 180: a strip at Y 200 is low and one
        ' at Y 150 is not. A negative Y also counts as low.
        Return y > form.ClientSize.Height * AlreadyTopRatio OrElse y < 0
    End Function

    '--------------------------------------------------------------

    ''' <summary>
    ''' Page-header bar of a host: the lowest-ending visible wide control
    ''' at the top that is not a toolbar or a non-docked GroupBox (the
    ''' title bar / header buttons bar).
    ''' </summary>
    Private Shared Function HeaderOf(host As Control, bar As Control) As Control
        Dim header As Control = Nothing
        For Each c As Control In host.Controls
            ' The header must start within 8 px of the top, be at most 90 px tall and span at
            ' least 70% of the host width. For an 800 px host that means at least 560 px.
            If c IsNot bar AndAlso c.Visible AndAlso c.Top <= 8 AndAlso c.Height <= HeaderMaxHeight AndAlso c.Width >= host.ClientSize.Width * 0.7 Then
                If TypeOf c Is ToolStrip OrElse (TypeOf c Is GroupBox AndAlso c.Dock <> DockStyle.Top) Then Continue For
                ' Among the candidates, the one ending lowest becomes the header.
                If header Is Nothing OrElse c.Bottom > header.Bottom Then header = c
            End If
        Next
        Return header
    End Function

    ''' <summary>
    ''' True when every visible control of the host (besides the bar and
    ''' bare floating exit buttons) is laid out with Dock positions
    ''' instead of fixed Top/Left coordinates.
    ''' </summary>
    Private Shared Function IsDockLayout(host As Control, bar As Control) As Boolean
        For Each c As Control In host.Controls
            If c IsNot bar AndAlso c.Visible Then
                ' Any visible undocked control other than a floating exit makes the layout
                ' count as fixed-position.
                If c.Dock = DockStyle.None AndAlso Not IsFloatingExit(c) Then Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Pushes the bar to the top of its host and slides the content
    ''' below the page header down by the bar's height.
    ''' </summary>
    Public Shared Sub Place(form As Form, bar As Control)
        MoveToTop(form, bar)
    End Sub

    '--------------------------------------------------------------

    Private Shared Sub MoveToTop(form As Form, bar As Control)
        Dim current As Control = bar.Parent
        ' Toolbars outside tab pages go to the form itself. A GroupBox or
        ' TableLayoutPanel parent, or any other non-form, non-tab-page parent whose
        ' content is not Dock-laid-out, hands the bar up to the tab page
        ' (when inside one) or to the form.
        Dim host As Control = current
        If TypeOf bar Is ToolStrip AndAlso Not InsideTabPage(bar) Then
            host = form
        ElseIf (TypeOf current Is GroupBox OrElse TypeOf current Is TableLayoutPanel) OrElse (current IsNot form AndAlso Not TypeOf current Is TabPage AndAlso Not IsDockLayout(current, bar)) Then
            host = If(InsideTabPage(bar), current.Parent, form)
        End If

        ' One SuspendLayout for the whole move: otherwise WinForms relayouts
        ' the parent every time the bar leaves it.
        form.SuspendLayout()
        Try
            ' The bar leaves its parent before the shift loop runs. When the parent is also
            ' the host, the bar itself is therefore not pushed down.
            current.Controls.Remove(bar)
            ' Reset anchoring while detached.
            bar.Anchor = AnchorStyles.Top Or AnchorStyles.Left

            Dim header = HeaderOf(host, bar)
            ' The height is read before re-parenting and is used both for the shift and for
            ' the bar's bounds.
            Dim barHeight As Integer = bar.Height
            ' Floating needs a header that is not Top-docked and a host with no docked child
            ' at all. The bar's own Dock is not counted because it was already removed.
            Dim floating As Boolean = header IsNot Nothing AndAlso header.Dock <> DockStyle.Top AndAlso Not HasDocked(host)
            ' With no header, every undocked control below Y 0 slides down.
            Dim contentTop As Integer = If(header Is Nothing, 0, header.Bottom)

            ' Every non-docked control reaching below the header slides
            ' down by the bar's height.
            For Each c As Control In host.Controls
                If c IsNot header AndAlso c.Dock = DockStyle.None AndAlso Not IsFloatingExit(c) AndAlso c.Bottom > contentTop Then
                    ' With barHeight 30, a bottom-anchored control taller than 70 keeps its
                    ' bottom edge and shrinks by 30. Shorter controls move down whole.
                    If (c.Anchor And AnchorStyles.Bottom) <> 0 AndAlso c.Height > barHeight + 40 Then
                        ' Bottom-anchored tall controls keep their bottom
                        ' margin: only the top edge slides down so they
                        ' neither overlap the bar nor grow past the
                        ' window bottom.
                        c.SetBounds(c.Left, c.Top + barHeight, c.Width, c.Height - barHeight)
                    Else
                        c.Top += barHeight
                    End If
                End If
            Next

            host.Controls.Add(bar)

            If floating Then
                ' The bar becomes an EXTRA header row spanning the host's
                ' full width, right below the header.
                bar.Dock = DockStyle.None
                ' AutoSize is turned off so the full-width bounds set next are not resized
                ' back.
                If TypeOf bar Is ToolStrip Then bar.AutoSize = False
                bar.SetBounds(0, contentTop, host.ClientSize.Width, barHeight)
                ' The Right anchor keeps the bar spanning the host when it is resized.
                bar.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                bar.BringToFront()
            Else
                ' Top-most operations toolbar: DockStyle.Top stretches to
                ' the host's client width automatically.
                bar.Dock = DockStyle.Top
                ' A Top-docked page header: place the bar at its Z-order
                ' slot, otherwise at the very top.
                If header IsNot Nothing AndAlso header.Dock = DockStyle.Top Then
                    ' Moving the bar to the header's index gives the header a higher index.
                    ' WinForms docks higher indexes first, so the header takes the top edge
                    ' and the bar lands directly below it.
                    host.Controls.SetChildIndex(bar, host.Controls.GetChildIndex(header))
                Else
                    ' The highest index docks first, so the bar takes the top edge before any
                    ' other Top-docked control.
                    host.Controls.SetChildIndex(bar, host.Controls.Count - 1)
                End If
                ' DockStyle.Fill content (DataGridViews...) depends on the
                ' Z-order: send it to the very front of the docking order
                ' so it absorbs the area below the bar.
                For Each fill In host.Controls.Cast(Of Control)().ToList()
                    ' Index 0 docks last, so a Fill control placed there takes only the space
                    ' left below the bar. Only Fill controls that would have docked before the
                    ' bar are moved.
                    If fill.Dock = DockStyle.Fill AndAlso host.Controls.GetChildIndex(fill) > host.Controls.GetChildIndex(bar) Then host.Controls.SetChildIndex(fill, 0)
                Next
                ' Floating exit buttons stay on top of the bar.
                For Each exitBtn In host.Controls.Cast(Of Control)().ToList()
                    ' BringToFront keeps these small buttons drawn above the docked bar.
                    If IsFloatingExit(exitBtn) Then exitBtn.BringToFront()
                Next
            End If

            ' The container the bar left collapses when nothing visible
            ' remains in it.
            If current IsNot host AndAlso Not HasVisibleChild(current) Then current.Visible = False

            GrowToFit(form, host)
        Finally
            ' Layout is resumed in Finally so the form is not left suspended if a step throws.
            form.ResumeLayout(True)
        End Try
    End Sub

    ' True when any control of the host is docked.
    Private Shared Function HasDocked(host As Control) As Boolean
        For Each c As Control In host.Controls
            If c.Dock <> DockStyle.None Then Return True
        Next
        Return False
    End Function

    Private Shared Function HasVisibleChild(c As Control) As Boolean
        For Each child As Control In c.Controls
            If child.Visible Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Grows a top-level, normal-state form so its non-docked visible
    ''' controls still fit after the extra top bar pushed them down.
    ''' </summary>
    Private Shared Sub GrowToFit(form As Form, host As Control)
        ' Only a top-level form in Normal state that hosts the bar is grown. It is never
        ' shrunk.
        If host IsNot form OrElse Not form.TopLevel OrElse form.WindowState <> FormWindowState.Normal Then Return
        Dim bottom As Integer = 0
        For Each c As Control In form.Controls
            If c.Visible AndAlso c.Dock = DockStyle.None Then bottom = Math.Max(bottom, c.Bottom)
        Next
        ' For example, a lowest bottom of 520 in a 500 px client gives 528 px.
        Dim needed As Integer = bottom + 8
        If needed > form.ClientSize.Height Then form.ClientSize = New Size(form.ClientSize.Width, needed)
    End Sub

#End Region

End Class
