Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' A saved expense picked in the tree, edited and saved, and In/Out
' times typed on the attendance grid and saved while still on the row, through the program's
' own forms against the SQL Server stand-in.
<Collection("Database")>
Public Class ExpenseAttendanceTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ExpenseAttendance", _cs)
        GeneralApp.LookupCache.Clear()
    End Sub

    ' Each of two expenses of different types, picked in the tree, Edit, Save, keeps its own
    ' type and date (Mono's date picker could not parse the date's text, under the program's
    ' day-first culture nor the runner's).
    <Fact>
    Public Sub PickedExpenseKeepsItsTypeAndDateThroughEditAndSave()
        Dim da As New DA_Expenses
        Dim rent = da.Insert(New BR_Expenses With {.ArExpense = "Shop Rent", .EnExpense = "Shop Rent"})
        Dim fuel = da.Insert(New BR_Expenses With {.ArExpense = "Van Fuel", .EnExpense = "Van Fuel"})
        Dim a = New DA_AddExpense().Insert(New BR_AddExpense With {.ExpenseID = rent, .ExpenseValue = 10, .DateExpense = #10/13/2026#, .Note = "a"})
        Dim b = New DA_AddExpense().Insert(New BR_AddExpense With {.ExpenseID = fuel, .ExpenseValue = 20, .DateExpense = #11/20/2026#, .Note = "b"})
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_AddExpense()
                    frm.Show()
                    Pump()
                    Dim tree = DirectCast(Ctl(frm, "TV_Expense"), TreeView)
                    Dim strip = DirectCast(Ctl(frm, "ToolStrip1"), ToolStrip)
                    For Each id In {a, b}
                        tree.SelectedNode = Leaves(tree.Nodes).First(Function(n) Equals(n.Tag, id))
                        Pump()
                        strip.Items("Btn_Edit").PerformClick()
                        Pump()
                        strip.Items("btn_CrudSave").PerformClick()
                        Pump()
                    Next
                End Using
            End Sub)
        Dim saved = "SELECT CAST(ExpenseID AS nvarchar(10)) + '|' + CONVERT(nvarchar(10), DateExpense, 120) FROM dbo.Tbl_EnterExpense WHERE ID = @p0"
        Assert.Equal(rent & "|2026-10-13", SqlStandIn.Scalar(_cs, saved, a))
        Assert.Equal(fuel & "|2026-11-20", SqlStandIn.Scalar(_cs, saved, b))
    End Sub

    ' Employees of branch 1 at a basic salary of 500, one per name; their IDs.
    Private Shared Function NewEmployees(ParamArray names() As String) As Integer()
        Return names.Select(Function(n) DA_HR.SaveEmployee(0, DA_HR.NextEmployeeCode(), n, Nothing, Nothing, Nothing, Nothing, #1/1/2024#,
                                                          Nothing, Nothing, Nothing, 1, 500D, 0D, 0D, 1, Nothing, 1)).ToArray()
    End Function

    ' In and Out typed for each of two employees and Save pressed while still on that row save
    ' each at once; the first is the row the screen opens on.
    <Fact>
    Public Sub TimesTypedOnTheCurrentRowAreSaved()
        Dim ids = NewEmployees("Ali Saleh", "Rana Saleh")
        Dim saved As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_HR_Attendance()
                    frm.Show()
                    Pump()
                    Dim grid = frm.Controls.OfType(Of DataGridView)().Single()
                    For Each id In ids
                        Dim row = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CInt(r.Cells("EmployeeID").Value) = id)
                        For Each c In {"In", "Out"}
                            grid.CurrentCell = row.Cells(c)
                            grid.BeginEdit(True)
                            grid.EditingControl.Text = If(c = "In", "08:30", "16:45")
                        Next
                        frm.GetType().GetMethod("SaveChanges", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing)
                        Pump()
                        saved.Add(Convert.ToString(SqlStandIn.Scalar(_cs, "SELECT CONVERT(nvarchar(8), CheckIn, 108) + '|' + CONVERT(nvarchar(8), CheckOut, 108) FROM dbo.HR_Attendance WHERE EmployeeID = @p0 AND WorkDate = @p1", id, Date.Today)))
                    Next
                End Using
            End Sub)
        Assert.Equal({"08:30:00|16:45:00", "08:30:00|16:45:00"}, saved)
    End Sub

    ' Two rows typed, the later with a time that can't be read, one Save: nothing is saved (before: the
    ' earlier row was saved before the error stopped the batch).
    <Fact>
    Public Sub BadTimeOnALaterRowSavesNoRowOfTheBatch()
        Dim ids = NewEmployees("Omar Saleh", "Huda Saleh")
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_HR_Attendance()
                    frm.Show()
                    Pump()
                    Dim grid = frm.Controls.OfType(Of DataGridView)().Single()
                    Dim rows = grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) ids.Contains(CInt(r.Cells("EmployeeID").Value))).OrderBy(Function(r) r.Index).ToArray()
                    For Each t In {({rows(0), "08:30"}), ({rows(1), "8h30"})}
                        grid.CurrentCell = DirectCast(t(0), DataGridViewRow).Cells("In")
                        grid.BeginEdit(True)
                        grid.EditingControl.Text = CStr(t(1))
                        grid.EndEdit()
                    Next
                    frm.GetType().GetMethod("SaveChanges", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing)
                    Pump()
                End Using
            End Sub)
        Assert.Equal(0, CInt(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.HR_Attendance WHERE EmployeeID IN (@p0, @p1) AND WorkDate = @p2", ids(0), ids(1), Date.Today)))
    End Sub

    Private Shared Function Leaves(nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return nodes.Cast(Of TreeNode)().SelectMany(Function(n) If(n.Nodes.Count = 0, {n}, Leaves(n.Nodes)))
    End Function
End Class
