Imports System.IO
Imports System.Data.SqlClient
Imports PointOfSale_System

' The program's own database code against the SQL Server stand-in: the connection test, the
' migration runner, a data-access save inside a transaction, and the daily backup.
<Collection("Database")>
Public Class DatabaseStandInTests
    Private ReadOnly _sql As SqlStandIn

    Public Sub New(sql As SqlStandIn)
        _sql = sql
    End Sub

    <Fact>
    Public Sub ConnectionTestFollowsTheServer()
        _sql.UseNewDatabase("ConnTest")
        Assert.True(TestConniction.TestSqlConn())
        ' The program's connection is pointed at a database that does not exist on the same
        ' server, so the same connection test is now expected to fail.
        GeneralApp.Connection.AddToMySettings(_sql.ConnectionString("NoSuchDatabase"))
        Assert.False(TestConniction.TestSqlConn())
    End Sub

    <Fact>
    Public Sub UpgraderAppliesBatchesOnceAndRecordsThem()
        Dim cs = _sql.UseNewDatabase("Upgrade")
        ' The text holds three batches split by GO lines: a table, a procedure that inserts a name
        ' and returns its identity, and a call that adds the row N'first'.
        Dim migration = DatabaseUpgrader.FromText("20990101_probe.sql",
            "CREATE TABLE dbo.Probe (ID int IDENTITY(1,1) PRIMARY KEY, Name nvarchar(50) NOT NULL)" & vbLf & "GO" & vbLf &
            "CREATE OR ALTER PROCEDURE dbo.SP_Probe @Name nvarchar(50) AS" & vbLf &
            "BEGIN INSERT INTO dbo.Probe (Name) VALUES (@Name); SELECT CAST(SCOPE_IDENTITY() AS int); END" & vbLf & "GO" & vbLf &
            "EXEC dbo.SP_Probe @Name = N'first'")
        Dim first = DatabaseUpgrader.Run(cs, {migration}, Nothing)
        Assert.True(first.Success, first.Message)
        Assert.Equal({"20990101_probe.sql"}, first.Applied.ToArray())
        ' A second run with the same file name applies nothing and counts it as skipped, so the
        ' row N'first' is not inserted again.
        Dim again = DatabaseUpgrader.Run(cs, {migration}, Nothing)
        Assert.Empty(again.Applied)
        Assert.Single(again.Skipped)

        ' The first batch inserts a row and the second reads a table that does not exist; the
        ' counts below expect one Probe row and one recorded migration, so neither that insert nor
        ' a record of the broken file is left.
        Dim broken = DatabaseUpgrader.FromText("20990102_broken.sql", "INSERT INTO dbo.Probe (Name) VALUES (N'kept?')" & vbLf & "GO" & vbLf & "SELECT * FROM dbo.Missing")
        Dim failed = DatabaseUpgrader.Run(cs, {migration, broken}, Nothing)
        Assert.False(failed.Success)
        Assert.Equal("20990102_broken.sql", failed.FailedMigration)
        Using con As New SqlConnection(cs)
            con.Open()
            Assert.Equal(1, CInt(New SqlCommand("SELECT COUNT(*) FROM dbo.Probe", con).ExecuteScalar()))
            Assert.Equal(1, CInt(New SqlCommand("SELECT COUNT(*) FROM dbo.Tbl_SchemaMigrations", con).ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub DetailLinesAreReplacedInsideOneTransaction()
        Dim cs = _sql.UseNewDatabase("Options")
        ' The insert procedure throws error 50001 on a negative price, which makes a later save
        ' fail after some of its lines are already written.
        Dim schema = DatabaseUpgrader.FromText("20990101_options.sql",
            "CREATE TABLE dbo.Tbl_OptionsGroupDetails (ID int IDENTITY(1,1) PRIMARY KEY, GroupID int NOT NULL, Descriptions nvarchar(200) NOT NULL, Price decimal(18,3) NOT NULL, SortOrder int NOT NULL)" & vbLf & "GO" & vbLf &
            "CREATE OR ALTER PROCEDURE dbo.SP_OptionsGroup @Type nvarchar(50), @ID int = NULL AS" & vbLf &
            "BEGIN IF @Type = 'DeleteDetails' DELETE FROM dbo.Tbl_OptionsGroupDetails WHERE GroupID = @ID;" & vbLf &
            "IF @Type = 'SelectDetails' SELECT Descriptions, Price FROM dbo.Tbl_OptionsGroupDetails WHERE GroupID = @ID ORDER BY SortOrder; END" & vbLf & "GO" & vbLf &
            "CREATE OR ALTER PROCEDURE dbo.SP_OptionsGroupDetail_Insert @GroupID int, @Descriptions nvarchar(200), @Price decimal(18,3), @SortOrder int AS" & vbLf &
            "BEGIN IF @Price < 0 THROW 50001, N'negative price', 1; INSERT INTO dbo.Tbl_OptionsGroupDetails (GroupID, Descriptions, Price, SortOrder) VALUES (@GroupID, @Descriptions, @Price, @SortOrder); END")
        Assert.True(DatabaseUpgrader.Run(cs, {schema}, Nothing).Success)
        Dim lines As New DataTable()
        lines.Columns.Add("Descriptions")
        lines.Columns.Add("Price", GetType(Double))
        lines.Rows.Add("Extra cheese", 0.5)
        lines.Rows.Add("Large", 1.25)
        Dim da As New DA_POS.DA_OptionsGroup()
        da.SaveDetails(7, lines)
        Dim saved = da.SelectDetails(7)
        Assert.Equal({"Extra cheese", "Large"}, saved.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Descriptions"))).ToArray())
        ' Price is stored as decimal(18,3), so the Double 1.25 comes back as the decimal 1.25.
        Assert.Equal(1.25D, CDec(saved.Rows(1)("Price")))

        ' A third line priced -1 makes its insert throw; the group is still expected to hold
        ' exactly the two earlier lines, so the delete and the inserts before the failure must not
        ' remain.
        lines.Rows.Add("Broken", -1)
        Dim ex = Assert.Throws(Of SqlException)(Sub() da.SaveDetails(7, lines))
        Assert.Equal(50001, ex.Number)
        Assert.Equal(2, da.SelectDetails(7).Rows.Count)
    End Sub

    <Fact>
    Public Sub DailyBackupWritesAndVerifiesABackupFile()
        _sql.UseNewDatabase("Backed")
        Dim folder = Path.Combine(_sql.DataDir, "backups")
        Directory.CreateDirectory(folder)
        DailyBackup.Folder = folder
        Dim r = DailyBackup.Run("test")
        Assert.True(r.Ok, r.Message)
        Assert.True(File.Exists(r.File))
        Assert.True(New FileInfo(r.File).Length > 0)
    End Sub
End Class
