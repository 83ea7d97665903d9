Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System

' The invoice search's summary bar after the payment filter and the sales report's
' red return lines, under Mono, through the program's own forms against the SQL Server stand-in. Today: a
' cash sale of 4 (Tea returned, Sugar kept), a credit sale of 5 and a cash sale of 6.
<Collection("Database")>
Public Class MonoGridsTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("MonoGrids", _cs,
            Sub()
                For Each sale In {({1, 4, 1}), ({2, 5, 0}), ({1, 6, 0})}
                    SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, InvoiceTime, UserID, PointNo, CompanyID, BranchID, StoreID, CustomerID, [Year], " &
                         "PayTypeID, TotalValue, PayValue, InvoiceType, Cash, Credit) VALUES (@p0, @p0, 1, 1, 1, 1, 1, 1, @p1, @p2, @p3, @p3, 1, @p3, 0); " &
                         "INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SBranchID, ProductBarcode, Price, Qty, SellPrice, Cost, Total, ReurnQty, IsReturnCheck, GroupID, PtoductsDesc) " &
                         "VALUES (SCOPE_IDENTITY(), 1, N'5101', 2, 1, 2, 1, 2, @p4, @p4, 1, N'Tea'), (SCOPE_IDENTITY(), 1, N'5102', 2, 1, 2, 1, 2, 0, 0, 1, N'Sugar')",
                         Date.Today.AddHours(10), Date.Today.Year, sale(0), sale(1), sale(2))
                Next
            End Sub)
        DocScope.Mode = DocScope.ScopeMode.All
        DocScope.BranchFilter = -1
    End Sub

    ' The first payment choice picked: the summary bar counts and sums the rows shown (before, under Mono: the
    ' bar kept the unfiltered 3 / 15.00).
    <Fact>
    Public Sub SearchSummaryFollowsThePaymentFilter()
        Dim bar As String = Nothing, shown As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SearchInvoice()
                    frm.Show()
                    Pump()
                    DirectCast(GetType(Frm_SearchInvoice).GetField("_payFilter", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), ComboBox).SelectedIndex = 1
                    Invoke(frm, "ApplyClientFilter")
                    Pump()
                    Dim rows = DirectCast(Ctl(frm, "gv_data"), DataGridView).Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).ToList()
                    shown = $"{rows.Count}/{rows.Sum(Function(r) CDbl(r.Cells("Col_TotalValue").Value))}"
                    Dim field = Function(n As String) GetType(Frm_SearchInvoice).GetField(n, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
                    bar = $"{field("_resultCount")}/{field("_resultTotal")}"
                End Using
            End Sub)
        Assert.NotEqual("3/15", shown)
        Assert.Equal(shown, bar)
    End Sub

    ' The lines of the first sale: only the returned Tea is red (before, under Mono: Sugar too, since the rows
    ' share one DefaultCellStyle).
    <Fact>
    Public Sub SalesReportPaintsOnlyTheReturnedLineRed()
        Dim red As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesRep()
                    frm.Show()
                    Pump()
                    frm.SearchDetails(CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(InvoiceID) FROM dbo.Tbl_MasterInvoice")))
                    Pump()
                    red = String.Join(",", DirectCast(Ctl(frm, "gv_DetailsInvoice"), DataGridView).Rows.Cast(Of DataGridViewRow)().
                        Where(Function(r) r.InheritedStyle.ForeColor = Color.Red).Select(Function(r) CStr(r.Cells("Col_Barcode").Value)))
                End Using
            End Sub)
        Assert.Equal("5101", red)
    End Sub
End Class
