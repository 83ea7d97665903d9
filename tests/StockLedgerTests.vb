Imports System.Data.SqlClient
Imports PointOfSale_System
Imports DA_POS

' Stocktake, transfers between stores and branches, the item movement report,
' the reconcile and the integrity check, through DA_StockLedger as the screens call it, on one
' migrated database for the class.
<Collection("Database")>
Public Class StockLedgerTests
    ''' <summary>
    ''' Shared because the test framework builds a new instance for each test: the first constructor
    ''' finds it Nothing and has UseMigratedDatabase create, migrate and store the database, and
    ''' every later test of the class reconnects to that same database, so the tests share data and
    ''' each one makes its own stores and items.
    ''' </summary>
    Private Shared _cs As String
    Private ReadOnly _da As New DA_StockLedger

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("StockLedger", _cs)
        ' Also clears GeneralApp's lookup cache once this class's connection is set, so lookups
        ' are read from this database and not kept from an earlier class.
        GeneralApp.LookupCache.Clear()
    End Sub

    Private Shared Function Scalar(sql As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sql, args)
    End Function

    ' A store of the given branch and an item, both with a unique name.
    Private Shared Function NewStore(branch As Integer) As Integer
        ' NEWID makes the store name unique in the shared database; SCOPE_IDENTITY gives the new
        ' row's ID as an int.
        Return CInt(Scalar("INSERT INTO dbo.Tbl_Stores (ArName, BranchID) VALUES (N'S' + CAST(NEWID() AS nvarchar(40)), @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", branch))
    End Function

    Private Shared Function NewItem(Optional cost As Double = 2.5) As String
        ' "ITM" plus the first 10 hex digits of a fresh GUID, a 13-character barcode that differs
        ' for every call.
        Dim code = "ITM" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Scalar("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, Cost, SellPrice) VALUES (@p0, N'مادة ' + @p0, @p1, 5)", code, cost)
        Return code
    End Function

    Private Shared Function Book(code As String, store As Integer) As Decimal
        ' ISNULL turns a store with no row for the item into 0 instead of DBNull, which CDec could
        ' not convert.
        Return CDec(Scalar("SELECT ISNULL(SUM(Quantity), 0) FROM dbo.Tbl_MultiStore WHERE BarcodeNo = @p0 AND StoreID = @p1", code, store))
    End Function

    ' The stocktake screen's path (Frm_Jard.Btn_Edit_Click): create, set lines, approve, post.
    Private Function Count(store As Integer, ParamArray lines() As Object) As Integer
        Dim t = DA_StockLedger.CreateLinesTable()
        ' Lines come in threes: barcode, counted quantity, quantity when the screen loaded; every
        ' line gets a cost of 2.5. Count(store, a, 10, 0, b, 4, 0) gives two rows.
        For i = 0 To lines.Length - 1 Step 3
            t.Rows.Add(lines(i), CDec(lines(i + 1)), CDec(lines(i + 2)), 2.5D)
        Next
        ' The steps must run in this order; DocumentRulesRefuseOutOfOrderSteps shows that posting
        ' before approval and approving without lines both fail.
        Dim doc = _da.CreateDoc(CByte(DocType.StockCount), store, Nothing, "جرد", 1, -1)
        _da.SetLines(doc, t, 1, -1)
        _da.Approve(doc, 1, -1)
        Assert.Equal("POSTED", _da.Post(doc, 1, -1))
        Return doc
    End Function

    Private Function Transfer(from As Integer, [to] As Integer, ParamArray lines() As Object) As DataRow
        Dim t = DA_StockLedger.CreateLinesTable()
        ' Lines come in pairs, barcode and quantity, with the third column left DBNull.
        For i = 0 To lines.Length - 1 Step 2
            t.Rows.Add(lines(i), CDec(lines(i + 1)), DBNull.Value, 2.5D)
        Next
        ' A new token for every call, so each call posts its own transfer; passing the same token
        ' again returns ALREADY_POSTED, as the negative-stock test shows.
        Return _da.TransferPost(Guid.NewGuid(), from, [to], "test", t, 1, -1)
    End Function

    <Fact>
    Public Sub StocktakeOfTwoItemsPostsTheCountedQuantities()
        Dim store = NewStore(1), a = NewItem(), b = NewItem()
        Dim doc = Count(store, a, 10, 0, b, 4, 0)
        Assert.Equal(10D, Book(a, store))
        Assert.Equal(4D, Book(b, store))
        ' A second count moves the balance by (counted - quantity at load): a sale of 1 made after
        ' the screen loaded 10 stays counted.
        Scalar("UPDATE dbo.Tbl_MultiStore SET Quantity = Quantity - 1 WHERE BarcodeNo = @p0 AND StoreID = @p1", a, store)
        Count(store, a, 8, 10)
        ' The balance is 10, the sale makes it 9, and the count moves it by 8 - 10 = -2, giving 7
        ' rather than the counted 8.
        Assert.Equal(7D, Book(a, store))
        Dim docRow = _da.GetDoc(doc, -1).Tables(0).Rows(0)
        ' The first count document, already posted, still reads Status 10 after the second count.
        Assert.Equal(10, CInt(docRow("Status")))
        ' Pricing edit from the same screen.
        _da.UpdateItemPricing(a, store, 3.25, 6, 2, 1)
        ' The new cost of 3.25 is written to the product row itself.
        Assert.Equal(3.25, CDbl(Scalar("SELECT Cost FROM dbo.Tbl_Products WHERE ProductBarcode = @p0", a)))
        ' The cashier's main store keeps its balance in Tbl_Products.Qty, as the stocktake list reads it.
        Dim main = CInt(Scalar("INSERT INTO dbo.Tbl_Stores (ArName, BranchID, IsMasterCasher) VALUES (N'C' + CAST(NEWID() AS nvarchar(40)), 1, 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Count(main, b, 6, 0)
        Assert.Equal(6.0, CDbl(Scalar("SELECT Qty FROM dbo.Tbl_Products WHERE ProductBarcode = @p0", b)))
        ' The count reaches Tbl_Products.Qty only; the store's Tbl_MultiStore balance stays 0.
        Assert.Equal(0D, Book(b, main))
        ' Clears the flag again, because later tests in this class share the database and would
        ' otherwise find this store marked as the master cashier store.
        Scalar("UPDATE dbo.Tbl_Stores SET IsMasterCasher = 0 WHERE ID = @p0", main)
    End Sub

    <Fact>
    Public Sub ItemCardQuantityPostsAnOpeningDocument()
        Dim store = NewStore(1), a = NewItem()
        ' The item card sets a store quantity through DA_MultiStore.SetItemQty (SP_Stock_SetItemQty).
        Dim doc = DA_MultiStore.SetItemQty(a, store, 12D, Nothing, 2.5D, 1).Value
        Assert.Equal(12D, Book(a, store))
        Assert.Equal("OPENING", CStr(Scalar("SELECT Kind FROM dbo.Tbl_StockMoves WHERE DocID = @p0", doc)))
        ' An empty reconcile means the OPENING move and the book balance agree.
        Assert.Empty(_da.Reconcile(Nothing, store, a, -1, True).Rows)
    End Sub

    <Fact>
    Public Sub DocumentRulesRefuseOutOfOrderSteps()
        Dim store = NewStore(1), a = NewItem()
        Dim doc = _da.CreateDoc(CByte(DocType.StockCount), store, Nothing, Nothing, 1, -1)
        Assert.Throws(Of SqlException)(Sub() _da.Post(doc, 1, -1))          ' not approved
        Assert.Throws(Of SqlException)(Sub() _da.Approve(doc, 1, -1))       ' no lines
        Dim t = DA_StockLedger.CreateLinesTable()
        ' The barcode exists in no product, so SetLines refuses the line.
        t.Rows.Add("NO-SUCH-ITEM", 1D, 0D, 0D)
        Assert.Throws(Of SqlException)(Sub() _da.SetLines(doc, t, 1, -1))
    End Sub

    <Fact>
    Public Sub TransferOfTwoItemsWithHistoryAndReversal()
        Dim s1 = NewStore(1), s2 = NewStore(1), a = NewItem(), b = NewItem()
        Count(s1, a, 10, 0, b, 5, 0)
        Dim res = Transfer(s1, s2, a, 3, b, 2)
        Assert.Equal("POSTED", CStr(res("Result")))
        Assert.Equal(7D, Book(a, s1)) : Assert.Equal(3D, Book(a, s2))
        ' Starting from 10 and 5, moving 3 and 2 leaves 7 and 3 at the source and 3 and 2 at the
        ' target.
        Assert.Equal(3D, Book(b, s1)) : Assert.Equal(2D, Book(b, s2))
        Dim docId = CInt(res("DocID"))
        Dim hist = _da.ListDocs(DocType.TransferWarehouseToWarehouse, Date.Today.AddDays(-90), Date.Today, -1)
        ' The history lists documents from the last 90 days; Lines counts the two items of this
        ' transfer.
        Dim row = hist.Select("DocID = " & docId).Single()
        Assert.Equal(2, CInt(row("Lines")))
        ' Reversal brings both back; a second reversal and a reversal of the reversal are refused.
        Dim rev = _da.Reverse(docId, 1, -1)
        ' Only a is checked; the reversal returns the new document's ID.
        Assert.Equal(10D, Book(a, s1)) : Assert.Equal(0D, Book(a, s2))
        Assert.Throws(Of SqlException)(Sub() _da.Reverse(docId, 1, -1))
        Assert.Throws(Of SqlException)(Sub() _da.Reverse(rev, 1, -1))
        hist = _da.ListDocs(DocType.TransferWarehouseToWarehouse, Date.Today.AddDays(-90), Date.Today, -1)
        ' The original document now points to the reversal that cancelled it.
        Assert.Equal(rev, CInt(hist.Select("DocID = " & docId).Single()("ReversedByDocID")))
    End Sub

    <Fact>
    Public Sub NegativeStockIsRefusedUnlessAllowedAndTheTokenPostsOnce()
        Dim s1 = NewStore(1), s2 = NewStore(1), a = NewItem()
        Count(s1, a, 2, 0)
        _da.StockSettings("AllowNegativeTransfer", "0", 1)
        Assert.False(_da.AllowNegativeTransfer())
        ' A shortfall of 3 is refused; error numbers from 50000 up are user-raised errors in SQL
        ' Server.
        Dim ex = Assert.Throws(Of SqlException)(Sub() Transfer(s1, s2, a, 5))
        Assert.True(ex.Number >= 50000)
        ' Unchanged at 2, so the refused transfer moved nothing.
        Assert.Equal(2D, Book(a, s1))
        _da.StockSettings("AllowNegativeTransfer", "1", 1)
        Assert.True(_da.AllowNegativeTransfer())
        Dim t = DA_StockLedger.CreateLinesTable()
        t.Rows.Add(a, 5D, DBNull.Value, 2.5D)
        Dim token = Guid.NewGuid()
        Dim first = _da.TransferPost(token, s1, s2, Nothing, t, 1, -1)
        Assert.Equal("POSTED", CStr(first("Result")))
        Assert.Equal("ALREADY_POSTED", CStr(_da.TransferPost(token, s1, s2, Nothing, t, 1, -1)("Result")))
        ' 2 - 5 = -3, taken once; the repeated token did not post a second time.
        Assert.Equal(-3D, Book(a, s1))
        ' Turns the setting off again for the other tests sharing this database.
        _da.StockSettings("AllowNegativeTransfer", "0", 1)
    End Sub

    <Fact>
    Public Sub InterBranchTransferIsInTransitUntilReceivedOrRejected()
        Dim b2 = CInt(Scalar("INSERT INTO dbo.Tbl_Branches (CompanyID, ArName) VALUES (1, N'فرع ' + CAST(NEWID() AS nvarchar(40))); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim s1 = NewStore(1), s2 = NewStore(b2), a = NewItem(), b = NewItem()
        Count(s1, a, 10, 0, b, 10, 0)
        Dim sent = Transfer(s1, s2, a, 4, b, 1)
        ' A target store in another branch makes the transfer SENT rather than POSTED.
        Assert.Equal("SENT", CStr(sent("Result")))
        Dim docId = CInt(sent("DocID"))
        ' The source drops from 10 to 6 at once, while the target gets nothing until the goods are
        ' received.
        Assert.Equal(6D, Book(a, s1)) : Assert.Equal(0D, Book(a, s2))
        Assert.Equal(1, _da.PendingIncoming(b2))
        Dim incoming = _da.BranchTransfers("INCOMING", b2)
        ' State 1 is the pending incoming transfer counted above.
        Assert.Equal(1, CInt(incoming.Select("DocID = " & docId).Single()("State")))
        Assert.Equal(2, _da.BranchTransferLines(docId).Rows.Count)
        ' Only the receiving branch may close it; a rejection needs a reason.
        Assert.Throws(Of SqlException)(Sub() _da.CloseBranchTransfer(docId, True, 1, 1, Nothing))
        Assert.Throws(Of SqlException)(Sub() _da.CloseBranchTransfer(docId, False, 1, b2, ""))
        Assert.Equal("RECEIVED", _da.CloseBranchTransfer(docId, True, 1, b2, Nothing))
        Assert.Equal(4D, Book(a, s2))
        Assert.Equal(0, _da.PendingIncoming(b2))
        ' A transfer that has been received cannot be closed a second time.
        Assert.Throws(Of SqlException)(Sub() _da.CloseBranchTransfer(docId, True, 1, b2, Nothing))
        ' Another one rejected: the goods go back to the source.
        Dim second = CInt(Transfer(s1, s2, a, 2)("DocID"))
        ' The 6 left after the first transfer, less 2 in transit.
        Assert.Equal(4D, Book(a, s1))
        Assert.Equal("REJECTED", _da.CloseBranchTransfer(second, False, 1, b2, "تالف"))
        ' The rejection returns the 2 to the source, and the target keeps the 4 it received
        ' earlier.
        Assert.Equal(6D, Book(a, s1)) : Assert.Equal(4D, Book(a, s2))
        Assert.Equal(3, CInt(_da.BranchTransfers("ALL", b2).Select("DocID = " & second).Single()("State")))
        ' A received inter-branch transfer cannot be reversed.
        Assert.Throws(Of SqlException)(Sub() _da.Reverse(docId, 1, -1))
    End Sub

    <Fact>
    Public Sub MovementReportRunsTheBalanceAndReconcileFindsADirectEdit()
        Dim s1 = NewStore(1), s2 = NewStore(1), a = NewItem()
        Count(s1, a, 10, 0)
        ' A purchase of 5, its stock applied by the procedure the purchase save calls (SP_Purchase_StockApply).
        Dim pur = CInt(Scalar("DECLARE @id int = ISNULL((SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterPurchase), 0) + 1; " &
            "INSERT INTO dbo.Tbl_MasterPurchase (InvoiceID, InvoiceDate, StoreID, UserID, BranchID, PurchaseTypeID) VALUES (@id, GETDATE(), @p0, 1, 1, 1); " &
            "INSERT INTO dbo.Tbl_DetailsPurchase (SInvoiceID, ProductBarcode, Qty, Cost, ItemCost, IndexRow) VALUES (@id, @p1, 5, 2.5, 2.5, 1); SELECT @id", s1, a))
        Scalar("EXEC dbo.SP_Purchase_StockApply @InvoiceID = @p0, @UserID = 1", pur)
        Assert.Equal(15D, Book(a, s1))
        Transfer(s1, s2, a, 3)
        ' A sale of 2 through the sales tables.
        Dim inv = CInt(Scalar("INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, StoreID, UserID, BranchID) VALUES (GETDATE(), @p0, 1, 1); SELECT CAST(SCOPE_IDENTITY() AS int)", s1))
        Scalar("INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, ProductBarcode, Qty, ProductCost) VALUES (@p0, @p1, 2, 2.5)", inv, a)
        ' The sale's stock is taken off the balance directly, 12 - 2 = 10.
        Scalar("UPDATE dbo.Tbl_MultiStore SET Quantity = Quantity - 2 WHERE BarcodeNo = @p0 AND StoreID = @p1", a, s1)
        Dim ds = _da.Report(Date.Today.AddDays(-1), Date.Today, s1, Nothing, a, Nothing, Nothing, Nothing, Nothing, -1, 1, 100)
        Dim moves = ds.Tables(0)
        Assert.Equal({"COUNT_ADJUST", "PURCHASE", "TRANSFER_OUT", "SALE"}, moves.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Kind"))).ToArray())
        ' Running balance after each move: 10, +5 = 15, -3 = 12, -2 = 10.
        Assert.Equal({10D, 15D, 12D, 10D}, moves.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("BalAfter"))).ToArray())
        Dim totals = ds.Tables(1).Rows(0)
        Assert.Equal(10D, CDec(totals("Closing")))
        Assert.Equal(0, CInt(totals("MismatchedPairs")))
        Assert.True(CBool(totals("EquationHolds")))
        ' Kind filter and paging: one row a page, the balance still counts every movement.
        ds = _da.Report(Date.Today, Date.Today, s1, Nothing, a, Nothing, "SALE", Nothing, Nothing, -1, 1, 1)
        ' Filtered to SALE and one row a page, the row still shows 10 because the balance counts
        ' the earlier moves that the filter hides.
        Assert.Equal(10D, CDec(ds.Tables(0).Rows(0)("BalAfter")))
        Assert.Equal(1, CInt(ds.Tables(1).Rows(0)("TotalRows")))
        Assert.Empty(_da.Reconcile(Date.Today, s1, a, -1, True).Rows)
        ' A direct edit of the balance shows in the reconcile and the integrity check.
        Scalar("UPDATE dbo.Tbl_MultiStore SET Quantity = Quantity + 4 WHERE BarcodeNo = @p0 AND StoreID = @p1", a, s1)
        Dim diff = _da.Reconcile(Date.Today, s1, a, -1, True)
        ' The book balance is 14 while the ledger gives 10, so the difference is 4.
        Assert.Equal(4D, CDec(diff.Rows.Cast(Of DataRow).Single()("Diff")))
        Dim check = _da.IntegrityCheck(-1)
        Assert.Contains(check.Tables(1).Rows.Cast(Of DataRow), Function(r) CStr(r("CheckName")) = "BOOK_VS_LEDGER" AndAlso CStr(r("Barcode")) = a)
        ' At least one issue, not exactly one, because the check covers the whole shared database.
        Assert.True(CInt(check.Tables(0).Select("CheckName = 'BOOK_VS_LEDGER'").Single()("Issues")) >= 1)
    End Sub
End Class
