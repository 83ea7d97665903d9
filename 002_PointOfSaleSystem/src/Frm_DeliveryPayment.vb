' A Windows Forms payment form for deliveries that wires keypad, grid and exit handlers, closing
' itself on exit and screening data-grid cell clicks through GridGuard before any row handling.
Imports PointOfSale_System.SELNOLOR
Imports DA_POS
Public Class Frm_DeliveryPayment

    Private Sub btn_7_Click(sender As System.Object, e As System.EventArgs) Handles btn_7.Click

    End Sub

    Private Sub btn_4_Click(sender As System.Object, e As System.EventArgs) Handles btn_4.Click

    End Sub

    Private Sub btn_1_Click(sender As System.Object, e As System.EventArgs) Handles btn_1.Click

    End Sub

    Private Sub btn_01_Click(sender As System.Object, e As System.EventArgs) Handles btn_01.Click

    End Sub

    Private Sub btn_02_Click(sender As System.Object, e As System.EventArgs) Handles btn_02.Click

    End Sub

    Private Sub btn_2_Click(sender As System.Object, e As System.EventArgs) Handles btn_2.Click

    End Sub

    Private Sub btn_5_Click(sender As System.Object, e As System.EventArgs) Handles btn_5.Click

    End Sub

    Private Sub btn_8_Click(sender As System.Object, e As System.EventArgs) Handles btn_8.Click

    End Sub

    Private Sub btn_9_Click(sender As System.Object, e As System.EventArgs) Handles btn_9.Click

    End Sub

    Private Sub GroupBox1_Enter(sender As System.Object, e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub btn_dot1_Click(sender As System.Object, e As System.EventArgs) Handles btn_dot1.Click

    End Sub

    Private Sub DataGridView1_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' Returns at once unless GridGuard.IsDataRow accepts this sender and cell event, so any
        ' row handling added after this line runs only for clicks it accepts.
        If Not GridGuard.IsDataRow(sender, e) Then Return
    End Sub

    Private Sub btn_exit_Click(sender As System.Object, e As System.EventArgs) Handles btn_exit.Click
        ' Close disposes the form when it was shown modelessly, but only hides it when it was
        ' opened with ShowDialog, leaving the caller to read its result and dispose it.
        Me.Close()
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click

    End Sub
End Class
