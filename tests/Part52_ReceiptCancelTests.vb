Imports DA_POS
Imports SELNOLOR
Imports PointOfSale_System

' Issue 52 item 2: a posted goods receipt cancelled through the workflow, as Frm_PurchaseRequest.PerformAction
' calls it, against the SQL Server stand-in.
<Collection("Database")>
Public Class Part52_ReceiptCancelTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("i52b_receiptcancel", _cs,
            Sub()
                For Each b In {"T", "C"}
                    SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr) VALUES (@p0, @p0)", b)
                Next
                Call New DA_ApprovalRules().Save(0, 6, Nothing, 0, Nothing, 1, DA_Users.OwnerUserId(), Nothing, True)
            End Sub)
    End Sub

    ' What Frm_PurchaseRequest.SaveDocument sends.
    Private Shared Function SaveDoc(type As Integer, id As Object, lines As (String, Double)()) As Integer
        Dim t = DA_PurchaseDocument.CreateLinesTable()
        For i = 0 To lines.Length - 1
            t.Rows.Add(i + 1, lines(i).Item1, lines(i).Item1, lines(i).Item2, 2, lines(i).Item2 * 2, 1, Today, DBNull.Value, DBNull.Value)
        Next
        Return New DA_PurchaseDocument().Save(New Dictionary(Of String, Object) From {{"InvoiceID", id}, {"TypeID", type},
            {"BranchID", 1}, {"StoreID", 1}, {"SupplierID", Supplier()}, {"UserID", DA_Users.OwnerUserId()}}, t)
    End Function

    Private Shared Function Act(id As Integer, type As Integer, action As PurchaseAction, Optional comment As String = Nothing) As String
        Dim msg As String = Nothing
        Call New DA_PurchaseWorkflow().Perform(New BR_PurchaseWorkflow With {.InvoiceID = id, .TypeID = type, .ActionID = CInt(action),
            .UserID = DA_Users.OwnerUserId(), .Comment = comment}, msg)
        Return msg
    End Function

    Private Shared Function Supplier() As Integer
        Return CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Suppliers"))
    End Function

    ' Tea and Coffee stock, Tea received on the order, the order's status.
    Private Shared Function State(po As Integer) As Double()
        Return {CDbl(SqlStandIn.Scalar(_cs, "SELECT dbo.FN_Stock_BookQty('T', 1)")), CDbl(SqlStandIn.Scalar(_cs, "SELECT dbo.FN_Stock_BookQty('C', 1)")),
            CDbl(SqlStandIn.Scalar(_cs, "SELECT ReceivedQty FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @p0 AND ProductBarcode = 'T'", po)),
            CDbl(SqlStandIn.Scalar(_cs, "SELECT DocStatus FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @p0", po))}
    End Function

    ' Order Tea 4, Coffee 2; its receipt of Tea 1 posted, then cancelled (no reason: refused) gives back its stock and
    ' the order's received Tea, the order approved again; reopened and posted it applies once; the order's next
    ' receipt takes Tea 3 and Coffee 2 (before: the cancelled receipt's Tea stayed in stock and received, and the
    ' next receipt took Tea 4).
    <Fact>
    Public Sub CancelledPostedReceiptGivesBackItsStockAndReceivedQty()
        Dim doc As New DA_PurchaseDocument, user = DA_Users.OwnerUserId()
        Dim po = SaveDoc(6, DBNull.Value, {("T", 4), ("C", 2)})
        Act(po, 6, PurchaseAction.Submit) : Act(po, 6, PurchaseAction.Approve)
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
