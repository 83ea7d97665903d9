Imports System.Windows.Forms
Imports PointOfSale_System

' Through the program's own screens against the SQL Server stand-in: the
' F2 invoice search grid and its invoice details grid show their display columns, not every
' id/technical column the code reads by name.
<Collection("Database")>
Public Class GridColumnsTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("GridColumns", _cs)
    End Sub

    ' The F2 search grid shows number, date, time, user, customer, payment, total, print, view,
    ' details and the customer column, each wide enough for a value (32 columns of ".." before);
    ' the details grid shows its item columns up to the tax value.
    <Fact>
    Public Sub InvoiceSearchAndDetailsGridsShowOnlyTheirDisplayColumns()
        Dim searchCols As New List(Of String)
        Dim detailCols As New List(Of String)
        Dim narrow As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SearchInvoice()
                    frm.Show()
                    Pump()
                    For Each c As DataGridViewColumn In Grid(frm, "gv_data").Columns
                        If Not c.Visible Then Continue For
                        searchCols.Add(c.Name)
                        If c.Width < 40 Then narrow.Add($"{c.Name} {c.Width} px")
                    Next
                End Using
                Using frm As New Frm_InvoiceDetails()
                    frm.Show()
                    Pump()
                    For Each c As DataGridViewColumn In Grid(frm, "gv_DetailsInvoice").Columns
                        If Not c.Visible Then Continue For
                        detailCols.Add(c.Name)
                        If TypeOf c Is DataGridViewTextBoxColumn AndAlso c.Width < 40 Then narrow.Add($"{c.Name} {c.Width} px")
                    Next
                End Using
            End Sub)
        Assert.Equal("Col_InvoiceID Col_InvoiceDate Col_InvoiceTime Col_UserName Col_CustomerName Col_PayName Col_TotalValue " &
                     "Col_Print Col_View Col_Details Col_CNo", String.Join(" ", searchCols))
        Assert.Equal("Col_Item Col_Check Col_Barcode Col_ItemName Col_SellPrice Col_Qty Col_DiscountPer Col_Cost Col_Tot " &
                     "Col_Profit Col_ProfitPer Col_ReurnQty Col_Tax Col_TaxValue", String.Join(" ", detailCols))
        Assert.Empty(narrow)
    End Sub

    Private Shared Function Grid(frm As Form, name As String) As DataGridView
        Return DirectCast(frm.Controls.Find(name, True).First(), DataGridView)
    End Function

End Class
