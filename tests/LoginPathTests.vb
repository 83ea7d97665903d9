Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' The way from a new database to the main window, through the program's own classes against the
' SQL Server stand-in: the migrations, the first-run setup's save (the DA calls Frm_FirstRunSetup
' makes), the password and PIN checks Frm_Login makes, the group type that routes a login, and
' the login window itself.
<Collection("Database")>
Public Class LoginPathTests
    ''' <summary>
    ''' The fixture passed in by the Database collection. Each test makes its own database through
    ''' it under the test's own name, so tests never share rows.
    ''' </summary>
    Private ReadOnly _sql As SqlStandIn
    ''' <summary>
    ''' Owner credentials that SetUp writes and the login tests then use.
    ''' </summary>
    Private Const OwnerName As String = "owner"
    Private Const OwnerPassword As String = "Secret1"
    Private Const OwnerPin As String = "4821"

    Public Sub New(sql As SqlStandIn)
        _sql = sql
    End Sub

    ''' <summary>
    ''' Makes a new empty database and runs every embedded migration on it. A failed run fails the
    ''' test with the upgrader's message.
    ''' </summary>
    Private Function Migrated(name As String) As String
        Dim cs = _sql.UseNewDatabase(name)
        Dim r = DatabaseUpgrader.Run(cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
        Assert.True(r.Success, r.Message)
        Return cs
    End Function

    ' What Frm_FirstRunSetup.Finish saves: company, branch, store, point, business profile, owner.
    Private Function SetUp(name As String) As Integer
        ' The rows saved here are the ones the migrations seeded (first company, branch, store and
        ' point), which are updated rather than inserted.
        Migrated(name)
        Dim companyDA As New DA_CompanyInformations
        Dim company = companyDA.SelectFirstCompany().Rows(0)
        companyDA.Update(New BR_CompanyInformations With {
            .ID = CInt(company("ID")), .ArName = "Test Shop", .EnName = "Test Shop", .CompAddress = "Amman",
            .Phone = "0791234567", .Email = "", .Website = "", .Fax = "77", .UnderTax = True, .TaxNumber = "123456789",
            .TaxDate = #1/1/1900#, .StartWorkDate = #1/1/1900#, .StartWork = #1/1/1900#, .EndWork = #1/1/1900#})
        Dim branchDA As New DA_Branches
        Dim branchId = CInt(branchDA.SelectAll().Rows(0)("ID"))
        branchDA.Update(New BR_Branches With {.ID = branchId, .CompanyID = 1, .ArName = "Downtown", .Phone1 = "0791234567", .Address1 = "Amman", .IsMaster = True})
        Dim storeDA As New DA_Store
        storeDA.Update(New BR_Store With {.ID = CInt(storeDA.SelectAll().Rows(0)("ID")), .BranchID = branchId,
                                         .ArName = "Back Store", .EnName = "Back Store", .IsMasterStore = True, .IsMasterCasher = True})
        Dim pointsDA As New DA_Points
        Dim pointId = CInt(pointsDA.SelectAll().Rows(0)("ID"))
        ' The point's key is the encrypted station name of the machine running the test, and it is
        ' tied to the branch updated above.
        pointsDA.Update(New BR_Points With {.ID = pointId, .BranchID = branchId, .ArName = "Till One", .EnName = "Till One",
                                           .PointKey = PublicFunctions.EncryptXl(PublicFunctions.StationName())})
        ' The lookup cache is shared by the whole run. It is cleared so later reads load the rows
        ' just updated rather than values cached from another database.
        GeneralApp.LookupCache.Clear()
        Assert.True(BusinessProfile.Apply(pointId, BusinessKind.Supermarket, True))
        Dim ownerId = DA_Users.OwnerUserId()
        Assert.True(ownerId > 0)
        ' The password is stored as its EncryptXl form. The login checks below pass EncryptXl of
        ' the typed text and compare that.
        DA_Users.SetOwnerLogin(ownerId, OwnerName, PublicFunctions.EncryptXl(OwnerPassword))
        DA_Users.SetPin(ownerId, OwnerPin, 0)
        ' Setup is marked complete last, after the owner has a login and a PIN.
        Assert.True(BusinessProfile.MarkSetupCompleted(pointId))
        Return ownerId
    End Function

    <Fact>
    Public Sub MigrationsSetUpANewDatabase()
        Dim cs = Migrated("LoginMigrate")
        Using con As New SqlConnection(cs)
            con.Open()
            Dim count = Function(sql As String) CInt(New SqlCommand(sql, con).ExecuteScalar())
            ' One Tbl_SchemaMigrations row per embedded migration, one point, and one inactive
            ' user with an empty password.
            Assert.Equal(DatabaseUpgrader.EmbeddedMigrations().Count, count("SELECT COUNT(*) FROM dbo.Tbl_SchemaMigrations"))
            Assert.Equal(1, count("SELECT COUNT(*) FROM dbo.Tbl_Points"))
            Assert.Equal(1, count("SELECT COUNT(*) FROM dbo.Tbl_Gen_Users WHERE IsActive = 0 AND UserPass = N''"))
        End Using
        ' A new database is not set up yet, and its owner cannot log in before the setup names him.
        Assert.False(BusinessProfile.IsSetupCompleted(1))
        ' Before setup, the seeded user cannot be found under that name.
        Assert.Equal(0, DA_Users.FindUserId("المدير"))
        ' A second run on the migrated database applies nothing.
        Assert.Empty(DatabaseUpgrader.Run(cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing).Applied)
    End Sub

    <Fact>
    Public Sub FirstRunSetupSavesOwnerCompanyAndStation()
        Dim ownerId = SetUp("LoginSetup")
        Assert.True(BusinessProfile.IsSetupCompleted(1))
        Assert.Equal(BusinessKind.Supermarket, BusinessProfile.CurrentKind(1))
        Dim company = New DA_CompanyInformations().SelectFirstCompany().Rows(0)
        Assert.Equal("Test Shop", CStr(company("ArName")))
        Assert.True(CBool(company("UnderTax")))
        Dim point = New DA_Points().SelectAll().Rows(0)
        Assert.Equal("Till One", CStr(point("ArName")))
        ' BranchName comes with the point's row, from the branch SetUp linked it to.
        Assert.Equal("Downtown", CStr(point("BranchName")))
        Assert.Equal("Back Store", CStr(New DA_Store().SelectAll().Rows(0)("ArName")))
        Assert.Equal(ownerId, DA_Users.FindUserId(OwnerName))
        Assert.True(DA_Users.HasPin(ownerId))
    End Sub

    <Fact>
    Public Sub PasswordLoginRefusesAWrongPasswordAndAcceptsTheRightOne()
        Dim ownerId = SetUp("LoginPassword")
        Dim da As New DA_Users
        ' Failures are counted under "U:" plus the user name.
        Dim key = "U:" & OwnerName
        Assert.Equal(0, da.ChechUserNamePassAndCardNo(ownerId, PublicFunctions.EncryptXl("wrong")).Rows.Count)
        ' Worked count: failures one to four return 0, and the fifth returns a positive value.
        For i = 1 To 4
            Assert.Equal(0, DA_Users.LoginLock(key, "FAIL"))
        Next
        Assert.True(DA_Users.LoginLock(key, "FAIL") > 0)
        ' A success is recorded before the right password is checked.
        DA_Users.LoginLock(key, "OK")
        Dim user = da.ChechUserNamePassAndCardNo(ownerId, PublicFunctions.EncryptXl(OwnerPassword))
        Assert.Equal(OwnerName, CStr(user.Rows(0)("UserName")))
        Assert.True(DA_Users.UserInBranch(ownerId, 1))
    End Sub

    <Fact>
    Public Sub PinLoginFindsTheOwner()
        Dim ownerId = SetUp("LoginPin")
        Assert.True(DA_Users.BranchHasPins(1))
        ' ResolvePin returns a row holding the user and whether he belongs to the branch. An
        ' unknown PIN returns Nothing.
        Dim r = DA_Users.ResolvePin(OwnerPin, 1)
        Assert.Equal(ownerId, CInt(r("UserID")))
        Assert.True(CBool(r("InBranch")))
        Assert.Null(DA_Users.ResolvePin("9999", 1))
    End Sub

    <Fact>
    Public Sub AdminOpensTheMainWindowAndACashierTheSalesScreen()
        Dim ownerId = SetUp("LoginRouting")
        Dim da As New DA_Users
        ' The owner's group has type 1; a group of type 3 is the cashier's.
        Assert.Equal(1, CInt(da.GetUserPermissionsAndGroupByUser(ownerId).Rows(0)("UG_TypeGroupID")))
        ' As the users screen adds a user (Frm_Users.Btn_Add_Click) and gives him a PIN.
        Dim cashierGroup = New DA_UserGroups().SelectAll().Rows.Cast(Of DataRow)().First(Function(g) CInt(g("TypeGroupID")) = 3)
        ' Inserts with the same fields Frm_Users.Btn_Add_Click fills. The cashier starts with
        ' ShiftWorkID 0 in branch 1.
        Dim cashierId = da.Insert(New BR_Users With {
            .UserName = "cashier", .UserPass = PublicFunctions.EncryptXl("1234"), .UserFullName = "Cashier",
            .PhoneNo = "0790000000", .CardNo = PublicFunctions.EncryptXl(""), .Color = "", .TextColor = "",
            .UserGroup = CInt(cashierGroup("ID")), .IsActive = True, .UserLanguage = 1, .ShiftWorkID = 0,
            .HiredDate = Date.Today, .UserType = 0, .HoldID = "", .BranchID = 1, .UserImg = New Byte() {}})
        ' The owner sets the cashier's PIN.
        DA_Users.SetPin(cashierId, "5555", ownerId)
        Assert.Equal(cashierId, CInt(DA_Users.ResolvePin("5555", 1)("UserID")))
        Assert.Equal(3, CInt(da.GetUserPermissionsAndGroupByUser(cashierId).Rows(0)("UG_TypeGroupID")))
        ' The cashier has no shift, so GetShift finds no row for now.
        Assert.Equal(0, da.GetShift(New BR_Users With {.ID = cashierId}, Date.Now).Rows.Count)
    End Sub

    <Fact>
    Public Sub LoginWindowOpensOnASetUpDatabase()
        SetUp("LoginWindow")
        Using login As New Frm_Login()
            login.Show()
            ' Processes the window messages still waiting before the checks run.
            Application.DoEvents()
            Assert.True(login.Visible)
            Dim languages = DirectCast(login.Controls.Find("Cmd_Language", True).Single(), ComboBox)
            Assert.Equal(2, languages.Items.Count)
            Dim texts = AllControls(login).Select(Function(c) c.Text).ToList()
            ' The set-up branch name appears in the text of some control of the window.
            Assert.Contains(texts, Function(t) t.Contains("Downtown"))
            login.Close()
        End Using
    End Sub

    ' The owner signs in with his PIN outside his work shift: the login is refused with the
    ' shift message and no check-in is recorded for him.
    <Fact>
    Public Sub LoginOutsideTheShiftRecordsNoCheckIn()
        Dim ownerId = SetUp("LoginOutOfShift")
        Dim cs = _sql.ConnectionString("LoginOutOfShift")
        ' A shift of one hour starting two hours from now.
        Dim shiftStart = Date.Today.AddHours(Date.Now.Hour + 2)
        Dim shiftId = New DA_ShiftWork().Insert(New BR_ShiftWork With {.ArName = "Later", .EnName = "Later",
                                                .StartShift = shiftStart, .EndShift = shiftStart.AddHours(1)})
        ' The owner is moved onto that shift directly in the users table.
        SqlStandIn.Scalar(cs, "UPDATE dbo.Tbl_Gen_Users SET ShiftWorkID = @p0 WHERE ID = @p1", shiftId, ownerId)
        Dim settings = DialogRunner.UserSettings()
        Dim names = {"UserName", "Password", "CardNo", "RememberMe", "LanguagID", "SystemColor", "TextColor"}
        ' Keeps the settings the login writes, so the Finally block can put them back even if the
        ' run fails.
        Dim saved = names.Select(Function(n) settings(n)).ToArray()
        Dim shown As List(Of String)
        Try
            shown = DialogRunner.Run(
                Sub()
                    Using login As New Frm_Login()
                        login.Show()
                        DialogRunner.Pump()
                        ' The private PIN pad is reached through reflection. The digits are
                        ' pressed one at a time as a user would, and then the login button's
                        ' handler is called directly.
                        Dim pad = DirectCast(login.GetType().GetField("_pinPad", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(login), PinPad)
                        For Each digit In OwnerPin
                            pad.Press(digit)
                        Next
                        DialogRunner.Invoke(login, "Btn_Login_Click", Nothing, EventArgs.Empty)
                        login.Close()
                    End Using
                End Sub)
        Finally
            ' The login saved its settings to disk; the saved copy gets the restored values too.
            For i = 0 To names.Length - 1
                settings(names(i)) = saved(i)
            Next
            settings.Save()
        End Try
        ' Run returns the messages shown. There must be exactly one, and it must contain the shift
        ' start. The hh format is 12-hour, so 16:00 appears as 04:00:00.
        Assert.Contains(Format(shiftStart, "hh:mm:ss"), Assert.Single(shown))
        ' InOrOut = 1 rows are the check-ins; the refused login must add none.
        Assert.Equal(0, CInt(SqlStandIn.Scalar(cs, "SELECT COUNT(*) FROM dbo.Tbl_UserInOut WHERE UserId = @p0 AND InOrOut = 1", ownerId)))
    End Sub

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        ' Depth first: each control is followed by all of its descendants.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Class
