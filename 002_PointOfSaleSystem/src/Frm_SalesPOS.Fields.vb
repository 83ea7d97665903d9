Partial Public Class Frm_SalesPOS

    ' Save instrumentation filled by SaveInvoice's OnStep: the last step reached, and per step the
    ' time since the save began and the DB round trips since the previous step.
    Private Save_LastLabel As String = ""
    Private ReadOnly Save_StepElapsed As New List(Of String)
    Private ReadOnly Save_DbElapsed As New List(Of String)

    ' Item names shown over the item cards (CreatDynamicItems).
    Private ReadOnly ToolTip_Items As New ToolTip()

End Class
