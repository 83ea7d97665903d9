''' <summary>
''' A theme-coloured chart control. It draws either a single series of
''' labelled bars or several named line series over a shared set of labels.
''' </summary>
Public Class ModernChart
    Inherits Control

    Private _points As New List(Of ChartPoint)
    ''' <summary>
    ''' Starts true so a freshly created chart paints the ellipsis placeholder until SetPoints or
    ''' SetSeries supplies data.
    ''' </summary>
    Private _loading As Boolean = True
    Private _labels As List(Of String)
    ''' <summary>
    ''' A non-null value switches OnPaint into line mode. SetPoints resets it to Nothing to return
    ''' to bar mode. It is assigned together with _labels, so both are non-null whenever line mode
    ''' is active.
    ''' </summary>
    Private _series As List(Of ChartSeries)

    Public Sub New()
        ' ResizeRedraw repaints the whole control on every size change.
        ' SupportsTransparentBackColor must be set before the transparent BackColor below is
        ' accepted.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        BackColor = Color.Transparent
        Tone = ModernTheme.Accent
    End Sub

    ''' <summary>Optional headline drawn top-right.</summary>
    Public Property Title As String = String.Empty
    ''' <summary>Colour used for the headline accent and single-series bars.</summary>
    Public Property Tone As Color
    ''' <summary>Numeric format used for value and axis labels.</summary>
    Public Property ValueFormat As String = "N0"
    ''' <summary>Shown when binding produced no data.</summary>
    Public Property EmptyText As String = UiText.T("لا توجد بيانات")

    ''' <summary>
    ''' Keeps the current data but hides it behind the placeholder until the next SetPoints or
    ''' SetSeries call clears the flag.
    ''' </summary>
    Public Sub SetLoading()
        _loading = True
        Invalidate()
    End Sub

    Public Sub SetPoints(points As IEnumerable(Of ChartPoint))
        ' A null argument becomes an empty list, which paints EmptyText rather than failing.
        ' ToList takes a snapshot, so later changes to the caller's sequence are not drawn.
        _points = If(points Is Nothing, New List(Of ChartPoint), points.ToList())
        _series = Nothing
        _loading = False
        Invalidate()
    End Sub

    Public Sub SetSeries(labels As IEnumerable(Of String), series As IEnumerable(Of ChartSeries))
        _labels = If(labels Is Nothing, New List(Of String), labels.ToList())
        _series = If(series Is Nothing, New List(Of ChartSeries), series.ToList())
        ' Points are discarded so that only one mode's data is held at a time.
        _points = New List(Of ChartPoint)
        _loading = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)

        ' Width - 1 and Height - 1 keep the one-pixel border inside the client area. Very small
        ' sizes skip painting entirely.
        Dim frame = New Rectangle(0, 0, Width - 1, Height - 1)
        If frame.Width <= 4 OrElse frame.Height <= 4 Then
            Return
        End If

        ModernTheme.FillRounded(g, ModernTheme.Surface, frame, 12)
        ModernTheme.DrawRounded(g, ModernTheme.Border, frame, 12, 1.0F)

        Dim fmt As TextFormatFlags = TextFormatFlags.NoPadding Or TextFormatFlags.SingleLine
        If RightToLeft = Windows.Forms.RightToLeft.Yes Then
            fmt = fmt Or TextFormatFlags.RightToLeft
        End If

        ' Without a title the plot starts 14 pixels lower than this; with one it starts below the
        ' measured title height.
        Dim headerBottom As Integer = 14
        If Not String.IsNullOrEmpty(Title) Then
            Using f As Font = ModernTheme.GetFont(10, FontStyle.Bold)
                Dim sz = TextRenderer.MeasureText(Title, f)
                Dim x As Integer = frame.Right - 16
                TextRenderer.DrawText(g, Title, f, New Rectangle(x - sz.Width, 12, sz.Width, sz.Height), ModernTheme.TextPrimary, fmt)
                ' The accent stripe sits 12 pixels to the left of the title text. Its height is
                ' the text height minus 4, but never below 6.
                ModernTheme.FillRounded(g, Tone, New Rectangle(x - sz.Width - 12, 14, 3, Math.Max(6, sz.Height - 4)), 2)
                headerBottom = 12 + sz.Height
            End Using
        End If

        ' The plot is inset 16 pixels on each side, 14 below the header and 14 above the bottom
        ' edge.
        Dim plot = New Rectangle(frame.X + 16, headerBottom + 14, frame.Width - 32, frame.Bottom - headerBottom - 14 - 14)
        If plot.Width <= 10 OrElse plot.Height <= 30 Then
            Return
        End If

        If _loading Then
            DrawCentered(g, "…", plot, ModernTheme.TextSecondary, 12, fmt)
            Return
        End If

        ' Line mode takes priority. Empty labels or an empty series list show EmptyText instead of
        ' an empty grid.
        If _series IsNot Nothing Then
            If _series.Count = 0 OrElse _labels.Count = 0 Then
                DrawCentered(g, EmptyText, plot, ModernTheme.TextSecondary, 9.75F, fmt)
            Else
                DrawLines(g, plot, fmt)
            End If
            Return
        End If

        ' Null entries are dropped, so a list containing only nulls is treated as empty.
        Dim data = _points.Where(Function(p) p IsNot Nothing).ToList()
        If data.Count = 0 Then
            DrawCentered(g, EmptyText, plot, ModernTheme.TextSecondary, 9.75F, fmt)
            Return
        End If

        DrawBars(g, plot, data, fmt)
    End Sub

    Private Sub DrawCentered(g As Graphics, caption As String, area As Rectangle, textColor As Color, fontSize As Single, flags As TextFormatFlags)
        Using f As Font = ModernTheme.GetFont(fontSize, FontStyle.Bold)
            Dim sz = TextRenderer.MeasureText(caption, f)
            TextRenderer.DrawText(g, caption, f, New Rectangle(area.X + (area.Width - sz.Width) \ 2, area.Y + (area.Height - sz.Height) \ 2, sz.Width, sz.Height), textColor, flags)
        End Using
    End Sub

    ''' <summary>
    ''' Draws one gradient bar per point, scaled against the largest absolute value. Each bar
    ''' carries its formatted value above it and its label beneath the baseline.
    ''' </summary>
    Private Sub DrawBars(g As Graphics, plot As Rectangle, points As List(Of ChartPoint), flags As TextFormatFlags)
        ' Reserves 18 pixels above the bars for value text and 20 pixels below for the labels.
        Dim area = New Rectangle(plot.X, plot.Y + 18, plot.Width, plot.Height - 18 - 20)
        If area.Height <= 4 Then
            Return
        End If

        ' Negative values are scaled by magnitude and drawn upward like positive ones. When every
        ' value is zero, maxVal becomes 1 to avoid dividing by zero.
        Dim maxVal As Double = points.Max(Function(p) Math.Abs(p.Value))
        If maxVal <= 0 Then
            maxVal = 1
        End If

        Using baseline As New Pen(ModernTheme.Border)
            g.DrawLine(baseline, area.Left, area.Bottom, area.Right, area.Bottom)
        End Using

        Dim slot As Single = area.Width / points.Count
        ' Each bar fills 56% of its slot, clamped to between 10 and 46 pixels. For example, a
        ' width of 300 with 5 points gives a slot of 60 and a bar of 34; with 2 points the
        ' 84-pixel result is capped at 46.
        Dim barWidth As Integer = CInt(Math.Min(46, Math.Max(10, slot * 0.56F)))

        Using labelFont As Font = ModernTheme.GetFont(8.25F, FontStyle.Regular),
              valueFont As Font = ModernTheme.GetFont(8.25F, FontStyle.Bold)

            For i As Integer = 0 To points.Count - 1
                Dim p = points(i)
                Dim cx As Single
                ' In right-to-left layout the first point occupies the rightmost slot.
                If RightToLeft = Windows.Forms.RightToLeft.Yes Then
                    cx = area.Right - slot * (i + 0.5F)
                Else
                    cx = area.Left + slot * (i + 0.5F)
                End If

                Dim barHeight As Integer = CInt(area.Height * (Math.Abs(p.Value) / maxVal))
                ' A value of 1 against a maximum of 1000 in a 200-pixel area rounds to 0, so it is
                ' lifted to 3 pixels to stay visible. Only an exact zero draws no bar.
                barHeight = Math.Max(If(p.Value = 0, 0, 3), barHeight)
                Dim bar As New Rectangle(CInt(cx - barWidth / 2), area.Bottom - barHeight, barWidth, barHeight)

                If barHeight > 0 Then
                    Using brush As New Drawing2D.LinearGradientBrush(New Rectangle(bar.X, bar.Y, bar.Width, Math.Max(1, bar.Height)), ModernTheme.Tint(Tone, 0.25F), Tone, Drawing2D.LinearGradientMode.Vertical)
                        Using gp = ModernTheme.RoundedPath(bar, Math.Min(5, barWidth \ 3))
                            g.FillPath(brush, gp)
                        End Using
                    End Using
                End If

                ' The signed value is printed, so a negative value shows its minus sign even
                ' though its bar rises.
                Dim valueText As String = p.Value.ToString(ValueFormat)
                Dim valSize = TextRenderer.MeasureText(valueText, valueFont)
                TextRenderer.DrawText(g, valueText, valueFont, New Rectangle(CInt(cx - valSize.Width / 2), bar.Top - valSize.Height - 3, valSize.Width, valSize.Height), ModernTheme.TextPrimary, flags)

                Dim labelSize = TextRenderer.MeasureText(p.Label, labelFont)
                TextRenderer.DrawText(g, p.Label, labelFont, New Rectangle(CInt(cx - labelSize.Width / 2), area.Bottom + 4, labelSize.Width, labelSize.Height), ModernTheme.TextSecondary, flags)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Draws a legend row, a five-line value grid with axis text, thinned category labels and one
    ''' polyline per series. All series are scaled to the single largest value.
    ''' </summary>
    Private Sub DrawLines(g As Graphics, plot As Rectangle, flags As TextFormatFlags)
        Dim rtl = RightToLeft = Windows.Forms.RightToLeft.Yes

        Using labelFont As Font = ModernTheme.GetFont(8.25F, FontStyle.Regular),
              labelBold As Font = ModernTheme.GetFont(8.25F, FontStyle.Bold)

            Dim legendX As Integer = If(rtl, plot.Right, plot.Left)
            For Each s In _series
                Dim nameSize = TextRenderer.MeasureText(s.Name, labelBold)
                Dim itemW As Integer = nameSize.Width + 22
                Dim marker = New Rectangle(If(rtl, legendX - 12, legendX), plot.Top + 5, 10, 10)
                Using brush As New SolidBrush(s.Color)
                    g.FillRectangle(brush, marker)
                End Using
                TextRenderer.DrawText(g, s.Name, labelBold, New Rectangle(If(rtl, legendX - itemW, legendX + 14), plot.Top + 1, nameSize.Width + 4, nameSize.Height), ModernTheme.TextPrimary, flags)
                ' The legend advances leftward in right-to-left layout, with 14 pixels between
                ' entries.
                legendX += If(rtl, -(itemW + 14), itemW + 14)
            Next

            Dim y As Integer = plot.Top + 22
            ' The 56-pixel gutter for axis text goes on the left in left-to-right layout and on
            ' the right otherwise. This matches where the axis labels are drawn.
            Dim chartArea = New Rectangle(If(rtl, plot.Left, plot.Left + 56), y, plot.Width - 56, plot.Height - 22 - 20)
            If chartArea.Width <= 10 OrElse chartArea.Height <= 10 Then
                Return
            End If

            ' DefaultIfEmpty keeps Max from throwing when every series has no values. A maximum
            ' that is not positive becomes 1.
            Dim maxValue As Double = _series.SelectMany(Function(s) s.Values).DefaultIfEmpty(0).Max()
            If maxValue <= 0 Then
                maxValue = 1
            End If

            Using gridPen As New Pen(ModernTheme.Border)
                For gi = 0 To 4
                    ' Grid lines sit at 0, 25, 50, 75 and 100 percent of the height, each labelled
                    ' with the matching share of maxValue.
                    Dim gy As Integer = chartArea.Bottom - CInt(chartArea.Height * gi / 4)
                    g.DrawLine(gridPen, chartArea.Left, gy, chartArea.Right, gy)
                    Dim axisText As String = (maxValue * gi / 4).ToString(ValueFormat)
                    Dim axisSize = TextRenderer.MeasureText(axisText, labelFont)
                    TextRenderer.DrawText(g, axisText, labelFont, New Rectangle(If(rtl, chartArea.Right + 4, chartArea.Left - axisSize.Width - 4), gy - axisSize.Height \ 2, axisSize.Width, axisSize.Height), ModernTheme.TextSecondary, flags)
                Next
            End Using

            Dim count As Integer = _labels.Count
            ' For example, 5 labels across a width of 400 are spaced 100 pixels apart. A single
            ' label is centred instead.
            Dim spacing As Single = If(count <= 1, CSng(0), CSng(chartArea.Width) / (count - 1))
            Dim xPos As Func(Of Integer, Single) = Function(i) If(count <= 1, chartArea.Left + chartArea.Width / 2.0F, If(rtl, chartArea.Right - spacing * i, chartArea.Left + spacing * i))
            ' Roughly one label is allowed per 70 pixels. For example, a width of 350 allows 5
            ' labels, so 12 labels give a step of 3 and only indices 0, 3, 6 and 9 are drawn.
            Dim labelStep As Integer = Math.Max(1, CInt(Math.Ceiling(count / Math.Max(1.0, chartArea.Width / 70.0))))
            For li = 0 To count - 1 Step labelStep
                Dim labelSize = TextRenderer.MeasureText(_labels(li), labelFont)
                TextRenderer.DrawText(g, _labels(li), labelFont, New Rectangle(CInt(xPos(li) - labelSize.Width / 2), chartArea.Bottom + 4, labelSize.Width, labelSize.Height), ModernTheme.TextSecondary, flags)
            Next

            For Each s In _series
                Dim pts As New List(Of PointF)
                ' Plotting stops at whichever is shorter, the labels or the series values. Extra
                ' values are ignored, and an empty series leaves n at -1 so nothing is added.
                Dim n As Integer = Math.Min(count, s.Values.Length) - 1
                For i = 0 To n
                    ' Negative values are clamped to the bottom of the chart.
                    pts.Add(New PointF(xPos(i), CSng(chartArea.Bottom - chartArea.Height * (Math.Max(0.0, s.Values(i)) / maxValue))))
                Next

                If pts.Count = 0 Then
                    Continue For
                End If

                Using linePen As New Pen(s.Color, 2.2F) With {.LineJoin = Drawing2D.LineJoin.Round}
                    ' A single point gets only its dot, because DrawLines needs at least two
                    ' points.
                    If pts.Count > 1 Then
                        g.DrawLines(linePen, pts.ToArray())
                    End If
                End Using
                Using dot As New SolidBrush(s.Color)
                    For Each pt In pts
                        g.FillEllipse(dot, pt.X - 2.5F, pt.Y - 2.5F, 5, 5)
                    Next
                End Using
            Next
        End Using
    End Sub
End Class
