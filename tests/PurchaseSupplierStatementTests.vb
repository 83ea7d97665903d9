Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' Through the program's own screens against the SQL Server
' stand-in: the purchase total shows before saving, the suppliers grid can be read, the
' customer statement's receipts can be read and its print button is labelled inside its box.
<Collection("Database")>
Public Class PurchaseTotalTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("PurchaseTotal", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, EndDate, WarnPeriods) VALUES " &
                       "(N'3601', N'Tea', N'Tea', 1, 1, 1, 2, 1250, 1, 1, '2030-01-01', 0), (N'3602', N'Sugar', N'Sugar', 1, 1, 1, 3, 1.5, 1.5, 1.5, '2030-01-01', 0); " &
                       "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
            End Sub)
        Frm_Login.PointNo = CStr(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Points"))
        Frm_Login.ID = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
    End Sub

    ' With two lines the total label holds the running total and is tall and wide enough for
    ' it at its 28 pt font (150x24 before: Mono painted nothing).
    <Fact>
    Public Sub PurchaseTotalLabelShowsTheRunningTotal()
        Dim text = "", box As Size, need As Size
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase()
                    frm.Show()
                    Pump()
                    For Each b In {"3601", "3602"}
                        Ctl(frm, "Txt_Barcode").Text = b
                        Dim m = frm.GetType().GetMethod("Txt_Barcode_KeyDown", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
                        m.Invoke(frm, {Nothing, New KeyEventArgs(Keys.Enter)})
                        Pump()
                    Next
                    Dim lbl = Ctl(frm, "Lbl_Total")
                    text = lbl.Text
                    box = lbl.ClientSize
                    need = TextRenderer.MeasureText(lbl.Text, lbl.Font)
                End Using
            End Sub)
        Assert.Equal(1251.5, Val(text))
        Assert.True(box.Height >= need.Height AndAlso box.Width >= need.Width, $"{text}: box {box}, text {need}")
    End Sub
End Class

<Collection("Database")>
Public Class SupplierGridTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("SupplierGrid", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Suppliers (GroupID, SuppName, Phone1, PersonName, Address) VALUES " &
                       "(1, N'Blue Sky Foods', N'0795556667', N'Sami', N'Amman'), (1, N'Delta Trade', N'0781112223', N'Lina', N'Irbid')")
            End Sub)
    End Sub

    ' The suppliers list card shows the supplier's name and phone, each wide enough for its
    ' text (all twelve columns were about 20 px each).
    <Fact>
    Public Sub SuppliersGridShowsNameAndPhoneReadable()
        Dim shown As New List(Of String), cut As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Suppliers()
                    frm.Show()
                    Pump()
                    Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    For Each c As DataGridViewColumn In grid.Columns
                        If c.Visible AndAlso c.Name.StartsWith("Col_") Then shown.Add(c.Name)
                    Next
                    cut = CutCells(From r In grid.Rows.Cast(Of DataGridViewRow)() From name In shown Select r.Cells(name))
                End Using
            End Sub)
        Assert.Equal("Col_SuppName Col_Phone1", String.Join(" ", shown))
        Assert.Empty(cut)
    End Sub
End Class

<Collection("Database")>
Public Class StatementTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("Statement", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_ReceiptVouchers (RDate, JD, Fils, Total, CustomerID, TextValue, VoucherType, Statment, InvoiceID) VALUES " &
                       "(GETDATE(), 25, 0, 25, 1, N'twenty five', 1, N'Payment one', 0), (GETDATE(), 40, 0, 40, 1, N'forty', 1, N'Payment two', 0)")
            End Sub)
    End Sub

    ' The receipts grid shows each receipt's shown cells whole (about twelve columns were
    ' squeezed to "..." before).
    <Fact>
    Public Sub StatementReceiptsAreReadable()
        Dim rows = 0, cut As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_CustAccountStatement()
                    frm.Show()
                    ScreenStyle.Apply(frm)
                    Pump()
                    frm.SearchDetails(0, Date.Today.AddDays(-1), Date.Today)
                    Pump()
                    Dim grid = DirectCast(Ctl(frm, "gv_DetailsInvoice"), DataGridView)
                    rows = grid.Rows.Count
                    cut = CutCells(From r In grid.Rows.Cast(Of DataGridViewRow)() From cell In r.Cells.Cast(Of DataGridViewCell)() Where cell.OwningColumn.Visible Select cell)
                End Using
            End Sub)
        Assert.Equal(2, rows)
        Assert.Empty(cut)
    End Sub

    ' The print button beside the totals is labelled, whole inside the totals box and wide
    ' enough for its caption (it was a blank block, cut at the box's edge).
    <Fact>
    Public Sub StatementPrintButtonIsLabelledInsideTheTotalsBox()
        Dim caption = "", inside = False, fits = False
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_CustAccountStatement()
                    frm.Show()
                    ScreenStyle.Apply(frm)
                    Pump()
                    Dim box = Ctl(frm, "GroupBox2"), btn = DirectCast(Ctl(frm, "Button4"), Button)
                    caption = btn.Text
                    inside = box.ClientRectangle.Contains(box.RectangleToClient(btn.RectangleToScreen(btn.ClientRectangle)))
                    fits = TextRenderer.MeasureText(btn.Text, btn.Font).Width <= btn.ClientSize.Width
                End Using
            End Sub)
        Assert.NotEqual("", caption)
        Assert.True(inside, "button outside the totals box")
        Assert.True(fits, "caption wider than the button")
    End Sub
End Class
