' Shows active filters as wrapping rows of pill-shaped chips, with a clear-all link once there are
' three or more. SetChips stores the items and runs LayoutChips, which measures each caption,
' flows the chips into rows, saves one rectangle per chip and returns the height the bar should
' take. OnResize repeats this because wrapping depends on width. Layout stays in left-based
' coordinates and is mapped through Placed each time it is drawn or hit-tested. Clicks only raise
' ChipRemoved or ClearAllRequested; the chip list changes only when the host calls SetChips or
' Clear.
Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

''' <summary>Bar of removable filter chips with an optional "clear all" link.</summary>
Public Class FilterChipBar
    Inherits Panel

    ''' <summary>
    ''' Raised with the clicked chip's Key. A click anywhere on the chip counts, not just on its
    ''' dismiss glyph.
    ''' </summary>
    Public Event ChipRemoved(ByVal sender As Object, ByVal key As String)
    Public Event ClearAllRequested As EventHandler

    Private ReadOnly _items As New List(Of FilterChipItem)
    ''' <summary>
    ''' Runs parallel to _items: _bounds(i) is chip i's unmapped rectangle. _clearAllBounds stays
    ''' Empty when there is no link, and the mouse and paint code test for that.
    ''' </summary>
    Private ReadOnly _bounds As New List(Of Rectangle)
    Private _clearAllBounds As Rectangle = Rectangle.Empty
    ''' <summary>
    ''' -1 means no chip is hovered.
    ''' </summary>
    Private _hoverIndex As Integer = -1
    Private _hoverClearAll As Boolean = False

    Private Const ChipHeight As Integer = 28
    Private Const ChipGap As Integer = 8
    Private Const RowGap As Integer = 6
    Private Const PadX As Integer = 12
    Private Const PadY As Integer = 8

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or
                 ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        BackColor = ModernTheme.Canvas
        ' The bar starts collapsed; RecalculateHeight sets the real height once chips arrive.
        Height = 0
        Dock = DockStyle.Top
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return _items.Count
        End Get
    End Property

    Public Sub SetChips(ByVal items As IEnumerable(Of FilterChipItem))
        _items.Clear()
        If items IsNot Nothing Then _items.AddRange(items)
        ' Hover is reset so a stale index cannot highlight a different chip after the list
        ' changes.
        _hoverIndex = -1
        RecalculateHeight()
        Invalidate()
    End Sub

    Public Sub Clear()
        SetChips(Nothing)
    End Sub

    Private Function LayoutChips() As Integer
        _bounds.Clear()
        _clearAllBounds = Rectangle.Empty
        ' With no items the height is 0 and no rectangles are kept.
        If _items.Count = 0 Then Return 0

        Dim x As Integer = PadX
        Dim y As Integer = PadY
        ' Rows wrap at Width − 24, floored at 120 px so a very narrow bar still lays out.
        Dim maxX As Integer = Math.Max(120, Width - PadX * 2)

        ' Layout runs outside painting, from SetChips and OnResize, so a Graphics is created here
        ' just to measure text.
        Using g As Graphics = CreateGraphics()
            Using f As Font = ModernTheme.CaptionFont
                For Each item As FilterChipItem In _items
                    Dim textWidth As Integer = CInt(Math.Ceiling(g.MeasureString(item.Text, f).Width))
                    ' 40 px covers the 12 px leading padding, the 16 px dismiss glyph and its 8 px
                    ' margin, plus 4 px spare. DrawChip's text area is cw − 36.
                    Dim cw As Integer = textWidth + 40 ' padding + dismiss icon
                    ' A chip wraps only if it is not already first in its row, so a chip wider
                    ' than the row sits alone instead of wrapping again and again. For example,
                    ' with maxX 376 and chips 150, 150 and 100 wide, the first two sit at x 12 and
                    ' 170, and the third would end at 428, so it moves to x 12, y 42.
                    If x + cw > maxX AndAlso x > PadX Then
                        x = PadX
                        y += ChipHeight + RowGap
                    End If
                    _bounds.Add(New Rectangle(x, y, cw, ChipHeight))
                    x += cw + ChipGap
                Next

                If _items.Count >= 3 Then
                    Dim clearText As String = If(PublicVariables.LanguageID = Languages.English, "Clear all", UiText.T("مسح الكل"))
                    Dim cw As Integer = CInt(Math.Ceiling(g.MeasureString(clearText, f).Width)) + 20
                    If x + cw > maxX AndAlso x > PadX Then
                        x = PadX
                        y += ChipHeight + RowGap
                    End If
                    _clearAllBounds = New Rectangle(x, y, cw, ChipHeight)
                End If
            End Using
        End Using
        ' The height is the bottom of the last row plus padding: 8 + 28 + 8 = 44 for one row, 78
        ' for two.
        Return y + ChipHeight + PadY
    End Function

    Private Sub RecalculateHeight()
        ' Setting Height can fire OnResize, which lays out again. At the same width that pass
        ' yields the same height, so the cycle settles.
        Height = LayoutChips()
        Visible = _items.Count > 0
    End Sub

    Protected Overrides Sub OnResize(ByVal eventargs As EventArgs)
        MyBase.OnResize(eventargs)
        ' An empty bar skips relayout and stays hidden at height 0.
        If _items.Count > 0 Then RecalculateHeight()
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim idx As Integer = HitTest(e.Location)
        Dim overClear As Boolean = (Not _clearAllBounds.IsEmpty) AndAlso Placed(_clearAllBounds).Contains(e.Location)
        ' The bar repaints only when the hovered chip or link changes, not on every mouse move.
        If idx <> _hoverIndex OrElse overClear <> _hoverClearAll Then
            _hoverIndex = idx
            _hoverClearAll = overClear
            Cursor = If((idx >= 0) OrElse overClear, Cursors.Hand, Cursors.Default)
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        _hoverIndex = -1
        _hoverClearAll = False
        Cursor = Cursors.Default
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        ' The clear-all link is tested first. It is placed after the last chip, so it never
        ' overlaps one.
        If (Not _clearAllBounds.IsEmpty) AndAlso Placed(_clearAllBounds).Contains(e.Location) Then
            RaiseEvent ClearAllRequested(Me, EventArgs.Empty)
            Return
        End If
        Dim idx As Integer = HitTest(e.Location)
        If idx >= 0 AndAlso idx < _items.Count Then RaiseEvent ChipRemoved(Me, _items(idx).Key)
    End Sub

    Private Function HitTest(ByVal p As Point) As Integer
        For i As Integer = 0 To _bounds.Count - 1
            ' The rectangles are stored unmapped, so each is mapped before it is compared with the
            ' mouse point.
            If Placed(_bounds(i)).Contains(p) Then Return i
        Next
        Return -1
    End Function

    Private Function Placed(ByVal r As Rectangle) As Rectangle
        Return ModernRtl.Logical(Me, r)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If _items.Count = 0 Then Return
        ' If the bounds list has fallen out of step with the items, layout runs again so
        ' _bounds(i) stays in range.
        If _bounds.Count <> _items.Count Then LayoutChips()

        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)

        For i As Integer = 0 To _items.Count - 1
            DrawChip(g, Placed(_bounds(i)), _items(i).Text, i = _hoverIndex)
        Next
        If Not _clearAllBounds.IsEmpty Then
            Dim clearText As String = If(PublicVariables.LanguageID = Languages.English, "Clear all", UiText.T("مسح الكل"))
            DrawClearAll(g, Placed(_clearAllBounds), clearText)
        End If
    End Sub

    Private Sub DrawChip(ByVal g As Graphics, ByVal r As Rectangle, ByVal chipText As String, ByVal hover As Boolean)
        Dim fill As Color = If(hover,
            ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Accent, 0.16F),
            ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Accent, 0.08F))
        ' A radius of half the height gives fully rounded ends. Hover deepens the accent tint from
        ' 8% to 16%.
        ModernTheme.FillRounded(g, fill, r, r.Height \ 2)
        ModernTheme.DrawRounded(g, ModernTheme.Mix(ModernTheme.Border, ModernTheme.Accent, 0.4F),
                                r, r.Height \ 2, 1.0F)

        ' dismiss x glyph
        Dim dismissSize As Integer = 16
        Dim dismiss As Rectangle
        If ModernRtl.IsRtl(Me) Then
            ' The dismiss glyph is vertically centred 8 px from the chip's end edge. In
            ' right-to-left layouts it moves to the left end and the text area starts 4 px after
            ' it.
            dismiss = New Rectangle(r.X + 8, r.Y + (r.Height - dismissSize) \ 2, dismissSize, dismissSize)
        Else
            dismiss = New Rectangle(r.Right - 8 - dismissSize, r.Y + (r.Height - dismissSize) \ 2, dismissSize, dismissSize)
        End If

        Dim textArea As Rectangle
        If ModernRtl.IsRtl(Me) Then
            textArea = New Rectangle(dismiss.Right + 4, r.Y, r.Width - dismissSize - 20, r.Height)
        Else
            textArea = New Rectangle(r.X + PadX, r.Y, r.Width - dismissSize - 20, r.Height)
        End If

        Using f As Font = ModernTheme.CaptionFont, b As New SolidBrush(ModernTheme.Shade(ModernTheme.Accent, 0.2F)),
              sf As New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            sf.Trimming = StringTrimming.EllipsisCharacter
            sf.FormatFlags = StringFormatFlags.NoWrap
            If ModernRtl.IsRtl(Me) Then sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.DirectionRightToLeft
            g.DrawString(chipText, f, b, New RectangleF(textArea.X, textArea.Y, textArea.Width, textArea.Height), sf)
        End Using

        Using p As New Pen(If(hover, ModernTheme.Danger, ModernTheme.TextSecondary), 1.6F)
            p.StartCap = LineCap.Round
            p.EndCap = LineCap.Round
            Dim d As Integer = 5
            ' Two diagonals inset 5 px in the 16 px box draw a 6 px cross, shown in the danger
            ' colour while hovered.
            g.DrawLine(p, dismiss.X + d, dismiss.Y + d, dismiss.Right - d, dismiss.Bottom - d)
            g.DrawLine(p, dismiss.Right - d, dismiss.Y + d, dismiss.X + d, dismiss.Bottom - d)
        End Using
    End Sub

    Private Sub DrawClearAll(ByVal g As Graphics, ByVal r As Rectangle, ByVal caption As String)
        Using f As Font = ModernTheme.GetFont(8.25F, FontStyle.Bold),
              b As New SolidBrush(If(_hoverClearAll, ModernTheme.Danger, ModernTheme.TextSecondary)),
              sf As New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            g.DrawString(caption, f, b, New RectangleF(r.X, r.Y, r.Width, r.Height), sf)
        End Using
        Using p As New Pen(ModernTheme.Mix(ModernTheme.Canvas, ModernTheme.TextSecondary, 0.5F))
            ' An underline 7 px above the bottom, inset 10 px each side, makes the caption read as
            ' a link.
            g.DrawLine(p, r.X + 10, r.Bottom - 7, r.Right - 10, r.Bottom - 7)
        End Using
    End Sub
End Class
