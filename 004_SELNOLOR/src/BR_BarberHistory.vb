''' <summary>
''' Holds one history entry tying InvoiceID, UserID and HoldID to a range held in FDate and TDate,
''' with no logic beyond reading and writing fields.
''' </summary>
Public Class BR_BarberHistory
    Private _ID As Integer = -1
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property

    ''' <summary>
    ''' InvoiceID and UserID start at 0 rather than the -1 used for ID, so a test for "unset" must
    ''' use 0 here.
    ''' </summary>
    Private _InvoiceID As Integer = 0
    Public Property InvoiceID() As Integer
        Get
            Return _InvoiceID
        End Get
        Set(value As Integer)
            _InvoiceID = value
        End Set
    End Property

    Private _UserID As Integer = 0
    Public Property UserID() As Integer
        Get
            Return _UserID
        End Get
        Set(value As Integer)
            _UserID = value
        End Set
    End Property

    ''' <summary>
    ''' The string "1-1-1900" is converted to a Date when the object is built; day and month are
    ''' both 1, so either reading order gives 1 January 1900.
    ''' </summary>
    Private _FDate As Date = "1-1-1900"
    Public Property FDate() As Date
        Get
            Return _FDate
        End Get
        Set(value As Date)
            _FDate = value
        End Set
    End Property

    Private _TDate As Date = "1-1-1900"
    Public Property TDate() As Date
        Get
            Return _TDate
        End Get
        Set(value As Date)
            _TDate = value
        End Set
    End Property

    Private _HoldID As String = ""
    Public Property HoldID() As String
        Get
            Return _HoldID
        End Get
        Set(value As String)
            _HoldID = value
        End Set
    End Property


End Class
