''' <summary>
''' Holds one group entry with ArName, EnName, an image, IsActive, PrinterName and Ordered, each a
''' plain pass-through property.
''' </summary>
Public Class BR_GroupItems
    Private _ID As Integer = -1
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property

    Private _ArName As String = ""
    Public Property ArName() As String
        Get
            Return _ArName
        End Get
        Set(value As String)
            _ArName = value
        End Set
    End Property

    Private _EnName As String = ""
    Public Property EnName() As String
        Get
            Return _EnName
        End Get
        Set(value As String)
            _EnName = value
        End Set
    End Property

    ''' <summary>
    ''' GroupImage keeps the array reference it is given, so edits to that array after assignment
    ''' change what this object returns; Nothing means no image has been set.
    ''' </summary>
    Private _GroupImage() As Byte = Nothing
    Public Property GroupImage() As Byte()
        Get
            Return _GroupImage
        End Get
        Set(value As Byte())
            _GroupImage = value
        End Set
    End Property

    ''' <summary>
    ''' New groups start active until the caller clears the flag.
    ''' </summary>
    Private _IsActive As Boolean = True
    Public Property IsActive() As Boolean
        Get
            Return _IsActive
        End Get
        Set(value As Boolean)
            _IsActive = value
        End Set
    End Property

    Private _PrinterName As String = ""
    Public Property PrinterName() As String
        Get
            Return _PrinterName
        End Get
        Set(value As String)
            _PrinterName = value
        End Set
    End Property
    ''' <summary>
    ''' Ordered starts at -1 here, so an unset order can be told apart from an assigned 0.
    ''' </summary>
    Private _Ordered As Integer = -1
    Public Property Ordered() As Integer
        Get
            Return _Ordered
        End Get
        Set(value As Integer)
            _Ordered = value
        End Set
    End Property
End Class
