''' <summary>
''' Programmatic layout audit: walks a form control tree and reports
''' elements that are mispositioned, overlap a sibling, clip their
''' text, or make a scrollable parent scroll horizontally.
'''
''' Returns one sentence per problem; empty list = clean.
'''
''' Skipped:
'''   - DataGridView and chart user controls (they manage their own content).
'''   - Hidden or zero-sized controls, and controls marked as parked
'''     (AccessibleDescription = "layout:parked").
'''   - Labels and buttons with AutoSize or AutoEllipsis, for the text check.
''' </summary>
Public NotInheritable Class LayoutAudit

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns an empty list for a null or disposed form, so an empty result also covers
    ''' "nothing was audited".
    ''' </summary>
    Public Shared Function Run(ByVal form As Form) As List(Of String)
        Dim issues As New List(Of String)
        If form Is Nothing OrElse form.IsDisposed Then Return issues

        ' Screen coordinates of the form's client area; every child's "beyond screen" test is
        ' measured against this one rectangle.
        Dim screenRect As Rectangle = form.RectangleToScreen(form.ClientRectangle)

        Walk(form, screenRect, issues)

        ' Horizontal scroll-bar on the form itself means something exceeds
        ' the window even though it knows about all its children.
        If form.AutoScroll AndAlso form.DisplayRectangle.Width > form.ClientSize.Width + 2 Then
            issues.Add("HSCROLL " & form.Name & " content " _
                       & form.DisplayRectangle.Width & " > " & form.ClientSize.Width)
        End If

        Return issues
    End Function


    ''' <summary>
    ''' The parked marker is compared ordinally, so it must match exactly, case included.
    ''' </summary>
    Private Shared Function Visible(ByVal c As Control) As Boolean
        ' "Parked" controls are left out of the audit.
        If String.Equals(c.AccessibleDescription, "layout:parked", StringComparison.Ordinal) Then Return False
        Return c.Visible AndAlso c.Width > 0 AndAlso c.Height > 0
    End Function

    ''' <summary>Short name of a path for the report (Parent/Name), back to the form.</summary>
    Private Shared Function PathOf(ByVal c As Control) As String
        ' Stops below the form, so the form's own name never appears; unnamed controls show
        ' their type name, e.g. "Panel/btnPay".
        Dim parts As New List(Of String)
        Dim cur As Control = c
        While cur IsNot Nothing AndAlso Not TypeOf cur Is Form
            parts.Insert(0, If(String.IsNullOrEmpty(cur.Name), cur.GetType().Name, cur.Name))
            cur = cur.Parent
        End While
        Return String.Join("/", parts)
    End Function

    ''' <summary>
    ''' Parent scrolls if it's a ScrollableControl (Form, TabPage, Panel,
    ''' FlowLayoutPanel...) and AutoScroll = True.
    ''' When it scrolls, we skip the out-of-bounds and beyond-screen
    ''' checks on its children - they are free to scroll.
    ''' </summary>
    Private Shared Function Scrolls(ByVal c As Control) As Boolean
        Dim s = TryCast(c, ScrollableControl)
        Return s IsNot Nothing AndAlso s.AutoScroll
    End Function

    ''' <summary>
    ''' Returning here skips only the grid's or chart's children; the grid or chart itself was
    ''' already checked as a child of its own parent.
    ''' </summary>
    Private Shared Sub Walk(ByVal parent As Control, ByVal screenRect As Rectangle, ByVal issues As List(Of String))
        ' Grids and charts manage their own content; they are not audited.
        If TypeOf parent Is DataGridView OrElse (TypeOf parent Is UserControl AndAlso parent.GetType().Name.Contains("Chart")) Then Return

        ' Hidden, zero-sized and parked children are dropped here, so their descendants are
        ' never walked either.
        Dim kids = parent.Controls.Cast(Of Control)().Where(AddressOf Visible).ToList()
        Dim pScrolls = Scrolls(parent)
        ' Client rectangle in the parent's own coordinates, the same space as each kid's
        ' Bounds.
        Dim client As Rectangle = parent.ClientRectangle

        ' A horizontal scroll-bar in ANY scrollable parent = something is wider than the viewport.
        If pScrolls AndAlso TypeOf parent Is ScrollableControl Then
            Dim sp = CType(parent, ScrollableControl)
            ' The form is left out here because Run reports its scroll-bar separately.
            If sp.HorizontalScroll.Visible AndAlso Not TypeOf parent Is Form Then
                issues.Add("HSCROLL " & PathOf(parent) & " content " _
                           & sp.DisplayRectangle.Width & " > " & parent.ClientSize.Width)
            End If
        End If

        For Each kid As Control In kids
            Dim r As Rectangle = kid.Bounds
            Dim path As String = PathOf(kid)

            ' Out of bounds: parent can't scroll (overflow hidden) and kid sticks out.
            If Not pScrolls AndAlso Not TypeOf parent Is TabControl Then
                ' 1 px of slack on each side before a child counts as sticking out.
                If r.Left < client.Left - 1 OrElse r.Top < client.Top - 1 _
                    OrElse r.Right > client.Right + 1 OrElse r.Bottom > client.Bottom + 1 Then
                    issues.Add("OUT " & path & " " & r.ToString() & " in " & client.Size.ToString())
                End If
            End If

            ' Beyond the screen: only when no parent up the chain can scroll it into view.
            Dim s = kid.RectangleToScreen(kid.ClientRectangle)
            ' Only the right and bottom edges are tested, with 2 px of slack; any scrolling
            ' ancestor, the form included, suppresses the report.
            If Not pScrolls AndAlso (s.Right > screenRect.Right + 2 OrElse s.Bottom > screenRect.Bottom + 2) _
                    AndAlso Not HasScrollingAncestor(kid) Then
                issues.Add("OUT " & path & " beyond screen " & s.ToString())
            End If

            ' Text overflow is checked on every label and button.
            CheckText(kid, issues)
        Next

        ' Siblings overlapping, compared by their bounds in the parent.
        ' Table/TabControl/FlowLayoutPanel are excluded - they arrange their
        ' children themselves; docked children are excluded too.
        If Not TypeOf parent Is TableLayoutPanel AndAlso Not TypeOf parent Is FlowLayoutPanel AndAlso Not TypeOf parent Is TabControl Then
            ' Docked children share edges with their siblings by design, so only undocked ones
            ' are compared.
            Dim freeKids = kids.Where(Function(k) k.Dock = DockStyle.None).ToList()
            For i As Integer = 0 To freeKids.Count - 1
                For j As Integer = i + 1 To freeKids.Count - 1
                    Dim ri As System.Drawing.Rectangle = freeKids(i).Bounds
                    Dim rj As System.Drawing.Rectangle = freeKids(j).Bounds
                    Dim ni As System.Drawing.Rectangle = Rectangle.Intersect(ri, rj)
                    ' The shared area must exceed 2 px in both directions: two buttons
                    ' overlapping by a 2 px border are not reported.
                    If ni.Width > 2 AndAlso ni.Height > 2 AndAlso Not Contains(ri, rj) AndAlso Not Contains(rj, ri) Then
                        issues.Add("OVERLAP " & PathOf(freeKids(i)) & " x " & PathOf(freeKids(j)) _
                                   & " " & ni.Size.ToString())
                    End If
                Next
            Next
        End If

        ' Children are walked after all of this parent's checks, so a parent's issues always
        ' come before its descendants'.
        For Each kid In kids
            If kid.HasChildren Then Walk(kid, screenRect, issues)
        Next
    End Sub

    ' One control lying fully inside another is not reported as an overlap.
    Private Shared Function Contains(ByVal outer As Rectangle, ByVal inner As Rectangle) As Boolean
        ' Rectangle.Contains is inclusive, so two controls with identical bounds count as
        ' containing each other and are not reported.
        Return outer.Contains(inner)
    End Function

    Private Shared Function HasScrollingAncestor(ByVal c As Control) As Boolean
        Dim cur As Control = c.Parent
        While cur IsNot Nothing
            If Scrolls(cur) Then Return True
            cur = cur.Parent
        End While
        Return False
    End Function

    ''' <summary>
    ''' Text overflow check on the control itself.
    ''' Signal: label or button, no AutoSize, no AutoEllipsis,
    ''' client area smaller than the text itself (a word too wide, or too many lines).
    ''' </summary>
    Private Shared Sub CheckText(ByVal c As Control, ByVal issues As List(Of String))
        Dim text As String = c.Text
        If String.IsNullOrWhiteSpace(text) Then Return

        Dim lbl = TryCast(c, Label)
        Dim btn = TryCast(c, ButtonBase)
        If lbl Is Nothing AndAlso btn Is Nothing Then Return

        If c.AutoSize Then Return
        If lbl IsNot Nothing AndAlso lbl.AutoEllipsis Then Return
        If btn IsNot Nothing AndAlso btn.AutoEllipsis Then Return

        Dim pad = c.Padding
        ' Buttons lose another 6 px of width; a 100x30 button with no padding leaves 94x30 for
        ' text.
        Dim available As Size = New Size(c.ClientSize.Width - pad.Horizontal - If(btn IsNot Nothing, 6, 0),
                                      c.ClientSize.Height - pad.Vertical)
        ' Areas of 4 px or less are too small to measure meaningfully and are skipped.
        If available.Width <= 4 OrElse available.Height <= 4 Then Return

        Dim imgW As Integer = 0
        ' Only an image placed beside the text reduces the width; above, below or overlaid it
        ' does not.
        If btn IsNot Nothing AndAlso btn.Image IsNot Nothing _
            AndAlso btn.TextImageRelation <> TextImageRelation.ImageAboveText _
            AndAlso btn.TextImageRelation <> TextImageRelation.TextAboveImage _
            AndAlso btn.TextImageRelation <> TextImageRelation.Overlay Then
            imgW = btn.Image.Width + 4
        End If

        ' NoPrefix measures "&" literally instead of as a mnemonic; WordBreak wraps to the
        ' available width.
        Dim fl As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak
        ' Math.Max keeps the proposed width positive when the image is wider than the client
        ' area.
        Dim wrappedSize As Size = TextRenderer.MeasureText(text, c.Font, New Size(Math.Max(1, available.Width - imgW), Integer.MaxValue), fl)
        Dim singleLineSize As Size = TextRenderer.MeasureText(text, c.Font, Size.Empty, TextFormatFlags.NoPrefix)

        ' With TextImageRelation.ImageAboveText or TextAboveImage the image takes height
        ' above or below the text, not width next to it.
        Dim imgH As Integer = If(btn IsNot Nothing AndAlso btn.Image IsNot Nothing _
                                AndAlso (btn.TextImageRelation = TextImageRelation.ImageAboveText OrElse btn.TextImageRelation = TextImageRelation.TextAboveImage), btn.Image.Height + 2, 0)
        ' Words are split on spaces and line feeds only; DefaultIfEmpty keeps Max from
        ' throwing on an empty sequence.
        Dim widestWord As Integer = (From w In text.Split(New Char() {" "c, ControlChars.Lf},
                                          StringSplitOptions.RemoveEmptyEntries)
                                          Select TextRenderer.MeasureText(w, c.Font, Size.Empty, TextFormatFlags.NoPrefix).Width).DefaultIfEmpty(0).Max()

        ' 2 px of slack: with 94 px free and no image, a 97 px word is reported (97 > 96) and
        ' a 96 px one is not.
        If widestWord > available.Width - imgW + 2 Then
            issues.Add("TEXT " & PathOf(c) & " '" & Clip(text) & "' word " _
                       & widestWord & " > " & (available.Width - imgW))
        ElseIf wrappedSize.Height + imgH > available.Height + 3 AndAlso singleLineSize.Width > available.Width - imgW Then
            issues.Add("TEXT " & PathOf(c) & " '" & Clip(text) & "' needs " _
                       & (wrappedSize.Height + imgH) & "px > " & available.Height)
        End If
    End Sub

    Private Shared Function Clip(ByVal s As String) As String
        ' Line breaks become spaces so each issue stays one line, cut to 30 characters plus an
        ' ellipsis.
        s = s.Replace(vbCr, " ").Replace(vbLf, " ")
        Return If(s.Length > 30, s.Substring(0, 30) & "…", s)
    End Function

End Class
