Partial Friend Class LookupPopup

    Private ReadOnly _grid As New DataGridView()
    Private ReadOnly _status As New Label()

End Class
