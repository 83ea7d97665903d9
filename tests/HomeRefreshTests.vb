Imports System.Windows.Forms
Imports PointOfSale_System

' A sale saved in the program's own Frm_SalesPOS and a purchase saved in Frm_Purchase tell the home
' screen (AppEvents.SalesDataChanged, which Frm_Main's tiles refresh on), against the SQL Server stand-in.
<Collection("Database")>
Public Class HomeRefreshTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("HomeRefresh", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, Qty, EndDate, WarnPeriods) VALUES " &
                       "(N'6401', N'Tea', N'Tea', 1, 1, 1, 10, 1, 1, 1, 50, '2030-01-01', 0); UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
                ReturnTaxTotalsTests.OpenTill(_cs)
            End Sub)
        ReturnTaxTotalsTests.SignIn(_cs)
    End Sub

    ' A sale saved by F12, then a purchase saved by its save button, each raise SalesDataChanged once, after the
    ' document is stored (before: never, so the tiles waited for the main window's 60-second timer).
    <Fact>
    Public Sub SavedSaleAndPurchaseEachTellTheHomeScreen()
        Dim stored As New List(Of Integer)
        ' Each call records how many documents were stored by then.
        Dim handler As EventHandler = Sub(s, e) stored.Add(CInt(SqlStandIn.Scalar(_cs, "SELECT (SELECT COUNT(*) FROM dbo.Tbl_MasterInvoice) + (SELECT COUNT(*) FROM dbo.Tbl_MasterPurchase)")))
        AddHandler AppEvents.SalesDataChanged, handler
        Try
            ReturnTaxTotalsTests.Sell({"6401"})
            Assert.Equal({1}, stored)
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_Purchase()
                        frm.Show()
                        Pump()
                        ScanBarcode(frm, "6401")
                        Invoke(frm, "Btn_Save_Click", Nothing, EventArgs.Empty)
                        Pump()
                    End Using
                End Sub)
        Finally
            RemoveHandler AppEvents.SalesDataChanged, handler
        End Try
        Assert.Equal({1, 2}, stored)
    End Sub
End Class
