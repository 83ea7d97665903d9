''' <summary>
''' Dashboard card that lists rows of text with a value on the other side (top sellers, low
''' stock). Title is drawn in Tone; with no rows it shows EmptyText.
''' </summary>
Public Class InsightList
    Inherits ModernCard

    ''' <summary>
    ''' One card row: Text on the reading-start side, Value on the opposite side in ValueColor.
    ''' </summary>
    Public Class InsightRow
        Public Property Text As String = String.Empty
        Public Property Value As String = String.Empty
        Public Property ValueColor As Color = ModernTheme.TextPrimary
    End Class

    ''' <summary>
    ''' Never Nothing, because SetRows swaps Nothing for an empty list, so OnPaint can read Count
    ''' without a check.
    ''' </summary>
    Private _rows As New List(Of InsightRow)
    Private _title As String = String.Empty
    Private _emptyText As String = String.Empty
    Private _tone As Color = ModernTheme.Info

    Public Sub New()
        DoubleBuffered = True
        ResizeRedraw = True
        BackColor = ModernTheme.Surface
        Padding = New Padding(14)
    End Sub

    Public Property Title As String
        Get
            Return _title
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so DrawText always gets a string.
            _title = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Public Property Tone As Color
        Get
            Return _tone
        End Get
        Set(value As Color)
            _tone = value
            Invalidate()
        End Set
    End Property

    Public Property EmptyText As String
        Get
            Return _emptyText
        End Get
        Set(value As String)
            _emptyText = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The list is kept as given, not copied, so later edits to it only show after the next
    ''' repaint.
    ''' </summary>
    Public Sub SetRows(rows As List(Of InsightRow))
        _rows = If(rows, New List(Of InsightRow))
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        Dim rtl = (RightToLeft = RightToLeft.Yes)
        Dim flags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine
        If rtl Then flags = flags Or TextFormatFlags.RightToLeft
        ' Content area inside Padding; with Padding 14, a 300x200 card gives a 272x172 area at
        ' (14,14).
        Dim inner As New Rectangle(Padding.Left, Padding.Top, Width - Padding.Horizontal, Height - Padding.Vertical)
        Dim titleRect As New Rectangle(inner.X, inner.Y, inner.Width, ModernTheme.TitleFont.Height + 6)
        TextRenderer.DrawText(g, _title, ModernTheme.TitleFont, titleRect, _tone, flags Or If(rtl, TextFormatFlags.Right, TextFormatFlags.Left))
        Dim y = titleRect.Bottom + 6
        Dim rowHeight = ModernTheme.BodyFont.Height + 10
        ' With no rows, EmptyText is centred in a single row band under the title.
        If _rows.Count = 0 Then
            TextRenderer.DrawText(g, _emptyText, ModernTheme.BodyFont, New Rectangle(inner.X, y, inner.Width, rowHeight), ModernTheme.TextSecondary, flags Or TextFormatFlags.HorizontalCenter)
            Return
        End If
        For Each row In _rows
            ' A row that would cross the bottom of the content area is not drawn, and nor is any
            ' row after it, so only whole rows appear.
            If y + rowHeight > inner.Bottom Then Exit For
            Dim r As New Rectangle(inner.X, y, inner.Width, rowHeight)
            ' Value column is the measured text plus 8 px, capped at half the width: in a 272 px
            ' area, 60 px text gives 68, and 200 px text gives 136.
            Dim valueWidth = Math.Min(inner.Width \ 2, TextRenderer.MeasureText(row.Value, ModernTheme.BodyFont).Width + 8)
            Dim valueRect, textRect As Rectangle
            ' In right-to-left layout the value sits at the left edge, mirroring the left-to-right
            ' case.
            If rtl Then
                valueRect = New Rectangle(r.X, r.Y, valueWidth, r.Height)
                textRect = New Rectangle(r.X + valueWidth, r.Y, r.Width - valueWidth, r.Height)
            Else
                textRect = New Rectangle(r.X, r.Y, r.Width - valueWidth, r.Height)
                valueRect = New Rectangle(r.Right - valueWidth, r.Y, valueWidth, r.Height)
            End If
            TextRenderer.DrawText(g, row.Text, ModernTheme.BodyFont, textRect, ModernTheme.TextPrimary, flags Or If(rtl, TextFormatFlags.Right, TextFormatFlags.Left))
            TextRenderer.DrawText(g, row.Value, ModernTheme.BodyFont, valueRect, row.ValueColor, flags Or If(rtl, TextFormatFlags.Left, TextFormatFlags.Right))
            ' A thin separator is drawn on the last pixel row of each row band.
            Using pen As New Pen(ModernTheme.Border)
                g.DrawLine(pen, r.X, r.Bottom - 1, r.Right, r.Bottom - 1)
            End Using
            y += rowHeight
        Next
    End Sub
End Class
