Partial Public Class Frm_HR_Reports

    Private ReadOnly _list As New ListBox With {.Dock = DockStyle.Right, .Width = 260, .IntegralHeight = False, .BorderStyle = BorderStyle.None}
    Private ReadOnly _from As DateTimePicker = MakeDate(New Date(Date.Today.Year, Date.Today.Month, 1), 120)
    Private ReadOnly _to As DateTimePicker = MakeDate(Date.Today, 120)
    Private ReadOnly _year As NumericUpDown = MakeNumber(2000, 2100, Date.Today.Year, 0, 90)
    Private ReadOnly _month As NumericUpDown = MakeNumber(1, 12, Date.Today.Month, 0, 90)
    Private ReadOnly _hint As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(4, 8, 4, 4), .ForeColor = ModernTheme.TextSecondary}
    Private ReadOnly _reportTitle As New Label With {.Dock = DockStyle.Top, .Height = 44, .AutoSize = False}
    Private _branchF As ComboBox

End Class
