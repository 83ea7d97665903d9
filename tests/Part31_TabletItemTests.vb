Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' Issue 31 (h5): F3 on the barber's tablet screen (B4) and the quantity typed on the item card
' with a second store (I1), through the program's own forms against the SQL Server stand-in.
<Collection("Database")>
Public Class Part31_TabletItemTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("Part31", _cs,
            Sub()
                Scalar("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, SellPrice, Cost, WarnPeriods, ProductsGroup) VALUES " &
                       "(N'3101', N'قص شعر', N'Haircut', 5, 0, 30, 1), (N'3102', N'حلاقة ذقن', N'Shave', 3, 0, 15, 1); " &
                       "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
            End Sub)
        GeneralApp.LookupCache.Clear()
    End Sub

    ' B4: one F3 on the tablet screen with two services parks one hold with both lines.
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
                    GetType(Frm_TabletSales).GetMethod("Frm_Sales_KeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).
                        Invoke(frm, {frm, New KeyEventArgs(Keys.F3)})
                End Using
            End Sub)
        Assert.Equal(before + 1, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_HoldInvoice")))
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_DetailsHold WHERE SInvoiceID = (SELECT MAX(ID) FROM dbo.Tbl_HoldInvoice WHERE HoldStatus = 1)")))
    End Sub

    Private Shared Function Scalar(sql As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sql, args)
    End Function
End Class
