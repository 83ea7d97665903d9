Partial Public Class Frm_ApprovalRules
    Inherits Form

    Private ReadOnly _grid As New DataGridView()
    Private ReadOnly _coverage As New Label()

    Private ReadOnly _cmbDocType As New ComboBox()
    Private ReadOnly _cmbBranch As New ComboBox()
    Private ReadOnly _cmbUser As New ComboBox()
    Private ReadOnly _cmbGroup As New ComboBox()
    Private ReadOnly _txtMin As New TextBox()
    Private ReadOnly _txtMax As New TextBox()
    Private ReadOnly _numLevel As New NumberBox()
    Private ReadOnly _chkActive As New CheckBox()

End Class
