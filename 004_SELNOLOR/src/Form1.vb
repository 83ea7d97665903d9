''' <summary>
''' Form1 itself has no members; the rest of the file holds three data records for branch, point and
''' scale settings, each a set of private fields behind get/set properties with no checks.
''' BR_Branches links to a company and BR_Points to a branch only through integer ID fields, so the
''' classes never reference one another. IDs and integer codes start at -1, text at an empty string
''' and flags at False, so an untouched instance reads as empty.
''' </summary>
Public Class Form1

End Class
''' <summary>
''' Branch record that also carries server name, database name and password strings for the branch,
''' stored and returned exactly as set.
''' </summary>
Public Class BR_Branches
    Private _ID As Integer = -1
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the owning company's ID as a number only, and stays -1 until a caller sets it.
    ''' </summary>
    Private _CompanyID As Integer = -1
    Public Property CompanyID() As Integer
        Get
            Return _CompanyID
        End Get
        Set(ByVal value As Integer)
            _CompanyID = value
        End Set
    End Property

    Private _ArName As String = ""
    Public Property ArName() As String
        Get
            Return _ArName
        End Get
        Set(ByVal value As String)
            _ArName = value
        End Set
    End Property

    Private _Phone1 As String = ""
    Public Property Phone1() As String
        Get
            Return _Phone1
        End Get
        Set(ByVal value As String)
            _Phone1 = value
        End Set
    End Property

    Private _Phone2 As String = ""
    Public Property Phone2() As String
        Get
            Return _Phone2
        End Get
        Set(ByVal value As String)
            _Phone2 = value
        End Set
    End Property

    Private _Fax As String = ""
    Public Property Fax() As String
        Get
            Return _Fax
        End Get
        Set(ByVal value As String)
            _Fax = value
        End Set
    End Property

    Private _Address1 As String = ""
    Public Property Address1() As String
        Get
            Return _Address1
        End Get
        Set(ByVal value As String)
            _Address1 = value
        End Set
    End Property

    Private _Notes As String = ""
    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(ByVal value As String)
            _Notes = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False and is set independently on each instance, with no check against other branch
    ''' instances.
    ''' </summary>
    Private _IsMaster As Boolean = False
    Public Property IsMaster() As Boolean
        Get
            Return _IsMaster
        End Get
        Set(ByVal value As Boolean)
            _IsMaster = value
        End Set
    End Property

    Private _ServerName As String = ""
    Public Property ServerName() As String
        Get
            Return _ServerName
        End Get
        Set(ByVal value As String)
            _ServerName = value
        End Set
    End Property

    Private _DBName As String = ""
    Public Property DBName() As String
        Get
            Return _DBName
        End Get
        Set(ByVal value As String)
            _DBName = value
        End Set
    End Property

    Private _DBPassword As String = ""
    Public Property DBPassword() As String
        Get
            Return _DBPassword
        End Get
        Set(ByVal value As String)
            _DBPassword = value
        End Set
    End Property

End Class
''' <summary>
''' Point record tied to its branch by BranchID, carrying names plus a group of text settings from
''' TaxBaseUrl to IncomeSourceSeq that this class only stores.
''' </summary>
Public Class BR_Points
    Private _ID As Integer = -1
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property

    Private _BranchID As Integer = -1
    Public Property BranchID() As Integer
        Get
            Return _BranchID
        End Get
        Set(ByVal value As Integer)
            _BranchID = value
        End Set
    End Property
    Private _ArName As String = ""
    Public Property ArName() As String
        Get
            Return _ArName
        End Get
        Set(ByVal value As String)
            _ArName = value
        End Set
    End Property

    Private _EnName As String = ""
    Public Property EnName() As String
        Get
            Return _EnName
        End Get
        Set(ByVal value As String)
            _EnName = value
        End Set
    End Property

    Private _PointKey As String = ""
    Public Property PointKey() As String
        Get
            Return _PointKey
        End Get
        Set(ByVal value As String)
            _PointKey = value
        End Set
    End Property

    ''' <summary>
    ''' HoldID is a String, unlike the Integer ID fields, so it can hold any text and defaults to an
    ''' empty string rather than -1.
    ''' </summary>
    Private _HoldID As String = ""
    Public Property HoldID() As String
        Get
            Return _HoldID
        End Get
        Set(ByVal value As String)
            _HoldID = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as raw text; no URL parsing or format check happens here, so any string, including an
    ''' empty one, is accepted.
    ''' </summary>
    Private _TaxBaseUrl As String = ""
    Public Property TaxBaseUrl() As String
        Get
            Return _TaxBaseUrl
        End Get
        Set(ByVal value As String)
            _TaxBaseUrl = value
        End Set
    End Property

    Private _ClientId As String = ""
    Public Property ClientId() As String
        Get
            Return _ClientId
        End Get
        Set(ByVal value As String)
            _ClientId = value
        End Set
    End Property

    Private _ClientSecret As String = ""
    Public Property ClientSecret() As String
        Get
            Return _ClientSecret
        End Get
        Set(ByVal value As String)
            _ClientSecret = value
        End Set
    End Property

    Private _TaxRegistrationNo As String = ""
    Public Property TaxRegistrationNo() As String
        Get
            Return _TaxRegistrationNo
        End Get
        Set(ByVal value As String)
            _TaxRegistrationNo = value
        End Set
    End Property

    ''' <summary>
    ''' IncomeSourceSeq is text, not a number, so leading zeros and non-digit characters are kept
    ''' exactly as set.
    ''' </summary>
    Private _IncomeSourceSeq As String = ""
    Public Property IncomeSourceSeq() As String
        Get
            Return _IncomeSourceSeq
        End Get
        Set(ByVal value As String)
            _IncomeSourceSeq = value
        End Set
    End Property

End Class
''' <summary>
''' Scale configuration whose numeric codes, paths, factor and flags are plain stored values; none
''' of them is interpreted within this class.
''' </summary>
Public Class BR_ScaleSettings
    Private _ID As Integer = -1
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property
    ''' <summary>
    ''' ScaleModel and ClassType are integer codes starting at -1; which numbers are valid is not
    ''' decided here, since the setters accept any Integer.
    ''' </summary>
    Private _ScaleModel As Integer = -1
    Public Property ScaleModel() As Integer
        Get
            Return _ScaleModel
        End Get
        Set(ByVal value As Integer)
            _ScaleModel = value
        End Set
    End Property

    Private _ClassType As Integer = -1
    Public Property ClassType() As Integer
        Get
            Return _ClassType
        End Get
        Set(ByVal value As Integer)
            _ClassType = value
        End Set
    End Property

    Private _ScaleName As String = ""
    Public Property ScaleName() As String
        Get
            Return _ScaleName
        End Get
        Set(ByVal value As String)
            _ScaleName = value
        End Set
    End Property
    ''' <summary>
    ''' ExportPath and RunPath are stored as given, so relative or empty paths pass through
    ''' unchanged.
    ''' </summary>
    Private _ExportPath As String = ""
    Public Property ExportPath() As String
        Get
            Return _ExportPath
        End Get
        Set(ByVal value As String)
            _ExportPath = value
        End Set
    End Property

    Private _RunPath As String = ""
    Public Property RunPath() As String
        Get
            Return _RunPath
        End Get
        Set(ByVal value As String)
            _RunPath = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0, unlike BR_Coins.ConversionFactor at -1, so multiplying by it before it is set
    ''' gives 0 rather than a negative result; under Double rules, dividing 5 by it unset gives
    ''' Infinity, and dividing 0 gives NaN.
    ''' </summary>
    Private _ConversionFactor As Double = 0
    Public Property ConversionFactor() As Double
        Get
            Return _ConversionFactor
        End Get
        Set(ByVal value As Double)
            _ConversionFactor = value
        End Set
    End Property

    ''' <summary>
    ''' ScaleWeight and ScalePrice are independent flags, both False by default, and both may be
    ''' True at once, since neither setter looks at the other.
    ''' </summary>
    Private _ScaleWeight As Boolean = False
    Public Property ScaleWeight() As Boolean
        Get
            Return _ScaleWeight
        End Get
        Set(ByVal value As Boolean)
            _ScaleWeight = value
        End Set
    End Property

    Private _ScalePrice As Boolean = False
    Public Property ScalePrice() As Boolean
        Get
            Return _ScalePrice
        End Get
        Set(ByVal value As Boolean)
            _ScalePrice = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False like the other flags; the class itself never reads it.
    ''' </summary>
    Private _HideFirstRow As Boolean = False
    Public Property HideFirstRow() As Boolean
        Get
            Return _HideFirstRow
        End Get
        Set(ByVal value As Boolean)
            _HideFirstRow = value
        End Set
    End Property


End Class
