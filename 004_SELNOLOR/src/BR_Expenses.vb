''' <summary>
''' An expense kind, with its Arabic and English names.
''' </summary>
Public Class BR_Expenses
    Public Property ID As Integer = -1
    Public Property ArExpense As String = ""
    Public Property EnExpense As String = ""
    Public Property IsActive As Boolean = True
End Class
