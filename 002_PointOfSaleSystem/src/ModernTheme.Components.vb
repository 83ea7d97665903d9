' Defines four owner-drawn dashboard controls and one small data class, all styled through the
' ModernTheme palette and font helpers and laid out through the ModernRtl helpers. KpiTile
' repaints a caption, a dominant value, a period-change chip, comparison wording and an optional
' sparkline from fields that its property setters store before they invalidate. EmptyStatePanel,
' ErrorStatePanel and SkeletonPanel each fill their container and stand for a section with no
' data, a failed load or a load in progress. Those three panels position their child controls
' around the vertical centre in OnLayout and paint their decorations in OnPaint. FilterChipItem
' composes a chip's display text from a label and a value.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

''' <summary>
''' KPI tile designed for scanability: a title/value pair, an explicit period-over-
''' period comparison, and (optionally) a minimal sparkline trend.
''' </summary>
Public Class KpiTile
    Inherits ModernCard

    Private _caption As String = String.Empty
    ''' <summary>
    ''' Starts as an em dash, the same placeholder the Value setter substitutes for empty input, so
    ''' a new tile never paints a blank figure.
    ''' </summary>
    Private _value As String = "—"
    Private _comparison As String = String.Empty
    ''' <summary>
    ''' Nothing means no change chip is drawn, and the comparison text then starts at the left
    ''' padding.
    ''' </summary>
    Private _changePercent As Double? = Nothing
    Private _higherIsBetter As Boolean = True
    Private _tone As Color = ModernTheme.Info
    Private _glyph As String = String.Empty
    Private _spark As Double() = Nothing
    ''' <summary>
    ''' Set by the mouse enter and leave handlers and read only by OnPaint to tint the border.
    ''' </summary>
    Private _hover As Boolean

    ''' <summary>
    ''' Sets the inherited card's shape: 12px corners and a 3px strip along the top. The default
    ''' height of 128 fits the fixed vertical slots used in OnPaint.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        CornerRadius = 12
        StripSide = DockStyle.Top
        StripThickness = 3
        Height = 128
        Cursor = Cursors.Hand
    End Sub

    Public Property Caption As String
        Get
            Return _caption
        End Get
        Set(value As String)
            _caption = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    ''' <summary>Formatted value shown as the dominant figure.</summary>
    Public Property Value As String
        Get
            Return _value
        End Get
        Set(value As String)
            _value = If(String.IsNullOrEmpty(value), "—", value)
            Invalidate()
        End Set
    End Property

    ''' <summary>Comparison wording, e.g. «مقارنة بالشهر الماضي».</summary>
    Public Property Comparison As String
        Get
            Return _comparison
        End Get
        Set(value As String)
            ' Comparison and Glyph turn Nothing into an empty string because OnPaint tests their
            ' Length, which would throw on Nothing.
            _comparison = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    ''' <summary>Percent change vs the comparison period; <c>Nothing</c> hides the chip.</summary>
    Public Property ChangePercent As Double?
        Get
            Return _changePercent
        End Get
        Set(value As Double?)
            _changePercent = value
            Invalidate()
        End Set
    End Property

    ''' <summary>When True a rise is good (revenue); when False a rise is bad (costs).</summary>
    Public Property HigherIsBetter As Boolean
        Get
            Return _higherIsBetter
        End Get
        Set(value As Boolean)
            _higherIsBetter = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Accent tone — keep the palette restrained across the home screen.</summary>
    Public Property Tone As Color
        Get
            Return _tone
        End Get
        Set(value As Color)
            _tone = value
            ' The card's StripColor is pushed here as well, so the accent strip and the tile's own
            ' tone always match.
            StripColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Optional small glyph (symbol font character) shown in the top corner.</summary>
    Public Property Glyph As String
        Get
            Return _glyph
        End Get
        Set(value As String)
            _glyph = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    ''' <summary>Optional recent values rendered as a minimal line.</summary>
    Public Property Trend As Double()
        Get
            Return _spark
        End Get
        Set(value As Double())
            ' The array is kept as given, so later edits to the same array only appear after
            ' something else invalidates the tile.
            _spark = value
            Invalidate()
        End Set
    End Property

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

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' The border is chosen before the base paints, so the card frame shows the hover state
        ' with a 60% mix toward the tone.
        BorderColor = If(_hover, ModernTheme.Mix(ModernTheme.Border, _tone, 0.6F), ModernTheme.Border)
        MyBase.OnPaint(e)

        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)

        Dim pad = 16
        ' Inner width after 16px padding on each side; every row below lays out inside it.
        Dim contentW = Width - pad * 2

        ' Soft tinted glyph tile outside the reading path.
        Dim tileRect = New Rectangle(Width - pad - 40, pad + 4, 40, 40)
        ' The rectangle is computed at the top-right in left-to-right terms and then passed
        ' through ModernRtl.Logical, like the other rectangles here.
        tileRect = ModernRtl.Logical(Me, tileRect)
        ModernTheme.FillRounded(g, ModernTheme.Mix(ModernTheme.Surface, _tone, 0.15F), tileRect, 12)

        If _glyph.Length > 0 Then
            Using f = ModernTheme.GetSymbolFont(13, FontStyle.Bold)
                Using b As New SolidBrush(_tone)
                    Using sf As New StringFormat()
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        g.DrawString(_glyph, f, b, New RectangleF(tileRect.X, tileRect.Y, tileRect.Width, tileRect.Height), sf)
                    End Using
                End Using
            End Using
        End If

        ' Reserves 50px (the 40px glyph tile plus a 10px gap) so the caption and value do not run
        ' under the tile; the floor of 30 keeps very narrow tiles drawable.
        Dim textW = Math.Max(30, contentW - 50)

        ' Caption.
        Using f = ModernTheme.CaptionFont
            Using b As New SolidBrush(ModernTheme.TextSecondary)
                Using sf = ModernRtl.Format(Me, ModernRtl.Near(Me), False)
                    g.DrawString(_caption, f, b,
                                 ModernRtl.Logical(Me, New RectangleF(pad, pad + 2, textW, 18)), sf)
                End Using
            End Using
        End Using

        ' Dominant value.
        Using f = ModernTheme.MetricFont
            Using b As New SolidBrush(ModernTheme.TextPrimary)
                Using sf = ModernRtl.Format(Me, ModernRtl.Near(Me), False)
                    g.DrawString(_value, f, b,
                                 ModernRtl.Logical(Me, New RectangleF(pad, pad + 22, textW, 34)), sf)
                End Using
            End Using
        End Using

        ' Change badge + comparison.
        Dim changeW As Integer = 0
        ' Rows sit at fixed offsets: the caption at pad+2, the value at pad+22 and the chip row at
        ' pad+62. With the default Height of 128, the chip row spans y 78–97 and the sparkline
        ' (Height-30, 20 tall) spans y 98–118.
        If _changePercent.HasValue Then
            changeW = DrawChange(g, pad, pad + 62)
        End If

        If _comparison.Length > 0 Then
            ' Comparison text starts after the chip's width plus the 8px gap returned by
            ' DrawChange, or at the padding when there is no chip. Its width shrinks by the same
            ' amount, with a floor of 20.
            Dim comparisonX = pad + changeW
            Using f = ModernTheme.CaptionFont
                Using b As New SolidBrush(ModernTheme.TextSecondary)
                    Using sf = ModernRtl.Format(Me, ModernRtl.Near(Me), False)
                        g.DrawString(_comparison, f, b,
                                     ModernRtl.Logical(Me, New RectangleF(comparisonX, pad + 62,
                                                                          Math.Max(20, contentW - changeW), 20)), sf)
                    End Using
                End Using
            End Using
        End If

        ' Always called; DrawSparkline returns on its own when there is too little data or too
        ' little space.
        DrawSparkline(g, New Rectangle(pad, Height - 30, contentW, 20))
    End Sub

    ''' <summary>
    ''' Builds an arrow and magnitude chip sized to the measured text plus 14px. It returns the
    ''' horizontal space consumed, including an 8px gap, so the caller can place the comparison text
    ''' after it.
    ''' </summary>
    Private Function DrawChange(g As Graphics, x As Integer, y As Integer) As Integer
        Dim change = _changePercent.Value
        Dim up = change >= 0
        ' A rise is good when HigherIsBetter is True, and a fall is good when it is False. For
        ' example, -3.24 with HigherIsBetter False gives up False and good True, so the chip uses
        ' the Success tone and reads "▼ 3.2%".
        Dim good = If(up, _higherIsBetter, Not _higherIsBetter)
        ' Any magnitude under 0.05 counts as flat: gray tone and a → arrow whatever the sign. The
        ' "0.#" format then renders a value such as 0.03 as "0".
        Dim chipTone As Color =
            If(Math.Abs(change) < 0.05, ModernTheme.TextSecondary,
               If(good, ModernTheme.Success, ModernTheme.Danger))
        Dim arrow = If(Math.Abs(change) < 0.05, "→", If(up, "▲", "▼"))
        Dim changeText = arrow & " " & Math.Abs(change).ToString("0.#") & "%"

        Dim textW As Single
        Using f = ModernTheme.GetFont(8.5F, FontStyle.Bold)
            textW = g.MeasureString(changeText, f).Width
        End Using
        ' The returned width comes from this unmirrored rectangle, so the caller's offset is the
        ' same in either reading direction.
        Dim rect = New Rectangle(x, y, CInt(textW) + 14, 19)
        Dim logical = ModernRtl.Logical(Me, rect)
        ModernTheme.FillRounded(g, ModernTheme.Mix(ModernTheme.Surface, chipTone, 0.16F), logical, 9)
        Using f = ModernTheme.GetFont(8.5F, FontStyle.Bold)
            Using b As New SolidBrush(ModernTheme.Shade(chipTone, 0.1F))
                Using sf As New StringFormat()
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Center
                    g.DrawString(changeText, f, b,
                                 New RectangleF(logical.X, logical.Y, logical.Width, logical.Height), sf)
                End Using
            End Using
        End Using
        Return rect.Width + 8
    End Function

    Private Sub DrawSparkline(g As Graphics, area As Rectangle)
        ' DrawLines needs at least two points, and the x step divides by Length-1, which would be
        ' zero for a single value.
        If _spark Is Nothing OrElse _spark.Length < 2 OrElse area.Width <= 4 OrElse area.Height <= 4 Then
            Return
        End If

        Dim lo = _spark(0)
        Dim hi = _spark(0)
        For Each v In _spark
            If v < lo Then lo = v
            If v > hi Then hi = v
        Next
        Dim range = hi - lo
        ' For a flat series the range is forced to 1 to avoid dividing by zero; every point then
        ' normalizes to 0 and the line lies along the bottom.
        If range <= 0 Then range = 1

        Dim pts = New PointF(_spark.Length - 1) {}
        ' Spreads the points over the full width, so the first sits at area.X and the last at
        ' area.Right.
        Dim stepX = CSng(area.Width) / CSng(_spark.Length - 1)
        For i = 0 To _spark.Length - 1
            Dim n = (_spark(i) - lo) / range
            Dim px = area.X + stepX * i
            ' Y is inverted because screen y grows downward: n=1 maps to area.Y+1 and n=0 to
            ' area.Bottom-1. For example, {10,20,15} in a 100×20 area gives range 10 and stepX 50,
            ' placing points at x offsets 0, 50 and 100 with y at Bottom-1, Bottom-19 and
            ' Bottom-10.
            Dim py = area.Bottom - CSng(n * (area.Height - 2)) - 1
            pts(i) = New PointF(px, py)
        Next
        ' Mirrors each x across the full control width. Because the area is inset by pad on both
        ' sides, the line stays within the same band, and in RTL the newest value lands on the
        ' left.
        If ModernRtl.IsRtl(Me) Then
            For i = 0 To pts.Length - 1
                pts(i) = New PointF(Width - pts(i).X, pts(i).Y)
            Next
        End If

        ' The line is mixed 75% toward the tone, lighter than the full-tone dot drawn at the last
        ' point.
        Using p As New Pen(ModernTheme.Mix(ModernTheme.Surface, _tone, 0.75F), 1.8F)
            p.LineJoin = LineJoin.Round
            p.StartCap = LineCap.Round
            p.EndCap = LineCap.Round
            g.DrawLines(p, pts)
        End Using

        ' End-point dot anchors the latest value.
        Dim last = pts(pts.Length - 1)
        Using b As New SolidBrush(_tone)
            g.FillEllipse(b, last.X - 2.5F, last.Y - 2.5F, 5, 5)
        End Using
    End Sub
End Class

''' <summary>
''' Shown when a section has nothing to display. Centers its title, description
''' and optional action button inside itself on every layout pass.
''' </summary>
Public Class EmptyStatePanel
    Inherits Panel

    ''' <summary>
    ''' These child controls are positioned in OnLayout; the orb and glyph are painted rather than
    ''' hosted as controls.
    ''' </summary>
    Private ReadOnly _title As New Label()
    Private ReadOnly _description As New Label()
    Private ReadOnly _action As New Button()
    Private _glyph As String = "☰"

    Public Event ActionClicked As EventHandler

    Public Sub New()
        ' ResizeRedraw repaints the centred orb whenever the size changes, and double buffering
        ' keeps the repeated repaints smooth.
        SetStyle(ControlStyles.UserPaint Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer, True)
        BackColor = ModernTheme.Surface
        Dock = DockStyle.Fill

        _title.AutoSize = False
        _title.Font = ModernTheme.GetFont(13, FontStyle.Bold)
        _title.ForeColor = ModernTheme.TextPrimary
        _title.TextAlign = ContentAlignment.MiddleCenter
        _title.Height = 28

        _description.AutoSize = False
        _description.Font = ModernTheme.BodyFont
        _description.ForeColor = ModernTheme.TextSecondary
        _description.TextAlign = ContentAlignment.MiddleCenter
        _description.Height = 44

        _action.FlatStyle = FlatStyle.Flat
        _action.FlatAppearance.BorderSize = 0
        _action.BackColor = ModernTheme.Accent
        _action.ForeColor = Color.White
        _action.Font = ModernTheme.GetFont(10, FontStyle.Bold)
        _action.Size = New Size(190, 40)
        _action.Cursor = Cursors.Hand
        _action.Visible = False
        ' The button click is re-raised as ActionClicked with the panel as sender, so callers
        ' subscribe to the panel instead of the inner button.
        AddHandler _action.Click, Sub() RaiseEvent ActionClicked(Me, EventArgs.Empty)

        Controls.Add(_title)
        Controls.Add(_description)
        Controls.Add(_action)
    End Sub

    Public Property Glyph As String
        Get
            Return _glyph
        End Get
        Set(value As String)
            _glyph = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Public Property Title As String
        Get
            Return _title.Text
        End Get
        Set(value As String)
            _title.Text = value
        End Set
    End Property

    Public Property Description As String
        Get
            Return _description.Text
        End Get
        Set(value As String)
            _description.Text = value
        End Set
    End Property

    Public Property ActionText As String
        Get
            Return _action.Text
        End Get
        Set(value As String)
            _action.Text = If(value, String.Empty)
            ' Visibility is judged from the incoming value, so whitespace-only text hides the
            ' button. PerformLayout then re-centres it.
            _action.Visible = Not String.IsNullOrWhiteSpace(value)
            PerformLayout()
        End Set
    End Property

    ''' <summary>
    ''' Everything is anchored to the vertical centre cy: title at cy-6, description at cy+24 and
    ''' button at cy+76. The width is clamped to 200–460 and centred; for example, Width 300 gives
    ''' w=260 and x=20.
    ''' </summary>
    Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        Dim cy = Height \ 2
        Dim w = Math.Min(460, Math.Max(200, Width - 40))
        Dim x = (Width - w) \ 2
        _title.SetBounds(x, cy - 6, w, _title.Height)
        _description.SetBounds(x, cy + 24, w, _description.Height)
        _action.Location = New Point((Width - _action.Width) \ 2, cy + 76)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)

        Dim d = 84
        ' The orb sits 110px above the centre and is 84 tall, so it ends at cy-26, above the
        ' title. In short panels it is clamped to 10px from the top.
        Dim orb = New Rectangle((Width - d) \ 2, (Height \ 2) - 110, d, d)
        If orb.Y < 10 Then
            orb.Y = 10
        End If
        Using b As New SolidBrush(ModernTheme.SurfaceAlt)
            g.FillEllipse(b, orb)
        End Using
        Using p As New Pen(ModernTheme.Border)
            g.DrawEllipse(p, orb)
        End Using

        If _glyph.Length > 0 Then
            Using f = ModernTheme.GetSymbolFont(26, FontStyle.Regular)
                Using b As New SolidBrush(ModernTheme.BorderStrong)
                    Using sf As New StringFormat()
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        g.DrawString(_glyph, f, b, New RectangleF(orb.X, orb.Y, orb.Width, orb.Height), sf)
                    End Using
                End Using
            End Using
        End If
    End Sub
End Class

''' <summary>
''' Shown when a section failed to load. User-facing text is supplied by the caller
''' (never a raw exception message); technical detail is disclosed on demand only.
''' </summary>
Public Class ErrorStatePanel
    Inherits Panel

    Private ReadOnly _title As New Label()
    Private ReadOnly _message As New Label()
    Private ReadOnly _retry As New Button()
    Private ReadOnly _details As New LinkLabel()
    ''' <summary>
    ''' Holds the detail from the latest ShowError call; the link handler reads it at click time.
    ''' </summary>
    Private _technical As String = String.Empty

    Public Event RetryClicked As EventHandler

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer, True)
        BackColor = ModernTheme.Surface
        Dock = DockStyle.Fill

        _title.AutoSize = False
        _title.Font = ModernTheme.GetFont(13, FontStyle.Bold)
        _title.ForeColor = ModernTheme.TextPrimary
        _title.TextAlign = ContentAlignment.MiddleCenter
        _title.Height = 28
        ' The title is set once here and no property changes it afterwards.
        _title.Text = UiText.T("تعذّر تحميل البيانات")

        _message.AutoSize = False
        _message.Font = ModernTheme.BodyFont
        _message.ForeColor = ModernTheme.TextSecondary
        _message.TextAlign = ContentAlignment.MiddleCenter
        _message.Height = 44

        _retry.FlatStyle = FlatStyle.Flat
        _retry.FlatAppearance.BorderSize = 1
        _retry.FlatAppearance.BorderColor = ModernTheme.BorderStrong
        _retry.BackColor = ModernTheme.Surface
        _retry.ForeColor = ModernTheme.TextPrimary
        _retry.Font = ModernTheme.GetFont(10, FontStyle.Bold)
        _retry.Size = New Size(150, 38)
        _retry.Text = UiText.T("إعادة المحاولة")
        _retry.Cursor = Cursors.Hand
        AddHandler _retry.Click, Sub() RaiseEvent RetryClicked(Me, EventArgs.Empty)

        _details.AutoSize = False
        _details.Height = 20
        _details.TextAlign = ContentAlignment.MiddleCenter
        _details.Font = ModernTheme.CaptionFont
        _details.LinkColor = ModernTheme.TextSecondary
        _details.Text = UiText.T("عرض التفاصيل التقنية")
        _details.Visible = False
        ' The dialog reads _technical when the link is clicked, so it always shows the detail from
        ' the most recent ShowError call.
        AddHandler _details.LinkClicked,
            Sub() MessageBox.Show(_technical, UiText.T("تفاصيل تقنية"),
                                  MessageBoxButtons.OK, MessageBoxIcon.Information)

        Controls.Add(_title)
        Controls.Add(_message)
        Controls.Add(_retry)
        Controls.Add(_details)
    End Sub

    ''' <param name="userMessage">Operator-facing Arabic explanation.</param>
    ''' <param name="technical">Optional raw detail, logged via the app logger.</param>
    ''' <param name="source">App-log <c>Type_Module</c> tag.</param>
    Public Sub ShowError(userMessage As String, Optional technical As String = "", Optional source As String = "UI")
        ' Only Nothing falls back to the default message; an empty string is shown as empty.
        _message.Text = If(userMessage, UiText.T("حدث خطأ غير متوقّع."))
        _technical = If(technical, String.Empty)
        _details.Visible = _technical.Length > 0
        ' Each call with non-empty detail writes one log entry tagged with source and the fixed
        ' "ErrorState" module, so repeated calls log repeatedly.
        If _technical.Length > 0 Then
            PublicFunctions.Log_Error(source, "ErrorState", _technical)
        End If
        ' Docked Fill and brought to front, the panel covers its sibling content; PerformLayout
        ' places the children for the current size.
        Visible = True
        BringToFront()
        PerformLayout()
    End Sub

    ''' <summary>
    ''' Uses the same centred layout as EmptyStatePanel, with the details link at cy+122, below the
    ''' 38px retry button that ends at cy+114.
    ''' </summary>
    Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        Dim cy = Height \ 2
        Dim w = Math.Min(460, Math.Max(200, Width - 40))
        Dim x = (Width - w) \ 2
        _title.SetBounds(x, cy - 6, w, _title.Height)
        _message.SetBounds(x, cy + 24, w, _message.Height)
        _retry.Location = New Point((Width - _retry.Width) \ 2, cy + 76)
        _details.SetBounds(x, cy + 122, w, _details.Height)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)

        Dim d = 84
        Dim orb = New Rectangle((Width - d) \ 2, (Height \ 2) - 110, d, d)
        If orb.Y < 10 Then
            orb.Y = 10
        End If
        ' Uses the same orb geometry as the empty state, with the fill mixed 10% and the "!" mixed
        ' 75% toward Danger.
        Using b As New SolidBrush(ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.1F))
            g.FillEllipse(b, orb)
        End Using
        Using f = ModernTheme.GetFont(30, FontStyle.Bold)
            Using b As New SolidBrush(ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.75F))
                Using sf As New StringFormat()
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Center
                    g.DrawString("!", f, b, New RectangleF(orb.X, orb.Y, orb.Width, orb.Height), sf)
                End Using
            End Using
        End Using
    End Sub
End Class

''' <summary>
''' Skeleton placeholder rendered while a section loads. A single shimmer bar sweeps
''' the surface; the timer only runs while the panel is visible.
''' </summary>
Public Class SkeletonPanel
    Inherits Panel

    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so the Tick handler can call Invalidate
    ''' directly.
    ''' </summary>
    Private ReadOnly _timer As New Timer()
    ''' <summary>
    ''' Ranges from -0.6 to 1.6. DrawBar maps 0 to 1 across a bar, and the extra range on each side
    ''' acts as a pause with the band off the bar.
    ''' </summary>
    Private _phase As Single = 0.0F
    Private _rows As Integer = 8
    Private _showHeader As Boolean = True

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer, True)
        BackColor = ModernTheme.Surface
        Dock = DockStyle.Fill
        _timer.Interval = 45
        AddHandler _timer.Tick,
            Sub()
                ' The phase advances 0.035 every 45ms, so one sweep over the 2.2 span takes about
                ' 63 ticks, roughly 2.8 seconds.
                _phase += 0.035F
                If _phase > 1.6F Then _phase = -0.6F
                Invalidate()
            End Sub
    End Sub

    ''' <summary>Number of placeholder list/row bands to render.</summary>
    Public Property Rows As Integer
        Get
            Return _rows
        End Get
        Set(value As Integer)
            ' Clamped to between 1 and 30 bands.
            _rows = Math.Max(1, Math.Min(30, value))
            Invalidate()
        End Set
    End Property

    ''' <summary>Render a taller KPI-deck placeholder band above the rows.</summary>
    Public Property ShowHeader As Boolean
        Get
            Return _showHeader
        End Get
        Set(value As Boolean)
            _showHeader = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Showing the panel resets the phase, so each sweep begins off the bar; hiding it stops
        ' the ticks and repaints.
        If Visible Then
            _phase = -0.6F
            _timer.Start()
        Else
            _timer.Stop()
        End If
    End Sub

    ''' <summary>
    ''' The timer is stopped and disposed with the panel, so no tick can invalidate a disposed
    ''' control.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            _timer.Stop()
            _timer.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)
        Dim pad = 16
        Dim y = pad

        If _showHeader Then
            ' The header bar spans the full usable width at a stronger 55% tint and takes 46px (34
            ' tall plus a 12px gap).
            DrawBar(g, New Rectangle(pad, y, Math.Max(40, Width - pad * 2), 34), 8, 0.55F)
            y += 46
        End If

        Dim rowH = 34
        For r = 0 To _rows - 1
            ' Stops as soon as the next 34px row would cross the bottom padding, so Rows is an
            ' upper limit rather than a guaranteed count.
            If y + rowH > Height - pad Then
                Exit Sub
            End If
            ' Five columns take 28/22/18/16/12% of the usable width (96% in total), each less 10px
            ' for the gap. For example, Width 600 gives usable 568, a first column of
            ' CInt(159.04)-10 = 149, and a second column starting at 16+149+10 = 175.
            Dim cols = New Integer() {28, 22, 18, 16, 12}
            Dim x = pad
            Dim usable = Math.Max(40, Width - pad * 2)
            For Each pct In cols
                Dim w = CInt(usable * pct / 100.0) - 10
                ' Columns narrower than 12px are skipped, and a column that would pass the right
                ' padding ends the row.
                If w < 12 Then Continue For
                If x + w > Width - pad Then Exit For
                ' A y offset of 9 with height 14 leaves 11px below, inside the 34px row.
                Dim rect = New Rectangle(x, y + 9, w, 14)
                DrawBar(g, ModernRtl.Logical(Me, rect), 7, 0.35F)
                x += w + 10
            Next
            y += rowH
        Next
    End Sub

    ''' <summary>
    ''' Paints a rounded base bar, then a translucent white band whose position comes from _phase.
    ''' Bars with no area are ignored.
    ''' </summary>
    Private Sub DrawBar(g As Graphics, r As Rectangle, radius As Integer, strength As Single)
        If r.Width <= 0 OrElse r.Height <= 0 Then
            Return
        End If
        Dim baseC = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.BorderStrong, strength)
        ModernTheme.FillRounded(g, baseC, r, radius)

        ' Shimmer band sweeping left→right across the bar (RTL-aware).
        Dim bandW = Math.Max(40, r.Width \ 3)
        Dim travel = _phase * (r.Width + bandW * 2)
        Dim bx = r.X - bandW + travel
        If ModernRtl.IsRtl(Me) Then
            ' In RTL this reduces to r.Right minus travel, so the band starts at the right edge
            ' and moves left.
            bx = r.Right + bandW - travel - bandW
        End If
        Dim band = New RectangleF(bx, r.Y, bandW, r.Height)
        ' Skips the gradient while the band lies wholly outside the bar, which covers the pause
        ' phases.
        If band.Right < r.X OrElse band.X > r.Right Then
            Return
        End If

        Using path = ModernTheme.RoundedPath(r, radius)
            ' Clipping to the rounded path keeps the rectangular band inside the corners. Save and
            ' Restore keep that clip from affecting later drawing.
            Dim saved = g.Save()
            g.SetClip(path, CombineMode.Intersect)
            Using lb As New LinearGradientBrush(band, Color.FromArgb(0, 255, 255, 255),
                                                Color.FromArgb(0, 255, 255, 255),
                                                LinearGradientMode.Horizontal)
                ' The ColorBlend overrides the brush's start and end colours: transparent, then
                ' white at alpha 150 in the middle, then transparent again.
                Dim cb As New ColorBlend(3)
                cb.Colors = New Color() {Color.FromArgb(0, 255, 255, 255),
                                         Color.FromArgb(150, 255, 255, 255),
                                         Color.FromArgb(0, 255, 255, 255)}
                cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
                lb.InterpolationColors = cb
                g.FillRectangle(lb, band)
            End Using
            g.Restore(saved)
        End Using
    End Sub
End Class

''' <summary>
''' A single active-filter/search chip's data: key, label and display value.
''' </summary>
Public Class FilterChipItem
    ''' <summary>
    ''' Key does not appear in Text.
    ''' </summary>
    Public Property Key As String = String.Empty
    ''' <summary>
    ''' Computed on every read: Label "Category" and Display "Drinks" give "Category: Drinks", and
    ''' an empty Label gives just "Drinks".
    ''' </summary>
    Public ReadOnly Property Text As String
        Get
            If String.IsNullOrEmpty(Label) Then
                Return Display
            Else
                Return Label & ": " & Display
            End If
        End Get
    End Property
    Public Property Label As String = String.Empty
    Public Property Display As String = String.Empty

    Public Sub New()
    End Sub

    Public Sub New(key As String, label As String, display As String)
        Me.Key = key
        Me.Label = label
        Me.Display = display
    End Sub
End Class
