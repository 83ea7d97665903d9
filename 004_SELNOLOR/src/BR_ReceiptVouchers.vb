''' <summary>
''' Holds voucher values plus date-range and filter fields as settable properties with no behavior.
''' Numbers default to -1, strings to empty and Recycle to False.
''' </summary>
Public Class BR_ReceiptVouchers
#Region "Properties"
    Public Property ID() As Integer = -1
    ''' <summary>
    ''' Converted from text at construction, giving January 1, 1900 at midnight under either
    ''' day-month order.
    ''' </summary>
    Public Property RDate() As Date = "1-1-1900"
    Public Property JD() As Integer = -1
    Public Property Fils() As Integer = -1
    Public Property Total() As Double = -1
    Public Property CustomerID() As Integer = -1
    Public Property TextValue() As String = ""
    Public Property VoucherType() As Integer = -1
    Public Property CheckNumber() As String = ""
    Public Property Bank() As String = ""
    Public Property Statment() As String = ""
   
    Public Property InvoiceID() As Integer = -1
    ''' <summary>
    ''' Unlike RDate, ToDate and FromDate default to the construction moment, each read from the
    ''' clock separately.
    ''' </summary>
    Public Property ToDate() As Date = Date.Now
    Public Property UserID() As Integer = -1
    Public Property FromDate() As Date = Date.Now
    Public Property Recycle() As Boolean = False
    Public Property PayTypeID() As Integer = -1
#End Region
End Class
