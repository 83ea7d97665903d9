Imports System.Drawing
Imports System.Windows.Forms
Imports DA_POS
Imports SELNOLOR
Imports PointOfSale_System

' The purchase screen opened for an approved order ("فوترة الأمر المحدّد") at
' 1366x768 shows the invoice's lines clear of the order panel, through the program's own form and
' procurement classes against the SQL Server stand-in.
<Collection("Database")>
Public Class PurchaseOrderInvoiceLayoutTests
    ''' <summary>
    ''' Connection string passed to UseMigratedDatabase and read by every query in the class,
    ''' including the seeding step below.
    ''' </summary>
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("PurchaseOrderInvoiceLayout", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, EndDate, WarnPeriods) VALUES " &
                       "(N'4801', N'Tea', N'Tea', 1, 1, 1, 3, 2, 2, 2, '2030-01-01', 0), (N'4802', N'Coffee', N'Coffee', 1, 1, 1, 6, 4, 4, 4, '2030-01-01', 0); " &
                       "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
            End Sub)
        ' Both sign-in values are read after the database is migrated and seeded, since they come
        ' from it: the lowest point and user IDs.
        Frm_Login.PointNo = CStr(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Points"))
        Frm_Login.ID = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
    End Sub

    ' An approved order of Tea 3 and Coffee 2, invoiced: both invoice lines show, none under the
    ' order panel (before: the panel covered the whole lines box).
    <Fact>
    Public Sub OrderInvoiceShowsItsLinesClearOfTheOrderPanel()
        ' msg collects the text Perform gives on failure, so a failed workflow step shows why.
        Dim owner = DA_Users.OwnerUserId(), msg As String = Nothing
        Dim supplier = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Suppliers"))
        Call New DA_ApprovalRules().Save(0, 6, Nothing, 0, Nothing, 1, owner, Nothing, True)
        Dim t = DA_PurchaseDocument.CreateLinesTable()
        ' Quantities 3 and 2 are what the screen must later show as "Tea 3" and "Coffee 2".
        t.Rows.Add(1, "4801", "Tea", 3, 2, 6, 1, Today, DBNull.Value, DBNull.Value)
        t.Rows.Add(2, "4802", "Coffee", 2, 4, 8, 1, Today, DBNull.Value, DBNull.Value)
        ' A DBNull InvoiceID saves a new order and returns its ID; TypeID 6 matches the workflow
        ' calls below.
        Dim po = New DA_PurchaseDocument().Save(New Dictionary(Of String, Object) From {{"InvoiceID", DBNull.Value}, {"TypeID", 6},
            {"BranchID", 1}, {"StoreID", 1}, {"SupplierID", supplier}, {"UserID", owner}, {"DepartmentName", "Kitchen"}}, t)
        ' Submit has to come before Approve; each step is asserted on its own so the first failing
        ' one is reported.
        For Each a In {PurchaseAction.Submit, PurchaseAction.Approve}
            Assert.True(New DA_PurchaseWorkflow().Perform(New BR_PurchaseWorkflow With {.InvoiceID = po, .TypeID = 6, .ActionID = CInt(a), .UserID = owner}, msg), msg)
        Next
        Dim rows As New List(Of String), covered As New List(Of String), panelHeight As Integer
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Purchase() With {.PreselectPurchaseOrderID = po}
                    frm.Show()
                    ' The bounds are set after Show so the layout runs at the 1366x768 size the
                    ' test checks.
                    frm.Bounds = New Rectangle(0, 0, 1366, 768)
                    Pump()
                    Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    Dim panel = DirectCast(frm.GetType().GetField("_poPanel", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm), Panel)
                    ' Both the panel and each row are converted to screen coordinates, so they can
                    ' be compared although they belong to different parents.
                    Dim panelArea = panel.RectangleToScreen(panel.ClientRectangle)
                    panelHeight = panelArea.Height
                    For Each r As DataGridViewRow In grid.Rows
                        Dim area = grid.RectangleToScreen(grid.GetRowDisplayRectangle(r.Index, False))
                        rows.Add($"{r.Cells("Col_PtoductsDesc").Value} {Val(r.Cells("Col_Qty").Value)}")
                        ' A row counts as covered if its displayed area is shorter than the row or
                        ' overlaps the panel's area.
                        If area.Height < r.Height OrElse area.IntersectsWith(panelArea) Then covered.Add($"{rows.Last()} {area} under {panelArea}")
                    Next
                End Using
            End Sub)
        ' Sorted, so the check does not depend on the order of the lines in the grid.
        Assert.Equal({"Coffee 2", "Tea 3"}, rows.OrderBy(Function(s) s))
        ' An empty panel area would intersect nothing and let the coverage check pass without
        ' testing anything.
        Assert.True(panelHeight > 0)
        Assert.Empty(covered)
    End Sub
End Class
