Imports System.Data.SqlClient
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' The sale save path (DA_MasterInvoice / DA_DetailsInvoice / DA_PaymentMethods in
' one transaction, as Frm_SalesPOS.SaveInvoice calls them), returns, delete, cash sessions, offers and
' numbering per branch, on one migrated database for the class.
<Collection("Database")>
Public Class SalesTests
    ''' <summary>
    ''' Passed to UseMigratedDatabase in the constructor and then read by every helper and direct
    ''' connection below; the class's tests all share this one database, so rows from one test can
    ''' still be there in the next.
    ''' </summary>
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        ' The seed lambda adds the two products the tests rely on: 1001 Tea (price 2, cost 1,
        ' stock 50) and 1002 Sugar (price 3, cost 2, stock 40).
        sql.UseMigratedDatabase("Sales", _cs,
            Sub()
                Exec("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductsGroup, SellPrice, Cost, Qty) VALUES (N'1001', N'Tea', 1, 2, 1, 50)")
                Exec("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductsGroup, SellPrice, Cost, Qty) VALUES (N'1002', N'Sugar', 1, 3, 2, 40)")
            End Sub)
        GeneralApp.LookupCache.Clear()
    End Sub

    Private Shared Function Scalar(sql As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sql, args)
    End Function

    Private Shared Sub Exec(sql As String)
        Scalar(sql)
    End Sub

    ''' <summary>
    ''' Builds a detail line for branch 1 at 16% tax, where TaxValue is taken after the discount and
    ''' rounded to 3 places but Total is qty × price before it; for qty 2, price 2 and discount 0.5
    ''' that gives TaxValue (4 - 0.5) × 0.16 = 0.56 and Total 4.
    ''' </summary>
    Private Shared Function Line(invoiceId As Integer, row As Integer, barcode As String, qty As Double, price As Double, discount As Double) As BR_DetailsInvoice
        Return New BR_DetailsInvoice With {.SInvoiceID = invoiceId, .SBranchID = 1, .ProductBarcode = barcode, .Price = price, .SellPrice = price,
            .Qty = qty, .TaxPer = 16, .TaxValue = Math.Round((qty * price - discount) * 0.16, 3), .PtoductsDesc = barcode, .GroupID = 1,
            .IndexRow = row, .Total = qty * price, .Cost = 1, .DisVal = discount, .serial = row}
    End Function

    ' What SaveInvoice does for a new sale: master, lines and payment lines in one transaction, then commit.
    Private Shared Function SaveSale(branchId As Integer, payType As Integer, total As Double, cash As Double, card As Double, lines As Func(Of Integer, BR_DetailsInvoice())) As Integer
        ' The master takes its order number from GetOrderNo and its date, user, point and store
        ' from fixed test values; the Cash and Visa split comes from the caller.
        Dim master As New BR_MasterInvoice With {.InvoiceDate = Date.Today, .InvoiceTime = Date.Now, .UserID = 1, .PointNo = 1, .CompanyID = 1,
            .BranchID = branchId, .StoreID = 1, .CustomerID = 1, .Year = Date.Today.Year, .PayTypeID = payType, .TotalValue = total,
            .PayValue = total, .TotalTax = 0, .TotalDiscount = 0.5, .InvoiceType = 1, .Cash = cash, .Visa = card, .CurrancyID = 1,
            .OrderNo = New DA_MasterInvoice().GetOrderNo(), .VisaRefNo = "", .VisaStatus = ""}
        Dim da As New DA_MasterInvoice
        ' The id is fixed before Insert so the lines callback below can stamp it on every detail
        ' line.
        master.InvoiceID = da.GetMaxID()
        ' Insert, the detail inserts and the payment call all run before the single Commit on
        ' DA_MasterInvoice.tra further down, so the sale exists as a whole only after that commit.
        Assert.Equal(1, da.Insert(master))
        For Each l In lines(master.InvoiceID)
            Assert.Equal(1, New DA_DetailsInvoice().Insert(l))
        Next
        ' Payments are written on the same shared connection and transaction; with total 11.5 and
        ' card 5 the search in the first test expects method 1 at 6.500 and method 2 at 5.000.
        DA_PaymentMethods.SaveInvoicePayments(DA_MasterInvoice.Con, DA_MasterInvoice.tra, master.InvoiceID, branchId, payType,
                                              CDec(total), CDec(card), 0D, 2)
        ' Without this commit the inserts above would not be kept, and closing the shared
        ' connection leaves the next data-access call to start on it afresh.
        DA_MasterInvoice.tra.Commit()
        DA_MasterInvoice.Con.Close()
        Return master.InvoiceID
    End Function

    <Fact>
    Public Sub SaleIsSavedWithItsLinesAndSplitPaymentAndFoundByTheSearch()
        Dim id = SaveSale(1, 4, 11.5, 6.5, 5, Function(i) {Line(i, 1, "1001", 2, 2, 0.5), Line(i, 2, "1002", 3, 3, 0)})
        Dim head = New DA_MasterInvoice().SelectByInvoiceID(New BR_MasterInvoice With {.InvoiceID = id})
        Assert.Equal(11.5, CDbl(head.Rows(0)("TotalValue")))
        Dim lines = New DA_DetailsInvoice().SelectBySInvoiceID(New BR_DetailsInvoice With {.SInvoiceID = id})
        Assert.Equal({"1001", "1002"}, lines.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ProductBarcode"))).ToArray())
        Assert.Equal("Tea", CStr(Scalar("SELECT p.ProductNameAr FROM dbo.Tbl_Products p WHERE p.ProductBarcode = N'1001'")))
        ' Other tests' sales fall in the same date range, so only this invoice's payment rows are
        ' compared.
        Dim payments = DA_PaymentMethods.ByInvoice(Date.Today, Date.Today.AddDays(1), -1, -1, -1)
        ' The invariant culture keeps the decimal point a dot whatever the machine's culture is.
        Assert.Equal({"1|6.500", "2|5.000"}, payments.Rows.Cast(Of DataRow).Where(Function(r) CInt(r("InvoiceID")) = id).
                     Select(Function(r) CInt(r("MethodID")) & "|" & CDec(r("Amount")).ToString("0.000", Globalization.CultureInfo.InvariantCulture)).ToArray())
        ' Table 1 of the print set holds one row per invoice line, and table 0 is the header
        ' carrying customer name and QR columns.
        Dim print = New DA_MasterInvoice().PrintInvoice("PrintInvoice", id)
        Assert.Equal(2, print.Tables(1).Rows.Count)
        Assert.True(print.Tables(0).Columns.Contains("CustName") AndAlso print.Tables(0).Columns.Contains("QR_Code"))
        ' The invoice number is searched as text through Like1.
        Dim found = New DA_MasterInvoice().GetInvoiceByInvoiceSearch(New BR_MasterInvoice With {
            .FromDate = Date.Today, .ToDate = Date.Today, .Like1 = CStr(id), .isReturn = False, .CustomerID = -1, .BranchID = -1})
        Assert.Equal(1, found.Rows.Count)
        Assert.Equal(5, DA_PaymentMethods.List(True).Rows.Count)
        ' The sum is checked with >= because earlier sales in the shared database also fall in
        ' this range.
        Dim z = New DA_MasterInvoice().ToltaSales(New BR_MasterInvoice With {.FromDate = Date.Today, .ToDate = Date.Today.AddDays(1),
            .IsDeleviry = False, .Delivery_Man_No = -1, .InvoiceType = -1, .UserID = -1, .PointNo = -1, .BranchID = -1})
        Assert.True(CDbl(z.Tables(0).Compute("SUM(Total)", "")) >= 11.5)
        Assert.Equal(1, z.Tables(1).Rows.Count)
    End Sub

    <Fact>
    Public Sub ReturnOfOneLineMarksTheInvoiceAndKeepsAReturnDocument()
        ' A cash sale of 2 × 2 + 3 × 3 = 13.
        Dim id = SaveSale(1, 1, 13, 13, 0, Function(i) {Line(i, 1, "1001", 2, 2, 0), Line(i, 2, "1002", 3, 3, 0)})
        ' Setting InvoiceType 2 marks the sale as returned; like Insert, this Update is committed
        ' only by the Commit below.
        Dim master As New BR_MasterInvoice With {.InvoiceID = id, .InvoiceDate = Date.Today, .InvoiceTime = Date.Now, .UserID = 1, .PointNo = 1,
            .BranchID = 1, .StoreID = 1, .CustomerID = 1, .PayTypeID = 1, .TotalValue = 13, .InvoiceType = 2, .VisaStatus = ""}
        Dim da As New DA_MasterInvoice
        Assert.Equal(1, da.Update(master))
        Dim back = Line(id, 2, "1002", 3, 3, 0)
        back.ReurnQty = 1 : back.IsReturnCheck = True
        Call New DA_DetailsInvoice().Update(back)
        DA_MasterInvoice.tra.Commit()
        DA_MasterInvoice.Con.Close()
        Dim lines As New DataTable
        ' ProductBarcode and PtoductsDesc become String columns; Price (excluded by name) and the
        ' other columns become Double.
        For Each c In {"ProductBarcode", "PtoductsDesc", "Qty", "Price", "TaxPer", "DisVal"}
            lines.Columns.Add(c, If(c.StartsWith("P") AndAlso c <> "Price", GetType(String), GetType(Double)))
        Next
        lines.Rows.Add("1002", "Sugar", 1.0, 3.0, 16.0, 0.0)
        ' Only one unit of one line goes on the return document, and the assertions expect a
        ' partial refund whose original invoice counts as an explicit return because of its type 2
        ' above.
        Dim rid = ReturnDocumentStore.Create(id, 1, 1, Date.Today, lines)
        Dim doc = ReturnDocumentStore.Load(rid)
        Assert.Equal(id, doc.OriginalInvoiceID)
        Assert.True(doc.OriginalIsExplicitReturn)
        Assert.False(doc.FullRefund)
        Dim returns = New DA_MasterInvoice().GetInvoiceByInvoiceSearch(New BR_MasterInvoice With {
            .FromDate = Date.Today, .ToDate = Date.Today, .Like1 = "", .isReturn = True, .CustomerID = -1, .BranchID = -1})
        Assert.Contains(id, returns.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("InvoiceID"))))
        ' The saved line keeps its returned quantity, and its TaxMode column comes back typed as
        ' Boolean.
        Dim saved = New DA_DetailsInvoice().SelectBySInvoiceID(New BR_DetailsInvoice With {.SInvoiceID = id}).Select("IndexRow = 2")(0)
        Assert.Equal(1.0, CDbl(saved("ReurnQty")))
        Assert.True(CBool(saved("IsReturnCheck")))
        Assert.IsType(Of Boolean)(saved("TaxMode"))
    End Sub

    <Fact>
    Public Sub DeletingAnInvoicePutsItsStockBackAndRemovesIt()
        Dim id = SaveSale(1, 1, 4, 4, 0, Function(i) {Line(i, 1, "1001", 2, 2, 0)})
        ' SaveSale does not touch stock, so the sale's 2 units are taken off here by hand; Delete
        ' must then put exactly those 2 back, e.g. 50 → 48 → 50.
        Exec("UPDATE dbo.Tbl_Products SET Qty = Qty - 2 WHERE ProductBarcode = N'1001'")
        Dim before = CDbl(Scalar("SELECT Qty FROM dbo.Tbl_Products WHERE ProductBarcode = N'1001'"))
        Assert.Equal(1, CInt(New DA_MasterInvoice().Delete(New BR_MasterInvoice With {.InvoiceID = id})))
        Assert.Equal(before + 2, CDbl(Scalar("SELECT Qty FROM dbo.Tbl_Products WHERE ProductBarcode = N'1001'")))
        Assert.Equal(0, New DA_MasterInvoice().SelectByInvoiceID(New BR_MasterInvoice With {.InvoiceID = id}).Rows.Count)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @p0", id)))
    End Sub

    <Fact>
    Public Sub CashSessionOpensOnceAndClosesOnce()
        ' User 7 is used by no other test in this class, so the open-session counts below belong
        ' to this test alone.
        Dim da As New DA_BeginCash
        Dim beginId = da.Insert(New BR_BeginCash With {.PointID = 1, .UserID = 7, .OnDate = Date.Now, .CashValue = 25}, "SP_BeginCash")
        Assert.True(beginId > 0)
        Assert.True(DA_BeginCash.CurrentSession(1, 7).IsOpen)
        ' A second open for the same point and user is refused with error number 50000, the number
        ' SQL Server gives a raised message that has no number of its own.
        Dim twice = Assert.Throws(Of SqlException)(Sub() da.Insert(New BR_BeginCash With {.PointID = 1, .UserID = 7, .OnDate = Date.Now, .CashValue = 5}, "SP_BeginCash"))
        Assert.Equal(50000, twice.Number)
        Dim open = DA_BeginCash.OpenSessions(-1, -1, 7)
        Assert.Equal(1, open.Rows.Count)
        Assert.Equal(25.0, CDbl(open.Rows(0)("BeginValue")))
        Dim closed = DA_BeginCash.CloseSession(beginId, 30)
        Assert.Equal(beginId, CInt(closed("BeginID")))
        Assert.Equal("Closed", DA_BeginCash.CurrentSession(1, 7).Status)
        Assert.Equal(0, DA_BeginCash.OpenSessions(-1, -1, 7).Rows.Count)
        ' Closing an already closed session is refused the same way.
        Assert.Equal(50000, Assert.Throws(Of SqlException)(Sub() DA_BeginCash.CloseSession(beginId, 30)).Number)
        Assert.Equal(beginId, CInt(DA_BeginCash.LastClosedSession(7)("BeginID")))
    End Sub

    <Fact>
    Public Sub NumbersArePerBranchOnceTheSettingIsOn()
        ' Adds a second branch so numbering can be compared across branches.
        Exec("IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Branches WHERE ID = 2) INSERT INTO dbo.Tbl_Branches (CompanyID, ArName, EnName, IsMaster) VALUES (1, N'North', N'North', 0)")
        ' Turning per-branch numbering on with a start of 100 gives each branch NextNo 100.
        Dim raised = DA_MasterInvoice.SaveNumbering("Sale", True, 100, 1)
        Assert.Equal({100, 100}, raised.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("NextNo"))).ToArray())
        DA_MasterInvoice.SavePrefix("Sale", 2, "N-")
        Dim a = SaveSale(1, 1, 2, 2, 0, Function(i) {Line(i, 1, "1001", 1, 2, 0)})
        Dim b = SaveSale(1, 1, 2, 2, 0, Function(i) {Line(i, 1, "1001", 1, 2, 0)})
        Dim c = SaveSale(2, 1, 2, 2, 0, Function(i) {Line(i, 1, "1001", 1, 2, 0)})
        ' Branch 1 numbers its two sales 100 and 101, while branch 2 starts at its own 100.
        Assert.Equal({100, 101, 100}, {DA_MasterInvoice.DisplayNo(a, False), DA_MasterInvoice.DisplayNo(b, False), DA_MasterInvoice.DisplayNo(c, False)})
        ' The branch 2 prefix set above is put in front of the number.
        Assert.Equal("N-100", DA_MasterInvoice.DocNumbers({c})(c))
        ' Document number 100 on branch 1 maps only to that branch's sale, not to branch 2's.
        Assert.Equal({a}, DA_MasterInvoice.InvoiceIdsForDocNo(100, False, 1).ToArray())
        Assert.Equal(102, CInt(DA_MasterInvoice.NumberingBranches("Sale").Select("BranchID = 1")(0)("NextNo")))
        ' A start of 50, below branch 1's next number 102, comes back with StartRaised 1 for that
        ' branch.
        Dim again = DA_MasterInvoice.SaveNumbering("Sale", True, 50, 1)
        Assert.Equal(1, CInt(again.Select("BranchID = 1")(0)("StartRaised")))
        ' With the setting off, the displayed number is the invoice id itself.
        DA_MasterInvoice.SaveNumbering("Sale", False, 1, 1)
        Assert.Equal(a, DA_MasterInvoice.DisplayNo(a, False))
    End Sub

    ''' <summary>
    ''' Saves an offer through the stored procedure on its own connection, outside the shared
    ''' invoice transaction; a null RuleID creates a new rule whose id ExecuteScalar returns.
    ''' </summary>
    Private Shared Function SaveOffer(name As String, tiers As String, items As String) As Integer
        Using con As New SqlConnection(_cs), cmd As New SqlCommand("SP_Offer_Save", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@RuleID", DBNull.Value)
            cmd.Parameters.AddWithValue("@Name", name)
            cmd.Parameters.AddWithValue("@TargetType", 1)
            cmd.Parameters.AddWithValue("@Items", items)
            cmd.Parameters.AddWithValue("@GroupID", DBNull.Value)
            cmd.Parameters.AddWithValue("@QtyMode", 1)
            cmd.Parameters.AddWithValue("@FreeFrom", 1)
            cmd.Parameters.Add("@StartDate", SqlDbType.DateTime2).Value = Date.Today
            cmd.Parameters.Add("@EndDate", SqlDbType.DateTime2).Value = Date.Today.AddMonths(1)
            cmd.Parameters.AddWithValue("@BranchID", DBNull.Value)
            cmd.Parameters.AddWithValue("@StoreID", DBNull.Value)
            cmd.Parameters.AddWithValue("@Priority", 0)
            cmd.Parameters.AddWithValue("@PercentScope", 1)
            cmd.Parameters.AddWithValue("@IsActive", True)
            ' Tiers are separated by semicolons and their fields by pipes; an empty second field
            ' gives a tier with no ToQty, as the test below checks.
            cmd.Parameters.AddWithValue("@Tiers", tiers)
            cmd.Parameters.AddWithValue("@UserID", 1)
            con.Open()
            Return CInt(cmd.ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub QuantityOfferIsLoadedByTheEngineAndAppliedToTheLine()
        Dim rule = SaveOffer("Tea 3 for 5", "3|5|4|5;6||2|20", "1001")
        Dim rules = OfferEngine.Load(1, 1)
        Dim tea = rules.Single(Function(r) r.RuleID = rule)
        Assert.Equal("1001", tea.Barcode)
        Assert.Equal(2, tea.Tiers.Count)
        Assert.Null(tea.Tiers.First(Function(t) t.FromQty = 6).ToQty)
        ' Three units at price 2 cost 6, and the expected discount of 1 brings them to the 5 in
        ' the rule's name; Sugar has no rule, so Evaluate returns nothing for it.
        Assert.Equal(1D, OfferEngine.Evaluate(rules, "1001", 1, 3, 2).Discount)
        Assert.Equal(2.4D, OfferEngine.Evaluate(rules, "1001", 1, 6, 2).Discount)
        Assert.Null(OfferEngine.Evaluate(rules, "1002", 1, 6, 3))
        Dim listed = DA_Offers.GetAllOffers()
        Assert.Equal("Tea", CStr(listed.Tables(0).Select("RuleID = " & rule)(0)("FirstItemName")))
        ' An empty name and a name already used are both refused with error 50000.
        Assert.Equal(50000, Assert.Throws(Of SqlException)(Sub() SaveOffer("", "1||1|1", "1001")).Number)
        Assert.Equal(50000, Assert.Throws(Of SqlException)(Sub() SaveOffer("Tea 3 for 5", "1||1|1", "1001")).Number)
    End Sub

    <Fact>
    Public Sub CleanRemovesTheSalesOfTheBranch()
        Exec("IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Branches WHERE ID = 3) INSERT INTO dbo.Tbl_Branches (CompanyID, ArName, EnName, IsMaster) VALUES (1, N'South', N'South', 0)")
        Dim keep = SaveSale(1, 1, 2, 2, 0, Function(i) {Line(i, 1, "1001", 1, 2, 0)})
        Dim gone = SaveSale(3, 1, 2, 2, 0, Function(i) {Line(i, 1, "1001", 1, 2, 0)})
        ' Clean returns 1 for the one invoice of branch 3, and the checks below expect that
        ' invoice's payment rows gone too, while branch 1's sale stays.
        Assert.Equal(1, New DA_MasterInvoice().Clean(3))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_MasterInvoice WHERE BranchID = 3")))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_InvoicePayments WHERE InvoiceID = @p0", gone)))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @p0", keep)))
    End Sub
    ' The stock steps SaveInvoice takes for the cashier store, in the invoice transaction: a sale takes the
    ' quantity off, a return puts back only what was not returned before, a second save of it changes nothing.
    <Fact>
    Public Sub StockGoesDownOnSaleAndBackOnlyOnceOnReturn()
        ' Read fresh on each call, since stock changes inside the steps below.
        Dim qty = Function() CDbl(Scalar("SELECT Qty FROM dbo.Tbl_Products WHERE ProductBarcode = N'1002'"))
        Dim before = qty()
        ' The stock update runs inside the lines callback, which is after the master insert and
        ' before commit, so it is part of the invoice transaction.
        Dim id = SaveSale(1, 1, 9, 9, 0, Function(i)
                                             Dim p As New DA_Products
                                             p.UpdateSaleQty(New BR_Products With {.ProductBarcode = "1002", .InvoiceNo = i, .SaleQty = 3}, True)
                                             Return {Line(i, 1, "1002", 3, 3, 0)}
                                         End Function)
        Assert.Equal(before - 3, qty())
        For attempt = 1 To 2
            Dim da As New DA_MasterInvoice
            da.Update(New BR_MasterInvoice With {.InvoiceID = id, .InvoiceDate = Date.Today, .InvoiceTime = Date.Now, .UserID = 1, .PointNo = 1,
                .BranchID = 1, .StoreID = 1, .CustomerID = 1, .PayTypeID = 1, .TotalValue = 3, .InvoiceType = 2, .VisaStatus = ""})
            Dim p As New DA_Products
            ' The quantity put back is 1 minus what was returned before, made negative; on the
            ' first pass that is -1, which raises the stock by 1 to before - 2.
            Dim back = (1 - p.GetOldQtyFromRSale(New BR_Products With {.ProductBarcode = "1002", .InvoiceNo = id})) * -1
            p.UpdateSaleQty(New BR_Products With {.ProductBarcode = "1002", .InvoiceNo = id, .SaleQty = back}, True)
            Dim l = Line(id, 1, "1002", 3, 3, 0)
            l.ReurnQty = 1 : l.IsReturnCheck = True
            ' After this line is saved with ReurnQty 1, the second pass must compute 0 to put
            ' back, since the stock is expected to stay at before - 2 on both passes.
            Call New DA_DetailsInvoice().Update(l)
            DA_MasterInvoice.tra.Commit()
            DA_MasterInvoice.Con.Close()
            Assert.Equal(before - 2, qty())
        Next
    End Sub
End Class
