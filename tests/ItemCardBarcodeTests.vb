Imports System.Windows.Forms
Imports PointOfSale_System

' An item opened on the item card by its typed barcode and saved by Edit with no
' change keeps its type, tax mode and scale settings, through Frm_Products against the stand-in.
<Collection("Database")>
Public Class ItemCardBarcodeTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ItemCardBarcode", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, EndDate, WarnPeriods, ProductType, TaxMode, IsScale, ScaleKey, Supplier) VALUES " &
                       "(N'5101', N'Wash', N'Wash', 1, 1, 1, 5, 0, '2030-01-01', 0, 1, 0, 0, 21, 1), (N'5102', N'Milk', N'Milk', 1, 1, 1, 2, 1, '2030-01-01', 0, 0, 2, 0, 21, 1), " &
                       "(N'2200001', N'Cheese', N'Cheese', 1, 1, 1, 9, 6, '2030-01-01', 0, 0, 1, 1, 22, 1)")
            End Sub)
        GeneralApp.LookupCache.Clear()
    End Sub

    ' A service, an exclusive-tax item and a weighed item, each opened by its barcode and saved by Edit
    ' unchanged (before: type 0, tax mode 0, not weighed).
    <Fact>
    Public Sub ItemOpenedByBarcodeKeepsTypeTaxModeAndScaleOnEdit()
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Products()
                    frm.Show()
                    Application.DoEvents()
                    For Each code In {"5101", "5102", "2200001"}
                        frm.SearchProductsByBarcode(code)
                        Invoke(frm, "Btn_Edit_Click", Nothing, EventArgs.Empty)
                    Next
                End Using
            End Sub)
        Dim kept = {"5101", "5102", "2200001"}.Select(Function(c) CStr(SqlStandIn.Scalar(_cs, "SELECT CAST(ProductType AS nvarchar(5)) + N' ' + CAST(TaxMode AS nvarchar(5)) + N' ' + CAST(CAST(IsScale AS int) AS nvarchar(5)) + N' ' + CAST(ISNULL(ScaleKey, 0) AS nvarchar(5)) FROM dbo.Tbl_Products WHERE ProductBarcode = @p0", c)))
        Assert.Equal({"1 0 0 21", "0 2 0 21", "0 1 1 22"}, kept.ToArray())
    End Sub
End Class
