Imports System.IO

''' <summary>
''' PNG icon art from the Icons folder (beside the program, or under the working directory as the
''' main window's buttons read it), scaled and cached per name and size. Nothing when the file is missing.
''' </summary>
Public NotInheritable Class IconStore

    Private Shared ReadOnly _cache As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)

    Private Sub New()
    End Sub

    Public Shared Function GetIcon(name As String, size As Integer) As Image
        If String.IsNullOrEmpty(name) OrElse size <= 0 Then Return Nothing
        Dim key = name & "|" & size
        SyncLock _cache
            Dim hit As Image = Nothing
            If _cache.TryGetValue(key, hit) Then Return hit
        End SyncLock

        Dim img As Image = Nothing
        For Each folder In {AppPaths.InstallFolder, Directory.GetCurrentDirectory()}
            Dim file = Path.Combine(folder, "Icons", name)
            If Not System.IO.File.Exists(file) Then Continue For
            Try
                Using src As New Bitmap(file)
                    img = New Bitmap(src, New Size(size, size))
                End Using
                Exit For
            Catch ex As Exception
                PublicFunctions.Log_Error("IconStore", "GetIcon:" & name, ex)
            End Try
        Next

        SyncLock _cache
            _cache(key) = img
        End SyncLock
        Return img
    End Function

End Class
