Imports System.Windows.Forms
Imports PointOfSale_System

' The users screen after a save on the permissions tab, through the program's own screen
' against the SQL Server stand-in.
<Collection("Database")>
Public Class UsersPermissionSaveTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("UsersPermissionSave", _cs)
        GeneralApp.LookupCache.Clear()
    End Sub

    ' A group's permissions saved while user basil is on the screen, then Edit: basil takes the new name (before: the
    ' save put the permission row's id in _ID, and Edit wrote over another user).
    <Fact>
    Public Sub EditAfterAPermissionsSaveUpdatesTheUserOnTheScreen()
        Dim ids = {"amal", "basil"}.Select(Function(n) SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, UserGroup, PhoneNo, IsActive) " &
                                                                     "VALUES (@p0, N'', @p0, 2, N'079', 1); SELECT SCOPE_IDENTITY()", n)).ToList()
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Users()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim tree = DirectCast(DialogRunner.Ctl(frm, "TV_Users"), TreeView)
                    tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = "basil")
                    DialogRunner.Invoke(frm, "Btn_SaveUpdate_Click", Nothing, EventArgs.Empty)
                    DialogRunner.Ctl(frm, "Txt_UserFullName").Text = "basil edited"
                    DialogRunner.Ctl(frm, "Txt_UserPass").Text = "Pass1234"
                    DialogRunner.Invoke(frm, "Btn_Edit_Click", Nothing, EventArgs.Empty)
                End Using
            End Sub)
        Assert.Equal({"amal", "basil edited"}, ids.Select(Function(i) CStr(SqlStandIn.Scalar(_cs, "SELECT UserFullName FROM dbo.Tbl_Gen_Users WHERE ID = @p0", i))))
    End Sub
End Class
