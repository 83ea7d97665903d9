Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' Through the program's own screens against the SQL Server stand-in: the customer
' statement's totals and the low-stock alerts grid and filter caption.
<Collection("Database")>
Public Class StatementAlertTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("StatementAlert", _cs)
    End Sub

    ' The four totals and their captions sit inside the totals box (the balance and the
    ' credit-returns amount ran off its edge in the 300 px box).
    <Fact>
    Public Sub StatementTotalsSitInsideTheirBox()
        Dim bad As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_CustAccountStatement()
                    frm.Show()
                    ScreenStyle.Apply(frm)
                    Pump()
                    Dim box = Ctl(frm, "GroupBox2")
                    For Each name In {"Label21", "lbl_TotalCreditSales", "Label5", "lbl_Cashed", "Label6", "lbl_TotalDebitReturn", "Label7", "lbl_WantedAmount"}
                        Dim c = Ctl(frm, name)
                        Dim r = box.RectangleToClient(c.RectangleToScreen(c.ClientRectangle))
                        If Not box.ClientRectangle.Contains(r) Then bad.Add($"{name} {r}")
                    Next
                End Using
            End Sub)
        Assert.Empty(bad)
    End Sub

    ' The alerts grid shows barcode, group, demand limit, quantity and the two names, each wide
    ' enough to read, the barcode a 13-digit one (every result column was bound before, about 25 of
    ' them as "..", the barcode as "...").
    <Fact>
    Public Sub LowStockGridShowsOnlyItsDisplayColumns()
        Dim shown As New List(Of String)
        Dim narrow As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Alert()
                    frm.Show()
                    ScreenStyle.Apply(frm)
                    Pump()
                    Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    For Each c As DataGridViewColumn In grid.Columns
                        If Not c.Visible Then Continue For
                        shown.Add(c.Name)
                        Dim need = If(c.Name = "Col_ProductBarcode", TextRenderer.MeasureText("6251234567890", If(grid.DefaultCellStyle.Font, grid.Font)).Width, 60)
                        If c.Width < need Then narrow.Add($"{c.Name} {c.Width} px < {need}")
                    Next
                End Using
            End Sub)
        Assert.Equal("Col_ProductBarcode Col_ProductsGroup Col_LimitsDemand Col_Qty Col_ProductNameAr Col_ProductNameEn", String.Join(" ", shown))
        Assert.Empty(narrow)
    End Sub

    ' The check box keeps the items at or under their demand limit, and its caption names that
    ' limit as the grid's limit column does (it read "with credit limit").
    <Fact>
    Public Sub LowStockCheckBoxNamesTheDemandLimitItFilters()
        Dim gid = New DA_GroupItems().Insert(New BR_GroupItems With {.ArName = "Alerts", .EnName = "Alerts", .IsActive = True, .Ordered = 1})
        Dim products As New DA_Products
        products.Insert(Item(gid, gid & "000000001", "Scarce item", 2))
        products.Insert(Item(gid, gid & "000000002", "Plenty item", 20))
        Dim caption = "", header = ""
        Dim rows As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Alert()
                    frm.Show()
                    Pump()
                    Dim box = DirectCast(Ctl(frm, "Cb_WithLimit"), CheckBox)
                    Assert.True(box.Checked)
                    caption = box.Text
                    Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    header = grid.Columns("Col_LimitsDemand").HeaderText
                    For Each r As DataGridViewRow In grid.Rows
                        rows.Add(CStr(r.Cells("Col_ProductNameEn").Value))
                    Next
                End Using
            End Sub)
        Assert.Contains("Scarce item", rows)
        Assert.DoesNotContain("Plenty item", rows)
        Assert.Contains(header, caption)
    End Sub

    Private Shared Function Item(group As Integer, barcode As String, name As String, qty As Double) As BR_Products
        Return New BR_Products With {.ProductsGroup = group, .ProductBarcode = barcode, .ProductNameAr = name, .ProductNameEn = name,
            .Tax = 1, .Qty = qty, .IsActive = True, .Units = 1, .Supplier = 1, .FirstCost = 1, .FinalCost = 1, .Cost = 1,
            .SellPrice = 2.5, .Price2 = 2.4, .Price3 = 2.3, .LimitsDemand = 5, .WarnPeriods = 0, .EndDate = #1/1/2030#,
            .Items = New Byte() {}, .ScaleKey = 0, .StartBalance = qty, .TaxMode = 0}
    End Function

End Class
