Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' The item card's stores grid keeps the store picked in a row, and a branch's store
' keeps its own balance (send, receive, sale, reconcile, integrity), through the program's own
' classes against the SQL Server stand-in.
<Collection("Database")>
Public Class StockTests
    Private Shared _cs As String
    Private ReadOnly _da As New DA_StockLedger

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("Stock", _cs)
        GeneralApp.LookupCache.Clear()
    End Sub

    ' The item card under Mono: the store picked in the grid's combo is the row's store when the item
    ' is added (new row of the unbound grid) and when a row is added to a loaded item (bound grid).
    <Fact>
    Public Sub ItemCardKeepsTheStorePickedInTheStoresGrid()
        Dim back = CInt(Scalar("INSERT INTO dbo.Tbl_Stores (ArName, EnName, BranchID) VALUES (N'Back Store', N'Back Store', 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim shelf = CInt(Scalar("INSERT INTO dbo.Tbl_Stores (ArName, EnName, BranchID) VALUES (N'Shelf', N'Shelf', 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim code As String = Nothing, shown As String = Nothing, boundStore As Object = Nothing, opened As Object = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Products()
                    frm.Show()
                    Application.DoEvents()
                    Dim grid = DirectCast(Ctl(frm, "gv_MultiStore"), DataGridView)
                    code = Ctl(frm, "Txt_ProductBarcode").Text
                    Ctl(frm, "Txt_ProductNameAr").Text = "Stock item"
                    Ctl(frm, "Txt_ProductNameEn").Text = "Stock item"
                    Ctl(frm, "Txt_SellPrice").Text = "5"
                    Pick(grid, 0, back)
                    TypeQty(grid, 0, "7")
                    shown = Convert.ToString(grid.Rows(0).Cells(3).FormattedValue)
                    Invoke(frm, "Btn_Add_Click", Nothing, EventArgs.Empty)
                    ' The saved item loaded again (bound grid): its row opens on its own store and
                    ' takes another store picked there.
                    Ctl(frm, "Txt_ProductBarcode").Text = code
                    Invoke(frm, "FillGvDataByBarcode", code)
                    Application.DoEvents()
                    opened = Pick(grid, 0, shelf)
                    boundStore = grid.Rows(0).Cells(3).Value
                End Using
            End Sub)
        Assert.Equal("Back Store", shown)
        Assert.Equal(7D, CDec(Scalar("SELECT SUM(Quantity) FROM dbo.Tbl_MultiStore WHERE BarcodeNo = @p0 AND StoreID = @p1", code, back)))
        Assert.Equal(back, CInt(opened))
        Assert.Equal(shelf, CInt(boundStore))
    End Sub

    ' SP_Branch_Provision gives a new branch its main store kept in Tbl_MultiStore: a send of 3 and
    ' its receipt leave the cashier store at 22, the branch store at 3; a sale there (the POS path for
    ' a store that is not the cashier store) takes from the branch store; reconcile and the integrity
    ' check find nothing.
    <Fact>
    Public Sub NewBranchStoreKeepsItsOwnBalanceThroughSendReceiveAndSale()
        Dim b2 = NewBranch("Branch North")
        Dim s2 = CInt(New DA_Branches().Provision(b2).Rows(0)("StoreID"))
        Dim store = New DA_Store().SelectByID(New BR_Store With {.ID = s2}).Rows(0)
        Assert.True(CBool(store("IsMasterStore")))
        Assert.False(CBool(store("IsMasterCasher")))
        Assert.Equal(s2, DA_MultiStore.BranchMainStoreId(b2))
        Dim cashier = DA_MultiStore.MasterStoreId().Value
        Dim a = NewItem(25)
        Send(cashier, s2, a, 3, b2)
        Assert.Equal(22D, Qty(a, cashier))
        Assert.Equal(3D, Qty(a, s2))
        ' The POS's stock step for a store that is not the cashier store (Frm_SalesPOS.SaveInvoice).
        Sell(s2, b2, a, 1)
        Assert.Equal(2D, Qty(a, s2))
        Assert.Equal(22D, Qty(a, cashier))
        AssertLedgerClean(a)
    End Sub

    ' A branch provisioned before the mend has a second cashier store that shared Tbl_Products.Qty;
    ' the migration, applied again, gives it its own balance and makes it its branch's main store.
    <Fact>
    Public Sub ReappliedMigrationSplitsAnOldSecondCashierStore()
        Dim b3 = NewBranch("Branch South")
        Dim s3 = CInt(New DA_Branches().Provision(b3).Rows(0)("StoreID"))
        Scalar("UPDATE dbo.Tbl_Stores SET IsMasterStore = 0, IsMasterCasher = 1 WHERE ID = @p0", s3)
        Dim cashier = DA_MultiStore.MasterStoreId().Value
        Dim a = NewItem(25)
        Send(cashier, s3, a, 3, b3)
        ' The fault: both stores read the one item quantity, back at 25.
        Assert.Equal(25D, Qty(a, cashier))
        Scalar("DELETE FROM dbo.Tbl_SchemaMigrations WHERE Name LIKE N'%20250602_stock_reports%'")
        Dim r = DatabaseUpgrader.Run(_cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
        Assert.True(r.Success, r.Message)
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_Stores WHERE IsMasterCasher = 1")))
        Assert.Equal(s3, DA_MultiStore.BranchMainStoreId(b3))
        Assert.Equal(22D, Qty(a, cashier))
        Assert.Equal(3D, Qty(a, s3))
        AssertLedgerClean(a)
    End Sub

    ' The stores screen: a new store ticked main and cashier store for a branch that has its main
    ' store, the move confirmed, is refused as a second cashier store and the branch keeps its main
    ' store (before: that store had already lost its flag, and the branch was left without one).
    <Fact>
    Public Sub StoreRefusedAsASecondCashierStoreLeavesTheBranchItsMainStore()
        Dim b4 = NewBranch("Branch East")
        Dim s4 = CInt(New DA_Branches().Provision(b4).Rows(0)("StoreID"))
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Store()
                    frm.Show()
                    Pump()
                    Ctl(frm, "Txt_ArName").Text = "Branch East 2"
                    DirectCast(Ctl(frm, "Cmb_BranchID"), ComboBox).SelectedValue = b4
                    DirectCast(Ctl(frm, "Cb_IsMasterStore"), CheckBox).Checked = True
                    DirectCast(Ctl(frm, "Cb_IsMasterCasher"), CheckBox).Checked = True
                    DialogRunner.Invoke(frm, "Btn_Add_Click", Nothing, EventArgs.Empty)
                End Using
            End Sub, answerWith:=Sub(f) f.DialogResult = DialogResult.OK)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_Stores WHERE ArName = N'Branch East 2'")))
        Assert.Equal(s4, DA_MultiStore.BranchMainStoreId(b4))
    End Sub

    ' The integrity check screen: a branch store edited below zero is found by two checks; on
    ' opening, the details list only the selected first check's rows (before: every check's rows).
    <Fact>
    Public Sub IntegrityScreenOpensWithTheDetailsOfTheSelectedCheck()
        Dim b5 = NewBranch("Branch West")
        Dim s5 = CInt(New DA_Branches().Provision(b5).Rows(0)("StoreID"))
        Dim a = NewItem(25)
        Send(DA_MultiStore.MasterStoreId().Value, s5, a, 3, b5)
        Scalar("UPDATE dbo.Tbl_MultiStore SET Quantity = -2 WHERE BarcodeNo = @p0 AND StoreID = @p1", a, s5)
        Dim selected As String = Nothing, listed As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_StockIntegrity(-1)
                    frm.Show()
                    Pump()
                    Dim grid = Function(n As String) DirectCast(GetType(Frm_StockIntegrity).GetField(n, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), DataGridView)
                    selected = CStr(grid("_checks").CurrentRow.Cells("CheckName").Value)
                    listed.AddRange(grid("_details").Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("CheckName").Value)))
                End Using
            End Sub)
        Assert.Equal("BOOK_VS_LEDGER", selected)
        Assert.NotEmpty(listed)
        Assert.All(listed, Sub(n) Assert.Equal(selected, n))
    End Sub

    ' Reconcile and the integrity check list nothing for the item.
    Private Sub AssertLedgerClean(code As String)
        Assert.Equal(0, _da.Reconcile(Nothing, Nothing, code, -1, True).Rows.Count)
        Dim findings = _da.IntegrityCheck(-1).Tables(1).Rows.Cast(Of DataRow)()
        Assert.Empty(findings.Where(Function(f) Convert.ToString(f("Barcode")) = code))
    End Sub

    Private Sub Send(fromStore As Integer, toStore As Integer, code As String, qty As Decimal, toBranch As Integer)
        Dim t = DA_StockLedger.CreateLinesTable()
        t.Rows.Add(code, qty, DBNull.Value, DBNull.Value)
        Dim sent = _da.TransferPost(Guid.NewGuid(), fromStore, toStore, Nothing, t, 1, -1)
        Assert.Equal("SENT", CStr(sent("Result")))
        Assert.Equal("RECEIVED", _da.CloseBranchTransfer(CInt(sent("DocID")), True, 1, toBranch, Nothing))
    End Sub

    Private Shared Sub Sell(store As Integer, branch As Integer, code As String, qty As Double)
        Dim inv = CInt(Scalar("INSERT INTO dbo.Tbl_MasterInvoice (InvoiceID, InvoiceDate, InvoiceTime, UserID, PointNo, BranchID, StoreID, CustomerID, TotalValue, Recycle) " &
            "VALUES ((SELECT ISNULL(MAX(InvoiceID), 0) + 1 FROM dbo.Tbl_MasterInvoice), GETDATE(), GETDATE(), 1, 1, @p0, @p1, 1, 5, 0); SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterInvoice", branch, store))
        Scalar("INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SBranchID, ProductBarcode, Qty, Price, Total, ProductCost) VALUES (@p0, @p1, @p2, @p3, 5, 5, 1)", inv, branch, code, qty)
        Dim line As New BR_MultiStore With {.SaleQty = qty, .Barcodeno = code, .Storeid = store}
        Dim da As New DA_MultiStore
        Assert.True(da.CheckStorQtyLessThanOREqualQty(line).Rows.Count > 0)
        da.UpdateSaleQty(line)
    End Sub

    Private Shared Function NewBranch(name As String) As Integer
        Return New DA_Branches().Insert(New BR_Branches With {.ArName = name & " " & Guid.NewGuid().ToString("N").Substring(0, 6), .CompanyID = 1,
            .Phone1 = "0790000000", .Phone2 = "", .Fax = "", .Address1 = "", .Notes = "", .IsMaster = False, .ServerName = "", .DBName = "", .DBPassword = ""})
    End Function

    ' An item with an opening quantity in the cashier store, as the item card inserts it.
    Private Shared Function NewItem(qty As Double) As String
        Dim code = "27" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Dim id = New DA_Products().Insert(New BR_Products With {.ProductsGroup = 1, .ProductBarcode = code, .ProductNameAr = code, .ProductNameEn = code,
            .Tax = 1, .Qty = qty, .IsActive = True, .Units = 1, .Supplier = 1, .FirstCost = 1, .FinalCost = 1, .Cost = 1,
            .SellPrice = 5, .Price2 = 5, .Price3 = 5, .LimitsDemand = 0, .WarnPeriods = 0, .EndDate = #1/1/2030#,
            .Items = New Byte() {}, .ScaleKey = 0, .StartBalance = qty, .TaxMode = 0})
        Assert.True(id > 0)
        Return code
    End Function

    Private Shared Function Qty(code As String, store As Integer) As Decimal
        Return CDec(Scalar("SELECT dbo.FN_Stock_StoreQty(@p0, @p1)", code, store))
    End Function

    ' As a user does it: the store cell's combo opens (the store it shows comes back), the store is
    ' picked, the cell is left.
    Private Shared Function Pick(grid As DataGridView, row As Integer, storeId As Integer) As Object
        grid.CurrentCell = grid.Rows(row).Cells(3)
        grid.BeginEdit(True)
        Dim combo = DirectCast(grid.EditingControl, ComboBox)
        Pick = combo.SelectedValue
        combo.SelectedValue = storeId
        Application.DoEvents()
        grid.CurrentCell = grid.Rows(row).Cells(5)
        Application.DoEvents()
        If grid.CurrentCell.ColumnIndex <> 5 Then grid.CurrentCell = grid.Rows(row).Cells(5)
        Application.DoEvents()
    End Function

    Private Shared Sub TypeQty(grid As DataGridView, row As Integer, text As String)
        grid.CurrentCell = grid.Rows(row).Cells(5)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
        Application.DoEvents()
    End Sub

    Private Shared Sub Invoke(frm As Form, method As String, ParamArray args() As Object)
        GetType(Frm_Products).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(frm, args)
    End Sub

    Private Shared Function Scalar(sql As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sql, args)
    End Function
End Class
