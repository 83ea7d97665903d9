''' <summary>
''' Links a ProductBarcode to a MasterBarcode with an ItemName, keeping these strings and the ID as
''' plain pass-through properties.
''' </summary>
Public Class BR_ProductsFlavor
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
    ''' Barcodes are stored exactly as given, with no format check and no check that MasterBarcode
    ''' and ProductBarcode differ.
    ''' </summary>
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

End Class
