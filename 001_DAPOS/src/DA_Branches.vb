' Manages branch data for the application through SQL Server, using a "SP_Branches" stored
' procedure with a @Type selector for basic create, read, update and delete, and separate
' procedures or inline SQL for archiving, permanent deletion, purging, archive restore and
' leftover cleanup. Instance methods map a BR_Branches object onto stored-procedure parameters,
' while the shared methods pass plain values through the RunTable and RunSet helpers. Each
' connection is opened per call. Methods that change data clear LookupCache entries by key prefix,
' and SelectAll reads through that cache under a key starting "DA_Branches.SelectAll|".
' Long-running purge and restore calls raise the command timeout and return only the last result
' set.
Imports GeneralApp
Imports GeneralApp.Connection
Imports System.Data.SqlClient
Imports SELNOLOR
Public Class DA_Branches
    ''' <summary>
    ''' Asks the procedure whether a branch with the given Arabic name exists and reduces the answer
    ''' to a flag. Any positive scalar gives 1, so a count of 3 returns 1, while 0 or a negative
    ''' value returns 0.
    ''' </summary>
    Public Function CheckBranchIsExsist(ByVal obj_BR_Branches As BR_Branches) As Integer
        Dim ReturnValue As Integer = 0
        Dim SqlConnection As New SqlConnection(ConStr)
        Dim cmd As SqlCommand
        Try
            cmd = New SqlCommand
            cmd.Connection = SqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Branches"
            cmd.Parameters.AddWithValue("@Type", "CheckBranchIsExsist")
            cmd.Parameters.AddWithValue("@ArName", obj_BR_Branches.ArName)
            SqlConnection.Open()
            ' The scalar is converted to Integer on assignment, so a query returning no row
            ' (Nothing) is read as 0.
            ReturnValue = cmd.ExecuteScalar()
            If ReturnValue > 0 Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        Finally
            SqlConnection.Close()
        End Try
    End Function

    Public Function Provision(ByVal branchID As Integer) As DataTable
        ' Clears store lookups rather than branch lookups before provisioning the given branch.
        LookupCache.Invalidate("DA_Store.")
        Dim dt As New DataTable()
        Using sqlConnection As New SqlConnection(ConStr)
            Using cmd As New SqlCommand("dbo.SP_Branch_Provision", sqlConnection)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@BranchID", branchID)
                Using da As New SqlDataAdapter(cmd)
                    ' Fill opens and closes the connection itself, and only the first result set
                    ' is loaded into the table.
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    Public Function Insert(ByVal Obj_BR_Branches As BR_Branches) As Integer
        ' The prefix matches the start of SelectAll's cache key, and it is cleared before the
        ' insert runs.
        LookupCache.Invalidate("DA_Branches.")
        Dim sqlConnection As New SqlConnection(ConStr)
        Dim cmd As SqlCommand
        Dim ReturnValue As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Branches"
            With Obj_BR_Branches
                cmd.Parameters.AddWithValue("@Type", "Insert")
                ' Insert sends no @ID parameter, while Update sends the same fields plus @ID.
                cmd.Parameters.AddWithValue("@ArName", Obj_BR_Branches.ArName)
                cmd.Parameters.AddWithValue("@CompanyID", Obj_BR_Branches.CompanyID)
                cmd.Parameters.AddWithValue("@Phone1", Obj_BR_Branches.Phone1)
                cmd.Parameters.AddWithValue("@Phone2", Obj_BR_Branches.Phone2)
                cmd.Parameters.AddWithValue("@Fax", Obj_BR_Branches.Fax)
                cmd.Parameters.AddWithValue("@Address1", Obj_BR_Branches.Address1)
                cmd.Parameters.AddWithValue("@Notes", Obj_BR_Branches.Notes)
                cmd.Parameters.AddWithValue("@IsMaster", Obj_BR_Branches.IsMaster)
                cmd.Parameters.AddWithValue("@ServerName", Obj_BR_Branches.ServerName)
                cmd.Parameters.AddWithValue("@DBName", Obj_BR_Branches.DBName)
                cmd.Parameters.AddWithValue("@DBPassword", Obj_BR_Branches.DBPassword)
            End With

            sqlConnection.Open()
            ' Whatever single value the procedure returns is passed back to the caller converted
            ' to Integer.
            ReturnValue = cmd.ExecuteScalar()
        Catch ex As Exception
            sqlConnection.Close()
            Throw ex
        End Try
        OpenAndCloseConn(sqlConnection, cmd)
        Return ReturnValue
    End Function

    Public Function Update(ByVal Obj_BR_Branches As BR_Branches) As Integer
        LookupCache.Invalidate("DA_Branches.")
        Dim sqlConnection As New SqlConnection(ConStr)
        Dim cmd As SqlCommand
        Dim ReturnValue As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Branches"
            With Obj_BR_Branches
                cmd.Parameters.AddWithValue("@Type", "Update")
                ' The ID selects the row to change, and the other fields carry the new values.
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@CompanyID", Obj_BR_Branches.CompanyID)
                cmd.Parameters.AddWithValue("@ArName", Obj_BR_Branches.ArName)
                cmd.Parameters.AddWithValue("@Phone1", Obj_BR_Branches.Phone1)
                cmd.Parameters.AddWithValue("@Phone2", Obj_BR_Branches.Phone2)
                cmd.Parameters.AddWithValue("@Fax", Obj_BR_Branches.Fax)
                cmd.Parameters.AddWithValue("@Address1", Obj_BR_Branches.Address1)
                cmd.Parameters.AddWithValue("@Notes", Obj_BR_Branches.Notes)
                cmd.Parameters.AddWithValue("@IsMaster", Obj_BR_Branches.IsMaster)
                cmd.Parameters.AddWithValue("@ServerName", Obj_BR_Branches.ServerName)
                cmd.Parameters.AddWithValue("@DBName", Obj_BR_Branches.DBName)
                cmd.Parameters.AddWithValue("@DBPassword", Obj_BR_Branches.DBPassword)
            End With
            sqlConnection.Open()
            ReturnValue = cmd.ExecuteScalar()

        Catch ex As Exception
            sqlConnection.Close()
            Throw ex
        End Try
        OpenAndCloseConn(sqlConnection, cmd)
        Return ReturnValue
    End Function

    Public Function Delete(ByVal Obj_BR_Branches As BR_Branches) As Integer
        LookupCache.Invalidate("DA_Branches.")
        Dim sqlConnection As New SqlConnection(ConStr)
        Dim cmd As SqlCommand
        Dim ReturnValue As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Branches"
            With Obj_BR_Branches
                cmd.Parameters.AddWithValue("@Type", "Delete")
                ' Only the ID is sent for a delete; the procedure decides the rest.
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            sqlConnection.Open()
            ReturnValue = cmd.ExecuteScalar()
        Catch ex As Exception
            sqlConnection.Close()
            Throw ex
        End Try
        OpenAndCloseConn(sqlConnection, cmd)
        Return ReturnValue
    End Function

    ' ----- Archive / restore / delete-permanent / purge -----

    Private Shared Function RunTable(ByVal sql As String, ByVal ParamArray args() As SqlParameter) As DataTable
        ' Runs ad hoc SQL text, since CommandType is left at its default of Text. The parameters
        ' are bound by name and only the first result set is kept.
        Dim dt As New DataTable()
        Using sqlConnection As New SqlConnection(ConStr)
            Using cmd As New SqlCommand(sql, sqlConnection)
                cmd.Parameters.AddRange(args)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    Private Shared Sub InvalidateLists()
        ' Clears the branch, store and point list caches together, because the archive and purge
        ' calls below affect stores and points as well as branches.
        LookupCache.Invalidate("DA_Branches.")
        LookupCache.Invalidate("DA_Store.")
        LookupCache.Invalidate("DA_Points.")
    End Sub

    ''' <summary>Archive (Restore=0) or restore (Restore=1) a branch.</summary>
    Public Shared Function Archive(ByVal branchId As Integer, ByVal userId As Integer, ByVal restore As Boolean) As DataTable
        ' The restore flag is sent as a bit, so False archives and True restores. The caches are
        ' cleared only if the call returns without an exception.
        Dim dt = RunTable("EXEC dbo.SP_Branch_Archive @BranchID = @b, @UserID = @u, @Restore = @r",
                          New SqlParameter("@b", branchId), New SqlParameter("@u", userId),
                          New SqlParameter("@r", restore))
        InvalidateLists()
        Return dt
    End Function

    ''' <summary>Archive (Restore=0) or restore (Restore=1) a Store / WorkPoint on
    ''' its own.</summary>
    Public Shared Sub ArchiveLocation(ByVal kind As String, ByVal id As Integer,
                                      ByVal userId As Integer, ByVal restore As Boolean)
        ' The kind string is passed unchanged, so the procedure determines which kinds are
        ' accepted; any returned rows are discarded.
        RunTable("EXEC dbo.SP_Location_Archive @Kind = @k, @ID = @id, @UserID = @u, @Restore = @r",
                 New SqlParameter("@k", kind), New SqlParameter("@id", id),
                 New SqlParameter("@u", userId), New SqlParameter("@r", restore))
        InvalidateLists()
    End Sub

    Public Shared Function LinkedSummary(ByVal branchId As Integer) As DataTable
        ' Read-only, so no cache is cleared.
        Return RunTable("EXEC dbo.SP_Branch_LinkedSummary @BranchID = @b",
                        New SqlParameter("@b", branchId))
    End Function

    ''' <summary>Physically delete an archived branch (typed-name confirmation).</summary>
    Public Shared Sub DeletePermanent(ByVal branchId As Integer, ByVal userId As Integer,
                                      ByVal confirmName As String, ByVal currentBranch As Integer)
        ' A Nothing name is coalesced to an empty string so the parameter always carries a value
        ' for the procedure's name check.
        RunTable("EXEC dbo.SP_Branch_DeletePermanent @BranchID = @b, @UserID = @u, @ConfirmName = @n, @CurrentBranch = @c",
                 New SqlParameter("@b", branchId), New SqlParameter("@u", userId),
                 New SqlParameter("@n", If(confirmName, "")), New SqlParameter("@c", currentBranch))
        InvalidateLists()
    End Sub

    ''' <summary>Runs a command that returns result sets, keeping every table it
    ''' returns, with the given timeout.</summary>
    Private Shared Function RunSet(ByVal sql As String, ByVal timeoutSeconds As Integer,
                                   ByVal ParamArray args() As SqlParameter) As DataSet
        ' Unlike RunTable, every result set is kept, with each loaded into its own table in order.
        ' The timeout is given in seconds.
        Dim ds As New DataSet()
        Using cn As New SqlConnection(ConStr)
            Using cmd As New SqlCommand(sql, cn) With {.CommandTimeout = timeoutSeconds}
                cmd.Parameters.AddRange(args)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
            End Using
        End Using
        Return ds
    End Function

    ''' <summary>Whether deleted lines are archived before removal (stored setting;
    ''' default False).</summary>
    Public Shared Function ArchiveOnDelete() As Boolean
        Try
            ' Any failure, such as a missing settings table, falls through to the Catch and gives
            ' False.
            Dim t As DataTable = RunTable("SELECT [Value] FROM dbo.Tbl_StockSettings WHERE [Key] = 'BranchDeleteArchive'")
            ' Only the text "1" after trimming counts as True. A missing row, a NULL value (read
            ' as an empty string) or "true" all give False.
            Return t.Rows.Count > 0 AndAlso Convert.ToString(t.Rows(0)(0)).Trim() = "1"
        Catch
            Return False
        End Try
    End Function

    Public Shared Sub SetArchiveOnDelete(ByVal value As Boolean, ByVal userId As Integer)
        ' Updates the setting if the row exists and inserts it otherwise, writing "1" or "0" in
        ' the form ArchiveOnDelete reads back.
        RunTable("IF EXISTS (SELECT 1 FROM dbo.Tbl_StockSettings WHERE [Key] = 'BranchDeleteArchive') " &
                 "UPDATE dbo.Tbl_StockSettings SET [Value] = @v, UpdatedBy = @u, UpdatedAt = GETDATE() WHERE [Key] = 'BranchDeleteArchive' " &
                 "ELSE INSERT INTO dbo.Tbl_StockSettings ([Key], [Value], UpdatedBy, UpdatedAt) VALUES ('BranchDeleteArchive', @v, @u, GETDATE());",
                 New SqlParameter("@v", If(value, "1", "0")), New SqlParameter("@u", userId))
    End Sub

    ''' <summary>Dry run: what the purge would affect.</summary>
    Public Shared Function PurgePreview(ByVal branchId As Integer, ByVal userId As Integer) As DataSet
        ' Preview mode with a 120-second timeout returns every result set, so the caller sees each
        ' part of the dry run.
        Return RunSet("EXEC dbo.SP_Branch_Purge @BranchID = @b, @UserID = @u, @Mode = N'Preview'", 120,
                      New SqlParameter("@b", branchId), New SqlParameter("@u", userId))
    End Function

    ''' <summary>
    ''' archiveData selects Mode "Archive" (keep a copy) or "Delete". The timeout is 1800 seconds,
    ''' which is 30 minutes.
    ''' </summary>
    Public Shared Function Purge(ByVal branchId As Integer, ByVal userId As Integer, ByVal archiveData As Boolean,
                                 ByVal confirmName As String, ByVal allowCross As Boolean, ByVal currentBranch As Integer) As DataTable
        Dim ds As DataSet = RunSet(
            "EXEC dbo.SP_Branch_Purge @BranchID = @b, @UserID = @u, @Mode = @m, @ConfirmName = @n, @AllowCross = @x, @CurrentBranch = @c", 1800,
            New SqlParameter("@b", branchId), New SqlParameter("@u", userId),
            New SqlParameter("@m", If(archiveData, "Archive", "Delete")), New SqlParameter("@n", If(confirmName, "")),
            New SqlParameter("@x", allowCross), New SqlParameter("@c", currentBranch))
        ' User lookups are also cleared here, along with the branch, store and point lists.
        InvalidateLists()
        LookupCache.Invalidate("DA_Users.")
        ' Returns only the last result set: with three result sets that is Tables(2), and with
        ' none an empty table.
        Return If(ds.Tables.Count > 0, ds.Tables(ds.Tables.Count - 1), New DataTable())
    End Function

    Public Shared Function BranchArchives() As DataTable
        ' If the archive table does not exist, the WHERE 1 = 0 branch returns an empty result with
        ' a single ArchiveId column instead of an error. Otherwise the rows are listed newest
        ' first with blank defaults for a missing user or reason.
        Return RunTable(
            "IF OBJECT_ID(N'dbo.Tbl_BranchArchives', N'U') IS NULL " &
            "SELECT CAST(NULL AS int) AS ArchiveId WHERE 1 = 0 " &
            "ELSE SELECT a.ArchiveId, a.BranchID, a.BranchName, a.ArchivedAt, " &
            "ISNULL(u.UserName, N'') AS ArchivedByName, a.RowsTotal, " &
            "ISNULL(a.Reason, N'') AS Reason, a.RestoredAt " &
            "FROM dbo.Tbl_BranchArchives a " &
            "LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = a.ArchivedBy " &
            "ORDER BY a.ArchivedAt DESC")
    End Function

    ''' <summary>
    ''' Follows the same pattern as Purge: a 30-minute timeout, clearing the list and user caches,
    ''' and returning the last result set.
    ''' </summary>
    Public Shared Function RestoreArchive(ByVal archiveId As Integer, ByVal userId As Integer) As DataTable
        Dim ds As DataSet = RunSet(
            "EXEC dbo.SP_Branch_ArchiveRestore @ArchiveId = @a, @UserID = @u", 1800,
            New SqlParameter("@a", archiveId), New SqlParameter("@u", userId))
        InvalidateLists()
        LookupCache.Invalidate("DA_Users.")
        Return If(ds.Tables.Count > 0, ds.Tables(ds.Tables.Count - 1), New DataTable())
    End Function

    ''' <summary>
    ''' Unlike RestoreArchive, no cache is cleared after the archive is deleted.
    ''' </summary>
    Public Shared Function DeleteArchive(ByVal archiveId As Integer, ByVal userId As Integer, ByVal confirmName As String) As DataTable
        Dim ds As DataSet = RunSet(
            "EXEC dbo.SP_Branch_ArchiveDelete @ArchiveId = @a, @UserID = @u, @ConfirmName = @n", 1800,
            New SqlParameter("@a", archiveId), New SqlParameter("@u", userId),
            New SqlParameter("@n", If(confirmName, "")))
        Return If(ds.Tables.Count > 0, ds.Tables(ds.Tables.Count - 1), New DataTable())
    End Function

    Public Shared Function ArchiveContents(ByVal archiveId As Integer) As DataSet
        ' The DataSet is named after the archive, so ID 7 gives "BranchArchive_7". Its first
        ' table, named "Archive", holds the header row.
        Dim ds As New DataSet("BranchArchive_" & archiveId)
        Dim hdr As DataTable = RunTable(
            "SELECT * FROM dbo.Tbl_BranchArchives WHERE ArchiveId = @a", New SqlParameter("@a", archiveId))
        hdr.TableName = "Archive"
        ds.Tables.Add(hdr)

        ' Archived tables are read in their stored Ord order. Each is added under its original
        ' name, so a duplicate TableName, or one named "Archive", makes Tables.Add throw.
        For Each r As DataRow In RunTable(
            "SELECT TableName FROM dbo.Tbl_BranchArchiveTables WHERE ArchiveId = @a ORDER BY Ord",
            New SqlParameter("@a", archiveId)).Rows
            Dim tableName As String = Convert.ToString(r(0))
            ' Each archived copy lives in a table prefixed "Arc_". Any ']' in the name is doubled
            ' to stay inside the brackets, so "A]B" is read from [Arc_A]]B], and rows are filtered
            ' by Arc_ArchiveId.
            Dim t As DataTable = RunTable(
                "SELECT * FROM dbo.[Arc_" & tableName.Replace("]", "]]") & "] WHERE Arc_ArchiveId = @a",
                New SqlParameter("@a", archiveId))
            t.TableName = tableName
            ds.Tables.Add(t)
        Next
        Return ds
    End Function

    Public Shared Function HasLeftovers() As Boolean
        Try
            ' If the leftovers function does not exist the query returns 0, and any error returns
            ' False, so only a positive row count gives True.
            Return Convert.ToInt32(RunTable(
                "IF OBJECT_ID(N'dbo.FN_Branch_Leftovers') IS NULL SELECT 0 " &
                "ELSE SELECT COUNT(*) FROM dbo.FN_Branch_Leftovers()").Rows(0)(0)) > 0
        Catch
            Return False
        End Try
    End Function

    Public Shared Function CleanupLeftovers(ByVal userId As Integer) As DataTable
        ' Cleanup is given a one-hour timeout (3600 seconds) and returns the last result set, or
        ' an empty table if none is returned.
        Dim ds As DataSet = RunSet(
            "EXEC dbo.SP_Branch_CleanupLeftovers @UserID = @u", 3600,
            New SqlParameter("@u", userId))
        InvalidateLists()
        Return If(ds.Tables.Count > 0, ds.Tables(ds.Tables.Count - 1), New DataTable())
    End Function

    ''' <summary>Everything archived (branches, work points, stores), by kind and
    ''' newest first. WithBranch marks a store or point archived with its branch.</summary>
    Public Shared Function Archived() As DataTable
        ' Column names come from the first SELECT. Branch rows always report WithBranch as 0.
        ' ORDER BY 1, 5 DESC sorts by Kind and then by ArchivedAt newest first.
        Return RunTable(
            "SELECT N'Branch' AS Kind, b.ID, b.ArName AS Name, b.ArName AS BranchName, " &
            "b.ArchivedAt, ISNULL(u.UserName, N'') AS ArchivedBy, CAST(0 AS bit) AS WithBranch " &
            "FROM dbo.Tbl_Branches b LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = b.ArchivedBy " &
            "WHERE b.IsArchived = 1 " &
            "UNION ALL " &
            "SELECT N'Point', p.ID, p.ArName, ISNULL(b.ArName, N''), p.ArchivedAt, " &
            "ISNULL(u.UserName, N''), p.ArchivedWithBranch " &
            "FROM dbo.Tbl_Points p LEFT JOIN dbo.Tbl_Branches b ON b.ID = p.BranchID " &
            "LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = p.ArchivedBy " &
            "WHERE p.IsArchived = 1 " &
            "UNION ALL " &
            "SELECT N'Store', s.ID, s.ArName, ISNULL(b.ArName, N''), s.ArchivedAt, " &
            "ISNULL(u.UserName, N''), s.ArchivedWithBranch " &
            "FROM dbo.Tbl_Stores s LEFT JOIN dbo.Tbl_Branches b ON b.ID = s.BranchID " &
            "LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = s.ArchivedBy " &
            "WHERE s.IsArchived = 1 " &
            "ORDER BY 1, 5 DESC")
    End Function

    ''' <summary>Branch and point names for the session, falling back to their IDs.</summary>
    Public Shared Function SessionNames(ByVal branchId As Integer, ByVal pointId As Integer,
                                        ByVal english As Boolean) As Tuple(Of String, String)
        ' The fallbacks are the IDs as text, so branch 5 with no matching row gives "5", and an ID
        ' of zero or below gives an empty string.
        Dim branch As String = If(branchId > 0, branchId.ToString(), "")
        Dim point As String = If(pointId > 0, pointId.ToString(), "")
        Try
            Using cn As New SqlConnection(ConStr)
                ' The one-row derived table guarantees a result row even when neither ID matches,
                ' and the LEFT JOINs then yield NULLs. The branch always uses ArName, while the
                ' point prefers the name for the chosen language unless it is blank after LTRIM,
                ' in which case it falls back to the other.
                Using cmd As New SqlCommand(
                    "SELECT b.ArName AS BranchName, " &
                    "CASE WHEN @en = 1 THEN ISNULL(NULLIF(LTRIM(p.EnName), N''), p.ArName) " &
                    "ELSE ISNULL(NULLIF(LTRIM(p.ArName), N''), p.EnName) END AS PointName " &
                    "FROM (SELECT @b AS B, @p AS P) x " &
                    "LEFT JOIN dbo.Tbl_Branches b ON b.ID = x.B " &
                    "LEFT JOIN dbo.Tbl_Points p ON p.ID = x.P;", cn)
                    cmd.Parameters.AddWithValue("@b", branchId)
                    cmd.Parameters.AddWithValue("@p", pointId)
                    cmd.Parameters.AddWithValue("@en", If(english, 1, 0))
                    cn.Open()
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        If dr.Read() Then
                            ' A name replaces the fallback only when it is non-NULL and not blank
                            ' after trimming.
                            If Not dr.IsDBNull(0) AndAlso Convert.ToString(dr(0)).Trim() <> "" Then branch = Convert.ToString(dr(0)).Trim()
                            If Not dr.IsDBNull(1) AndAlso Convert.ToString(dr(1)).Trim() <> "" Then point = Convert.ToString(dr(1)).Trim()
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Errors are only traced, so the caller still gets the ID-based fallbacks.
            Trace.WriteLine("DA_Branches.SessionNames: " & ex.Message)
        End Try
        Return System.Tuple.Create(branch, point)
    End Function

    Public Function SelectAll() As DataTable
        ' The key includes the language and the user, so, for example, language 1 and user 42 give
        ' "DA_Branches.SelectAll|1|42". The lambda defers the database read to SelectAllFromDb.
        Return LookupCache.Get(
            "DA_Branches.SelectAll|" & CStr(PublicVariables.LanguageID) & "|" & CStr(DocScope.UserID),
            Function() SelectAllFromDb())
    End Function

    Private Function SelectAllFromDb() As DataTable
        Dim sqlConnection As New SqlConnection(ConStr)
        Dim dtBranches As New DataTable
        Dim cmd As SqlCommand
        Dim sqlDABranches As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Branches"
            cmd.Parameters.AddWithValue("@Type", "Select")
            sqlDABranches.SelectCommand = cmd
            sqlDABranches.Fill(dtBranches)
            ' The filled table and its "ID" key column are passed to DocScope.DropArchived before
            ' the table is returned.
            DocScope.DropArchived(dtBranches, "ID")
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(sqlConnection, cmd)
        'Return a dataTable.
        Return dtBranches
    End Function

    ''' <summary>
    ''' Reads one branch by ID straight from the database, without going through LookupCache.
    ''' </summary>
    Public Function SelectByID(ByVal Obj_BR_Branches As BR_Branches) As DataTable
        Dim sqlConnection As New SqlConnection(ConStr)
        Dim dtBranches As New DataTable
        Dim cmd As SqlCommand
        Dim sqlDABranches As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Branches"
            cmd.Parameters.AddWithValue("@Type", "SelectByID")
            cmd.Parameters.AddWithValue("@ID", Obj_BR_Branches.ID)

            sqlDABranches.SelectCommand = cmd
            sqlDABranches.Fill(dtBranches)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(sqlConnection, cmd)
        'Return a dataTable.
        Return dtBranches
    End Function

End Class
