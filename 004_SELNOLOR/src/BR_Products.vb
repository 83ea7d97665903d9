''' <summary>
''' Holds one product's data as settable properties with no logic of its own; most keys and amounts
''' start at -1 and text at an empty string.
''' </summary>
Public Class BR_Products
    Public Property ID As Integer = -1
    Public Property ProductsGroup As Integer = -1
    Public Property ProductBarcode As String = ""
    Public Property SupplierInvoiceNumber As String = ""
    Public Property ProductNameAr As String = ""
    Public Property ProductNameEn As String = ""
    Public Property Tax As Integer = -1
    ''' <summary>
    ''' Qty and the cost and price fields are Double, so they can hold fractional amounts, and each
    ''' starts at -1.
    ''' </summary>
    Public Property Qty As Double = -1
    Public Property IsActive As Boolean = True
    Public Property Units As Integer = -1
    Public Property Supplier As Integer = -1
    Public Property FirstCost As Double = -1
    Public Property FinalCost As Double = -1
    Public Property Cost As Double = -1
    Public Property SellPrice As Double = -1
    Public Property Price2 As Double = -1
    Public Property Price3 As Double = -1
    Public Property LimitsDemand As Double = -1
    Public Property WarnPeriods As Double = -1
    ''' <summary>
    ''' CDate parses this text by the current culture, but reading it day-first or month-first both
    ''' give January 1, 1900.
    ''' </summary>
    Public Property EndDate As Date = CDate("01-01-1900")
    ''' <summary>
    ''' Starts as Nothing rather than an empty array, so callers must check for Nothing before
    ''' reading it.
    ''' </summary>
    Public Property Items As Byte() = Nothing
    Public Property Search As String = ""
    Public Property Like1 As String = ""
    ''' <summary>
    ''' From here most numeric defaults are 0 rather than -1; ScaleKey and StoreID still start at
    ''' -1.
    ''' </summary>
    Public Property InvoiceNo As Integer = 0
    Public Property SaleQty As Double = 0
    Public Property Discount As Double = 0
    Public Property ProductType As Integer = 0
    Public Property IsScale As Boolean = False
    Public Property ScaleKey As Integer = -1
    Public Property WithLimit As Boolean = False
    Public Property StoreID As Integer = -1
    Public Property AlternatName As String = ""
    Public Property OpAlternateName As Boolean = False
    Public Property StartBalance As Double = 0
    Public Property IsRelatedUnit As Boolean = False
    Public Property P_Max_Qnty As Double = 0

    Public Property TaxMode As Integer = 0
End Class
