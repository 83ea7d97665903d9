Partial Class Frm_JournalEntry
    Inherits System.Windows.Forms.Form

    Private ReadOnly _grid As New DataGridView
    Private ReadOnly _picker As New LookupBox
    Private ReadOnly _no As New Label
    Private ReadOnly _date As New DateTimePicker
    Private ReadOnly _desc As New TextBox
    Private ReadOnly _state As New Label
    Private ReadOnly _save As New Button
    Private ReadOnly _fillDiff As New Button
    Private ReadOnly _reverse As New Button
    Private ReadOnly _history As New Button
    Private ReadOnly _findBy As New ComboBox
    Private ReadOnly _findText As New TextBox
    Private ReadOnly _sumDebit As New Label
    Private ReadOnly _sumCredit As New Label
    Private ReadOnly _diff As New Label
    Private ReadOnly _accInfo As New Label

End Class
