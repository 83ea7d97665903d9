Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' The sales report's filter captions (Frm_SalesRep.resx) name the lists the code fills into
' the boxes it pairs them with (the CompactFilters pairs of Frm_SalesRep.ModernDesign.vb), read from the form as the
' program builds it, against the SQL Server stand-in.
<Collection("Database")>
Public Class ReportCaptionTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ReportCaption", _cs,
            Sub()
                Exec("INSERT INTO dbo.Tbl_Branches (CompanyID, ArName, EnName, IsMaster) VALUES (1, N'Branch Ridge', N'Branch Ridge', 1)")
                Exec("INSERT INTO dbo.Tbl_Points (ArName, EnName, BranchID) VALUES (N'Point Ridge', N'Point Ridge', 1)")
                Exec("INSERT INTO dbo.Tbl_CustomersGroups (ArName, EnName, IsActive) VALUES (N'Group Ridge', N'Group Ridge', 1)")
                Exec("INSERT INTO dbo.Tbl_Customers (GroupID, CustName, PayType, IsActive) VALUES (1, N'Cust Ridge', 1, 1)")
                Exec("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, UserGroup, IsActive, UserLanguage, UserType) VALUES (N'user ridge', N'x', N'User Ridge', 1, 1, 1, 0)")
            End Sub)
        GeneralApp.LookupCache.Clear()
    End Sub

    ' Each caption's box lists what the caption names: "العميل" the customers, "الفرع" the branches,
    ' "رقم نقطة البيع" the points of sale, "المستخدم" the users, "طريقة الدفع" the payment methods,
    ' "مجموعة العملاء" the customer groups.
    <Fact>
    Public Sub SalesReportFilterCaptionsNameTheListsInTheirBoxes()
        Dim lists As New Dictionary(Of String, List(Of String))
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesRep()
                    frm.Show()
                    Application.DoEvents()
                    Dim filters = frm.GetType().GetField("_filters", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
                    Dim pairs = DirectCast(filters.GetType().GetField("_pairs", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(filters),
                                           List(Of KeyValuePair(Of Control, Control)))
                    For Each p In pairs
                        Dim box = TryCast(p.Value, ComboBox)
                        If box Is Nothing Then box = p.Value.Controls.OfType(Of ComboBox)().FirstOrDefault()
                        If box Is Nothing OrElse TypeOf p.Key IsNot Label Then Continue For
                        lists(p.Key.Text) = box.Items.Cast(Of Object)().Select(Function(i) box.GetItemText(i)).ToList()
                    Next
                End Using
            End Sub)
        Assert.Contains("Cust Ridge", lists("العميل"))
        Assert.Contains("Branch Ridge", lists("الفرع"))
        Assert.Contains("Point Ridge", lists("رقم نقطة البيع"))
        Assert.Contains("user ridge", lists("المستخدم"))
        Assert.Contains("نقدي", lists("طريقة الدفع"))
        Assert.Contains("Group Ridge", lists("مجموعة العملاء"))
    End Sub

    Private Shared Sub Exec(sqlText As String)
        SqlStandIn.Scalar(_cs, sqlText)
    End Sub
End Class
