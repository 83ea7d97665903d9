Imports System.Drawing.Drawing2D

''' <summary>
''' Picture of a sale card: the image fills the whole control (cropped, aspect kept, centred) and
''' the caption is written on a dark strip along the bottom. A PictureBox, so image loaders that
''' look for one inside the card find it.
''' </summary>
Public Class CoverPicture
    Inherits PictureBox

    Private _caption As String = ""

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Caption As String
        Get
            Return _caption
        End Get
        Set(value As String)
            _caption = If(value, "")
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        Dim g = pe.Graphics
        Dim r = ClientRectangle
        If r.Width <= 0 OrElse r.Height <= 0 Then Return
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.PixelOffsetMode = PixelOffsetMode.HighQuality

        Dim img = Image
        If img IsNot Nothing AndAlso img.Width > 0 AndAlso img.Height > 0 Then
            ' The larger scale covers the area; the overflow is cut equally on both sides.
            Dim scale = Math.Max(r.Width / img.Width, r.Height / img.Height)
            Dim w = CInt(img.Width * scale)
            Dim h = CInt(img.Height * scale)
            g.DrawImage(img, New Rectangle((r.Width - w) \ 2, (r.Height - h) \ 2, w, h))
        End If

        If _caption.Length > 0 Then
            Using f = ModernTheme.GetFont(9.0F, FontStyle.Bold)
                Dim stripH = Math.Min(r.Height, f.Height + 6)
                Dim strip As New Rectangle(0, r.Height - stripH, r.Width, stripH)
                Using b As New SolidBrush(Color.FromArgb(150, 0, 0, 0))
                    g.FillRectangle(b, strip)
                End Using
                TextRenderer.DrawText(g, _caption, f, strip, Color.White,
                    TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or
                    TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
            End Using
        End If
    End Sub

End Class
