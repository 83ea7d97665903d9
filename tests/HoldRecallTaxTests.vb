Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' A recalled hold through the program's own classes against the SQL Server stand-in.
' Prices include tax (setting 17); VAT 16 on Tea 5 (default mode), Sugar 3 (inclusive) and Milk 2 (exclusive).
<Collection("Database")>
Public Class HoldRecallTaxTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("HoldRecallTax", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, SellPrice, Cost, WarnPeriods, TaxMode) VALUES " &
                       "(N'4701', N'شاي', N'Tea', 5, 1, 0, 0), (N'4702', N'سكر', N'Sugar', 3, 1, 0, 1), (N'4703', N'حليب', N'Milk', 2, 1, 0, 2); " &
                       "UPDATE dbo.Tbl_ProgramSettings SET Status = N'1' WHERE ID = 17; UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
            End Sub)
    End Sub

    ' Held lines Tea 5, Sugar 3 and Milk 2 (one each, tax 16) under a hold ID, and the first user signed in.
    Private Sub HoldTeaSugarMilk(holdId As String)
        Dim i = 0
        For Each l In {({"4701", 5}), ({"4702", 3}), ({"4703", 2})}
            i += 1
            Call New DA_DetailsHold().Insert(New BR_DetailsHold With {.SInvoiceID = holdId, .SPrintNo = 0, .SBranchID = 1, .ProductBarcode = CStr(l(0)),
                .Price = CDbl(l(1)), .Qty = 1, .ProductCost = 0, .DiscountPer = 0, .TaxPer = 16, .TaxValue = 0, .serial = 0, .PtoductsDesc = "",
                .ServicePer = 0, .GroupID = 1, .SellPrice = CDbl(l(1)), .IndexRow = i, .OfferQty = 0, .OfferPrice = 0, .Total = CDbl(l(1)),
                .Cost = 0, .ReurnQty = 0, .DisVal = 0})
        Next
        Frm_Login.ID = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
    End Sub

    ' The held cart is recalled as Btn_HoldInvoice_Click binds it: 5 + 3 + 2 * 1.16 = 10.32 (before: 5.8 + 3 + 2 = 10.8).
    <Fact>
    Public Sub RecalledHoldKeepsTheHeldCartsTotal()
        HoldTeaSugarMilk("Recall")
        Dim total As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS() With {.VarCurrencyDecimalDigit = 3}
                    Dim h = frm.Handle
                    DirectCast(DialogRunner.Ctl(frm, "gv_data"), DataGridView).DataSource = New DA_DetailsHold()._GetDetails(New BR_DetailsHold With {.SInvoiceID = "Recall"})
                    frm.SumTotal()
                    total = DialogRunner.Ctl(frm, "Lbl_Total").Text
                End Using
            End Sub)
        Assert.Equal(10.32, Math.Round(Val(total), 2))
    End Sub

    ' A POS cart with an invoice discount of 1 on Tea 5, Sugar 3 and Milk 2 (10 percent) is held: each held line
    ' keeps the money the cart took off it, 0.5 + 0.3 + 0.2 = 1 (before: the percent times 100, 1000 a line).
    <Fact>
    Public Sub HeldPosCartKeepsEachLinesDiscountValue()
        HoldTeaSugarMilk("Discount")
        Dim held As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS() With {.VarCurrencyDecimalDigit = 3}
                    Dim h = frm.Handle
                    Dim cart = New DA_DetailsHold()._GetDetails(New BR_DetailsHold With {.SInvoiceID = "Discount"})
                    DirectCast(DialogRunner.Ctl(frm, "gv_data"), DataGridView).DataSource = cart
                    DialogRunner.Ctl(frm, "Lbl_Discount").Text = "1"
                    frm.SumTotal()
                    Using hold As New Frm_HoldInvoice With {.DtDetailsInvoice = cart, .Total = 9, .StoreID = 1, .CustomerID = 1}
                        hold.HoldWithoutWindow(frm)
                        held = hold.PrintTablID
                    End Using
                End Using
            End Sub)
        Assert.NotEqual("-1", held)
        Assert.Equal(1.0, Math.Round(CDbl(SqlStandIn.Scalar(_cs, "SELECT SUM(DisVal) FROM dbo.Tbl_DetailsHold WHERE SInvoiceID = @p0", held)), 3))
    End Sub
End Class
