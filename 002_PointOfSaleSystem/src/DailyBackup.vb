' Takes COPY_ONLY SQL Server backups of the database named in the app's connection string and
' records each outcome in a per-machine key=value ini file. A backup can start in four ways: a
' startup catch-up, the daily time, the last shift closing, or a Windows task. The settings
' (folder, keep count, time) and the last-run record share that ini. Every getter re-parses the
' file, and writes merge their changes into a fresh read under a type lock. RunInBackground lets
' only one thread of this process back up at a time, and Run also takes a machine-wide named
' mutex, so a run in another process is skipped rather than overlapped. Run finishes by writing
' LastAt and, on success, LastOkAt, which the scheduling checks read on their next call.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Data.SqlClient

Public NotInheritable Class DailyBackup

    ''' <summary>
    ''' The "Global\" prefix makes the mutex visible to every session on the machine, so a run
    ''' inside the app and a run from a scheduled task exclude each other.
    ''' </summary>
    Private Const MutexName As String = "Global\DeepPOS_DailyBackup"
    ''' <summary>
    ''' 0 means idle and 1 means a background backup thread exists; it is only changed through
    ''' Interlocked in RunInBackground.
    ''' </summary>
    Private Shared _running As Integer

    Private Sub New()
    End Sub

#Region "Settings (per-machine ini)"
    Private Shared ReadOnly Property IniPath() As String
        Get
            ' Resolved through AppPaths.DataFile on each access, so the ini lives in the shared
            ' machine data folder, copied once from the install folder if an old one is there.
            Return AppPaths.DataFile("backup.ini")
        End Get
    End Property

    ''' <summary>
    ''' Settings getters go through here, so a locked or unreadable ini yields defaults instead of
    ''' an exception; the empty fallback keeps the same case-insensitive key comparison as a parsed
    ''' file.
    ''' </summary>
    Private Shared Function ReadIni() As Dictionary(Of String, String)
        Try
            Return ParseIni()
        Catch ex As System.Exception
            PublicFunctions.Log_Error("DailyBackup", "ReadIni", ex)
        End Try
        Return New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    End Function

    ' Reads the ini file; read errors are passed to the caller.
    Private Shared Function ParseIni() As Dictionary(Of String, String)
        ' Keys compare case-insensitively, so "keep" and "Keep" are one setting; a later line with
        ' the same key overwrites an earlier one.
        Dim m As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If File.Exists(IniPath) Then
            For Each ln As String In File.ReadAllLines(IniPath)
                Dim i As Integer = ln.IndexOf("="c)
                ' Lines with no '=' or starting with '=' (i = 0) are skipped; only the first '='
                ' splits, so "Folder=C:\a=b" gives key Folder and value "C:\a=b".
                If i > 0 Then m(ln.Substring(0, i).Trim()) = ln.Substring(i + 1).Trim()
            Next
        End If
        Return m
    End Function

    Private Shared Sub WriteIni(ByVal changes As Dictionary(Of String, String))
        ' The type lock keeps a settings change and Run's result write on different threads from
        ' interleaving their read-merge-write cycles.
        SyncLock GetType(DailyBackup)
            Try
                ' A failed read skips the write, so existing keys are never lost.
                Dim m = ParseIni()
                For Each p As KeyValuePair(Of String, String) In changes
                    ' Only the passed keys are overwritten; setting Keep leaves Folder and the
                    ' Last* record exactly as read.
                    m(p.Key) = p.Value
                Next
                ' The whole file is rewritten from the parsed pairs, so lines without '=' in a
                ' hand-edited file are dropped.
                File.WriteAllLines(IniPath,
                    m.Select(Function(kv) kv.Key & "=" & kv.Value))
            Catch ex As System.Exception
                PublicFunctions.Log_Error("DailyBackup", "WriteIni", ex)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Where local backups go. Default (when nothing was set by the admin) is
    ''' "D:\DeepPOS\Backup" if a fixed D: drive exists locally, otherwise the
    ''' machine data folder + \Backup. Picks "D:" because a backup should not
    ''' live on the same drive as the database/app.
    ''' </summary>
    Public Shared Property Folder() As String
        Get
            Dim v As String = Nothing
            ' An empty value counts as unset, so storing a blank folder (spaces are trimmed on
            ' write) brings back the default.
            If ReadIni().TryGetValue("Folder", v) AndAlso v <> "" Then Return v
            Return DefaultFolder()
        End Get
        Set(ByVal value As String)
            ' Concatenating with "" turns Nothing into an empty string before Trim is called.
            WriteIni(New Dictionary(Of String, String) From {{"Folder", (value & "").Trim()}})
        End Set
    End Property

    ''' <summary>The default backup folder for this machine (on "D:" if present).</summary>
    Public Shared Function DefaultFolder() As String
        Try
            ' A missing D: throws or reports not ready, and a removable or network D: fails the
            ' Fixed test; all of these fall through to the machine data folder.
            Dim d As New DriveInfo("D")
            If d.IsReady AndAlso d.DriveType = DriveType.Fixed Then Return "D:\DeepPOS\Backup"
        Catch
        End Try
        Return AppPaths.DataFolder("Backup")
    End Function

    ''' <summary>Number of backups to keep in <see cref="Folder"/> (oldest deleted).</summary>
    Public Shared Property KeepCount() As Integer
        Get
            Dim v As String = Nothing, n As Integer
            ' Values that don't parse or are below 1 fall back to 7; "Keep=0" and "Keep=abc" both
            ' read as 7.
            If ReadIni().TryGetValue("Keep", v) AndAlso Integer.TryParse(v, n) AndAlso n >= 1 Then Return n
            Return 7
        End Get
        Set(ByVal value As Integer)
            ' Clamped so 0 or a negative count is stored as 1.
            WriteIni(New Dictionary(Of String, String) From {{"Keep", Math.Max(1, value).ToString()}})
        End Set
    End Property

    ''' <summary>The daily backup time. Default 23:30.</summary>
    Public Shared Property DailyTime() As TimeSpan
        Get
            Dim v As String = Nothing, t As TimeSpan
            ' A value TimeSpan cannot parse gives the 23:30 default.
            If ReadIni().TryGetValue("Time", v) AndAlso TimeSpan.TryParse(v, t) Then Return t
            Return New TimeSpan(23, 30, 0)
        End Get
        Set(ByVal value As TimeSpan)
            ' The hh\:mm format drops seconds and days, so 9:05:40 is stored as "09:05".
            WriteIni(New Dictionary(Of String, String) From {{"Time", value.ToString("hh\:mm")}})
        End Set
    End Property

    Public Shared ReadOnly Property LastSuccess() As Date
        Get
            Dim v As String = Nothing
            Dim d As Date
            ' Parsed with the invariant culture to match the "yyyy-MM-dd HH:mm:ss" stamp Run
            ' writes, so a change of regional settings doesn't break it; MinValue stands for no
            ' success yet.
            If ReadIni().TryGetValue("LastOkAt", v) AndAlso
               Date.TryParse(v, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
            Return Date.MinValue
        End Get
    End Property

    Public Shared Function StatusText() As String
        Dim m = ReadIni()
        Dim at As String = Nothing
        ' Every Run writes LastAt, failed or not, so its absence means no backup was ever
        ' attempted from this machine.
        If Not m.TryGetValue("LastAt", at) Then Return UiText.T("لم تُؤخذ نسخة من هذا الجهاز بعد.")
        Dim res As String = If(m.ContainsKey("LastResult"), m("LastResult"), "")
        Dim f As String = If(m.ContainsKey("LastFile"), m("LastFile"), "")
        Dim sz As String = If(m.ContainsKey("LastSize"), m("LastSize"), "")
        ' The result text comes first, then on a new line the file path with its formatted size
        ' when both were recorded.
        Return UiText.T("آخر نسخة: ") & at & "  —  " & res &
               If(f <> "", vbCrLf & f & If(sz <> "", "  (" & sz & ")", ""), "")
    End Function
#End Region

#Region "Scheduling"
    ''' <summary>No successful backup has been taken yet today → a backup is due.</summary>
    Public Shared Function DueToday() As Boolean
        ' Only calendar dates are compared: a success at 00:10 today keeps this False until
        ' midnight, and MinValue is always before today.
        Return LastSuccess.Date < Date.Today
    End Function

    ''' <summary>At startup: runs a backup in the background if the last successful one is older than yesterday.</summary>
    Public Shared Sub CatchUpInBackground()
        If GeneralApp.Connection.IsDiagnosticMode Then Return
        ' LastSuccess keeps its time of day, so a success at 08:00 yesterday is after yesterday's
        ' midnight and skips; one two days ago starts a run.
        If LastSuccess >= Date.Today.AddDays(-1) Then Return
        RunInBackground("startup-catchup")
    End Sub

    ''' <summary>Runs the scheduled backup once the daily time has passed and no backup was taken today.</summary>
    Public Shared Sub CheckSchedule()
        If GeneralApp.Connection.IsDiagnosticMode Then Return
        ' Every call after DailyTime on a day with no recorded success starts a run; a failed run
        ' leaves DueToday True, so the next call retries.
        If DateTime.Now.TimeOfDay >= DailyTime AndAlso DueToday() Then RunInBackground("scheduled")
    End Sub

    ''' <summary>Called after a shift is closed.</summary>
    Public Shared Sub AfterShiftClosed()
        If GeneralApp.Connection.IsDiagnosticMode Then Return
        Try
            If Not DueToday() Then Return                                          ' already backed up today
            ' Any row returned means a shift is still open, so the backup waits for the last shift
            ' to close.
            If DA_POS.DA_BeginCash.OpenSessions(-1, -1, -1).Rows.Count > 0 Then Return ' another shift still open
            RunInBackground("last-shift-closed")
        Catch ex As System.Exception
            PublicFunctions.Log_Error("DailyBackup", "AfterShiftClosed", ex)
        End Try
    End Sub

    ''' <summary>
    ''' At most one background run at a time: a second backup while this one
    ''' runs is skipped quietly, not queued. Never opens any window.
    ''' </summary>
    Public Shared Sub RunInBackground(ByVal reason As String)
        ' Atomically changes 0 to 1; if the flag was already 1 the call returns without starting a
        ' thread.
        If Interlocked.CompareExchange(_running, 1, 0) <> 0 Then Return
        ' The flag is reset in Finally, so an exception from Run can't block backups for the rest
        ' of the process.
        Dim t As New Thread(Sub()
                                Try
                                    Run(reason)
                                Finally
                                    Interlocked.Exchange(_running, 0)
                                End Try
                            End Sub) With {.IsBackground = True, .Name = "DailyBackup"}
        ' The thread is marked IsBackground, so closing the app does not wait for a backup in
        ' progress.
        t.Start()
    End Sub
#End Region

#Region "The backup itself"
    ''' <summary>Entry point for a Windows scheduled task: 0 on success, 1 on failure.</summary>
    Public Shared Function RunHeadless() As Integer
        ' The exit code follows only Result.Ok; "windows-task" ends up as LastReason in the ini.
        Dim r = Run("windows-task")
        Return If(r.Ok, 0, 1)
    End Function

    ''' <summary>
    ''' Filled in by Run; File and Message start empty so the ini and the log get "" when a run
    ''' fails before naming a file.
    ''' </summary>
    Public NotInheritable Class Result
        Public Ok As Boolean
        Public File As String = String.Empty
        Public SizeBytes As Long
        Public Seconds As Double
        Public Message As String = String.Empty
        Public Deleted As Integer
    End Class

    ''' <summary>
    ''' Takes a COPY_ONLY backup of the current database, verifies it and, for a
    ''' local server, deletes the oldest backups beyond <see cref="KeepCount"/>.
    ''' </summary>
    Public Shared Function Run(ByVal reason As String) As Result
        Dim r As New Result()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim locked As Boolean = False

        Using gate As New Mutex(False, MutexName)
            Try
                ' WaitOne(0) does not wait: if another process holds the mutex, the run is skipped
                ' with Ok False.
                Try : locked = gate.WaitOne(0)
                Catch abandoned As AbandonedMutexException
                    ' An abandoned mutex, left by a holder that ended without releasing it, is
                    ' still owned by this thread, so the run goes on.
                    locked = True
                End Try
                If Not locked Then
                    r.Message = UiText.T("نسخة أخرى جارية الآن.")
                    ' Returning here skips the ini write and the trace after the Using block, so a
                    ' skipped run leaves the last record unchanged.
                    Return r
                End If

                ' The database to back up is the InitialCatalog of the app's own connection
                ' string.
                Dim bd As New SqlConnectionStringBuilder(GeneralApp.Connection.ConStr)
                Dim db As String = bd.InitialCatalog
                If String.IsNullOrWhiteSpace(db) Then Throw New InvalidOperationException(UiText.T("لا قاعدة في سلسلة الاتصال."))

                Using con As New SqlConnection(bd.ConnectionString)
                    con.Open()

                    ' Local server: write into our archive folder; remote server: use its default backup path.
                    Dim local As Boolean = IsLocalServer(con)
                    ' Folder re-reads the ini on every call, so a changed setting applies to the
                    ' next run.
                    Dim targetDir As String = Folder
                    If local Then
                        Directory.CreateDirectory(targetDir)                                 ' our archive
                    Else
                        ' A remote server writes to its own disk, so its default backup path is
                        ' used; a null or blank answer leaves the configured Folder as the target.
                        Using c As New SqlCommand("SELECT CAST(SERVERPROPERTY('InstanceDefaultBackupPath') AS nvarchar(4000))", con)
                            Dim p As String = Convert.ToString(c.ExecuteScalar())
                            If Not String.IsNullOrWhiteSpace(p) Then targetDir = p
                        End Using
                    End If
                    ' A database "My Shop" gives "My_Shop_yyyyMMdd_HHmmss.bak", the shape Rotate
                    ' later searches for.
                    r.File = Path.Combine(targetDir, SafeName(db) & "_" & Date.Now.ToString("yyyyMMdd_HHmmss") & ".bak")

                    Dim comp As Boolean = SupportsCompression(con)
                    ' COPY_ONLY keeps this backup out of the server's regular backup chain, INIT
                    ' overwrites backup sets already in a file of that name, and CHECKSUM has the
                    ' server check page checksums while writing.
                    Using cmd As New SqlCommand("BACKUP DATABASE @db TO DISK = @f WITH COPY_ONLY, INIT, CHECKSUM" &
                                                 If(comp, ", COMPRESSION", "") & ";", con)
                        ' One hour in seconds; the SqlCommand default of 30 seconds would cut
                        ' large backups short.
                        cmd.CommandTimeout = 60 * 60
                        cmd.Parameters.AddWithValue("@db", db)
                        cmd.Parameters.AddWithValue("@f", r.File)
                        cmd.ExecuteNonQuery()
                    End Using

                    ' Verify = RESTORE VERIFYONLY; if the account lacks the permission,
                    ' the backup still stands (it was written WITH CHECKSUM).
                    Dim verified As Boolean = True
                    Try
                        ' Only error 262 is absorbed below; any other failure of the check reaches
                        ' the outer Catch and the run is recorded as failed.
                        Using v As New SqlCommand("RESTORE VERIFYONLY FROM DISK = @f WITH CHECKSUM;", con) With {.CommandTimeout = 60 * 60}
                            v.Parameters.AddWithValue("@f", r.File)
                            v.ExecuteNonQuery()
                        End Using
                    Catch ex As SqlException When ex.Number = 262
                        ' 262: permission denied
                        verified = False
                        CrashLog.Trace("Backup verify skipped (no CREATE DATABASE permission): " & r.File)
                    End Try

                    ' For a remote server this is the size msdb records for the newest backup set
                    ' of this database.
                    r.SizeBytes = BackupSize(con, db, r.File, local)
                    r.Ok = True
                    ' Rotation runs only for a local server, whose target folder this machine can
                    ' list.
                    If local Then r.Deleted = Rotate(targetDir, SafeName(db), r.File)
                    r.Message = If(verified, UiText.T("تمّت وتحقّقت"), UiText.T("تمّت (بلا تحقّق إضافي: الحساب بلا صلاحية التحقّق على الخادم)"))
                End Using

            Catch ex As System.Exception
                ' Reset explicitly, so a failure after Ok was set still records the run as failed.
                r.Ok = False
                r.Message = UiText.T("فشلت: ") & ex.Message
                PublicFunctions.Log_Error("DailyBackup", "Run:" & reason, ex)
            Finally
                If locked Then
                    ' A release error is swallowed so it cannot replace the run's result.
                    Try : gate.ReleaseMutex() : Catch : End Try
                End If
            End Try
        End Using

        r.Seconds = sw.Elapsed.TotalSeconds
        ' Invariant-culture stamp in the format LastSuccess parses back.
        Dim st As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Dim map As New Dictionary(Of String, String) From {
            {"LastAt", st}, {"LastResult", r.Message}, {"LastFile", r.File},
            {"LastSize", FormatSize(r.SizeBytes)}, {"LastReason", reason}}
        ' LastOkAt changes only on success, so after a failure DueToday and the startup catch-up
        ' still want a backup.
        If r.Ok Then map("LastOkAt") = st
        WriteIni(map)
        CrashLog.Trace("Backup " & If(r.Ok, "OK", "FAILED") & ": reason=" & reason &
                       " file=" & r.File & " size=" & FormatSize(r.SizeBytes) & " time=" & r.Seconds.ToString("0.0") & "s" &
                       " deletedOld=" & CStr(r.Deleted) & If(r.Ok, "", " error=" & r.Message))
        Return r
    End Function

    Private Shared Function IsLocalServer(ByVal con As SqlConnection) As Boolean
        ' HOST_NAME() is the workstation name this client sends, so equal names mean the server
        ' runs on this machine and shares its file paths.
        Using cmd As New SqlCommand("SELECT CASE WHEN CAST(SERVERPROPERTY('MachineName') AS nvarchar(128)) = HOST_NAME() THEN 1 ELSE 0 END", con)
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using
    End Function

    ''' <summary>Backup compression is not available on SQL Server Express (EngineEdition 4).</summary>
    Private Shared Function SupportsCompression(ByVal con As SqlConnection) As Boolean
        Try
            Using cmd As New SqlCommand("SELECT CAST(SERVERPROPERTY('EngineEdition') AS int)", con)
                ' Any other edition counts as supporting compression; a failed query turns
                ' compression off.
                Return Convert.ToInt32(cmd.ExecuteScalar()) <> 4
            End Using
        Catch ex As System.Exception
            Return False
        End Try
    End Function

    ' Size of the file if it is local, otherwise the last backup's size from msdb.
    Private Shared Function BackupSize(ByVal con As SqlConnection, ByVal db As String, ByVal bakFile As String, ByVal local As Boolean) As Long
        Try
            ' A remote backup file sits on the server's disk, so its size comes from msdb instead.
            If local AndAlso File.Exists(bakFile) Then Return New FileInfo(bakFile).Length
            Using cmd As New SqlCommand(
                "SELECT TOP (1) CAST(ISNULL(compressed_backup_size, backup_size) AS bigint) " &
                "FROM msdb.dbo.backupset WHERE database_name = @db ORDER BY backup_finish_date DESC", con)
                cmd.Parameters.AddWithValue("@db", db)
                Dim v = cmd.ExecuteScalar()
                ' No row or a NULL size gives 0, which FormatSize shows as a dash.
                Return If(v Is Nothing OrElse IsDBNull(v), 0L, Convert.ToInt64(v))
            End Using
        Catch ex As System.Exception
            Return 0
        End Try
    End Function

    ''' <summary>Deletes this database's backups beyond <see cref="KeepCount"/>, never the newest one.</summary>
    Private Shared Function Rotate(ByVal targetFolder As String, ByVal prefix As String, ByVal newest As String) As Integer
        Dim deleted As Integer = 0
        Try
            ' The timestamp part has a fixed width, so descending name order is newest first.
            Dim files = From f In New DirectoryInfo(targetFolder).GetFiles(prefix & "_????????_??????.bak") Order By f.Name Descending
            Dim lst As List(Of FileInfo) = files.ToList
            ' With KeepCount 7 and 10 matching files, the 3 oldest names are deleted.
            For Each f As FileInfo In lst.Skip(KeepCount)
                ' Guards the file just written in case clock changes sort it below the kept ones.
                If String.Equals(f.FullName, newest, StringComparison.OrdinalIgnoreCase) Then Continue For
                Try
                    ' Each delete failure is logged and skipped, and it is not counted.
                    f.Delete()
                    deleted += 1
                Catch ex As System.Exception
                    PublicFunctions.Log_Error("DailyBackup", "Rotate:" & f.Name, ex)
                End Try
            Next
        Catch ex As System.Exception
            PublicFunctions.Log_Error("DailyBackup", "Rotate", ex)
        End Try
        Return deleted
    End Function

    Private Shared Function SafeName(ByVal db As String) As String
        Dim n As String = db
        For Each c As Char In Path.GetInvalidFileNameChars()
            ' Invalid file-name characters and spaces become '_', giving the same prefix for the
            ' file name and for Rotate's search.
            n = n.Replace(c, "_"c)
        Next
        Return n.Replace(" "c, "_"c)
    End Function

    Public Shared Function FormatSize(ByVal bytes As Long) As String
        ' BackupSize returns 0 when it cannot find a size, so 0 shows as a dash.
        If bytes <= 0 Then Return "—"
        ' 512,000 bytes gives "500 KB"; 5,242,880 bytes gives "5.0 MB".
        If bytes < 1024 * 1024 Then Return (bytes / 1024.0).ToString("0") & " KB"
        Return (bytes / 1024.0 / 1024.0).ToString("0.0") & " MB"
    End Function
#End Region

End Class
