' Paints a rounded panel with its own double-buffered drawing. A rounded path is filled with
' CardColor, an optional accent stripe is clipped to the same path, and then the border is drawn
' along it. Subclasses change these public properties before calling this OnPaint and add their
' own content afterwards.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

' Anti-aliased rounded card surface with an optional tonal accent
' stripe flush against one edge. Base for the stat and action tiles.
' Transparent background so it composites cleanly on its parent.
Public Class ModernCard
    Inherits Panel

    Public Property CornerRadius() As Integer = 10
    Public Property CardColor() As Color
    Public Property BorderColor() As Color = ModernTheme.Border
    ' Accent stripe; transparent/Empty disables it.
    Public Property StripColor() As Color = Color.Empty
    Public Property StripSide() As DockStyle = DockStyle.Right
    Public Property StripThickness() As Integer = 4

    Public Sub New()
        ' UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer makes OnPaint do all
        ' drawing into a buffer, and ResizeRedraw repaints the whole card on any resize.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or
                    ControlStyles.ResizeRedraw Or
                    ControlStyles.UserPaint Or
                    ControlStyles.OptimizedDoubleBuffer, True)
        Me.BackColor = Color.Transparent
        Me.CardColor = ModernTheme.Surface
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)

        ' The bounds are one pixel smaller than the control, so the 1px border on the right and
        ' bottom edges stays inside the client area. A control of 1px or less in either dimension
        ' draws nothing.
        Dim bounds As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Return

        Using path As GraphicsPath = ModernTheme.RoundedPath(bounds, CornerRadius)
            Using fill As New SolidBrush(CardColor)
                g.FillPath(fill, path)
            End Using
            If Not StripColor.IsEmpty AndAlso StripThickness > 0 Then
                ' The stripe is clipped to the rounded path so the corners stay round. The saved
                ' state is restored so the border drawn after it is not clipped.
                Dim state As GraphicsState = g.Save()
                g.SetClip(path, CombineMode.Intersect)
                Using sb As New SolidBrush(StripColor)
                    Select Case StripSide
                        Case DockStyle.Left
                            g.FillRectangle(sb, bounds.X, bounds.Y, StripThickness, bounds.Height + 1)
                        Case DockStyle.Top
                            g.FillRectangle(sb, bounds.X, bounds.Y, bounds.Width + 1, StripThickness)
                        Case DockStyle.Bottom
                            g.FillRectangle(sb, bounds.X, bounds.Bottom - StripThickness + 1, bounds.Width + 1, StripThickness)
                        Case Else
                            ' For the right side with Width 200: bounds.Right=199, so
                            ' x=199-4+1=196. The fill covers columns 196 through 199, up to the
                            ' last pixel.
                            g.FillRectangle(sb, bounds.Right - StripThickness + 1, bounds.Y, StripThickness, bounds.Height + 1)
                    End Select
                End Using
                g.Restore(state)
            End If
            ' The border is drawn last so it lies over the stripe; an Empty BorderColor skips it.
            If Not BorderColor.IsEmpty Then
                Using pen As New Pen(BorderColor)
                    g.DrawPath(pen, path)
                End Using
            End If
        End Using

        MyBase.OnPaint(e)
    End Sub


End Class
