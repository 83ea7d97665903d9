Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Additive schema migrations: every .sql under General/Migrations is an embedded resource.
''' On startup EnsureUpToDate() applies whatever is pending and leaves every already-applied one untouched.
''' On failure the exception is logged (CrashLog) and the user is told that nothing in the data was changed.
''' </summary>
Partial Public NotInheritable Class DatabaseUpgrader

    ''' <summary>
    ''' Only manifest resources starting with this prefix count as migrations. If none match,
    ''' EnsureUpToDate returns True without touching the database. The prefix is cut off, so
    ''' recorded names never include it.
    ''' </summary>
    Public Const ResourcePrefix As String = "DeepPOS.Migrations."

    Private Const LockName As String = "DeepPOS.SchemaUpgrade"

    ''' <summary>
    ''' A separator is a line holding only GO, optionally followed by a -- comment. "GO 2" is
    ''' not a separator and stays inside the batch. Any bare GO line splits, even one inside a
    ''' string or block comment. $ matches only before \n, which is why SplitBatches turns CRLF
    ''' into LF first.
    ''' </summary>
    Private Shared ReadOnly GoLine As New Regex("^[ \t]*GO[ \t]*(?:--[^\n]*)?$",
                                                RegexOptions.IgnoreCase Or RegexOptions.Multiline)

    '! Procedures named by a CREATE OR ALTER may be absent on old databases; a body-less stub is created first so the
    'script can run, and the CREATE OR ALTER of the same name then replaces the stub.
    Private Shared ReadOnly CreateOrAlterProc As New Regex("CREATE\s+OR\s+ALTER\s+PROC(?:EDURE)?\s+(?:\[?dbo\]?\.)?\[?([A-Za-z_][A-Za-z0-9_]*)\]?",
                                                           RegexOptions.IgnoreCase Or RegexOptions.Compiled)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Checksum is the lowercase hex SHA-256 of the raw file bytes. That is 64 characters, the
    ''' width of Tbl_SchemaMigrations.Checksum.
    ''' </summary>
    Public NotInheritable Class Migration
        Public Property Name As String
        Public Property Sql As String
        Public Property Checksum As String
    End Class

    Public NotInheritable Class Result
        Public Property Success As Boolean
        Public Property Applied As New List(Of String)
        Public Property Skipped As New List(Of String)
        Public Property FailedMigration As String = String.Empty
        Public Property Message As String = String.Empty
    End Class

    'Every embedded .sql, name-sorted = apply order (yyyyMMdd[.seq]_slug.sql -> lexicographic is chronological).
    Public Shared Function EmbeddedMigrations() As List(Of Migration)
        Dim asm As Assembly = GetType(DatabaseUpgrader).Assembly
        Dim list As New List(Of Migration)
        ' The sort is ordinal, so the order never depends on the machine culture. For the same
        ' day prefix, "yyyyMMdd_x.sql" sorts before "yyyyMMdd.2_x.sql" because the sort key
        ' turns the first '_' into a space (0x20), which precedes '.' (0x2E).
        For Each res As String In asm.GetManifestResourceNames().Where(Function(n) n.StartsWith(ResourcePrefix, StringComparison.Ordinal)).OrderBy(Function(n) ApplyOrderKey(n), StringComparer.Ordinal)
            Dim bytes As Byte()
            Using stream As Stream = asm.GetManifestResourceStream(res)
                Using ms As New MemoryStream()
                    stream.CopyTo(ms)
                    bytes = ms.ToArray()
                End Using
            End Using
            ' The name without the prefix is the key AllApplied looks up. Renaming a file
            ' therefore makes it a new, pending migration.
            list.Add(FromBytes(res.Substring(ResourcePrefix.Length), bytes))
        Next
        Return list
    End Function

    Private Shared Function ApplyOrderKey(n As String) As String
        Dim i As Integer = n.IndexOf("_"c, ResourcePrefix.Length)
        Return If(i < 0, n, n.Substring(0, i) & " " & n.Substring(i + 1))
    End Function

    Public Shared Function FromBytes(name As String, bytes As Byte()) As Migration
        Dim sql As String
        ' A byte-order mark is detected and dropped from the text, but the hash below still
        ' covers it. Re-saving a file with or without a BOM changes the checksum while the SQL
        ' stays the same.
        Using reader As New StreamReader(New MemoryStream(bytes), Encoding.UTF8, True)
            sql = reader.ReadToEnd()
        End Using
        ' Checksum = content hash, so tampering with an already-applied file is detectable, not trusted silently.
        Using sha As SHA256 = SHA256.Create()
            Return New Migration With {.Name = name, .Sql = sql,
                                       .Checksum = BitConverter.ToString(sha.ComputeHash(bytes)).Replace("-", "").ToLowerInvariant()}
        End Using
    End Function

    Public Shared Function FromText(name As String, sql As String) As Migration
        ' Encoding.UTF8.GetBytes writes no BOM. This checksum equals that of a BOM-less UTF-8
        ' file with the same text, not one saved with a BOM.
        Return FromBytes(name, Encoding.UTF8.GetBytes(sql))
    End Function

    Public Shared Function SplitBatches(sql As String) As List(Of String)
        ' Batches that are empty or hold only comments are dropped. Kept batches are trimmed
        ' but keep their comments.
        Return GoLine.Split(sql.Replace(vbCrLf, vbLf)).Select(Function(b) b.Trim()).
               Where(Function(b) StripComments(b).Trim().Length > 0).ToList()
    End Function

    Private Shared Function StripComments(batch As String) As String
        ' Used only to test for emptiness. The match is non-greedy with Singleline, so a block
        ' comment may span lines and text between two block comments survives.
        Dim noBlock As String = Regex.Replace(batch, "/\*.*?\*/", "", RegexOptions.Singleline)
        Return Regex.Replace(noBlock, "--[^\n]*", "")
    End Function

    '! Every file is a NEW timestamped .bak (nothing is deleted or rotated).
    Private Shared Sub BackupBeforeUpgrade(con As SqlConnection, firstMigration As String, say As Action(Of String))
        Try
            'The backup has to be written by the engine itself to a path it owns; a remote instance or one without
            'a default backup path is skipped here, never failed.
            Using c As New SqlCommand("IF CAST(SERVERPROPERTY('MachineName') AS nvarchar(128)) <> HOST_NAME() " & _
                                      "BEGIN SELECT N'remote'; RETURN; END " & _
                                      "DECLARE @dir nvarchar(4000) = CAST(SERVERPROPERTY('InstanceDefaultBackupPath') AS nvarchar(4000)); " & _
                                      "IF @dir IS NULL BEGIN SELECT N'no-path'; RETURN; END " & _
                                      "DECLARE @file nvarchar(4000) = @dir + CASE WHEN RIGHT(@dir, 1) = N'\' THEN N'' ELSE N'\' END " & _
                                      "+ DB_NAME()   " & _
                                      "+ N'_pre-' + LEFT(@m, 3) + N'_' + FORMAT(SYSDATETIME(), N'yyyyMMdd_HHmmss') + N'.bak'; " & _
                                      "DECLARE @db sysname = DB_NAME(); BACKUP DATABASE @db TO DISK = @file WITH COPY_ONLY, INIT, CHECKSUM; " & _
                                      "SELECT @file;", con)
                ' 15 minutes, since a large database can take longer than the default 30 s.
                ' COPY_ONLY keeps this backup out of the regular backup sequence.
                c.CommandTimeout = 900
                ' Only the first three characters reach the file name. For example,
                ' "BranchCleanup" gives <db>_pre-Bra_yyyyMMdd_HHmmss.bak.
                c.Parameters.AddWithValue("@m", firstMigration)
                ' Logs the backup path, or "remote" / "no-path" when the batch skipped the
                ' backup.
                say("pre-upgrade backup: " & Convert.ToString(c.ExecuteScalar()))
            End Using
        Catch ex As Exception
            say("pre-upgrade backup skipped: " & ex.Message)   'a failed backup must never block opening the app
        End Try
    End Sub

    ''' <summary>
    ''' True only when every embedded migration is recorded under its name (case-insensitive)
    ''' with the same checksum. A changed file counts as not applied. Rows for files no longer
    ''' embedded are ignored. A missing table yields no result set, so the dictionary stays
    ''' empty.
    ''' </summary>
    Private Shared Function AllApplied(con As SqlConnection, migrations As IList(Of Migration)) As Boolean
        Dim have As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Using cmd As New SqlCommand("IF OBJECT_ID(N'dbo.Tbl_SchemaMigrations', N'U') IS NOT NULL " & _
                                    "SELECT Name, Checksum FROM dbo.Tbl_SchemaMigrations", con)
            Using r As SqlDataReader = cmd.ExecuteReader()
                While r.Read()
                    have(r.GetString(0)) = r.GetString(1)
                End While
            End Using
        End Using
        Dim existing As String = Nothing
        Return migrations.All(Function(m) have.TryGetValue(m.Name, existing) AndAlso
                                          String.Equals(existing, m.Checksum, StringComparison.OrdinalIgnoreCase))
    End Function

    '! A restore can strip reference data: when the account map or the accounting mode is missing, the accounting
    '! keys are re-seeded and the default links restored.
    Private Shared Sub EnsureSeeds(con As SqlConnection, say As Action(Of String))
        Try
            Using c As New SqlCommand("IF OBJECT_ID(N'dbo.SP_Acc_EnsureKeys') IS NOT NULL " & _
                                      "AND (NOT EXISTS (SELECT 1 FROM dbo.Acc_AccountMap) " & _
                                      "   OR NOT EXISTS (SELECT 1 FROM dbo.Acc_Settings WHERE [Key] = 'AccountingMode')) " & _
                                      "BEGIN EXEC dbo.SP_Acc_EnsureKeys; EXEC dbo.SP_Acc_LinkDefaults @UserID = NULL; SELECT 1; END " & _
                                      "ELSE SELECT 0;", con)
                c.CommandTimeout = 60
                ' The batch selects 1 only when it ran both procedures. If SP_Acc_LinkDefaults
                ' fails, SP_Acc_EnsureKeys has already run outside any transaction and its
                ' rows stay.
                If Convert.ToInt32(c.ExecuteScalar()) = 1 Then say("accounting keys re-seeded")
            End Using
        Catch ex As Exception
            say("EnsureSeeds: " & ex.Message)   'a seed can never block the app
        End Try
    End Sub

    '! Documents whose accounting posting was queued are retried here, in one autocommitted call.
    Private Shared Sub PostQueuedAfterUpgrade(con As SqlConnection, say As Action(Of String))
        Try
            ' Only entries with Attempts = 0 trigger the retry. When nothing qualifies, no
            ' result set comes back and nothing is logged. Otherwise the first row is read by
            ' position as (posted, still pending).
            Using c As New SqlCommand("IF OBJECT_ID(N'dbo.Acc_PostingQueue', N'U') IS NOT NULL AND OBJECT_ID(N'dbo.SP_Acc_RetryPending') IS NOT NULL " & _
                                      "   AND EXISTS (SELECT 1 FROM dbo.Acc_PostingQueue WHERE Attempts = 0) " & _
                                      "BEGIN EXEC dbo.SP_Acc_RetryPending @UserID = NULL; END", con)
                ' 10 minutes.
                c.CommandTimeout = 600
                Using r As SqlDataReader = c.ExecuteReader()
                    If r.Read() Then say("queued postings: posted " & Convert.ToString(r(0)) & ", still pending " & Convert.ToString(r(1)))
                End Using
            End Using
        Catch ex As Exception
            say("PostQueuedAfterUpgrade: " & ex.Message)
            PublicFunctions.Log_Error("DatabaseUpgrader", "PostQueuedAfterUpgrade", ex)
        End Try
    End Sub

    '! Leftover branches are cleaned up (archived and removed) by SP_Branch_CleanupLeftovers, after a backup when
    '! none was taken yet; each branch's outcome goes to the log.
    Private Shared Sub CleanupBranchesAfterUpgrade(con As SqlConnection, say As Action(Of String), backedUp As Boolean)
        Try
            Using chk As New SqlCommand("IF OBJECT_ID(N'dbo.FN_Branch_Leftovers') IS NULL SELECT 0 ELSE SELECT COUNT(*) FROM dbo.FN_Branch_Leftovers();", con)
                If Convert.ToInt32(chk.ExecuteScalar()) = 0 Then Return   'nothing stranded — the common path is this one cheap query
            End Using
            ' Cleanup goes on even when this backup is skipped or fails, because
            ' BackupBeforeUpgrade never throws.
            If Not backedUp Then BackupBeforeUpgrade(con, "BranchCleanup", say)
            Dim passOnce As New SqlCommand("EXEC dbo.SP_Branch_CleanupLeftovers @UserID = 0;", con)
            ' One hour for the whole pass. The Using below disposes the command.
            passOnce.CommandTimeout = 3600
            Using c As SqlCommand = passOnce
                Using r As SqlDataReader = c.ExecuteReader()
                    While r.Read()
                        ' Each row must carry BranchID, Ok, ArchiveId and Message. A missing
                        ' column or a NULL Ok throws and ends the report at that row. Example
                        ' line: "branch cleanup: branch 7 archived+removed (archive 12) done".
                        Dim dev As String = "branch cleanup: branch " & Convert.ToString(r("BranchID")) &
                                            If(Convert.ToBoolean(r("Ok")), " archived+removed (archive ", " FAILED (") &
                                            Convert.ToString(r("ArchiveId")) & ") " & Convert.ToString(r("Message"))
                        say(dev)
                        CrashLog.Trace(dev)
                    End While
                End Using
            End Using
        Catch ex As Exception
            say("CleanupBranchesAfterUpgrade: " & ex.Message)   'a cleanup problem must never block the app
            PublicFunctions.Log_Error("DatabaseUpgrader", "CleanupBranchesAfterUpgrade", ex)
        End Try
    End Sub

    Private Shared Sub EnsureTables(con As SqlConnection)
        ' Each table is created only when it is missing, so this can run on every start. Name
        ' is limited to 200 characters, and Message to 2000, matching the cut in WriteLog.
        ' AppliedBy, AppliedAt and Host default to the server login, the server time and the
        ' client host name.
        Using cmd As New SqlCommand("IF OBJECT_ID(N'dbo.Tbl_SchemaMigrations', N'U') IS NULL " & _
            "CREATE TABLE dbo.Tbl_SchemaMigrations (" & _
                "Name nvarchar(200) NOT NULL CONSTRAINT PK_Tbl_SchemaMigrations PRIMARY KEY, " & _
                " Checksum varchar(64) NOT NULL, " & _
                "AppliedAt datetime2(0) NOT NULL CONSTRAINT DF_SchemaMigrations_At DEFAULT (SYSDATETIME()), " & _
                " AppliedBy nvarchar(128) NOT NULL CONSTRAINT DF_SchemaMigrations_By DEFAULT (SUSER_SNAME())); " & _
            "IF OBJECT_ID(N'dbo.Tbl_SchemaMigrationLog', N'U') IS NULL " & _
            "CREATE TABLE dbo.Tbl_SchemaMigrationLog (" & _
                "ID bigint IDENTITY(1,1) NOT NULL CONSTRAINT PK_Tbl_SchemaMigrationLog PRIMARY KEY, " & _
                " AtTime datetime2(0) NOT NULL CONSTRAINT DF_SchemaMigrationLog_At DEFAULT (SYSDATETIME()), Name nvarchar(200) NOT NULL, " & _
                " Ok bit NOT NULL, Message nvarchar(2000) NULL, DurationMs int NULL, Host nvarchar(128) NULL " & _
                    "CONSTRAINT DF_SchemaMigrationLog_Host DEFAULT (HOST_NAME()), " & _
                " AppVersion nvarchar(40) NULL);", con)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub WriteLog(con As SqlConnection, name As String, ok As Boolean, message As String, ms As Long)
        Try
            Using c As New SqlCommand("INSERT INTO dbo.Tbl_SchemaMigrationLog " & _
                "(Name, Ok, Message, DurationMs, AppVersion) VALUES (@n, @o, @m, @d, @v);", con)
                c.Parameters.AddWithValue("@n", name)
                c.Parameters.AddWithValue("@o", ok)
                ' Left returns the whole string when it is shorter than 2000.
                c.Parameters.AddWithValue("@m", If(message Is Nothing, DBNull.Value, DirectCast(Left(message, 2000), Object)))
                ' Caps the duration at Integer.MaxValue (about 24.8 days) so CInt cannot
                ' overflow.
                c.Parameters.AddWithValue("@d", CInt(Math.Min(ms, Integer.MaxValue)))
                c.Parameters.AddWithValue("@v", Application.ProductVersion)
                c.ExecuteNonQuery()
            End Using
        Catch
            'swallowing is intended: the log must never block the upgrade
        End Try
    End Sub

    Private Shared Function Scalar(con As SqlConnection, tx As SqlTransaction, sql As String) As Integer
        ' tx must be the connection's open transaction, or Nothing when there is none.
        ' SqlClient rejects a command on a connection with a pending transaction otherwise. No
        ' row gives 0; a NULL value throws.
        Using cmd As New SqlCommand(sql, con, tx)
            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    '! Creates a stub for every procedure a pending script alters but the database does not have yet
    Private Shared Sub StubMissingProcedures(con As SqlConnection, tx As SqlTransaction, sql As String)
        Dim names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' The capture allows only letters, digits and underscore, so the name spliced into the
        ' command text below never contains quotes or spaces. A name repeated in the script is
        ' stubbed once.
        For Each m As Match In CreateOrAlterProc.Matches(sql)
            names.Add(m.Groups(1).Value)
        Next
        For Each name As String In names
            ' The stub always goes to dbo. EXEC is needed because CREATE PROCEDURE must start
            ' its own batch and cannot sit inside IF. The stub runs in tx, so it is undone if
            ' that transaction rolls back.
            Using c As New SqlCommand("IF OBJECT_ID(N'dbo." & name & "', N'P') IS NULL " & _
                                      "EXEC (N'CREATE PROCEDURE dbo." & name & " AS RETURN 0;');", con, tx)
                c.ExecuteNonQuery()
            End Using
        Next
    End Sub

    'returns True when every pending migration has been applied (caller proceeds); False = the Result message was shown, stop
    Public Shared Function EnsureUpToDate(owner As Form, connectionString As String) As Boolean
        ' Diagnostic mode skips migrations entirely and reports success.
        If GeneralApp.Connection.IsDiagnosticMode Then Return True

        Dim migrations As List(Of Migration) = EmbeddedMigrations()
        If migrations.Count = 0 Then Return True

        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Dim outcome As Result
        Dim sw As Stopwatch = Stopwatch.StartNew()
        ' An exception from Run is not caught here. It propagates after the cursor is
        ' restored.
        Try
            outcome = Run(connectionString, migrations, Nothing)
        Finally
            Cursor.Current = oldCursor
        End Try

        If outcome.Success Then
            'one line naming what was applied, otherwise a short up-to-date note
            If outcome.Applied.Count > 0 Then
                CrashLog.Trace("DbUpgrade: applied " & String.Join(", ", outcome.Applied) & " in " & sw.ElapsedMilliseconds & " ms")
            Else
                CrashLog.Trace("DbUpgrade: up to date (" & outcome.Skipped.Count & ") in " & sw.ElapsedMilliseconds & " ms")
            End If
            Return True
        End If

        CrashLog.Write("DbUpgrade", New Exception(outcome.Message))
        MessageBox.Show(owner, outcome.Message & vbCrLf & vbCrLf & UiText.T("لم يُغيَّر شيء في بياناتك: الترحيل الذي فشل أُرجع بالكامل.") & vbCrLf &
                        "السجلّ: " & CrashLog.Folder, UiText.T("تحديث قاعدة البيانات"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' False means the user has already seen the error dialog, and the caller must not go
        ' on.
        Return False
    End Function

End Class
