''' <summary>
''' Holds one unit entry tying a ProductBarcode to a MasterBarcode with UnitID, Rate, Min and Max,
''' all plain pass-through properties. Nothing in the class relates Min to Max or calculates with
''' Rate.
''' </summary>
Public Class BR_RelatedUnits
    Private _ID As Integer = -1
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property

    Private _MasterBarcode As String = ""
    Public Property MasterBarcode() As String
        Get
            Return _MasterBarcode
        End Get
        Set(value As String)
            _MasterBarcode = value
        End Set
    End Property
    Private _ItemName As String = ""
    Public Property ItemName() As String
        Get
            Return _ItemName
        End Get
        Set(value As String)
            _ItemName = value
        End Set
    End Property

    Private _ProductBarcode As String = ""
    Public Property ProductBarcode() As String
        Get
            Return _ProductBarcode
        End Get
        Set(value As String)
            _ProductBarcode = value
        End Set
    End Property

    Private _UnitID As Integer = -1
    Public Property UnitID() As Integer
        Get
            Return _UnitID
        End Get
        Set(value As Integer)
            _UnitID = value
        End Set
    End Property

    ''' <summary>
    ''' Rate starts at 0, so a quantity multiplied by an unassigned Rate gives 0; for example, 12
    ''' times 0 is 0.
    ''' </summary>
    Private _Rate As Double = 0
    Public Property Rate() As Double
        Get
            Return _Rate
        End Get
        Set(value As Double)
            _Rate = value
        End Set
    End Property

    ''' <summary>
    ''' Min and Max both start at 1, so a new entry describes the range 1 to 1; the setters do not
    ''' stop Min from exceeding Max.
    ''' </summary>
    Private _Min As Double = 1
    Public Property Min() As Double
        Get
            Return _Min
        End Get
        Set(value As Double)
            _Min = value
        End Set
    End Property

    Private _Max As Double = 1
    Public Property Max() As Double
        Get
            Return _Max
        End Get
        Set(value As Double)
            _Max = value
        End Set
    End Property

End Class
