Imports System.Data.SqlClient

Partial Public NotInheritable Class DatabaseUpgrader

    'Applies every pending migration, each in its own transaction, under an exclusive app lock so two stations never
    'upgrade at once. An unchanged recorded migration is skipped; a new or changed one is (re)applied and recorded.
    Public Shared Function Run(connectionString As String, migrations As IList(Of Migration), say As Action(Of String)) As Result
        Dim outcome As New Result
        ' Without a callback, progress goes to the crash-log trace with a "DbUpgrade: " prefix.
        If say Is Nothing Then say = Sub(s) CrashLog.Trace("DbUpgrade: " & s)
        Using con As New SqlConnection(connectionString)
            con.Open()
            ' The tracking table is made sure of before the lock, so the read below always finds
            ' it.
            EnsureTables(con)
            ' sp_getapplock returns a negative code when the lock is not granted, for example
            ' after the 600000 ms (ten-minute) wait. The lock is owned by the session, not a
            ' transaction, so it spans all the per-migration transactions until the Finally
            ' releases it. A failed attempt returns before the Try, so no release is tried.
            If Scalar(con, Nothing, "DECLARE @r int; EXEC @r = sp_getapplock @Resource = N'" & LockName &
                      "', @LockMode = 'Exclusive', @LockOwner = 'Session', @LockTimeout = 600000; SELECT @r;") < 0 Then
                outcome.Message = UiText.T("قاعدة البيانات قيد التحديث من جهاز آخر، حاول مرة أخرى بعد قليل.")
                Return outcome
            End If
            Try
                ' Recorded names are matched ignoring case.
                Dim have As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Using cmd As New SqlCommand("SELECT Name, Checksum FROM dbo.Tbl_SchemaMigrations", con)
                    Using r As SqlDataReader = cmd.ExecuteReader()
                        While r.Read()
                            have(r.GetString(0)) = r.GetString(1)
                        End While
                    End Using
                End Using
                Dim backedUp As Boolean = False
                For Each m As Migration In migrations
                    Dim existing As String = Nothing
                    ' A migration is skipped only if its name is recorded with an equal checksum
                    ' (case ignored). A recorded name with a different checksum is applied again.
                    If have.TryGetValue(m.Name, existing) AndAlso String.Equals(existing, m.Checksum, StringComparison.OrdinalIgnoreCase) Then
                        outcome.Skipped.Add(m.Name)
                        Continue For
                    End If
                    ' At most one backup is taken per run, just before the first migration that
                    ' will actually run. If every migration is skipped, no backup is taken.
                    If Not backedUp Then
                        BackupBeforeUpgrade(con, m.Name, say)
                        backedUp = True
                    End If
                    Dim sw As Stopwatch = Stopwatch.StartNew()
                    Dim tx As SqlTransaction = con.BeginTransaction()
                    Try
                        ' This runs inside the migration's transaction, so its changes roll back
                        ' with a failed migration.
                        StubMissingProcedures(con, tx, m.Sql)
                        For Each batch As String In SplitBatches(m.Sql)
                            Using c As New SqlCommand(batch, con, tx)
                                ' Each batch gets up to 900 seconds.
                                c.CommandTimeout = 900
                                c.ExecuteNonQuery()
                            End Using
                        Next
                        ' Delete-then-insert replaces any older checksum of a re-applied
                        ' migration. It is in the same transaction, so a migration is recorded
                        ' only when all its batches succeeded.
                        Using c As New SqlCommand("DELETE FROM dbo.Tbl_SchemaMigrations WHERE Name = @n; " &
                                                  "INSERT INTO dbo.Tbl_SchemaMigrations (Name, Checksum) VALUES (@n, @c);", con, tx)
                            c.Parameters.AddWithValue("@n", m.Name)
                            c.Parameters.AddWithValue("@c", m.Checksum)
                            c.ExecuteNonQuery()
                        End Using
                        tx.Commit()
                    Catch ex As Exception
                        Try
                            ' Rollback errors are swallowed, so the migration's own error is the
                            ' one reported.
                            tx.Rollback()
                        Catch
                        End Try
                        WriteLog(con, m.Name, False, ex.Message, sw.ElapsedMilliseconds)
                        outcome.FailedMigration = m.Name
                        outcome.Message = m.Name & ": " & ex.Message
                        say("failed " & outcome.Message)
                        ' The first failure ends the run. Later migrations are not tried and the
                        ' post-upgrade steps do not run, while migrations committed before it stay
                        ' applied.
                        Return outcome
                    End Try
                    ' A non-Nothing existing value here can only be a differing checksum, so the
                    ' log notes the re-apply.
                    WriteLog(con, m.Name, True, If(existing Is Nothing, Nothing, "checksum changed, re-applied"), sw.ElapsedMilliseconds)
                    say("applied " & m.Name)
                    outcome.Applied.Add(m.Name)
                Next
                ' Seeds, queued postings and branch cleanup run only after every migration
                ' succeeded or was skipped. The cleanup is told whether a backup was taken.
                EnsureSeeds(con, say)
                PostQueuedAfterUpgrade(con, say)
                CleanupBranchesAfterUpgrade(con, say, backedUp)
                outcome.Success = True
                Return outcome
            Finally
                ' The lock is released on success and on failure returns alike. Release errors are
                ' ignored, and closing the connection ends the session that owns the lock anyway.
                Try
                    Scalar(con, Nothing, "DECLARE @r int; EXEC @r = sp_releaseapplock @Resource = N'" & LockName & "', @LockOwner = 'Session'; SELECT @r;")
                Catch
                End Try
            End Try
        End Using
    End Function

End Class
