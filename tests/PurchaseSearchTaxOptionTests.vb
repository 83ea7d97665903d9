Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System

' The purchase search's tax options, through Frm_SearchInvoicePurchase against the stand-in.
' Two purchase invoices of today: 1 saved without tax (InvoiceWithTax 1), 2 with tax (InvoiceWithTax 2).
<Collection("Database")>
Public Class PurchaseSearchTaxOptionTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("PurchaseSearchTaxOption", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_MasterPurchase (InvoiceID, InvoiceDate, InvoiceTime, UserID, BranchID, StoreID, SupplierID, InvoiceWithTax, TotalValue, PurchaseTypeID) " &
                       "VALUES (1, @p0, @p0, 1, 1, 1, 1, 1, 10, 1), (2, @p0, @p0, 1, 1, 1, 1, 2, 20, 1)", Date.Today)
            End Sub)
        DocScope.Mode = DocScope.ScopeMode.All
        DocScope.BranchFilter = -1
    End Sub

    ' The search as the program opens it: both options lie inside the filter box (before: at y 122 in a box of
    ' 108, out of sight and out of the mouse's reach), and a click on "فاتورة مع ضريبة" lists the taxed invoice.
    <Fact>
    Public Sub BothTaxOptionsShowAndWithTaxListsTheTaxedInvoice()
        Dim listed As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SearchInvoicePurchase()
                    frm.Show()
                    Pump()
                    Dim box = Ctl(frm, "GroupBox1"), withTax = DirectCast(Ctl(frm, "RB_InvoiceWithTax"), RadioButton)
                    For Each rb In {withTax, Ctl(frm, "RB_InvoiceWithoutTax")}
                        Assert.True(box.ClientRectangle.Contains(rb.Bounds), $"{rb.Name} {rb.Bounds} outside {box.ClientRectangle}")
                    Next
                    Dim gv = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    listed.Add(String.Join(",", gv.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Col_InvoiceID").Value))))
                    withTax.PerformClick()
                    Pump()
                    listed.Add(String.Join(",", gv.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Col_InvoiceID").Value))))
                End Using
            End Sub)
        Assert.Equal({"1", "2"}, listed)
    End Sub
End Class
