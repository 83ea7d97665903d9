Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

' Read-only metric tile: glyph + caption over a BIG value + optional
' hint line, with a tonal accent stripe. Shrinks the value text down
' to 12pt when the number is long, then wraps it at smaller sizes,
' and truncates caption/hint with an ellipsis.
Public Class StatTile
    Inherits ModernCard

    ''' <summary>
    ''' One ToolTip is shared by every StatTile. SetToolTip keeps a separate text for each
    ''' control, so tiles do not overwrite each other's tips.
    ''' </summary>
    Private Shared ReadOnly _tips As New ToolTip()

    Private _caption As String = ""
    Private _value As String = "—"
    Private _hint As String = ""
    Private _glyph As String = ""
    Private _tone As Color = ModernTheme.Info

    ''' <summary>
    ''' Height 104 holds the caption (y 20–38), the single-line value (starting at y 38) and the
    ''' hint (y 74–92).
    ''' </summary>
    Public Sub New()
        CornerRadius = 12
        StripSide = DockStyle.Right
        StripThickness = 4
        Me.Height = 104
    End Sub

    Public Property Caption() As String
        Get
            Return _caption
        End Get
        Set(ByVal value As String)
            _caption = If(value, "")
            Me.Invalidate()
        End Set
    End Property

    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            ' Null or empty becomes the dash, so Value never returns an empty string. The
            ' tooltip appears only above 12 characters, and Nothing removes a tooltip left by
            ' an earlier long value.
            _value = If(String.IsNullOrEmpty(value), "—", value)
            ' Show long values in full as a tooltip.
            _tips.SetToolTip(Me, If(_value.Length > 12, _value, Nothing))
            Me.Invalidate()
        End Set
    End Property

    Public Property Hint() As String
        Get
            Return _hint
        End Get
        Set(ByVal value As String)
            _hint = If(value, "")
            Me.Invalidate()
        End Set
    End Property

    Public Property Glyph() As String
        Get
            Return _glyph
        End Get
        Set(ByVal value As String)
            _glyph = If(value, "")
            Me.Invalidate()
        End Set
    End Property

    Public Property Tone() As Color
        Get
            Return _tone
        End Get
        Set(ByVal value As Color)
            ' This also overwrites StripColor. A custom stripe must be assigned after Tone, or
            ' the next Tone change replaces it.
            _tone = value
            ' Keep the stripe aligned with the tone unless a custom
            ' stripe was set afterwards.
            Me.StripColor = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The base card is painted first, so everything below draws on top of it.
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)

        ' Tight implies narrow. For example, width 200 is narrow only: a 32px medallion at x
        ' 150, textRight 142, available 124.
        Dim narrow As Boolean = Me.Width < 230
        Dim tight As Boolean = Me.Width < 170

        ' ── Tonal glyph medallion, sized down for narrow tiles ────
        Dim glyphRect As Rectangle = If(tight,
            New Rectangle(Me.Width - 38, 22, 24, 24),
            If(narrow,
               New Rectangle(Me.Width - 50, 20, 32, 32),
               New Rectangle(Me.Width - 68, 20, 44, 44)))
        Using bg As New SolidBrush(ModernTheme.Mix(ModernTheme.Surface, _tone, 0.15F))
            g.FillEllipse(bg, glyphRect)
        End Using
        If _glyph.Length > 0 Then
            Using gf As Font = ModernTheme.GetFont(If(tight, 9.0F, If(narrow, 11.0F, 14.0F)), FontStyle.Bold)
                Using gb As New SolidBrush(_tone)
                    Using gsf As New StringFormat()
                        gsf.Alignment = StringAlignment.Center
                        gsf.LineAlignment = StringAlignment.Center
                        g.DrawString(_glyph, gf, gb, New RectangleF(glyphRect.X, glyphRect.Y, glyphRect.Width, glyphRect.Height), gsf)
                    End Using
                End Using
            End Using
        End If

        ' ── Caption + value, truncated so nothing overflows ───────
        Dim textRight As Integer = If(tight, Me.Width - 44, If(narrow, Me.Width - 58, Me.Width - 80))
        Dim textLeft As Integer = If(tight, 10, 18)
        ' Floored at 20 so a very slim tile still gets a positive layout width.
        Dim available As Integer = Math.Max(20, textRight - textLeft)

        Using sf As New StringFormat()
            ' Far alignment pushes the text against the right edge, next to the medallion.
            sf.Alignment = StringAlignment.Far
            sf.Trimming = StringTrimming.EllipsisCharacter
            sf.FormatFlags = StringFormatFlags.NoWrap

            Using cf As Font = ModernTheme.FitFont(g, _caption, available, 8.25F, 7.0F, FontStyle.Regular)
                Using cb As New SolidBrush(ModernTheme.TextSecondary)
                    g.DrawString(_caption, cf, cb, New RectangleF(textLeft, 20, available, 18), sf)
                End Using
            End Using

            ' Value starts at the maximum font size (21) and steps down.
            Using vb As New SolidBrush(ModernTheme.TextPrimary)
                ' Tries 21, 20, … 12pt, ten sizes, and keeps the largest that fits on one
                ' line.
                Dim sz As Single = 21.0F
                Dim fit As Boolean = False
                ' 1. Try fitting perfectly on a single line without wrapping first
                Do While sz >= 12.0F
                    Using vf As Font = ModernTheme.GetFont(sz, FontStyle.Bold)
                        If g.MeasureString(_value, vf).Width <= available Then
                            ' Shift smaller sizes down so the value stays
                            ' visually balanced inside the 34px block.
                            g.DrawString(_value, vf, vb, New RectangleF(textLeft, 38 + (21.0F - sz) * 0.6F, available, 34), sf)
                            fit = True
                        End If
                    End Using
                    ' Leave at the first fit, so the value is drawn exactly once.
                    If fit Then Exit Do
                    sz -= 1.0F
                Loop

                ' 2. If it's still too wide at 12pt (e.g. huge numbers),
                ' let it wrap and step the font down to 8.0pt so it
                ' stays inside the 42px block.
                If Not fit Then
                    Using wrapSf As New StringFormat()
                        wrapSf.Alignment = StringAlignment.Far
                        wrapSf.LineAlignment = StringAlignment.Center
                        wrapSf.Trimming = StringTrimming.EllipsisWord

                        ' Steps of 0.5 are exact in Single, so the loop does reach 8.0 and the
                        ' last pass runs.
                        For tryVal As Single = 12.0F To 8.0F Step -0.5F
                            Using vf As Font = ModernTheme.GetFont(tryVal, FontStyle.Bold)
                                ' At 8pt the height test is skipped. The value is then always
                                ' drawn, trimmed at a word with an ellipsis if it is still too
                                ' tall.
                                If tryVal <= 8.0F OrElse g.MeasureString(_value, vf, available).Height <= 40 Then
                                    g.DrawString(_value, vf, vb, New RectangleF(textLeft, 34, available, 42), wrapSf)
                                    Exit For
                                End If
                            End Using
                        Next
                    End Using
                End If
            End Using

            ' ── Hint ─────────────────────────────────────────────
            If _hint.Length > 0 Then
                Using hf As Font = ModernTheme.CaptionFont
                    Using hb As New SolidBrush(ModernTheme.TextSecondary)
                        g.DrawString(_hint, hf, hb, New RectangleF(textLeft, 74, available, 18), sf)
                    End Using
                End Using
            End If
        End Using
    End Sub


End Class
