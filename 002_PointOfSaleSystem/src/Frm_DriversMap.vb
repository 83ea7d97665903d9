Public Class Frm_DriversMap
    Property Address As String = ""
    Private Sub Frm_DriversMap_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim url As New Text.StringBuilder
        url.Append("http://maps.google.com/maps?q=")
        ' Address is escaped before it is appended; with the default empty string the map query is empty.
        url.Append(Uri.EscapeDataString(If(Address, "")))
        wb.Navigate(url.ToString)
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

End Class
