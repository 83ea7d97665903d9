Partial Class Frm_AssignStation
    Inherits System.Windows.Forms.Form

    Private ReadOnly _list As New System.Windows.Forms.ListBox() With {
        .Dock = System.Windows.Forms.DockStyle.Fill,
        .IntegralHeight = False
    }

    Private ReadOnly _newName As New System.Windows.Forms.TextBox() With {.Width = 220}

End Class
