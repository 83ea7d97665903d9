Imports System.Data.SqlClient
Imports System.Globalization
Imports GeneralApp

''' <summary>
''' Single source of truth for one-branch / several-branch / ALL
''' viewing in Sales, Purchases and Pay/Receive. The screens set the
''' shared state below; the operational subs read it through the
''' helpers of this class.
'''
''' BranchFilter &lt;= -1000: a user token; rows are visible when their
'''                     branch is in the Accessible set.
''' BranchFilter &lt;= 0:  no branch filter, every row is visible.
''' BranchFilter &gt; 0:   a single branch chosen at the filter combo;
'''                     only rows of that branch are visible.
'''
''' SessionBranch: the user's MainBranch, used as the layer between
'''                the selected branch and the filter.
'''
''' Accessible: when non-null, only these branch ids may be filter
'''             targets. Null means the user has no scope rows
'''             (legacy / full access).
''' </summary>
Public NotInheritable Class DocScope
    ''' <summary>
    ''' All members are Shared; no instance is created.
    ''' </summary>
    Private Sub New()
    End Sub

    ' Sales screens broadcast these so the sub branch needs no screen
    ' reference.
    Public Shared Property BranchFilter As Integer = -1
    ''' <summary>
    ''' 0 means unset for SessionBranch, UserID and PointNo. Stamp sends NULL for each of them.
    ''' </summary>
    Public Shared Property SessionBranch As Integer = 0
    Public Shared Property UserID As Integer = 0
    Public Shared Property PointNo As Integer = 0

    ''' <summary>
    ''' -1 means not yet checked; 0 or 1 is the cached answer.
    ''' </summary>
    Private Shared _installed As Integer = -1
    Private Shared _defaultBranch As Integer = 0

    ''' <summary>Load the user's effective (one / several / all) mode and
    ''' accessible branches from dbo.FN_User_AccessibleBranches.
    ''' Returns Nothing when the caller should treat the user as ALL;
    ''' otherwise the accessible set. When scope is not installed,
    ''' installed = False and mode = All.</summary>
    Public Shared Function LoadAccessible(userId As Integer, ByRef mode As ScopeMode, Optional ByRef installed As Boolean = False) As HashSet(Of Integer)
        mode = ScopeMode.All
        installed = False
        Try
            Using c As New SqlClient.SqlConnection(Connection.ConStr)
                Using cmd As New SqlClient.SqlCommand(
                    "IF OBJECT_ID(N'dbo.FN_User_AccessibleBranches') IS NULL " &
                    "BEGIN SELECT -1 AS M; RETURN; END " &
                    "SELECT dbo.FN_User_BranchMode(@u) AS M; " &
                    "SELECT BranchID FROM dbo.FN_User_AccessibleBranches(@u) ORDER BY BranchID;", c)
                    cmd.Parameters.AddWithValue("@u", userId)
                    c.Open()
                    Using rd = cmd.ExecuteReader()
                        ' No row, or -1 from the missing-function branch, leaves installed
                        ' False and mode All.
                        If Not rd.Read() Then Return Nothing
                        Dim modeInt = Convert.ToInt32(rd.GetValue(0))
                        If modeInt < 0 Then Return Nothing
                        installed = True
                        ' The integer is cast unchecked. An unknown value falls to the Case
                        ' Else (One) path in AllToken.
                        mode = CType(modeInt, ScopeMode)
                        Dim ids As New HashSet(Of Integer)
                        If rd.NextResult() Then
                            While rd.Read()
                                ids.Add(Convert.ToInt32(rd.GetValue(0)))
                            End While
                        End If
                        ' In All mode the branch ids are read but discarded; callers get
                        ' Nothing.
                        Return If(mode = ScopeMode.All, Nothing, ids)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Any failure is treated as ALL with installed False.
            Trace.WriteLine("DocScope.LoadAccessible: " & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>Effective user mode (All / Several / One).</summary>
    Public Shared Property Mode As ScopeMode = ScopeMode.All

    ''' <summary>Accessible branch set for the current user, or Nothing
    ''' when the user has no scope rows (legacy / full access). When
    ''' non-null, only the listed ids may be selected as the target
    ''' of a transfer or a filter.</summary>
    Public Shared Property Accessible As HashSet(Of Integer)

    ''' <summary>
    ''' These values are cast directly from the integer FN_User_BranchMode returns.
    ''' </summary>
    Public Enum ScopeMode
        All = 0
        Several = 1
        One = 2
        ' The program's names for the same three modes.
        None = All
        AllBranches = All
        Legacy = All
        RunSet = All
        Multi = Several
        Branch = One
        CurrentBranch = One
        Own = One
        SingleBranch = One
    End Enum

    Public Enum Masters
        Sale = 0
        SaleReturn = 1
        Purchase = 2
    End Enum

    ''' <summary>Singular value for balance / aggregate queries.
    ''' All : -1 ; Several : -(1000+userID) ; One : BranchFilter.</summary>
    Public Shared ReadOnly Property AllToken As Integer
        Get
            Select Case Mode
                Case ScopeMode.All : Return -1
                ' Example: UserID 7 gives -1007. With no user set, BranchFilter is returned
                ' instead.
                Case ScopeMode.Several : Return If(UserID > 0, -(1000 + UserID), BranchFilter)
                ' One mode, or any unknown mode, uses the filter branch when positive, else
                ' the MainBranch.
                Case Else : Return If(BranchFilter > 0, BranchFilter, SessionBranch)
            End Select
        End Get
    End Property

    ''' <summary>True when no Accessible scope is set, or the id is in it.</summary>
    Public Shared Function CanAccess(branchId As Integer) As Boolean
        ' Nothing means full access, so every id passes.
        Return Accessible Is Nothing OrElse Accessible.Contains(branchId)
    End Function

    ''' <summary>True when a transfer may start from the branch: always in
    ''' ALL mode, otherwise only from an accessible branch.</summary>
    Public Shared Function CanTransferFrom(branchId As Integer) As Boolean
        ' In All mode this returns True whatever Accessible holds.
        Return Mode = ScopeMode.All OrElse CanAccess(branchId)
    End Function

    ''' <summary>Plain branch routing made scope-checked. Selected branch
    ''' wins if it is accessible; otherwise the user's MainBranch
    ''' (SessionBranch), then the screen filter.</summary>
    Public Shared Function PlainBranch(selectedBranch As Integer) As Integer
        If selectedBranch > 0 AndAlso (Mode = ScopeMode.All OrElse CanAccess(selectedBranch)) Then Return selectedBranch
        ' In ALL mode, a selection of 0 or less yields -1 and never falls through to
        ' SessionBranch.
        If Mode = ScopeMode.All Then Return -1
        If SessionBranch > 0 AndAlso CanAccess(SessionBranch) Then Return SessionBranch
        ' Reached only when SessionBranch is unset or outside Accessible. The filter is
        ' returned as it stands.
        If BranchFilter > 0 Then Return BranchFilter
        Return If(SessionBranch > 0, SessionBranch, -1)
    End Function

    ''' <summary>
    ''' The VIEWER BRANCH on search / list screens. A concrete,
    ''' accessible focus selection is honoured; otherwise the viewer
    ''' is AllToken.
    ''' </summary>
    Public Shared Function ViewerFor(selectedBranch As Integer) As Integer
        ' A selection of 0 or less, or outside Accessible, falls back to AllToken.
        If selectedBranch > 0 AndAlso CanAccess(selectedBranch) Then Return selectedBranch
        Return AllToken
    End Function

    ''' <summary>
    ''' The list form for a viewer id: the id itself for a branch
    ''' viewer, the comma list of the Accessible set for a user token
    ''' (-1000 or less), otherwise "".
    ''' </summary>
    Public Shared Function ViewerList(viewer As Integer) As String
        ' Invariant culture keeps the id text independent of the user's locale.
        If viewer > 0 Then Return viewer.ToString(CultureInfo.InvariantCulture)
        ' A user token with Accessible Nothing yields "", the same as ALL. Example: Accessible
        ' {2,5} gives "2,5".
        If viewer <= -1000 AndAlso Accessible IsNot Nothing Then
            Return String.Join(",", Accessible)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Column-driven filter (e.g. master-page bindings). Refreshes the
    ''' result set in place so each screen doesn't repeat the row-removal
    ''' boilerplate. Rows with an ID of 0 or less are kept; other rows are
    ''' dropped when flagged IsArchived or when their
    ''' <paramref name="branchColumn"/> isn't accessible.
    ''' </summary>
    Public Shared Sub DropArchived(table As DataTable, Optional branchColumn As String = Nothing)
        If table Is Nothing Then Return
        Dim hasFlag As Boolean = table.Columns.Contains("IsArchived")
        ' With Accessible Nothing (full access) the branch test is skipped entirely.
        Dim hasBranch As Boolean = branchColumn IsNot Nothing AndAlso Accessible IsNot Nothing _
                   AndAlso table.Columns.Contains(branchColumn)
        If Not hasFlag AndAlso Not hasBranch Then Return
        Dim checkId = table.Columns.Contains("ID")
        ' Walks backwards so RemoveAt never shifts a row that has not been visited yet.
        For i As Integer = table.Rows.Count - 1 To 0 Step -1
            Dim r = table.Rows(i)
            ' A row whose ID parses to 0 or less is always kept, even when archived or out of
            ' scope. Non-numeric IDs get no such exemption.
            If checkId AndAlso Not IsDBNull(r("ID")) Then
                Dim n As Integer
                If Integer.TryParse(Convert.ToString(r("ID")), n) AndAlso n <= 0 Then
                    Continue For
                End If
            End If
            ' The archived check comes first; the branch check runs only for rows that are not
            ' archived.
            If hasFlag AndAlso Not IsDBNull(r("IsArchived")) AndAlso Convert.ToBoolean(r("IsArchived")) Then
                table.Rows.RemoveAt(i)
            ElseIf hasBranch Then
                Dim bId As Integer
                ' A null, unparseable or non-positive branch value keeps the row. Visible
                ' instead maps such values to DefaultBranch.
                If Not IsDBNull(r(branchColumn)) _
                   AndAlso Integer.TryParse(Convert.ToString(r(branchColumn)), bId) _
                   AndAlso bId > 0 AndAlso Not Accessible.Contains(bId) Then
                    table.Rows.RemoveAt(i)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' ID-list drop for query-driven screens. A table that carries an
    ''' IsArchived column goes through DropArchived. Otherwise, for
    ''' Tbl_Points / Tbl_Stores / Tbl_Branches, the archived ids are read
    ''' from the base table and the matching rows are dropped.
    ''' </summary>
    Public Shared Sub DropArchivedIds(table As DataTable, sourceTable As String)
        ' An empty table returns before any query.
        If table Is Nothing OrElse table.Rows.Count = 0 Then Return
        If table.Columns.Contains("IsArchived") Then
            ' The branch column is not passed, so only the IsArchived flag is applied here.
            DropArchived(table)
            Return
        End If
        If Not table.Columns.Contains("ID") Then Return
        ' Only these three base tables are queried; any other name leaves the table unchanged.
        If sourceTable <> "Tbl_Points" AndAlso sourceTable <> "Tbl_Stores" AndAlso sourceTable <> "Tbl_Branches" Then Return
        Dim archivedIds As New HashSet(Of Integer)
        Try
            Using c As New SqlClient.SqlConnection(Connection.ConStr)
                Using cmd As New SqlClient.SqlCommand(
                    "IF COL_LENGTH(N'dbo." & sourceTable & "', N'IsArchived') IS NOT NULL " &
                    "EXEC (N'SELECT ID FROM dbo." & sourceTable & " WHERE IsArchived = 1');", c)
                    c.Open()
                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            archivedIds.Add(Convert.ToInt32(rd.GetValue(0)))
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' On failure the table is left untouched.
            Trace.WriteLine("DocScope.DropArchivedIds: " & ex.Message)
            Return
        End Try
        If archivedIds.Count = 0 Then Return
        For i As Integer = table.Rows.Count - 1 To 0 Step -1
            Dim n As Integer
            ' Non-numeric IDs are kept.
            If Integer.TryParse(Convert.ToString(table.Rows(i)("ID")), n) AndAlso archivedIds.Contains(n) Then
                table.Rows.RemoveAt(i)
            End If
        Next
    End Sub

    ''' <summary>True when the row's branch value is visible under the
    ''' current filter. A user token (filter -1000 or less) requires the
    ''' branch to be accessible; a filter of 0 or less shows every row; a
    ''' positive filter requires the branch to match. A missing branch
    ''' counts as the default branch.</summary>
    Public Shared Function Visible(rowBranch As Object) As Boolean
        If BranchFilter <= -1000 Then
            Dim branchId As Integer
            ' Under a user token, a missing or non-positive branch counts as DefaultBranch,
            ' and that branch must be accessible.
            If rowBranch Is Nothing OrElse IsDBNull(rowBranch) OrElse Not Integer.TryParse(Convert.ToString(rowBranch), branchId) OrElse branchId <= 0 Then branchId = DefaultBranch()
            Return CanAccess(branchId)
        End If
        ' Filters from -999 to 0 show every row.
        If BranchFilter <= 0 Then Return True
        Dim bId As Integer
        If rowBranch Is Nothing OrElse IsDBNull(rowBranch) OrElse Not Integer.TryParse(Convert.ToString(rowBranch), bId) OrElse bId <= 0 Then bId = DefaultBranch()
        Return bId = BranchFilter
    End Function

    ''' <summary>Column-driven filter for DataTables: drop rows whose
    ''' branchColumn value fails Visible. No-op while filter ≤ 0 or the
    ''' column is missing.</summary>
    Public Shared Sub FilterRows(table As DataTable, branchColumn As String)
        ' A user token (-1000 or less) is also at or below 0, so this returns early. Visible's
        ' token branch is reached only by direct callers.
        If table Is Nothing OrElse BranchFilter <= 0 Then Return
        If Not table.Columns.Contains(branchColumn) Then Return
        For i As Integer = table.Rows.Count - 1 To 0 Step -1
            If Not Visible(table.Rows(i)(branchColumn)) Then table.Rows.RemoveAt(i)
        Next
    End Sub

    ''' <summary>The comma list the SP layer expects. Under filter &gt; 0, a
    ''' single-element list; otherwise the given list, or empty.</summary>
    Public Shared Function Branches(list As String) As String
        ' A positive filter replaces the given list. A Nothing list becomes "".
        Return If(BranchFilter > 0, BranchFilter.ToString(CultureInfo.InvariantCulture), If(list, ""))
    End Function

    ''' <summary>True once the DocStamp layer is installed (per-branch
    ''' document stamps).</summary>
    Public Shared Function Installed() As Boolean
        If _installed = -1 Then
            Try
                Using c As New SqlClient.SqlConnection(Connection.ConStr)
                    Using cmd As New SqlClient.SqlCommand(
                        "SELECT CASE WHEN OBJECT_ID(N'dbo.Tbl_DocStamp') IS NULL THEN 0 ELSE 1 END", c)
                        c.Open()
                        ' The 0 or 1 result is cached for the process. A Tbl_DocStamp created
                        ' later is not seen until restart.
                        _installed = Convert.ToInt32(cmd.ExecuteScalar())
                    End Using
                End Using
            Catch
                ' The failure is not cached, so the next call queries again.
                Return False
            End Try
        End If
        Return _installed = 1
    End Function

    ''' <summary>
    ''' Stamp / re-stamp one document's audit context (BranchID, UserID,
    ''' PointNo). BranchID writes the user's MainBranch (SessionBranch);
    ''' UserID and PointNo use DocScope.UserID and DocScope.PointNo.
    ''' Values that are not set leave the stored ones unchanged.
    ''' </summary>
    Public Shared Sub Stamp(docType As String, docId As Integer)
        ' Does nothing for unsaved ids (0 or less) or while Tbl_DocStamp is absent.
        If docId <= 0 OrElse Not Installed() Then Return
        Try
            Using c As New SqlClient.SqlConnection(Connection.ConStr)
                Using cmd As New SqlClient.SqlCommand(
                    "IF EXISTS (SELECT 1 FROM dbo.Tbl_DocStamp WHERE DocType = @t AND DocID = @id) " &
                    "  UPDATE dbo.Tbl_DocStamp SET BranchID = ISNULL(@b, BranchID), UserID = ISNULL(@u, UserID), PointNo = ISNULL(@p, PointNo) WHERE DocType = @t AND DocID = @id " &
                    "ELSE " &
                    "INSERT dbo.Tbl_DocStamp (DocType, DocID, BranchID, UserID, PointNo) VALUES (@t, @id, @b, @u, @p);", c)
                    cmd.Parameters.AddWithValue("@t", docType)
                    cmd.Parameters.AddWithValue("@id", docId)
                    ' Values of 0 or less are sent as DBNull, so unset context never
                    ' overwrites a stored stamp.
                    cmd.Parameters.AddWithValue("@b", If(SessionBranch > 0, CType(SessionBranch, Object), DBNull.Value))
                    cmd.Parameters.AddWithValue("@u", If(UserID > 0, CType(UserID, Object), DBNull.Value))
                    cmd.Parameters.AddWithValue("@p", If(PointNo > 0, CType(PointNo, Object), DBNull.Value))
                    c.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            ' Failure is only traced; the caller's save is not interrupted.
            Trace.WriteLine("DocScope.Stamp " & docType & " " & docId & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>The set of ids to HIDE from a view of the given type. dbo.FN_Branch_Visible
    ''' is the sub gate, applied here so SELNOLOR needs no DB knowledge. Nothing = show all.</summary>
    Public Shared Function HiddenIds(docType As String) As HashSet(Of Integer)
        ' Nothing means show all. This is also returned for user tokens (filter 0 or less) and
        ' when stamps are not installed.
        If BranchFilter <= 0 OrElse Not Installed() Then Return Nothing
        Dim out As New HashSet(Of Integer)
        Try
            Using c As New SqlClient.SqlConnection(Connection.ConStr)
                Using cmd As New SqlClient.SqlCommand(
                    "SELECT DocID FROM dbo.Tbl_DocStamp WHERE DocType = @t AND dbo.FN_Branch_Visible(@v, BranchID) = 0;", c)
                    cmd.Parameters.AddWithValue("@t", docType)
                    cmd.Parameters.AddWithValue("@v", BranchFilter)
                    c.Open()
                    Using rd = cmd.ExecuteReader()
                        While rd.Read() : out.Add(rd.GetInt32(0)) : End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Trace.WriteLine("DocScope.HiddenIds " & docType & ": " & ex.Message)
            ' On error every document stays visible.
            Return Nothing
        End Try
        Return out
    End Function

    ''' <summary>Journal-ID-keyed filter for DataSets (customer / supplier
    ''' statements, cash registration). A journal's home is COALESCE(NULLIF(BranchID,0),
    ''' NULLIF(SourceBranch,0)); in every table of the set that carries a JournalID
    ''' column, rows of journals outside the filter are dropped. No-op while filter &lt;= 0.</summary>
    Public Shared Sub FilterJournals(ds As DataSet)
        If ds Is Nothing OrElse BranchFilter <= 0 Then Return
        Dim hidden As New HashSet(Of Long)
        Try
            Using c As New SqlClient.SqlConnection(Connection.ConStr)
                Using cmd As New SqlClient.SqlCommand(
                    "SELECT JournalID FROM dbo.Acc_Journals WHERE dbo.FN_Branch_Visible(@v, COALESCE(NULLIF(BranchID, 0), NULLIF(SourceBranch, 0))) = 0;", c)
                    cmd.Parameters.AddWithValue("@v", BranchFilter)
                    c.Open()
                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            hidden.Add(Convert.ToInt64(rd.GetValue(0)))
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Trace.WriteLine("DocScope.FilterJournals: " & ex.Message)
            Return
        End Try
        ' Nothing hidden means no table is scanned.
        If hidden.Count = 0 Then Return
        For Each t As DataTable In ds.Tables
            If Not t.Columns.Contains("JournalID") Then Continue For
            For i As Integer = t.Rows.Count - 1 To 0 Step -1
                Dim jid = t.Rows(i)("JournalID")
                ' Convert.ToInt64 lets Integer and Long JournalID columns both match the
                ' hidden set.
                If jid IsNot Nothing AndAlso Not IsDBNull(jid) AndAlso hidden.Contains(Convert.ToInt64(jid)) Then t.Rows.RemoveAt(i)
            Next
        Next
    End Sub

    ''' <summary>The server default branch fallback (FN_Branch_Default). Cached.</summary>
    Public Shared Function DefaultBranch() As Integer
        ' 0 means not loaded. A server default of 0 is re-queried on every call.
        If _defaultBranch = 0 Then
            Try
                Using c As New SqlClient.SqlConnection(Connection.ConStr)
                    Using cmd As New SqlClient.SqlCommand(
                        "SELECT CASE WHEN OBJECT_ID(N'dbo.FN_Branch_Default') IS NULL THEN 1 ELSE dbo.FN_Branch_Default() END", c)
                        c.Open()
                        _defaultBranch = Convert.ToInt32(cmd.ExecuteScalar())
                    End Using
                End Using
            Catch ex As Exception
                Trace.WriteLine("DocScope.DefaultBranch: " & ex.Message)
                ' The error fallback is not cached, so the next call retries.
                Return 1
            End Try
        End If
        Return _defaultBranch
    End Function

    ''' <summary>ID-list filter for invoice tables (Sales / Purchase / Sale-Return
    ''' registers). An invoice's home is its own header BranchID; drop rows
    ''' whose header isn't within scope. No-op while filter &lt;= 0 or the table
    ''' lacks all of the candidate id columns.</summary>
    Public Shared Sub FilterInvoices(table As DataTable, master As Masters, ParamArray idColumns() As String)
        If table Is Nothing OrElse BranchFilter <= 0 OrElse table.Rows.Count = 0 Then Return
        ' A table that carries its own BranchID column is filtered by rows, and idColumns is
        ' then ignored.
        If table.Columns.Contains("BranchID") Then FilterRows(table, "BranchID") : Return
        Dim idCol As String = Nothing
        ' The first candidate present in the table wins, so the order of idColumns matters.
        For Each column In idColumns
            If table.Columns.Contains(column) Then idCol = column : Exit For
        Next
        If idCol Is Nothing Then Return
        ' Any Masters value other than Purchase or SaleReturn reads Tbl_MasterInvoice.
        Dim header As String = If(master = Masters.Purchase, "Tbl_MasterPurchase", If(master = Masters.SaleReturn, "Tbl_RMasterInvoice", "Tbl_MasterInvoice"))
        ' A header's effective branch is NULLIF(invoice BranchID,0) else the default branch.
        Dim hidden As New HashSet(Of Long)
        Try
            Using c As New SqlClient.SqlConnection(Connection.ConStr)
                Using cmd As New SqlClient.SqlCommand(
                    "SELECT InvoiceID FROM dbo." & header & " WHERE ISNULL(NULLIF(BranchID, 0), @d) <> @v;", c)
                    cmd.Parameters.AddWithValue("@v", BranchFilter)
                    cmd.Parameters.AddWithValue("@d", DefaultBranch())
                    c.Open()
                    Using rd = cmd.ExecuteReader()
                        While rd.Read() : hidden.Add(Convert.ToInt64(rd.GetValue(0))) : End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Trace.WriteLine("DocScope.FilterInvoices: " & ex.Message)
            ' On error the table is left unchanged.
            Return
        End Try
        If hidden.Count = 0 Then Return
        Dim i = table.Rows.Count - 1
        While i >= 0
            Dim v = table.Rows(i)(idCol)
            Dim parsed As Long
            If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso Long.TryParse(Convert.ToString(v), parsed) AndAlso hidden.Contains(parsed) Then table.Rows.RemoveAt(i)
            i -= 1
        End While
    End Sub

    ''' <summary>Id-list filter for documents not in the tree model (rate quotation, transfer):
    ''' drop the rows whose doc is stamped to a branch outside the filter. Nothing hidden = no-op.</summary>
    Public Shared Sub FilterDocs(table As DataTable, docType As String, Optional idColumn As String = "ID")
        If table Is Nothing OrElse Not table.Columns.Contains(idColumn) Then Return
        Dim hidden = HiddenIds(docType)
        If hidden Is Nothing OrElse hidden.Count = 0 Then Return
        Dim i = table.Rows.Count - 1
        While i >= 0
            Dim v = table.Rows(i)(idColumn)
            Dim n As Integer
            ' Ids are parsed as Integer to match HiddenIds. Values outside Int32 range never
            ' match and are kept.
            If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso Integer.TryParse(Convert.ToString(v), n) AndAlso hidden.Contains(n) Then table.Rows.RemoveAt(i)
            i -= 1
        End While
    End Sub

End Class
