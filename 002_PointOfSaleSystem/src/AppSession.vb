' Holds the logged-in session's company, branch, point and user as shared state, and uses that
' state to narrow branch, point, store and user dropdowns to what the viewer may see. Initialize
' must run first. It loads the company, reads the station's point and branch, applies any pending
' session override, binds the user to a home branch and resolves the branch name. It then loads
' the allowed-branch set and scope mode and pushes them into DA_POS.DocScope. The combo helpers
' read that state afterwards, and ScopeToBranch keeps each combo's unfiltered table in a
' weak-keyed cache, so every later filter starts from the full list.
Imports System.Runtime.CompilerServices
Imports SELNOLOR

Public NotInheritable Class AppSession

    ''' <summary>
    ''' Keeps the default of 1 when LoadCompany finds no company row or no usable ID.
    ''' </summary>
    Public Shared Property CompanyID As Integer = 1
    Public Shared Property CompanyName As String = String.Empty

    ''' <summary>
    ''' Zero means unresolved. Within Initialize it is set from station settings, then the one-shot
    ''' session override, then the user's home branch (only while still &lt;= 0), then the sole
    ''' branch in ResolveBranch.
    ''' </summary>
    Public Shared Property BranchID As Integer = 0
    Public Shared Property BranchName As String = String.Empty
    ''' <summary>
    ''' Kept as text; Initialize converts it to an integer for DocScope.PointNo, falling back to 0.
    ''' </summary>
    Public Shared Property PointNo As String = String.Empty

    ''' <summary>
    ''' Stays -1 until Initialize; any value &lt;= 0 skips the user-branch and allowed-branch
    ''' lookups.
    ''' </summary>
    Public Shared Property UserID As Integer = -1
    Public Shared Property UserName As String = String.Empty

#Region "Branch context"

    Public Shared ReadOnly Property IsBranchResolved As Boolean
        Get
            ' Only a positive ID counts, so both the 0 default and any negative parsed station
            ' value read as unresolved.
            Return BranchID > 0
        End Get
    End Property

    ''' <summary>
    ''' Reset to False on every Initialize and set True only by LoadUserBranch when the user's
    ''' record carries a positive BranchID.
    ''' </summary>
    Public Shared Property IsUserBoundToBranch As Boolean = False

    ''' <summary>
    ''' The private constructor plus all-shared members make the class a static holder that is never
    ''' instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The numeric branch filter to apply on a screen for the current viewer:
    '''
    '''   No document scope                   -> -1  (no filter, sees all)
    '''   Branch / Multi scope, bound user    -> the viewer's home BranchID
    '''   Branch / Multi scope, unbound user  -> -1  (sees all)
    ''' </summary>
    Public Shared ReadOnly Property BranchFilter As Integer
        Get
            If DA_POS.DocScope.Mode = DA_POS.DocScope.ScopeMode.None Then Return -1
            ' Requiring BranchID > 0 keeps the result either a real branch or -1, never 0.
            If IsUserBoundToBranch AndAlso BranchID > 0 Then Return BranchID
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Narrows a screen's branch combo per document scope. Branch mode keeps
    ''' only the viewer's own branch for a bound user; Multi mode drops the
    ''' archived branches and the branches the user may not see; scope off only
    ''' applies the default selection.
    ''' </summary>
    Public Shared Sub ApplyBranchScope(branchCombo As ComboBox)
        If branchCombo Is Nothing Then Return

        If DA_POS.DocScope.Mode = DA_POS.DocScope.ScopeMode.None Then
            SelectDefaultBranch(branchCombo)
            Return
        End If

        ' Multi is handled before the bound-user check, so even unbound users lose foreign
        ' branches in this mode.
        If DA_POS.DocScope.Mode = DA_POS.DocScope.ScopeMode.Multi Then
            ' Multi scope: archived and foreign branches drop out of the list.
            Dim table As DataTable = TryCast(branchCombo.DataSource, DataTable)
            DA_POS.DocScope.DropArchived(table, "ID")
            AppSession.DropForeignBranches(table, "ID")
            ' The default is applied after trimming, so it is only selected if that branch
            ' survived the removal.
            SelectDefaultBranch(branchCombo)
            Return
        End If

        ' Branch scope with an unbound user leaves the combo as loaded, with no default selection
        ' either.
        If Not IsUserBoundToBranch Then
            Return
        End If

        Try
            ' Branch scope: a bound viewer works at exactly one branch.
            Dim table As DataTable = TryCast(branchCombo.DataSource, DataTable)
            If table IsNot Nothing AndAlso table.Columns.Contains("ID") Then
                ' Iterates backwards so RemoveAt does not shift rows not yet visited.
                For i As Integer = table.Rows.Count - 1 To 0 Step -1
                    Dim rowId As Object = table.Rows(i)("ID")
                    ' Null IDs are removed too, and so is any placeholder such as an ID of -1,
                    ' because it differs from BranchID.
                    If Convert.IsDBNull(rowId) OrElse Convert.ToInt32(rowId) <> BranchID Then
                        table.Rows.RemoveAt(i)
                    End If
                Next
            End If
            ' The selection is set and the combo locked even when the table had no ID column to
            ' trim.
            branchCombo.SelectedValue = BranchID
            branchCombo.Enabled = False
        Catch ex As Exception
            ' Errors are logged and swallowed, so the combo may be left partly trimmed.
            PublicFunctions.Log_Error("AppSession", "ApplyBranchScope", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The branch the current viewer default-selects on any branch dropdown:
    ''' the viewer's home branch when they are branch-bound and a branch is
    ''' resolved, otherwise nothing (-1).
    ''' </summary>
    Public Shared Function GetDefaultBranchFilter() As Integer
        ' Same rule as BranchFilter but ignoring the scope mode, so a bound viewer gets a
        ' preselected branch even with scope off.
        If IsUserBoundToBranch AndAlso BranchID > 0 Then Return BranchID
        Return -1
    End Function

    ''' <summary>
    ''' Selects the default branch on a branch combo. When the combo's items are
    ''' not yet populated from its bound table, the selection waits for binding.
    ''' </summary>
    Public Shared Sub SelectDefaultBranch(branchCombo As ComboBox)
        If branchCombo Is Nothing Then Return
        Dim defaultBranch As Integer = GetDefaultBranchFilter()
        ' Unbound viewers get nothing preselected; the combo keeps whatever selection it already
        ' had.
        If defaultBranch <= 0 Then Return
        Try
            Dim table As DataTable = TryCast(branchCombo.DataSource, DataTable)
            ' Rows in the table but no items in the combo means binding has not materialised yet.
            ' The work is deferred to BindingContextChanged instead of setting a value the combo
            ' cannot hold.
            If branchCombo.Items.Count = 0 AndAlso table IsNot Nothing AndAlso table.Rows.Count > 0 Then
                ' Declared as Nothing first so the lambda can refer to itself in RemoveHandler.
                Dim handler As EventHandler = Nothing
                handler = Sub(s, e)
                              ' The handler stays attached until a binding change actually
                              ' produces items, then detaches itself and retries once.
                              If branchCombo.Items.Count = 0 Then Return
                              RemoveHandler branchCombo.BindingContextChanged, handler
                              SelectDefaultBranch(branchCombo)
                          End Sub
                AddHandler branchCombo.BindingContextChanged, handler
                Return
            End If

            ' An unset ValueMember is assumed to be the ID column.
            Dim valueMember As String = If(String.IsNullOrEmpty(branchCombo.ValueMember), "ID", branchCombo.ValueMember)
            If table IsNot Nothing AndAlso table.Columns.Contains(valueMember) Then
                ' Values are compared as text so any column type matches; for example a Long or
                ' string cell holding 5 matches default branch 5.
                Dim found As Boolean = table.Rows.Cast(Of DataRow)().Any(Function(r) Not Convert.IsDBNull(r(valueMember)) AndAlso Convert.ToString(r(valueMember)) = defaultBranch.ToString())
                ' If the branch is not in the list, the current selection is left alone rather
                ' than set to a missing value.
                If Not found Then Return
            End If

            ' Converted to the column's own type so SelectedValue equals the bound values (for
            ' example a Long 5 for an Int64 column); without a usable table, Integer is used.
            branchCombo.SelectedValue = Convert.ChangeType(defaultBranch, If(table IsNot Nothing AndAlso table.Columns.Contains(valueMember), table.Columns(valueMember).DataType, GetType(Integer)))
        Catch ex As Exception
            PublicFunctions.Log_Error("AppSession", "SelectDefaultBranch", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes rows whose positive ID is outside AllowedBranches. Null, non-numeric and
    ''' non-positive IDs (such as a -1 "all" row) are kept, and the method does nothing when
    ''' AllowedBranches is Nothing.
    ''' </summary>
    Public Shared Sub DropForeignBranches(table As DataTable, Optional idColumn As String = "ID")
        If table Is Nothing OrElse AllowedBranches Is Nothing Then Return
        If Not table.Columns.Contains(idColumn) Then Return
        For i As Integer = table.Rows.Count - 1 To 0 Step -1
            Dim cell As Object = table.Rows(i)(idColumn)
            Dim value As Integer
            If Not Convert.IsDBNull(cell) AndAlso Integer.TryParse(Convert.ToString(cell), value) AndAlso value > 0 Then
                If Not AllowedBranches.Contains(value) Then table.Rows.RemoveAt(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a fresh ID/Name table for report branch pickers, optionally led by a -1 row, followed
    ''' by each branch CanSeeBranch accepts.
    ''' </summary>
    Public Shared Function ReportBranchTable(includeAll As Boolean) As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("Name", GetType(String))
        If includeAll Then
            dt.Rows.Add(-1, UiText.T("كل الفروع"))
        End If
        Try
            Dim branchesTable As DataTable = New DA_POS.DA_Branches().SelectAll()
            ' English uses EnName when that column exists; every other case uses ArName.
            Dim nameColumn As String = If(PublicVariables.LanguageID = Languages.English AndAlso branchesTable.Columns.Contains("EnName"), "EnName", "ArName")
            ' If the chosen name column is absent, names fall through to the ID text below.
            If Not branchesTable.Columns.Contains(nameColumn) Then nameColumn = Nothing
            For Each br As DataRow In branchesTable.Rows
                If Convert.IsDBNull(br("ID")) Then Continue For
                Dim rowBranchId As Integer = Convert.ToInt32(br("ID"))
                If Not AppSession.CanSeeBranch(rowBranchId) Then Continue For
                Dim rowName As String = If(nameColumn IsNot Nothing AndAlso Not Convert.IsDBNull(br(nameColumn)), Convert.ToString(br(nameColumn)), "")
                ' An empty English name falls back to the Arabic name when that column exists.
                If rowName = "" AndAlso nameColumn <> "ArName" AndAlso branchesTable.Columns.Contains("ArName") Then rowName = Convert.ToString(br("ArName"))
                ' The last fallback is the ID itself: branch 7 with no names is listed as "7".
                dt.Rows.Add(rowBranchId, If(rowName = "", rowBranchId.ToString(), rowName))
            Next
        Catch ex As Exception
            ' On failure the partly built table is still returned, holding at least the columns
            ' and the optional -1 row.
            PublicFunctions.Log_Error("AppSession", "ReportBranchTable", ex)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Returns sorted, distinct branch IDs joined by commas. A multi-filter with two or more IDs
    ''' wins; otherwise the combo's selection is used; otherwise every allowed branch is used. For
    ''' example, IDs "5","3","x","5" with 3 and 5 allowed give "3,5". With nothing picked and no
    ''' restriction, the result is an empty string.
    ''' </summary>
    Public Shared Function BranchList(combo As ComboBox, Optional multi As MultiFilter = Nothing) As String
        Dim explicitIds As New List(Of Integer)
        If multi IsNot Nothing AndAlso multi.Ids.Count >= 2 Then
            For Each idOption As String In multi.Ids
                Dim value As Integer
                If Integer.TryParse(idOption, value) AndAlso value > 0 AndAlso AppSession.CanSeeBranch(value) Then explicitIds.Add(value)
            Next
        ElseIf combo IsNot Nothing AndAlso combo.SelectedValue IsNot Nothing AndAlso Not TypeOf combo.SelectedValue Is DataRowView Then
            Dim selectedBranch As Integer = PublicFunctions.ToInt(combo.SelectedValue, -1)
            If selectedBranch > 0 AndAlso AppSession.CanSeeBranch(selectedBranch) Then explicitIds.Add(selectedBranch)
        End If
        If explicitIds.Count = 0 AndAlso AllowedBranches IsNot Nothing Then explicitIds.AddRange(AllowedBranches)
        Return String.Join(",", explicitIds.Distinct().OrderBy(Function(b) b))
    End Function

    ''' <summary>
    ''' Keeps only the options whose branch is the one the user picked (-1 keeps
    ''' every branch) and that the document scope allows. Rows without a branch
    ''' count as the default branch.
    ''' </summary>
    Private Shared Sub FilterByBranch(combo As ComboBox, chosenBranch As Integer, branchOf As Func(Of DataRow, Integer))
        FilterRows(combo, Function(r)
                              Dim rowBr As Integer = branchOf(r)
                              ' Rows with no positive branch are judged as DocScope's default
                              ' branch.
                              If rowBr <= 0 Then rowBr = DA_POS.DocScope.DefaultBranch()
                              ' The scope check only applies when a scope mode is active.
                              If DA_POS.DocScope.Mode <> DA_POS.DocScope.ScopeMode.None AndAlso Not DA_POS.DocScope.CanAccess(rowBr) Then Return False
                              Return chosenBranch <= 0 OrElse rowBr = chosenBranch
                          End Function)
    End Sub

    ''' <summary>
    ''' Rebuilds the combo's DataSource from a cached full copy, filtered by accept, and restores
    ''' the previous selection when it survives.
    ''' </summary>
    Private Shared Sub FilterRows(combo As ComboBox, accept As Func(Of DataRow, Boolean))
        Dim table As DataTable = TryCast(combo.DataSource, DataTable)
        If table Is Nothing OrElse Not table.Columns.Contains("ID") Then Return
        Dim full As DataTable = Nothing
        ' The first call snapshots the current table; every later call filters that snapshot, so
        ' narrowing never compounds across branch changes.
        If Not _fullLists.TryGetValue(combo, full) Then
            full = table.Copy()
            _fullLists.Add(combo, full)
        End If
        Dim previous As Object = combo.SelectedValue
        Dim kept As DataTable = full.Clone()
        For Each r As DataRow In full.Rows
            Dim id As Integer = PublicFunctions.ToInt(r("ID"), -1)
            ' Rows whose ID converts to -1, such as an "all" entry, bypass the filter and are
            ' always kept.
            If id = -1 OrElse accept(r) Then kept.ImportRow(r)
        Next
        ' A new table replaces the DataSource, which drops the selection, hence the restore below.
        combo.DataSource = kept
        Dim prevId As Integer = PublicFunctions.ToInt(previous, -1)
        ' For example, if user 12 was selected and is still in kept, it is reselected with the
        ' column's type; otherwise the combo keeps the new binding's default.
        If kept.Select("ID = " & prevId).Length > 0 Then
            combo.SelectedValue = Convert.ChangeType(prevId, kept.Columns("ID").DataType)
        End If
    End Sub

    ''' <summary>
    ''' Only a bound user in Branch mode is hard-limited to their own branch; everyone else goes
    ''' through the allowed-branch filter.
    ''' </summary>
    Public Shared Sub ApplyStoreScope(storeCombo As ComboBox)
        If storeCombo Is Nothing Then Return
        If Not IsUserBoundToBranch OrElse DA_POS.DocScope.Mode <> DA_POS.DocScope.ScopeMode.Branch Then
            FilterStoresTable(TryCast(storeCombo.DataSource, DataTable))
            Return
        End If
        Try
            Dim table As DataTable = TryCast(storeCombo.DataSource, DataTable)
            If table Is Nothing OrElse Not table.Columns.Contains("BranchID") Then Return
            For i As Integer = table.Rows.Count - 1 To 0 Step -1
                Dim r As DataRow = table.Rows(i)
                Dim stockId As Object = If(table.Columns.Contains("ID"), r("ID"), Nothing)
                ' The -1 placeholder row is always kept.
                If stockId IsNot Nothing AndAlso Not Convert.IsDBNull(stockId) AndAlso Convert.ToInt32(stockId) = -1 Then Continue For
                Dim storeBranch As Object = r("BranchID")
                ' Stores with a null BranchID are removed in this mode.
                If Convert.IsDBNull(storeBranch) OrElse Convert.ToInt32(storeBranch) <> BranchID Then
                    table.Rows.RemoveAt(i)
                End If
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error("AppSession", "ApplyStoreScope", ex)
        End Try
    End Sub

    ''' <summary>
    ''' One-shot override for the next Initialize, which applies it and clears both values.
    ''' </summary>
    Public Shared Property SessionBranchID As Integer = 0
    Public Shared Property SessionPointNo As String = String.Empty

    Public Shared Sub Initialize(loggedUserID As Integer, loggedUserName As String)
        UserID = loggedUserID
        UserName = If(loggedUserName, String.Empty)
        ' Clamped so the data layer never sees a negative viewer.
        DA_POS.DA_Users.ViewerID = Math.Max(0, loggedUserID)

        LoadCompany()

        ' Station values load before the override is applied, so the override wins over them.
        LoadStationSettings()

        If SessionBranchID > 0 Then
            BranchID = SessionBranchID
            If Not String.IsNullOrEmpty(SessionPointNo) Then PointNo = SessionPointNo
            ' Cleared so a later Initialize does not reapply a stale override.
            SessionBranchID = 0
            SessionPointNo = String.Empty
        End If

        ' Runs after the station and override values, so the home branch only fills in when
        ' BranchID is still <= 0.
        LoadUserBranch()

        ResolveBranch()

        DA_POS.DocScope.UserID = UserID
        ' Must precede the BranchFilter comparison below, because BranchFilter reads the scope
        ' mode this call sets.
        LoadAllowedBranches()
        ' The cached store lookup is dropped only when the effective branch filter changes.
        If DA_POS.DocScope.BranchFilter <> BranchFilter Then
            LookupCache.Invalidate("Stores")
        End If
        DA_POS.DocScope.BranchFilter = BranchFilter
        DA_POS.DocScope.SessionBranch = BranchID
        DA_POS.DocScope.UserID = UserID
        DA_POS.DocScope.PointNo = PublicFunctions.ToInt(PointNo, 0)

        ' Permissions load last, once the user and scope are fully set.
        AppPermissions.LoadForUser(UserID)
    End Sub

    ''' <summary>
    ''' Nothing means no branch restriction at all.
    ''' </summary>
    Public Shared Property AllowedBranches As HashSet(Of Integer)

    ''' <summary>
    ''' Lenient by design: Nothing, null, non-numeric and non-positive IDs all pass. For example,
    ''' "abc" gives True, and 4 against {2, 3} gives False.
    ''' </summary>
    Public Shared Function CanSeeBranch(branchId As Object) As Boolean
        If AllowedBranches Is Nothing Then Return True
        If branchId Is Nothing OrElse Convert.IsDBNull(branchId) Then Return True
        Dim value As Integer
        If Not Integer.TryParse(Convert.ToString(branchId), value) OrElse value <= 0 Then Return True
        Return AllowedBranches.Contains(value)
    End Function

    Private Shared Sub LoadAllowedBranches()
        ' Reset to unrestricted first, so an early return or a failure leaves no restriction and
        ' scope mode None.
        AllowedBranches = Nothing
        DA_POS.DocScope.Mode = DA_POS.DocScope.ScopeMode.None
        DA_POS.DocScope.Accessible = Nothing

        If UserID <= 0 Then Return

        Try
            Dim mode As DA_POS.DocScope.ScopeMode
            Dim hasRows As Boolean
            Dim accessible As HashSet(Of Integer) = DA_POS.DocScope.LoadAccessible(UserID, mode, hasRows)
            ' Scope rows, when present, decide both the mode and the allowed set, and the per-user
            ' branch list below is ignored.
            If hasRows Then
                DA_POS.DocScope.Mode = mode
                DA_POS.DocScope.Accessible = accessible
                AllowedBranches = accessible
                Return
            End If

            ' The owner account stays unrestricted.
            If DA_POS.DA_Users.OwnerUserId() = UserID Then Return

            Dim branches As DataTable = DA_POS.DA_Users.UserBranches(UserID)
            If branches Is Nothing OrElse branches.Rows.Count = 0 OrElse Not branches.Columns.Contains("BranchID") Then Return
            Dim allowed As New HashSet(Of Integer)
            For Each row As DataRow In branches.Rows
                If Not Convert.IsDBNull(row("BranchID")) Then allowed.Add(Convert.ToInt32(row("BranchID")))
            Next
            ' The station's current branch is always added, so the user can still see the branch
            ' they are working at.
            If BranchID > 0 Then allowed.Add(BranchID)
            If allowed.Count > 0 Then AllowedBranches = allowed
        Catch ex As Exception
            PublicFunctions.Log_Error("AppSession", "LoadAllowedBranches", ex)
        End Try
    End Sub

    Public Shared Sub FilterStoresTable(table As DataTable)
        If table Is Nothing OrElse AllowedBranches Is Nothing Then Return
        If Not table.Columns.Contains("BranchID") Then Return
        For i As Integer = table.Rows.Count - 1 To 0 Step -1
            Dim r As DataRow = table.Rows(i)
            ' The -1 placeholder row is always kept.
            If table.Columns.Contains("ID") AndAlso Not Convert.IsDBNull(r("ID")) AndAlso Convert.ToInt32(r("ID")) = -1 Then Continue For
            ' Visibility is delegated to CanSeeBranch, so stores with a null or non-positive
            ' BranchID stay.
            If Not CanSeeBranch(r("BranchID")) Then table.Rows.RemoveAt(i)
        Next
    End Sub

    Private Shared Sub LoadUserBranch()
        IsUserBoundToBranch = False

        If UserID <= 0 Then
            Return
        End If

        Try
            Dim objUser As New SELNOLOR.BR_Users()
            objUser.ID = UserID

            Dim userDA As New DA_POS.DA_Users()
            Dim table As DataTable = userDA.SelectByID(objUser)

            If table Is Nothing OrElse table.Rows.Count = 0 Then
                Return
            End If

            If Not table.Columns.Contains("BranchID") Then
                Return
            End If

            Dim val = table.Rows(0)("BranchID")
            If Convert.IsDBNull(val) Then
                Return
            End If

            Dim uBranch As Integer = Convert.ToInt32(val)
            If uBranch > 0 Then
                ' A branch already taken from the station or override is kept. The user is still
                ' marked bound, so branch scoping then locks them to that branch rather than their
                ' home one.
                If BranchID <= 0 Then
                    BranchID = uBranch
                End If
                IsUserBoundToBranch = True
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error("AppSession", "LoadUserBranch", ex)
        End Try
    End Sub

    Private Shared Sub LoadCompany()
        Try
            Dim companyDA As New DA_POS.DA_CompanyInformations()
            Dim table As DataTable = companyDA.SelectFirstCompany()

            If table Is Nothing OrElse table.Rows.Count = 0 Then
                Return
            End If

            Dim row = table.Rows(0)
            If row.Table.Columns.Contains("ID") AndAlso Not Convert.IsDBNull(row("ID")) Then
                CompanyID = Convert.ToInt32(row("ID"))
            End If

            ' Arabic reads ArName and every other language reads EnName, with no fallback; the
            ' name stays as it was if that column is empty.
            Dim nameColumn As String = If(PublicVariables.LanguageID = Languages.Arabic, "ArName", "EnName")
            If row.Table.Columns.Contains(nameColumn) AndAlso Not Convert.IsDBNull(row(nameColumn)) Then
                CompanyName = Convert.ToString(row(nameColumn)).Trim()
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error("AppSession", "LoadCompany", ex)
        End Try
    End Sub

    Private Shared Sub LoadStationSettings()
        PointNo = ReadStationValue("StationPointNo", "PointNo.txt")

        Dim branchValue As String = ReadStationValue("StationBranchID", "BranchNo.txt")
        Dim parsedBranch As Integer
        ' Empty or non-numeric text leaves BranchID unchanged.
        If Integer.TryParse(branchValue, parsedBranch) Then
            BranchID = parsedBranch
        End If
    End Sub

    Private Shared Function ReadStationValue(settingName As String, legacyFileName As String) As String
        Try
            ' The application setting is tried first, and its value is trimmed.
            Dim fromSettings As String = Convert.ToString(My.Settings(settingName))
            If Not String.IsNullOrWhiteSpace(fromSettings) Then
                Return fromSettings.Trim()
            End If
        Catch ex As Exception
            ' Setting not present (fresh installation) - fall back to the legacy file.
        End Try

        Try
            ' The file name only chooses which StationFiles reader is used and tags the error log;
            ' a name starting with "Point" selects the point number.
            Dim value As Integer = If(legacyFileName.StartsWith("Point", StringComparison.OrdinalIgnoreCase), StationFiles.PointNumber(), StationFiles.BranchNumber())
            ' Non-positive values count as missing and yield an empty string.
            If value > 0 Then Return value.ToString()
        Catch ex As Exception
            PublicFunctions.Log_Error("AppSession", "ReadStationValue:" & legacyFileName, ex)
        End Try

        Return String.Empty
    End Function

    Private Shared Sub ResolveBranch()
        Try
            Dim branchesDA As New DA_POS.DA_Branches()
            Dim branchesTable As DataTable = branchesDA.SelectAll()

            If branchesTable Is Nothing OrElse branchesTable.Rows.Count = 0 Then
                Return
            End If

            ' An unresolved BranchID such as 0 simply matches no row.
            Dim found = branchesTable.Select("ID = " & BranchID.ToString())
            ' With exactly one branch on record, an unmatched station adopts that branch.
            If found.Length = 0 AndAlso branchesTable.Rows.Count = 1 Then
                found = New DataRow() {branchesTable.Rows(0)}
                BranchID = Convert.ToInt32(found(0)("ID"))
            End If

            ' BranchName is always taken from ArName.
            If found.Length > 0 AndAlso found(0).Table.Columns.Contains("ArName") AndAlso Not Convert.IsDBNull(found(0)("ArName")) Then
                BranchName = Convert.ToString(found(0)("ArName")).Trim()
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error("AppSession", "ResolveBranch", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Weak keys let a disposed combo and its cached full table be collected.
    ''' </summary>
    Private Shared ReadOnly _fullLists As New ConditionalWeakTable(Of ComboBox, DataTable)()

    ''' <summary>
    ''' Marks combos that already carry the SelectedIndexChanged handler.
    ''' </summary>
    Private Shared ReadOnly _followHooked As New ConditionalWeakTable(Of ComboBox, Object)()

    ''' <summary>
    ''' The branch scoping pass for a screen: the branch combo is narrowed to
    ''' the branches the user may act on, and the point, store and user combos
    ''' follow the selected branch.
    ''' </summary>
    Public Shared Sub ScopeToBranch(branchCombo As ComboBox, pointCombo As ComboBox,
                                    Optional storeCombo As ComboBox = Nothing,
                                    Optional usersCombo As ComboBox = Nothing)
        Try
            ApplyBranchScope(branchCombo)

            ' The point-to-branch map is fetched once per call and captured by refresh.
            Dim branchOfPoint As Dictionary(Of Integer, Integer) = If(pointCombo IsNot Nothing, DA_POS.DA_Points.PointBranches(), Nothing)
            Dim refresh As Action = Sub()
                                        ' With no branch combo, chosenBranch is -1 and points and
                                        ' stores are only scope-filtered.
                                        Dim chosenBranch As Integer = If(branchCombo Is Nothing, -1, PublicFunctions.ToInt(branchCombo.SelectedValue, -1))
                                        If usersCombo IsNot Nothing Then
                                            Dim keepUsers As New HashSet(Of Integer)()
                                            ' A chosen branch keeps only its users; scope off
                                            ' keeps all users; otherwise users from every
                                            ' accessible branch are kept, or only the session
                                            ' branch when Accessible is Nothing.
                                            If chosenBranch > 0 Then
                                                keepUsers.UnionWith(DA_POS.DA_Users.BranchUserIds(chosenBranch))
                                            ElseIf DA_POS.DocScope.Mode = DA_POS.DocScope.ScopeMode.None Then
                                                keepUsers = Nothing
                                            Else
                                                For Each accessibleBranch As Integer In If(DA_POS.DocScope.Accessible, New HashSet(Of Integer)(New Integer() {BranchID}))
                                                    keepUsers.UnionWith(DA_POS.DA_Users.BranchUserIds(accessibleBranch))
                                                Next
                                            End If
                                            FilterRows(usersCombo, Function(r) keepUsers Is Nothing OrElse keepUsers.Contains(PublicFunctions.ToInt(r("ID"), -1)))
                                        End If
                                        If pointCombo IsNot Nothing Then FilterByBranch(pointCombo, chosenBranch, Function(r)
                                                                                                                      Dim pointId As Integer = PublicFunctions.ToInt(r("ID"), -1)
                                                                                                                      Dim byBranch As Integer = 0
                                                                                                                      ' Points missing from the map report branch 0 and
                                                                                                                      ' are treated as the default branch.
                                                                                                                      Return If(branchOfPoint.TryGetValue(pointId, byBranch), byBranch, 0)
                                                                                                                  End Function)
                                        ' Stores without a BranchID column are all treated as the
                                        ' default branch.
                                        If storeCombo IsNot Nothing Then FilterByBranch(storeCombo, chosenBranch, Function(r) If(r.Table.Columns.Contains("BranchID"), PublicFunctions.ToInt(r("BranchID"), 0), 0))
                                    End Sub
            ' Runs once now so the combos match the initial branch selection.
            refresh()
            Dim alreadyHooked As Object = Nothing
            ' The handler is attached only on the first call for a given branch combo, so later
            ' calls refresh once but changes keep driving the first call's closure and combos.
            If branchCombo IsNot Nothing AndAlso Not _followHooked.TryGetValue(branchCombo, alreadyHooked) Then
                _followHooked.Add(branchCombo, New Object())
                AddHandler branchCombo.SelectedIndexChanged, Sub() refresh()
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error("AppSession", "ScopeToBranch", ex)
        End Try
    End Sub

#End Region

End Class
