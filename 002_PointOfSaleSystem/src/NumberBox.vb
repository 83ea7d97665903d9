''' <summary>The program's number box (NumericUpDown), for every screen. Mono's NumericUpDown leaves ChangingText set
''' when it rewrites its text unchanged, so the next typed edit is not read (a typed 3 stays 1); it is cleared here,
''' as .NET's own Text setter does. Its digits run left to right in a right-to-left screen too, whatever a layout
''' sets: under Mono a right-to-left box draws them under its up-down buttons.</summary>
Public Class NumberBox : Inherits NumericUpDown
    Public Overrides Property RightToLeft As RightToLeft
        Get
            Return RightToLeft.No
        End Get
        Set(value As RightToLeft)
        End Set
    End Property

    Protected Overrides Sub UpdateEditText()
        MyBase.UpdateEditText() : ChangingText = False
    End Sub
End Class
