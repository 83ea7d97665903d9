''' <summary>
''' Holds one time range with an active flag, each property passing straight through to its private
''' field.
''' </summary>
Public Class BR_AppointmentSettings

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
    ''' FromTime and ToTime are plain strings with no parsing or ordering check between them.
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

    ''' <summary>
    ''' New instances start active unless the caller clears the flag.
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

End Class
