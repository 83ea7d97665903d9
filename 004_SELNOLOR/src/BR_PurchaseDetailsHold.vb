''' <summary>
''' One product line of a held purchase invoice, kept as plain properties with no logic: unit price,
''' quantity, costs, bonus, discount, tax, expiry date and totals. Every numeric field starts at -1
''' except Language, which starts at 0.
''' </summary>
Public Class BR_PurchaseDetailsHold
    Public Property Language As Integer = 0
    Public Property SInvoiceID As String = ""
    Public Property ProductBarcode As String = ""
    Public Property UnitPrice As Double = -1
    Public Property Qty As Double = -1
    Public Property ItemCost As Double = -1
    Public Property DiscountPer As Double = -1
    Public Property TaxPer As Double = -1
    ''' <summary>
    ''' Unlike serial on the sales detail line, which is a Double, this one is a Boolean flag that
    ''' defaults to False.
    ''' </summary>
    Public Property serial As Boolean = False
    Public Property PtoductsDesc As String = ""
    Public Property ServicePer As Double = -1
    Public Property GroupID As Integer = -1
    Public Property SellPrice As Double = -1
    Public Property IndexRow As Integer = -1
    Public Property ExpiryDate As Date = "01-01-1900"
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
