Imports System.Reflection

' Rules of the three libraries that every data job rests on: which connection string the
' program uses, the lookup cache, and DocScope's branch filtering.
Public Class ConnectionChoiceTests

    ''' <summary>
    ''' The fallback connection string the assertions expect. When a saved string is set aside,
    ''' ConnectionString must equal this value plus a semicolon and the pooling keys, or at least
    ''' start with it.
    ''' </summary>
    Private Const Local As String = "Data Source=127.0.0.1,14330;Initial Catalog=DeepPOS;User ID=sa;Password=local"

    ''' <summary>
    ''' Writes the non-public static _diagnosticConnection field through reflection.
    ''' DiagnosticConnectionComesFirst calls it in its Finally block to put the field back to
    ''' Nothing, because the field is process-wide and would otherwise carry diagnostic mode into
    ''' the next test.
    ''' </summary>
    Private Shared Sub SetDiagnostic(value As String)
        GetType(GeneralApp.Connection).GetField("_diagnosticConnection", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, value)
    End Sub

    <Fact>
    Public Sub SavedSubscriptionCatalogGivesWayToLocalConnectionUnlessManual()
        ' A saved string whose catalog is POS_D_1234. Outside manual mode it gives way to Local;
        ' in manual mode it is used as saved.
        Dim saved = "Data Source=remote;Initial Catalog=POS_D_1234;User ID=u;Password=p"
        GeneralApp.Connection.AddToMySettings(saved)
        GeneralApp.Connection.UseManualConnection = False
        ' Local has no trailing semicolon, so the expected value adds one before Pooling=true;Max
        ' Pool Size=100;Min Pool Size=5;.
        Assert.Equal(Local & ";Pooling=true;Max Pool Size=100;Min Pool Size=5;", GeneralApp.Connection.ConnectionString)

        ' A second catalog name, pos_demo, also gives way to Local.
        GeneralApp.Connection.AddToMySettings("Data Source=remote;Initial Catalog=pos_demo;User ID=u;Password=p")
        Assert.StartsWith(Local, GeneralApp.Connection.ConnectionString)

        ' The flag and the saved setting are shared static state. The test sets the flag back to
        ' False at its end so the other tests start outside manual mode.
        GeneralApp.Connection.UseManualConnection = True
        GeneralApp.Connection.AddToMySettings(saved)
        Assert.StartsWith(saved, GeneralApp.Connection.ConnectionString)
        GeneralApp.Connection.UseManualConnection = False
    End Sub

    ''' <summary>
    ''' Any other catalog is kept as saved. The pooling keys are added only when the string has no
    ''' Pooling key, and an empty setting falls back to Local.
    ''' </summary>
    <Fact>
    Public Sub OtherSavedCatalogIsKeptAndPoolingAppendedOnlyWhenAbsent()
        GeneralApp.Connection.UseManualConnection = False
        GeneralApp.Connection.AddToMySettings("Server=a;Database=Shop;")
        ' The saved string already ends in a semicolon, so the pooling keys follow it directly
        ' with no extra separator.
        Assert.Equal("Server=a;Database=Shop;Pooling=true;Max Pool Size=100;Min Pool Size=5;", GeneralApp.Connection.ConnectionString)

        GeneralApp.Connection.AddToMySettings("Server=a;Database=Shop;Pooling=false")
        ' With Pooling=false present, the string comes back exactly as saved and no pooling keys
        ' are added.
        Assert.Equal("Server=a;Database=Shop;Pooling=false", GeneralApp.Connection.ConnectionString)

        GeneralApp.Connection.AddToMySettings("")
        Assert.StartsWith(Local, GeneralApp.Connection.ConnectionString)
    End Sub

    ''' <summary>
    ''' A diagnostic connection takes precedence over a saved one. ConStr returns it unchanged, with
    ''' no pooling keys appended.
    ''' </summary>
    <Fact>
    Public Sub DiagnosticConnectionComesFirst()
        Try
            GeneralApp.Connection.AddToMySettings("Server=a;Database=Shop;")
            GeneralApp.Connection.EnterDiagnosticMode("Server=diag;Database=Copy;")
            Assert.True(GeneralApp.Connection.IsDiagnosticMode)
            Assert.Equal("Server=diag;Database=Copy;", GeneralApp.Connection.ConStr)
            ' A whitespace-only argument is refused with ArgumentException.
            Assert.Throws(Of ArgumentException)(Sub() GeneralApp.Connection.EnterDiagnosticMode(" "))
        Finally
            ' Runs even when an assertion above fails, so diagnostic mode never leaks into another
            ' test.
            SetDiagnostic(Nothing)
        End Try
    End Sub
End Class

Public Class LookupCacheTests

    ''' <summary>
    ''' A one-column, one-row table whose single value names the load that produced it.
    ''' </summary>
    Private Shared Function Table(value As String) As DataTable
        Dim t As New DataTable()
        t.Columns.Add("Name")
        t.Rows.Add(value)
        Return t
    End Function

    <Fact>
    Public Sub ServesCopiesUntilExpiryOrInvalidation()
        ' Counts the loader's calls. Each call returns "v" followed by that count, so the value
        ' read back shows which load was served: v1 from the first load, v2 after the
        ' invalidation, v3 once the Ttl is zero.
        Dim loads = 0
        Dim loader As Func(Of DataTable) = Function()
                                               loads += 1
                                               Return Table("v" & loads)
                                           End Function
        GeneralApp.LookupCache.Ttl = TimeSpan.FromMinutes(5)
        Dim first = GeneralApp.LookupCache.Get("Test.Copy|1", loader)
        ' Changing the first returned table does not reach the cache. The second Get still reads
        ' v1 after one load, so callers are handed a copy rather than the stored table.
        first.Rows(0)("Name") = "changed by a caller"
        Dim second = GeneralApp.LookupCache.Get("Test.Copy|1", loader)
        Assert.Equal(1, loads)
        Assert.Equal("v1", second.Rows(0)("Name"))

        ' Invalidate("test.copy") drops the entry stored under "Test.Copy|1". The match ignores
        ' case and does not need the "|1" part of the key.
        GeneralApp.LookupCache.Invalidate("test.copy")
        Assert.Equal("v2", GeneralApp.LookupCache.Get("Test.Copy|1", loader).Rows(0)("Name"))

        ' A zero Ttl counts the cached v2 as already expired, so the loader runs again and v3
        ' comes back.
        GeneralApp.LookupCache.Ttl = TimeSpan.Zero
        Assert.Equal("v3", GeneralApp.LookupCache.Get("Test.Copy|1", loader).Rows(0)("Name"))
        ' Ttl is shared across tests, so the test sets it back once it is done.
        GeneralApp.LookupCache.Ttl = TimeSpan.FromSeconds(60)
    End Sub

    ''' <summary>
    ''' A loader that returns Nothing is called on both Gets, so a null result is never stored.
    ''' </summary>
    <Fact>
    Public Sub NullResultIsNotCached()
        Dim loads = 0
        GeneralApp.LookupCache.Get(Of DataTable)("Test.Null", Function()
                                                                 loads += 1
                                                                 Return Nothing
                                                             End Function)
        GeneralApp.LookupCache.Get(Of DataTable)("Test.Null", Function()
                                                                 loads += 1
                                                                 Return Nothing
                                                             End Function)
        Assert.Equal(2, loads)
    End Sub
End Class

''' <summary>
''' The xUnit collection keeps these tests from running in parallel with one another. DocScope's
''' settings are static and each test rewrites them.
''' </summary>
<Collection("DocScope")>
Public Class DocScopeTests

    ''' <summary>
    ''' Sets every DocScope field the tests read. SessionBranch is reset to 0 each time, and a
    ''' Nothing list leaves Accessible as Nothing rather than an empty set.
    ''' </summary>
    Private Shared Sub Scope(mode As DA_POS.DocScope.ScopeMode, filter As Integer, user As Integer, accessible As Integer())
        DA_POS.DocScope.Mode = mode
        DA_POS.DocScope.BranchFilter = filter
        DA_POS.DocScope.UserID = user
        DA_POS.DocScope.SessionBranch = 0
        DA_POS.DocScope.Accessible = If(accessible Is Nothing, Nothing, New HashSet(Of Integer)(accessible))
    End Sub

    <Fact>
    Public Sub ViewerIsTheSelectedBranchOrTheModeToken()
        ' Several mode for user 7, with branches 2 and 5 accessible. Branch 5 is accessible, so
        ' ViewerFor(5) is 5 itself. Branch 3 is not, so ViewerFor(3) gives the user token -(1000 +
        ' 7) = -1007, and ViewerList turns that token back into the accessible branches "2,5".
        Scope(DA_POS.DocScope.ScopeMode.Several, -1, 7, {2, 5})
        Assert.Equal(5, DA_POS.DocScope.ViewerFor(5))
        Assert.Equal(-1007, DA_POS.DocScope.ViewerFor(3))
        Assert.Equal("2,5", DA_POS.DocScope.ViewerList(-1007))
        Assert.Equal("", DA_POS.DocScope.ViewerList(-1))

        ' In All mode both ViewerFor and PlainBranch give -1 for branch 0.
        Scope(DA_POS.DocScope.ScopeMode.All, -1, 7, Nothing)
        Assert.Equal(-1, DA_POS.DocScope.ViewerFor(0))
        Assert.Equal(-1, DA_POS.DocScope.PlainBranch(0))
    End Sub

    <Fact>
    Public Sub PlainBranchFallsBackToTheSessionBranch()
        ' One mode on branch 4. PlainBranch(9) falls back to the session branch 4, AllToken is 4
        ' instead of an all-branches value, and no transfer from branch 9 is allowed.
        Scope(DA_POS.DocScope.ScopeMode.One, 4, 7, {4})
        DA_POS.DocScope.SessionBranch = 4
        Assert.Equal(4, DA_POS.DocScope.PlainBranch(9))
        Assert.Equal(4, DA_POS.DocScope.AllToken)
        Assert.False(DA_POS.DocScope.CanTransferFrom(9))
    End Sub

    <Fact>
    Public Sub FilterRowsDropsOtherBranches()
        ' One mode on branch 3. FilterRows removes every row whose BranchID is not 3, so {1, 3, 3,
        ' 4} becomes {3, 3}.
        Scope(DA_POS.DocScope.ScopeMode.One, 3, 7, {3})
        Dim t As New DataTable()
        t.Columns.Add("BranchID", GetType(Integer))
        For Each b In {1, 3, 3, 4}
            t.Rows.Add(b)
        Next
        DA_POS.DocScope.FilterRows(t, "BranchID")
        Assert.Equal({3, 3}, t.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("BranchID"))).ToArray())

        Scope(DA_POS.DocScope.ScopeMode.All, -1, 7, Nothing)
        ' In All mode FilterRows removes nothing, so the two remaining rows stay.
        DA_POS.DocScope.FilterRows(t, "BranchID")
        Assert.Equal(2, t.Rows.Count)
    End Sub
End Class
