Imports System.Windows.Forms
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' The dispatch board and its driver pick list,
' through the program's own forms and ClsDelivery against the SQL Server stand-in.
<Collection("Database")>
Public Class DispatchDriversTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("DispatchDrivers", _cs)
    End Sub

    ' The pick list offers the users saved as drivers (user type 1 on the users screen), not the
    ' owner or a barber.
    <Fact>
    Public Sub DriverPickListOffersOnlyDriverUsers()
        Dim da As New DA_Users
        For Each u In {("ShopOwner", 0), ("ShopBarber", 2), ("ShopDriver", 1)}
            da.Insert(New BR_Users With {
                .UserName = u.Item1, .UserPass = PublicFunctions.EncryptXl("1234"), .UserFullName = u.Item1,
                .PhoneNo = "", .CardNo = PublicFunctions.EncryptXl(""), .Color = "", .TextColor = "",
                .UserGroup = 1, .IsActive = True, .UserLanguage = 1, .ShiftWorkID = 0,
                .HiredDate = Date.Today, .UserType = u.Item2, .HoldID = "", .BranchID = 1, .UserImg = New Byte() {}})
        Next
        Dim offered As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_AddDrivers()
                    frm.Show()
                    Pump()
                    For Each r As DataGridViewRow In DirectCast(Ctl(frm, "gv_Drivers"), DataGridView).Rows
                        offered.Add(CStr(r.Cells("Col_DriverNameD").Value))
                    Next
                End Using
            End Sub)
        Assert.Equal({"ShopDriver"}, offered.ToArray())
    End Sub

    ' With two drivers put on shift, the board's available-drivers counter reads 2.
    <Fact>
    Public Sub AvailableCounterCountsTheDriversOnShift()
        Dim d As New ClsDelivery
        d.InsertDriversAvailable(3101, "Driver A", 1)
        d.InsertDriversAvailable(3102, "Driver B", 1)
        Dim counter As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Dispatch()
                    frm.Show()
                    Pump()
                    counter = Ctl(frm, "lbl_AvailCount").Text
                End Using
            End Sub)
        Assert.Equal("2", counter)
    End Sub

    ' The waiting-orders grid shows its display columns, each wide enough to read, inside the
    ' board (twelve columns of 14-27 px in a 302 px grid before).
    <Fact>
    Public Sub WaitingOrdersGridShowsReadableColumns()
        Dim shown As New List(Of String)
        Dim narrow As New List(Of String)
        Dim inside As Boolean
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Dispatch()
                    frm.Show()
                    Pump()
                    Dim g = DirectCast(Ctl(frm, "gvOrders"), DataGridView)
                    For Each c As DataGridViewColumn In g.Columns
                        If Not c.Visible Then Continue For
                        shown.Add(c.Name)
                        If c.Width < 50 Then narrow.Add($"{c.Name} {c.Width} px")
                    Next
                    inside = frm.ClientRectangle.Contains(frm.RectangleToClient(g.RectangleToScreen(New Drawing.Rectangle(0, 0, g.Width, 1))))
                End Using
            End Sub)
        Assert.Equal("Col_OrderNo Col_DAddress Col_Time Col_NetTotal Col_CustName Col_D_PhoneNo", String.Join(" ", shown))
        Assert.Empty(narrow)
        Assert.True(inside)
    End Sub
End Class
