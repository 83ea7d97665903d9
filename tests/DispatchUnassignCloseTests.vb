Imports System.Windows.Forms
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' The dispatch board's unassign and closing a driver,
' through the program's own forms and ClsDelivery against the stand-in.
<Collection("Database")>
Public Class DispatchUnassignCloseTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("DispatchUnassignClose", _cs)
    End Sub

    ' Badr out with orders 5102 and 5105; unassigning 5105 leaves him out, unassigning 5102 frees
    ' him (before: freed at the first, with 5102 still out).
    <Fact>
    Public Sub UnassigningOneOfTwoOrdersKeepsTheDriverOutAndTheLastFreesHim()
        Dim d As New ClsDelivery
        d.InsertDriversAvailable(5101, "Badr", 1)
        For Each o In {"5102", "5105"}
            d.InsertDriverDispatch(o, "Amman", "0790000000", Now, Now.ToLocalTime, 0, 0, "", 5, 1, "Cust")
            d.UpdateDriverDispatch(o, Now.ToString(), 1, 5101, "Badr")
        Next
        ' Status 2 marks Badr out. The first assertion expects 2 after the first unassign and 1
        ' after the second, so 1 is the freed, on-shift state.
        d.UpdateDriversAvailable(5101, 2, False)
        Dim users As New DA_Users
        users.Insert(New BR_Users With {.UserName = "DeskCashier", .UserPass = PublicFunctions.EncryptXl("1234"), .UserFullName = "Desk",
            .PhoneNo = "", .CardNo = PublicFunctions.EncryptXl(""), .Color = "", .TextColor = "", .UserGroup = 1, .IsActive = True,
            .UserLanguage = 1, .ShiftWorkID = 0, .HiredDate = Date.Today, .UserType = 0, .HoldID = "", .BranchID = 1, .UserImg = New Byte() {}})
        ' The signed-in user is saved here and put back in the Finally. Meanwhile the unassign
        ' runs as DeskCashier, whose password is the 1234 typed into the pad below.
        Dim user = AppSession.UserID
        AppSession.UserID = CInt(SqlStandIn.Scalar(_cs, "SELECT ID FROM dbo.Tbl_Gen_Users WHERE UserName = N'DeskCashier'"))
        Dim status As New List(Of Integer)
        Try
            ' 5105 goes first, so Badr still holds 5102 after the first round and must stay out.
            ' Only the second round, which removes his last order, may free him.
            For Each order In {"5105", "5102"}
                DialogRunner.Run(Sub()
                          Using frm As New Frm_OutDispatch With {.DriverID = 5101, .DriverName = "Badr"}
                              frm.Show()
                              DialogRunner.Pump()
                              For Each r As DataGridViewRow In DirectCast(DialogRunner.Ctl(frm, "gvOrders"), DataGridView).Rows
                                  ' Every row's Selected is set to whether it holds this order, so
                                  ' exactly one order is selected when the unassign handler runs.
                                  r.Selected = CStr(r.Cells("Col_OrderNo").Value) = order
                              Next
                              DialogRunner.Invoke(frm, "Btn_UnssignAll_Click", frm, EventArgs.Empty)
                          End Using
                      End Sub, answerWith:=
                      Sub(pad)
                          ' The answerWith handler answers the pad the unassign click opens: the
                          ' password, then Done.
                          DialogRunner.Ctl(pad, "Txt_Ok").Text = "1234"
                          DirectCast(DialogRunner.Ctl(pad, "Btn_Done"), Button).PerformClick()
                      End Sub)
                ' The driver's status is read after each round, giving one entry per order.
                status.Add(CInt(SqlStandIn.Scalar(_cs, "SELECT Status FROM dbo.Tbl_DriversAvailable WHERE DriverID = 5101")))
            Next
        Finally
            ' Restoring in Finally keeps a failed round from leaving DeskCashier signed in for
            ' later tests.
            AppSession.UserID = user
        End Try
        Assert.Equal({2, 1}, status.ToArray())
        ' Both unassigned orders must be back at Status 0, so the count is 2.
        Assert.Equal(2, CInt(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.Tbl_DriverDispatch WHERE OrderNo IN (5102, 5105) AND Status = 0")))
    End Sub

    ' Ali, Carim and Dana on shift, order 5120 waiting; Dana double-clicked (her click first runs
    ' the board's dispatch path, which rebuilds the list), the board refreshed while the close dialog
    ' is open, yes: Dana is closed (before: the driver of the current row after the rebuild).
    <Fact>
    Public Sub TheDriverClosedIsTheOneDoubleClickedThoughTheBoardRefreshed()
        Dim d As New ClsDelivery
        For Each drv In {(5111, "Ali"), (5112, "Carim"), (5113, "Dana")}
            d.InsertDriversAvailable(drv.Item1, drv.Item2, 1)
        Next
        ' With one order waiting, a click on a driver takes the board's dispatch path, which
        ' rebuilds the driver list before the double-click.
        d.InsertDriverDispatch("5120", "Amman", "0790000000", Now, Now.ToLocalTime, 0, 0, "", 5, 1, "Cust")
        Dim left As New List(Of String)
        ' frm is declared outside the lambda so the answerWith handler can reach the board and run
        ' its refresh while the close dialog is open.
        Dim frm As Frm_Dispatch = Nothing
        DialogRunner.Run(Sub()
                  frm = New Frm_Dispatch()
                  Using frm
                      frm.Show()
                      DialogRunner.Pump()
                      Dim g = DirectCast(DialogRunner.Ctl(frm, "gv_Drivers"), DataGridView)
                      ' Dana is found by name, not position, since the rebuild may reorder rows.
                      Dim dana = g.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("Col_DriverName").Value) = "Dana").Index
                      g.CurrentCell = g.Rows(dana).Cells("Col_DriverName")
                      DialogRunner.Invoke(g, "OnCellClick", New DataGridViewCellEventArgs(g.CurrentCell.ColumnIndex, dana))
                      ' Column 1, row Dana, a left button with a click count of 2: the
                      ' double-click that opens the close dialog.
                      DialogRunner.Invoke(g, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(1, dana, 5, 5, New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)))
                      left.AddRange(g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Col_DriverName").Value)))
                  End Using
              End Sub, answerWith:=
              Sub(dlg)
                  ' The board refreshes, as its timer does, while the dialog stays open; then yes.
                  DialogRunner.Invoke(frm, "tiRferesh_Tick", frm, EventArgs.Empty)
                  DirectCast(DialogRunner.Ctl(dlg, "Button1"), Button).PerformClick()
              End Sub)
        ' Badr is filtered out, since the other test in this class can leave him on the board.
        Assert.Equal({"Ali", "Carim"}, left.Where(Function(n) n <> "Badr").ToArray())
        ' Only Dana goes to 2; Ali and Carim stay at 1, which shows the close hit the
        ' double-clicked driver and not the current row after the refresh.
        Assert.Equal({1, 1, 2}, {5111, 5112, 5113}.Select(Function(id) CInt(SqlStandIn.Scalar(_cs, "SELECT Status FROM dbo.Tbl_DriversAvailable WHERE DriverID = @p0", id))).ToArray())
    End Sub
End Class
