Imports System.Windows.Forms
Imports PointOfSale_System

' Payment methods, through the program's own form against the SQL Server stand-in.
<Collection("Database")>
Public Class PaymentMethodNewTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("PaymentMethodNew", _cs)
    End Sub

    ' With Delivery picked, "جديد", a name and حفظ add a sixth method and leave Delivery as it was
    ' (before: ClearSelection's SelectionChanged took _id back from the picked row, and Delivery became the new name).
    <Fact>
    Public Sub NewAfterAPickedRowAddsAMethod()
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_PaymentMethods()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim grid = All(frm).OfType(Of DataGridView)().Single()
                    grid.CurrentCell = grid.Rows(4).Cells("NameAr")
                    DialogRunner.Pump()
                    Dim button = Function(t As String) All(frm).OfType(Of Button)().First(Function(b) b.Text = UiText.T(t))
                    button("جديد").PerformClick()
                    All(frm).OfType(Of TextBox)().First().Text = "Gift Voucher"
                    button("حفظ").PerformClick()
                    DialogRunner.Pump()
                End Using
            End Sub)
        Assert.Equal("6", Convert.ToString(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.Tbl_PaymentMethods")))
        Assert.Equal("توصيل", Convert.ToString(SqlStandIn.Scalar(_cs, "SELECT NameAr FROM dbo.Tbl_PaymentMethods WHERE NameEn = N'Delivery'")))
    End Sub

    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function
End Class
