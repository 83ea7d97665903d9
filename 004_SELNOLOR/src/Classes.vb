''' <summary>
''' Plain data holders, one per record kind (taxes, units, user groups, customers, suppliers and
''' their groups, employee clock entries, shifts), with no behaviour of their own. Every property is
''' an auto-property with a fixed starting value, so a new instance reads as not yet filled: -1 for
''' IDs and numeric fields, empty strings for text, and 1 January 1900 for most dates.
''' </summary>
Public Class BR_Tax
    Public Property ID() As Integer = -1
    Public Property ArTax() As String = ""
    Public Property EnTax() As String = ""
    ''' <summary>
    ''' Kept as text, so any numeric use of the tax value needs a conversion by the caller.
    ''' </summary>
    Public Property TaxValue() As String = ""
    Public Property IsActive() As Boolean = False
End Class


Public Class BR_Units
    Public Property ID() As Integer = -1
    Public Property ArName() As String = ""
    Public Property EnName() As String = ""

End Class


Public Class BR_UserGroup
    Public Property ID() As Integer = -1
    Public Property TypeGroupID() As Integer = -1
    Public Property ArName() As String = ""
    Public Property EnName() As String = ""
End Class

Public Class BR_Customers
    Public Property ID() As Integer = -1
    Public Property GroupID() As Integer = -1
    Public Property CustName() As String = ""
    Public Property Phone1() As String = ""
    Public Property Phone2() As String = ""
    Public Property Fax() As String = ""
    Public Property Address1() As String = ""
    Public Property Email() As String = ""
    Public Property Notes() As String = ""
    Public Property PriceType() As Integer = -1
    Public Property PayType() As Integer = -1
    ''' <summary>
    ''' Discount, MaxLimit and CustBalance also start at -1, the same unset value used for the IDs,
    ''' rather than 0.
    ''' </summary>
    Public Property Discount() As Double = -1
    Public Property IsActive() As Boolean = True
    ''' <summary>
    ''' The string literal is turned into a Date by VB's implicit conversion when the object is
    ''' built; since day and month are both 1, "1-1-1900" gives 1 January 1900 whether the culture
    ''' reads day or month first.
    ''' </summary>
    Public Property RegisterDate() As Date = "1-1-1900"
    Public Property CardNo() As String = ""
    Public Property MaxLimit() As Double = -1
    Public Property CustBalance() As Double = -1

End Class


Public Class BR_CustomersGroups
    Public Property ID() As Integer = -1
    Public Property ArName() As String = ""
    Public Property EnName() As String = ""
    Public Property IsActive() As Boolean = True
End Class


Public Class BR_SuppliersGroup
    Public Property ID() As Integer = -1
    Public Property ArName() As String = ""
    Public Property EnName() As String = ""
    Public Property IsActive() As Boolean = True
End Class


Public Class BR_Suppliers
    Public Property ID() As Integer = -1
    Public Property GroupID() As Integer = -1
    Public Property SuppName() As String = ""
    Public Property PersonName() As String = ""
    Public Property Address() As String = ""
    Public Property Phone1() As String = ""
    Public Property Phone2() As String = ""
    Public Property Fax() As String = ""
    Public Property Email() As String = ""
    Public Property Notes() As String = ""
    Public Property RegisterDate() As Date = "01-01-1900"
End Class

Public Class BR_EmployeesWork
    Public Property ID() As Integer = -1
    Public Property UserId() As Integer = -1
    Public Property TodayDate() As Date = " 01-01-1900"
    Public Property ActionDate() As Date = "01-01-1900"
    Public Property ActionTime() As Date = "01-01-1900"
    Public Property InOrOut() As Integer = -1
    Public Property Fdate() As Date = "01-01-1900"
    Public Property TDate() As Date = "01-01-1900"
End Class


Public Class BR_ShiftWork
    Public Property ID() As Integer = -1
    Public Property ArName() As String = ""
    Public Property EnName() As String = ""
    ''' <summary>
    ''' "00:00" converts to a Date holding only a time of midnight, so its date part is the default
    ''' 1 January 0001, not 1900 like the other classes' dates.
    ''' </summary>
    Public Property StartShift() As Date = "00:00"
    Public Property EndShift() As Date = "00:00"
End Class
