Imports System.Data.SqlClient
Imports DA_POS
Imports SELNOLOR
Imports PointOfSale_System

' A purchase request converted to orders through DA_PurchaseDocument and
' DA_PurchaseWorkflow as Frm_PurchaseRequest calls them, against the SQL Server stand-in.
<Collection("Database")>
Public Class ProcurementConversionTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ProcurementConversion", _cs)
    End Sub

    ' What Frm_PurchaseRequest.SaveDocument sends: the grid's lines, without their source line.
    Private Shared Function SaveDoc(type As Integer, id As Object, supplier As Object, lines As (String, Double)()) As Integer
        Dim t = DA_PurchaseDocument.CreateLinesTable()
        For i = 0 To lines.Length - 1
            t.Rows.Add(i + 1, lines(i).Item1, lines(i).Item1, lines(i).Item2, 2, lines(i).Item2 * 2, 1, Today, DBNull.Value, DBNull.Value)
        Next
        Return New DA_PurchaseDocument().Save(New Dictionary(Of String, Object) From {{"InvoiceID", id}, {"TypeID", type},
            {"BranchID", 1}, {"StoreID", 1}, {"SupplierID", supplier}, {"UserID", DA_Users.OwnerUserId()}, {"DepartmentName", "Kitchen"}}, t)
    End Function

    ' A second conversion takes what the first order (saved again with less) left; a third is refused
    ' (before: each took the request's full quantities).
    <Fact>
    Public Sub RequestConvertedAgainTakesOnlyWhatIsLeft()
        Dim owner = DA_Users.OwnerUserId(), msg As String = Nothing
        Dim supplier = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Suppliers"))
        Call New DA_ApprovalRules().Save(0, 3, Nothing, 0, Nothing, 1, owner, Nothing, True)
        Dim pr = SaveDoc(3, DBNull.Value, DBNull.Value, {("T", 5), ("C", 3)})
        For Each a In {PurchaseAction.Submit, PurchaseAction.Approve}
            Assert.True(New DA_PurchaseWorkflow().Perform(New BR_PurchaseWorkflow With {.InvoiceID = pr, .TypeID = 3, .ActionID = CInt(a), .UserID = owner}, msg), msg)
        Next
        Dim doc As New DA_PurchaseDocument
        SaveDoc(6, doc.ConvertDocument(pr, 3, 6, owner, supplier), supplier, {("T", 2), ("C", 1)})
        Dim rest = doc.Load(doc.ConvertDocument(pr, 3, 6, owner, supplier), 6).Tables(1)
        Assert.Equal({3.0, 2.0}, rest.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("Qty"))))
        Dim ex = Assert.Throws(Of SqlException)(Function() doc.ConvertDocument(pr, 3, 6, owner, supplier))
        Assert.Contains("لا توجد كميات متبقّية للتحويل.", ex.Message)
    End Sub
End Class
