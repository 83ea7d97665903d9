''' <summary>
''' Kind of business a point is set up for (BusinessProfile stores it per point as an integer).
''' </summary>
Public Enum BusinessKind
    NotSet = 0
    Restaurant = 1
    Cafe = 2
    Supermarket = 3
    RetailShop = 4
    Salon = 5
End Enum

''' <summary>
''' Purchase-cycle document types; the integer is the TypeID stored with each document.
''' </summary>
Public Enum PurchaseDocType
    Purchase = 1
    PurchaseReturn = 2
    PurchaseRequest = 3
    Rfq = 4
    SupplierQuotation = 5
    PurchaseOrder = 6
    GoodsReceipt = 7
End Enum

''' <summary>
''' Status of a purchase-cycle document; the integer is the DocStatus stored with it.
''' </summary>
Public Enum DocStatus
    Draft = 0
    PendingApproval = 1
    Approved = 2
    Rejected = 3
    Cancelled = 4
    Sent = 5
    PartiallyReceived = 6
    FullyReceived = 7
    Invoiced = 8
    Completed = 9
    Posted = 10
    Overdue = 11
End Enum

''' <summary>
''' Workflow actions on a purchase-cycle document.
''' </summary>
Public Enum PurchaseAction
    Submit = 1
    Approve = 2
    Reject = 3
    Send = 4
    Cancel = 5
    Close = 6
    Reopen = 7
End Enum

Public Enum FormMode
    [New] = 0
    Edit = 1
End Enum

Public Enum ToastKind
    Info = 0
    Success = 1
    Warning = 2
    [Error] = 3
End Enum

''' <summary>
''' What is sent to the tax e-invoicing system: a new invoice, a return of an invoice, or a
''' return without a reference to an invoice.
''' </summary>
Public Enum enInvoiceTypeTransfer
    InvoiceNew = 1
    InvoiceRetrun = 2
    InvoiceRetrunWithoutInvoiceReference = 3
End Enum

''' <summary>
''' Stock document types (the @DocType byte of SP_StockDoc).
''' </summary>
Public Enum DocType As Byte
    StockCount = 1
    TransferWarehouseToWarehouse = 2
End Enum

''' <summary>
''' Row ids of the program settings table, as read through PublicFunctions.Selectby.
''' </summary>
Public Enum ProgramSettings
    ReceivedInInvoice = 11
    AutoHold = 14
End Enum

''' <summary>
''' The interface languages, with the values of PublicVariables.Languages.
''' </summary>
Public Enum MyEnum
    Arabic_Language = PublicVariables.Languages.Arabic
    English_Language = PublicVariables.Languages.English
End Enum

Public Class Global_ZALDAFEN
    Public Enum enuLanguage
        Arabic = PublicVariables.Languages.Arabic
        English = PublicVariables.Languages.English
    End Enum
End Class
