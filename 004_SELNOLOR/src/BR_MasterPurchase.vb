' Gathers a purchase invoice's header values in one mutable object with no behaviour of its own.
' Blank lines split the properties into groups: invoice fields, then dates, flags and list
' strings, then invoice, product, group and currency values, then two search strings.
Option Explicit On
Public Class BR_MasterPurchase

    Public Property Language As Integer = 0
    Public Property InvoiceID As Integer = -1
    ''' <summary>
    ''' InvoiceDate and InvoiceTime start from the same string literal, which Visual Basic converts
    ''' to a Date each time an instance is built.
    ''' </summary>
    Public Property InvoiceDate As Date = "01-01-1900"
    Public Property InvoiceTime As Date = "01-01-1900"
    Public Property PrintNo As Integer = -1
    Public Property UserID As Integer = -1
    Public Property PointNo As Integer = -1
    Public Property CompanyID As Integer = -1
    Public Property BranchID As Integer = -1
    Public Property StoreID As Integer = -1
    Public Property SupplierID As Integer = -1
    Public Property Year As Integer = -1
    Public Property InvoiceWithTax As Integer = -1
    Public Property isWithTax As Boolean = False
    Public Property PurchaseTypeID As Integer = -1
    Public Property SupplierInvoiceNumber As String = ""
    Public Property Note As String = ""
    ''' <summary>
    ''' TotalValue and ChangeValue start at -1, not zero.
    ''' </summary>
    Public Property TotalValue As Double = -1
    Public Property ChangeValue As Double = -1
    Public Property ReceivedStore As Integer = -1
    Public Property Recycle As Boolean = False

    ''' <summary>
    ''' Date.Now is read for each new instance, so FromDate and ToDate both hold its creation moment
    ''' until set.
    ''' </summary>
    Public Property FromDate As Date = Date.Now
    Public Property ToDate As Date = Date.Now
    Public Property isReturn As Boolean = False
    Public Property BarcodeNo As String = ""
    ''' <summary>
    ''' The list properties are plain strings, and nothing here fixes their format.
    ''' </summary>
    Public Property UsersList As String = ""
    Public Property SuppliersList As String = ""
    Public Property StoresList As String = ""
    Public Property BranchesList As String = ""

    Public Property FromInvoice As String = ""
    Public Property ToInvoice As String = ""
    Public Property ProductName As String = ""
    Public Property GroupID As Integer = -1
    Public Property GroupItem As Integer = -1
    Public Property CurrancyID As Integer = -1

    Public Property Search As String = ""
    Public Property Like1 As String = ""
End Class
