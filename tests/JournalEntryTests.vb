Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' The manual journal entry's Enter flow moves from an empty Debit to Credit,
' and Ctrl+N while an amount is being typed gives a new entry that takes input, through the form's
' own methods against the SQL Server stand-in.
<Collection("Database")>
Public Class JournalEntryTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("JournalEntry", _cs)
    End Sub

    Private Shared Function Field(frm As Form, name As String) As Control
        Return CType(GetType(Frm_JournalEntry).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), Control)
    End Function

    ' Enter on the note, Enter on the empty Debit, 40 typed and Enter: the 40 is the line's credit
    ' (Mono failed to commit the empty Debit and kept the cursor there).
    <Fact>
    Public Sub EnterOnAnEmptyDebitMovesToCreditForACreditLine()
        Dim column As String = Nothing, credit As Object = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_JournalEntry()
                    frm.Show()
                    Pump()
                    Dim g = CType(Field(frm, "_grid"), DataGridView)
                    g.CurrentCell = g.Rows(0).Cells("Note")
                    Invoke(frm, "MoveNext")
                    Invoke(frm, "MoveNext")
                    column = g.Columns(g.CurrentCell.ColumnIndex).Name
                    g.EditingControl.Text = "40"
                    Invoke(frm, "MoveNext")
                    credit = CType(g.DataSource, DataTable).Rows(0)("Credit")
                End Using
            End Sub)
        Assert.Equal("Credit", column)
        Assert.Equal(40D, credit)
    End Sub

    ' An amount still being typed, then Ctrl+N and Enter in the description: the new entry's first
    ' account cell is current (the rows were cleared under the edit and FocusCell failed).
    <Fact>
    Public Sub CtrlNWhileTypingAnAmountGivesANewEntryThatTakesInput()
        Dim cell As String = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_JournalEntry()
                    frm.Show()
                    Pump()
                    Dim g = CType(Field(frm, "_grid"), DataGridView)
                    g.CurrentCell = g.Rows(0).Cells("Debit")
                    g.BeginEdit(True)
                    g.EditingControl.Text = "25"
                    Invoke(frm, "ProcessCmdKey", New Message(), Keys.Control Or Keys.N)
                    Field(frm, "_desc").Focus()
                    Pump()
                    Invoke(frm, "ProcessCmdKey", New Message(), Keys.Enter)
                    cell = g.Rows.Count & ":" & g.CurrentCell.RowIndex & ":" & g.Columns(g.CurrentCell.ColumnIndex).Name
                End Using
            End Sub)
        Assert.Equal("1:0:Account", cell)
    End Sub
End Class
