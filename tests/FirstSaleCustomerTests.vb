Imports System.Threading
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' The first walk-in sale of a POS opened again after a customer was added, through the
' program's own Frm_SalesPOS against the SQL Server stand-in.
<Collection("Database")>
Public Class FirstSaleCustomerTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("FirstSaleCustomer", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, Qty, EndDate, WarnPeriods) VALUES " &
                       "(N'5101', N'Tea', N'Tea', 1, 1, 1, 2, 1, 1, 1, 20, '2030-01-01', 0); UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
            End Sub)
        Frm_Login.PointNo = CStr(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Points"))
        Frm_Login.ID = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
    End Sub

    ' The POS opened once (its customers snapshot taken), a customer added, the POS opened again once the
    ' snapshot is due for refresh; its reload merges the new customer into the list, and the first sale (Tea,
    ' F12) stores the walk-in, 1 (before: 0, Mono's combo lost its selection in the merge).
    <Fact>
    Public Sub FirstWalkInSaleAfterACustomerWasAddedStoresTheWalkIn()
        Call New DA_BeginCash().Insert(New BR_BeginCash With {.PointID = Frm_Login.PointNumber, .UserID = Frm_Login.SavedUserId, .OnDate = Date.Now, .CashValue = 100}, "SP_BeginCash")
        DialogRunner.Run(Sub()
                             Using frm As New Frm_SalesPOS()
                                 frm.Show()
                                 Pump()
                             End Using
                         End Sub)
        Dim snapshotAge = Stopwatch.StartNew()
        Call New DA_Customers().Insert(New BR_Customers With {.CustName = "Samir", .Phone1 = "0790005101", .GroupID = 1, .PriceType = 1, .PayType = 1,
            .Discount = 0, .RegisterDate = Today, .MaxLimit = 0, .CustBalance = 0})
        Thread.Sleep(CInt(Math.Max(0, 15500 - snapshotAge.ElapsedMilliseconds)))
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS()
                    frm.Show()
                    Dim customers = DirectCast(Ctl(frm, "Cmb_Customers"), ComboBox), wait = Stopwatch.StartNew()
                    Do While customers.Items.Count < 2 AndAlso wait.ElapsedMilliseconds < 10000
                        Pump()
                    Loop
                    Ctl(frm, "Txt_Barcode").Text = "5101"
                    Invoke(frm, "Txt_Barcode_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
                    Invoke(frm, "Frm_SalesPOS_KeyDown", frm, New KeyEventArgs(Keys.F12))
                    Pump()
                End Using
            End Sub)
        Assert.Equal("1", Convert.ToString(SqlStandIn.Scalar(_cs, "SELECT CustomerID FROM dbo.Tbl_MasterInvoice")))
    End Sub

    ' Frm_SalesPOS.CardsAndHandlers: Rana, a credit customer (pay type 2) saved with no address or phone, is picked in the POS: her
    ' blank details show and her pay type is taken (before: the null address could not be made text and the pick threw).
    <Fact>
    Public Sub CustomerWithNoAddressOrPhoneIsPicked()
        Dim id = CInt(SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Customers (CustName, GroupID, PriceType, PayType, Discount, IsActive, RegisterDate, MaxLimit, CustBalance) " &
                                        "VALUES (N'Rana', 1, 1, 2, 0, 1, @p0, 0, 0); SELECT CAST(SCOPE_IDENTITY() AS int)", Date.Today))
        Dim opened = CInt(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.Tbl_BeginCash")) = 0
        If opened Then Call New DA_BeginCash().Insert(New BR_BeginCash With {.PointID = Frm_Login.PointNumber, .UserID = Frm_Login.SavedUserId, .OnDate = Date.Now, .CashValue = 100}, "SP_BeginCash")
        GeneralApp.LookupCache.Clear()
        Dim shown As String = Nothing, failure As Exception = Nothing
        Try
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_SalesPOS()
                        frm.Show()
                        Pump()
                        Try
                            DirectCast(Ctl(frm, "Cmb_Customers"), ComboBox).SelectedValue = id
                        Catch ex As Exception
                            failure = ex
                        End Try
                        shown = Ctl(frm, "lbl_adress").Text & "|" & Ctl(frm, "lbl_Phone").Text & "|" & frm.CustomerPayType
                    End Using
                End Sub)
        Finally
            ' The other case counts the customers its POS lists, so Rana and the till go again.
            SqlStandIn.Scalar(_cs, "DELETE FROM dbo.Tbl_Customers WHERE ID = @p0", id)
            If opened Then SqlStandIn.Scalar(_cs, "DELETE FROM dbo.Tbl_BeginCash")
            GeneralApp.LookupCache.Clear()
        End Try
        Assert.Null(failure)
        Assert.Equal("||2", shown)
    End Sub
End Class
