''' <summary>
''' A form class whose Load handler, wired through Handles MyBase.Load, does nothing.
''' </summary>
Public Class Frm_Reports

    Private Sub Frm_Reports_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

End Class
