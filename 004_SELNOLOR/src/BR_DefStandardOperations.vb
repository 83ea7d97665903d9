''' <summary>
''' Holds one standard operation entry: ArDescription, EnDescription, Ordered, an image, IsActive,
''' ServiceID, StrProducts, four integer fields and VideoPath. Every property passes straight
''' through to its private field with no validation, so Width and hight may be set to zero or
''' negative values. Defaults mark unset values: -1 for ServiceID, LocationText, Location, Width and
''' hight, 0 for Ordered, empty strings for text and Nothing for the image.
''' </summary>
Public Class BR_DefStandardOperations

    Private _ID As Integer = -1
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property

    Private _ArDescription As String = ""
    Public Property ArDescription() As String
        Get
            Return _ArDescription
        End Get
        Set(value As String)
            _ArDescription = value
        End Set
    End Property

    Private _EnDescription As String = ""
    Public Property EnDescription() As String
        Get
            Return _EnDescription
        End Get
        Set(value As String)
            _EnDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Ordered starts at 0, unlike the -1 of the other integer fields, so 0 cannot distinguish an
    ''' unset order from an assigned one.
    ''' </summary>
    Private _Ordered As Integer = 0
    Public Property Ordered() As Integer
        Get
            Return _Ordered
        End Get
        Set(value As Integer)
            _Ordered = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns and the setter keeps the same array reference, not a copy, so later
    ''' changes to the caller's array show through this property; it stays Nothing until an image is
    ''' assigned.
    ''' </summary>
    Private _StandardImage() As Byte = Nothing
    Public Property StandardImage() As Byte()
        Get
            Return _StandardImage
        End Get
        Set(value As Byte())
            _StandardImage = value
        End Set
    End Property

    Private _IsActive As Boolean = True
    Public Property IsActive() As Boolean
        Get
            Return _IsActive
        End Get
        Set(value As Boolean)
            _IsActive = value
        End Set
    End Property

    Private _ServiceID As Integer = -1
    Public Property ServiceID() As Integer
        Get
            Return _ServiceID
        End Get
        Set(value As Integer)
            _ServiceID = value
        End Set
    End Property

    ''' <summary>
    ''' StrProducts is a single string; this class neither splits nor checks its contents.
    ''' </summary>
    Private _StrProducts As String = ""
    Public Property StrProducts() As String
        Get
            Return _StrProducts
        End Get
        Set(value As String)
            _StrProducts = value
        End Set
    End Property

    ''' <summary>
    ''' LocationText is an Integer and starts at -1, like Location, Width and hight.
    ''' </summary>
    Private _LocationText As Integer = -1
    Public Property LocationText() As Integer
        Get
            Return _LocationText
        End Get
        Set(value As Integer)
            _LocationText = value
        End Set
    End Property

    Private _Location As Integer = -1
    Public Property Location() As Integer
        Get
            Return _Location
        End Get
        Set(value As Integer)
            _Location = value
        End Set
    End Property

    Private _Width As Integer = -1
    Public Property Width() As Integer
        Get
            Return _Width
        End Get
        Set(value As Integer)
            _Width = value
        End Set
    End Property

    Private _hight As Integer = -1
    Public Property hight() As Integer
        Get
            Return _hight
        End Get
        Set(value As Integer)
            _hight = value
        End Set
    End Property

    Private _VideoPath As String = ""
    Public Property VideoPath() As String
        Get
            Return _VideoPath
        End Get
        Set(value As String)
            _VideoPath = value
        End Set
    End Property

End Class
