Partial Class Frm_BranchPicker
    Inherits System.Windows.Forms.Form

    Private ReadOnly _cards As New FlowLayoutPanel()
    Private ReadOnly _auth As New Panel()
    Private ReadOnly _authTitle As New Label()
    Private ReadOnly _pad As New PinPad()
    Private ReadOnly _passwordPane As New Panel()
    Private ReadOnly _nameBox As New TextBox()
    Private ReadOnly _passBox As New TextBox()
    Private ReadOnly _confirm As New Button()
    Private ReadOnly _modeLink As New LinkLabel()
    Private ReadOnly _header As New Label()

End Class
