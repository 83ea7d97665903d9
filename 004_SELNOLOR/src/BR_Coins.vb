''' <summary>
''' Holds one currency record as plain fields behind get/set properties, with no logic linking them
''' and no checks in any setter. Numeric fields start at -1 and text fields at an empty string, so a
''' fresh instance reads as unfilled rather than as zero or Nothing.
''' </summary>
Public Class BR_Coins
    Private _ID As Integer = -1
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property

    Private _ArEnCurrencyName As String = ""
    Public Property ArEnCurrencyName() As String
        Get
            Return _ArEnCurrencyName
        End Get
        Set(ByVal Value As String)
            _ArEnCurrencyName = Value
        End Set
    End Property

    Private _CurrencySymbol As String = ""
    Public Property CurrencySymbol() As String
        Get
            Return _CurrencySymbol
        End Get
        Set(ByVal Value As String)
            _CurrencySymbol = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts at -1, which no real count of places can equal, so an unset value stays
    ''' distinguishable from zero places.
    ''' </summary>
    Private _NumberOfDecimalPlaces As Integer = -1

    Public Property NumberOfDecimalPlaces() As Integer
        Get
            Return _NumberOfDecimalPlaces
        End Get
        Set(ByVal Value As Integer)
            _NumberOfDecimalPlaces = Value
        End Set
    End Property

    Private _ConversionFactor As Double = -1

    Public Property ConversionFactor() As Double
        Get
            Return _ConversionFactor
        End Get
        Set(ByVal Value As Double)
            _ConversionFactor = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other fields this one defaults to True, so a new instance counts as local
    ''' currency until set to False.
    ''' </summary>
    Private _LocalCurrency As Boolean = True
    Public Property LocalCurrency() As Boolean
        Get
            Return _LocalCurrency
        End Get
        Set(ByVal Value As Boolean)
            _LocalCurrency = Value
        End Set
    End Property


End Class
