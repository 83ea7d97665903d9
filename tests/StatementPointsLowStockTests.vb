Imports System.Reflection
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports PointOfSale_System

' Through the program's own screens against the SQL Server stand-in:
' the customer statement's invoice grid and the point's e-invoicing keys reaching the sale
' screen.
<Collection("Database")>
Public Class StatementPointsLowStockTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("StatementPointsLowStock", _cs)
    End Sub

    ' The statement's invoice grid shows only its display columns (number, date, time, user,
    ' customer, payment method, total), each wide enough for a value, instead of 28 columns of "..".
    <Fact>
    Public Sub StatementInvoiceGridShowsItsDisplayColumnsWideEnoughToRead()
        Dim shownCols As New List(Of String)
        Dim narrow As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_CustAccountStatement()
                    frm.Show()
                    Pump()
                    Dim grid = DirectCast(frm.Controls.Find("gv_data", True).First(), DataGridView)
                    For Each c As DataGridViewColumn In grid.Columns
                        If Not c.Visible Then Continue For
                        shownCols.Add(c.Name)
                        If c.Width < 40 Then narrow.Add($"{c.Name} {c.Width} px")
                    Next
                End Using
            End Sub)
        Assert.Equal("Col_InvoiceID Col_InvoiceDate Col_InvoiceTime Col_UserName Col_CustomerName Col_PayName Col_Total",
                     String.Join(" ", shownCols))
        Assert.Empty(narrow)
    End Sub

    ' Client-Id and Secret saved for a point on the Points screen are what the sale screen's
    ' point read (SaleCatalog.Point) hands out next, even when that point was read just before.
    <Fact>
    Public Sub PointsScreenSaveReachesTheSaleScreensPointRead()
        Dim before = SalePoint(1)
        Assert.Equal(1, before.Rows.Count)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Points()
                    frm.Show()
                    Pump()
                    Dim grid = DirectCast(frm.Controls.Find("gv_data", True).First(), DataGridView)
                    Dim row = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("Col_ID").Value) = 1).Index
                    GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).
                        Invoke(grid, {New DataGridViewCellEventArgs(1, row)})
                    Pump()
                    Field(Of CheckBox)(frm, "_chkTaxEnabled").Checked = True
                    Field(Of TextBox)(frm, "_txtClientId").Text = "client-one"
                    Field(Of TextBox)(frm, "_txtClientSecret").Text = "secret-one"
                    Field(Of TextBox)(frm, "_txtTaxRegNo").Text = "11223344"
                    DirectCast(frm.Controls.Find("ToolStrip1", True).First(), ToolStrip).Items("Btn_Edit").PerformClick()
                    Pump()
                End Using
            End Sub)
        Dim after = SalePoint(1)
        Assert.Equal("client-one|secret-one", after.Rows(0)("ClientId").ToString() & "|" & after.Rows(0)("ClientSecret").ToString())
    End Sub

    ' The low-stock screen's search row shows its group list, search box and limit box inside
    ' its group, each wide enough to type in (the captions took the whole 360 px group before).
    <Fact>
    Public Sub LowStockSearchRowShowsItsInputBoxesInsideItsGroup()
        Dim bad As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Alert()
                    frm.Show()
                    Pump()
                    Dim box = frm.Controls.Find("GroupBox2", True).First()
                    For Each name In {"Cmb_ProductsGroup", "Txt_Search", "Txt_LimitSearch"}
                        Dim c = frm.Controls.Find(name, True).First()
                        Dim r = box.RectangleToClient(c.RectangleToScreen(c.ClientRectangle))
                        If c.Width < 60 OrElse Not box.ClientRectangle.Contains(r) Then bad.Add($"{name} {r}")
                    Next
                End Using
            End Sub)
        Assert.Empty(bad)
    End Sub

    ' The sale screen's read of its point (SaleCatalog.Point, Friend in the program).
    Private Shared Function SalePoint(pointNo As Integer) As DataTable
        Dim read = GetType(Frm_Points).Assembly.GetType("PointOfSale_System.SaleCatalog").GetMethod("Point")
        Return DirectCast(read.Invoke(Nothing, {pointNo}), Task(Of DataTable)).Result
    End Function

    Private Shared Function Field(Of T)(frm As Form, name As String) As T
        Return DirectCast(frm.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), T)
    End Function

End Class
