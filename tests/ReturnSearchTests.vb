Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' On the POS, a click on a line's return box ticks and unticks that line; the
' item search opened from the POS shows its columns wide enough to read and its title.
' Through the program's own screens against the SQL Server stand-in.
<Collection("Database")>
Public Class ReturnSearchTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ReturnSearch", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, Qty, EndDate, WarnPeriods) VALUES " &
                       "(N'3601', N'Tea', N'Tea', 1, 1, 1, 2, 1, 1, 1, 20, '2030-01-01', 0), (N'3602', N'Sugar', N'Sugar', 1, 1, 1, 3, 1.5, 1.5, 1.5, 15, '2030-01-01', 0); " &
                       "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
            End Sub)
        Frm_Login.PointNo = CStr(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Points"))
        Frm_Login.ID = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
    End Sub

    ' A mouse click on the first line's return box ticks it (and the tick stays once the grid
    ' ends its edit), a second click unticks it; the other line is left alone. Mono's check-box cell
    ' flipped back what the click handler had set.
    <Fact>
    Public Sub ClickOnALinesReturnBoxTicksAndUnticksThatLine()
        Dim seen As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS()
                    Dim h = frm.Handle
                    frm.Size = New Drawing.Size(1366, 768)
                    frm.PerformLayout()
                    Pump()
                    Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    For Each b In {"3601", "3602"}
                        Ctl(frm, "Txt_Barcode").Text = b
                        frm.GetType().GetMethod("Txt_Barcode_KeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, New KeyEventArgs(Keys.Enter)})
                        Pump()
                    Next
                    DirectCast(Ctl(frm, "RB_SalesBack"), RadioButton).Checked = True
                    Pump()
                    For i = 1 To 2
                        Dim r = grid.GetCellDisplayRectangle(grid.Columns("Col_Check").Index, 0, False)
                        ' The left button pressed and released on the box, as the grid gets it from the mouse.
                        Dim press As New MouseEventArgs(MouseButtons.Left, 1, r.Left + r.Width \ 2, r.Top + r.Height \ 2, 0)
                        For Each m In {"OnMouseDown", "OnMouseUp"}
                            GetType(DataGridView).GetMethod(m, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(MouseEventArgs)}, Nothing).Invoke(grid, {press})
                        Next
                        Pump()
                        Dim shown = CBool(grid.Rows(0).Cells("Col_Check").EditedFormattedValue)
                        grid.EndEdit()
                        seen.Add($"{shown}/{CBool(grid.Rows(0).Cells("Col_Check").Value)}/{CBool(grid.Rows(1).Cells("Col_Check").Value)}")
                    Next
                End Using
            End Sub)
        Assert.Equal("True/True/False False/False/False", String.Join(" ", seen))
    End Sub

    ' The search opened as the POS opens it lists the two items with every shown cell wide
    ' enough for its text (about 25 columns were squeezed side by side), and a tick picks one.
    <Fact>
    Public Sub ItemSearchShowsItsColumnsWideEnoughToReadAndPicksATickedItem()
        Dim shownCols As Integer, rows As Integer, cut As New List(Of String), picked As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SearchProducts(True, "") With {.StoreID = 1}
                    frm.Show()
                    Pump()
                    Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    rows = grid.Rows.Count
                    shownCols = grid.Columns.GetColumnCount(DataGridViewElementStates.Visible)
                    For Each row As DataGridViewRow In grid.Rows
                        For Each c As DataGridViewCell In row.Cells
                            If c.Visible AndAlso c.PreferredSize.Width > c.OwningColumn.Width Then cut.Add($"{c.OwningColumn.Name} {c.OwningColumn.Width} px < {c.PreferredSize.Width}")
                        Next
                    Next
                    grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("Col_ProductBarcode").Value) = "3602").Cells("Col_Select").Value = True
                    frm.GetType().GetMethod("Button1_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, EventArgs.Empty})
                    picked = frm.ProductBarcode
                End Using
            End Sub)
        Assert.Equal(2, rows)
        Assert.True(shownCols <= 12, shownCols & " columns shown")
        Assert.Empty(cut)
        Assert.Equal("3602", picked)
    End Sub

    ' The search's header shows the form's title (it was empty; only the exit button's cut
    ' text could be read there).
    <Fact>
    Public Sub ItemSearchHeaderShowsItsTitle()
        Dim title As String = Nothing, caption As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SearchProducts(True, "")
                    frm.Show()
                    Pump()
                    title = Ctl(frm, "Label18").Text
                    caption = frm.Text
                End Using
            End Sub)
        Assert.Equal("البحث عن صنف", caption)
        Assert.Equal(caption, title)
    End Sub

    ' The item search opened without a name or barcode (as the purchase and item screens
    ' open it) with one active item stays open for the user's pick (before: it picked that item and
    ' closed at once).
    <Fact>
    Public Sub ItemSearchOpenedWithoutTextWaitsForThePick()
        Dim open As Boolean, result As DialogResult
        SqlStandIn.Scalar(_cs, "UPDATE dbo.Tbl_Products SET IsActive = 0 WHERE ProductBarcode = N'3602'")
        Try
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_SearchProducts(True, "-1")
                        frm.Show()
                        Pump()
                        open = frm.Visible
                        result = frm.DialogResult
                    End Using
                End Sub)
        Finally
            SqlStandIn.Scalar(_cs, "UPDATE dbo.Tbl_Products SET IsActive = 1 WHERE ProductBarcode = N'3602'")
        End Try
        Assert.True(open)
        Assert.NotEqual(DialogResult.OK, result)
    End Sub
End Class
