''' <summary>
''' Empty class that declares no members, so it holds no data or behavior.
''' </summary>
Public Class Invoice

End Class
