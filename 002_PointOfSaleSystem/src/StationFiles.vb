''' <summary>
''' Where the station keeps the two small text files that travel with the
''' installation: PointNo.txt (which till this is) and BranchNo.txt (which
''' branch it belongs to).
'''
''' The files are saved in the application's data folder; when reading,
''' the data folder, the program folder and the working directory are
''' searched in that order.
'''
''' One reader, one location list: every caller goes through this class.
''' </summary>
Public NotInheritable Class StationFiles
    Private Sub New()
    End Sub

    Private Const PointFile As String = "PointNo.txt"
    Private Const BranchFile As String = "BranchNo.txt"

    ''' <summary>
    ''' %ProgramData%\ZenviVo: the stable, per-machine, writable location.
    ''' </summary>
    Public Shared ReadOnly Property DataFolder() As String
        Get
            ' CommonApplicationData is per machine, so every Windows user on the station sees
            ' the same files.
            Return System.IO.Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ZenviVo")
        End Get
    End Property

    ''' <summary>
    ''' Next to the program files; empty when it cannot be determined.
    ''' </summary>
    Private Shared ReadOnly Property AppFolder() As String
        Get
            ' An empty result is skipped by Read, like a missing folder.
            Try
                Return System.IO.Path.GetDirectoryName(Application.ExecutablePath)
            Catch ex As Exception
                Return String.Empty
            End Try
        End Get
    End Property

    Public Shared Function PointNumber() As Integer
        Dim result As Integer
        ' A missing or unreadable file, a non-number, zero or a negative number all give 0.
        If Integer.TryParse(Read(PointFile), result) AndAlso result > 0 Then Return result
        Return 0
    End Function

    Public Shared Function BranchNumber() As Integer
        Dim result As Integer
        If Integer.TryParse(Read(BranchFile), result) AndAlso result > 0 Then Return result
        Return 0
    End Function

    ''' <summary>
    ''' Only the point number decides; the branch number is not checked.
    ''' </summary>
    Public Shared Function IsConfigured() As Boolean
        Return PointNumber() > 0
    End Function

    ''' <summary>
    ''' The first location whose file has a non-blank first line wins. A file with a blank first
    ''' line does not stop the search. Only the first line is used.
    ''' </summary>
    Private Shared Function Read(ByVal fileName As String) As String
        For Each folder As String In Locations()
            Try
                If String.IsNullOrWhiteSpace(folder) Then Continue For
                Dim file As String = System.IO.Path.Combine(folder, fileName)
                If Not System.IO.File.Exists(file) Then Continue For
                Dim value As String = System.IO.File.ReadAllLines(file).FirstOrDefault()
                If Not String.IsNullOrWhiteSpace(value) Then Return value.Trim()
            Catch ex As Exception
                ' An unreadable copy is skipped; look in the next location.
            End Try
        Next
        Return String.Empty
    End Function

    Private Shared Function Locations() As String()
        ' Order matters: the data folder comes first, so values written by Save take
        ' precedence over copies elsewhere.
        Return {DataFolder, AppFolder, SafeCurrentDirectory()}
    End Function

    Private Shared Function SafeCurrentDirectory() As String
        Try
            Return System.IO.Directory.GetCurrentDirectory()
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Writes both files to the data folder. Returns False if the folder
    ''' is empty or either write fails.
    ''' </summary>
    Public Shared Function Save(ByVal pointId As Integer, ByVal branchId As Integer) As Boolean
        ' Values are written unchecked; saving 0 makes PointNumber read back 0 and
        ' IsConfigured False.
        Return WriteBoth(DataFolder, pointId, branchId)
    End Function

    Private Shared Function WriteBoth(ByVal folder As String, ByVal pointId As Integer, ByVal branchId As Integer) As Boolean
        Try
            If String.IsNullOrWhiteSpace(folder) Then Return False
            If Not System.IO.Directory.Exists(folder) Then System.IO.Directory.CreateDirectory(folder)
            ' The point file is written first, so a False result can leave the new point
            ' number next to the old branch number.
            System.IO.File.WriteAllText(System.IO.Path.Combine(folder, PointFile), pointId.ToString())
            System.IO.File.WriteAllText(System.IO.Path.Combine(folder, BranchFile), branchId.ToString())
            Return True
        Catch ex As Exception
            Log_Error("StationFiles", "WriteBoth:" & folder, ex)
            Return False
        End Try
    End Function

End Class
