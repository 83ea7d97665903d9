Partial Class Frm_CashierPrinterSetup
    Inherits System.Windows.Forms.Form

    Private ReadOnly _list As New ListView()
    Private ReadOnly _paper As New ComboBox()
    Private ReadOnly _copies As New NumberBox()
    Private ReadOnly _escpos As New CheckBox()
    Private ReadOnly _drawer As New CheckBox()
    Private ReadOnly _cut As New CheckBox()
    Private ReadOnly _info As New Label()
End Class
