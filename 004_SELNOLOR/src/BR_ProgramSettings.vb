''' <summary>
''' Settings record without logic: integers start at -1, strings empty, nothing is validated.
''' </summary>
Public Class BR_ProgramSettings
#Region "Properties"

    Public Property PointNumber() As Integer = -1
    Public Property ID() As Integer = -1
    Public Property Description() As String = ""
    Public Property Status() As String = ""
    Public Property Password() As String = ""

#End Region
End Class
