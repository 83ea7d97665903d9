Imports System.Data.SqlClient
Imports System.Globalization
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' The sales reports, dashboard figures, customer statement and branch comparison, through
' the DA calls the report screens make, on one known day of documents (as the POS writes them): branch 1 a cash
' sale 9 (invoice 1) and a split sale 10.5 (4.5 cash + 6 credit, customer 2) later returned for 4 (the row turns
' InvoiceType 2, TotalValue 4); branch 2 a cash sale 8.75; a receipt 4 from customer 2 (branch 1), a payment
' voucher 2 and an expense 3 (branch 2); opening cash 50 (point 1) and 30 (point 2).
<Collection("Database")>
Public Class ReportTests
    Private Shared _cs As String
    ''' <summary>
    ''' Read once when the class is first used; the seed and every default period use it, so all
    ''' documents fall on one day.
    ''' </summary>
    Private Shared ReadOnly D As Date = Date.Today

    ''' <summary>
    ''' Every test gets the seeded database, with document scope opened to all branches and users
    ''' and the lookup cache emptied, so the DA calls read this database's lists.
    ''' </summary>
    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("Report", _cs, AddressOf Seed)
        DocScope.Mode = DocScope.ScopeMode.All
        DocScope.BranchFilter = -1
        DocScope.SessionBranch = 0
        DocScope.UserID = 0
        DocScope.Accessible = Nothing
        GeneralApp.LookupCache.Clear()
    End Sub

    Private Shared Function Exec(sql As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sql, args)
    End Function

    Private Shared Sub Invoice(branch As Integer, point As Integer, customer As Integer, payType As Integer, total As Double, type As Integer,
                               cash As Double, credit As Double, at As TimeSpan)
        Exec("INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, InvoiceTime, UserID, PointNo, CompanyID, BranchID, StoreID, CustomerID, [Year], " &
             "PayTypeID, TotalValue, PayValue, InvoiceType, Cash, Credit) VALUES (@p0, @p1, 1, @p2, 1, @p3, 1, @p4, @p5, @p6, @p7, @p7, @p8, @p9, @p10)",
             D, D.Add(at), point, branch, customer, D.Year, payType, total, type, cash, credit)
    End Sub

    ''' <summary>
    ''' One detail row; Price and SellPrice both take price, the description repeats the barcode,
    ''' and returned and checkedReturn fill ReurnQty and IsReturnCheck.
    ''' </summary>
    Private Shared Sub Line(inv As Integer, branch As Integer, barcode As String, qty As Double, price As Double, cost As Double, total As Double,
                            returned As Double, checkedReturn As Boolean)
        Exec("INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SBranchID, ProductBarcode, Price, Qty, SellPrice, Cost, Total, ReurnQty, IsReturnCheck, GroupID, PtoductsDesc) " &
             "VALUES (@p0, @p1, @p2, @p3, @p4, @p3, @p5, @p6, @p7, @p8, 1, @p2)", inv, branch, barcode, price, qty, cost, total, returned, checkedReturn)
    End Sub

    ''' <summary>
    ''' The new branch and customer are used below as branch 2 and customer 2 by the invoice,
    ''' voucher and stamp rows.
    ''' </summary>
    Private Shared Sub Seed()
        Exec("INSERT INTO dbo.Tbl_Branches (CompanyID, ArName, EnName, IsMaster) VALUES (1, N'Zarqa', N'Zarqa', 0)")
        Exec("INSERT INTO dbo.Tbl_Customers (CustName, PayType, IsActive) VALUES (N'Al Noor', 2, 1)")
        Exec("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductsGroup, SellPrice, Cost, Qty) VALUES (N'1001', N'Tea', 1, 2.5, 1.5, 100), " &
             "(N'1002', N'Coffee', 1, 4, 2.5, 100), (N'1003', N'Sugar', 1, 1.25, 0.75, 100)")
        Invoice(1, 1, 0, 1, 9, 1, 0, 0, New TimeSpan(3, 31, 0))
        Line(1, 1, "1002", 1, 4, 2.5, 4, 0, False) : Line(1, 1, "1001", 2, 2.5, 1.5, 5, 0, False)
        ' The split sale: TotalValue 4 and InvoiceType 2 after the return, keeping its 4.5 cash
        ' and 6 credit, which the payment rows repeat under methods 1 and 3.
        Invoice(1, 1, 2, 2, 4, 2, 4.5, 6, New TimeSpan(3, 35, 13))
        Line(2, 1, "1003", 2, 1.25, 0.75, 2.5, 2, False) : Line(2, 1, "1002", 2, 4, 2.5, 4, 1, True)
        Invoice(2, 2, 1, 1, 8.75, 1, 0, 0, New TimeSpan(3, 39, 41))
        Line(3, 2, "1003", 1, 1.25, 0.75, 1.25, 0, False) : Line(3, 2, "1001", 3, 2.5, 1.5, 7.5, 0, False)
        Exec("INSERT INTO dbo.Tbl_InvoicePayments (InvoiceID, BranchID, MethodID, Amount) VALUES (1, 1, 1, 9), (2, 1, 1, 4.5), (2, 1, 3, 6), (3, 2, 1, 8.75)")
        Exec("INSERT INTO dbo.Tbl_ReceiptVouchers (RDate, JD, Fils, Total, CustomerID, VoucherType, UserID) VALUES (@p0, 4, 0, 4, 2, 1, 1)", D.AddHours(3.5))
        Exec("INSERT INTO dbo.Tbl_PaymentVouchers (RDate, JD, Fils, Total, SupplierID, VoucherType, UserID) VALUES (@p0, 2, 0, 2, 1, 1, 1)", D.AddHours(3.6))
        Exec("INSERT INTO dbo.Tbl_EnterExpense (ExpenseID, ExpenseValue, DateExpense, Note) VALUES (1, 3, @p0, N'power')", D.AddHours(3.6))
        ' DocStamp ties the receipt to branch 1 and the payment and expense to branch 2, which is
        ' how CashBox splits them per branch.
        Exec("INSERT INTO dbo.Tbl_DocStamp (DocType, DocID, BranchID, UserID, PointNo) VALUES (N'RECEIPT', 1, 1, 1, 1), (N'PAYMENT', 1, 2, 1, 2), (N'EXPENSE', 1, 2, 1, 2)")
        Exec("INSERT INTO dbo.Tbl_BeginCash (PointID, UserID, OnDate, CashValue) VALUES (1, 1, @p0, 50)", D.AddHours(3.5))
    End Sub

    ''' <summary>
    ''' -1 and empty strings mean no filter; a date left at Nothing becomes the whole of D, 00:00:00
    ''' to 23:59:59.
    ''' </summary>
    Private Shared Function Filter(Optional branch As Integer = -1, Optional customer As Integer = -1, Optional payType As Integer = -1,
                                   Optional fromDate As Date = Nothing, Optional toDate As Date = Nothing) As BR_MasterInvoice
        Return New BR_MasterInvoice With {
            .FromDate = If(fromDate = Nothing, D, fromDate), .ToDate = If(toDate = Nothing, D.AddDays(1).AddSeconds(-1), toDate),
            .BarcodeNo = "", .PointNo = -1, .CustomerID = customer, .BranchID = branch, .StoreID = -1, .UserID = -1, .ProductName = "",
            .PayTypeID = payType, .InvoiceType = -1, .FromInvoice = "", .ToInvoice = "", .GroupItem = -1, .GroupID = -1,
            .IsDeleviry = False, .Delivery_Man_No = -1}
    End Function

    ''' <summary>
    ''' Compute returns DBNull when no row matches the where text, which is read as 0.
    ''' </summary>
    Private Shared Function Sum(dt As DataTable, col As String, Optional where As String = "") As Decimal
        Dim v = dt.Compute("SUM(" & col & ")", where)
        Return If(IsDBNull(v), 0D, Convert.ToDecimal(v))
    End Function

    Private Shared Function Dec(dt As DataTable, col As String) As Decimal
        Return Convert.ToDecimal(dt.Rows(0)(col))
    End Function

    ' The sales report's grid, totals, cash box and Crystal data (Frm_SalesRep.ListsAndInvoices, .PaymentMethods, .TotalsAndClose, .ReportsAndRepost).
    <Fact>
    Public Sub SalesReportFiguresFollowTheDocuments()
        Dim da As New DA_MasterInvoice
        Dim grid = da.GetInvoiceBySearch(Filter())
        Assert.Equal(3, grid.Rows.Count)
        ' 28.25 = 9 + 10.5 + 8.75: the split sale counts at its sold value, not its TotalValue of
        ' 4.
        Assert.Equal(28.25D, Sum(grid, "SaleValue", "SoldIn = 1"))
        ' Cash parts only: 9 + 4.5 + 8.75 = 22.25; the 6 on credit is left out.
        Assert.Equal(22.25D, Sum(grid, "SaleCash"))
        Assert.Equal(4D, Convert.ToDecimal(da.GetReturnValue(Filter()).Rows(0)("ReturnValue")))
        ' 14.75 = 5.5 for invoice 1, 5.25 for invoice 3 and 4 for the customer's invoice, the
        ' figure the customer filter gives on its own.
        Assert.Equal(14.75D, Convert.ToDecimal(da.GetCostValue(Filter()).Rows(0)("CostVaue")))
        Dim box = DA_MasterInvoice.CashBox(Filter())
        Assert.Equal({4D, 2D, 3D, 0D}, {Dec(box, "Receipts"), Dec(box, "Payments"), Dec(box, "Expenses"), Dec(box, "CashReturns")})
        Dim b2 = DA_MasterInvoice.CashBox(Filter(branch:=2))
        ' Branch 2 has no stamped receipt, so only the payment and the expense remain.
        Assert.Equal({0D, 2D, 3D}, {Dec(b2, "Receipts"), Dec(b2, "Payments"), Dec(b2, "Expenses")})
        Dim total = da.ToltaSales(Filter())
        ' Cash, split, then the returns line.
        Assert.Equal({"2|17.75", "1|10.5", "1|4"},
                     total.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("CountID") & "|" & CDbl(r("Total")).ToString(CultureInfo.InvariantCulture)).ToArray())
        Dim details = da.TotalSalesDetails(Filter())
        ' One row per seeded detail line, six in all.
        Assert.Equal(6, details.Tables(0).Rows.Count)
        For Each c In {"ProductBarcode", "CustName", "PayName", "UserFullName", "ARGroupName", "EnCustGroupName", "ADesc", "CoinType"}
            Assert.True(details.Tables(0).Columns.Contains(c), c)
        Next
        Assert.False(details.Tables(0).Columns.Contains("fromDate"))
        ' InvoiceType 1 keeps the two plain sales and drops the returned invoice 2.
        Dim sales = da.SalesInv(New BR_MasterInvoice With {.FromDate = D, .ToDate = D, .CustomerID = -1, .BranchID = -1, .StoreID = -1, .UserID = -1,
                                                            .InvoiceType = 1, .IsDeleviry = False, .Delivery_Man_No = -1})
        Assert.Equal({1, 3}, sales.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("InvoiceID"))).ToArray())
        Assert.True(sales.Tables(0).Columns.Contains("QrCode") AndAlso sales.Tables(1).Columns.Contains("TaxNumber"))
        Dim tax = da.SalesTax(New BR_MasterInvoice With {.FromDate = D, .ToDate = D.AddDays(1).AddSeconds(-1)})
        ' 24 and 250 match 28.25 less the 4 return, 24.250, split into whole units and thousandths
        ' as the vouchers' JD and Fils columns split amounts.
        Assert.Equal("24|250", tax.Tables(0).Rows(0)("SalesTaxZeroJ") & "|" & tax.Tables(0).Rows(0)("SalesTaxZeroF"))
    End Sub

    ' Filters: branch, customer, pay method (-(100 + method ID)), split, an empty period, a wrong @What.
    <Fact>
    Public Sub SalesReportFiltersAndRefusals()
        Dim da As New DA_MasterInvoice
        ' Branch 2 holds only invoice 3, and no return.
        Assert.Equal({3}, da.GetInvoiceBySearch(Filter(branch:=2)).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("InvoiceID"))).ToArray())
        Assert.Equal(0D, Convert.ToDecimal(da.GetReturnValue(Filter(branch:=2)).Rows(0)(0)))
        Assert.Equal(4D, Convert.ToDecimal(da.GetCostValue(Filter(customer:=2)).Rows(0)(0)))
        ' With -(100 + method ID), -101 selects method 1, under which every sale has a payment;
        ' -102 finds none.
        Assert.Equal(3, da.GetInvoiceBySearch(Filter(payType:=-101)).Rows.Count)
        Assert.Equal(0, da.GetInvoiceBySearch(Filter(payType:=-102)).Rows.Count)
        ' Pay type 4 selects the split sale alone.
        Assert.Equal({2}, da.GetInvoiceBySearch(Filter(payType:=4)).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("InvoiceID"))).ToArray())
        ' The day before D, ending one second before it, holds no sale.
        Assert.Equal(0, da.GetInvoiceBySearch(Filter(fromDate:=D.AddDays(-1), toDate:=D.AddSeconds(-1))).Rows.Count)
        ' SP_Rpt_SalesTotals raises an error for a @What it does not handle.
        Dim ex = Assert.ThrowsAny(Of SqlException)(Sub() Exec("EXEC dbo.SP_Rpt_SalesTotals @What = N'PROFIT', @fromDate = @p0, @ToDate = @p0", D))
        Assert.Contains("unknown @What", ex.Message)
    End Sub

    ' The dashboard's today figures, and after one more sale.
    <Fact>
    Public Sub DashboardTodayFiguresChangeAfterASale()
        ' Whole of D for all branches (-1): 28.25 over 3 invoices, with the split sale again at
        ' its sold value.
        Dim before = DA_MasterInvoice.SalesSummary(D, D.AddDays(1).AddSeconds(-1), -1)
        Assert.Equal(28.25, before.Item1, 3)
        Assert.Equal(3, before.Item2)
        Assert.Equal(8.75, DA_MasterInvoice.SalesSummary(D, D.AddDays(1).AddSeconds(-1), 2).Item1, 3)
        ' Only point 1's opening 50 is seeded.
        Assert.Equal(50D, Sum(DA_MasterInvoice.GetBeginCashSessions(D, D.AddDays(1), -1, -1, -1), "CashValue"))
        ' Another 1.25 cash sale in branch 2 becomes invoice 4: 28.25 + 1.25 = 29.5 over 4
        ' invoices.
        Invoice(2, 2, 1, 1, 1.25, 1, 0, 0, New TimeSpan(4, 6, 0))
        Try
            Dim after = DA_MasterInvoice.SalesSummary(D, D.AddDays(1).AddSeconds(-1), -1)
            Assert.Equal(29.5, after.Item1, 3)
            Assert.Equal(4, after.Item2)
        Finally
            ' Removed even when an assert fails, so the extra sale does not stay in the database
            ' the other tests read.
            Exec("DELETE FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = 4")
        End Try
    End Sub

    ' The customer statement's totals, ledger and invoice list (Frm_CustAccountStatement).
    <Fact>
    Public Sub CustomerStatementShowsSalesReturnReceiptAndBalance()
        ' Mode 3 gives one summary row for customer 2: 0 opening + 6 credit sale − 4 returns − 4
        ' receipt = −2.
        Dim sm = DA_MasterInvoice.CustomerStatement(D, D.AddDays(1).AddSeconds(-1), 2, 3)
        Assert.Equal({0D, 6D, 4D, 4D, -2D}, {Dec(sm, "Opening"), Dec(sm, "Sales"), Dec(sm, "Returns"), Dec(sm, "Receipts"), Dec(sm, "Balance")})
        ' Mode 0 lists the ledger: an opening row, the 6 debit, then two credits of 4, typed 3 and
        ' 2.
        Dim ledger = DA_MasterInvoice.CustomerStatement(D, D.AddDays(1).AddSeconds(-1), 2, 0)
        Assert.Equal({"0|0|0", "1|6|0", "3|0|4", "2|0|4"},
                     ledger.Rows.Cast(Of DataRow).Select(Function(r) r("DocType") & "|" & CDec(r("Debit")).ToString("0") & "|" & CDec(r("Credit")).ToString("0")).ToArray())
        ' From the next day on the same documents are the opening balance.
        Dim later = DA_MasterInvoice.CustomerStatement(D.AddDays(1), D.AddDays(2), 2, 3)
        ' With no documents in the later period, the balance stays at the opening −2.
        Assert.Equal({-2D, 0D, -2D}, {Dec(later, "Opening"), Dec(later, "Sales"), Dec(later, "Balance")})
        ' Only invoice 2 carries customer 2.
        Dim invoices = New DA_MasterInvoice().GetInvoiceBySearchCustID(New BR_MasterInvoice With {.FromDate = D, .ToDate = D, .CustomerID = 2, .PayTypeID = -1})
        Assert.Equal("2|Al Noor", invoices.Rows(0)("InvoiceID") & "|" & invoices.Rows(0)("CustomerName"))
        Assert.Equal(1, New DA_MasterInvoice().GetInvoiceBySearchCustIDRpt(New BR_MasterInvoice With {.FromDate = D, .ToDate = D, .CustomerID = 2}).Tables(0).Rows.Count)
    End Sub

    ' Branch comparison figures and top items per branch (Frm_BranchCompare.Compute).
    <Fact>
    Public Sub BranchComparisonPerBranch()
        Dim b1 = New DA_MasterInvoice().GetInvoiceBySearch(Filter(branch:=1))
        ' 9 + 10.5: branch 1's two sales at their sold values.
        Assert.Equal(19.5D, Sum(b1, "SaleValue"))
        ' Branch 1's items are Tea 5, Coffee 8 (4 from each invoice) and Sugar 2.5; both sides are
        ' sorted, so row order is not checked.
        Dim top1 = DA_MasterInvoice.BranchTopItems(D, D, 1, 10)
        Assert.Equal({"Tea|5", "Coffee|8", "Sugar|2.5"}.OrderBy(Function(s) s).ToArray(),
                     top1.Rows.Cast(Of DataRow).Select(Function(r) r("ItemName") & "|" & CDbl(r("Sales")).ToString(CultureInfo.InvariantCulture)).OrderBy(Function(s) s).ToArray())
        ' A limit of 1 leaves branch 2's single top row, Tea with quantity 3.
        Dim top2 = DA_MasterInvoice.BranchTopItems(D, D, 2, 1)
        Assert.Equal("Tea|3", top2.Rows(0)("ItemName") & "|" & CDbl(top2.Rows(0)("Qty")).ToString(CultureInfo.InvariantCulture))
        Assert.Single(top2.Rows.Cast(Of DataRow))
    End Sub
End Class
