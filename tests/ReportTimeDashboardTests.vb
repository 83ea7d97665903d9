Imports System.ComponentModel
Imports System.Reflection
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' The sales report keeps the From/To times it sends (also for the shift close), and the
' dashboard's 7-day chart ends with today's total, through the program's own classes against the SQL Server stand-in.
' Sales as the POS writes them: today 2 at 09:00 (item 1001) and 3 at 11:00 (item 1002), yesterday 7 at 11:00.
<Collection("Database")>
Public Class ReportTimeDashboardTests
    Private Shared _cs As String
    Private Shared ReadOnly D As Date = Date.Today

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ReportTimeDashboard", _cs, AddressOf Seed)
        DocScope.Mode = DocScope.ScopeMode.All
        DocScope.BranchFilter = -1
        DocScope.SessionBranch = 0
        DocScope.Accessible = Nothing
    End Sub

    Private Shared Sub Sale(id As Integer, at As Date, barcode As String, total As Double)
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, InvoiceTime, UserID, PointNo, CompanyID, BranchID, StoreID, CustomerID, [Year], " &
             "PayTypeID, TotalValue, PayValue, InvoiceType, Cash, Credit) VALUES (@p0, @p1, 1, 1, 1, 1, 1, 0, @p2, 1, @p3, @p3, 1, @p3, 0)", at.Date, at, at.Year, total)
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SBranchID, ProductBarcode, Price, Qty, SellPrice, Cost, Total, ReurnQty, IsReturnCheck, GroupID, PtoductsDesc) " &
             "VALUES (@p0, 1, @p1, @p2, 1, @p2, 1, @p2, 0, 0, 1, @p1)", id, barcode, total)
    End Sub

    Private Shared Sub Seed()
        Sale(1, D.AddHours(9), "1001", 2)
        Sale(2, D.AddHours(11), "1002", 3)
        Sale(3, D.AddDays(-1).AddHours(11), "1002", 7)
    End Sub

    ' From 10:00 To 12:00 of today, as Frm_SalesRep combines its boxes: the grid, the cost
    ' (SP_Rpt_SalesTotals) and the top items (SP_Rpt_BranchTopItems) hold the 11:00 sale only.
    <Fact>
    Public Sub SalesReportKeepsTheTimesOfItsPeriod()
        Dim f As New BR_MasterInvoice With {
            .FromDate = DateTimeText.Combine(D, "10:00"), .ToDate = DateTimeText.CombineEnd(D, "12:00"),
            .BarcodeNo = "", .PointNo = -1, .CustomerID = -1, .BranchID = -1, .StoreID = -1, .UserID = -1, .ProductName = "",
            .PayTypeID = -1, .InvoiceType = -1, .FromInvoice = "", .ToInvoice = "", .GroupItem = -1, .GroupID = -1}
        Assert.Equal({2}, New DA_MasterInvoice().GetInvoiceBySearch(f).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("InvoiceID"))).ToArray())
        Assert.Equal(1D, Convert.ToDecimal(New DA_MasterInvoice().GetCostValue(f).Rows(0)(0)))
        Assert.Equal({"1002"}, DA_MasterInvoice.BranchTopItems(f.FromDate, f.ToDate, -1, 10).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ProductBarcode"))).ToArray())
    End Sub

    ' On a first load (no past day cached) the chart's last bar, today, holds the today tile's total.
    <Fact>
    Public Sub DashboardChartEndsWithTodaysTotal()
        CType(GetType(DashboardPanel).GetField("_pastDays", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), System.Collections.IDictionary).Clear()
        Dim e As New DoWorkEventArgs(Nothing)
        Using panel As New DashboardPanel()
            GetType(DashboardPanel).GetMethod("Worker_DoWork", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(panel, {Nothing, e})
        End Using
        Dim read = Function(name As String) e.Result.GetType().GetField(name).GetValue(e.Result)
        Dim bars = CType(read("DailySales"), List(Of ChartPoint))
        Assert.Equal(5.0, CDbl(read("Total")), 3)
        Assert.Equal(5.0, bars.Last().Value, 3)
        Assert.Equal(7.0, bars(bars.Count - 2).Value, 3)
    End Sub
End Class
