''' <summary>
''' Confirmation dialog whose caller reads IsCloseDriver afterwards: it is True only after Button1,
''' otherwise False.
''' </summary>
Public Class Frm_CloseDriver
    Public Property IsCloseDriver As Boolean = False

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        IsCloseDriver = False
        Close()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        IsCloseDriver = True
        Close()

    End Sub
End Class
