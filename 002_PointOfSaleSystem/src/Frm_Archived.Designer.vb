Partial Class Frm_Archived
    Inherits System.Windows.Forms.Form

    Private ReadOnly _grid As New DataGridView With {
        .Dock = DockStyle.Fill,
        .ReadOnly = True,
        .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
        .MultiSelect = False,
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
        .RowHeadersVisible = False,
        .BackgroundColor = ModernTheme.Surface,
        .BorderStyle = BorderStyle.None
    }
End Class
