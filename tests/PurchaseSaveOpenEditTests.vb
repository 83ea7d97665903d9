Imports System.Windows.Forms
Imports PointOfSale_System

' Frm_Purchase's save (حفظ or F12) commits a line's cell still in edit, so a tax picked and saved at once is
' what the line stores, and the cleared screen then takes a new line.
<Collection("Database")>
Public Class PurchaseSaveOpenEditTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("PurchaseSaveOpenEdit", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Tax (ArTax, EnTax, TaxValue, IsActive) VALUES (N'VAT 7.5', N'VAT 7.5', 7.5, 1); " &
                       "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, Qty, EndDate, WarnPeriods) VALUES " &
                       "(N'7001', N'Water', N'Water', 1, 1, 1, 2, 5, 5, 5, 0, '2030-01-01', 0); UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
                ReturnTaxTotalsTests.OpenTill(_cs)
            End Sub)
        ReturnTaxTotalsTests.SignIn(_cs)
    End Sub

    ' Exempt Water is moved to 7.5 in its tax cell and saved with the cell's edit still open; the line and the saved
    ' message's total follow the pick (before, under Mono: the line stored the old tax 0, and the pick landed after the
    ' clear, leaving the grid's current cell on a removed row, so the next item added nothing).
    <Fact>
    Public Sub TaxPickedAndSavedAtOnceIsStoredAndTheScreenTakesANewLine()
        Dim rowsAfter As Integer, savedTotal As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase()
                    frm.Show()
                    Pump()
                    DirectCast(Ctl(frm, "RB_InvoiceWithTax"), RadioButton).Checked = True
                    ScanBarcode(frm, "7001")
                    Dim gv = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    gv.CurrentCell = gv.Rows(0).Cells("Col_TaxPer")
                    gv.BeginEdit(True)
                    Pump()
                    DirectCast(gv.EditingControl, ComboBox).SelectedValue = SqlStandIn.Scalar(_cs, "SELECT ID FROM dbo.Tbl_Tax WHERE TaxValue = 7.5")
                    Pump()
                    Invoke(frm, "Btn_Save_Click", Nothing, EventArgs.Empty)
                    Pump()
                    savedTotal = Ctl(frm, "lbl_ValTotal").Text
                    ScanBarcode(frm, "7001")
                    rowsAfter = gv.Rows.Count
                End Using
            End Sub)
        Assert.Equal(1, CInt(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.Tbl_DetailsPurchase WHERE ProductBarcode = N'7001' AND ABS(TaxPer - 0.075) < 0.0001 AND ABS(TaxValue - 0.375) < 0.0001")))
        Assert.Equal("5.375", savedTotal)
        Assert.Equal(1, rowsAfter)
    End Sub

    ' Add-row on the grid a scan has filled takes a blank line; the same item scanned next joins its line and the
    ' lines still add up (before: the data-bound grid refused the added row and the click threw).
    <Fact>
    Public Sub AddRowAfterAScanTakesABlankLineAndTheLinesStillAddUp()
        Dim shown As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase()
                    frm.Show()
                    Pump()
                    ScanBarcode(frm, "7001")
                    Invoke(frm, "Btn_AddRow_Click", Nothing, EventArgs.Empty)
                    ScanBarcode(frm, "7001")
                    ' As a click in the grid does.
                    Invoke(frm, "ClcTaxAndDiscountGv")
                    Dim gv = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    shown = String.Join(",", gv.Rows.Cast(Of DataGridViewRow)().Select(Function(r) $"{r.Cells("Col_ProductBarcode").Value}:{r.Cells("Col_Qty").Value}")) & " " & Ctl(frm, "Lbl_Total").Text
                End Using
            End Sub)
        Assert.Equal("7001:2,:0 10.000", shown)
    End Sub

    ' A click on a line's discount opens the keypad empty; Done at once sets the discount to 0 (before: the empty text
    ' was converted to Decimal and the click threw).
    <Fact>
    Public Sub DoneOnTheEmptyKeypadSetsTheDiscountToZero()
        Dim shown As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase()
                    frm.Show()
                    Pump()
                    ScanBarcode(frm, "7001")
                    Dim gv = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    Invoke(frm, "gv_data_CellClick", gv, New DataGridViewCellEventArgs(gv.Columns("Col_DiscountPer").Index, 0))
                    Invoke(frm, "Btn_Done_Click", Nothing, EventArgs.Empty)
                    shown = $"{gv.Rows(0).Cells("Col_DiscountPer").Value} {Ctl(frm, "Lbl_Total").Text}"
                End Using
            End Sub)
        Assert.Equal("0 5.000", shown)
    End Sub
End Class
