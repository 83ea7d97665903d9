Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' F3 on the barber's tablet screen and the quantity typed on the item card
' with a second store, through the program's own forms against the SQL Server stand-in.
<Collection("Database")>
Public Class TabletItemTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("TabletItem", _cs,
            Sub()
                Scalar("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, SellPrice, Cost, WarnPeriods, ProductsGroup) VALUES " &
                       "(N'3101', N'قص شعر', N'Haircut', 5, 0, 30, 1), (N'3102', N'حلاقة ذقن', N'Shave', 3, 0, 15, 1); " &
                       "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1; " &
                       "UPDATE dbo.Tbl_Points SET HoldID = N''")
            End Sub)
        ' The point's HoldID is '' as StationBinding leaves a point it binds; it binds once a process, so a
        ' point of this database is left unbound when an earlier class's point 1 was bound first.
        GeneralApp.LookupCache.Clear()
    End Sub

    ' One F3 on the tablet screen with two services parks one hold with both lines.
    <Fact>
    Public Sub OneF3OnTheTabletParksOneHold()
        Frm_Login.ID = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        Frm_Login.PointNo = "1"
        Dim before = CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_HoldInvoice"))
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_TabletSales()
                    frm.Show()
                    Application.DoEvents()
                    frm.FillData("3101")
                    frm.FillData("3102")
                    GetType(Frm_TabletSales).GetMethod("Frm_TabletSales_KeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).
                        Invoke(frm, {frm, New KeyEventArgs(Keys.F3)})
                End Using
            End Sub)
        Assert.Equal(before + 1, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_HoldInvoice")))
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_DetailsHold WHERE SInvoiceID = (SELECT MAX(ID) FROM dbo.Tbl_HoldInvoice WHERE HoldStatus = 1)")))
    End Sub

    ' With a second store made the branch's main store (the box then shows that store's
    ' balance), a quantity typed on Edit is the cashier store's, posted as a count.
    <Fact>
    Public Sub QuantityTypedOnEditIsKeptWhenASecondStoreIsTheBranchMainStore()
        Dim cashier = DA_MultiStore.MasterStoreId().Value
        Call New DA_Store().Insert(New BR_Store With {.ArName = "Back Store", .EnName = "Back Store", .BranchID = 1, .IsMasterStore = True})
        DA_MultiStore.ClearMainStore(cashier)
        Dim code As String = Nothing
        AppSession.BranchID = 1
        Try
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_Products()
                        frm.Show()
                        Application.DoEvents()
                        code = Ctl(frm, "Txt_ProductBarcode").Text
                        Ctl(frm, "Txt_ProductNameAr").Text = "Store item"
                        Ctl(frm, "Txt_ProductNameEn").Text = "Store item"
                        Ctl(frm, "Txt_SellPrice").Text = "5"
                        Ctl(frm, "txt_Qty").Text = "25"
                        Invoke(frm, "Btn_Add_Click", Nothing, EventArgs.Empty)
                        frm.SearchProductsByBarcode(code)
                        Ctl(frm, "txt_Qty").Text = "30"
                        Invoke(frm, "Btn_Edit_Click", Nothing, EventArgs.Empty)
                    End Using
                End Sub)
        Finally
            AppSession.BranchID = 0
        End Try
        Assert.Equal(30D, CDec(Scalar("SELECT Qty FROM dbo.Tbl_Products WHERE ProductBarcode = @p0", code)))
        Dim moves = "SELECT Kind + N' ' + CAST(CAST(Qty AS int) AS nvarchar(20)) FROM dbo.Tbl_StockMoves WHERE Barcode = @p0 AND StoreID = @p1 AND ID "
        Assert.Equal("OPENING 25", Scalar(moves & "= (SELECT MIN(ID) FROM dbo.Tbl_StockMoves WHERE Barcode = @p0)", code, cashier))
        Assert.Equal("COUNT_ADJUST 5", Scalar(moves & "= (SELECT MAX(ID) FROM dbo.Tbl_StockMoves WHERE Barcode = @p0)", code, cashier))
    End Sub

    ' Done on the keypad in discount mode with nothing typed, while the cashier's group has a discount
    ' limit of 10 %: the empty entry is no discount, in value and in percent mode (before: the handler threw).
    <Fact>
    Public Sub AnEmptyDiscountEntryUnderALimitIsNoDiscount()
        Frm_Login.ID = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        Frm_Login.PointNo = "1"
        Dim group = "WHERE GroupUserID = (SELECT UserGroup FROM dbo.Tbl_Gen_Users WHERE ID = @p0)"
        Scalar("UPDATE dbo.Tbl_UserPermissions SET DiscountLimit = 10 " & group, Frm_Login.ID)
        Dim seen As New List(Of String)
        Try
            Dim shown = OnTwoServices(
                Sub(frm)
                    For Each mode In {"Cb_DisValue", "Cb_DisPer"}
                        EnterDiscount(frm, mode, "")
                        seen.Add(mode & " " & Totals(frm, False))
                    Next
                End Sub)
            Assert.Empty(shown)
        Finally
            Scalar("UPDATE dbo.Tbl_UserPermissions SET DiscountLimit = 0 " & group, Frm_Login.ID)
        End Try
        Assert.Equal({"Cb_DisValue 0 8", "Cb_DisPer 0 8"}, seen)
    End Sub

    ' A weight label (21, item 2100001, 1.250 kg) for an item with 100 in stock and a reorder limit
    ' of 5: the line takes 1.25 and no reorder warning shows (before: the weight replaced the stock,
    ' and 1.25 <= 5 raised the warning).
    <Fact>
    Public Sub AWeightLabelLeavesTheStockForTheReorderWarning()
        Frm_Login.ID = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        Frm_Login.PointNo = "1"
        Scalar("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, SellPrice, Cost, Qty, LimitsDemand, IsScale, ProductsGroup) " &
               "VALUES (N'2100001', N'جبنة', N'Cheese', 4, 0, 100, 5, 1, 1)")
        Dim qty As Object = Nothing, warned As Boolean
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_TabletSales()
                    frm.Show()
                    Application.DoEvents()
                    frm.FillData("2100001012505")
                    qty = CType(Ctl(frm, "gv_data"), DataGridView).Rows(0).Cells("Col_Qty").Value
                    warned = Ctl(frm, "lbl_AlarmMsg").Visible
                End Using
            End Sub)
        Assert.Equal(1.25D, CDec(qty))
        Assert.False(warned)
    End Sub

    ' A scanned service shows its stock balance on the message line (before: the line was hidden,
    ' and stayed hidden for the messages after it).
    <Fact>
    Public Sub AScannedItemShowsItsBalance()
        Frm_Login.ID = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        Frm_Login.PointNo = "1"
        Dim shown As Boolean
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_TabletSales()
                    frm.Show()
                    Application.DoEvents()
                    frm.FillData("3101")
                    shown = Ctl(frm, "lbl_Error").Visible
                End Using
            End Sub)
        Assert.True(shown)
    End Sub

    ' A value discount of 1 pressed on the keypad and accepted on two services (5, then 3 above it): the screen
    ' shows 1 off and 7 to pay, and the lines carry 0.375 and 0.625 of it (before: the keypad's length cap was 0,
    ' so its digits entered nothing, and each line's share raised the grid's change event, which summed the
    ' totals again without end).
    <Fact>
    Public Sub AValueDiscountOnTwoServicesIsSpreadOverTheLines()
        Frm_Login.ID = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        Frm_Login.PointNo = "1"
        Dim seen As String = Nothing
        Dim shown = OnTwoServices(
            Sub(frm)
                CType(Ctl(frm, "Cb_Discount"), CheckBox).Checked = True
                CType(Ctl(frm, "Cb_DisValue"), CheckBox).Checked = True
                Ctl(frm, "txt_Calc").Text = ""
                Invoke(frm, "Btn_One_Click", Nothing, EventArgs.Empty)
                Invoke(frm, "Btn_Done_Click", Nothing, EventArgs.Empty)
                seen = Totals(frm, True)
            End Sub)
        Assert.Empty(shown)
        Assert.Equal("1 7 0.375 0.625", seen)
    End Sub

    ' 10 % off two services (8) while the cashier's group has only a value limit of 4: the discount of
    ' 0.8 is within the limit (50 %) and taken (before: the limit was 4 / 8 = 0.5 %, and 10 % was refused).
    <Fact>
    Public Sub APercentDiscountUnderAValueLimitIsTaken()
        Frm_Login.ID = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        Frm_Login.PointNo = "1"
        Dim group = "WHERE GroupUserID = (SELECT UserGroup FROM dbo.Tbl_Gen_Users WHERE ID = @p0)"
        Scalar("UPDATE dbo.Tbl_UserPermissions SET DiscountLimit = 0, DiscountLimitVal = 4 " & group, Frm_Login.ID)
        Dim seen As String = Nothing
        Try
            Dim shown = OnTwoServices(
                Sub(frm)
                    EnterDiscount(frm, "Cb_DisPer", "10")
                    seen = Totals(frm, False)
                End Sub)
            Assert.Empty(shown)
        Finally
            Scalar("UPDATE dbo.Tbl_UserPermissions SET DiscountLimitVal = 0 " & group, Frm_Login.ID)
        End Try
        Assert.Equal("0.8 7.2", seen)
    End Sub

    ' A cart of 5 and 3 with a value discount of 1 is parked and recalled as the hold button does it: the
    ' screen shows 1 off and 7 to pay again, and the lines keep 0.625 and 0.375 (before: the first line's
    ' discount alone went to the label, which spread it over the lines: 0.625 off, lines 5 and 3).
    <Fact>
    Public Sub ARecalledHoldKeepsItsLinesDiscounts()
        Frm_Login.ID = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        Frm_Login.PointNo = "1"
        Dim seen As String = Nothing
        Dim held As String = Nothing
        Try
            Dim shown = OnTwoServices(
                Sub(frm)
                    EnterDiscount(frm, "Cb_DisValue", "1")
                    Dim gv = CType(Ctl(frm, "gv_data"), DataGridView)
                    Using hold As New Frm_HoldInvoice With {.DtDetailsInvoice = gv.DataSource, .Total = CDbl(Ctl(frm, "Lbl_Total").Text), .StoreID = 1, .CustomerID = 1}
                        hold.HoldWithoutWindow(frm)
                        held = hold.PrintTablID
                    End Using
                    frm.IsClear()
                    gv.DataSource = New DA_DetailsHold()._GetDetails(New BR_DetailsHold With {.SInvoiceID = held})
                    frm.SumTotal()
                    seen = Totals(frm, True)
                End Sub)
            Assert.Empty(shown)
        Finally
            Scalar("UPDATE dbo.Tbl_HoldInvoice SET HoldStatus = 0 WHERE ID = @p0", held)
        End Try
        Assert.Equal("1 7 0.625 0.375", seen)
    End Sub

    ' Opens the tablet screen with the two services (5 and 3) and runs the case's steps on it; returns the dialogs shown.
    Private Shared Function OnTwoServices(steps As Action(Of Frm_TabletSales)) As List(Of String)
        Return DialogRunner.Run(
            Sub()
                Using frm As New Frm_TabletSales()
                    frm.Show()
                    Application.DoEvents()
                    frm.FillData("3101")
                    frm.FillData("3102")
                    steps(frm)
                End Using
            End Sub)
    End Function

    ' Types a discount on the keypad in the given mode (Cb_DisValue or Cb_DisPer) and presses Done.
    Private Shared Sub EnterDiscount(frm As Frm_TabletSales, mode As String, entry As String)
        CType(Ctl(frm, "Cb_Discount"), CheckBox).Checked = True
        CType(Ctl(frm, mode), CheckBox).Checked = True
        Ctl(frm, "txt_Calc").Text = entry
        Invoke(frm, "Btn_Done_Click", Nothing, EventArgs.Empty)
    End Sub

    ' The discount and the total shown, and with lines the lines' discount shares, as "discount total [share ...]".
    Private Shared Function Totals(frm As Frm_TabletSales, lines As Boolean) As String
        Dim shown = CDbl(Ctl(frm, "Lbl_Discount").Text) & " " & CDbl(Ctl(frm, "Lbl_Total").Text)
        If Not lines Then Return shown
        Return shown & " " & String.Join(" ", From r In CType(Ctl(frm, "gv_data"), DataGridView).Rows.Cast(Of DataGridViewRow)() Select CDbl(r.Cells("Col_DisVal").Value))
    End Function

    Private Shared Function Scalar(sql As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sql, args)
    End Function
End Class
