''' <summary>
''' Holds one user record as plain read-write properties with no logic. Most defaults are -1, empty
''' strings or 1 January 1900 for HiredDate. IsActive starts True, UserType starts 0 and UserImg
''' starts Nothing. BranchID is a nullable Integer, so its unset state is Nothing rather than -1.
''' </summary>
Public Class BR_Users
    Public Property ID As Integer = -1
    Public Property UserName As String = ""
    Public Property UserPass As String = ""
    Public Property UserFullName As String = ""
    Public Property UserGroup As Integer = -1
    Public Property IsActive As Boolean = True
    Public Property UserLanguage As Integer = -1
    Public Property PhoneNo As String = ""
    Public Property Color As String = ""
    Public Property TextColor As String = ""
    Public Property CardNo As String = ""
    Public Property HiredDate As Date = CDate("1-1-1900")
    Public Property UserImg As Byte() = Nothing
    Public Property ShiftWorkID As Integer = -1
    Public Property HoldID As String = ""

    Public Property _Like As String = ""
    Public Property Search As String = ""

    Public Property UserType As Integer = 0
    Public Property BranchID As Integer? = Nothing
End Class
