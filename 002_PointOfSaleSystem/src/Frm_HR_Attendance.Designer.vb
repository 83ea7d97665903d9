Imports System.Windows.Forms

Partial Class Frm_HR_Attendance
    Inherits HrScreen

    Private ReadOnly _day As DateTimePicker = HrScreen.MakeDate(Date.Today, 120)
    Private ReadOnly _grid As DataGridView = HrScreen.MakeGrid(True)
    Private ReadOnly _summary As Label = HrScreen.Cap("")
    Private _branchF As ComboBox

End Class
