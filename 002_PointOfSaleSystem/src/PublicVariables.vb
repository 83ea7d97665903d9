' Holds application-wide settings and session values as Shared members. It also defines the
' enumerations used for language, product and user kinds, image placement, appointment states and
' payment types.
Imports Microsoft.Win32

Public Class PublicVariables
    ''' <summary>
    ''' Arabic is the default language until it is changed.
    ''' </summary>
    Public Shared Property LanguageID As Integer = Languages.Arabic


    '------
    Enum Languages
        Arabic = 1
        English = 2
    End Enum
    Enum ProductType
        Defult = 0
        Services = 1
        Production = 2

    End Enum

    Enum UserType
        Defult = 0
        Driver = 1
        barber = 2
    End Enum

    Enum ImgLocation
        TopRight = 0
        TopCenter = 1
        TopLeft = 2
        BottomRight = 3
        BottomCenter = 4
        BottomLeft = 5
        MiddleRight = 6
        MiddleCenter = 7
        MiddleLeft = 8

    End Enum

    Enum AppointmentStatus
        Draft = 1
        Approve = 2
        Reject = 3
        Pinding = 4
    End Enum


    Enum PaymentType
        Cash = 1
        Credit = 2
        Visa = 3
        Multi = 4
    End Enum


    Public Shared Property ISDelevery As Boolean = False
    Public Shared Property CustPhone As String = ""
    Public Shared Property CustAddress As String = ""
    Public Shared Property JD As Integer = 1
    Public Shared Property Fils As Integer = 1
    Public Shared Property Statment As String = ""
    Public Shared Property TotalVoucher As Double = 1
    Public Shared Property ClientID As Integer = 1
    ''' <summary>
    ''' This is the master switch for kitchen notices: when it is False, PrintNotice prints nothing.
    ''' </summary>
    Public Shared Property IsCashPrinter As Boolean = False
    Public Shared Property CashPrinterName As Object
    Public Shared Property A4Invoice As Boolean = False
    Public Shared Property BarcodePrinterName As Object
    ''' <summary>
    ''' Works together with IsDistrbuteOrderbyGroup. The single kitchen printer is used only when
    ''' this is True and that is False, and per-group printing only in the reverse case.
    ''' </summary>
    Public Shared Property IsKitchenbySetting As Boolean = False
    ''' <summary>
    ''' Typed as Object, so callers convert it with Convert.ToString before use, and a blank name
    ''' skips printing.
    ''' </summary>
    Public Shared Property KitchenPrinterName As Object
    Public Shared Property IsDistrbuteOrderbyGroup As Boolean = False
    Public Shared Property RoundQty As Object
    Public Shared Property CountCopy As Object
    Public Shared Property DisplayActive As Object
    Public Shared Property DisplayX As Object
    Public Shared Property DisplayY As Object
    Public Shared Property SalesEnterActive As Boolean = False
    Public Shared Property GenUserName As String = ""
    Public Shared Property IsResturant As Boolean = False
    ''' <summary>
    ''' A plain Shared field rather than a property. RecalcTotal passes it when totalling a hold's
    ''' lines.
    ''' </summary>
    Public Shared DefaultTaxInclusive As Boolean = True
    Public Shared Property TaxPostingEnabled As Boolean = True
    Public Const SettingTaxPostingEnabled As Integer = 22
End Class
