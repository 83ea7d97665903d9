' Holds one opening cash amount per point, date and user, as plain settable properties.
Option Explicit On
Public Class BR_BeginCash
    Public Property ID As Integer = -1
    Public Property PointID As Integer = -1
    Public Property OnDate As Date = "01-01-1900"
    Public Property CashValue As Double = 0.0
    Public Property UserID As Integer = -1

End Class
