Partial Public Class Frm_StockIntegrity

    Private ReadOnly _checks As New DataGridView()
    Private ReadOnly _details As New DataGridView()
    Private ReadOnly _state As New Label()

End Class
