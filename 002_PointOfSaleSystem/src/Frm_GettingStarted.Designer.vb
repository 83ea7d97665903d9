Partial Class Frm_GettingStarted
    Inherits System.Windows.Forms.Form

    Private ReadOnly _list As New FlowLayoutPanel()
    Private ReadOnly _lblProgress As New Label()

End Class
