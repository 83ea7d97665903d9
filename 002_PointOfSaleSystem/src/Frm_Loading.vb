''' <summary>
''' Declares a form class that has no members or handlers of its own.
''' </summary>
Public Class Frm_Loading

End Class
