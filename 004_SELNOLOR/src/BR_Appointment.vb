''' <summary>
''' Holds the values of one appointment as independent read/write properties with no behaviour of
''' its own. Each property reads and writes only its own private field, so no setter validates,
''' converts or cross-checks anything; for example FromTime may be set later than ToTime without
''' complaint. Numbers start at -1 and text at an empty string, so callers must compare against
''' those starting values to tell whether a field was assigned.
''' </summary>
Public Class BR_Appointment

    ''' <summary>
    ''' -1 marks an ID not yet assigned; any other value, including 0, is stored as given.
    ''' </summary>
    Private _ID As Integer = -1
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property


    Private _CustomerID As Integer = -1
    Public Property CustomerID() As Integer
        Get
            Return _CustomerID
        End Get
        Set(value As Integer)
            _CustomerID = value
        End Set
    End Property

    ''' <summary>
    ''' Date.Now is read when each instance is constructed, so a new object already carries its
    ''' creation date and time.
    ''' </summary>
    Private _AppointmentDate As Date = Date.Now
    Public Property AppointmentDate() As Date
        Get
            Return _AppointmentDate
        End Get
        Set(value As Date)
            _AppointmentDate = value
        End Set
    End Property

    Private _barberID As Integer = -1
    Public Property barberID() As Integer
        Get
            Return _barberID
        End Get
        Set(value As Integer)
            _barberID = value
        End Set
    End Property

    Private _AvalableTimeID As Integer = -1
    Public Property AvalableTimeID() As Integer
        Get
            Return _AvalableTimeID
        End Get
        Set(value As Integer)
            _AvalableTimeID = value
        End Set
    End Property

    Private _TheStatus As Integer = -1
    Public Property TheStatus() As Integer
        Get
            Return _TheStatus
        End Get
        Set(value As Integer)
            _TheStatus = value
        End Set
    End Property


    ''' <summary>
    ''' Kept as Double, so fractional minutes such as 37.5 are stored unchanged; -1 means unset.
    ''' </summary>
    Private _TotalAppointmentMinute As Double = -1
    Public Property TotalAppointmentMinute() As Double
        Get
            Return _TotalAppointmentMinute
        End Get
        Set(value As Double)
            _TotalAppointmentMinute = value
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

    ''' <summary>
    ''' Held as free text with no parsing, so whatever format the caller uses is kept as is.
    ''' </summary>
    Private _FromTime As String = ""
    Public Property FromTime() As String
        Get
            Return _FromTime
        End Get
        Set(value As String)
            _FromTime = value
        End Set
    End Property

    Private _ToTime As String = ""
    Public Property ToTime() As String
        Get
            Return _ToTime
        End Get
        Set(value As String)
            _ToTime = value
        End Set
    End Property

    Private _IsSales As Boolean = False
    Public Property IsSales() As Boolean
        Get
            Return _IsSales
        End Get
        Set(value As Boolean)
            _IsSales = value
        End Set
    End Property


End Class
