Imports System.Windows.Forms
Imports PointOfSale_System
Imports DA_POS

' Salon mode after a first-run setup as a salon, through BusinessProfile and
' AppOptions as the setup and the main window join them, against the SQL Server stand-in.
<Collection("Database")>
Public Class SalonTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("Salon", _cs)
    End Sub

    ' B: the seed leaves salon mode to the business type: on for a salon, off for a retail shop.
    <Fact>
    Public Sub SalonSetupTurnsSalonModeOn()
        Dim point = Frm_Login.PointNo
        Try
            Frm_Login.PointNo = "1"
            Assert.True(BusinessProfile.Apply(1, BusinessKind.Salon, False))
            AppOptions.Invalidate()
            Assert.True(AppOptions.SalonMode)
            Assert.True(BusinessProfile.Apply(1, BusinessKind.RetailShop, False))
            AppOptions.Invalidate()
            Assert.False(AppOptions.SalonMode)
        Finally
            Frm_Login.PointNo = point
            AppOptions.Invalidate()
        End Try
    End Sub
End Class

' The dispatch board through its own form and
' ClsDelivery against the SQL Server stand-in.
<Collection("Database")>
Public Class DispatchBoardTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("DispatchBoard", _cs)
    End Sub

    ' A delivery order saved by the POS 7 minutes ago shows its minutes waiting, not yellow.
    <Fact>
    Public Sub WaitingOrderShowsItsMinutes()
        Dim at = Now.AddMinutes(-7)
        Call New ClsDelivery().InsertDriverDispatch("3501", "Amman", "0790000000", at, at.ToLocalTime, 0, 0, "", 5, 1, "Cust")
        Dim shown As String = Nothing
        Dim back As Drawing.Color
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Dispatch()
                    frm.Show()
                    Pump()
                    Pump()
                    Dim row = DirectCast(Ctl(frm, "gvOrders"), DataGridView).Rows.Cast(Of DataGridViewRow)().
                              First(Function(r) CStr(r.Cells("Col_OrderNo").Value) = "3501")
                    shown = CStr(row.Cells("Col_Time").Value)
                    back = row.DefaultCellStyle.BackColor
                End Using
            End Sub)
        Assert.Contains(shown, {"7", "8"})
        Assert.NotEqual(Drawing.Color.Yellow, back)
    End Sub

    ' Under Mono: the two drivers on shift show their whole names, a driver's out time shows
    ' whole, and the three grids end inside the board.
    <Fact>
    Public Sub BoardGridsAreReadableInsideTheWindow()
        Dim d As New ClsDelivery
        d.InsertDriversAvailable(3511, "Driver Ahmad", 1)
        d.InsertDriversAvailable(3512, "Driver Basel", 1)
        d.InsertDriverDispatch("3502", "Amman", "0790000000", Now, Now.ToLocalTime, 0, 0, "", 5, 1, "Cust")
        d.UpdateDriverDispatch("3502", Now.ToString(), 1, 3513, "Driver Sami")
        Dim cut As New List(Of String)
        Dim outside As New List(Of String)
        Dim prior = Globalization.CultureInfo.DefaultThreadCurrentCulture
        DialogRunner.Run(
            Sub()
                ' The program's start-up culture (dates dd/MM/yyyy HH:mm), reset below.
                DateTimeText.ApplyStableCulture()
                Globalization.CultureInfo.DefaultThreadCurrentCulture = prior
                Using frm As New Frm_Dispatch()
                    frm.Show()
                    Pump()
                    Dim cells = DirectCast(Ctl(frm, "gv_Drivers"), DataGridView).Rows.Cast(Of DataGridViewRow)().
                                Select(Function(r) r.Cells("Col_DriverName")).ToList()
                    cells.Add(DirectCast(Ctl(frm, "gv_Out"), DataGridView).Rows(0).Cells("Col_OutTime"))
                    cut = CutCells(cells)
                    For Each name In {"gv_Drivers", "gvOrders", "gv_Out"}
                        Dim g = Ctl(frm, name)
                        If Not frm.ClientRectangle.Contains(frm.RectangleToClient(g.RectangleToScreen(g.ClientRectangle))) Then outside.Add(name)
                    Next
                End Using
            End Sub)
        Assert.Empty(cut)
        Assert.Empty(outside)
    End Sub
End Class
