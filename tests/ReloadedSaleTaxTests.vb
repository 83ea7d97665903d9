Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' A sale loaded again after the point's "prices include tax" was unticked, through the
' program's own Frm_SalesPOS against the SQL Server stand-in.
<Collection("Database")>
Public Class ReloadedSaleTaxTests
    ''' <summary>
    ''' Shared connection string; it is only passed to UseMigratedDatabase, which has to fill it
    ''' before the seed lambda and the test body use it.
    ''' </summary>
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ReloadedSaleTax", _cs,
            Sub()
                ' Adds a tax of 16 and keeps its new ID, which both products below take as @p0.
                Dim vat = CInt(SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Tax (ArTax, EnTax, TaxValue, IsActive) VALUES (N'VAT 16', N'VAT 16', 16, 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
                ' Tea (SellPrice 10, TaxMode 0) and Milk (SellPrice 2, TaxMode 2) share that tax;
                ' setting 17 at '1' is the state the first sale is made under, with every user
                ' active.
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, Qty, EndDate, WarnPeriods, TaxMode) VALUES " &
                       "(N'5501', N'Tea', N'Tea', 1, @p0, 1, 10, 1, 1, 1, 20, '2030-01-01', 0, 0), (N'5502', N'Milk', N'Milk', 1, @p0, 1, 2, 1, 1, 1, 20, '2030-01-01', 0, 2); " &
                       "UPDATE dbo.Tbl_ProgramSettings SET Status = N'1' WHERE ID = 17; UPDATE dbo.Tbl_Gen_Users SET IsActive = 1", vat)
            End Sub)
        ' Frm_SalesPOS takes the point and user from Frm_Login's shared fields, so they are set to
        ' the lowest existing IDs before any form is built.
        Frm_Login.PointNo = CStr(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Points"))
        Frm_Login.ID = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
    End Sub

    ' Tea 10 sold tax-inclusive and Milk 2 exclusive (12.32); with prices no longer including tax, the invoice loaded
    ' as Btn_SearchInvoice_Click loads it still comes to 12.32 (before: Tea 11.6, 13.92).
    <Fact>
    Public Sub ReloadedSaleKeepsEachLineAsItWasSold()
        Call New DA_BeginCash().Insert(New BR_BeginCash With {.PointID = Frm_Login.PointNumber, .UserID = Frm_Login.SavedUserId, .OnDate = Date.Now, .CashValue = 100}, "SP_BeginCash")
        Dim total As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS() With {.VarCurrencyDecimalDigit = 3}
                    frm.Show()
                    Pump()
                    For Each code In {"5501", "5502"}
                        Ctl(frm, "Txt_Barcode").Text = code
                        Invoke(frm, "Txt_Barcode_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
                    Next
                    ' F12 through the form's KeyDown handler saves the sale that the second form
                    ' reloads.
                    Invoke(frm, "Frm_SalesPOS_KeyDown", frm, New KeyEventArgs(Keys.F12))
                    Pump()
                End Using
                ' Unticked between the two forms, so only the reloading form is built under the
                ' changed setting.
                SqlStandIn.Scalar(_cs, "UPDATE dbo.Tbl_ProgramSettings SET Status = N'0' WHERE ID = 17")
                Using frm As New Frm_SalesPOS() With {.VarCurrencyDecimalDigit = 3}
                    frm.Show()
                    Pump()
                    ' The highest InvoiceID is the sale the F12 step just saved.
                    frm.Search(SqlStandIn.Scalar(_cs, "SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterInvoice"))
                    frm.SumTotal()
                    total = Ctl(frm, "Lbl_Total").Text
                End Using
            End Sub)
        Assert.Equal(12.32, Math.Round(CDbl(SqlStandIn.Scalar(_cs, "SELECT SUM(Total) FROM dbo.Tbl_DetailsInvoice")), 2))
        ' Tea stays 10 and Milk is 2 × 1.16 = 2.32; taxing Tea again on top would give 11.6 + 2.32
        ' = 13.92.
        Assert.Equal(12.32, Math.Round(Val(total), 2))
    End Sub
End Class
