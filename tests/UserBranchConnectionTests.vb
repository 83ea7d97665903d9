Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' Extra branches of a user, deleting a user group, numbering in a branch made
' after per-branch numbering, employees from users for "all branches" and the connection
' saved from the connection screen, through the program's own classes against the SQL stand-in.
<Collection("Database")>
Public Class UserBranchConnectionTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("UserBranchConnection", _cs)
        GeneralApp.LookupCache.Clear()
    End Sub

    ' Frm_Users.EditUserBranches opens its dialog for a user with a home branch and two extra ones.
    <Fact>
    Public Sub ExtraBranchesDialogOpensForAUserWithAHomeAndTwoExtraBranches()
        Dim north = NewBranch("North Side")
        Dim south = NewBranch("South Side")
        Dim userId = CInt(Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, BranchID) VALUES (N'rami', N'x', N'rami', @p0); SELECT CAST(SCOPE_IDENTITY() AS int);", south))
        DA_Users.SetUserBranches(userId, {1, north})
        Dim shown = DialogRunner.Run(
            Sub()
                Using frm As New Frm_Users()
                    frm.GetType().GetField("_ID", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, userId)
                    frm.Controls.Find("Txt_UserName", True).Single().Text = "rami"
                    frm.GetType().GetMethod("EditUserBranches", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing)
                End Using
            End Sub)
        Assert.Contains(shown, Function(s) s.Contains("rami"))
        Assert.Equal(south, CInt(DA_Users.UserBranches(userId).Select("IsPrimary = 1").Single()("ID")))
    End Sub

    ' Frm_UserGroup reports "deleted" whatever Delete returns; the group with a user is gone as reported.
    <Fact>
    Public Sub DeletedGroupWithOrWithoutUsersLeavesTheTableAsTheScreenReports()
        Dim da As New DA_UserGroups
        Dim empty = da.Insert(New BR_UserGroup With {.TypeGroupID = 3, .ArName = "Empty Group", .EnName = "Empty Group"})
        Dim used = da.Insert(New BR_UserGroup With {.TypeGroupID = 3, .ArName = "Used Group", .EnName = "Used Group"})
        Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, UserGroup) VALUES (N'ghada', N'x', N'ghada', @p0)", used)
        For Each id In {empty, used}
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_UserGroup()
                        frm.GetType().GetField("_ID", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, id)
                        frm.GetType().GetMethod("Btn_Delete_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, EventArgs.Empty})
                    End Using
                End Sub)
        Next
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM dbo.UserGroups WHERE ID IN (@p0, @p1)", empty, used)))
    End Sub

    ' As Frm_DocNumbering saves per-branch numbering, then a branch is added and sells: INV-BR<n>-100.
    <Fact>
    Public Sub SaleInABranchAddedAfterPerBranchNumberingCarriesTheBranchPrefix()
        DA_MasterInvoice.SaveNumbering("Sale", True, 100, 1)
        DA_MasterInvoice.SaveDefaultPrefix("Sale", "INV-")
        DA_MasterInvoice.SavePrefix("Sale", 1, "INV-BR1-")
        Dim branch = NewBranch("Late Branch")
        Dim master As New BR_MasterInvoice With {.InvoiceDate = Date.Today, .InvoiceTime = Date.Now, .UserID = 1, .PointNo = 1, .CompanyID = 1,
            .BranchID = branch, .StoreID = 1, .CustomerID = 1, .Year = Date.Today.Year, .PayTypeID = 1, .TotalValue = 2,
            .PayValue = 2, .InvoiceType = 1, .Cash = 2, .CurrancyID = 1, .OrderNo = New DA_MasterInvoice().GetOrderNo(), .VisaRefNo = "", .VisaStatus = ""}
        Dim da As New DA_MasterInvoice
        master.InvoiceID = da.GetMaxID()
        Assert.Equal(1, da.Insert(master))
        DA_MasterInvoice.tra.Commit()
        DA_MasterInvoice.Con.Close()
        DA_MasterInvoice.SaveNumbering("Sale", False, 1, 1)
        Assert.Equal("INV-BR" & branch & "-100", DA_MasterInvoice.DocDisplay("Sale", master.InvoiceID))
    End Sub

    ' Frm_HR_Advances passes AppSession.BranchFilter (-1 = all branches); the owner (no home branch) gets a real one.
    <Fact>
    Public Sub EmployeesFromUsersForAllBranchesGiveAnUnboundUserARealBranch()
        Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, IsActive) VALUES (N'hadi', N'x', N'Hadi Owner', 1)")
        Assert.True(DA_HR.EmployeesFromUsers(-1, 1) >= 1)
        Assert.Equal(CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Branches")),
                     CInt(Scalar("SELECT e.BranchID FROM dbo.HR_Employees e JOIN dbo.Tbl_Gen_Users u ON u.ID = e.UserID WHERE u.UserName = N'hadi'")))
    End Sub

    ' Frm_DatabaseConnection (F12 on the login) saves a connection that, under Mono, does not enlist in the
    ' item card's TransactionScope, as the App.config connection. Run in a second AppDomain, which has no
    ' entry assembly, so the Application.Restart after the save throws (and is reported) instead of
    ' restarting the test runner; the End after it is then not reached.
    <Fact>
    Public Sub ConnectionSavedFromTheConnectionScreenDoesNotEnlistUnderMono()
        Dim setup = AppDomain.CurrentDomain.SetupInformation
        Dim child = AppDomain.CreateDomain("ConnectionScreen", Nothing, New AppDomainSetup With {
            .ApplicationBase = setup.ApplicationBase, .ConfigurationFile = setup.ConfigurationFile})
        Try
            child.SetData("cs", _cs)
            child.DoCallBack(AddressOf SaveFromConnectionScreen)
            Dim saved = CStr(child.GetData("saved"))
            Assert.Contains("Initial Catalog=" & New SqlConnectionStringBuilder(_cs).InitialCatalog, saved)
            Assert.Equal(Type.GetType("Mono.Runtime") Is Nothing, New SqlConnectionStringBuilder(saved).Enlist)
        Finally
            AppDomain.Unload(child)
        End Try
    End Sub

    Private Shared Sub SaveFromConnectionScreen()
        Dim d = AppDomain.CurrentDomain
        If Assembly.GetEntryAssembly() IsNot Nothing Then d.SetData("saved", "") : Return
        Dim b As New SqlConnectionStringBuilder(CStr(d.GetData("cs")))
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_DatabaseConnection()
                    frm.Controls.Find("Cmb_GetServer", True).Single().Text = b.DataSource
                    frm.Controls.Find("CmbDatabaes", True).Single().Text = b.InitialCatalog
                    DirectCast(frm.Controls.Find("rdoSSA", True).Single(), RadioButton).Checked = True
                    frm.Controls.Find("Cmb_Login", True).Single().Text = b.UserID
                    frm.Controls.Find("txtLoginPassword", True).Single().Text = b.Password
                    frm.GetType().GetMethod("Btn_Save_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, EventArgs.Empty})
                End Using
            End Sub)
        d.SetData("saved", GeneralApp.Connection.ConnectionString)
        GeneralApp.Connection.UseManualConnection = False
        GeneralApp.Connection.AddToMySettings(CStr(d.GetData("cs")))
    End Sub

    ' As Frm_Branches saves a new branch.
    Private Shared Function NewBranch(name As String) As Integer
        Return New DA_Branches().Insert(New BR_Branches With {.ArName = name, .CompanyID = 1, .Phone1 = "0790000028", .Phone2 = "",
            .Fax = "", .Address1 = "Zarqa", .Notes = "", .IsMaster = False, .ServerName = "", .DBName = "", .DBPassword = ""})
    End Function

    Private Shared Function Scalar(sqlText As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sqlText, args)
    End Function
End Class
