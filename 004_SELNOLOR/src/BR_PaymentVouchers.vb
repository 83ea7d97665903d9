' Stores one payment voucher's fields as plain settable properties, with no logic of its own.
Option Explicit On
Public Class BR_PaymentVouchers
    Public Property ID As Integer = -1
    ''' <summary>
    ''' The literal "1-1-1900" has no leading zeros and is converted to a Date whenever an instance
    ''' is built.
    ''' </summary>
    Public Property RDate As Date = "1-1-1900"
    Public Property JD As Integer = -1
    Public Property Fils As Integer = -1
    Public Property Total As Double = -1
    Public Property SupplierID As Integer = -1
    Public Property TextValue As String = ""
    Public Property VoucherType As Integer = -1
    Public Property CheckNumber As String = ""
    Public Property Bank As String = ""
    Public Property Statment As String = ""
    Public Property InvoiceID As Integer = -1
    Public Property UserID As Integer = -1
    Public Property Recycle As Boolean = False
End Class
