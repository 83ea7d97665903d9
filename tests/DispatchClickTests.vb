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

    ' A press and click on a waiting order as the grid gives them: at the press the current row is
    ' still the one clicked before, then the grid moves to the pressed row, then the click.
    Private Shared Sub ClickOrder(g As DataGridView, row As Integer)
        Dim press As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        DialogRunner.Invoke(g, "OnCellMouseDown", New DataGridViewCellMouseEventArgs(g.Columns("Col_DAddress").Index, row, 5, 5, press))
        g.CurrentCell = g.Rows(row).Cells("Col_DAddress")
        DialogRunner.Invoke(g, "OnMouseClick", press)
    End Sub

    ' Orders left waiting by an earlier test are sent off, so each test starts from its own list.
    Private Shared Sub SendOffWaitingOrders()
        Dim d As New ClsDelivery
        For Each r As DataRow In d.Get_DispatchDriversByStatus(0).Rows
            d.UpdateDriverDispatch(CStr(r("OrderNo")), Now.ToString(), 1, 4740, "Other Driver")
        Next
    End Sub

    ' Three waiting orders; the last two picked, the first sent off by another desk, the board
    ' refreshed, then the second of the two left is clicked: only that order is picked (before: the
    ' old picks were replayed on the shorter list and the click failed out of range).
    <Fact>
    Public Sub ClickAfterRefreshPicksOnlyTheClickedOrder()
        SendOffWaitingOrders()
        Dim d As New ClsDelivery
        For i = 1 To 3
            d.InsertDriverDispatch(CStr(4730 + i), "Amman", "0790000000", Now, Now.ToLocalTime, 0, 0, "", 5, 1, "Cust")
        Next
        Dim rows As Integer, clicked As String = Nothing, picked As String() = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Dispatch()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim g = DirectCast(DialogRunner.Ctl(frm, "gvOrders"), DataGridView)
                    ClickOrder(g, 2)
                    ClickOrder(g, 1)
                    d.UpdateDriverDispatch(CStr(g.Rows(0).Cells("Col_OrderNo").Value), Now.ToString(), 1, 4740, "Other Driver")
                    DialogRunner.Invoke(frm, "Btn_AddTogv_Click", frm, EventArgs.Empty)
                    ClickOrder(g, 1)
                    rows = g.Rows.Count
                    clicked = CStr(g.Rows(1).Cells("Col_OrderNo").Value)
                    picked = g.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Col_OrderNo").Value)).ToArray()
                End Using
            End Sub)
        Assert.Equal(2, rows)
        Assert.Equal({clicked}, picked)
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
