Imports System.Collections
Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System

' The seeded settings a new database starts with, the
' driver payment password and the sales report's "تقارير وطباعة" menu, through the
' program's own classes and forms against the SQL Server stand-in.
<Collection("Database")>
Public Class SettingsDriversMenuTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("SettingsDriversMenu", _cs)
        GeneralApp.LookupCache.Clear()
        AppOptions.Invalidate()
    End Sub

    ' On a new database, tax posting (22), closing the previous screen (23) and the automatic
    ' number pad (28) follow the code's defaults, on (before: seeded '0', all three off).
    <Fact>
    Public Sub NewDatabaseLeavesTaxPostingPreviousScreenAndNumPadOn()
        Dim taxPosting As Boolean
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS()
                    PointOfSale_System.PublicVariables.TaxPostingEnabled = False
                    frm.FillSetting()
                    taxPosting = PointOfSale_System.PublicVariables.TaxPostingEnabled
                End Using
            End Sub)
        PointOfSale_System.PublicVariables.TaxPostingEnabled = True
        Assert.True(taxPosting)
        Assert.True(AppOptions.ClosePreviousScreen)
        Assert.True(FieldAssist.AutoNumPad)
    End Sub

    ' The signed-in user's own password opens the driver payment screen, a wrong one is refused
    ' (before: the typed text was compared with the stored encoded password, so both were refused).
    <Fact>
    Public Sub SignedInUsersPasswordOpensDriverPayment()
        Dim ownerId = DA_Users.OwnerUserId()
        DA_Users.SetOwnerLogin(ownerId, "shopowner", PublicFunctions.EncryptXl("pass1234"))
        Dim settings = DialogRunner.UserSettings()
        Dim saved = settings("UserName")
        settings("UserName") = ownerId.ToString()
        Dim wrong As Boolean = True, right As Boolean
        Try
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_Drivers()
                        DialogRunner.Ctl(frm, "txtPassword").Text = "wrong99"
                        DialogRunner.Invoke(frm, "Button1_Click", Nothing, EventArgs.Empty)
                        wrong = frm.IsCorrectPass
                        DialogRunner.Ctl(frm, "txtPassword").Text = "pass1234"
                        DialogRunner.Invoke(frm, "Button1_Click", Nothing, EventArgs.Empty)
                        right = frm.IsCorrectPass
                    End Using
                End Sub)
        Finally
            settings("UserName") = saved
        End Try
        Assert.False(wrong)
        Assert.True(right)
    End Sub

    ' The report bar's "تقارير وطباعة" menu lists the totals by payment type and the sales
    ' details by customer under their names, and each item opens its report with the day's sale
    ' (before: the first was left out for its empty caption, the second read "Dialog").
    <Fact>
    Public Sub ReportsMenuOpensTotalsByPaymentTypeAndDetailsByCustomer()
        Dim inv = CInt(SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, InvoiceTime, UserID, PointNo, CompanyID, BranchID, StoreID, CustomerID, [Year], " &
                                         "PayTypeID, TotalValue, PayValue, InvoiceType, Cash, Credit) VALUES (@p0, @p1, 1, 1, 1, 1, 1, 1, @p2, 1, 39, 39, 1, 0, 0); SELECT CAST(SCOPE_IDENTITY() AS int)",
                                         Date.Today, Date.Now, Date.Today.Year))
        SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, ProductBarcode, Price, Qty, Total, Cost) VALUES (@p0, N'TEA1', 13, 3, 39, 5)", inv)
        Dim items As New List(Of String)
        Dim shown = DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesRep()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim shelf = DirectCast(frm.Controls.Find("ReportBar", True)(0).Controls.Cast(Of Control)().Last(), Button)
                    shelf.PerformClick()
                    DialogRunner.Pump()
                    Dim strips = CType(GetType(ToolStripManager).GetField("toolstrips", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), IList)
                    Dim menu = strips.Cast(Of WeakReference)().Select(Function(w) TryCast(w.Target, ContextMenuStrip)).
                        First(Function(m) m IsNot Nothing AndAlso m.Visible)
                    Dim entries = menu.Items.Cast(Of ToolStripItem)().ToList()
                    items.AddRange(entries.Select(Function(i) i.Text))
                    menu.Close()
                    For Each caption In {"إجمالي المبيعات حسب طريقة الدفع", "تفاصيل المبيعات حسب العملاء"}
                        entries.First(Function(i) i.Text = caption).PerformClick()
                    Next
                End Using
            End Sub)
        Assert.Contains("إجمالي المبيعات حسب طريقة الدفع", items)
        Assert.Contains("تفاصيل المبيعات حسب العملاء", items)
        Assert.DoesNotContain("Dialog", items)
        Assert.Contains(shown, Function(s) s.Contains("CR_TotalSales") AndAlso s.Contains("نقدي | 1 | 39"))
        Assert.Contains(shown, Function(s) s.Contains("CR_TotalSlaesDetailsCustomersA4") AndAlso s.Contains("TEA1"))
    End Sub
End Class
