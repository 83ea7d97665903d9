Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports SELNOLOR
Imports PointOfSale_System

' Goods receipts of a purchase order through DA_PurchaseDocument, Frm_PurchaseRequest
' and the invoice save of Frm_Purchase, against the SQL Server stand-in; and a posted receipt cancelled
' through the workflow, as Frm_PurchaseRequest.PerformAction calls it.
<Collection("Database")>
Public Class ProcurementReceiptTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ProcurementReceipt", _cs,
            Sub()
                For Each b In {"T", "C"}
                    SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr) VALUES (@p0, @p0)", b)
                Next
                Call New DA_ApprovalRules().Save(0, 6, Nothing, 0, Nothing, 1, DA_Users.OwnerUserId(), Nothing, True)
            End Sub)
    End Sub

    ' What Frm_PurchaseRequest.SaveDocument sends: the grid's lines, without their source line.
    Private Shared Function SaveDoc(type As Integer, id As Object, lines As (String, Double)()) As Integer
        Dim t = DA_PurchaseDocument.CreateLinesTable()
        For i = 0 To lines.Length - 1
            t.Rows.Add(i + 1, lines(i).Item1, lines(i).Item1, lines(i).Item2, 2, lines(i).Item2 * 2, 1, Today, DBNull.Value, DBNull.Value)
        Next
        Return New DA_PurchaseDocument().Save(New Dictionary(Of String, Object) From {{"InvoiceID", id}, {"TypeID", type},
            {"BranchID", 1}, {"StoreID", 1}, {"SupplierID", Supplier()}, {"UserID", DA_Users.OwnerUserId()}}, t)
    End Function

    ' An order of the lines given, submitted and approved.
    Private Shared Function ApprovedOrder(lines As (String, Double)()) As Integer
        Dim po = SaveDoc(6, DBNull.Value, lines), msg As String = Nothing
        For Each a In {PurchaseAction.Submit, PurchaseAction.Approve}
            Assert.True(New DA_PurchaseWorkflow().Perform(New BR_PurchaseWorkflow With {.InvoiceID = po, .TypeID = 6, .ActionID = CInt(a), .UserID = DA_Users.OwnerUserId()}, msg), msg)
        Next
        Return po
    End Function

    ' Order Tea 3, Coffee 2; its receipt saved again with Tea 3 only and posted: the order is partly received.
    Private Shared Function PartlyReceivedOrder() As Integer
        Dim po = ApprovedOrder({("T", 3), ("C", 2)}), doc As New DA_PurchaseDocument
        Dim grn = SaveDoc(7, doc.ConvertDocument(po, 6, 7, DA_Users.OwnerUserId(), Supplier()), {("T", 3)})
        doc.ReceiptPost(grn, DA_Users.OwnerUserId())
        Assert.Equal(6, CInt(SqlStandIn.Scalar(_cs, "SELECT DocStatus FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @p0", po)))
        Return po
    End Function

    Private Shared Function Supplier() As Integer
        Return CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Suppliers"))
    End Function

    Private Shared Function Stock(barcode As String) As Double
        Return CDbl(SqlStandIn.Scalar(_cs, "SELECT dbo.FN_Stock_BookQty(@p0, 1)", barcode))
    End Function

    ' An order converted to a receipt a second time before the first is posted is refused
    ' (before: each receipt took the whole order).
    <Fact>
    Public Sub SecondReceiptOfAnOrderTakesOnlyWhatLiveReceiptsLeft()
        Dim po = ApprovedOrder({("C", 1)})
        Dim doc As New DA_PurchaseDocument
        doc.ConvertDocument(po, 6, 7, DA_Users.OwnerUserId(), Supplier())
        Dim ex = Assert.Throws(Of SqlException)(Function() doc.ConvertDocument(po, 6, 7, DA_Users.OwnerUserId(), Supplier()))
        Assert.Contains("لا توجد كميات متبقّية للتحويل.", ex.Message)
    End Sub

    ' A partly received order's screen offers its receipt; that receipt takes the Coffee left and
    ' its posting makes the order fully received (before: only print was offered).
    <Fact>
    Public Sub PartlyReceivedOrderOffersReceiptOfItsRest()
        Dim po = PartlyReceivedOrder(), labels As String() = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_PurchaseRequest(po, PurchaseDocType.PurchaseOrder)
                    frm.Show()
                    DialogRunner.Pump()
                    Dim actions = CType(GetType(Frm_PurchaseRequest).GetField("_actions", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), Control)
                    labels = actions.Controls.OfType(Of Button)().Select(Function(b) b.Text).ToArray()
                End Using
            End Sub)
        Assert.Contains(UiText.T("تحويل إلى ") & PurchaseDocTypeInfo.Label(PurchaseDocType.GoodsReceipt), labels)
        Dim doc As New DA_PurchaseDocument
        doc.ReceiptPost(doc.ConvertDocument(po, 6, 7, DA_Users.OwnerUserId(), Supplier()), DA_Users.OwnerUserId())
        Assert.Equal(7, CInt(SqlStandIn.Scalar(_cs, "SELECT DocStatus FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @p0", po)))
    End Sub

    ' The order invoiced as Frm_Purchase's "فوترة الأمر المحدّد" does: the lines saved with their stock, then linked.
    Private Shared Function InvoiceOrder(po As Integer, lines As (String, Double)()) As Integer
        Dim da As New DA_MasterPurchase
        Dim h As New BR_MasterPurchase With {.InvoiceID = da.GetMaxID(), .InvoiceDate = Today, .InvoiceTime = Now, .PrintNo = 0,
            .UserID = DA_Users.OwnerUserId(), .PointNo = 1, .CompanyID = 1, .BranchID = 1, .StoreID = 1, .SupplierID = Supplier(),
            .Year = Today.Year, .TotalValue = 10, .PurchaseTypeID = 1, .SupplierInvoiceNumber = "SUP-100", .Note = "", .ChangeValue = 0,
            .ReceivedStore = 0, .CurrancyID = 1, .InvoiceWithTax = 2}
        Assert.Equal(1, da.Insert(h))
        For i = 0 To lines.Length - 1
            Call New DA_DetailsPurchase().Insert(New BR_DetailsPurchase With {.SInvoiceID = h.InvoiceID, .ProductBarcode = lines(i).Item1,
                .UnitPrice = 2, .Qty = lines(i).Item2, .Cost = -1, .DiscountPer = 0, .TaxPer = 0, .PtoductsDesc = lines(i).Item1, .ServicePer = 0,
                .GroupID = 1, .SellPrice = 0, .IndexRow = i + 1, .ExpiryDate = Today, .Bouns = 0, .TaxValue = 0, .DiscountValue = 0,
                .Total = lines(i).Item2 * 2, .FirstCost = -1, .LastCost = -1, .ItemCost = 2})
        Next
        DA_MasterPurchase.ApplyStock(h.InvoiceID, DA_Users.OwnerUserId())
        DA_MasterPurchase.tra.Commit()
        DA_MasterPurchase.Con.Close()
        Assert.Equal(1, CInt(New DA_PurchaseDocument().LinkInvoice(h.InvoiceID, po, DA_Users.OwnerUserId()).Rows(0)("Linked")))
        Return h.InvoiceID
    End Function

    ' The partly received order invoiced (its lines ordered - invoiced): the Tea its receipt stocked is not
    ' stocked again, the Coffee not received is (before: Tea rose by 3 twice).
    <Fact>
    Public Sub InvoiceOfAReceivedOrderStocksOnlyWhatWasNotReceived()
        Dim tea = Stock("T"), coffee = Stock("C")
        InvoiceOrder(PartlyReceivedOrder(), {("T", 3.0), ("C", 2.0)})
        Assert.Equal({tea + 3, coffee + 2}, {Stock("T"), Stock("C")})
    End Sub

    ' The other order of steps: a receipt converted as a draft, the order invoiced, then the receipt
    ' posted brings the goods in once (before: Tea rose by 2 twice); deleting that invoice leaves them, and the
    ' order fully received (before: partly received). An order partly invoiced first takes a
    ' receipt of all its lines and makes it fully received (before: the receipt left out the invoiced Coffee and
    ' the order stayed partly received); that invoice saved again, as the purchases screen does, stocks nothing
    ' again and takes nothing away.
    <Fact>
    Public Sub ReceiptPostedAfterItsOrdersInvoiceStocksNothingAgain()
        Dim tea = Stock("T"), coffee = Stock("C"), doc As New DA_PurchaseDocument, user = DA_Users.OwnerUserId()
        Dim po = ApprovedOrder({("T", 2), ("C", 1)})
        Dim grn = doc.ConvertDocument(po, 6, 7, user, Supplier())
        Dim inv1 = doc.ConvertDocument(po, 6, 1, user, Supplier())
        doc.ReceiptPost(grn, user)
        Assert.Equal({tea + 2, coffee + 1}, {Stock("T"), Stock("C")})
        Call New DA_MasterPurchase().DeleteWithStock(inv1, user)
        Assert.Equal({tea + 2, coffee + 1}, {Stock("T"), Stock("C")})
        Assert.Equal(7, CInt(SqlStandIn.Scalar(_cs, "SELECT DocStatus FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @p0", po)))
        Dim po2 = ApprovedOrder({("T", 1), ("C", 1)})
        Dim inv = InvoiceOrder(po2, {("C", 1.0)})
        doc.ReceiptPost(doc.ConvertDocument(po2, 6, 7, user, Supplier()), user)
        SqlStandIn.Scalar(_cs, "EXEC dbo.SP_Purchase_StockApply @p0, 1", inv)
        Assert.Equal({tea + 3, coffee + 2}, {Stock("T"), Stock("C")})
        Assert.Equal(7, CInt(SqlStandIn.Scalar(_cs, "SELECT DocStatus FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @p0", po2)))
    End Sub

    Private Shared Function Act(id As Integer, type As Integer, action As PurchaseAction, Optional comment As String = Nothing) As String
        Dim msg As String = Nothing
        Call New DA_PurchaseWorkflow().Perform(New BR_PurchaseWorkflow With {.InvoiceID = id, .TypeID = type, .ActionID = CInt(action),
            .UserID = DA_Users.OwnerUserId(), .Comment = comment}, msg)
        Return msg
    End Function

    ' Tea and Coffee stock, Tea received on the order, the order's status.
    Private Shared Function State(po As Integer) As Double()
        Return {Stock("T"), Stock("C"), CDbl(SqlStandIn.Scalar(_cs, "SELECT ReceivedQty FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @p0 AND ProductBarcode = 'T'", po)),
            CDbl(SqlStandIn.Scalar(_cs, "SELECT DocStatus FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @p0", po))}
    End Function

    ' Order Tea 4, Coffee 2; its receipt of Tea 1 posted, then cancelled (no reason: refused) gives back
    ' its stock and the order's received Tea, the order approved again; reopened and posted it applies once; the order's
    ' next receipt takes Tea 3 and Coffee 2 (before: the cancelled receipt's Tea stayed in stock and received, and the
    ' next receipt took Tea 4).
    <Fact>
    Public Sub CancelledPostedReceiptGivesBackItsStockAndReceivedQty()
        Dim doc As New DA_PurchaseDocument, user = DA_Users.OwnerUserId()
        Dim po = ApprovedOrder({("T", 4), ("C", 2)})
        Dim s0 = State(po)
        Dim grn = SaveDoc(7, doc.ConvertDocument(po, 6, 7, user, Supplier()), {("T", 1)})
        doc.ReceiptPost(grn, user)
        Assert.Equal({s0(0) + 1, s0(1), 1, 6}, State(po))
        Assert.Contains("اكتب سبب الرفض أو الإلغاء.", Act(grn, 7, PurchaseAction.Cancel, " "))
        Assert.Equal("", Act(grn, 7, PurchaseAction.Cancel, "wrong supplier"))
        Assert.Equal({s0(0), s0(1), 0, 2}, State(po))
        Act(grn, 7, PurchaseAction.Reopen)
        doc.ReceiptPost(grn, user)
        Assert.Equal({s0(0) + 1, s0(1), 1, 6}, State(po))
        doc.ReceiptPost(doc.ConvertDocument(po, 6, 7, user, Supplier()), user)
        Assert.Equal({s0(0) + 4, s0(1) + 2, 4, 7}, State(po))
    End Sub
End Class
