''' <summary>
''' Groups invoice values with date-range, search and list fields in one mutable object that has no
''' methods, so callers set the properties they need and read them back. Every Integer and Double
''' starts at -1, each Boolean at False and each String empty, so a number left at its default can
''' be told apart from one set to zero. Nothing checks or links the values: for example, TotalValue,
''' PayValue, Cash, Visa and Credit are stored independently.
''' </summary>
Public Class BR_MasterInvoice

#Region "Properties"
    Public Property InvoiceID() As Integer = -1
    ''' <summary>
    ''' The string is converted to a Date when the object is built. Day and month are both 1, so the
    ''' result is January 1, 1900 at midnight whether the culture reads the day or the month first.
    ''' InvoiceTime gets the same value.
    ''' </summary>
    Public Property InvoiceDate() As Date = "1-1-1900"
    Public Property InvoiceTime() As Date = "1-1-1900"

    Public Property PrintNo() As Integer = -1
    Public Property UserID() As Integer = -1
    Public Property PointNo() As Integer = -1
    Public Property CompanyID() As Integer = -1
    Public Property BranchID() As Integer = -1
    Public Property StoreID() As Integer = -1
    Public Property CustomerID() As Integer = -1
    Public Property Year() As Integer = -1
    Public Property PayTypeID() As Integer = -1
    Public Property TotalValue() As Double = -1
    Public Property PayValue() As Double = -1


    Public Property PointValue() As Double = -1
    Public Property TotalTax() As Double = -1
    Public Property TotalDiscount() As Double = -1
    Public Property GroupID() As Integer = -1
    Public Property InvoiceType() As Integer = -1
    ''' <summary>
    ''' Auto-property initializers run at construction, so FromDate and ToDate hold that moment
    ''' including its time of day. Each reads the clock separately, so ToDate can be a few ticks
    ''' later than FromDate.
    ''' </summary>
    Public Property FromDate() As Date = Date.Now
    Public Property ToDate() As Date = Date.Now
    Public Property Like1() As String = ""
    Public Property Cash() As Double = -1
    Public Property Visa() As Double = -1
    Public Property Credit() As Double = -1
    Public Property Search() As String = ""
    Public Property isReturn() As Boolean = False
    Public Property SalesBills() As Boolean = False
    Public Property SalesBackBills() As Boolean = False
    Public Property BarcodeNo() As String = ""
    Public Property UsersList() As String = ""
    Public Property CustomersList() As String = ""
    Public Property StoresList() As String = ""
    Public Property BranchesList() As String = ""
    Public Property FromInvoice() As String = ""
    Public Property ToInvoice() As String = ""
    Public Property ProductName() As String = ""
    Public Property GroupItem() As Integer = -1
    Public Property CurrancyID() As Integer = -1
    Public Property Delivery_Man_No() As Integer = -1
    Public Property IsDeleviry() As Boolean = False
    Public Property OrderNo() As Integer = -1
    Public Property TypeID() As Integer = -1
    Public Property VoID() As Integer = -1
    Public Property VisaRefNo() As String = ""
    Public Property VisaStatus() As String = ""
    Public Property QR_Code() As String = ""

#End Region
End Class
