''' <summary>
''' Holds quantity and cost figures for one Barcodeno and Storeid pair. No property derives another:
''' Cost is stored as given and is not computed from Firstcost or Lastcost, and SaleQty is
''' independent of Quantity.
''' </summary>
Public Class BR_MultiStore
    Private _ID As Integer = -1
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value

        End Set
    End Property

    Private _Barcodeno As String = ""
    Public Property Barcodeno() As String
        Get
            Return _Barcodeno
        End Get
        Set(value As String)
            _Barcodeno = value
        End Set
    End Property

    Private _Storeid As Integer = -1
    Public Property Storeid() As Integer
        Get
            Return _Storeid
        End Get
        Set(value As Integer)
            _Storeid = value
        End Set
    End Property

    ''' <summary>
    ''' Quantity and the three cost fields start at -1, so 0 is a real value; an assigned -1 cannot
    ''' be told apart from a field that was never set.
    ''' </summary>
    Private _Quantity As Double = -1
    Public Property Quantity() As Double
        Get
            Return _Quantity
        End Get
        Set(value As Double)
            _Quantity = value
        End Set
    End Property

    Private _Firstcost As Double = -1
    Public Property Firstcost() As Double
        Get
            Return _Firstcost
        End Get
        Set(value As Double)
            _Firstcost = value
        End Set
    End Property

    Private _Lastcost As Double = -1
    Public Property Lastcost() As Double
        Get
            Return _Lastcost
        End Get
        Set(value As Double)
            _Lastcost = value
        End Set
    End Property

    Private _Cost As Double = -1
    Public Property Cost() As Double
        Get
            Return _Cost
        End Get
        Set(value As Double)
            _Cost = value
        End Set
    End Property
    ''' <summary>
    ''' SaleQty starts at 0 instead of -1, so a new object reads as having a sale quantity of zero
    ''' rather than an unset one.
    ''' </summary>
    Private _SaleQty As Double = 0
    Public Property SaleQty() As Double
        Get
            Return _SaleQty
        End Get
        Set(value As Double)
            _SaleQty = value
        End Set
    End Property
End Class
