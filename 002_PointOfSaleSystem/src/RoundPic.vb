''' <summary>
''' PictureBox shown as a circle: its region is the ellipse inscribed in its bounds.
''' </summary>
Public Class RoundPic
    Inherits PictureBox

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        If Width <= 0 OrElse Height <= 0 Then Return
        Using path As New Drawing2D.GraphicsPath()
            path.AddEllipse(0, 0, Width - 1, Height - 1)
            Dim old = Region
            Region = New Region(path)
            If old IsNot Nothing Then old.Dispose()
        End Using
    End Sub
End Class
