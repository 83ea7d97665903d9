Imports System.Windows.Forms
Imports DA_POS
Imports SELNOLOR
Imports PointOfSale_System

' An order's invoice saved again from the purchases screen, then deleted, through Frm_Purchase
' and DA_MasterPurchase against the stand-in. The invoice is the one "تحويل إلى المشتريات" makes, which the screen
' could not save again at all before its lines were given a group and an expiry.
<Collection("Database")>
Public Class OrderInvoiceSaveAgainTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("OrderInvoiceSaveAgain", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, EndDate, WarnPeriods) VALUES " &
                       "(N'5211', N'Tea', N'Tea', 1, 1, 1, 3, 2, 2, 2, '2030-01-01', 0), (N'5212', N'Coffee', N'Coffee', 1, 1, 1, 6, 4, 4, 4, '2030-01-01', 0); " &
                       "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
                Call New DA_ApprovalRules().Save(0, 6, Nothing, 0, Nothing, 1, DA_Users.OwnerUserId(), Nothing, True)
            End Sub)
        Frm_Login.PointNo = CStr(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Points"))
        Frm_Login.ID = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
    End Sub

    ' Order Tea 3, Coffee 2 converted to an invoice; opened in the purchases screen, Tea raised to 5 and Coffee
    ' lowered to 1, saved: stock and the order's invoiced quantities follow (before: Tea stayed +3, invoiced 3 / 2);
    ' the invoice deleted: both given back.
    <Fact>
    Public Sub OrderInvoiceSavedAgainAndDeletedMovesStockAndInvoicedQuantities()
        Dim owner = DA_Users.OwnerUserId(), msg As String = Nothing, doc As New DA_PurchaseDocument
        Dim supplier = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Suppliers"))
        Dim t = DA_PurchaseDocument.CreateLinesTable()
        t.Rows.Add(1, "5211", "Tea", 3, 2, 6, 1, Today, DBNull.Value, DBNull.Value)
        t.Rows.Add(2, "5212", "Coffee", 2, 4, 8, 1, Today, DBNull.Value, DBNull.Value)
        Dim po = doc.Save(New Dictionary(Of String, Object) From {{"InvoiceID", DBNull.Value}, {"TypeID", 6},
            {"BranchID", 1}, {"StoreID", 1}, {"SupplierID", supplier}, {"UserID", owner}}, t)
        For Each a In {PurchaseAction.Submit, PurchaseAction.Approve}
            Assert.True(New DA_PurchaseWorkflow().Perform(New BR_PurchaseWorkflow With {.InvoiceID = po, .TypeID = 6, .ActionID = CInt(a), .UserID = owner}, msg), msg)
        Next
        Dim tea = Stock("5211"), coffee = Stock("5212")
        Dim inv = doc.ConvertDocument(po, 6, 1, owner, supplier)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase() With {.PreloadInvoiceID = inv}
                    frm.Show()
                    Pump()
                    CType(Ctl(frm, "Cmb_PointNo"), ComboBox).SelectedIndex = 0
                    CType(Ctl(frm, "Cmb_CurrancyID"), ComboBox).SelectedIndex = 0
                    For Each r As DataGridViewRow In DirectCast(Ctl(frm, "gv_data"), DataGridView).Rows
                        r.Cells("Col_Qty").Value = If(CStr(r.Cells("Col_ProductBarcode").Value) = "5211", 5, 1)
                    Next
                    Invoke(frm, "Btn_Save_Click", Nothing, EventArgs.Empty)
                    Pump()
                End Using
            End Sub)
        Assert.Equal({tea + 5, coffee + 1}, {Stock("5211"), Stock("5212")})
        Assert.Equal("5,1,2", Order(po))
        Call New DA_MasterPurchase().DeleteWithStock(inv, owner)
        Assert.Equal({tea, coffee}, {Stock("5211"), Stock("5212")})
        Assert.Equal("0,0,2", Order(po))
    End Sub

    Private Shared Function Stock(barcode As String) As Double
        Return CDbl(SqlStandIn.Scalar(_cs, "SELECT Qty FROM dbo.Tbl_Products WHERE ProductBarcode = @p0", barcode))
    End Function

    ' The order's invoiced Tea, invoiced Coffee and status.
    Private Shared Function Order(po As Integer) As String
        Return String.Join(",", CDbl(SqlStandIn.Scalar(_cs, "SELECT InvoicedQty FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @p0 AND ProductBarcode = N'5211'", po)),
            CDbl(SqlStandIn.Scalar(_cs, "SELECT InvoicedQty FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @p0 AND ProductBarcode = N'5212'", po)),
            CInt(SqlStandIn.Scalar(_cs, "SELECT DocStatus FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @p0", po)))
    End Function
End Class
