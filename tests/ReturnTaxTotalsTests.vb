Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' A sale and its return through the program's own Frm_SalesPOS, loaded by its search as
' Btn_SearchInvoice_Click loads it, against the SQL Server stand-in. VAT 16, prices include tax (setting 17),
' internal accounting; Tea 10 (point default, inclusive) and Milk 2 (exclusive).
<Collection("Database")>
Public Class ReturnTaxTotalsTests
    Private Shared _cs As String
    Private ReadOnly _da As New DA_Accounting()

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ReturnTaxTotals", _cs,
            Sub()
                Dim vat = CInt(SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Tax (ArTax, EnTax, TaxValue, IsActive) VALUES (N'VAT 16', N'VAT 16', 16, 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, Qty, EndDate, WarnPeriods, TaxMode) VALUES " &
                       "(N'5801', N'Tea', N'Tea', 1, @p0, 1, 10, 1, 1, 1, 50, '2030-01-01', 0, 0), (N'5802', N'Milk', N'Milk', 1, @p0, 1, 2, 1, 1, 1, 50, '2030-01-01', 0, 2); " &
                       "UPDATE dbo.Tbl_ProgramSettings SET Status = N'1' WHERE ID = 17; UPDATE dbo.Tbl_Gen_Users SET IsActive = 1", vat)
                _da.SetMode("Internal", DA_Users.OwnerUserId())
                _da.SeedTemplate(Date.Today.Year, DA_Users.OwnerUserId())
                OpenTill(_cs)
            End Sub)
        SignIn(_cs)
    End Sub

    ' In a POS test database's setup: the till is the first point, where the owner opens a cash session of 100.
    Friend Shared Sub OpenTill(cs As String)
        Frm_Login.PointNo = CStr(SqlStandIn.Scalar(cs, "SELECT MIN(ID) FROM dbo.Tbl_Points"))
        AppSession.UserID = DA_Users.OwnerUserId()
        Call New DA_BeginCash().Insert(New BR_BeginCash With {.PointID = Frm_Login.PointNumber, .UserID = Frm_Login.SavedUserId, .OnDate = Date.Now, .CashValue = 100}, "SP_BeginCash")
    End Sub

    ' Before each POS test: signed in at that till as the first user in the owner's session, the accounting mode
    ' read afresh from that database.
    Friend Shared Sub SignIn(cs As String)
        Frm_Login.PointNo = CStr(SqlStandIn.Scalar(cs, "SELECT MIN(ID) FROM dbo.Tbl_Points"))
        Frm_Login.ID = CInt(SqlStandIn.Scalar(cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        AppSession.UserID = DA_Users.OwnerUserId()
        AccountingPosting.ForgetMode()
    End Sub

    ' Tea 2 x 10 sold inclusive (20.000, tax 2.759) after Milk, and returned, posts Dr returns 17.241, Dr tax
    ' 2.759, Cr cash 20.000 (before: 20, 3.2 and 23.2, the shelf price taken as the price before tax). Tea is the
    ' sale's second line and the return's first.
    <Fact>
    Public Sub ReturnJournalBooksTheLineAsItWasSold()
        SellAndReturn({"5802", "5801", "5801"}, "5801")
        Dim rid = CLng(Scalar("SELECT MAX(ReturnID) FROM dbo.Tbl_ReturnDocuments"))
        Dim lines = _da.Journals(Date.Today, Date.Today, "SALE_RETURN", rid, AppSession.UserID, "").Tables(1)
        Dim side = Function(code As String, column As String) CDec(lines.Compute("SUM(" & column & ")", "Code = '" & code & "'"))
        Assert.Equal({17.241D, 2.759D, 20D}, {side("4102", "Debit"), side("2102", "Debit"), side("1101", "Credit")})
    End Sub

    ' The sales-tax report's 16% base grows by the net before tax of what was sold less what was returned:
    ' Tea 2 x 10 inclusive, 17.241, with the Milk sold and returned (before: 20, the shelf price with the tax in it).
    <Fact>
    Public Sub SalesTaxReportHoldsTheNetBeforeTaxLessReturns()
        Dim before = Base16()
        SellAndReturn({"5801", "5801", "5802"}, "5802")
        Assert.Equal(17.241D, Base16() - before)
    End Sub

    ' Tea x 3 and Milk x 3 with a discount of 3 (33.880), loaded, switched to return and back to sale, then
    ' saved again: the screen and the invoice keep 33.880, its tax, discount and payment (before: 0 and no payment).
    <Fact>
    Public Sub SaleSwitchedToReturnAndBackKeepsItsFigures()
        Dim id = Sell({"5801", "5801", "5801", "5802", "5802", "5802"}, 3)
        Const figures = "SELECT CONCAT(m.TotalValue, '|', m.TotalTax, '|', (SELECT SUM(DisVal) FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = m.InvoiceID), '|', " &
                        "(SELECT SUM(Amount) FROM dbo.Tbl_InvoicePayments WHERE InvoiceID = m.InvoiceID)) FROM dbo.Tbl_MasterInvoice m WHERE m.InvoiceID = @p0"
        Dim sold = CStr(Scalar(figures, id))
        Dim shown As String = Nothing
        Load(id, Sub(frm)
                     DirectCast(Ctl(frm, "RB_SalesBack"), RadioButton).Checked = True
                     Pump()
                     DirectCast(Ctl(frm, "RB_SalesBills"), RadioButton).Checked = True
                     Pump()
                     shown = Ctl(frm, "Lbl_Total").Text
                 End Sub)
        Assert.Equal(33.88, Val(shown))
        Assert.StartsWith("33.88|", sold)
        Assert.Equal(sold, CStr(Scalar(figures, id)))
    End Sub

    ' A sale of Tea x 2 loaded and saved again, with no store flagged as the cashier store (IsMasterCasher): the
    ' stores' stock of Tea goes down by 2 once (before: by 4, the second save deducting the lines again).
    <Fact>
    Public Sub SaleSavedAgainOutsideTheCashierStoreTakesItsStockOnce()
        Dim cashier = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Stores WHERE IsMasterCasher = 1"))
        Const stock = "SELECT ISNULL(SUM(Quantity), 0) FROM dbo.Tbl_MultiStore WHERE BarcodeNo = N'5801'"
        Scalar("UPDATE dbo.Tbl_Stores SET IsMasterCasher = 0 WHERE ID = @p0", cashier)
        Try
            Dim before = CDbl(Scalar(stock))
            Load(Sell({"5801", "5801"}), Sub(frm) Pump())
            Assert.Equal(before - 2, CDbl(Scalar(stock)))
        Finally
            Scalar("UPDATE dbo.Tbl_Stores SET IsMasterCasher = 1 WHERE ID = @p0", cashier)
        End Try
    End Sub

    ' A sale scanned line by line (Enter), with an invoice discount entered on the calculator, saved by F12, in the
    ' program's database of the moment.
    Friend Shared Function Sell(codes As String(), Optional discount As Double = 0) As Integer
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS() With {.VarCurrencyDecimalDigit = 3}
                    frm.Show()
                    Pump()
                    For Each code In codes
                        Ctl(frm, "Txt_Barcode").Text = code
                        Invoke(frm, "Txt_Barcode_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
                    Next
                    If discount > 0 Then
                        DirectCast(Ctl(frm, "Cb_Discount"), CheckBox).Checked = True
                        DirectCast(Ctl(frm, "Cb_DisValue"), CheckBox).Checked = True
                        Ctl(frm, "txt_Calc").Text = discount.ToString()
                        Invoke(frm, "Btn_Done_Click", Nothing, EventArgs.Empty)
                    End If
                    Invoke(frm, "Frm_SalesPOS_KeyDown", frm, New KeyEventArgs(Keys.F12))
                    Pump()
                End Using
            End Sub)
        Return CInt(SqlStandIn.Scalar(GeneralApp.Connection.ConnectionString, "SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterInvoice"))
    End Function

    ' The sale, then its line of this barcode ticked on the return screen and saved by F12.
    Private Shared Sub SellAndReturn(codes As String(), returned As String)
        Load(Sell(codes), Sub(frm)
                              DirectCast(Ctl(frm, "RB_SalesBack"), RadioButton).Checked = True
                              Pump()
                              For Each row As DataGridViewRow In DirectCast(Ctl(frm, "gv_data"), DataGridView).Rows
                                  If CStr(row.Cells("Col_Barcode").Value) = returned Then row.Cells("Col_Check").Value = True
                              Next
                              frm.SumTotal()
                          End Sub)
    End Sub

    ' Loads the invoice as the search button does (the search window's double click on its row), runs the steps,
    ' then saves by F12; every other window is cancelled.
    Friend Shared Sub Load(id As Integer, steps As Action(Of Frm_SalesPOS))
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS() With {.VarCurrencyDecimalDigit = 3}
                    frm.Show()
                    Pump()
                    Invoke(frm, "Btn_SearchInvoice_Click", Nothing, EventArgs.Empty)
                    Pump()
                    steps(frm)
                    Invoke(frm, "Frm_SalesPOS_KeyDown", frm, New KeyEventArgs(Keys.F12))
                    Pump()
                End Using
            End Sub, answerWith:=
            Sub(dialog)
                If TypeOf dialog Is Frm_SearchInvoice Then
                    Dim grid = DirectCast(Ctl(dialog, "gv_data"), DataGridView)
                    Dim row = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("Col_InvoiceID").Value) = id)
                    grid.CurrentCell = row.Cells("Col_InvoiceID")
                    Invoke(dialog, "gv_data_CellMouseDoubleClick", grid, New DataGridViewCellMouseEventArgs(0, row.Index, 1, 1, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0)))
                Else
                    dialog.DialogResult = DialogResult.Cancel
                End If
            End Sub)
    End Sub

    ' SalesTax16Per of today's sales-tax report (DA_MasterInvoice.SalesTax, dinars and fils).
    Private Shared Function Base16() As Decimal
        Dim r = New DA_MasterInvoice().SalesTax(New BR_MasterInvoice With {.FromDate = Date.Today, .ToDate = Date.Today.AddDays(1).AddSeconds(-1)}).Tables(0).Rows(0)
        Return CDec(r("SalesTax16PerJ")) + CDec(r("SalesTax16PerF")) / 1000D
    End Function

    Private Shared Function Scalar(sqlText As String, ParamArray args As Object()) As Object
        Return SqlStandIn.Scalar(_cs, sqlText, args)
    End Function
End Class
