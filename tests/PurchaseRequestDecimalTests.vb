Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' A purchase request line takes a decimal price and quantity typed into
' its cells, through the program's own screen against the SQL Server stand-in.
<Collection("Database")>
Public Class PurchaseRequestDecimalTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("PurchaseRequestDecimal", _cs,
            Sub() SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, EndDate, WarnPeriods) " &
                                         "VALUES (N'4401', N'Tea', N'Tea', 1, 1, 1, 2, 1, 1, 1, '2030-01-01', 0)"))
    End Sub

    ' Price 3.25 and quantity 1.5 typed into the scanned line: its total reads 4.875 and the saved
    ' request has it (before: the price cell stayed in edit mode and the total 0).
    <Fact>
    Public Sub DecimalPriceAndQuantityGiveTheLineTotalThatIsSaved()
        Dim shownTotal As Object = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_PurchaseRequest()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim barcode = CType(Field(frm, "_txtBarcode"), TextBox)
                    barcode.Text = "4401"
                    DialogRunner.Invoke(frm, "OnBarcodeKeyDown", barcode, New KeyEventArgs(Keys.Enter))
                    Dim grid = CType(Field(frm, "_grid"), DataGridView)
                    grid.Focus()
                    TypeIntoCell(grid, grid.Rows(0).Cells("Col_Price"), "3.25")
                    TypeIntoCell(grid, grid.Rows(0).Cells("Col_Qty"), "1.5")
                    shownTotal = grid.Rows(0).Cells("Col_Total").Value
                    CType(Field(frm, "_txtDepartment"), TextBox).Text = "Kitchen"
                    CType(Field(frm, "_actions"), Control).Controls.OfType(Of Button)().First(Function(b) b.Text = UiText.T("حفظ")).PerformClick()
                    DialogRunner.Pump()
                End Using
            End Sub)
        Assert.Equal(4.875, CDbl(shownTotal))
        Assert.Equal("1.5|3.25|4.875", Convert.ToString(SqlStandIn.Scalar(_cs,
            "SELECT CAST(Qty AS nvarchar(20)) + N'|' + CAST(UnitPrice AS nvarchar(20)) + N'|' + CAST(Total AS nvarchar(20)) FROM dbo.Tbl_DetailsPurchase WHERE ProductBarcode = N'4401'")))
    End Sub

    Friend Shared Function Field(frm As Form, name As String) As Object
        Return GetType(Frm_PurchaseRequest).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
    End Function

    ' Each key as the window system hands it to the grid and its edit box (WM_KEYDOWN / WM_CHAR /
    ' WM_KEYUP), then Enter.
    Private Shared Sub TypeIntoCell(grid As DataGridView, cell As DataGridViewCell, text As String)
        grid.CurrentCell = cell
        DialogRunner.Pump()
        For Each ch In text
            Key(grid, &H100, AscW(ch))
            Key(If(grid.EditingControl, grid), &H102, AscW(ch))
            Key(If(grid.EditingControl, grid), &H101, AscW(ch))
        Next
        grid.EditingControl.PreProcessMessage(Message.Create(grid.EditingControl.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero))
        DialogRunner.Pump()
    End Sub

    Private Shared Sub Key(c As Control, msg As Integer, code As Integer)
        GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {Message.Create(c.Handle, msg, New IntPtr(code), IntPtr.Zero)})
    End Sub
End Class
