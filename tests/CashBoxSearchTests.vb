Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' The cash box's last second and the invoice search's red rows, through
' the program's own classes against the SQL Server stand-in. Today at 10:15:59.300, the last second of the 10:15
' minute: a receipt of 5, a payment of 2 and an expense of 3; three cash sales, the first of them returned.
<Collection("Database")>
Public Class CashBoxSearchTests
    Private Shared _cs As String
    Private Shared ReadOnly At As Date = Date.Today.AddHours(10).AddMinutes(15).AddSeconds(59).AddMilliseconds(300)

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("CashBoxSearch", _cs, AddressOf Seed)
        DocScope.Mode = DocScope.ScopeMode.All
        DocScope.BranchFilter = -1
    End Sub

    Private Shared Sub Seed()
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_ReceiptVouchers (RDate, Total, CustomerID, UserID) VALUES (@p0, 5, 1, 1); " &
             "INSERT INTO dbo.Tbl_PaymentVouchers (RDate, Total, SupplierID, UserID) VALUES (@p0, 2, 1, 1); " &
             "INSERT INTO dbo.Tbl_EnterExpense (ExpenseID, ExpenseValue, DateExpense) VALUES (1, 3, @p0)", At)
        For Each returned In {1, 0, 0}
            SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, InvoiceTime, UserID, PointNo, CompanyID, BranchID, StoreID, CustomerID, [Year], " &
                 "PayTypeID, TotalValue, PayValue, InvoiceType, Cash, Credit) VALUES (@p0, @p1, 1, 1, 1, 1, 1, 1, @p2, 1, 4, 4, 1, 4, 0); " &
                 "INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SBranchID, ProductBarcode, Price, Qty, SellPrice, Cost, Total, ReurnQty, IsReturnCheck, GroupID, PtoductsDesc) " &
                 "VALUES (SCOPE_IDENTITY(), 1, N'4701', 4, 1, 4, 1, 4, @p3, @p3, 1, N'4701')", At.Date, At, At.Year, returned)
        Next
    End Sub

    ' RP: From and To both 10:15, as Frm_SalesRep combines its boxes: the receipt, the payment and the expense of
    ' 10:15:59.300 are in the cash box (before: 0, 0 and 0; only a To of 10:16 showed them).
    <Fact>
    Public Sub CashBoxCountsTheVouchersAndExpensesOfTheToMinutesLastSecond()
        Dim f As New BR_MasterInvoice With {
            .FromDate = DateTimeText.Combine(At.Date, "10:15"), .ToDate = DateTimeText.CombineEnd(At.Date, "10:15"),
            .PointNo = -1, .CustomerID = -1, .BranchID = -1, .StoreID = -1, .UserID = -1}
        Dim box = DA_MasterInvoice.CashBox(f).Rows(0)
        Assert.Equal("5.000/2.000/3.000", $"{box("Receipts")}/{box("Payments")}/{box("Expenses")}")
    End Sub

    ' The search's sales mode paints only the returned invoice red (before, under Mono: all three rows, since
    ' the rows share one DefaultCellStyle), and still after a sort by a column and after the cashier filter
    ' (before: Mono rebuilds the rows and no row stayed red).
    <Fact>
    Public Sub SalesSearchPaintsOnlyTheReturnedInvoiceRed()
        Dim red As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SearchInvoice()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim gv = DirectCast(DialogRunner.Ctl(frm, "gv_data"), DataGridView)
                    Dim paint = Sub()
                                    DialogRunner.Pump()
                                    red.Add(String.Join(",", gv.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Cells("Col_TotalValue").InheritedStyle.ForeColor = Color.Red).Select(Function(r) CStr(r.Cells("Col_InvoiceID").Value))))
                                End Sub
                    paint()
                    gv.Sort(gv.Columns("Col_TotalValue"), System.ComponentModel.ListSortDirection.Descending)
                    paint()
                    DirectCast(GetType(Frm_SearchInvoice).GetField("_userFilter", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), ComboBox).SelectedIndex = 1
                    GetType(Frm_SearchInvoice).GetMethod("ApplyClientFilter", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing)
                    paint()
                End Using
            End Sub)
        Assert.Equal({"1", "1", "1"}, red)
    End Sub
End Class
