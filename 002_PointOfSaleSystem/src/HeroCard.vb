' Paints a fixed-height banner card: a horizontal accent gradient clipped to a rounded outline
' with two faint white glow ellipses, a clock and date on the left, and three right-aligned text
' lines (greeting, brand, context) on the right. All drawing happens in OnPaint through the shared
' ModernTheme helpers, with the text taken from the three string properties. The time is read
' while painting, so it changes only when the control repaints.
Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Globalization

Public Class HeroCard
    Inherits ModernCard

    ''' <summary>Page greeting line (e.g. "Receiving").</summary>
    Public Property Greeting As String = String.Empty

    Public Property BrandLine As String = String.Empty

    Public Property ContextLine As String = String.Empty

    Public Sub New()
        MyBase.New()
        MyBase.CornerRadius = 14
        MyBase.BorderColor = Color.Empty
        ' A height of 118 leaves room for the lowest text row, which spans y 80 to 102.
        Me.Height = 118
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)

        Dim rect As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        ' Returns before painting anything when the control is collapsed, because a gradient brush
        ' cannot be built over a zero-size rectangle.
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Return

        Using path As GraphicsPath = ModernTheme.RoundedPath(rect, MyBase.CornerRadius)
            Using fill As New LinearGradientBrush(rect, ModernTheme.Accent, ModernTheme.Shade(ModernTheme.Accent, 0.34F), LinearGradientMode.Horizontal)
                g.FillPath(fill, path)
            End Using

            ' Saving and restoring the graphics state keeps the glow ellipses inside the rounded
            ' corners without clipping the text drawn afterwards.
            Dim state As GraphicsState = g.Save()
            g.SetClip(path, CombineMode.Intersect)
            Using glow As New SolidBrush(Color.FromArgb(18, 255, 255, 255))
                Dim midX As Integer = rect.Width \ 2
                g.FillEllipse(glow, midX - 40, -80, 200, 200)
                g.FillEllipse(glow, midX + 90, 46, 130, 130)
            End Using
            g.Restore(state)
        End Using

        Const textLeft As Integer = 24
        Const clockWidth As Integer = 190
        Dim greetingRight As Integer = rect.Width - 24
        ' For a 600-pixel-wide control, rect.Width is 599 and greetingRight is 575, so
        ' greetingWidth is 575 - 24 - 190 = 361. The text box then starts at 599 - 24 - 361 = 214.
        ' Narrow controls fall back to a 40-pixel minimum.
        Dim greetingWidth As Integer = Math.Max(40, greetingRight - textLeft - clockWidth)
        Using sf As New StringFormat()
            sf.Alignment = StringAlignment.Far
            sf.Trimming = StringTrimming.EllipsisCharacter
            sf.FormatFlags = StringFormatFlags.NoWrap

            Using f As Font = ModernTheme.GetFont(17, FontStyle.Bold)
                Using b As New SolidBrush(Color.White)
                    g.DrawString(Me.Greeting, f, b, New RectangleF(rect.Right - textLeft - greetingWidth, 22, greetingWidth, 30), sf)
                End Using
            End Using

            Using f As Font = ModernTheme.GetFont(10.5F, FontStyle.Regular)
                Using b As New SolidBrush(Color.FromArgb(226, 232, 240))
                    g.DrawString(Me.BrandLine, f, b, New RectangleF(rect.Right - textLeft - greetingWidth, 56, greetingWidth, 22), sf)
                    g.DrawString(Me.ContextLine, f, b, New RectangleF(rect.Right - textLeft - greetingWidth, 80, greetingWidth, 22), sf)
                End Using
            End Using

            ' Reuses the same StringFormat, so the clock keeps the no-wrap and ellipsis settings.
            sf.Alignment = StringAlignment.Near
            Using f As Font = ModernTheme.GetFont(24, FontStyle.Bold)
                Using b As New SolidBrush(Color.White)
                    ' Invariant culture keeps the AM/PM marker the same in every locale. The date
                    ' line below uses the current culture, so its day name follows the user's
                    ' locale.
                    g.DrawString(DateTime.Now.ToString("hh:mm tt", CultureInfo.InvariantCulture),
                                 f, b, New RectangleF(textLeft, 28, clockWidth, 38), sf)
                End Using
            End Using
            Using f As Font = ModernTheme.GetFont(10, FontStyle.Regular)
                Using b As New SolidBrush(Color.FromArgb(214, 222, 235))
                    g.DrawString(DateTime.Now.ToString("dddd  dd/MM/yyyy"), f, b,
                                 New RectangleF(textLeft, 70, clockWidth + 40, 22), sf)
                End Using
            End Using
        End Using
    End Sub
End Class
