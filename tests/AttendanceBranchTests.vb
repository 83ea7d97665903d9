Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' The attendance grid, hosted in the main window as the HR menu opens
' it, keeps its width after each save and a clicked cell takes typing, through the program's own
' forms against the SQL Server stand-in.
<Collection("Database")>
Public Class AttendanceTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("Attendance", _cs)
        Frm_Main.dtMainCompanyInfo = New DA_CompanyInformations().SelectFirstCompany()
        GeneralApp.LookupCache.Clear()
    End Sub

    ' For each of two employees: a click on the In cell opens its editor (the second after a
    ' save), the time typed there is saved with the Save button, and after the save the shown
    ' columns still fill the grid's width.
    <Fact>
    Public Sub GridKeepsItsWidthAndTakesTypingAfterEachSave()
        Dim ids = {"Ali Nasser", "Rana Nasser"}.Select(Function(n) DA_HR.SaveEmployee(0, DA_HR.NextEmployeeCode(), n, Nothing, Nothing, Nothing, Nothing, #1/1/2024#,
                                                                              Nothing, Nothing, Nothing, 1, 500D, 0D, 0D, 1, Nothing, 1)).ToArray()
        Dim editing As New List(Of Boolean), filled As New List(Of Integer), room As Integer
        DialogRunner.Run(
            Sub()
                Using main As New Frm_Main()
                    main.Show()
                    main.Size = New Drawing.Size(1150, 680)
                    Dim frm As Object = New Frm_HR_Attendance()
                    main.MidShowForm(frm)
                    DialogRunner.Pump()
                    Dim grid = CType(frm, Form).Controls.OfType(Of DataGridView)().Single()
                    Dim save = All(CType(frm, Form)).OfType(Of Button)().First(Function(b) b.Text = UiText.T("حفظ التعديلات"))
                    For Each id In ids
                        ' A click on the employee's In cell.
                        Dim cell = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CInt(r.Cells("EmployeeID").Value) = id).Cells("In")
                        Dim box = grid.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, False)
                        GetType(DataGridView).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid,
                            {New MouseEventArgs(MouseButtons.Left, 1, box.X + box.Width \ 2, box.Y + box.Height \ 2, 0)})
                        editing.Add(grid.IsCurrentCellInEditMode)
                        grid.BeginEdit(True)
                        grid.EditingControl.Text = "08:30"
                        ' As a click on the save button.
                        save.Focus()
                        save.PerformClick()
                        DialogRunner.Pump()
                        filled.Add(grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Sum(Function(c) c.Width))
                    Next
                    room = grid.ClientSize.Width - SystemInformation.VerticalScrollBarWidth
                End Using
            End Sub)
        Assert.Equal("2", Convert.ToString(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.HR_Attendance WHERE WorkDate = @p0 AND CONVERT(nvarchar(5), CheckIn, 108) = '08:30'", Date.Today)))
        Assert.Equal({True, True}, editing)
        Assert.All(filled, Sub(w) Assert.InRange(w, room, Integer.MaxValue))
    End Sub

    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function
End Class

' The branches dialog opened from the menu shows its toolbar and its whole
' branch list in the window together, through the program's own forms against the stand-in.
<Collection("Database")>
Public Class BranchesDialogTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("BranchesDialog", _cs)
        Frm_Main.dtMainCompanyInfo = New DA_CompanyInformations().SelectFirstCompany()
        GeneralApp.LookupCache.Clear()
    End Sub

    ' As Frm_Main.MidShowForm opens it, with three branches: the dialog fits a 768-px screen,
    ' the toolbar (Edit, Delete) and the list lie in the window's view at once,
    ' and every branch row is displayed in the list.
    <Fact>
    Public Sub BranchesDialogShowsToolbarAndListTogether()
        For Each n In {"North Side", "South Side"}
            Call New DA_Branches().Insert(New BR_Branches With {.ArName = n, .CompanyID = 1, .Phone1 = "0790000000", .Phone2 = "",
                .Fax = "", .Address1 = "", .Notes = "", .IsMaster = False, .ServerName = "", .DBName = "", .DBPassword = ""})
        Next
        Dim inView As Boolean?, shown As Integer, height As Integer
        Dim measure As EventHandler =
            Sub(s, e)
                Dim dlg = Application.OpenForms.OfType(Of Frm_Branches)().FirstOrDefault()
                If dlg Is Nothing OrElse Not dlg.Visible OrElse inView.HasValue Then Return
                Dim grid = DirectCast(DialogRunner.Ctl(dlg, "gv_data"), DataGridView)
                Dim view = dlg.RectangleToScreen(dlg.ClientRectangle)
                height = dlg.Height
                inView = view.Contains(grid.RectangleToScreen(grid.ClientRectangle)) AndAlso
                         view.Contains(DialogRunner.Ctl(dlg, "ToolStrip1").RectangleToScreen(DialogRunner.Ctl(dlg, "ToolStrip1").ClientRectangle))
                shown = grid.DisplayedRowCount(False)
            End Sub
        AddHandler Application.Idle, measure
        Try
            DialogRunner.Run(
                Sub()
                    Using main As New Frm_Main()
                        main.Show()
                        Dim frm As Object = New Frm_Branches()
                        main.MidShowForm(frm)
                    End Using
                End Sub)
        Finally
            RemoveHandler Application.Idle, measure
        End Try
        Assert.InRange(height, 1, 768 * 9 \ 10)
        Assert.True(inView)
        Assert.Equal(3, shown)
    End Sub
End Class
