''' <summary>
''' Header of a held purchase invoice: ID, hold flag, store, supplier and total.
''' </summary>
Public Class BR_PurchaseHoldInvoice
    Public Property ID As String = -1
    Public Property HoldStatus As Boolean = False
    Public Property StoreID As Integer = -1
    Public Property SupplierID As Integer = -1
    Public Property Total As Double = 0
End Class
