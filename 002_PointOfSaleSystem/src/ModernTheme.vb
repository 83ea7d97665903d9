'''
''' Fluent-Light design system: a single source of truth for every colour, font and
''' geometry primitive used by the custom-drawn chrome and controls.
'''
'''
''' Two layers are intentionally kept apart:
'''   1. Cards and controls stay white (Fluent-Light).
'''   2. The ONLY accented chrome driven by the configured system colour is the
'''      sidebar + its active row + card accent stripes.
'''
Public NotInheritable Class ModernTheme

    ' --- Fluent brand defaults (factory values; reset-to-factory restores these).
    Public Const BrandBlueArgb As String = "-15377962" ' #1559D6 brighter modern blue
    ''' <summary>
    ''' A stored value equal to this is treated as unset and becomes BrandBlue.
    ''' </summary>
    Public Const LegacyDefaultArgb As String = "-8388608" ' the latest legacy default

    Private Sub New()
    End Sub


    ' ========================================================================
    ' SystemColor persistence helpers -- single source of truth for every consumer.
    ' ========================================================================

    '''
    ''' Normalizes the raw stored colour value to a valid signed-int ARGB string.
    ''' Treats blank / legacy default / non-numeric input as BrandBlue and preserves
    ''' valid user accents exactly -- including pure black (-16777216).
    '''
    Public Shared Function NormalizeSystemColor(raw As String) As String
        Dim t As String = (If(raw, String.Empty)).Trim()
        If t.Length = 0 OrElse t = LegacyDefaultArgb Then Return BrandBlueArgb
        Dim dummy As Integer
        ' TryParse also rejects values outside the Int32 range.
        If Not Integer.TryParse(t, dummy) Then Return BrandBlueArgb
        Return t
    End Function

    '''
    ''' Normalizes the raw stored text colour value to a valid signed-int ARGB
    ''' string. Empty or non-numeric input resolves to "-1".
    '''
    Public Shared Function NormalizeTextColor(raw As String) As String
        Dim t As String = (If(raw, String.Empty)).Trim()
        Dim dummy As Integer
        ' Any whole number in Int32 range is kept as typed, apart from trimming.
        If t.Length > 0 AndAlso Integer.TryParse(t, dummy) Then Return t
        Return "-1"
    End Function

    ''' Parses a nullable signed-int ARGB column value to a Color, falling back on invalid/missing input.
    Public Shared Function SafeArgb(raw As Object, fallback As Color) As Color
        Dim argb As Integer
        If raw IsNot Nothing AndAlso Not IsDBNull(raw) AndAlso
           Integer.TryParse(Convert.ToString(raw).Trim(), argb) Then
            Return Color.FromArgb(argb)
        End If
        Return fallback
    End Function

    ' ========================================================================
    ' ACCENT -- the one runtime-configurable colour (ring 2). Whatever the user
    ' picks in "System Color" drives the sidebar gradient + active row + accent
    ' strips. Controls/cards never read this directly.
    ' ========================================================================

    Public Shared ReadOnly BrandBlue As Color = Color.FromArgb(21, 89, 214)
    ''' <summary>
    ''' BrandBlue stays in place until LoadAccentFromSettings accepts a stored colour.
    ''' </summary>
    Private Shared _accent As Color = BrandBlue
    Public Shared ReadOnly Property Accent As Color
        Get
            Return _accent
        End Get
    End Property
    Public Shared ReadOnly Property AccentHover As Color
        Get
            ' 14% toward white. BrandBlue (21,89,214) becomes (54,112,220).
            Return Tint(_accent, 0.14F)
        End Get
    End Property
    Public Shared ReadOnly Property AccentPressed As Color
        Get
            Return Shade(_accent, 0.16F)
        End Get
    End Property
    Public Shared ReadOnly Property AccentSoft As Color
        Get
            Return Mix(Surface, _accent, 0.12F)
        End Get
    End Property

    ''' Bind the shared accent to the persisted system colour.
    ''' Idempotent: safe to call repeatedly when switching companies.
    Public Shared Sub LoadAccentFromSettings(rawSystemColor As String)
        Dim argb As Integer
        If Integer.TryParse(NormalizeSystemColor(rawSystemColor), argb) Then
            Dim c As Color = Color.FromArgb(argb)
            ' Colours with alpha of 32 or less, or luminance of 0.88 or more, are ignored, and the
            ' previous accent stays. It is not reset to BrandBlue. An accepted colour is always
            ' made fully opaque.
            If c.A > 32 AndAlso Luminance(c) < 0.88F Then _accent = Color.FromArgb(255, c.R, c.G, c.B)
        End If
    End Sub

    ''' Sidebar vertical gradient top. Derived from accent toward ink.
    Public Shared ReadOnly Property SidebarTop As Color
        Get
            ' 40% accent over InkDeep. BrandBlue gives (16,46,102).
            Return Mix(InkDeep, _accent, 0.4F)
        End Get
    End Property
    ''' Sidebar vertical gradient bottom (darker).
    Public Shared ReadOnly Property SidebarBottom As Color
        Get
            Return Mix(InkDeep, _accent, 0.22F)
        End Get
    End Property

    ' ========================================================================
    ' TYPOGRAPHY - Segoe UI by default, falling back to Tahoma, Arial and
    ' finally the generic sans-serif family if none is installed.
    ' ========================================================================

    ''' Resolved font family name.
    Private Shared _family As String
    Public Shared ReadOnly Property FontFamilyName As String
        Get
            ' The installed families are enumerated once, on first use, and the result is reused
            ' after that.
            If _family Is Nothing Then _family = ResolveFamily()
            Return _family
        End Get
    End Property
    Private Shared Function ResolveFamily() As String
        For Each name As String In {"Segoe UI", "Tahoma", "Arial"}
            For Each f As FontFamily In FontFamily.Families
                If String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase) Then Return name
            Next
        Next
        Return FontFamily.GenericSansSerif.Name
    End Function

    ''' Build a font at a given point size/style. Honours FontFamilyName.
    Public Shared Function GetFont(size As Single, Optional style As FontStyle = FontStyle.Regular) As Font
        Return New Font(FontFamilyName, size, style, GraphicsUnit.Point)
    End Function

    '''
    ''' Returns a font that fits text within width at size, stepping down to minSize.
    ''' Callers must dispose the returned font.
    '''
    Public Shared Function FitFont(g As Graphics, text As String, width As Single, size As Single, minSize As Single, Optional style As FontStyle = FontStyle.Regular) As Font
        Dim f As Font = GetFont(size, style)
        ' Steps down 0.5pt at a time and disposes each discarded font. It stops at minSize even if
        ' the text still overflows. A size that starts at or below minSize is returned without
        ' measuring.
        While size > minSize AndAlso g.MeasureString(If(text, ""), f).Width > width
            f.Dispose()
            size -= 0.5F
            f = GetFont(size, style)
        End While
        Return f
    End Function

    ''' Symbol/glyph font (arrows, chart marks). Segoe UI Symbol is a Windows
    ''' system font; fall back to the UI font if missing so glyphs never crash.
    Private Shared _symbolFamily As String
    Public Shared Function GetSymbolFont(size As Single, Optional style As FontStyle = FontStyle.Regular) As Font
        If _symbolFamily Is Nothing Then
            ' Defaults to the UI family so a missing symbol font still yields a usable font.
            _symbolFamily = FontFamilyName
            For Each f As FontFamily In FontFamily.Families
                If String.Equals(f.Name, "Segoe UI Symbol", StringComparison.OrdinalIgnoreCase) Then
                    _symbolFamily = "Segoe UI Symbol" : Exit For
                End If
            Next
        End If
        Return New Font(_symbolFamily, size, style, GraphicsUnit.Point)
    End Function

    ''' Screen titles.
    Public Shared ReadOnly Property TitleFont As Font
        Get
            ' Each read builds a new Font the caller owns. The same applies to every font property
            ' below.
            Return GetFont(15.0F, FontStyle.Bold)
        End Get
    End Property

    ''' Control titles and section headings.
    Public Shared ReadOnly Property HeadingFont As Font
        Get
            Return GetFont(11.5F, FontStyle.Bold)
        End Get
    End Property

    ''' Control body text (default labels, values).
    Public Shared ReadOnly Property BodyFont As Font
        Get
            Return GetFont(9.75F, FontStyle.Regular)
        End Get
    End Property
    Public Shared ReadOnly Property BodyBoldFont As Font
        Get
            Return GetFont(9.75F, FontStyle.Bold)
        End Get
    End Property

    ''' Muted captions / units / footnotes.
    Public Shared ReadOnly Property CaptionFont As Font
        Get
            Return GetFont(8.25F, FontStyle.Regular)
        End Get
    End Property

    ''' Large metric digits.
    Public Shared ReadOnly Property MetricFont As Font
        Get
            Return GetFont(21.0F, FontStyle.Bold)
        End Get
    End Property

    ' ========================================================================
    ' COLOUR PALETTE  (ring 1 - fixed semantic neutrals)
    ' ========================================================================

    ' Surfaces & structure.
    Public Shared ReadOnly Canvas As Color = Color.FromArgb(242, 244, 248) '  form backdrop.
    Public Shared ReadOnly Surface As Color = Color.White   ' card fill.
    Public Shared ReadOnly SurfaceAlt As Color = Color.FromArgb(248, 250, 252)  ' hover / secondary fill.
    Public Shared ReadOnly Border As Color = Color.FromArgb(226, 232, 240)  ' hairline card edge.
    Public Shared ReadOnly BorderStrong As Color = Color.FromArgb(203, 213, 225)  ' input edge.

    ' Ink readable on white surfaces.
    Public Shared ReadOnly TextPrimary As Color = Color.FromArgb(23, 32, 46)
    Public Shared ReadOnly TextSecondary As Color = Color.FromArgb(100, 116, 139)
    Private Shared ReadOnly Ink As Color = Color.FromArgb(20, 27, 42) '  sidebar mid-tone.
    Private Shared ReadOnly InkDeep As Color = Color.FromArgb(12, 17, 28) '  sidebar deep edge.

    ' Ink readable on the dark sidebar.
    Public Shared ReadOnly TextOnDark As Color = Color.FromArgb(232, 237, 245)
    Public Shared ReadOnly TextOnDarkMuted As Color = Color.FromArgb(148, 163, 184)

    ' Status semantics.
    Public Shared ReadOnly Success As Color = Color.FromArgb(22, 163, 74)
    Public Shared ReadOnly Info As Color = Color.FromArgb(37, 99, 235)
    Public Shared ReadOnly Warning As Color = Color.FromArgb(217, 119, 6)
    Public Shared ReadOnly Danger As Color = Color.FromArgb(220, 38, 38)

    ' ========================================================================
    ' COLOUR / GEOMETRY MATH
    ' ========================================================================

    ''' Linear blend of c1 into c2 by ratio ([0..1] where 1 returns c2).
    Public Shared Function Mix(c1 As Color, c2 As Color, ratio As Single) As Color
        ' The ratio is clamped. The result is always fully opaque, whatever the input alphas.
        ratio = Math.Max(0.0F, Math.Min(1.0F, ratio))
        Return Color.FromArgb(255,
            CInt(c1.R + (CSng(c2.R) - CSng(c1.R)) * ratio),
            CInt(c1.G + (CSng(c2.G) - CSng(c1.G)) * ratio),
            CInt(c1.B + (CSng(c2.B) - CSng(c1.B)) * ratio))
    End Function
    Public Shared Function Tint(c As Color, amount As Single) As Color
        Return Mix(c, Color.White, amount)
    End Function
    Public Shared Function Shade(c As Color, amount As Single) As Color
        Return Mix(c, Color.Black, amount)
    End Function

    ''' Relative luminance in [0..1].
    Public Shared Function Luminance(c As Color) As Single
        ' The weights sum to 1, so black gives 0 and white gives 1. BrandBlue gives about 0.325.
        Return (0.299F * c.R + 0.587F * c.G + 0.114F * c.B) / 255.0F
    End Function

    ''' Readable foreground to draw text/icons when placed on the given background.
    Public Shared Function OnColor(background As Color) As Color
        ' Below 0.6 the text is white. BrandBlue (about 0.325) gets white text.
        Return If(Luminance(background) < 0.6F, Color.White, TextPrimary)
    End Function

    ''' Rounded rectangle path. radius drives the corner curvature.
    Public Shared Function RoundedPath(r As Rectangle, radius As Integer) As Drawing2D.GraphicsPath
        Dim path As New Drawing2D.GraphicsPath()
        ' A non-positive radius or an empty rectangle falls back to a plain rectangle.
        If radius <= 0 OrElse r.Width <= 0 OrElse r.Height <= 0 Then
            path.AddRectangle(r)
            Return path
        End If
        ' The diameter is capped by the shorter side so corner arcs never overlap. Radius 20 on a
        ' 30px-high rectangle gives d = 30.
        Dim d As Integer = Math.Min(radius * 2, Math.Min(r.Width, r.Height))
        path.AddArc(r.X, r.Y, d, d, 180, 90)
        path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    ''' Fill a rounded rect with a solid colour.
    Public Shared Sub FillRounded(g As Graphics, fill As Color, r As Rectangle, radius As Integer)
        Using path = RoundedPath(r, radius)
            Using b As New SolidBrush(fill)
                g.FillPath(b, path)
            End Using
        End Using
    End Sub

    ''' Stroke a rounded rect outline.
    Public Shared Sub DrawRounded(g As Graphics, stroke As Color, r As Rectangle, radius As Integer, Optional thickness As Single = 1.0F)
        ' Shrinking by one pixel keeps the stroke on the right and bottom edges inside the
        ' rectangle's pixel area.
        Dim rr As New Rectangle(r.X, r.Y, Math.Max(0, r.Width - 1), Math.Max(0, r.Height - 1))
        Using path = RoundedPath(rr, radius)
            Using pen As New Pen(stroke, thickness)
                g.DrawPath(pen, path)
            End Using
        End Using
    End Sub

    ''' Subtle layered shadow
    Public Shared Sub DrawSoftShadow(g As Graphics, r As Rectangle, radius As Integer, Optional layers As Integer = 4)
        For i As Integer = layers To 1 Step -1
            ' Outer layers are drawn first. Each grows by i on every side and is shifted 2px down.
            Dim rr As New Rectangle(r.X - i, r.Y - i + 2, r.Width + i * 2, r.Height + i * 2)
            ' With 4 layers, alphas are 2, 3, 5 and 10. CInt rounds 0.5 to 0, so layers 20 and
            ' above are skipped.
            Dim a As Integer = CInt(10.0F / i)
            If a <= 0 Then Continue For
            Using path = RoundedPath(rr, radius + i)
                Using b As New SolidBrush(Color.FromArgb(a, 15, 23, 42))
                    g.FillPath(b, path)
                End Using
            End Using
        Next
    End Sub

    ''' Vertical linear gradient fill.
    Public Shared Sub FillVerticalGradient(g As Graphics, r As Rectangle, top As Color, bottom As Color)
        ' An empty rectangle is skipped, because LinearGradientBrush throws on zero width or
        ' height.
        If r.Width <= 0 OrElse r.Height <= 0 Then Return
        Using b As New Drawing2D.LinearGradientBrush(r, top, bottom, Drawing2D.LinearGradientMode.Vertical)
            g.FillRectangle(b, r)
        End Using
    End Sub

    ''' Apply the smooth rendering settings every custom-drawn control should use.
    Public Shared Sub PrepareGraphics(g As Graphics)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
    End Sub

    ''' Turn on WinForms double-buffering so OnPaint redraws are flicker-free.
    Public Shared Sub EnableDoubleBuffer(ctl As Control)
        If ctl Is Nothing Then Return
        Try
            ' DoubleBuffered is protected on Control, so it is reached through reflection. Any
            ' failure leaves the control unbuffered.
            Dim prop = GetType(Control).GetProperty("DoubleBuffered",
                Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If prop IsNot Nothing Then prop.SetValue(ctl, True, Nothing)
        Catch
        End Try
    End Sub

End Class
