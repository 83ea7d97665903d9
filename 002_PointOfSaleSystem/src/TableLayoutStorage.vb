''' <summary>
''' Persists control positions as text lines of name, left and top, one file per instance, and reads
''' them back into a name-to-point map. ForHoldTables builds a path that depends on the station's
''' branch number.
''' </summary>
Public Class TableLayoutStorage
    Private ReadOnly _filePath As String

    Public Sub New(filePath As String)
        _filePath = filePath
    End Sub

    Public Shared Function ForHoldTables() As TableLayoutStorage
        ' If reading the branch number throws, the error is swallowed and 0 is used, giving
        ' holdlayout-b0.txt.
        Dim branch As Integer = 0

        Try
            branch = StationFiles.BranchNumber()
        Catch ex As Exception

        End Try

        Return New TableLayoutStorage(
            AppPaths.DataFile(
                "holdlayout-b" & branch & ".txt",
                "holdlayout.txt"
            )
        )
    End Function

    Public Function LoadLayout() As Dictionary(Of String, Point)
        Dim result As New Dictionary(Of String, Point)
        Dim lines As String()

        Try
            If Not IO.File.Exists(_filePath) Then Return result

            lines = IO.File.ReadAllLines(_filePath)

        Catch ex As Exception
            PublicFunctions.Log_Error("TableLayoutStorage", "LoadLayout:" & _filePath, ex)
            Return result
        End Try

        ' Only lines with exactly three comma-separated parts are kept, and Val yields 0 for
        ' non-numeric text. A repeated name keeps its last position, so "T5,120,40" maps T5 to
        ' (120, 40).
        For Each line In lines
            Dim parts = line.Split(","c)
            If parts.Length = 3 Then
                result(parts(0)) = New Point(CInt(Val(parts(1))), CInt(Val(parts(2))))
            End If
        Next

        Return result
    End Function

    Public Function SaveLayout(panel As Control) As Boolean
        Dim lines As New List(Of String)

        For Each ctrl As Control In panel.Controls
            lines.Add(ctrl.Name & "," & ctrl.Left & "," & ctrl.Top)
        Next

        Try
            ' Replaces the whole file with every child's current position; any failure is logged
            ' and reported as False.
            IO.File.WriteAllLines(_filePath, lines)
            Return True
        Catch ex As Exception
            PublicFunctions.Log_Error("TableLayoutStorage", "SaveLayout:" & _filePath, ex)
            Return False
        End Try
    End Function

End Class
