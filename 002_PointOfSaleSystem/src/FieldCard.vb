Option Strict On
Option Explicit On

Imports System.Drawing

''' <summary>
''' The FieldCard layout engine: takes a label/field layout spec and turns it into
''' a grid of caption + control cells (a slim caption column sized to the widest
''' label and a fill field column) arranged in one or two columns - side by side,
''' stacked at narrow widths.
''' </summary>
''' <remarks>
''' Code-only: a screen keeps its fields at plain designer-default positions, then
''' calls <see cref="Arrange"/>, which adopts them into a <c>pnl_FieldCard</c> host
''' panel. The card reflows on host resize/layout and on table or button size changes.
''' </remarks>
Public NotInheritable Class FieldCard

    Private Sub New()
    End Sub

    ''' <summary>
    ''' This is the minimum width per column, multiplied by columns for EnsureRoom.
    ''' </summary>
    Private Const MinFieldsWidth As Integer = 460

    Public NotInheritable Class Row
        Public Caption As String
        Public Field As Control
        Public Side As Control
        Public Heading As Boolean
        Public Tall As Boolean
    End Class

    Public Shared Function Field(caption As String, ctl As Control, Optional side As Control = Nothing, Optional tall As Boolean = False) As Row
        Return New Row With {.Caption = caption, .Field = ctl, .Side = side, .Tall = tall}
    End Function

    ''' <summary>A standalone checkbox row: the checkbox spans caption+field.</summary>
    Public Shared Function Check(ctl As CheckBox) As Row
        ' Caption stays Nothing, which is what marks this as a standalone-checkbox row.
        Return New Row With {.Field = ctl}
    End Function

    Public Shared Function Heading(caption As String) As Row
        Return New Row With {.Caption = caption, .Heading = True}
    End Function

    ''' <param name="columns">1 = stacked, 2 = side-by-side (rows split across two
    ''' identical caption|field column pairs). Clamped to 1..2.</param>
    Public Shared Sub Arrange(container As Control, toolbar As Control, rows As IEnumerable(Of Row),
        Optional extra As Control = Nothing, Optional keep As IEnumerable(Of Control) = Nothing,
        Optional columns As Integer = 1)
        ' columns is clamped before the null check, so out-of-range values never reach the layout.
        columns = Math.Max(1, Math.Min(2, columns))
        If container Is Nothing Then Return
        Dim arranged As Panel = Nothing
        Try
            ' Detach every row child so re-arranging is idempotent
            For Each row In rows
                ' Heading rows have neither control and are skipped.
                For Each c As Control In {row.Field, row.Side}
                    If c Is Nothing OrElse c.Parent Is Nothing Then Continue For
                    c.Parent.Controls.Remove(c)
                    ' The anchor is reset so an old anchor does not stretch the control inside its
                    ' cell.
                    c.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                Next
            Next
            If extra IsNot Nothing AndAlso extra.Parent IsNot Nothing Then
                extra.Parent.Controls.Remove(extra)
                extra.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            End If
            container.SuspendLayout()
            ' Controls that must survive (adopted into the card)
            Dim keepSet As New HashSet(Of Control)
            For Each row In rows
                If row.Field IsNot Nothing Then keepSet.Add(row.Field)
                If row.Side IsNot Nothing Then keepSet.Add(row.Side)
            Next
            If toolbar IsNot Nothing Then keepSet.Add(toolbar)
            If extra IsNot Nothing Then keepSet.Add(extra)
            If keep IsNot Nothing Then
                For Each k In keep
                    keepSet.Add(k)
                Next
            End If
            ' ToolStrips already on the container stay visible.
            For Each t In container.Controls.OfType(Of ToolStrip)()
                keepSet.Add(t)
            Next

            Dim grid As New TableLayoutPanel With {
             .ColumnCount = 3 * columns, .AutoSize = True,
             .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Dock = DockStyle.Top,
             .Padding = New Padding(0, 4, 0, 4), .BackColor = Color.Transparent}
            For p As Integer = 1 To columns
                grid.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
                grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / columns))
                ' This 40px column is reserved even when no row has a side button.
                grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 40))   ' room for a field-row side button (Find...)
            Next
            ' rows is enumerated again here after two earlier passes, so it must yield the same
            ' rows each time.
            Dim allRows = rows.ToList()
            ' Split point: half the rows, nudged forward to the next heading so a
            ' group starts the right column together with its heading
            Dim splitAt As Integer = allRows.Count
            If columns = 2 Then
                ' The / is floating division, so odd counts round up: 9 rows give 5. A heading at
                ' index 7 moves the split to 7, but 7 > 27 \ 4 = 6, so it falls back to 5. A
                ' heading at index 6 stays, since 6 is not above 6.
                splitAt = CInt(Math.Ceiling(allRows.Count / 2))
                For i As Integer = splitAt To allRows.Count - 1
                    If allRows(i).Heading Then
                        splitAt = i      ' the group keeps its heading in the right column
                        Exit For
                    End If
                Next
                ' If the nudge left the left column holding the clear majority,
                ' restore near-even halves instead
                If splitAt > (allRows.Count * 3) \ 4 Then splitAt = CInt(Math.Ceiling(allRows.Count / 2))
            End If
            Dim rowHeight As Func(Of Row, Integer) =
                Function(r As Row) As Integer
                    ' Every row has a FIXED height so a row's optional side button
                    ' (a Find picker) is pinned beside the field: tall rows
                    ' (multiline boxes, photo lists) are 80, the rest 40, the
                    ' standalone-checkbox row 32
                    If r.Heading Then Return 40
                    ' This test must match the standalone-checkbox branch below, or the seat
                    ' height and the cell content disagree.
                    If TypeOf r.Field Is CheckBox AndAlso String.IsNullOrEmpty(r.Caption) Then Return 32
                    Return If(r.Tall, 80, 40)
                End Function
            ' Uneven columns get blank trailing seats on the shorter side
            Dim seats As Integer = Math.Max(splitAt, allRows.Count - splitAt)
            ' An empty row list still gets one table row, with no row styles.
            grid.RowCount = Math.Max(1, seats)
            For i As Integer = 0 To seats - 1
                Dim h1 As Integer = If(i < splitAt, rowHeight(allRows(i)), 0)
                Dim h2 As Integer = If(splitAt + i < allRows.Count, rowHeight(allRows(splitAt + i)), 0)
                ' Each seat takes the taller of its two rows. A tall row (80) beside a normal row
                ' (40) gives 80 to both. Absolute heights keep side buttons pinned beside their
                ' fields.
                grid.RowStyles.Add(New RowStyle(SizeType.Absolute, CSng(Math.Max(h1, h2))))
            Next
            For i As Integer = 0 To allRows.Count - 1
                Dim r = allRows(i)
                Dim col As Integer = If(i < splitAt, 0, 1)   ' column pair: 0 caption|field, 1 caption|field
                Dim gridRow As Integer = If(col = 0, i, i - splitAt)
                Dim baseCol As Integer = col * 3             ' caption | field | side within the pair
                If r.Heading Then
                    Dim head As New Label With {
                 .Text = r.Caption, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.BottomLeft,
                 .Font = ModernTheme.BodyBoldFont, .ForeColor = ModernTheme.TextPrimary,
                 .Margin = New Padding(0, 6, 0, 4)}
                    grid.Controls.Add(head, baseCol, gridRow)
                    grid.SetColumnSpan(head, 3)
                ElseIf TypeOf r.Field Is CheckBox AndAlso String.IsNullOrEmpty(r.Caption) Then
                    ' Standalone checkbox row: the checkbox spans caption+field
                    Move(r.Field, grid, baseCol, gridRow)
                    grid.SetColumnSpan(r.Field, 2)
                    With DirectCast(r.Field, CheckBox)
                        .AutoSize = False
                        .Dock = DockStyle.Fill
                        .CheckAlign = ContentAlignment.MiddleLeft
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Font = ModernTheme.BodyFont
                        .Margin = New Padding(0, 6, 0, 0)
                    End With
                Else
                    Dim h As Integer = rowHeight(r)
                    Dim cap As New Label With {
                 .Text = If(r.Caption, ""), .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleRight,
                 .ForeColor = ModernTheme.TextSecondary, .Margin = New Padding(0, 0, 10, 0),
                 .Font = ModernTheme.BodyFont, .AutoSize = True, .MinimumSize = New Size(90, 0)}
                    If r.Tall Then
                        cap.TextAlign = ContentAlignment.TopRight
                        cap.Padding = New Padding(0, 6, 0, 0)
                    End If
                    grid.Controls.Add(cap, baseCol, gridRow)
                    If r.Field IsNot Nothing Then
                        Move(r.Field, grid, baseCol + 1, gridRow)
                        r.Field.Dock = DockStyle.Fill
                        ' Uniform vertical gap: margin + the same 4px the table
                        ' padding adds at top and bottom
                        r.Field.Margin = New Padding(0, 4, 0, 4)
                        ' Tall rows are multiline boxes / list editors: let them
                        ' wrap and scroll instead of growing the label column
                        Dim tb = TryCast(r.Field, TextBox)
                        If tb IsNot Nothing Then
                            ' A non-tall TextBox is forced back to single line.
                            tb.Multiline = r.Tall
                            If r.Tall Then tb.ScrollBars = ScrollBars.Vertical
                        End If
                        ' Keep the canonical field height
                        ModernLayout.StandardHeight(r.Field)
                        ' Drop a minimum height taller than the fixed row height
                        If r.Field.MinimumSize.Height > h Then
                            r.Field.MinimumSize = New Size(r.Field.MinimumSize.Width, 0)
                        End If
                    End If
                    If r.Side IsNot Nothing Then
                        Move(r.Side, grid, baseCol + 2, gridRow)
                        ' Match the compact field-row button
                        r.Side.Dock = DockStyle.None
                        r.Side.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        r.Side.Size = New Size(32, 32)
                        r.Side.Margin = New Padding(4, 4, 0, 0)
                    End If
                End If
            Next

            ' Hide plain designer-layout leftovers; keep controls we adopted
            For Each c In container.Controls.Cast(Of Control)().ToList()
                ' This loop runs before the host is added at the end, so the new host is never
                ' hidden; a host left by an earlier call is not in keepSet and is disposed here.
                If Not keepSet.Contains(c) AndAlso TypeOf c Is Panel AndAlso c.Name = "pnl_FieldCard" Then
                    c.Dispose()
                ElseIf Not keepSet.Contains(c) Then
                    c.Visible = False
                End If
            Next

            ' The width is 640 per column pair, so 1280 for two columns.
            Dim barW As Integer = 640 * columns       ' one column-pair width per group
            Dim cardPanel As New Panel With {
             .Dock = DockStyle.Top, .Width = barW,
             .Padding = New Padding(16, 8, 16, 8), .BackColor = Color.Transparent}
            cardPanel.Controls.Add(grid)

            ' Floating header: the action button sits in a rail ABOVE the form
            ' table, pinned to the rail's right edge
            If extra IsNot Nothing Then
                Dim rail As New Panel With {
                .Dock = DockStyle.Top, .Height = extra.Height + 12,
                .BackColor = Color.Transparent}
                extra.Parent = Nothing
                extra.Dock = DockStyle.None
                extra.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                rail.Controls.Add(extra)
                ' The first placement uses the rail's undocked width; the Resize handler realigns
                ' it once the rail is docked.
                extra.Location = New Point(Math.Max(0, rail.ClientSize.Width - extra.Width), 6)
                AddHandler rail.Resize, Sub() extra.Left = Math.Max(0, rail.ClientSize.Width - extra.Width)
                Dim railSized As EventHandler = Sub(s, e) rail.Height = extra.Height + 12
                AddHandler extra.SizeChanged, railSized
                AddHandler rail.Disposed, Sub() RemoveHandler extra.SizeChanged, railSized
                cardPanel.Controls.Add(rail)
                ' Child order decides how the Dock = Top rail and table stack inside the card.
                cardPanel.Controls.SetChildIndex(grid, 0)
                cardPanel.Controls.SetChildIndex(rail, 1)
            End If

            ' Single host: one pnl_FieldCard carries the header rail, the floating
            ' button and the form table. RecalcHost sizes the card to the table
            ' height + rail + padding, pads the free width on the right (on the left
            ' when mirrored for Arabic) and keeps AutoScrollMinSize correct.
            Dim host As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True,
             .BackColor = Color.Transparent, .Name = "pnl_FieldCard"}
            host.Controls.Add(cardPanel)
            Dim recalcHost As Action = Sub()
                                           Dim railH As Integer = If(extra IsNot Nothing, extra.Height + 12, 0)
                                           ' 16 is the card's 8px top plus 8px bottom padding.
                                           Dim hostH As Integer = grid.Height + railH + 16
                                           Dim availW As Integer = host.ClientSize.Width
                                           ' The card keeps its content at barW - 32 whenever the
                                           ' host is wider than barW. For example, availW 1000 and
                                           ' barW 640 give pad 376, and 1000 - 16 - 376 = 608.
                                           Dim pad As Integer = Math.Max(16, availW - barW + 16)
                                           ' Pad the left side when Arabic is shown on a
                                           ' form that is not already mirrored
                                           Dim hostForm As Form = container.FindForm()
                                           ' A form counts as mirrored only when it has both
                                           ' RightToLeftLayout and RightToLeft = Yes. With no
                                           ' form, Arabic display always pads the left.
                                           Dim mirrored As Boolean = ModernRtl.IsArabic AndAlso
                                               (hostForm Is Nothing OrElse
                                                Not hostForm.RightToLeftLayout OrElse
                                                hostForm.RightToLeft <> RightToLeft.Yes)
                                           cardPanel.Padding = If(mirrored,
                                               New Padding(pad, 8, 16, 8), New Padding(16, 8, pad, 8))
                                           cardPanel.Height = hostH
                                           host.AutoScrollMinSize = New Size(0, hostH)
                                       End Sub
            AddHandler host.Resize, Sub() recalcHost()
            AddHandler grid.SizeChanged, Sub() recalcHost()
            AddHandler host.Layout, Sub() recalcHost()
            ' This is a second SizeChanged handler on extra, alongside the rail-height one.
            If extra IsNot Nothing Then
                Dim extraSized As EventHandler = Sub(s, e) recalcHost()
                AddHandler extra.SizeChanged, extraSized
                AddHandler host.Disposed, Sub() RemoveHandler extra.SizeChanged, extraSized
            End If
            container.Controls.Add(host)
            host.BringToFront()

            Dim containerForm As Form = container.FindForm()
            Dim arabic As Boolean = ModernRtl.IsArabic
            Dim mirror As Boolean = containerForm IsNot Nothing AndAlso containerForm.RightToLeftLayout AndAlso
                                    containerForm.RightToLeft = RightToLeft.Yes
            For Each child As Control In grid.Controls
                child.RightToLeft = If(arabic, RightToLeft.Yes, RightToLeft.No)
            Next
            ' The table itself is right-to-left only for Arabic on a form that is not already
            ' mirrored. Its children are right-to-left whenever Arabic is shown.
            grid.RightToLeft = If(Not arabic OrElse mirror, RightToLeft.No, RightToLeft.Yes)

            recalcHost()
            ' Bottom button strip, docked under the card
            If toolbar IsNot Nothing Then
                toolbar.Dock = DockStyle.Bottom
                toolbar.SendToBack()
            End If
            arranged = host

        Catch ex As Exception
            Log_Error(container.Name, "FieldCard.Arrange", ex)
        Finally
            container.ResumeLayout(True)
        End Try

        ' A card built for more columns than the screen can show earns a bigger window
        If arranged IsNot Nothing Then EnsureRoom(container, arranged, MinFieldsWidth * columns)
    End Sub

    ' Grows a TOP-LEVEL, NORMAL screen to fit a wider or taller field card rather
    ' than squashing it into the default window. Maximised windows already occupy
    ' the screen so they are never resized; grow-only, capped to the screen's
    ' working area, and recentred when visible.
    Private Shared Sub EnsureRoom(container As Control, host As Panel, minWidth As Integer)
        Try
            Dim screenForm As Form = container.FindForm()
            ' Only a top-level form in Normal state is resized.
            If screenForm Is Nothing OrElse Not screenForm.TopLevel OrElse screenForm.WindowState <> FormWindowState.Normal Then Return
            Dim work As Rectangle = Screen.FromControl(screenForm).WorkingArea
            ' This is negative when the card already fits; it is clamped to 0 below.
            Dim vertGain As Integer = host.AutoScrollMinSize.Height - host.ClientSize.Height
            Dim neededWidth As Integer = Math.Max(0, minWidth - container.Width)
            Dim neededHeight As Integer = Math.Max(0, vertGain)
            If neededWidth = 0 AndAlso neededHeight = 0 Then Return
            Dim newW As Integer = Math.Min(screenForm.Width + neededWidth, work.Width - 24)
            Dim newH As Integer = Math.Min(screenForm.Height + neededHeight, work.Height - 24)
            ' A designer MaximumSize can cap the form BELOW the needed width -
            ' raise it so Size actually sticks before recentring
            If screenForm.MaximumSize.Width > 0 AndAlso screenForm.MaximumSize.Width < newW Then
                screenForm.MaximumSize = New Size(newW, Math.Max(newH, screenForm.MaximumSize.Height))
            End If
            screenForm.Size = New Size(newW, newH)
            If screenForm.Visible Then
                ' The form is centred in the working area. For example, a 1000px-wide area with
                ' newW 800 gives left = work.Left + 100.
                screenForm.Location = New Point(work.Left + (work.Width - newW) \ 2, work.Top + (work.Height - newH) \ 2)
            End If
        Catch ex As Exception
            Log_Error(container.Name, "FieldCard.EnsureRoom", ex)
        End Try
    End Sub

    Private Shared Sub Move(ctl As Control, grid As TableLayoutPanel, col As Integer, row As Integer)
        If ctl.Parent IsNot Nothing Then ctl.Parent.Controls.Remove(ctl)
        ' This undoes the hiding applied to leftovers by an earlier Arrange.
        ctl.Visible = True
        grid.Controls.Add(ctl, col, row)
    End Sub

End Class
