Imports System.Data.SqlClient
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' Purchases, holds, the procurement cycle, approvals and quotations, through the program's
' own DA classes (as Frm_Purchase, Frm_PurchaseHold, Frm_PurchaseRequest, Frm_QuotationComparison,
' Frm_MyApprovals and Frm_ApprovalRules call them) against the stand-in on one migrated database.
<Collection("Database")>
Public Class PurchaseTests
    Private ReadOnly _sql As SqlStandIn
    ''' <summary>
    ''' Shared rather than per instance, so the database made by the first constructed instance
    ''' serves every later instance; the tests therefore share rows, stock and approval rules and
    ''' compare against values read beforehand rather than fixed totals.
    ''' </summary>
    Private Shared _cs As String
    ''' <summary>
    ''' IDs of the rows seeded once in the constructor; every test reads them, and none changes
    ''' them.
    ''' </summary>
    Private Shared _store, _store2, _supplier, _supplier2, _clerk As Integer

    Public Sub New(sql As SqlStandIn)
        _sql = sql
        ' Only the first construction creates, migrates and seeds the database; each later
        ' construction skips straight to registering the connection.
        If _cs Is Nothing Then
            _cs = sql.UseNewDatabase("Purchase")
            ' A failed migration fails the constructor, with the upgrader's message as the
            ' assertion text.
            Dim r = DatabaseUpgrader.Run(_cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
            Assert.True(r.Success, r.Message)
            ' The lowest-ID store present after migration becomes the main store, and the one
            ' inserted next is the second store used for the linked invoice.
            _store = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Stores"))
            ' SCOPE_IDENTITY is cast to int so that CInt receives an int rather than a decimal.
            _store2 = CInt(Scalar("INSERT INTO dbo.Tbl_Stores (ArName) VALUES (N'Second'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
            _supplier = CInt(Scalar("INSERT INTO dbo.Tbl_Suppliers (SuppName) VALUES (N'Acme'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
            _supplier2 = CInt(Scalar("INSERT INTO dbo.Tbl_Suppliers (SuppName) VALUES (N'Beta'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
            ' The clerk belongs to the group whose TypeGroupID is 3 and is the user the workflow
            ' test expects to be refused approval until a rule names it.
            _clerk = CInt(Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserGroup) VALUES (N'clerk', (SELECT ID FROM dbo.UserGroups WHERE TypeGroupID = 3)); SELECT CAST(SCOPE_IDENTITY() AS int)"))
            ' Rules are in place before any test submits a document, since without a rule nobody
            ' may approve.
            AdminRules()
            For Each b In {"P1", "P2", "P3"}
                ' SELECT 1 gives Scalar a value to return for a statement that only inserts.
                Scalar("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr) VALUES (N'" & b & "', N'Item " & b & "'); SELECT 1")
            Next
        End If
        ' This runs on every construction, not only the first, so each test instance registers the
        ' connection string before it calls the DA classes.
        GeneralApp.Connection.AddToMySettings(_cs)
    End Sub

    ' Requests and orders of any amount are approved by the owner's group (without a rule nobody may).
    Private Shared Sub AdminRules()
        ' The owner's own group is the one given approval over requests (3) and orders (6).
        Dim grp = CInt(Scalar("SELECT UserGroup FROM dbo.Tbl_Gen_Users WHERE ID = " & Owner()))
        For Each t In {3, 6}
            ' Called from the constructor, and again by the two tests that delete every rule, so
            ' later tests find these rules restored.
            Call New DA_ApprovalRules().Save(0, t, Nothing, 0, Nothing, 1, Nothing, grp, True)
        Next
    End Sub

    ''' <summary>
    ''' Usable only after the constructor has set _cs.
    ''' </summary>
    Private Shared Function Scalar(sql As String) As Object
        Return SqlStandIn.Scalar(_cs, sql)
    End Function

    Private Shared Function Stock(barcode As String, store As Integer) As Double
        ' The barcode is joined into the SQL text; the barcodes used here, P1 to P3, need no
        ' escaping.
        Return CDbl(Scalar("SELECT dbo.FN_Stock_BookQty(N'" & barcode & "', " & store & ")"))
    End Function

    Private Shared Function Owner() As Integer
        Return DA_Users.OwnerUserId()
    End Function

    ' What Frm_Purchase.SaveInvoice does: header (insert or update), lines, recycle, stock, commit.
    Private Shared Function SavePurchase(type As Integer, store As Integer, lines As (String, Double, Double)(), Optional id As Integer = 0) As Integer
        Dim da As New DA_MasterPurchase
        ' Each tuple is (barcode, qty, unit cost); a new invoice takes GetMaxID as its number, and
        ' TotalValue sums qty × cost, e.g. {("P1",10,2.5),("P2",4,1)} gives 29.
        Dim h As New BR_MasterPurchase With {.InvoiceID = If(id > 0, id, da.GetMaxID()), .InvoiceDate = Today, .InvoiceTime = Now,
            .PrintNo = 0, .UserID = Owner(), .PointNo = 1, .CompanyID = 1, .BranchID = 1, .StoreID = store, .SupplierID = _supplier,
            .Year = Today.Year, .TotalValue = lines.Sum(Function(l) l.Item2 * l.Item3), .PurchaseTypeID = type,
            .SupplierInvoiceNumber = "SUP-" & type, .Note = "", .ChangeValue = 0, .ReceivedStore = 0, .CurrancyID = 1, .InvoiceWithTax = 2}
        If id > 0 Then
            ' CaptureStock runs before the header and lines change, so ApplyStock later moves only
            ' the difference: P1 going from 10 to 6 leaves stock at before1 + 6.
            da.CaptureStock(id)
            ' Exactly one header row must be affected, whether updated or inserted.
            Assert.Equal(1, da.Update(h))
        Else
            Assert.Equal(1, da.Insert(h))
        End If
        Dim dd As New DA_DetailsPurchase
        For i = 0 To lines.Length - 1
            ' IndexRow counts from 1 in array order, and Total repeats qty × cost per line.
            Dim d As New BR_DetailsPurchase With {.SInvoiceID = h.InvoiceID, .ProductBarcode = lines(i).Item1, .UnitPrice = 0,
                .Qty = lines(i).Item2, .Cost = -1, .DiscountPer = 0, .TaxPer = 0, .PtoductsDesc = lines(i).Item1, .ServicePer = 0,
                .GroupID = 1, .SellPrice = 0, .IndexRow = i + 1, .ExpiryDate = Today, .Bouns = 0, .TaxValue = 0, .DiscountValue = 0,
                .Total = lines(i).Item2 * lines(i).Item3, .FirstCost = -1, .LastCost = -1, .ItemCost = lines(i).Item3}
            If id > 0 Then dd.Update(d) Else dd.Insert(d)
        Next
        If id > 0 Then DA_MasterPurchase.RecycleRemovedLines(id, Enumerable.Range(1, lines.Length))
        DA_MasterPurchase.ApplyStock(h.InvoiceID, Owner())
        ' The helper commits and closes the shared transaction and connection itself, after
        ' ApplyStock, so the stock movement is committed with the header and lines.
        DA_MasterPurchase.tra.Commit()
        DA_MasterPurchase.Con.Close()
        Return h.InvoiceID
    End Function

    <Fact>
    Public Sub PurchaseReturnEditAndDeleteMoveTheStock()
        ' Baselines are read first because other tests in the class move the same items' stock.
        Dim before1 = Stock("P1", _store), before2 = Stock("P2", _store)
        ' Type 1 is a purchase, adding stock; the type 2 save further down is a return, taking it
        ' away.
        Dim inv = SavePurchase(1, _store, {("P1", 10, 2.5), ("P2", 4, 1)})
        Assert.Equal(before1 + 10, Stock("P1", _store))
        Assert.Equal(before2 + 4, Stock("P2", _store))
        ' Found again by the search and the purchase reports, its lines as the grid binds them.
        Dim found = New DA_MasterPurchase().GetInvoiceByInvoiceSearch(New BR_MasterPurchase With {.FromDate = Today, .ToDate = Today,
            .Like1 = inv.ToString(), .isWithTax = True, .BranchID = -1})
        Assert.Equal("Acme", found.Rows(0)("SupplierName"))
        Dim lines = New DA_DetailsPurchase().SelectBySInvoiceID(New BR_DetailsPurchase With {.SInvoiceID = inv})
        Assert.Equal(2, lines.Rows.Count)
        Assert.Equal("P1", lines.Rows(0)("ProductBarcode"))
        ' ToDate is a day ahead, so today's invoice falls within the range.
        Dim rep = New DA_MasterPurchase().GetInvoiceBySearch(New BR_MasterPurchase With {.FromDate = Today, .ToDate = Today.AddDays(1)})
        Assert.Contains(rep.Rows.Cast(Of DataRow), Function(r) CInt(r("InvoiceID")) = inv)

        ' An edit drops P2 and changes P1: only the difference moves.
        SavePurchase(1, _store, {("P1", 6, 2.5)}, inv)
        Assert.Equal(before1 + 6, Stock("P1", _store))
        Assert.Equal(before2, Stock("P2", _store))

        ' The return of 2 leaves P1 at before1 + 6 − 2 = before1 + 4.
        Dim ret = SavePurchase(2, _store, {("P1", 2, 2.5)})
        Assert.Equal(before1 + 4, Stock("P1", _store))
        ' DeleteWithStock returns 2 for the return and 1 for the purchase here, and Nothing once
        ' the invoice is already gone.
        Assert.Equal(2, New DA_MasterPurchase().DeleteWithStock(ret, Owner()))
        Assert.Equal(1, New DA_MasterPurchase().DeleteWithStock(inv, Owner()))
        ' Deleting the return restores its 2, and deleting the purchase removes its 6, so P1 is
        ' back to before1.
        Assert.Equal(before1, Stock("P1", _store))
        ' A deleted invoice is not deleted twice and no longer found.
        Assert.Null(New DA_MasterPurchase().DeleteWithStock(inv, Owner()))
        Assert.Equal(0, New DA_MasterPurchase().GetInvoiceHeader(inv, 1).Rows.Count)
    End Sub

    <Fact>
    Public Sub HeldPurchaseIsRecalledAndDiscarded()
        ' Two lines, P1 with qty 1 and P2 with qty 2, are added under the new hold's ID.
        Dim id = DA_PurchaseHoldInvoice.CreateHold(_store, _supplier, 12.5)
        For i = 1 To 2
            Call New DA_PurchaseDetailsHold().Insert(New BR_PurchaseDetailsHold With {.SInvoiceID = id, .ProductBarcode = "P" & i, .UnitPrice = 0,
                .Qty = i, .Cost = 0, .DiscountPer = 0, .TaxPer = 0, .PtoductsDesc = "Item", .ServicePer = 0, .GroupID = 1, .SellPrice = 0,
                .IndexRow = i, .ExpiryDate = Today, .Bouns = 0, .TaxValue = 0, .DiscountValue = 0, .Total = 5, .FirstCost = 0, .LastCost = 0, .ItemCost = 2.5})
        Next
        ' The ID is quoted in the filter, and ItemsCount counts both lines.
        Dim held = DA_PurchaseHoldInvoice.Held().Select("ID = '" & id & "'")
        Assert.Equal(2, CInt(held(0)("ItemsCount")))
        Assert.Equal("Acme", held(0)("SuppName"))
        Assert.Equal(2, DA_PurchaseHoldInvoice.Lines(id).Rows.Count)
        ' A discarded hold no longer appears among the held invoices.
        DA_PurchaseHoldInvoice.Discard(id)
        Assert.Empty(DA_PurchaseHoldInvoice.Held().Select("ID = '" & id & "'"))
    End Sub

    Private Shared Function SaveDoc(type As Integer, supplier As Object, lines As (String, Double, Double)(), Optional id As Integer = -1) As Integer
        ' Values go into the lines table by position, so this Add must follow CreateLinesTable's
        ' column order; every line is placed in the main store.
        Dim t = DA_PurchaseDocument.CreateLinesTable()
        For i = 0 To lines.Length - 1
            t.Rows.Add(i + 1, lines(i).Item1, "Item", lines(i).Item2, lines(i).Item3, lines(i).Item2 * lines(i).Item3, _store, Today, 1, DBNull.Value)
        Next
        ' A DBNull InvoiceID saves a new document, while a given ID saves over it and returns the
        ' same ID; a missing supplier is stored as DBNull.
        Dim h As New Dictionary(Of String, Object) From {{"InvoiceID", If(id > 0, CObj(id), DBNull.Value)}, {"TypeID", type},
            {"InvoiceDate", Today}, {"BranchID", 1}, {"StoreID", _store}, {"SupplierID", If(supplier, DBNull.Value)}, {"UserID", Owner()},
            {"RequesterUserID", Owner()}, {"DepartmentName", "Kitchen"}, {"Priority", 2}, {"RequiredDate", Today.AddDays(7)}, {"Note", ""}}
        Return New DA_PurchaseDocument().Save(h, t)
    End Function

    ''' <summary>
    ''' Returns "" when the action succeeds and the refusal message otherwise; a user of 0 acts as
    ''' the owner.
    ''' </summary>
    Private Shared Function Act(id As Integer, type As Integer, action As PurchaseAction, Optional user As Integer = 0, Optional comment As String = Nothing) As String
        Dim msg As String = Nothing
        Dim ok = New DA_PurchaseWorkflow().Perform(New BR_PurchaseWorkflow With {.InvoiceID = id, .TypeID = type, .ActionID = CInt(action),
            .UserID = If(user > 0, user, Owner()), .Comment = comment}, msg)
        Return If(ok, "", msg)
    End Function

    Private Shared Function Status(id As Integer, type As Integer) As Integer
        ' Values seen in these tests: 2 for an approved request, 1 after its first of two approval
        ' levels, 0 for a new order, 7 after a receipt, and 8 once an invoice is linked.
        Return CInt(New DA_PurchaseWorkflow().GetStatus(id, type).Rows(0)("DocStatus"))
    End Function

    <Fact>
    Public Sub RequestGoesThroughRfqQuotationAwardOrderAndReceipt()
        Dim doc As New DA_PurchaseDocument
        ' Type 3 is a request, converted below to 4 (RFQ), 6 (order) and 7 (receipt).
        Dim pr = SaveDoc(3, Nothing, {("P1", 5, 2), ("P2", 3, 4)})
        Assert.Equal("", Act(pr, 3, PurchaseAction.Submit))
        Assert.Equal("", Act(pr, 3, PurchaseAction.Approve))
        Assert.Equal(2, Status(pr, 3))
        Dim rfq = doc.ConvertDocument(pr, 3, 4, Owner(), Nothing)
        Assert.Equal(2, doc.Load(rfq, 4).Tables(1).Rows.Count)

        ' Two suppliers' quotations, priced, compared and awarded item by item.
        Dim qa = doc.EnsureQuotation(rfq, _supplier, Owner())
        Dim qb = doc.EnsureQuotation(rfq, _supplier2, Owner())
        ' Asking again for the same supplier returns the existing quotation instead of adding one.
        Assert.Equal(qa, doc.EnsureQuotation(rfq, _supplier, Owner()))
        doc.SetQuotationPrice(qa, "P1", 1.9) : doc.SetQuotationPrice(qa, "P2", 4.5)
        doc.SetQuotationPrice(qb, "P1", 2.2) : doc.SetQuotationPrice(qb, "P2", 3.8)
        Dim cmp = doc.Comparison(rfq)
        Assert.Equal(2, cmp.Tables(0).Rows.Count)
        ' Supplier Acme's quotation totals 5 × 1.9 + 3 × 4.5 = 23, compared to 6 decimal places.
        Assert.Equal(5 * 1.9 + 3 * 4.5, CDbl(cmp.Tables(0).Select("QuotationID = " & qa)(0)("TotalValue")), 6)
        Assert.Equal(2, cmp.Tables(2).Rows.Count)
        Dim awards = DA_PurchaseDocument.CreateAwardTable()
        awards.Rows.Add("P1", qa) : awards.Rows.Add("P2", qb)
        ' Awarding P1 to Acme and P2 to Beta yields one order per awarded supplier, two in all;
        ' awarding the same RFQ again throws.
        Dim pos = doc.Award(rfq, Owner(), awards)
        Assert.Equal(2, pos.Rows.Count)
        Assert.Equal(2, doc.Comparison(rfq).Tables(3).Rows.Count)
        Assert.Throws(Of SqlException)(Sub() doc.Award(rfq, Owner(), awards))
        ' The first returned order is taken as P1's, at Acme's price of 1.9.
        Dim po = CInt(pos.Rows(0)("PoID"))
        Dim poLines = doc.Load(po, 6).Tables(1)
        Assert.Equal("P1", poLines.Rows(0)("ProductBarcode"))
        Assert.Equal(1.9, CDbl(poLines.Rows(0)("UnitPrice")), 6)

        ' The order is approved and sent; a receipt of part of it brings that part into stock.
        Assert.NotEqual("", Act(po, 6, PurchaseAction.Send))
        Assert.Equal("", Act(po, 6, PurchaseAction.Submit))
        Assert.Equal("", Act(po, 6, PurchaseAction.Approve))
        Assert.Equal("", Act(po, 6, PurchaseAction.Send))
        Dim grn = doc.ConvertDocument(po, 6, 7, Owner(), _supplier)
        Dim before = Stock("P1", _store)
        Assert.Equal(5.0, CDbl(doc.ReceiptPreview(grn).Rows(0)("OrderedQty")))
        ' Posting brings P1's ordered 5 into the main store named on the lines; a second post of
        ' the same receipt throws.
        doc.ReceiptPost(grn, Owner())
        Assert.Equal(before + 5, Stock("P1", _store))
        Assert.Throws(Of SqlException)(Sub() doc.ReceiptPost(grn, Owner()))
        Assert.Equal(7, Status(po, 6))
        Assert.Equal(5.0, CDbl(doc.Progress(po, 6).Rows(0)("ReceivedQty")))

        ' The purchase invoice of the order is linked to it and bills it.
        Dim other = Stock("P1", _store2)
        ' The invoice goes to the second store, so its stock moves separately from the receipt
        ' already posted to the main store.
        Dim inv = SavePurchase(1, _store2, {("P1", 5, 1.9)})
        Assert.Equal(other + 5, Stock("P1", _store2))
        Assert.Equal(1, CInt(doc.LinkInvoice(inv, po, Owner()).Rows(0)("Linked")))
        Assert.Equal(0.0, CDbl(doc.Progress(po, 6).Rows(0)("Remaining")))
        Assert.Equal(8, Status(po, 6))
        ' Counts are lower bounds because other tests add documents to the same database.
        Assert.True(doc.List(6, -1).Rows.Count >= 2)
        Assert.True(New DA_PurchaseWorkflow().GetTimeline(po, 6).Rows.Count >= 3)
    End Sub

    <Fact>
    Public Sub WorkflowAllowsOnlyItsStepsAndTheRightApprovers()
        Dim pr = SaveDoc(3, Nothing, {("P3", 2, 10)})
        ' Only a draft is submitted; a rejection needs its reason; the clerk may not approve.
        Assert.NotEqual("", Act(pr, 3, PurchaseAction.Approve))
        Assert.Equal("", Act(pr, 3, PurchaseAction.Submit))
        ' A rejection without a comment is refused, and the clerk cannot yet approve, having no
        ' rule.
        Assert.NotEqual("", Act(pr, 3, PurchaseAction.Reject))
        Assert.NotEqual("", Act(pr, 3, PurchaseAction.Approve, _clerk))
        Assert.False(New DA_PurchaseWorkflow().CanUserApprove(pr, 3, _clerk))
        Assert.True(New DA_PurchaseWorkflow().GetPendingCount(Owner(), -1) >= 1)
        Assert.Equal(0, New DA_PurchaseWorkflow().GetPendingCount(_clerk, -1))
        ' With a reason given, the rejection succeeds and the reason is stored on the status.
        Assert.Equal("", Act(pr, 3, PurchaseAction.Reject, 0, "Too dear"))
        Assert.Equal("Too dear", New DA_PurchaseWorkflow().GetStatus(pr, 3).Rows(0)("RejectReason"))
        ' The requester reads the decision once.
        Dim unread = New DA_PurchaseNotification().GetUnread(Owner()).Select("InvoiceID = " & pr)
        ' The rejection reaches the requester as an unread notification carrying ActionID 3.
        Assert.Equal(3, CInt(unread(0)("ActionID")))
        Call New DA_PurchaseNotification().MarkRead(CInt(unread(0)("ID")))
        Assert.Empty(New DA_PurchaseNotification().GetUnread(Owner()).Select("InvoiceID = " & pr))
        ' A rejected request is converted to nothing, reopened, edited and submitted again.
        Assert.Throws(Of SqlException)(Function() New DA_PurchaseDocument().ConvertDocument(pr, 3, 6, Owner(), _supplier))
        Assert.Equal("", Act(pr, 3, PurchaseAction.Reopen))
        ' Saving again under the same ID edits the request's qty to 3, making it worth 30.
        Assert.Equal(pr, SaveDoc(3, Nothing, {("P3", 3, 10)}, pr))

        ' Two levels by rule: the clerk first, then the owner; an invalid range is refused.
        Dim rules As New DA_ApprovalRules
        ' Removing the request rules leaves submission allowed but approval refused for everyone.
        For Each r In rules.List().Select("TypeID = 3")
            rules.Delete(CInt(r("ID")))
        Next
        ' Without a rule for it nobody may approve, not even the owner.
        Assert.Equal("", Act(pr, 3, PurchaseAction.Submit))
        Assert.NotEqual("", Act(pr, 3, PurchaseAction.Approve))
        ' Both rules start at 20, which the 30 request exceeds; level 1 names the clerk and level
        ' 2 the owner.
        rules.Save(0, 3, Nothing, 20, Nothing, 1, _clerk, Nothing, True)
        rules.Save(0, 3, Nothing, 20, Nothing, 2, Owner(), Nothing, True)
        ' A minimum of 50 above a maximum of 10 is rejected by the database.
        Assert.Throws(Of SqlException)(Sub() rules.Save(0, 3, Nothing, 50, 10.0, 1, Nothing, Nothing, True))
        Dim cov = rules.Coverage().Select("TypeID = 3")(0)
        Assert.Equal(2, CInt(cov("ActiveRules")))
        Assert.Equal(20.0, CDbl(cov("LowestMin")))
        ' The owner is refused while level 1 is still pending with the clerk.
        Assert.NotEqual("", Act(pr, 3, PurchaseAction.Approve))
        Assert.Equal(1, New DA_PurchaseWorkflow().GetPending(_clerk, -1).Select("InvoiceID = " & pr).Length)
        Assert.Equal("", Act(pr, 3, PurchaseAction.Approve, _clerk))
        Assert.Equal(1, Status(pr, 3))
        Assert.Equal("", Act(pr, 3, PurchaseAction.Approve))
        Assert.Equal(2, Status(pr, 3))
        ' An approved request goes straight to an order (not to a receipt), with its lines.
        Dim doc As New DA_PurchaseDocument
        ' An approved request may become an order (6) but not a receipt (7).
        Assert.Throws(Of SqlException)(Function() doc.ConvertDocument(pr, 3, 7, Owner(), _supplier))
        Dim po = doc.ConvertDocument(pr, 3, 6, Owner(), _supplier)
        Assert.Equal(3.0, CDbl(doc.Load(po, 6).Tables(1).Rows(0)("Qty")))
        Assert.Equal(0, Status(po, 6))
        ' Every rule is deleted and the owner's rules rebuilt, so later tests approve as the
        ' constructor set up.
        For Each r As DataRow In rules.List().Rows
            rules.Delete(CInt(r("ID")))
        Next
        Assert.Equal(0, rules.List().Rows.Count)
        AdminRules()
    End Sub

    <Fact>
    Public Sub ProcurementDashboardAndReportsShowTheDocuments()
        ' A purchase worth 7 makes every total checked below at least 7, whatever else is in the
        ' database.
        SavePurchase(1, _store, {("P3", 1, 7)})
        Dim ds = New DA_ProcurementDashboard().Load(Nothing, Nothing, -1)
        Assert.Equal(3, ds.Tables.Count)
        Assert.True(CDbl(ds.Tables(0).Rows(0)("TotalPurchases")) >= 7)
        Dim cost = New DA_MasterPurchase().GetCostValue(New BR_MasterPurchase With {.FromDate = Today, .ToDate = Today})
        Assert.True(CDbl(cost.Rows(0)("CostVaue")) >= 7)
        ' Each report only has to run without throwing; ByItem is then checked for P3.
        For Each t In {"SupplierPerformance", "OpenOrders", "ApprovalCycle", "ByItem"}
            Call New DA_ProcurementReports().Run(t, Today.AddYears(-1), Today, -1)
        Next
        Assert.True(New DA_ProcurementReports().Run("ByItem", Today.AddYears(-1), Today, -1).Select("ProductBarcode = 'P3'").Length = 1)
    End Sub

    ' Frm_ApprovalRules: after a save the form is left empty, so the next new rule is added beside it
    ' (rebinding the grid loaded its first rule, which the next save overwrote).
    <Fact>
    Public Sub ApprovalRulesScreenAddsEachNewRule()
        Dim rules As New DA_ApprovalRules
        ' The rule count is read before the form runs; the Finally block below restores the rules
        ' even if an assertion fails.
        Dim before = rules.List().Rows.Count
        Try
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_ApprovalRules()
                        frm.Show()
                        Pump()
                        ' The form starts empty, so each save adds a new rule instead of
                        ' overwriting one.
                        Invoke(frm, "ClearForm")
                        ' Reflection reaches the form's private minimum-amount box.
                        Dim min = CType(GetType(Frm_ApprovalRules).GetField("_txtMin", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm), Windows.Forms.TextBox)
                        ' Two saves with different minimums must add two rules: before + 2.
                        For Each amount In {"900000", "950000"}
                            min.Text = amount
                            Invoke(frm, "SaveRule")
                            Pump()
                        Next
                    End Using
                End Sub)
            Assert.Equal(before + 2, rules.List().Rows.Count)
        Finally
            ' Every rule, including the two just added, is deleted before AdminRules restores the
            ' owner's rules.
            For Each r As DataRow In rules.List().Rows
                rules.Delete(CInt(r("ID")))
            Next
            AdminRules()
        End Try
    End Sub
End Class
