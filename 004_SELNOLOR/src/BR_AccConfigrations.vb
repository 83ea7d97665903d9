''' <summary>
''' Accounting link settings of one branch: the voucher types and accounts that sales, returns,
''' receipts, payments and purchases post to, and the connection to the accounting database.
''' SqlAuth is 1 for SQL Server authentication and 2 for Windows authentication.
''' </summary>
Public Class BR_AccConfigrations
    Public Property ID As Integer = -1
    Public Property BranchNo As Integer
    Public Property SalesTypeNo As Integer
    Public Property SalesAccNo As String = ""
    Public Property CustomerAccNo As String = ""
    Public Property BoxAccNo As String = ""
    Public Property SalesRetTypeNo As Integer
    Public Property SalesRetAccNo As String = ""
    Public Property ReciptTypeNo As Integer
    Public Property PaymentTypeNo As Integer
    Public Property PurchTypeNo As Integer
    Public Property PurchAccNo As String = ""
    Public Property SupplierAccNo As String = ""
    Public Property PurchRetTypeNo As Integer
    Public Property PurchRetAccNo As String = ""
    Public Property TaxAccNo As String = ""
    Public Property DiscountAccNo As String = ""
    Public Property SqlAuth As Integer = 1
    Public Property ServerName As String = ""
    Public Property DatabaseName As String = ""
    Public Property UserName As String = ""
    Public Property PasswordSql As String = ""
End Class
