Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' A screen hosted in the main window keeps its toolbar when its grid is
' activated, the close-cash totals window shows rows in its grids, and the points grid keeps its
' column widths after a save, through the program's own forms against the SQL Server stand-in.
<Collection("Database")>
Public Class HostPointsCashTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("HostPointsCash", _cs)
        Frm_Main.dtMainCompanyInfo = New DA_POS.DA_CompanyInformations().SelectFirstCompany()
    End Sub

    ' The currencies screen hosted by Frm_Main.MidShowForm: a click on the currency grid activates it; after the
    ' layout passes that follow, the toolbar (Edit, Delete) is still at the top of the screen.
    <Fact>
    Public Sub HostedScreenKeepsItsToolbarWhenItsGridIsActivated()
        Dim toolbar As Rectangle
        DialogRunner.Run(
            Sub()
                Using main As New Frm_Main()
                    main.Show()
                    main.Size = New Size(1150, 680)
                    Dim frm As Object = New Frm_Coins()
                    main.MidShowForm(frm)
                    DialogRunner.Pump()
                    DialogRunner.Ctl(frm, "gv_data").Focus()
                    For i = 1 To 3
                        CType(frm, Form).PerformLayout()
                    Next
                    DialogRunner.Pump()
                    toolbar = DialogRunner.Ctl(frm, "ToolStrip1").Bounds
                End Using
            End Sub)
        Assert.Equal(0, toolbar.Top)
    End Sub

    ' Frm_CloseCash's total-sales button opens the sales report with room for two rows under
    ' the header of its invoice grid. The report is measured at the first idle it is shown in,
    ' before DialogRunner closes it.
    <Fact>
    Public Sub CloseCashTotalsWindowShowsRowsInItsGrids()
        Dim rowsRoom As Integer = -1
        Dim measure As EventHandler =
            Sub(s, e)
                Dim rep = Application.OpenForms.OfType(Of Frm_SalesRep)().FirstOrDefault()
                If rep Is Nothing OrElse Not rep.Visible OrElse rowsRoom >= 0 Then Return
                Dim grid = CType(DialogRunner.Ctl(rep, "gv_data"), DataGridView)
                rowsRoom = grid.ClientSize.Height - grid.ColumnHeadersHeight
            End Sub
        AddHandler Application.Idle, measure
        Try
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_CloseCash()
                        frm.Show()
                        DialogRunner.Pump()
                        frm.GetType().GetMethod("Btn_TotalSales_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, EventArgs.Empty})
                    End Using
                End Sub)
        Finally
            RemoveHandler Application.Idle, measure
        End Try
        Assert.InRange(rowsRoom, 2 * 30, Integer.MaxValue)
    End Sub

    ' The cashier opens and closes his shift with the cash typed with a thousands separator, "1,250":
    ' the shift keeps 1250 as its opening cash and as its counted cash.
    <Fact>
    Public Sub CashTypedWithAThousandsSeparatorIsKeptWhole()
        Dim userId = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        Dim settings = DialogRunner.UserSettings()
        Dim saved = settings("UserName")
        settings("UserName") = userId.ToString()
        Try
            DialogRunner.Run(
                Sub()
                    Using cash As New Frm_BeginCash With {.IsSale = True}
                        DialogRunner.Ctl(cash, "txt_begnCash").Text = "1,250"
                        DialogRunner.Invoke(cash, "Btn_Save_Click", Nothing, EventArgs.Empty)
                    End Using
                End Sub)
            Dim beginId = CInt(SqlStandIn.Scalar(_cs, "SELECT MAX(ID) FROM dbo.Tbl_BeginCash WHERE UserID = @p0", userId))
            Assert.Equal(1250.0, CDbl(SqlStandIn.Scalar(_cs, "SELECT CashValue FROM dbo.Tbl_BeginCash WHERE ID = @p0", beginId)))
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_CloseCash With {.ShiftBeginID = beginId}
                        frm.Show()
                        DialogRunner.Pump()
                        DialogRunner.Ctl(frm, "txt_Cash").Text = "1,250"
                        DialogRunner.Invoke(frm, "Btn_Save_Click", Nothing, EventArgs.Empty)
                    End Using
                End Sub)
            Assert.Equal(1250.0, CDbl(SqlStandIn.Scalar(_cs, "SELECT CashValue FROM dbo.Tbl_EndCash WHERE BeginID = @p0", beginId)))
        Finally
            settings("UserName") = saved
        End Try
    End Sub

    ' The points screen hosted by Frm_Main.MidShowForm: after Btn_Add_Click saves a point and rebinds the grid,
    ' the shown columns still fill the grid's width.
    <Fact>
    Public Sub PointsGridColumnsKeepTheirWidthAfterASave()
        Dim filled As Integer, room As Integer
        DialogRunner.Run(
            Sub()
                Using main As New Frm_Main()
                    main.Show()
                    main.Size = New Size(1150, 680)
                    Dim frm As Object = New Frm_Points()
                    main.MidShowForm(frm)
                    DialogRunner.Pump()
                    For Each name In {"Front Till A", "Front Till B"}
                        DialogRunner.Ctl(frm, "Txt_ArName").Text = name
                        DialogRunner.Ctl(frm, "Txt_ComputerName").Text = "PC-" & name
                        frm.GetType().GetMethod("Btn_Add_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, EventArgs.Empty})
                        DialogRunner.Pump()
                    Next
                    Dim grid = CType(DialogRunner.Ctl(frm, "gv_data"), DataGridView)
                    filled = grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Sum(Function(c) c.Width)
                    room = grid.ClientSize.Width - If(grid.RowHeadersVisible, grid.RowHeadersWidth, 0) - SystemInformation.VerticalScrollBarWidth
                End Using
            End Sub)
        Assert.Equal("2", Convert.ToString(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.Tbl_Points WHERE ArName LIKE N'Front Till %'")))
        Assert.InRange(filled, room, Integer.MaxValue)
    End Sub
End Class
