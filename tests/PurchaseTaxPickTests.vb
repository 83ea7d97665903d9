Imports System.Windows.Forms
Imports PointOfSale_System

' A line's tax picked in Frm_Purchase's grid (a combo bound to the active taxes, ID shown by rate), and a
' line's store picked in Frm_PurchaseRequest's grid, are what the line saves, under Mono, through the program's own
' screens against the SQL Server stand-in.
<Collection("Database")>
Public Class PurchaseTaxPickTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("PurchaseTaxPick", _cs,
            Sub()
                Dim vat = CInt(SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Tax (ArTax, EnTax, TaxValue, IsActive) VALUES (N'VAT 7.5', N'VAT 7.5', 7.5, 1), (N'VAT 16', N'VAT 16', 16, 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, Qty, EndDate, WarnPeriods) VALUES " &
                       "(N'6701', N'Coffee', N'Coffee', 1, @p0, 1, 10, 5, 5, 5, 0, '2030-01-01', 0), (N'6702', N'Water', N'Water', 1, 1, 1, 2, 5, 5, 5, 0, '2030-01-01', 0); " &
                       "INSERT INTO dbo.Tbl_Stores (ArName, EnName, IsMasterStore, IsMasterCasher, BranchID) VALUES (N'Store2', N'Store2', 0, 0, 1); " &
                       "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1", vat)
                ReturnTaxTotalsTests.OpenTill(_cs)
            End Sub)
        ReturnTaxTotalsTests.SignIn(_cs)
    End Sub

    ' Coffee (16) is left without a pick, and exempt Water is moved to 7.5 in its tax cell; each line shows and saves
    ' its tax (before, under Mono: the cell showed the ID, the editor opened on the first tax and committed its rate
    ' text as an ID, or refused 7.5 for the int column, so the save found no such tax and stored nothing).
    <Fact>
    Public Sub TaxPickedInTheGridIsSavedWithTheLine()
        Dim shown As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase()
                    frm.Show()
                    Pump()
                    DirectCast(Ctl(frm, "RB_InvoiceWithTax"), RadioButton).Checked = True
                    ScanBarcode(frm, "6701")
                    ScanBarcode(frm, "6702")
                    Dim gv = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    For Each row In gv.Rows.Cast(Of DataGridViewRow)().OrderBy(Function(r) CStr(r.Cells("Col_ProductBarcode").Value)).ToList()
                        gv.CurrentCell = row.Cells("Col_TaxPer")
                        gv.BeginEdit(True)
                        Pump()
                        If CStr(row.Cells("Col_ProductBarcode").Value) = "6702" Then DirectCast(gv.EditingControl, ComboBox).SelectedValue = SqlStandIn.Scalar(_cs, "SELECT ID FROM dbo.Tbl_Tax WHERE TaxValue = 7.5")
                        ' Leaving the cell, as a click on the line's barcode does.
                        gv.CurrentCell = row.Cells("Col_ProductBarcode")
                        Pump()
                    Next
                    shown = String.Join(",", gv.Rows.Cast(Of DataGridViewRow)().OrderBy(Function(r) CStr(r.Cells("Col_ProductBarcode").Value)).Select(Function(r) $"{r.Cells("Col_TaxPer").FormattedValue} {r.Cells("Col_TaxValue").FormattedValue}"))
                    Invoke(frm, "Btn_Save_Click", Nothing, EventArgs.Empty)
                    Pump()
                End Using
            End Sub)
        Assert.Equal("16 0.800,7.5 0.375", shown)
        Assert.Equal(2, CInt(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.Tbl_DetailsPurchase WHERE ProductBarcode = N'6701' AND ABS(TaxPer - 0.16) < 0.0001 AND ABS(TaxValue - 0.8) < 0.0001 " &
            "OR ProductBarcode = N'6702' AND ABS(TaxPer - 0.075) < 0.0001 AND ABS(TaxValue - 0.375) < 0.0001")))
    End Sub

    ' A request line of Coffee shows its store by name; Store2 is picked, then the cell is opened again and left without
    ' a pick; the line saves Store2 (before, under Mono: the cell showed the ID, refused the picked store's name and kept
    ' the first store, and a second edit opened on the first store).
    <Fact>
    Public Sub StorePickedInTheRequestGridIsSavedWithTheLine()
        Dim shown As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_PurchaseRequest()
                    frm.Show()
                    Pump()
                    Dim barcode = CType(PurchaseRequestDecimalTests.Field(frm, "_txtBarcode"), TextBox)
                    barcode.Text = "6701"
                    Invoke(frm, "OnBarcodeKeyDown", barcode, New KeyEventArgs(Keys.Enter))
                    Dim grid = CType(PurchaseRequestDecimalTests.Field(frm, "_grid"), DataGridView)
                    Dim cell = grid.Rows(0).Cells("Col_Store")
                    shown.Add(CStr(cell.FormattedValue))
                    grid.CurrentCell = cell
                    For Each pick In {"Store2", Nothing}
                        grid.BeginEdit(True)
                        Pump()
                        If pick IsNot Nothing Then DirectCast(grid.EditingControl, ComboBox).SelectedIndex = 1
                        grid.EndEdit()
                        Pump()
                        shown.Add(CStr(cell.FormattedValue))
                    Next
                    CType(PurchaseRequestDecimalTests.Field(frm, "_txtDepartment"), TextBox).Text = "Kitchen"
                    CType(PurchaseRequestDecimalTests.Field(frm, "_actions"), Control).Controls.OfType(Of Button)().First(Function(b) b.Text = UiText.T("حفظ")).PerformClick()
                    Pump()
                End Using
            End Sub)
        Assert.Equal({"المستودع الرئيسي", "Store2", "Store2"}, shown)
        Assert.Equal(1, CInt(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.Tbl_DetailsPurchase WHERE LineStoreID = (SELECT ID FROM dbo.Tbl_Stores WHERE ArName = N'Store2')")))
    End Sub

    ' An item with no tax on a with-tax invoice, scanned twice: its line is taxed at 0 and the invoice saves it (before:
    ' the tax filter "ID = " threw, so the lines were not worked out and the save stored nothing).
    <Fact>
    Public Sub ItemWithoutTaxIsTaxedAtZeroAndSaved()
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, Qty, EndDate, WarnPeriods) VALUES " &
                          "(N'6703', N'Bread', N'Bread', 1, NULL, 1, 2, 4, 4, 4, 0, '2030-01-01', 0)")
        Dim shown As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase()
                    frm.Show()
                    Pump()
                    DirectCast(Ctl(frm, "RB_InvoiceWithTax"), RadioButton).Checked = True
                    ScanBarcode(frm, "6703")
                    ScanBarcode(frm, "6703")
                    ' As a click in the grid does.
                    Invoke(frm, "ClcTaxAndDiscountGv")
                    Dim row = DirectCast(Ctl(frm, "gv_data"), DataGridView).Rows(0)
                    shown = $"{row.Cells("Col_Qty").Value} {row.Cells("Col_TaxValue").Value} {row.Cells("Col_Total").Value}"
                    Invoke(frm, "Btn_Save_Click", Nothing, EventArgs.Empty)
                    Pump()
                End Using
            End Sub)
        Assert.Equal("2 0 8", shown)
        Assert.Equal(1, CInt(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.Tbl_DetailsPurchase WHERE ProductBarcode = N'6703' AND Qty = 2 AND TaxPer = 0 AND Total = 8")))
    End Sub
End Class
