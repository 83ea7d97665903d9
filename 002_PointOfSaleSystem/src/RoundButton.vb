' Clips the button to an ellipse filling its client area on every paint, disposing the previous
' region and the path before drawing.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class RoundButton
    Inherits Button
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim grPath As New GraphicsPath()
        grPath.AddEllipse(0, 0, ClientSize.Width, ClientSize.Height)
        Dim oldRegion As System.Drawing.Region = Region
        Region = New System.Drawing.Region(grPath)
        If oldRegion IsNot Nothing Then oldRegion.Dispose()
        grPath.Dispose()
        MyBase.OnPaint(e)
    End Sub
End Class
