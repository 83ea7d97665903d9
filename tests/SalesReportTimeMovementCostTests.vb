Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' The sales report's printed reports keep the times of their period, and the item
' movement shows the cost of sales and returns, through the program's own classes against the SQL Server stand-in.
' Sales as the POS writes them (the line's cost in Cost, ProductCost 0): today 2 at 09:00 (item 3901) and 3 at 11:00
' (item 3902, two sold, both returned: one on a return document, one marked on the line only).
<Collection("Database")>
Public Class SalesReportTimeMovementCostTests
    Private Shared _cs As String
    Private Shared ReadOnly D As Date = Date.Today

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("SalesReportTimeMovementCost", _cs, AddressOf Seed)
        DocScope.Mode = DocScope.ScopeMode.All
        DocScope.BranchFilter = -1
        DocScope.SessionBranch = 0
        DocScope.Accessible = Nothing
    End Sub

    Private Shared Sub Sale(id As Integer, at As Date, barcode As String, qty As Double, back As Double)
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductsGroup, SellPrice, Cost, Qty) VALUES (@p0, @p0, 1, 2, 1.5, 0)", barcode)
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, InvoiceTime, UserID, PointNo, CompanyID, BranchID, StoreID, CustomerID, [Year], " &
             "PayTypeID, TotalValue, PayValue, InvoiceType, Cash, Credit) VALUES (@p0, @p1, 1, 1, 1, 1, 1, 0, @p2, 1, @p3, @p3, 1, @p3, 0)", at.Date, at, at.Year, qty + 1)
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SBranchID, ProductBarcode, Price, Qty, SellPrice, Cost, Total, ReurnQty, IsReturnCheck, GroupID, PtoductsDesc) " &
             "VALUES (@p0, 1, @p1, 2, @p2, 2, 1.5, @p2 * 2, @p3, @p4, 1, @p1)", id, barcode, qty, back, back > 0)
    End Sub

    Private Shared Sub Seed()
        Sale(1, D.AddHours(9), "3901", 1, 0)
        Sale(2, D.AddHours(11), "3902", 2, 2)
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_ReturnDocuments (OriginalInvoiceID, PointNo, UserID, ReturnDate) VALUES (2, 1, 1, @p0); " &
             "INSERT INTO dbo.Tbl_ReturnDocumentLines (ReturnID, IndexRow, Barcode, Qty, Price, TaxPer) VALUES (SCOPE_IDENTITY(), 1, N'3902', 1, 2, 0)", D)
    End Sub

    ' From 10:00 To 12:00 of today, as Frm_SalesRep combines its boxes: the preview (SalesInv, RepSalesInv) and
    ' the A4 details (TotalSalesDetails) list the 11:00 sale only (before: both sales of the day).
    <Fact>
    Public Sub PrintedSalesReportsKeepTheTimesOfTheirPeriod()
        Dim f As New BR_MasterInvoice With {
            .FromDate = DateTimeText.Combine(D, "10:00"), .ToDate = DateTimeText.CombineEnd(D, "12:00"),
            .BarcodeNo = "", .PointNo = -1, .CustomerID = -1, .BranchID = -1, .StoreID = -1, .UserID = -1, .ProductName = "",
            .PayTypeID = -1, .InvoiceType = -1, .FromInvoice = "", .ToInvoice = "", .GroupItem = -1, .GroupID = -1}
        Dim ids = Function(ds As DataSet) ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("InvoiceID"))).Distinct().ToArray()
        Assert.Equal({2}, ids(New DA_MasterInvoice().SalesInv(f)))
        Assert.Equal({2}, ids(New DA_MasterInvoice().TotalSalesDetails(f)))
    End Sub

    ' The item movement of 3902 shows the line's cost 1.5 on its sale and on both returns (before: 0 on each).
    <Fact>
    Public Sub ItemMovementShowsTheCostOfSalesAndReturns()
        Dim moves = New DA_StockLedger().Report(D, D, Nothing, Nothing, "3902", Nothing, Nothing, Nothing, Nothing, -1, 1, 0).Tables(0)
        Assert.Equal({"SALE:3.000", "SALE_RETURN:1.500", "SALE_RETURN:1.500"},
                     moves.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Kind")) & ":" & CDec(r("MoveValue")).ToString("0.000")).OrderBy(Function(s) s).ToArray())
    End Sub
End Class
