''' <summary>
''' Holds two independent data records, one for a company profile and one for a store, each exposing
''' private fields through get/set properties that keep whatever they are given. Neither class calls
''' the other or shares state; BR_Store carries only a branch ID number, not a reference. Defaults
''' make an untouched instance read as empty: -1 for IDs, empty strings for text, False for flags,
''' and one fixed parsed date for every date field.
''' </summary>
Public Class BR_CompanyInformations
    ''' <summary>
    ''' Defaults to -1 rather than 0, so an instance whose ID was never assigned stays
    ''' distinguishable from one given ID zero.
    ''' </summary>
    Private _ID As Integer = -1
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Text fields start as an empty string, so getters return "" rather than Nothing unless a
    ''' caller explicitly sets Nothing; the setter does not turn Nothing back into an empty string.
    ''' </summary>
    Private _ArName As String = ""
    Public Property ArName() As String
        Get
            Return _ArName
        End Get
        Set(ByVal Value As String)
            _ArName = Value
        End Set
    End Property

    Private _EnName As String = ""
    Public Property EnName() As String
        Get
            Return _EnName
        End Get
        Set(ByVal Value As String)
            _EnName = Value
        End Set
    End Property

    Private _CompAddress As String = ""
    Public Property CompAddress() As String
        Get
            Return _CompAddress
        End Get
        Set(ByVal Value As String)
            _CompAddress = Value
        End Set
    End Property
    Private _Phone As String = ""
    Public Property Phone() As String
        Get
            Return _Phone
        End Get
        Set(ByVal Value As String)
            _Phone = Value
        End Set
    End Property

    Private _Fax As String = ""
    Public Property Fax() As String
        Get
            Return _Fax
        End Get
        Set(ByVal Value As String)
            _Fax = Value
        End Set
    End Property

    Private _Website As String = ""
    Public Property Website() As String
        Get
            Return _Website
        End Get
        Set(ByVal Value As String)
            _Website = Value
        End Set
    End Property

    Private _Email As String = ""
    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            _Email = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the only field that starts as Nothing, so callers must check for Nothing before
    ''' reading its length. The getter hands out the stored array itself, so changing bytes through
    ''' the returned reference also changes this object's logo.
    ''' </summary>
    Private _Logo As Byte() = Nothing
    Public Property Logo() As Byte()
        Get
            Return _Logo
        End Get
        Set(ByVal Value As Byte())
            _Logo = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts False; TaxNumber and TaxDate sit beside it, but nothing here ties them to it, so they
    ''' can hold values even while this is False.
    ''' </summary>
    Private _UnderTax As Boolean = False
    Public Property UnderTax() As Boolean
        Get
            Return _UnderTax
        End Get
        Set(ByVal Value As Boolean)
            _UnderTax = Value
        End Set
    End Property

    Private _TaxNumber As String = ""
    Public Property TaxNumber() As String
        Get
            Return _TaxNumber
        End Get
        Set(ByVal Value As String)
            _TaxNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' CDate parses the string using the current culture's date settings; day and month are both 1,
    ''' so day-first and month-first cultures yield the same Date. The three date fields below
    ''' repeat this default.
    ''' </summary>
    Private _TaxDate As Date = CDate("1-1-1900")
    Public Property TaxDate() As Date
        Get
            Return _TaxDate
        End Get
        Set(ByVal Value As Date)
            _TaxDate = Value
        End Set
    End Property

    Private _StartWorkDate As Date = CDate("1-1-1900")

    Public Property StartWorkDate() As Date
        Get
            Return _StartWorkDate
        End Get
        Set(ByVal Value As Date)
            _StartWorkDate = Value
        End Set
    End Property

    ''' <summary>
    ''' StartWork and EndWork are full Date values with the same default; the setters accept them in
    ''' any order.
    ''' </summary>
    Private _StartWork As Date = CDate("1-1-1900")

    Public Property StartWork() As Date
        Get
            Return _StartWork
        End Get
        Set(ByVal Value As Date)
            _StartWork = Value
        End Set
    End Property

    Private _EndWork As Date = CDate("1-1-1900")

    Public Property EndWork() As Date
        Get
            Return _EndWork
        End Get
        Set(ByVal Value As Date)
            _EndWork = Value
        End Set
    End Property

End Class

''' <summary>
''' Store record tied to a branch only through the BranchID number; no object reference is kept, so
''' matching it to a real branch is up to the caller.
''' </summary>
Public Class BR_Store

    Private _ID As Integer = -1

    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property

    Private _BranchID As Integer = -1
    Public Property BranchID() As Integer
        Get
            Return _BranchID
        End Get
        Set(ByVal Value As Integer)
            _BranchID = Value
        End Set
    End Property

    Private _ArName As String = ""

    Public Property ArName() As String
        Get
            Return _ArName
        End Get
        Set(ByVal Value As String)
            _ArName = Value
        End Set
    End Property

    Private _EnName As String = ""

    Public Property EnName() As String
        Get
            Return _EnName
        End Get
        Set(ByVal Value As String)
            _EnName = Value
        End Set
    End Property

    Private _Phone1 As String = ""

    Public Property Phone1() As String
        Get
            Return _Phone1
        End Get
        Set(ByVal Value As String)
            _Phone1 = Value
        End Set
    End Property

    Private _Phone2 As String = ""

    Public Property Phone2() As String
        Get
            Return _Phone2
        End Get
        Set(ByVal Value As String)
            _Phone2 = Value
        End Set
    End Property

    Private _Email As String = ""

    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            _Email = Value
        End Set
    End Property

    Private _Notes As String = ""

    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(ByVal Value As String)
            _Notes = Value
        End Set
    End Property

    ''' <summary>
    ''' IsMasterStore and IsMasterCasher are separate flags, both False by default; any combination
    ''' can be set, since neither setter checks the other.
    ''' </summary>
    Private _IsMasterStore As Boolean = False
    Public Property IsMasterStore() As Boolean
        Get
            Return _IsMasterStore
        End Get
        Set(ByVal Value As Boolean)
            _IsMasterStore = Value
        End Set
    End Property

    Private _IsMasterCasher As Boolean = False
    Public Property IsMasterCasher() As Boolean
        Get
            Return _IsMasterCasher
        End Get
        Set(ByVal Value As Boolean)
            _IsMasterCasher = Value
        End Set
    End Property

End Class
