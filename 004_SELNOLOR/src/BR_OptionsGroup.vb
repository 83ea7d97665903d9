''' <summary>
''' Holds one options group with ID, ArName, EnName and an active flag, each read and written
''' directly.
''' </summary>
Public Class BR_OptionsGroup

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
    ''' IsActive starts False here, so a new group stays inactive until the caller sets it, unlike
    ''' the classes whose flag starts True.
    ''' </summary>
    Private _IsActive As Boolean = False
    Public Property IsActive() As Boolean
        Get
            Return _IsActive
        End Get
        Set(value As Boolean)
            _IsActive = value
        End Set
    End Property

End Class
