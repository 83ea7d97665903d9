''' <summary>
''' Shows a popup 45 pixels in from the primary screen's bottom-right corner; Timer1 starts Timer2,
''' which fades the form out and closes it, while a hovering mouse holds it at 0.9 opacity.
''' </summary>
Public Class Alert

    Private Sub Alert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = Screen.PrimaryScreen.Bounds.Height - Me.Height - 45
        Me.Left = Screen.PrimaryScreen.Bounds.Width - Me.Width - 45
    End Sub


    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer2.Start()
    End Sub

    Dim MouseOn As Boolean = False
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        If MouseOn = True Then
            Opacity = 0.9
        Else
            If Opacity > 0 Then
                ' At 0.1 per tick, a form at full opacity needs about ten ticks away from the
                ' mouse before the Else branch closes it.
                Opacity -= 0.1
            Else
                Me.Close()
            End If
        End If
    End Sub
    Private Sub Alert_MouseEnter(sender As Object, e As EventArgs) Handles MyBase.MouseEnter
        MouseOn = True
    End Sub

    Private Sub Alert_MouseLeave(sender As Object, e As EventArgs) Handles MyBase.MouseLeave
        MouseOn = False
    End Sub
End Class
