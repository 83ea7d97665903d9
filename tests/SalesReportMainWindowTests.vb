Imports System.Collections.ObjectModel
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices
Imports PointOfSale_System

' The sales report's printed list and hidden clean,
' the main window's 60 s company reload and failed backup on exit, the settings upgrade at start and the
' English PIN pad, through the program's own forms and classes against the SQL Server stand-in.
<Collection("Database")>
Public Class SalesReportMainWindowTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("SalesReportMainWindow", _cs)
        GeneralApp.LookupCache.Clear()
    End Sub

    ' A sale that later had a return (the POS leaves it as InvoiceType 2) is in the grid, and
    ' "Preview and print" with the customer filter lists the same invoices instead of "no data".
    <Fact>
    Public Sub PrintedSalesListShowsTheReturnedSaleTheGridShows()
        Dim cust = CInt(Scalar("INSERT INTO dbo.Tbl_Customers (CustName, PayType, IsActive) VALUES (N'Sami Haddad', 1, 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim returned = Invoice(1, cust, 2, 2)
        Invoice(1, 1, 3, 1)
        Dim gridIds As New List(Of Integer)
        Dim shown = DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesRep()
                    frm.Show()
                    Application.DoEvents()
                    DirectCast(Ctl(frm, "Cmb_Customers"), ComboBox).SelectedValue = cust
                    Invoke(frm, "Btn_SearchInv_Click")
                    For Each row As DataGridViewRow In DirectCast(Ctl(frm, "gv_data"), DataGridView).Rows
                        If Not row.IsNewRow Then gridIds.Add(CInt(row.Cells("Col_InvoiceID").Value))
                    Next
                    Invoke(frm, "Btn_SalesRep_Click")
                End Using
            End Sub)
        Assert.Equal({returned}, gridIds.ToArray())
        Dim report = shown.Single(Function(s) s.Contains("Rpt_SalesInv"))
        Dim printedIds = report.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).
            SkipWhile(Function(l) l <> "[MasterInvoice]").Skip(2).TakeWhile(Function(l) Not l.StartsWith("[")).
            Select(Function(l) CInt(l.Split("|"c)(0).Trim())).ToArray()
        Assert.Equal(gridIds.ToArray(), printedIds)
    End Sub

    ' "clean" typed on the report bar's search button shows Btn_Clean where it can be clicked
    ' (its designer box GroupBox4 is hidden); clicking it cleans the chosen branch only and the grid
    ' is searched again. The report opened again cleans again: the first clean closed and disposed
    ' DA_MasterInvoice's shared connection, as a saved sale does.
    <Fact>
    Public Sub TypedCleanShowsAClickableButtonThatCleansTheBranch()
        Dim branch = CInt(Scalar("INSERT INTO dbo.Tbl_Branches (CompanyID, ArName, EnName, IsMaster) VALUES (1, N'Test Branch', N'Test Branch', 0); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim gone = {Invoice(branch, 1, 5, 1), 0}
        Dim keep = Invoice(1, 1, 7, 1)
        Dim visible As Boolean
        Dim listed As New List(Of Integer)
        DialogRunner.Run(
            Sub()
                For pass = 0 To 1
                    If pass = 1 Then gone(1) = Invoice(branch, 1, 6, 1)
                    Using frm As New Frm_SalesRep()
                        frm.Show()
                        Application.DoEvents()
                        DirectCast(Ctl(frm, "Cmb_Branch"), ComboBox).SelectedValue = branch
                        Invoke(frm, "Btn_SearchInv_Click")
                        Dim searchButton = frm.Controls.Find("ReportBar", True)(0).Controls(0)
                        Dim onKeyDown = GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic)
                        For Each k In {Keys.C, Keys.L, Keys.E, Keys.A, Keys.N}
                            onKeyDown.Invoke(searchButton, {New KeyEventArgs(k)})
                        Next
                        Dim clean = DirectCast(Ctl(frm, "Btn_Clean"), Button)
                        visible = clean.Visible
                        clean.PerformClick()
                        listed.Clear()
                        For Each row As DataGridViewRow In DirectCast(Ctl(frm, "gv_data"), DataGridView).Rows
                            If Not row.IsNewRow Then listed.Add(CInt(row.Cells("Col_InvoiceID").Value))
                        Next
                    End Using
                Next
            End Sub)
        Assert.True(visible)
        Assert.Empty(listed)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_MasterInvoice WHERE InvoiceID IN (@p0, @p1)", gone(0), gone(1))))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @p0", keep)))
    End Sub

    ' The main window's timed reload keeps the fetched company where ReadBrandInfo reads it, so
    ' a company renamed while the window is open shows its new name.
    <Fact>
    Public Sub MainWindowReloadShowsTheRenamedCompany()
        Exec("UPDATE dbo.Tbl_CompanyInformations SET ArName = N'Old Name', EnName = N'Old Name'")
        Frm_Main.dtMainCompanyInfo = New DA_POS.DA_CompanyInformations().SelectFirstCompany()
        Dim brand As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Main()
                    Exec("UPDATE dbo.Tbl_CompanyInformations SET ArName = N'New Name', EnName = N'New Name'")
                    ' Mono posts a WindowsFormsSynchronizationContext to the thread that first made one (an
                    ' earlier test's), so the worker reports back through a plain context here.
                    Threading.SynchronizationContext.SetSynchronizationContext(New Threading.SynchronizationContext())
                    Invoke(frm, "ReloadCompanyAndUserAsync")
                    Dim until = Date.Now.AddSeconds(20)
                    While Date.Now < until AndAlso CStr(Frm_Main.dtMainCompanyInfo.Rows(0)("ArName")) <> "New Name"
                        Application.DoEvents()
                        Threading.Thread.Sleep(50)
                    End While
                    Application.DoEvents()
                    brand = CStr(GetType(Frm_Main).GetField("_brandName", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm))
                End Using
            End Sub)
        Assert.Equal("New Name", CStr(Frm_Main.dtMainCompanyInfo.Rows(0)("ArName")))
        Assert.Equal("New Name", brand)
    End Sub

    ' Under Mono the program's start (MyApplication_Startup) runs no settings upgrade: the
    ' user.config it looked for is a path Mono's settings provider never writes, so the upgrade (and
    ' its save) ran at every start. The decision is read from the program's own log line.
    <Fact>
    Public Sub StartUnderMonoRunsNoSettingsUpgrade()
        If Type.GetType("Mono.Runtime") Is Nothing Then Return
        Dim before = DialogRunner.LogLines("Settings: upgraded")
        DialogRunner.Run(
            Sub()
                Dim app = Activator.CreateInstance(GetType(Frm_Main).Assembly.GetType("PointOfSale_System.My.MyApplication"), True)
                app.GetType().GetMethod("MyApplication_Startup", BindingFlags.Instance Or BindingFlags.NonPublic).
                    Invoke(app, {app, New StartupEventArgs(New ReadOnlyCollection(Of String)(New String() {}))})
            End Sub)
        Assert.Equal(before, DialogRunner.LogLines("Settings: upgraded"))
    End Sub

    ' The main window's backup on exit, to a folder that does not exist, fails on the server: the
    ' failure is in the program's log, not dropped without a trace.
    <Fact>
    Public Sub FailedBackupOnExitIsLogged()
        Dim before = DialogRunner.LogLines("Error [Frm_Main] query")
        TestConniction.CheckMainConnection()
        DialogRunner.Run(
            Sub()
                Using main As New Frm_Main()
                    Dim settings As New DataTable
                    settings.Columns.Add("BathBackup")
                    settings.Rows.Add(Path.Combine(Path.GetTempPath(), "no-such-folder", "DeepPOS"))
                    GetType(Frm_Main).GetField("dtBackup", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(main, settings)
                    main.BackupDatabase("backup")
                End Using
            End Sub)
        Assert.Equal(before + 1, DialogRunner.LogLines("Error [Frm_Main] query"))
    End Sub

    ' After the language switch: on the English login the PIN pad's Clear (and the clear after a failed
    ' try) empties the PIN instead of typing the Arabic key word into it, so PIN 1234 signs in.
    <Fact>
    Public Sub EnglishPinPadClearEmptiesThePin()
        Dim lang = PublicVariables.LanguageID
        Dim pin As String = Nothing
        Try
            PublicVariables.LanguageID = MyEnum.English_Language
            Using pad As New PinPad()
                pad.Press("9")
                pad.Clear()
                For Each d In {"1", "2", "3", "4"}
                    pad.Press(d)
                Next
                pin = pad.Pin
            End Using
        Finally
            PublicVariables.LanguageID = lang
        End Try
        Assert.Equal("1234", pin)
    End Sub

    Private Shared Function Invoice(branch As Integer, customer As Integer, total As Double, type As Integer) As Integer
        Return CInt(Scalar("INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, InvoiceTime, UserID, PointNo, CompanyID, BranchID, StoreID, CustomerID, [Year], " &
                           "PayTypeID, TotalValue, PayValue, InvoiceType, Cash, Credit) VALUES (@p0, @p1, 1, 1, 1, @p2, 1, @p3, @p4, 1, @p5, @p5, @p6, 0, 0); SELECT CAST(SCOPE_IDENTITY() AS int)",
                           Date.Today, Date.Now, branch, customer, Date.Today.Year, total, type))
    End Function

    Private Shared Sub Invoke(target As Object, method As String)
        Dim args = If(target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).GetParameters().Length = 0,
                      New Object() {}, New Object() {Nothing, EventArgs.Empty})
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Sub

    Private Shared Sub Exec(sqlText As String)
        Scalar(sqlText)
    End Sub

    Private Shared Function Scalar(sqlText As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sqlText, args)
    End Function
End Class
