Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' The purchase screen opens with its calculator pad hidden and its keys in
' keypad order, its lines grid shows its columns wide enough to read, a quantity typed into a
' line's cell is kept and saved; the sales return shows its return-quantity column wide
' enough to read. Through the program's own screens against the SQL Server stand-in.
<Collection("Database")>
Public Class PurchaseAndReturnScreensTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("PurchaseAndReturnScreens", _cs,
            Sub()
                Scalar("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, EndDate, WarnPeriods) VALUES " &
                       "(N'3201', N'Tea', N'Tea', 1, 1, 1, 2, 1, 1, 1, '2030-01-01', 0), (N'3202', N'Sugar', N'Sugar', 1, 1, 1, 3, 1.5, 1.5, 1.5, '2030-01-01', 0); " &
                       "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
            End Sub)
        Frm_Login.PointNo = CStr(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Points"))
        Frm_Login.ID = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
    End Sub

    ' The pad is not over the lines at open; its digits sit 7 8 9 / 4 5 6 / 1 2 3 inside it.
    <Fact>
    Public Sub PurchaseScreenOpensWithThePadHiddenAndItsKeysInKeypadOrder()
        Dim padShown As Boolean = True, rows As New List(Of String), outside As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase()
                    frm.Show()
                    Pump()
                    Dim pad = Ctl(frm, "Gb_Calc")
                    padShown = pad.Visible
                    For Each row In {New String() {"Btn_Seven", "Btn_eight", "Btn_nine"}, New String() {"Btn_Four", "Btn_Five", "Btn_Six"}, New String() {"Btn_One", "Btn_Two", "Btn_Three"}}
                        Dim keys = row.Select(Function(n) Ctl(frm, n)).ToList()
                        rows.Add(If(keys.All(Function(k) k.Top = keys(0).Top) AndAlso keys(0).Left < keys(1).Left AndAlso keys(1).Left < keys(2).Left, CStr(keys(0).Top), "out of order"))
                    Next
                    For Each k In pad.Controls.OfType(Of Button)()
                        If Not pad.ClientRectangle.Contains(k.Bounds) Then outside.Add(k.Name & " " & k.Bounds.ToString())
                    Next
                End Using
            End Sub)
        Assert.False(padShown)
        Assert.DoesNotContain("out of order", rows)
        Assert.True(CInt(rows(0)) < CInt(rows(1)) AndAlso CInt(rows(1)) < CInt(rows(2)), String.Join(" ", rows))
        Assert.Empty(outside)
    End Sub

    ' With two lines the grid shows the line columns, none squeezed to "..." (25 columns of
    ' about 23 px before).
    <Fact>
    Public Sub PurchaseLinesGridShowsItsLineColumnsWideEnoughToRead()
        Dim shownCols As New List(Of String), narrow As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase()
                    frm.Show()
                    Pump()
                    Dim grid = AddLines(frm)
                    For Each c As DataGridViewColumn In grid.Columns
                        If Not c.Visible Then Continue For
                        shownCols.Add(c.Name)
                        If Not TypeOf c Is DataGridViewImageColumn AndAlso c.Width < 45 Then narrow.Add($"{c.Name} {c.Width} px")
                    Next
                End Using
            End Sub)
        Assert.Equal("Col_Item Col_PtoductsDesc Col_Qty Col_ItemCost Col_DiscountPer Col_DiscountValue Col_TaxPer Col_TaxValue " &
                     "Col_SellPrice Col_Bouns Col_Total", String.Join(" ", shownCols))
        Assert.Empty(narrow)
    End Sub

    ' "12" typed into a line's quantity cell stays 12 (its first key was selected and replaced)
    ' and the saved invoice has it.
    <Fact>
    Public Sub QuantityTypedIntoALineCellIsKeptAndSaved()
        Dim before = CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_MasterPurchase"))
        Dim typed As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase()
                    frm.Show()
                    Pump()
                    Dim grid = AddLines(frm)
                    Dim tea = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("Col_ProductBarcode").Value) = "3201")
                    grid.Focus()
                    grid.CurrentCell = tea.Cells("Col_Qty")
                    Pump()
                    For Each ch In "12"
                        Key(grid, &H100, AscW(ch))
                        Key(If(grid.EditingControl, grid), &H102, AscW(ch))
                        Key(If(grid.EditingControl, grid), &H101, AscW(ch))
                        Pump()
                    Next
                    Dim enter = Message.Create(grid.EditingControl.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
                    grid.EditingControl.PreProcessMessage(enter)
                    Pump()
                    typed = Convert.ToString(tea.Cells("Col_Qty").Value)
                    Invoke(frm, "Btn_Save_Click", Nothing, EventArgs.Empty)
                    Pump()
                End Using
            End Sub)
        Assert.Equal(12.0, Val(typed))
        Assert.Equal(before + 1, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_MasterPurchase")))
        Dim invoice = Scalar("SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterPurchase")
        Assert.Equal(12.0, CDbl(Scalar("SELECT Qty FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @p0 AND ProductBarcode = N'3201'", invoice)))
        Assert.Equal(1.0, CDbl(Scalar("SELECT Qty FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @p0 AND ProductBarcode = N'3202'", invoice)))
    End Sub

    ' Switched to return mode, the return-quantity column (المرتجع) takes its share of the
    ' grid like the quantity column (it kept a stale 22 px under Mono).
    <Fact>
    Public Sub ReturnModeShowsTheReturnQuantityColumnWideEnoughToRead()
        Dim returnWidth, qtyWidth As Integer
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS()
                    Dim h = frm.Handle
                    frm.Size = New Drawing.Size(1366, 768)
                    frm.PerformLayout()
                    Pump()
                    Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    DirectCast(Ctl(frm, "RB_SalesBack"), RadioButton).Checked = True
                    Pump()
                    returnWidth = grid.Columns("Col_ReurnQty").Width
                    qtyWidth = grid.Columns("Col_Qty").Width
                End Using
            End Sub)
        Assert.True(returnWidth >= 60 AndAlso returnWidth >= qtyWidth - 2, $"return {returnWidth} px, quantity {qtyWidth} px")
    End Sub

    ' Two lines as the barcode box adds them (Enter).
    Private Shared Function AddLines(frm As Form) As DataGridView
        For Each b In {"3201", "3202"}
            ScanBarcode(frm, b)
        Next
        Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
        Assert.Equal(2, grid.Rows.Count)
        Return grid
    End Function

    ' A key as the window system hands it to the control (WM_KEYDOWN / WM_CHAR / WM_KEYUP).
    Private Shared Sub Key(c As Control, msg As Integer, code As Integer)
        Dim args As Object() = {Message.Create(c.Handle, msg, New IntPtr(code), IntPtr.Zero)}
        GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, args)
    End Sub

    Private Shared Function Scalar(sqlText As String, ParamArray args As Object()) As Object
        Return SqlStandIn.Scalar(_cs, sqlText, args)
    End Function
End Class
