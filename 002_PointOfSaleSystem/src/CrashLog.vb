' Appends timestamped lines to a per-day log file under the machine-wide application data folder
' so startup problems can be diagnosed. Write and Trace both build the same file name and take the
' same lock. Write first forwards any exception to ErrorReporter, ignoring failures there. It then
' always records the source tag and returns the file path. Trace swallows its own errors.
Imports System.IO
Imports System.Text

''' <summary>
''' Tiny early-startup crash log — writes to %ProgramData%\ZenviVo\logs\app-yyyyMMdd.log
''' so a startup problem can be diagnosed.
''' </summary>
Public NotInheritable Class CrashLog
    ''' <summary>
    ''' Shared by Write and Trace so that lines from concurrent threads in this process are not
    ''' interleaved in the file.
    ''' </summary>
    Private Shared ReadOnly Lock As New Object()

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Folder As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ZenviVo", "logs")
        End Get
    End Property

    ''' <summary>
    ''' The header line with source is written even when ex is Nothing; only the stack text is
    ''' skipped. Unlike Trace, file errors here propagate to the caller.
    ''' </summary>
    Public Shared Function Write(source As String, ex As Exception) As String
        ' Mirror into the unified error log.
        If ex IsNot Nothing Then
            ' A failure in the unified log is ignored so that the local file write still happens.
            Try
                ErrorReporter.Record("Crash", source, ex)
                ErrorReporter.Flush()
            Catch : End Try
        End If
        SyncLock Lock
            Directory.CreateDirectory(Folder)
            ' The file name uses the local date, so entries roll into a new file at local
            ' midnight.
            Dim logPath = Path.Combine(Folder, "app-" & DateTime.Now.ToString("yyyyMMdd") & ".log")
            Dim sb As New StringBuilder()
            sb.AppendLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "  pid=" & Process.GetCurrentProcess().Id & "  [" & source & "]")
            If ex IsNot Nothing Then sb.AppendLine("  " & ex.ToString())
            File.AppendAllText(logPath, sb.ToString(), Encoding.UTF8)
            Return logPath
        End SyncLock
    End Function

    Public Shared Sub Trace(message As String)
        ' Any I/O failure goes only to debug output, so tracing can never throw into startup code.
        Try
            SyncLock Lock
                Directory.CreateDirectory(Folder)
                File.AppendAllText(Path.Combine(Folder, "app-" & DateTime.Now.ToString("yyyyMMdd") & ".log"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "  pid=" & Process.GetCurrentProcess().Id & "  " & message & Environment.NewLine, Encoding.UTF8)
            End SyncLock
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
        End Try
    End Sub
End Class
