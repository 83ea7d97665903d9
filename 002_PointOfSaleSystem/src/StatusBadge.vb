' Draws a document-status pill: a rounded capsule tinted with the status tone, a glyph and, unless
' Compact is set, the status label. Setting Status or Compact repaints the badge, and
' MeasuredWidth lets a container size it to the current label. Glyph and label positions are
' computed left-to-right and mirrored through ModernRtl when the badge resolves to right-to-left.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports GeneralApp.Class_Contract
Imports PointOfSale_System.PublicVariables

''' <summary>
''' شارة حالة المستند: كبسولة بلون دلالي + رمز واسم. لون الكبسولة يُؤخذ
''' من <see cref="DocStatusInfo.Tone"/>.
''' </summary>
Public Class StatusBadge
    Inherits Control

    Private _status As DocStatus = DocStatus.Draft
    Private _compact As Boolean = False

    Public Sub New()
        ' Double-buffered user painting avoids flicker. ResizeRedraw repaints the whole capsule on
        ' resize, and SupportsTransparentBackColor allows the transparent background set below.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.SupportsTransparentBackColor Or
                 ControlStyles.UserPaint, True)
        BackColor = Color.Transparent
        Height = 26
        Width = 120
    End Sub

    Public Property Status As DocStatus
        Get
            Return _status
        End Get
        Set(value As DocStatus)
            _status = value
            Invalidate()
        End Set
    End Property

    ''' <summary>نسخة مدمجة: رمز فقط (للجداول الضيّقة والأيقونات).</summary>
    Public Property Compact As Boolean
        Get
            Return _compact
        End Get
        Set(value As Boolean)
            _compact = value
            Invalidate()
        End Set
    End Property

    ''' <summary>العرض الطبيعي اللازم لعرض الشارة كاملةً حسب الاسم الحالي.</summary>
    Public Function MeasuredWidth() As Integer
        ' Compact badges are a fixed 34 pixels. Otherwise the width is the label text plus fixed
        ' padding and glyph space, so a label measuring 50 pixels gives 50 + 16 + 14 + 6 = 86.
        If _compact Then Return 34
        ' CreateGraphics uses the control's handle, so calling this before the badge is shown
        ' creates that handle.
        Using f = ModernTheme.CaptionFont, g = CreateGraphics()
            Dim labelText = DocStatusInfo.Label(_status)
            Dim textW = CInt(Math.Ceiling(g.MeasureString(labelText, f).Width))
            Return textW + 16 + 14 + 6
        End Using
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)
        Dim tone = DocStatusInfo.Tone(_status)

        ' One pixel is taken off the width and height so the pen stays inside the control, and
        ' Math.Max keeps the rectangle at least 1x1. The radius is half the height, which gives
        ' fully round ends: a height of 26 gives 25 and a radius of 12.
        Dim cap = New Rectangle(0, 0, Math.Max(1, Width - 1), Math.Max(1, Height - 1))
        Dim radius = cap.Height \ 2
        Using path = ModernTheme.RoundedPath(cap, radius)
            Using fill As New SolidBrush(ModernTheme.Mix(ModernTheme.Surface, tone, 0.14F))
                g.FillPath(fill, path)
            End Using
            Using border As New Pen(ModernTheme.Mix(ModernTheme.Surface, tone, 0.35F))
                g.DrawPath(border, path)
            End Using
        End Using

        Dim glyph = DocStatusInfo.Glyph(_status)
        If _compact Then
            Using f = ModernTheme.GetSymbolFont(10, FontStyle.Bold),
              b As New SolidBrush(tone), sf As New StringFormat()
                sf.Alignment = StringAlignment.Center : sf.LineAlignment = StringAlignment.Center
                g.DrawString(glyph, f, b, New RectangleF(0, 0, Width, Height), sf)
            End Using
        Else
            ' The glyph sits in 14 pixels starting at 8, and the text starts right after it at 22
            ' with 8 pixels spare at the far end. At Width 120 under RTL, the glyph moves to
            ' 98–112 and the text to 8–98.
            Dim glyphRect As New RectangleF(8, 0, 14, Height)
            Dim textRect As New RectangleF(22, 0, Math.Max(4, Width - 30), Height)
            glyphRect = ModernRtl.Logical(Me, glyphRect) : textRect = ModernRtl.Logical(Me, textRect)
            Using gf = ModernTheme.GetSymbolFont(9, FontStyle.Bold),
              gb As New SolidBrush(tone), gsf As New StringFormat()
                gsf.Alignment = StringAlignment.Center : gsf.LineAlignment = StringAlignment.Center
                g.DrawString(glyph, gf, gb, glyphRect, gsf)
            End Using
            Using f = ModernTheme.GetFont(8.5F, FontStyle.Bold),
                b As New SolidBrush(ModernTheme.Shade(tone, 0.15F)),
                sf = ModernRtl.Format(Me, ModernRtl.Near(Me))
                g.DrawString(DocStatusInfo.Label(_status), f, b, textRect, sf)
            End Using
        End If
    End Sub

End Class
