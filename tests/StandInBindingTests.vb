Imports PointOfSale_System
Imports DA_POS

' SP_PurchaseReceipt adds to each order line the receipt's quantity of that
' line's own item (r.ProductBarcode = dbo.Tbl_DetailsPurchase.ProductBarcode). The stand-in bound the
' table name to the inner alias r, so a receipt of Tea alone marked Coffee received too.
<Collection("Database")>
Public Class StandInBindingTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("StandInBinding", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr) VALUES (N'Tea', N'Tea'), (N'Coffee', N'Coffee')")
                Call New DA_ApprovalRules().Save(0, 6, Nothing, 0, Nothing, 1, Nothing, Nothing, True)
            End Sub)
    End Sub

    ' Frm_PurchaseRequest's save: header and the grid's lines.
    Private Shared Function Save(id As Integer, type As Integer, lines As (String, Double)()) As Integer
        Dim t = DA_PurchaseDocument.CreateLinesTable()
        For i = 0 To lines.Length - 1
            t.Rows.Add(i + 1, lines(i).Item1, lines(i).Item1, lines(i).Item2, 2, lines(i).Item2 * 2, 1, Today, DBNull.Value, DBNull.Value)
        Next
        Return New DA_PurchaseDocument().Save(New Dictionary(Of String, Object) From {{"InvoiceID", If(id > 0, CObj(id), DBNull.Value)},
            {"TypeID", type}, {"StoreID", 1}, {"SupplierID", 1}, {"UserID", DA_Users.OwnerUserId()}, {"DepartmentName", "Store"}}, t)
    End Function

    ' An order of Tea 5 and Coffee 3, approved and converted to a receipt; the receipt saved without
    ' its Coffee line and posted: the order is partly received (6), Tea 5 and Coffee 0.
    <Fact>
    Public Sub ReceiptOfOneItemLeavesTheOrderPartlyReceived()
        Dim doc As New DA_PurchaseDocument, msg As String = Nothing
        Dim po = Save(0, 6, {("Tea", 5), ("Coffee", 3)})
        For Each act In {PurchaseAction.Submit, PurchaseAction.Approve}
            Assert.True(New DA_PurchaseWorkflow().Perform(New SELNOLOR.BR_PurchaseWorkflow With {.InvoiceID = po, .TypeID = 6, .ActionID = act, .UserID = DA_Users.OwnerUserId()}, msg), msg)
        Next
        Dim grn = Save(doc.ConvertDocument(po, 6, 7, DA_Users.OwnerUserId(), 1), 7, {("Tea", 5)})
        doc.ReceiptPost(grn, DA_Users.OwnerUserId())
        Dim order = doc.Load(po, 6)
        Assert.Equal(6, CInt(order.Tables(0).Rows(0)("DocStatus")))
        Assert.Equal({5.0, 0.0}, order.Tables(1).Rows.Cast(Of DataRow)().Select(Function(r) CDbl(r("ReceivedQty"))))
    End Sub
End Class
