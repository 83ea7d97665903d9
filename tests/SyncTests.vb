Imports System.IO
Imports System.Net
Imports PointOfSale_System

' Branch-to-centre sync through SyncAgent (the status label's "sync now") against the sync server
' stand-in (stubs/SyncServer): a branch's sale pushed and pulled by the centre, and a push made while
' the server is down marked failed, then sent on the next cycle.
<Collection("Database")>
Public Class SyncTests
    Implements IDisposable

    Private ReadOnly _sql As SqlStandIn
    ''' <summary>
    ''' Because the server runs as a separate dotnet process, the test can stop and restart it
    ''' partway through.
    ''' </summary>
    Private _server As Process
    ''' <summary>
    ''' The port the server reported at start; it is reused on restart so the saved ServerUrl still
    ''' reaches it.
    ''' </summary>
    Private _port As Integer
    ''' <summary>
    ''' The certificate hash the server printed, which the validation callback compares against.
    ''' </summary>
    Private _thumb As String
    Private ReadOnly _data As String = Path.Combine(Path.GetTempPath(), "syncserver-" & Guid.NewGuid().ToString("N"))

    Public Sub New(sql As SqlStandIn)
        _sql = sql
        ' Port 0 lets the server take any free port, and the actual port is then read from its
        ' output.
        StartServer(0)
        ' The stand-in's own certificate is trusted by this test (the program leaves validation to the machine's store).
        ServicePointManager.ServerCertificateValidationCallback = Function(s, cert, chain, errors) cert.GetCertHashString() = _thumb
    End Sub

    Private Sub StartServer(port As Integer)
        ' Takes the newest SyncServer.dll built as Release or Debug; First throws when neither
        ' exists, so the server must be built first.
        Dim dll = {"Release", "Debug"}.Select(Function(c) Path.Combine(SqlStandIn.RepoRoot, "stubs", "SyncServer", "bin", c, "net10.0", "SyncServer.dll")).
                  Where(AddressOf File.Exists).OrderByDescending(Function(f) File.GetLastWriteTimeUtc(f)).First()
        _server = Process.Start(New ProcessStartInfo("dotnet", """" & dll & """ --port " & port & " --data """ & _data & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim words = _server.StandardOutput.ReadLine().Split(" "c)
        _port = CInt(words(2).Substring(words(2).LastIndexOf(":"c) + 1))
        _thumb = words(4)
    End Sub

    Private Sub StopServer()
        ' The process is killed only if it is still running, and the wait is capped at five
        ' seconds.
        If Not _server.HasExited Then _server.Kill()
        _server.WaitForExit(5000)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopServer()
        ' The callback is process-wide, so it is reset once the server is gone.
        ServicePointManager.ServerCertificateValidationCallback = Nothing
    End Sub

    ' A program database set up for sync as the settings dialog saves it.
    Private Function Database(name As String, role As String, key As String) As String
        Dim cs = _sql.UseNewDatabase(name)
        ' The migrations must succeed before the sync settings are written, and r.Message explains
        ' any failure.
        Dim r = DatabaseUpgrader.Run(cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
        Assert.True(r.Success, r.Message)
        SyncAgent.SetSetting("Enabled", "1")
        SyncAgent.SetSetting("Role", role)
        ' The URL uses the port the server reported, so StartServer has to run first.
        SyncAgent.SetSetting("ServerUrl", "https://127.0.0.1:" & _port)
        SyncAgent.SetSetting("BranchKey", key)
        Return cs
    End Function

    Private Shared Sub Use(cs As String)
        ' Points the program's connection at the given database, which is the one SyncAgent's next
        ' cycle works on.
        GeneralApp.Connection.UseManualConnection = False
        GeneralApp.Connection.AddToMySettings(cs)
    End Sub

    Private Shared Function Scalar(cs As String, sql As String) As Object
        Return SqlStandIn.Scalar(cs, sql)
    End Function

    Private Shared Sub Sale(cs As String, total As Double)
        ' The invoice number is the current maximum plus 1, and the detail row joins it through
        ' MAX(InvoiceID); two units at total / 2 make the total, so 9 gives 4.5 each.
        Scalar(cs, "INSERT INTO dbo.Tbl_MasterInvoice (InvoiceID, InvoiceDate, InvoiceTime, UserID, PointNo, BranchID, StoreID, CustomerID, PayTypeID, InvoiceType, TotalValue, Recycle) " &
               "VALUES ((SELECT ISNULL(MAX(InvoiceID), 0) + 1 FROM dbo.Tbl_MasterInvoice), GETDATE(), GETDATE(), 1, 1, 1, 1, 1, 1, 1, " & total & ", 0); " &
               "INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SBranchID, IndexRow, ProductBarcode, PtoductsDesc, Qty, Price, SellPrice, Total) " &
               "VALUES ((SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterInvoice), 1, 1, N'4001', N'Rice & beans', 2, " & total / 2 & ", " & total / 2 & ", " & total & ")")
    End Sub

    ' One cycle of SyncAgent, waited for until the condition holds.
    Private Shared Sub Cycle(until As Func(Of Boolean))
        ' RunAsync returns before the cycle ends, so the loop checks the condition every 200 ms
        ' for up to 30 seconds.
        SyncAgent.RunAsync()
        Dim limit = Date.Now.AddSeconds(30)
        While Not until() AndAlso Date.Now < limit
            Threading.Thread.Sleep(200)
        End While
        ' The extra half second gives the cycle time to finish after the condition first holds.
        Threading.Thread.Sleep(500)
        ' If the condition still fails, the newest Sync_Log message of the current database
        ' becomes the assert's message.
        Assert.True(until(), Convert.ToString(Scalar(GeneralApp.Connection.ConStr, "SELECT TOP 1 Message FROM dbo.Sync_Log ORDER BY ID DESC")))
    End Sub

    <Fact>
    Public Sub BranchSaleReachesTheCentreAndAFailedPushIsRetried()
        Dim branch = Database("SyncBranch", "Branch", "branch-key-1")
        Dim centre = Database("SyncCentre", "Centre", "centre-key")
        Use(branch)
        Sale(branch, 9)
        ' Status 1 marks an outbox row as pushed, and below, Status 2 marks a push that failed.
        Cycle(Function() CInt(Scalar(branch, "SELECT COUNT(*) FROM dbo.Sync_Outbox WHERE Status = 1")) = 1)

        Use(centre)
        Cycle(Function() CInt(Scalar(centre, "SELECT COUNT(*) FROM dbo.Tbl_MasterInvoice")) = 1)
        Assert.Equal(9.0, CDbl(Scalar(centre, "SELECT TotalValue FROM dbo.Tbl_MasterInvoice")))
        Assert.Equal("Rice & beans", CStr(Scalar(centre, "SELECT PtoductsDesc FROM dbo.Tbl_DetailsInvoice")))
        ' A stored PullToken shows that the centre completed a pull.
        Assert.False(String.IsNullOrEmpty(SyncAgent.GetSetting("PullToken")))

        Use(branch)
        ' The server is stopped before the second sale, so that sale's push fails.
        StopServer()
        Sale(branch, 5)
        Cycle(Function() CInt(Scalar(branch, "SELECT COUNT(*) FROM dbo.Sync_Outbox WHERE Status = 2")) = 1)
        Assert.False(IsDBNull(Scalar(branch, "SELECT LastError FROM dbo.Sync_Outbox WHERE Status = 2")))
        ' The server is restarted on the same port with the same data folder, so the branch's
        ' ServerUrl and the stored first sale stay valid.
        StartServer(_port)
        ' No rows other than Status 1 left means the failed push was retried and sent.
        Cycle(Function() CInt(Scalar(branch, "SELECT COUNT(*) FROM dbo.Sync_Outbox WHERE Status <> 1")) = 0)

        Use(centre)
        Cycle(Function() CInt(Scalar(centre, "SELECT COUNT(*) FROM dbo.Tbl_MasterInvoice")) = 2)
    End Sub
End Class
