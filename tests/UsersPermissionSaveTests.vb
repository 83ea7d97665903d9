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

    ' A group's permissions saved while user b47 is on the screen, then Edit: b47 takes the new name (before: the
    ' save put the permission row's id in _ID, and Edit wrote over another user).
    <Fact>
    Public Sub EditAfterAPermissionsSaveUpdatesTheUserOnTheScreen()
        Dim ids = {"a47", "b47"}.Select(Function(n) SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, UserGroup, PhoneNo, IsActive) " &
                                                                     "VALUES (@p0, N'', @p0, 2, N'079', 1); SELECT SCOPE_IDENTITY()", n)).ToList()
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Users()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim tree = DirectCast(DialogRunner.Ctl(frm, "TV_Users"), TreeView)
                    tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = "b47")
                    DialogRunner.Invoke(frm, "Btn_SaveUpdate_Click", Nothing, EventArgs.Empty)
                    DialogRunner.Ctl(frm, "Txt_UserFullName").Text = "b47 edited"
                    DialogRunner.Ctl(frm, "Txt_UserPass").Text = "Pass47"
                    DialogRunner.Invoke(frm, "Btn_Edit_Click", Nothing, EventArgs.Empty)
                End Using
            End Sub)
        Assert.Equal({"a47", "b47 edited"}, ids.Select(Function(i) CStr(SqlStandIn.Scalar(_cs, "SELECT UserFullName FROM dbo.Tbl_Gen_Users WHERE ID = @p0", i))))
    End Sub
End Class
