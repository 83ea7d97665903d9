Partial Class Frm_HR_Advances
    Inherits HrScreen

    Private ReadOnly _grid As DataGridView = MakeGrid(False)
    Private ReadOnly _installments As DataGridView = MakeGrid(False)
    Private ReadOnly _openOnly As New CheckBox With {.Text = UiText.T("القائمة فقط"),
        .Checked = True, .AutoSize = True, .Margin = New Padding(0, 9, 10, 0)}
    Private ReadOnly _employee As ComboBox = MakeCombo(220)
    Private ReadOnly _date As DateTimePicker = MakeDate(Date.Today, 120)
    Private ReadOnly _amount As NumericUpDown = MakeNumber(0, 10000000, 0, 3, 130)
    Private ReadOnly _count As NumericUpDown = MakeNumber(1, 240, 1, 0, 70)
    Private ReadOnly _each As NumericUpDown = MakeNumber(0, 10000000, 0, 3, 110)
    Private ReadOnly _start As DateTimePicker = MakeDate(Date.Today, 100)
    Private ReadOnly _note As New TextBox With {.Width = 180, .Margin = New Padding(0, 6, 10, 0)}
    Private ReadOnly _summary As Label = Cap(String.Empty)
    Private _branchF As ComboBox

End Class
