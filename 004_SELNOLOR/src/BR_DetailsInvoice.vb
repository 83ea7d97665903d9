''' <summary>
''' Holds the fields of one invoice line as settable properties, with no behaviour of its own. Every
''' Integer and Double property except ReurnQty starts at -1, and strings start empty. ReurnQty
''' starts at 0 and IsReturnCheck at False, so a new instance counts as having no return until these
''' are set.
''' </summary>
Public Class BR_DetailsInvoice
    Public Property Language As Integer = -1
    Public Property SInvoiceID As Integer = -1
    Public Property SPrintNo As Integer = -1
    Public Property SBranchID As Integer = -1
    Public Property ProductBarcode As String = ""
    Public Property Price As Double = -1
    Public Property Qty As Double = -1
    Public Property ProductCost As Double = -1
    Public Property DiscountPer As Double = -1
    Public Property DisVal As Double = -1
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
    Public Property ReurnQty As Double = 0
    Public Property IsReturnCheck As Boolean = False


End Class
