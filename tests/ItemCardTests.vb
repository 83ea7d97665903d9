Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' The item card under Mono. The box beside "الكمية" is the
' item's own quantity box, and a click on the store cell's arrow of an item without store rows
' opens the store list, through the program's own screen against the SQL Server stand-in.
<Collection("Database")>
Public Class ItemCardTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ItemCard", _cs)
    End Sub

    ' Opened as the program opens it from other screens (AppPermissions.ShowAsMenuScreen), the
    ' quantity row shows txt_Qty as its widest box (before: txt_Qty 61 px beside a 90 px add box).
    <Fact>
    Public Sub QuantityBoxIsTheWideBoxOfItsRow()
        Dim qty As Integer = -1, widest As Integer = -1
        Dim measure As EventHandler =
            Sub(s, e)
                Dim frm = Application.OpenForms.OfType(Of Frm_Products)().FirstOrDefault()
                If frm Is Nothing OrElse Not frm.Visible OrElse qty >= 0 Then Return
                Dim box = DialogRunner.Ctl(frm, "txt_Qty")
                qty = box.Width
                widest = box.Parent.Controls.OfType(Of TextBox)().Where(Function(t) t.Visible AndAlso t IsNot box).Select(Function(t) t.Width).DefaultIfEmpty(0).Max()
            End Sub
        AddHandler Application.Idle, measure
        Try
            DialogRunner.Run(Sub() AppPermissions.ShowAsMenuScreen(New Frm_Products()))
        Finally
            RemoveHandler Application.Idle, measure
        End Try
        Assert.InRange(qty, Math.Max(widest + 1, 100), Integer.MaxValue)
    End Sub

    ' An item saved without store rows, loaded again: the first click on the store cell's arrow
    ' of the new row selects it and the second opens the list, with no row added (before: two
    ' empty rows and no list).
    <Fact>
    Public Sub StoreArrowOfAnItemWithoutStoreRowsOpensTheList()
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Stores (ArName, EnName, BranchID) VALUES (N'Back Shelf', N'Back Shelf', 1)")
        Dim rows As Integer = -1, dropped As Boolean
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Products()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim code = DialogRunner.Ctl(frm, "Txt_ProductBarcode").Text
                    DialogRunner.Ctl(frm, "Txt_ProductNameAr").Text = "Shelf tea"
                    DialogRunner.Ctl(frm, "Txt_ProductNameEn").Text = "Shelf tea"
                    DialogRunner.Ctl(frm, "Txt_SellPrice").Text = "5"
                    GetType(Frm_Products).GetMethod("Btn_Add_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, EventArgs.Empty})
                    frm.SearchProductsByBarcode(code)
                    DialogRunner.Pump()
                    Dim grid = CType(DialogRunner.Ctl(frm, "gv_MultiStore"), DataGridView)
                    grid.Focus()
                    For i = 1 To 2
                        Dim cell = grid.GetCellDisplayRectangle(3, grid.Rows.Count - 1, False)
                        Dim click As New MouseEventArgs(MouseButtons.Left, 1, cell.Right - 6, cell.Top + cell.Height \ 2, 0)
                        For Each m In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
                            GetType(DataGridView).GetMethod(m, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {click})
                        Next
                        DialogRunner.Pump()
                    Next
                    rows = grid.Rows.Count
                    dropped = grid.IsCurrentCellInEditMode AndAlso CType(grid.EditingControl, ComboBox).DroppedDown
                End Using
            End Sub)
        Assert.Equal(1, rows)
        Assert.True(dropped)
    End Sub
End Class
