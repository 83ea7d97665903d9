' Bundles invoice, type, action, user, comment and branch values into one settable object.
Option Explicit On
Public Class BR_PurchaseWorkflow

    Public Property InvoiceID As Integer = -1
    Public Property TypeID As Integer = -1
    Public Property ActionID As Integer = -1
    Public Property UserID As Integer = -1
    Public Property Comment As String = ""
    Public Property BranchID As Integer = -1

End Class
