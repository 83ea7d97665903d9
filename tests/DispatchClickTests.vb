Imports System.Windows.Forms
Imports PointOfSale_System
Imports DA_POS

' The dispatch board's clicks on drivers out and on waiting orders, through the program's
' own form and ClsDelivery against the stand-in.
<Collection("Database")>
Public Class DispatchClickTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("DispatchClick", _cs)
    End Sub

    ' Three drivers out; the first click on the third opens the third's dialog (before: the first's,
    ' as the board rebound gv_Out before it read the clicked row).
    <Fact>
    Public Sub FirstClickOnAnOutDriverOpensThatDriversDialog()
        Dim d As New ClsDelivery
        For i = 1 To 3
            d.InsertDriverDispatch(CStr(4710 + i), "Amman", "0790000000", Now, Now.ToLocalTime, 0, 0, "", 5, 1, "Cust")
            d.UpdateDriverDispatch(CStr(4710 + i), Now.AddMinutes(i - 10).ToString(), 1, 4720 + i, "Out Driver " & i)
        Next
        Dim shown As List(Of String) = DialogRunner.Run(
            Sub()
                Using frm As New Frm_Dispatch()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim g = DirectCast(DialogRunner.Ctl(frm, "gv_Out"), DataGridView)
                    g.CurrentCell = g.Rows(2).Cells("Col_OutDriverName")
                    DialogRunner.Invoke(g, "OnCellClick", New DataGridViewCellEventArgs(g.CurrentCell.ColumnIndex, 2))
                End Using
            End Sub)
        Assert.Contains(shown, Function(s) s.Contains("Out Driver 3"))
        Assert.DoesNotContain(shown, Function(s) s.Contains("Out Driver 1"))
    End Sub

    ' Orders left waiting by an earlier test are sent off, so each test starts from its own list.
    Private Shared Sub SendOffWaitingOrders()
        Dim d As New ClsDelivery
        For Each r As DataRow In d.Get_DispatchDriversByStatus(0).Rows
            d.UpdateDriverDispatch(CStr(r("OrderNo")), Now.ToString(), 1, 4740, "Other Driver")
        Next
    End Sub

    ' With no waiting orders, pressing the order grid's header twice does nothing (before: the
    ' second press failed, as the grid has no current row).
    <Fact>
    Public Sub PressingTheHeaderOfAnEmptyOrderGridTwiceIsHarmless()
        SendOffWaitingOrders()
        Dim rows As Integer = -1
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Dispatch()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim g = DirectCast(DialogRunner.Ctl(frm, "gvOrders"), DataGridView)
                    rows = g.Rows.Count
                    For i = 1 To 2
                        DialogRunner.Invoke(frm, "gvOrders_CellMouseDown", g, New DataGridViewCellMouseEventArgs(0, -1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
                    Next
                End Using
            End Sub)
        Assert.Equal(0, rows)
    End Sub
End Class
