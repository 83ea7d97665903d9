Partial Class Frm_DocNumbering
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

    Private ReadOnly _unified As New RadioButton() With {.AutoSize = True, .Margin = New Padding(0, 4, 24, 0)}
    Private ReadOnly _perBranch As New RadioButton() With {.AutoSize = True, .Margin = New Padding(0, 4, 24, 0)}
    Private ReadOnly _help As New Label() With {.Dock = DockStyle.Top, .Height = 44, .Padding = New Padding(12, 4, 12, 0), .ForeColor = ModernTheme.TextSecondary}
    Private ReadOnly _types As New DataGridView() With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .BackgroundColor = ModernTheme.Surface, .BorderStyle = BorderStyle.None, .SelectionMode = DataGridViewSelectionMode.CellSelect, .MultiSelect = False}
    Private ReadOnly _branch As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 220, .Margin = New Padding(0, 3, 12, 0)}
    Private ReadOnly _preview As New Label() With {.AutoSize = True, .Margin = New Padding(0, 6, 0, 0), .Font = ModernTheme.GetFont(12, FontStyle.Bold), .ForeColor = ModernTheme.Accent}

#End Region

End Class
