''' <summary>
''' Plain data holders for a held sales invoice, with no methods and no references between the
''' classes. BR_HoldInvoice carries the header: store, customer, user, total, color, start and end
''' dates, and hold status. BR_DetailsHold carries one product line with price, quantity, costs,
''' discount, tax, service and offer values. Most numeric fields start at -1 rather than 0.
''' </summary>
Public Class BR_DetailsHold
    Public Property Language As Integer = -1
    Public Property SInvoiceID As String = ""
    Public Property SPrintNo As Integer = -1
    Public Property SBranchID As Integer = -1
    Public Property ProductBarcode As String = ""
    Public Property Price As Double = -1
    Public Property Qty As Double = -1
    Public Property ProductCost As Double = -1
    Public Property DiscountPer As Double = -1
    Public Property TaxPer As Double = -1
    Public Property TaxValue As Double = -1
    Public Property serial As Double = -1
    Public Property PtoductsDesc As String = ""
    Public Property ServicePer As Double = -1
    Public Property GroupID As Integer = -1
    Public Property SellPrice As Double = -1
    Public Property IndexRow As Integer = -1
    Public Property OfferQty As Double = -1
    Public Property OfferPrice As Double = -1
    Public Property Total As Double = -1
    Public Property Cost As Double = -1
    ''' <summary>
    ''' ReurnQty and DisVal start at 0, unlike the other numeric fields of this line.
    ''' </summary>
    Public Property ReurnQty As Double = 0
    Public Property DisVal As Double = 0
End Class
Public Class BR_HoldInvoice
    ''' <summary>
    ''' The integer -1 is converted on assignment, so ID starts as the text "-1", and Color does the
    ''' same.
    ''' </summary>
    Public Property ID As String = -1
    Public Property HoldStatus As Boolean = False
    Public Property StoreID As Integer = -1
    Public Property CustomerID As Integer = -1
    Public Property Total As Double = 0
    Public Property Color As String = -1
    Public Property UserID As Integer = -1
    ''' <summary>
    ''' The string literal is converted to a Date when the object is created, and its day and month
    ''' are both 01.
    ''' </summary>
    Public Property StartDate As Date = "01-01-1900"
    Public Property EndDate As Date = "01-01-1900"
End Class
