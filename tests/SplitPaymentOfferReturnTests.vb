Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' Through the program's own Frm_SalesPOS and Frm_Payment against the SQL Server stand-in. VAT 16,
' prices include tax (setting 17), internal accounting; Tea 10 and Bisc 4 under the offer "from 3, 1 free".
<Collection("Database")>
Public Class SplitPaymentOfferReturnTests
    Private Shared _cs As String
    Private ReadOnly _da As New DA_Accounting()

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("SplitPaymentOfferReturn", _cs,
            Sub()
                Dim vat = CInt(SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Tax (ArTax, EnTax, TaxValue, IsActive) VALUES (N'VAT 16', N'VAT 16', 16, 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, Qty, EndDate, WarnPeriods, TaxMode) VALUES " &
                       "(N'6101', N'Tea', N'Tea', 1, @p0, 1, 10, 1, 1, 1, 50, '2030-01-01', 0, 0), (N'6102', N'Bisc', N'Bisc', 1, @p0, 1, 4, 1, 1, 1, 50, '2030-01-01', 0, 0); " &
                       "UPDATE dbo.Tbl_ProgramSettings SET Status = N'1' WHERE ID = 17; UPDATE dbo.Tbl_Gen_Users SET IsActive = 1; " &
                       "EXEC dbo.SP_Offer_Save @Name = N'Bisc 3+1', @Items = N'6102', @StartDate = @p1, @EndDate = @p2, @Tiers = N'3||3|1'", vat, Date.Today, Date.Today.AddMonths(1))
                _da.SetMode("Internal", DA_Users.OwnerUserId())
                _da.SeedTemplate(Date.Today.Year, DA_Users.OwnerUserId())
                ReturnTaxTotalsTests.OpenTill(_cs)
            End Sub)
        ReturnTaxTotalsTests.SignIn(_cs)
    End Sub

    ' Tea paid 4 cash + 6 card, then Tea saved by F12 in the same window. The second sale stores no card
    ' or credit share and its journal debits cash 10 (before: the first sale's 4 / 6 split, 6 debited to the bank).
    <Fact>
    Public Sub CashSaleAfterASplitSaleStoresOnlyItsOwnPayment()
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS() With {.VarCurrencyDecimalDigit = 3}
                    frm.Show()
                    Pump()
                    Scan(frm, "6101")
                    Invoke(frm, "Btn_Payments_Click", Nothing, EventArgs.Empty)
                    Pump()
                    Scan(frm, "6101")
                    Invoke(frm, "Frm_SalesPOS_KeyDown", frm, New KeyEventArgs(Keys.F12))
                    Pump()
                End Using
            End Sub, answerWith:=
            Sub(dialog)
                If dialog.DialogResult <> DialogResult.None Then Return
                If TypeOf dialog Is Frm_Payment Then
                    Invoke(dialog, "AddPaymentFor", 1, 4D)
                    Invoke(dialog, "AddPaymentFor", 2, 6D)
                    Invoke(dialog, "ConfirmLines")
                Else
                    dialog.DialogResult = DialogResult.Cancel
                End If
            End Sub)
        Dim id = CInt(Scalar("SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterInvoice"))
        Const split = "SELECT CONCAT(PayTypeID, '|', Cash, '|', Visa, '|', Credit) FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @p0"
        Assert.Equal("4|4|6|0", CStr(Scalar(split, id - 1)))
        Assert.Equal("1|0|0|0", CStr(Scalar(split, id)))
        Dim lines = _da.Journals(Date.Today, Date.Today, "SALE", id, AppSession.UserID, "").Tables(1)
        Assert.Equal(10D, CDec(lines.Compute("SUM(Debit)", "Code = '1101'")))
        Assert.Empty(lines.Select("Code = '1102'"))
    End Sub

    ' Tea and Bisc x 3 (offer, 8.000) with a discount of 2 (16.000), loaded and all returned: the screen and
    ' the journal give back the 16.000 paid (before: 16.364, the discount's share taken against 22, the free unit
    ' counted as sold).
    <Fact>
    Public Sub WholeReturnUnderAnOfferGivesBackWhatWasPaid()
        Dim id = ReturnTaxTotalsTests.Sell({"6101", "6102", "6102", "6102"}, 2)
        Assert.Equal(16D, CDec(Scalar("SELECT TotalValue FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @p0", id)))
        Dim shown As String = Nothing
        ReturnTaxTotalsTests.Load(id, Sub(frm)
                                                 DirectCast(Ctl(frm, "RB_SalesBack"), RadioButton).Checked = True
                                                 Pump()
                                                 For Each row As DataGridViewRow In DirectCast(Ctl(frm, "gv_data"), DataGridView).Rows
                                                     row.Cells("Col_Check").Value = True
                                                 Next
                                                 frm.SumTotal()
                                                 shown = Ctl(frm, "Lbl_Total").Text
                                             End Sub)
        Assert.Equal(16.0, Val(shown))
        Dim rid = CLng(Scalar("SELECT MAX(ReturnID) FROM dbo.Tbl_ReturnDocuments"))
        Dim lines = _da.Journals(Date.Today, Date.Today, "SALE_RETURN", rid, AppSession.UserID, "").Tables(1)
        Assert.Equal(16D, CDec(lines.Compute("SUM(Credit)", "Code = '1101'")))
    End Sub

    ' In a POS window's second sale, a one-line basket takes a 10% discount through the toggles, and the
    ' e-invoice button stands whole in the discount row, clear of where the toggles stand once the discount hides
    ' them (before: no current row for the keypad's Done to write to, and the button cut off at the row's end,
    ' then slid into the toggles' place).
    <Fact>
    Public Sub SecondSaleTakesAPercentDiscountWithTheEInvoiceButtonClearOfTheToggles()
        Dim places As New List(Of Drawing.Rectangle)
        Dim rowArea As Drawing.Rectangle
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS() With {.VarCurrencyDecimalDigit = 3}
                    frm.Show()
                    Pump()
                    Scan(frm, "6101")
                    Invoke(frm, "Frm_SalesPOS_KeyDown", frm, New KeyEventArgs(Keys.F12))
                    Pump()
                    Scan(frm, "6101")
                    DirectCast(Ctl(frm, "Cb_Discount"), CheckBox).Checked = True
                    Pump()
                    rowArea = Ctl(frm, "btn_SendTax").Parent.ClientRectangle
                    places.AddRange({"btn_SendTax", "Cb_DisPer", "Cb_DisValue"}.Select(Function(n) Ctl(frm, n).Bounds))
                    DirectCast(Ctl(frm, "Cb_DisPer"), CheckBox).Checked = True
                    Ctl(frm, "txt_Calc").Text = "10"
                    Invoke(frm, "Btn_Done_Click", Nothing, EventArgs.Empty)
                    Pump()
                    places.Add(Ctl(frm, "btn_SendTax").Bounds)
                    Invoke(frm, "Frm_SalesPOS_KeyDown", frm, New KeyEventArgs(Keys.F12))
                    Pump()
                End Using
            End Sub)
        Assert.Equal(1D, CDec(Scalar("SELECT TotalDiscount FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = (SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterInvoice)")))
        Assert.True(rowArea.Contains(places(0)), places(0).ToString() & " in " & rowArea.ToString())
        Assert.Equal(places(0), places(3))
        Assert.False(places(3).IntersectsWith(places(1)) OrElse places(3).IntersectsWith(places(2)))
    End Sub

    ' Frm_SalesPOS.DiscountAndValidation: the cashier's group limited only by an amount of 5, Tea 10 takes a 10% discount, 1, within it
    ' (before: the cap read 5 / 10 = 0.5%, so the 10% was refused and the sale saved no discount).
    <Fact>
    Public Sub PercentDiscountWithinAnAmountLimitIsGiven()
        Const group = " WHERE GroupUserID = (SELECT UserGroup FROM dbo.Tbl_Gen_Users WHERE ID = @p0)"
        Dim was = CStr(Scalar("SELECT CONCAT(DiscountLimit, '|', DiscountLimitVal) FROM dbo.Tbl_UserPermissions" & group, Frm_Login.ID)).Split("|"c)
        Const limits = "UPDATE dbo.Tbl_UserPermissions SET DiscountLimit = @p1, DiscountLimitVal = @p2" & group
        Scalar(limits, Frm_Login.ID, 0, 5)
        Try
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_SalesPOS() With {.VarCurrencyDecimalDigit = 3}
                        frm.Show()
                        Pump()
                        Scan(frm, "6101")
                        DirectCast(Ctl(frm, "Cb_Discount"), CheckBox).Checked = True
                        Pump()
                        DirectCast(Ctl(frm, "Cb_DisPer"), CheckBox).Checked = True
                        Ctl(frm, "txt_Calc").Text = "10"
                        Invoke(frm, "Btn_Done_Click", Nothing, EventArgs.Empty)
                        Pump()
                        Invoke(frm, "Frm_SalesPOS_KeyDown", frm, New KeyEventArgs(Keys.F12))
                        Pump()
                    End Using
                End Sub)
        Finally
            Scalar(limits, Frm_Login.ID, Val(was(0)), Val(was(1)))
        End Try
        Assert.Equal(1D, CDec(Scalar("SELECT TotalDiscount FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = (SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterInvoice)")))
    End Sub

    ' Frm_SalesPOS.SessionAndWorkers: the keypad opened by the discount toggle on an empty basket is hidden again by its close button
    ' without an error, and the discount toggle is cleared (before: no current row to select, a null reference).
    <Fact>
    Public Sub KeypadHiddenOnAnEmptyBasket()
        Dim discountOn As Boolean = True
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS()
                    frm.Show()
                    Pump()
                    DirectCast(Ctl(frm, "Cb_Discount"), CheckBox).Checked = True
                    Pump()
                    Invoke(frm, "Btn_HideCalc_Click", Nothing, EventArgs.Empty)
                    discountOn = DirectCast(Ctl(frm, "Cb_Discount"), CheckBox).Checked
                End Using
            End Sub)
        Assert.False(discountOn)
    End Sub

    Private Shared Sub Scan(frm As Frm_SalesPOS, code As String)
        Ctl(frm, "Txt_Barcode").Text = code
        Invoke(frm, "Txt_Barcode_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
    End Sub

    Private Shared Function Scalar(sqlText As String, ParamArray args As Object()) As Object
        Return SqlStandIn.Scalar(_cs, sqlText, args)
    End Function
End Class
