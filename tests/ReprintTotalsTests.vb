Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' The invoice search's print column and the totals by payment method with the
' cash box, through the program's own classes against the SQL Server stand-in. Today: a cash sale of 6 and a
' cash sale of 4 returned whole, both saved at 10:15:59.300, the last second of the 10:15 minute.
<Collection("Database")>
Public Class ReprintTotalsTests
    Private Shared _cs As String
    Private Shared ReadOnly At As Date = Date.Today.AddHours(10).AddMinutes(15).AddSeconds(59).AddMilliseconds(300)

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ReprintTotals", _cs, AddressOf Seed)
        DocScope.Mode = DocScope.ScopeMode.All
        DocScope.BranchFilter = -1
    End Sub

    Private Shared Sub Seed()
        For Each s In {({6, 1}), ({4, 2})}
            SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, InvoiceTime, UserID, PointNo, CompanyID, BranchID, StoreID, CustomerID, [Year], " &
                 "PayTypeID, TotalValue, PayValue, InvoiceType, Cash, Credit) VALUES (@p0, @p1, 1, 1, 1, 1, 1, 0, @p2, 1, @p3, @p3, @p4, 0, 0); " &
                 "INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SBranchID, ProductBarcode, Price, Qty, SellPrice, Cost, Total, ReurnQty, IsReturnCheck, GroupID, PtoductsDesc) " &
                 "VALUES (SCOPE_IDENTITY(), 1, N'4301', @p3, 1, @p3, 1, @p3, @p4 - 1, @p4 - 1, 1, N'4301')", At.Date, At, At.Year, s(0), s(1))
        Next
    End Sub

    ' A click on the invoice number prints nothing; a click on "طباعة" reaches the printer (before: the other way round).
    <Fact>
    Public Sub PrintColumnPrintsTheInvoiceAndTheNumberColumnDoesNot()
        Dim printed As New List(Of String), printer = PointOfSale_System.PublicVariables.CashPrinterName
        PointOfSale_System.PublicVariables.CashPrinterName = "absent printer"
        Try
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_SearchInvoice()
                        frm.Show()
                        DialogRunner.Pump()
                        Dim grid = DirectCast(DialogRunner.Ctl(frm, "gv_data"), DataGridView)
                        For Each col In {"Col_InvoiceID", "Col_Print"}
                            Try
                                DialogRunner.Invoke(grid, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(grid.Columns(col).Index, 0, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
                            Catch ex As TargetInvocationException
                                printed.Add(col & ": " & ex.InnerException.Message)
                            End Try
                        Next
                    End Using
                End Sub)
        Finally
            PointOfSale_System.PublicVariables.CashPrinterName = printer
        End Try
        Assert.Equal({"Col_Print: Invalid printer specified: absent printer"}, printed)
    End Sub

    ' From and To both 10:15, as Frm_SalesRep combines its boxes: the totals by payment method list the sale and
    ' the return that the printed sales report lists, and the cash box pays the return back (before: none of them).
    <Fact>
    Public Sub TotalsAndCashBoxKeepTheLastSecondOfTheToMinute()
        Dim f As New BR_MasterInvoice With {
            .FromDate = DateTimeText.Combine(At.Date, "10:15"), .ToDate = DateTimeText.CombineEnd(At.Date, "10:15"),
            .BarcodeNo = "", .PointNo = -1, .CustomerID = -1, .BranchID = -1, .StoreID = -1, .UserID = -1, .ProductName = "",
            .PayTypeID = -1, .InvoiceType = -1, .FromInvoice = "", .ToInvoice = "", .GroupItem = -1, .GroupID = -1, .Delivery_Man_No = -1}
        Dim listed = New DA_MasterInvoice().SalesInv(f).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("InvoiceID"))).Distinct().Count()
        Dim totals = New DA_MasterInvoice().ToltaSales(f).Tables(0).Rows.Cast(Of DataRow)
        Assert.Equal(2, listed)
        Assert.Equal({"1:6", "1:4"}, totals.Select(Function(r) r("CountID") & ":" & r("Total")).ToArray())
        Assert.Equal(4D, CDec(DA_MasterInvoice.CashBox(f).Rows(0)("CashReturns")))
    End Sub
End Class
