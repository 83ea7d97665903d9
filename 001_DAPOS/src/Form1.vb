''' <summary>
''' Declares the Form1 class with no members of its own.
''' </summary>
Public Class Form1

End Class
