Imports System.Windows.Forms

Partial Class Frm_HR_MasterData
    Inherits HrScreen

    Private ReadOnly _tabs As New TabControl() With {.Dock = DockStyle.Fill}

End Class
