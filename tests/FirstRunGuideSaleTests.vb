Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' The first sale of the getting-started guide straight after the first-run wizard, before any
' login, through the program's own classes against the SQL Server stand-in: Frm_Login's first-run path with the
' wizard's Finish, then the opening cash and the POS as the guide's step 8 opens them.
<Collection("Database")>
Public Class FirstRunGuideSaleTests
    Private ReadOnly _sql As SqlStandIn

    Public Sub New(sql As SqlStandIn)
        _sql = sql
    End Sub

    ' The wizard finished (retail, owner / pass1234 / PIN 1234), opening cash 100, Tea + Coffee + Sugar, Sugar
    ' removed by its ×, F12, the top close: cash and sale are the owner's at the wizard's point and the POS closes
    ' (before: cash at point 0 by user -1, the × and the close threw "There is no row at position 0", no sale).
    <Fact>
    Public Sub GuidesFirstSaleRightAfterTheWizardIsTheOwnersAtTheWizardsPoint()
        Dim cs = _sql.UseNewDatabase("FirstRunGuideSale")
        Assert.True(DatabaseUpgrader.Run(cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing).Success)
        SqlStandIn.Scalar(cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, ProductsGroup, Tax, Units, SellPrice, Cost, FirstCost, FinalCost, EndDate, WarnPeriods) VALUES " &
                          "(N'5101', N'Tea', N'Tea', 1, 1, 1, 2, 1, 1, 1, '2030-01-01', 0), (N'5102', N'Coffee', N'Coffee', 1, 1, 1, 3, 2, 2, 2, '2030-01-01', 0), " &
                          "(N'5103', N'Sugar', N'Sugar', 1, 1, 1, 4, 2, 2, 2, '2030-01-01', 0)")
        ' As the program starts: nobody signed in yet.
        Frm_Login.ID = 0 : Frm_Login.PointNo = "" : Frm_Login.ISAdmin = False
        Dim settings = DialogRunner.UserSettings()
        Dim savedUser = settings("UserName")
        settings("UserName") = ""
        Dim lines As Integer = -1, closed As Boolean, failure As String = ""
        Dim wizardDone As Boolean
        Dim finishWizard As EventHandler =
            Sub(s, e)
                Dim w = Application.OpenForms.OfType(Of Frm_FirstRunSetup)().FirstOrDefault()
                If w Is Nothing OrElse wizardDone Then Return
                wizardDone = True
                For Each f In {({"_txtCompanyAr", "Test Shop"}), ({"_txtPhone", "0791234567"}), ({"_txtOwnerName", "owner"}), ({"_txtOwnerPass", "pass1234"}), ({"_txtOwnerPin", "1234"})}
                    CType(GetType(Frm_FirstRunSetup).GetField(f(0), BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(w), TextBox).Text = f(1)
                Next
                Invoke(w, "SelectKind", BusinessKind.RetailShop)
                Invoke(w, "Finish")
            End Sub
        ' Finishes the wizard when it is shown, before the runner answers it.
        AddHandler Application.Idle, finishWizard
        Try
            DialogRunner.Run(
                Sub()
                    Using login As New Frm_Login()
                        Invoke(login, "RunFirstRunSetup")
                    End Using
                    Using cash As New Frm_BeginCash With {.IsSale = True}
                        Ctl(cash, "txt_begnCash").Text = "100"
                        Invoke(cash, "Btn_Save_Click", Nothing, EventArgs.Empty)
                    End Using
                    Dim frm As New Frm_SalesPOS()
                    Try
                        frm.Show()
                        Pump()
                        For Each b In {"5101", "5102", "5103"}
                            Ctl(frm, "Txt_Barcode").Text = b
                            Invoke(frm, "Txt_Barcode_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
                            Pump()
                        Next
                        Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                        Dim sugar = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("Col_Barcode").Value) = "5103").Index
                        Invoke(frm, "gv_data_CellClick", grid, New DataGridViewCellEventArgs(0, sugar))
                        lines = grid.Rows.Count
                        Invoke(frm, "Frm_SalesPOS_KeyDown", frm, New KeyEventArgs(Keys.F12))
                        Pump()
                        Invoke(frm, "Button2_Click", Nothing, EventArgs.Empty)
                        Pump()
                        closed = frm.IsDisposed OrElse Not frm.Visible
                    Catch ex As Exception
                        failure = If(ex.InnerException, ex).Message
                    Finally
                        frm.Dispose()
                    End Try
                End Sub)
        Finally
            RemoveHandler Application.Idle, finishWizard
            settings("UserName") = savedUser
        End Try
        Dim owner = CStr(SqlStandIn.Scalar(cs, "SELECT CAST(ID AS nvarchar(10)) FROM dbo.Tbl_Gen_Users WHERE UserName = N'owner'"))
        Dim point = CStr(SqlStandIn.Scalar(cs, "SELECT CAST(MIN(ID) AS nvarchar(10)) FROM dbo.Tbl_Points"))
        Assert.Equal("", failure)
        Assert.Equal(2, lines)
        Assert.True(closed)
        Assert.Equal($"{point}/{owner}/100", CStr(SqlStandIn.Scalar(cs, "SELECT CAST(PointID AS nvarchar(10)) + N'/' + CAST(UserID AS nvarchar(10)) + N'/' + CAST(CAST(CashValue AS int) AS nvarchar(10)) FROM dbo.Tbl_BeginCash")))
        Assert.Equal($"{point}/{owner}/5", CStr(SqlStandIn.Scalar(cs, "SELECT CAST(PointNo AS nvarchar(10)) + N'/' + CAST(UserID AS nvarchar(10)) + N'/' + CAST(CAST(TotalValue AS int) AS nvarchar(10)) FROM dbo.Tbl_MasterInvoice")))
        Assert.Equal("5101,5102", CStr(SqlStandIn.Scalar(cs, "SELECT MIN(ProductBarcode) + N',' + MAX(ProductBarcode) FROM dbo.Tbl_DetailsInvoice")))
    End Sub
End Class
