Imports System.Windows.Forms
Imports DA_POS
Imports SELNOLOR
Imports PointOfSale_System

' Issue 48, h10: the purchase invoice an approved order's "تحويل إلى المشتريات" makes (SP_PurchaseConvert) is
' opened in the purchases screen, a quantity changed and saved, through Frm_Purchase against the stand-in.
<Collection("Database")>
Public Class Part48_ConvertedInvoiceSaveTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("p48h10convsave", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, EndDate, WarnPeriods) VALUES " &
                       "(N'4811', N'Tea', N'Tea', 1, 1, 1, 3, 2, 2, 2, '2030-01-01', 0), (N'4812', N'Coffee', N'Coffee', 1, 1, 1, 6, 4, 4, 4, '2030-01-01', 0); " &
                       "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
                Call New DA_ApprovalRules().Save(0, 6, Nothing, 0, Nothing, 1, DA_Users.OwnerUserId(), Nothing, True)
            End Sub)
        Frm_Login.PointNo = CStr(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Points"))
        Frm_Login.ID = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
    End Sub

    ' Order Tea 3, Coffee 2 approved and converted to an invoice; in the purchases screen, point and currency
    ' picked, Tea changed to 2 and saved: the line is 2 and the stock follows once (before: "Conversion from
    ' type 'DBNull' to type 'Integer'" and nothing saved).
    <Fact>
    Public Sub ConvertedOrderInvoiceSavesAgainFromThePurchasesScreen()
        Dim owner = DA_Users.OwnerUserId(), msg As String = Nothing, doc As New DA_PurchaseDocument
        Dim supplier = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Suppliers"))
        Dim t = DA_PurchaseDocument.CreateLinesTable()
        t.Rows.Add(1, "4811", "Tea", 3, 2, 6, 1, Today, DBNull.Value, DBNull.Value)
        t.Rows.Add(2, "4812", "Coffee", 2, 4, 8, 1, Today, DBNull.Value, DBNull.Value)
        Dim po = doc.Save(New Dictionary(Of String, Object) From {{"InvoiceID", DBNull.Value}, {"TypeID", 6},
            {"BranchID", 1}, {"StoreID", 1}, {"SupplierID", supplier}, {"UserID", owner}}, t)
        For Each a In {PurchaseAction.Submit, PurchaseAction.Approve}
            Assert.True(New DA_PurchaseWorkflow().Perform(New BR_PurchaseWorkflow With {.InvoiceID = po, .TypeID = 6, .ActionID = CInt(a), .UserID = owner}, msg), msg)
        Next
        Dim tea = Stock("4811"), coffee = Stock("4812")
        Dim inv = doc.ConvertDocument(po, 6, 1, owner, supplier)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase() With {.PreloadInvoiceID = inv}
                    frm.Show()
                    Pump()
                    CType(Ctl(frm, "Cmb_PointNo"), ComboBox).SelectedIndex = 0
                    CType(Ctl(frm, "Cmb_CurrancyID"), ComboBox).SelectedIndex = 0
                    Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("Col_ProductBarcode").Value) = "4811").Cells("Col_Qty").Value = 2
                    Invoke(frm, "Btn_Save_Click", Nothing, EventArgs.Empty)
                    Pump()
                End Using
            End Sub)
        Assert.Equal(2.0, CDbl(SqlStandIn.Scalar(_cs, "SELECT Qty FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @p0 AND ProductBarcode = N'4811' AND Recycle = 0", inv)))
        Assert.Equal({tea + 2, coffee + 2}, {Stock("4811"), Stock("4812")})
    End Sub

    Private Shared Function Stock(barcode As String) As Double
        Return CDbl(SqlStandIn.Scalar(_cs, "SELECT Qty FROM dbo.Tbl_Products WHERE ProductBarcode = @p0", barcode))
    End Function
End Class
