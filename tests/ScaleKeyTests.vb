Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' An item made weighed on the item card with its proposed scale key sells its label's weight
' at the POS, through the program's own Frm_Products and Frm_SalesPOS against the SQL Server stand-in.
<Collection("Database")>
Public Class ScaleKeyTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ScaleKey", _cs, Sub() SqlStandIn.Scalar(_cs, "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1"))
        Frm_Login.PointNo = CStr(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Points"))
        Frm_Login.ID = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        GeneralApp.LookupCache.Clear()
    End Sub

    ' Olives at 6 ticked "صنف ميزان" and added: its label of 0.500 kg sells 0.5 (before: key 20, a plain 1).
    <Fact>
    Public Sub ItemMadeWithTheProposedKeySellsItsLabelsWeight()
        Call New DA_BeginCash().Insert(New BR_BeginCash With {.PointID = Frm_Login.PointNumber, .UserID = Frm_Login.SavedUserId, .OnDate = Date.Now, .CashValue = 100}, "SP_BeginCash")
        Dim code As String = Nothing, qty As Object = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Products()
                    frm.Show()
                    Pump()
                    Ctl(frm, "Txt_ProductNameAr").Text = "Olives"
                    Ctl(frm, "Txt_ProductNameEn").Text = "Olives"
                    Ctl(frm, "Txt_SellPrice").Text = "6"
                    DirectCast(Ctl(frm, "CB_IsScale"), CheckBox).Checked = True
                    code = Ctl(frm, "Txt_ProductBarcode").Text
                    Invoke(frm, "Btn_Add_Click", Nothing, EventArgs.Empty)
                End Using
                Using pos As New Frm_SalesPOS()
                    pos.Show()
                    Pump()
                    Ctl(pos, "Txt_Barcode").Text = code & "005000"
                    Invoke(pos, "Txt_Barcode_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
                    qty = DirectCast(Ctl(pos, "gv_data"), DataGridView).Rows(0).Cells("Col_Qty").Value
                End Using
            End Sub)
        Assert.Equal(0.5, Val(qty))
    End Sub

    ' Cheese at 6 on a scale whose labels carry the price (ScalePrice): its label of 3.000 sells 0.5 (before: 1).
    <Fact>
    Public Sub PriceLabelSellsItsPriceOverTheUnitPrice()
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_ScaleSettings (ClassType, ScaleName, ScalePrice) VALUES (23, N'Price scale', 1); " &
                          "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Units, SellPrice, Cost, FirstCost, FinalCost, Qty, EndDate, WarnPeriods, IsScale) " &
                          "VALUES (N'2300001', N'Cheese', N'Cheese', 1, 1, 6, 1, 1, 1, 20, '2030-01-01', 0, 1)")
        Dim qty = ScanInFreshPos("2300001030000", Function(grid) grid.Rows(0).Cells("Col_Qty").Value)
        Assert.Equal(0.5, Val(qty))
    End Sub

    ' Olive oil on an ordinary 13-digit barcode (no scale label) is scanned into a fresh POS: it sells one of it (before:
    ' looked up by its first seven digits, no product found).
    <Fact>
    Public Sub OrdinaryThirteenDigitBarcodeSellsItsProduct()
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Units, SellPrice, Cost, FirstCost, FinalCost, Qty, EndDate, WarnPeriods) " &
                          "VALUES (N'6291041500213', N'Olive oil', N'Olive oil', 1, 1, 5, 1, 1, 1, 20, '2030-01-01', 0)")
        Dim line = ScanInFreshPos("6291041500213", Function(grid) String.Join("|", grid.Rows.Cast(Of DataGridViewRow)().
            Select(Function(r) Convert.ToString(r.Cells("Col_Barcode").Value) & "x" & Val(r.Cells("Col_Qty").Value))))
        Assert.Equal("6291041500213x1", line)
    End Sub

    ' A scale added with its class type left empty says why nothing was saved (before:
    ' the error was only logged and the screen stayed silent).
    <Fact>
    Public Sub ScaleAddedWithoutAClassTypeSaysWhyNothingWasSaved()
        Dim shown = DialogRunner.Run(
            Sub()
                Using frm As New Frm_ScaleSettings()
                    frm.Show()
                    Pump()
                    Ctl(frm, "Txt_ScaleName").Text = "Deli"
                    Ctl(frm, "Txt_ClassType").Text = ""
                    Invoke(frm, "Btn_Add_Click", Nothing, EventArgs.Empty)
                End Using
            End Sub)
        Assert.Single(shown)
        Assert.Equal(0, CInt(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.Tbl_ScaleSettings WHERE ScaleName = N'Deli'")))
    End Sub

    ' Scans one barcode into a fresh POS and reads its grid. The till is opened here only when the first case has not
    ' opened it, and closed again after.
    Private Shared Function ScanInFreshPos(Of T)(barcode As String, read As Func(Of DataGridView, T)) As T
        Dim opened = CInt(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.Tbl_BeginCash")) = 0
        If opened Then Call New DA_BeginCash().Insert(New BR_BeginCash With {.PointID = Frm_Login.PointNumber, .UserID = Frm_Login.SavedUserId, .OnDate = Date.Now, .CashValue = 100}, "SP_BeginCash")
        Dim result As T = Nothing
        Try
            DialogRunner.Run(
                Sub()
                    Using pos As New Frm_SalesPOS()
                        pos.Show()
                        Pump()
                        Ctl(pos, "Txt_Barcode").Text = barcode
                        Invoke(pos, "Txt_Barcode_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
                        result = read(DirectCast(Ctl(pos, "gv_data"), DataGridView))
                    End Using
                End Sub)
        Finally
            If opened Then SqlStandIn.Scalar(_cs, "DELETE FROM dbo.Tbl_BeginCash")
        End Try
        Return result
    End Function
End Class
