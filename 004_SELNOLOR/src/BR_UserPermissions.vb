''' <summary>
''' Holds one permissions record as plain read-write properties with no logic. Every Boolean starts
''' False, the three Double values (DiscountLimit, DiscountLimitVal, OpenBalVal) start at -1 and ID
''' and GroupUserID start at -1. Each of the four Allow properties sits beside a string property of
''' matching name (ItemsPassword, ExitSys, OpenCash, Hold), and each of those strings starts empty.
''' </summary>
Public Class BR_UserPermissions
    Public Property ID As Integer = -1
    Public Property GroupUserID As Integer = -1
    Public Property OpenDrawer As Boolean = False
    Public Property ChangeSalePrice As Boolean = False
    Public Property PrintSalesReport As Boolean = False
    Public Property ChangePermissions As Boolean = False
    Public Property ChangeinBillsSum As Boolean = False
    Public Property UpdateUsersPass As Boolean = False
    Public Property AllowRetrieve As Boolean = False
    Public Property PrintBills As Boolean = False
    Public Property UpdateBills As Boolean = False
    Public Property DiscountLimit As Double = -1
    Public Property DiscountLimitVal As Double = -1
    Public Property OpenBalVal As Double = -1

    Public Property AllowItemsPassword As Boolean = False
    Public Property ItemsPassword As String = ""
    Public Property AllowExitSys As Boolean = False
    Public Property ExitSys As String = ""
    Public Property AllowOpenCash As Boolean = False
    Public Property OpenCash As String = ""
    Public Property AllowHold As Boolean = False
    Public Property Hold As String = ""
End Class
