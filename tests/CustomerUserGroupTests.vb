Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' The customer card's price level and the users of a deleted user group,
' through the program's own screens against the SQL Server stand-in.
<Collection("Database")>
Public Class CustomerUserGroupTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("CustomerUserGroup", _cs)
        GeneralApp.LookupCache.Clear()
    End Sub

    ' A customer saved on the card with the POS's level 3 keeps it, and the card shows it again.
    <Fact>
    Public Sub CustomerCardSavesAndShowsThePriceLevelChosen()
        Dim shown As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Customers()
                    frm.Show()
                    DialogRunner.Pump()
                    Ctl(frm, "Txt_CustName").Text = "Level Three"
                    Ctl(frm, "Txt_Phone1").Text = "0790000031"
                    DirectCast(Ctl(frm, "Cmb_PriceType"), ComboBox).SelectedIndex = 2
                    Invoke(frm, "Btn_Add_Click", Nothing, EventArgs.Empty)
                    Invoke(frm, "LoadCustomerById", CInt(Scalar("SELECT ID FROM dbo.Tbl_Customers WHERE CustName = N'Level Three'")))
                    shown = Ctl(frm, "Cmb_PriceType").Text
                End Using
            End Sub)
        Assert.Equal(3, CInt(Scalar("SELECT PriceType FROM dbo.Tbl_Customers WHERE CustName = N'Level Three'")))
        Assert.Equal("سعر 3", shown)
    End Sub

    ' Picking a customer for a sale: with one customer loaded, a double-click on the group's "load
    ' more" line (251 customers, 250 a batch), or on the customer that then stands in its place,
    ' loads the rest and leaves the window open instead of closing it with the earlier customer.
    <Fact>
    Public Sub DoubleClickOnLoadMoreDoesNotPickTheEarlierCustomer()
        Dim group = New DA_CustomersGroups().Insert(New BR_CustomersGroups With {.ArName = "Many", .EnName = "Many", .IsActive = True})
        Scalar("INSERT INTO dbo.Tbl_Customers (CustName, GroupID, PayType, IsActive) VALUES " &
               String.Join(", ", Enumerable.Range(1, 251).Select(Function(i) $"(N'Many {i:000}', @p0, 1, 1)")), group)
        Dim result As DialogResult
        Dim loaded As Integer
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Customers() With {.IsSales = True}
                    frm.Show()
                    DialogRunner.Pump()
                    Dim tree = DirectCast(Ctl(frm, "TV_Data"), TreeView)
                    Dim groupNode = tree.Nodes.Cast(Of TreeNode)().Single(Function(n) CStr(n.Tag) = "G:" & group)
                    groupNode.Expand()
                    tree.SelectedNode = groupNode.Nodes(0)
                    Dim loadMore = groupNode.Nodes(250)
                    tree.SelectedNode = loadMore
                    For Each node In {loadMore, groupNode.Nodes(250)}
                        Invoke(frm, "TV_Data_NodeMouseDoubleClick", tree, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 2, 0, 0))
                    Next
                    loaded = groupNode.Nodes.Count
                    result = frm.DialogResult
                End Using
            End Sub)
        Assert.Equal(251, loaded)
        Assert.Equal(DialogResult.None, result)
    End Sub

    ' The two users of a deleted group stay on the users screen; one is given the cashiers' group.
    <Fact>
    Public Sub UsersOfADeletedGroupStayListedAndCanBeGivenAnotherGroup()
        Dim group = New DA_UserGroups().Insert(New BR_UserGroup With {.TypeGroupID = 3, .ArName = "Gone Group", .EnName = "Gone Group"})
        For Each name In {"amal", "basil"}
            Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, UserGroup, PhoneNo, IsActive) VALUES (@p0, N'', @p0, @p1, N'079', 1)", name, group)
        Next
        Dim listed As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_UserGroup()
                    frm.GetType().GetField("_ID", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, group)
                    Invoke(frm, "Btn_Delete_Click", Nothing, EventArgs.Empty)
                End Using
                Using frm As New Frm_Users()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim tree = DirectCast(Ctl(frm, "TV_Users"), TreeView)
                    Dim users = tree.Nodes(0).Nodes.Cast(Of TreeNode)().SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)())
                    listed.AddRange(users.Select(Function(n) n.Text))
                    tree.SelectedNode = users.First(Function(n) n.Text = "amal")
                    Ctl(frm, "Txt_UserPass").Text = "Pass1234"
                    DirectCast(Ctl(frm, "Cmb_UserGroup"), ComboBox).SelectedValue = 2
                    Invoke(frm, "Btn_Edit_Click", Nothing, EventArgs.Empty)
                End Using
            End Sub)
        Assert.Contains("amal", listed)
        Assert.Contains("basil", listed)
        Assert.Equal(2, CInt(Scalar("SELECT UserGroup FROM dbo.Tbl_Gen_Users WHERE UserName = N'amal'")))
    End Sub

    Private Shared Function Ctl(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True).Single()
    End Function

    Private Shared Function Scalar(sqlText As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sqlText, args)
    End Function
End Class
