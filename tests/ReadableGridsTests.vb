Imports System.Windows.Forms
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' Driver names on the dispatch board, and the purchase invoice
' search, purchase report, split-table and appointment services grids show the
' columns a user reads, each wide enough for its text, through the program's own forms against
' the SQL Server stand-in.
<Collection("Database")>
Public Class ReadableGridsTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ReadableGrids", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, SellPrice, Cost, WarnPeriods) VALUES " &
                                  "(N'4001', N'Chicken Shawarma Plate', N'Chicken Shawarma Plate', 1, 4.5, 2, 30), (N'4002', N'Mixed Grill Family Meal', N'Mixed Grill Family Meal', 1, 12, 6, 45); SELECT 1")
                For Each id In {4101, 4102}
                    SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_MasterPurchase (InvoiceID, InvoiceDate, InvoiceTime, UserID, SupplierID, StoreID, BranchID, PointNo, PurchaseTypeID, InvoiceWithTax, SupplierInvoiceNumber, TotalValue, ChangeValue, CurrancyID, Recycle) " &
                                      "VALUES (@p0, CAST(CAST(GETDATE() AS date) AS datetime), GETDATE(), 1, 1, 1, 1, 1, 1, 1, N'SUP-' + CAST(@p0 AS nvarchar(10)), 28.5, 0, 1, 0); " &
                                      "INSERT INTO dbo.Tbl_DetailsPurchase (SInvoiceID, ProductBarcode, PtoductsDesc, Qty, ItemCost, Cost, Total, IndexRow, Recycle) VALUES " &
                                      "(@p0, N'4001', N'Chicken Shawarma Plate', 1, 4.5, 4.5, 4.5, 1, 0), (@p0, N'4002', N'Mixed Grill Family Meal', 2, 12, 12, 24, 2, 0); SELECT 1", id)
                Next
            End Sub)
    End Sub

    ' Text cells of the grid that are shown but narrower than their text.
    Private Shared Function CutCells(grid As DataGridView) As List(Of String)
        Return DialogRunner.CutCells(grid.Rows.Cast(Of DataGridViewRow)().SelectMany(Function(r) r.Cells.OfType(Of DataGridViewTextBoxCell)()).Where(Function(c) c.Visible))
    End Function

    ' "Khalid Mahmoud Haddad" on shift and "Yousef Ibrahim Nasser" out read whole (before:
    ' "Khalid Mahmoud H..." beside the id column, "Khalid Mah..." beside the out time and count).
    <Fact>
    Public Sub DispatchBoardShowsOrdinaryDriverNamesWhole()
        Dim d As New ClsDelivery
        d.InsertDriversAvailable(4201, "Khalid Mahmoud Haddad", 1)
        d.InsertDriverDispatch("4202", "Amman", "0790000000", Now, Now.ToLocalTime, 0, 0, "", 5, 1, "Cust")
        d.UpdateDriverDispatch("4202", Now.ToString(), 1, 4203, "Yousef Ibrahim Nasser")
        Dim cut As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Dispatch()
                    frm.Show()
                    DialogRunner.Pump()
                    cut = DialogRunner.CutCells({DirectCast(DialogRunner.Ctl(frm, "gv_Drivers"), DataGridView).Rows(0).Cells("Col_DriverName"),
                                                 DirectCast(DialogRunner.Ctl(frm, "gv_Out"), DataGridView).Rows(0).Cells("Col_OutDriverName")})
                End Using
            End Sub)
        Assert.Empty(cut)
    End Sub

    ' F2 in purchases: the two invoices read in the search's shown columns; no raw id is shown.
    <Fact>
    Public Sub PurchaseInvoiceSearchShowsReadableColumnsWithoutIds()
        Dim cut As New List(Of String), rows As Integer, ids As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SearchInvoicePurchase()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim grid = DirectCast(DialogRunner.Ctl(frm, "gv_data"), DataGridView)
                    rows = grid.Rows.Count
                    cut = CutCells(grid)
                    ids = grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible AndAlso c.Name.EndsWith("ID") AndAlso c.Name <> "Col_InvoiceID").Select(Function(c) c.Name).ToList()
                End Using
            End Sub)
        Assert.Equal(2, rows)
        Assert.Empty(ids)
        Assert.Empty(cut)
    End Sub

    ' The report's invoice grid and the lines of its first invoice read whole.
    <Fact>
    Public Sub PurchaseReportGridsAreReadable()
        Dim cut As New List(Of String), rows As Integer, lines As Integer
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_PurchaseRep()
                    ScreenChrome.Normalize(frm, False)
                    frm.Show()
                    DialogRunner.Pump()
                    Dim grid = DirectCast(DialogRunner.Ctl(frm, "gv_data"), DataGridView)
                    Dim details = DirectCast(DialogRunner.Ctl(frm, "gv_DetailsInvoice"), DataGridView)
                    rows = grid.Rows.Count
                    lines = details.Rows.Count
                    cut = CutCells(grid).Concat(CutCells(details)).ToList()
                End Using
            End Sub)
        Assert.Equal(2, rows)
        Assert.Equal(2, lines)
        Assert.Empty(cut)
    End Sub

    ' A held table's two lines read whole in the split dialog the table map opens.
    <Fact>
    Public Sub SplitTableLinesAreReadable()
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_HoldInvoice (ID, HoldStatus, StoreID, CustomerID, Total, BranchID) VALUES (N'Patio 1', 1, 1, 1, 28.5, 1); " &
                          "INSERT INTO dbo.Tbl_DetailsHold (SInvoiceID, ProductBarcode, PtoductsDesc, Price, SellPrice, Qty, Total, DiscountPer, TaxPer, TaxValue, serial, GroupID, Cost, IndexRow) VALUES " &
                          "(N'Patio 1', N'4001', N'Chicken Shawarma Plate', 4.5, 4.5, 1, 4.5, 0, 0, 0, 0, 1, 2, 1), (N'Patio 1', N'4002', N'Mixed Grill Family Meal', 12, 12, 2, 24, 0, 0, 0, 0, 1, 6, 2); SELECT 1")
        Dim cut As New List(Of String), rows As Integer
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SplitTables()
                    frm.HoldID = New DA_DetailsHold()._GetDetails(New BR_DetailsHold With {.SInvoiceID = "Patio 1"})
                    DialogRunner.Ctl(frm, "lbl_TableName").Text = "Patio 1"
                    frm.Show()
                    DialogRunner.Pump()
                    Dim grid = DirectCast(DialogRunner.Ctl(frm, "GV_From"), DataGridView)
                    rows = grid.Rows.Count
                    cut = CutCells(grid)
                End Using
            End Sub)
        Assert.Equal(2, rows)
        Assert.Empty(cut)
    End Sub

    ' In the split dialog, a line clicked, every line moved to the new table, and the
    ' source grid clicked again leaves both lines moved (before: the click read the moved line's
    ' old row and threw).
    <Fact>
    Public Sub SplitSourceClickedAfterItsLinesMovedThrowsNothing()
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_HoldInvoice (ID, HoldStatus, StoreID, CustomerID, Total, BranchID) VALUES (N'Patio 2', 1, 1, 1, 28.5, 1); " &
                          "INSERT INTO dbo.Tbl_DetailsHold (SInvoiceID, ProductBarcode, PtoductsDesc, Price, SellPrice, Qty, Total, DiscountPer, TaxPer, TaxValue, serial, GroupID, Cost, IndexRow) VALUES " &
                          "(N'Patio 2', N'4001', N'Tea', 4.5, 4.5, 1, 4.5, 0, 0, 0, 0, 1, 2, 1), (N'Patio 2', N'4002', N'Coffee', 12, 12, 2, 24, 0, 0, 0, 0, 1, 6, 2); SELECT 1")
        Dim moved As Integer
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SplitTables()
                    frm.HoldID = New DA_DetailsHold()._GetDetails(New BR_DetailsHold With {.SInvoiceID = "Patio 2"})
                    frm.Show()
                    DialogRunner.Pump()
                    Dim source = DirectCast(DialogRunner.Ctl(frm, "GV_From"), DataGridView)
                    source.CurrentCell = source.Rows(1).Cells(0)
                    DialogRunner.Invoke(frm, "GV_From_CellMouseDown", source, New DataGridViewCellMouseEventArgs(0, 1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
                    DialogRunner.Invoke(frm, "GV_From_MouseClick", source, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                    DialogRunner.Invoke(frm, "Btn_FromAll_Click", Nothing, EventArgs.Empty)
                    DialogRunner.Invoke(frm, "GV_From_MouseClick", source, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                    moved = DirectCast(DialogRunner.Ctl(frm, "GV_To"), DataGridView).Rows.Count
                End Using
            End Sub)
        Assert.Equal(2, moved)
    End Sub

    ' Two services added to an appointment read whole in its services grid.
    <Fact>
    Public Sub AppointmentServicesAreReadable()
        Dim cut As New List(Of String), rows As Integer
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Appointment()
                    frm.ScreenName = "متابعة المواعيد"
                    frm.Show()
                    DialogRunner.Pump()
                    frm.FillData("4001")
                    frm.FillData("4002")
                    DialogRunner.Pump()
                    Dim grid = DirectCast(DialogRunner.Ctl(frm, "gv_data"), DataGridView)
                    rows = grid.Rows.Count
                    cut = CutCells(grid)
                End Using
            End Sub)
        Assert.Equal(2, rows)
        Assert.Empty(cut)
    End Sub
End Class
