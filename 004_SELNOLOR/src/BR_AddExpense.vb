''' <summary>
''' One paid expense: the expense kind (ExpenseID), its value, date and note. FromDate and ToDate
''' bound the expense report's search.
''' </summary>
Public Class BR_AddExpense
    Public Property ID As Integer = -1
    Public Property ExpenseID As Integer
    Public Property ExpenseValue As Double
    Public Property DateExpense As Date = Date.Today
    Public Property Note As String = ""
    Public Property FromDate As Date = Date.Today
    Public Property ToDate As Date = Date.Today
End Class
