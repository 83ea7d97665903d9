''' <summary>
''' Holds one purchase detail line as plain read-write properties with no behavior, so callers set
''' and read each field directly. Every Double and most Integers start at -1, strings start empty,
''' both Booleans start False and ExpiryDate starts at 1 January 1900. Language is the exception,
''' starting at 0 rather than -1.
''' </summary>
Public Class BR_DetailsPurchase
	Public Property Language As Integer = 0

    Public Property SInvoiceID As Integer = -1
    Public Property ProductBarcode As String = ""
    Public Property UnitPrice As Double = -1
    Public Property Qty As Double = -1
    Public Property ItemCost As Double = -1
    Public Property DiscountPer As Double = -1
	Public Property TaxPer As Double = -1
	Public Property serial As Boolean = False
    Public Property PtoductsDesc As String = ""
    Public Property ServicePer As Double = -1
    Public Property GroupID As Integer = -1
    Public Property SellPrice As Double = -1
    Public Property IndexRow As Integer = -1
    Public Property ExpiryDate As Date = CDate("01-01-1900")
	Public Property Bouns As Double = -1
    Public Property CountInv As Integer = -1
	Public Property Recycle As Boolean = False
	Public Property TaxValue As Double = -1
	Public Property DiscountValue As Double = -1
	Public Property Total As Double = -1
	Public Property FirstCost As Double = -1
    Public Property LastCost As Double = -1
    Public Property Cost As Double = -1
End Class
