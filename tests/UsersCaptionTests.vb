Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' The users screen's group box for a user of a deleted group, and the
' captions of the persons menu and of the stores screen's main-store box.
<Collection("Database")>
Public Class UsersCaptionTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("UsersCaption", _cs)
        GeneralApp.LookupCache.Clear()
    End Sub

    ' Picked after a user of another group, a user whose group was deleted shows an empty
    ' group box, and Edit asks for a group instead of saving the first group (Administrators).
    <Fact>
    Public Sub UserOfADeletedGroupShowsNoGroupAndEditAsksForOne()
        Dim group = New DA_UserGroups().Insert(New BR_UserGroup With {.TypeGroupID = 3, .ArName = "Gone Group", .EnName = "Gone Group"})
        Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, UserGroup, PhoneNo, IsActive) VALUES (N'ghada', N'', N'ghada', @p0, N'079', 1)", group)
        Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, UserGroup, PhoneNo, IsActive) VALUES (N'carim', N'', N'carim', 2, N'079', 1)")
        Dim index = 0
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_UserGroup()
                    frm.GetType().GetField("_ID", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, group)
                    Invoke(frm, "Btn_Delete_Click", Nothing, EventArgs.Empty)
                End Using
                Using frm As New Frm_Users()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim tree = DirectCast(DialogRunner.Ctl(frm, "TV_Users"), TreeView)
                    Dim users = tree.Nodes(0).Nodes.Cast(Of TreeNode)().SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)())
                    tree.SelectedNode = users.First(Function(n) n.Text = "carim")
                    tree.SelectedNode = users.First(Function(n) n.Text = "ghada")
                    index = DirectCast(DialogRunner.Ctl(frm, "Cmb_UserGroup"), ComboBox).SelectedIndex
                    DialogRunner.Ctl(frm, "Txt_UserPass").Text = "Pass1234"
                    Invoke(frm, "Btn_Edit_Click", Nothing, EventArgs.Empty)
                End Using
            End Sub)
        Assert.Equal(-1, index)
        Assert.Equal(group, CInt(Scalar("SELECT UserGroup FROM dbo.Tbl_Gen_Users WHERE UserName = N'ghada'")))
    End Sub

    ' Each persons-menu item reads the title of the screen its click opens (the user groups
    ' as a dialog, the users screen hosted in the main window), and the stores screen's main-store
    ' box and its grid column read "main store", not "store manager".
    <Fact>
    Public Sub CaptionsSayWhatTheirItemOpensOrTheirBoxSets()
        Dim captions As New List(Of String), hosted As New List(Of String), store As New List(Of String)
        Frm_Main.dtMainCompanyInfo = New DA_CompanyInformations().SelectFirstCompany()
        Dim dialogs = DialogRunner.Run(
            Sub()
                Using frm As New Frm_Main()
                    frm.Show()
                    DialogRunner.Pump()
                    For Each item In {"Sub_Users", "Sub_CustAndSupp"}
                        Dim menu = DirectCast(GetType(Frm_Main).GetProperty(item, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), ToolStripItem)
                        menu.PerformClick()
                        DialogRunner.Pump()
                        captions.Add(menu.Text)
                    Next
                    hosted.AddRange(Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot frm AndAlso f.Visible).Select(Function(f) f.Text))
                End Using
                Using frm As New Frm_Store()
                    frm.Show()
                    DialogRunner.Pump()
                    store.Add(DialogRunner.Ctl(frm, "Cb_IsMasterStore").Text)
                    store.Add(DirectCast(DialogRunner.Ctl(frm, "gv_data"), DataGridView).Columns("Col_IsMasterStore").HeaderText)
                End Using
            End Sub)
        Assert.StartsWith(captions(0) & " |", dialogs(0))
        Assert.Contains(captions(1), hosted)
        Assert.Equal({"المستودع الرئيسي", "المستودع الرئيسي"}, store)
    End Sub

    Private Shared Function Scalar(sqlText As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sqlText, args)
    End Function
End Class
