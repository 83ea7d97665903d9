Imports System.Data.SqlClient
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' Part 2 of the schema: items, groups, units, taxes, currencies, customers and suppliers, through
' the DA_* classes their screens call, on one migrated database for the class.
<Collection("Database")>
Public Class Part12_MasterDataTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        If _cs Is Nothing Then
            _cs = sql.UseNewDatabase("Part12Master")
            Dim r = DatabaseUpgrader.Run(_cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
            Assert.True(r.Success, r.Message)
        Else
            GeneralApp.Connection.UseManualConnection = False
            GeneralApp.Connection.AddToMySettings(_cs)
        End If
        GeneralApp.LookupCache.Clear()
    End Sub

    Private Shared Function Scalar(sql As String, ParamArray args() As Object) As Object
        Using con As New SqlConnection(_cs), cmd As New SqlCommand(sql, con)
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, args(i))
            Next
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub MigrationsMakeTheMasterTablesWithTheirStartingRows()
        For Each t In {"Tbl_GroupItems", "Tbl_Units", "Tbl_Tax", "Tbl_Coins", "Tbl_PaymentType", "Tbl_Customers", "Tbl_CustomersGroups", "Tbl_Suppliers", "Tbl_SuppliersGroup"}
            Assert.Equal(1, CInt(Scalar("SELECT CASE WHEN COUNT(*) > 0 THEN 1 ELSE 0 END FROM dbo." & t)))
        Next
        For Each t In {"Tbl_RelatedUnits", "Tbl_ProductFlavor", "Tbl_ProductAlternatives", "Tbl_MultiStore", "Tbl_OptionsGroup", "Tbl_OptionsGroupDetail", "Tbl_ScaleSettings"}
            Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM dbo." & t)))
        Next
    End Sub

    <Fact>
    Public Sub BranchScopeFollowsTheUsersHomeAndExtraBranches()
        ' As DocScope.LoadAccessible reads them: the owner sees all; a cashier with home branch 1
        ' and an extra branch sees several; without the extra, one.
        Scalar("IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Branches WHERE ArName = N'North') INSERT INTO dbo.Tbl_Branches (CompanyID, ArName) VALUES (1, N'North')")
        Dim north = CInt(Scalar("SELECT ID FROM dbo.Tbl_Branches WHERE ArName = N'North'"))
        Dim cashier = CInt(Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserGroup, BranchID) VALUES (N'scope' + CAST(NEWID() AS nvarchar(40)), 2, 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim mode As DA_POS.DocScope.ScopeMode
        Dim installed As Boolean
        Assert.Null(DA_POS.DocScope.LoadAccessible(DA_Users.OwnerUserId(), mode, installed))
        Assert.True(installed)
        Assert.Equal(DA_POS.DocScope.ScopeMode.All, mode)
        Assert.Equal({1}, DA_POS.DocScope.LoadAccessible(cashier, mode).ToArray())
        Assert.Equal(DA_POS.DocScope.ScopeMode.One, mode)
        Scalar("INSERT INTO dbo.Tbl_UserBranches (UserID, BranchID) VALUES (@p0, @p1)", cashier, north)
        Assert.Equal({1, north}, DA_POS.DocScope.LoadAccessible(cashier, mode).OrderBy(Function(x) x).ToArray())
        Assert.Equal(DA_POS.DocScope.ScopeMode.Several, mode)
        ' Visible: all for -1, one branch for a branch viewer (NULL rows count as the default
        ' branch), the user's branches for a user token.
        Dim vis = Function(viewer As Integer, row As Object) CInt(Scalar("SELECT dbo.FN_Branch_Visible(@p0, @p1)", viewer, row))
        Assert.Equal(1, vis(-1, north))
        Assert.Equal(0, vis(1, north))
        Assert.Equal(1, vis(1, DBNull.Value))
        Assert.Equal(1, vis(-(1000 + cashier), north))
        Scalar("DELETE FROM dbo.Tbl_UserBranches WHERE UserID = @p0", cashier)
        Assert.Equal(0, vis(-(1000 + cashier), north))
    End Sub
End Class
