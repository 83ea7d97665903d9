''' <summary>
''' Process-wide cache for lookup tables that are read-mostly.
''' Many configuration tables are read in several forms; without the cache
''' each form opening re-queries the database.
'''
''' The cache has two ways of distributing a value, each with its own
''' promise:
'''
'''   GetTable  - a private copy, reloaded after a TTL
'''               ("an up-to-date copy").
'''   Snapshot  - the current snapshot plus a background refresh; the caller
'''               sees the value from before the refresh (up to one refresh
'''               interval old) and SnapshotChanged reports a changed table.
'''
''' With shareTable = True, Snapshot hands every caller the same instance;
''' such a table must be treated as read-only.
''' </summary>
Public NotInheritable Class LookupCache
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Time, in seconds, that a GetTable copy stays valid: 300 s is five minutes.
    ''' </summary>
    Private Const DefaultTtlSeconds As Integer = 300
    ' Age after which a Snapshot call starts a background reload.
    ' SnapshotChanged is raised only when the reloaded rows differ.
    Private Const SnapshotRefreshSeconds As Integer = 15

    ' Upper bound on byte-array (image) data held by the cache; beyond it the
    ' least recently used entries holding such data are evicted.
    Private Const SnapshotBytesLimit As Long = 64 * 1024 * 1024
    ' Identifier of the database we cached from. When the connection string
    ' changes, the cache would otherwise serve rows from the previous database,
    ' so all entries are dropped at the next Snapshot/HasSnapshot
    ' after a database change.
    Private Shared _database As String

    Private NotInheritable Class Entry
        Public Table As DataTable
        Public LoadedAt As DateTime
        ' LastUsed drives eviction; Signature detects changes;
        ' Bytes counts the byte-array data in the table.
        Public LastUsed As DateTime
        Public Signature As String
        Public Bytes As Long
    End Class

    ''' <summary>
    ''' Keys are compared case-insensitively, so "Branches" and "branches" share one entry.
    ''' </summary>
    Private Shared ReadOnly _entries As New Dictionary(Of String, Entry)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly _gate As New Object()
    ' There is only one load per key at a time.
    ' Concurrent callers join the same Task that is already loading.
    Private Shared ReadOnly _loading As New Dictionary(Of String, Task(Of DataTable))(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Returns a COPY of a table from cache, or loads it when missing or older than the TTL.
    ''' Runs on the calling thread and blocks while loading;
    ''' Snapshot returns a Task and reloads in the background.
    ''' </summary>
    Public Shared Function GetTable(ByVal key As String, ByVal loader As Func(Of DataTable), Optional ByVal ttlSeconds As Integer = DefaultTtlSeconds) As DataTable
        ' With no loader nothing is read or cached.
        If loader Is Nothing Then Return Nothing

        Dim loaded As DataTable
        ' Copying table, made thread safe.
        SyncLock _gate
            Dim entry As Entry = Nothing
            If _entries.TryGetValue(key, entry) AndAlso entry.Table IsNot Nothing Then
                ' Callers always get a copy, so editing it never changes the cached table.
                If (DateTime.Now - entry.LoadedAt).TotalSeconds < ttlSeconds Then Return entry.Table.Copy()
            End If
        End SyncLock

        ' Loaded outside the lock.
        loaded = loader()
        ' A null load leaves any earlier entry in place.
        If loaded Is Nothing Then Return Nothing

        SyncLock _gate
            ' This entry has no Signature, so the next Snapshot reload raises SnapshotChanged.
            ' Its Bytes is 0, so it neither counts toward the limit nor is evicted.
            _entries(key) = New Entry() With {.Table = loaded, .LoadedAt = DateTime.Now}
        End SyncLock

        Return loaded.Copy()
    End Function

    ''' <summary>
    ''' Raised after a background reload when the table differs from
    ''' the one cached before.
    ''' </summary>
    Public Shared Event SnapshotChanged(ByVal key As String, ByVal table As DataTable)

    ''' <summary>
    ''' Also drops every entry first if the connection string has changed.
    ''' </summary>
    Public Shared Function HasSnapshot(ByVal key As String) As Boolean
        SyncLock _gate
            ForgetOtherDatabase()
            Return _entries.ContainsKey(key)
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns the current snapshot of a lookup table at once, even if it is
    ''' older than the refresh interval (a reload then starts in the background);
    ''' if there is no snapshot yet, returns the task that loads it.
    '''
    ''' shareTable = True returns the cached instance itself instead of a copy;
    ''' the caller must not modify it.
    ''' </summary>
    Public Shared Function Snapshot(ByVal key As String, ByVal loader As Func(Of DataTable), Optional ByVal shareTable As Boolean = False) As Task(Of DataTable)
        Dim entry As Entry = Nothing
        SyncLock _gate
            ForgetOtherDatabase()
            If Not _entries.TryGetValue(key, entry) OrElse entry.Table Is Nothing Then
                Dim loading As Task(Of DataTable) = Nothing
                ' A caller without a snapshot joins the load already running for the key.
                If _loading.TryGetValue(key, loading) Then Return loading
                ' The first-load task yields a copy whatever shareTable says.
                Return StartLoading(key, loader)
            End If
            entry.LastUsed = DateTime.Now
            ' A stale entry is still served now; at most one reload per key runs at a time.
            If (DateTime.Now - entry.LoadedAt).TotalSeconds >= SnapshotRefreshSeconds AndAlso Not _loading.ContainsKey(key) Then
                StartLoading(key, loader)
            End If
        End SyncLock
        ' Reload replaces the whole Entry rather than its Table, so the captured entry still
        ' holds the table that was current under the lock.
        Return Task.FromResult(If(shareTable, entry.Table, entry.Table.Copy()))
    End Function

    ''' <summary>
    ''' Starts a background reload of the key and registers the task,
    ''' which yields a copy of the new table.
    ''' </summary>
    Private Shared Function StartLoading(ByVal key As String, ByVal loader As Func(Of DataTable)) As Task(Of DataTable)
        ' Callers hold _gate. Reload's Finally needs _gate too, so the task cannot be removed
        ' before it is registered here.
        Dim task As Task(Of DataTable) = Task.Run(Function() Reload(key, loader))
        _loading(key) = task
        Return task
    End Function

    ''' <summary>
    ''' A loader exception faults the task; the Finally still clears the key from _loading. A
    ''' null load leaves the entry untouched.
    ''' </summary>
    Private Shared Function Reload(ByVal key As String, ByVal loader As Func(Of DataTable)) As DataTable
        Try
            Dim fresh As DataTable = loader()
            If fresh Is Nothing Then Return Nothing
            Dim signature As String = SignatureOf(fresh)
            Dim changed As Boolean
            SyncLock _gate
                Dim entry As Entry = Nothing
                ' The event fires only when there was an earlier entry, never on a first load.
                changed = _entries.TryGetValue(key, entry) AndAlso entry.Signature <> signature
                _entries(key) = New Entry() With {.Table = fresh, .LoadedAt = DateTime.Now, .LastUsed = DateTime.Now, .Signature = signature, .Bytes = ImageBytes(fresh)}
                ' The just-loaded key is never evicted, even if it alone exceeds the limit.
                EvictLeastUsed(key)
            End SyncLock
            ' Raised outside the lock on a pool thread. Handlers receive the cached instance
            ' that shareTable callers also hold.
            If changed Then RaiseEvent SnapshotChanged(key, fresh)
            Return fresh.Copy()
        Finally
            SyncLock _gate
                _loading.Remove(key)
            End SyncLock
        End Try
    End Function

    ''' <summary>
    ''' Byte-array cells add only their length, so an image swapped for one of equal length
    ''' keeps the signature. The ChrW(1) separator keeps "ab","c" apart from "a","bc". Row order
    ''' counts.
    ''' </summary>
    Private Shared Function SignatureOf(ByVal table As DataTable) As String
        Dim builder As New System.Text.StringBuilder()
        For Each row As DataRow In table.Rows
            For Each cell As Object In row.ItemArray
                Dim image As Byte() = TryCast(cell, Byte())
                builder.Append(If(image IsNot Nothing, image.Length.ToString(), Convert.ToString(cell))).Append(ChrW(1))
            Next
        Next
        Using sha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
            Return Convert.ToBase64String(sha.ComputeHash(System.Text.Encoding.Unicode.GetBytes(builder.ToString())))
        End Using
    End Function

    Private Shared Function ImageBytes(ByVal table As DataTable) As Long
        Dim total As Long = 0
        For Each row As DataRow In table.Rows
            For Each cell As Object In row.ItemArray
                Dim image As Byte() = TryCast(cell, Byte())
                If image IsNot Nothing Then total += image.Length
            Next
        Next
        Return total
    End Function

    ''' <summary>
    ''' Caller holds _gate. Removes least recently used entries that hold byte data until the
    ''' total is at most 64 MiB (67,108,864 bytes). With entries of 40, 20 and 10 MiB, one of
    ''' the others goes.
    ''' </summary>
    Private Shared Sub EvictLeastUsed(ByVal keep As String)
        Do
            Dim total As Long = 0
            Dim oldest As String = Nothing
            Dim used As DateTime = DateTime.MaxValue
            For Each item In _entries
                total += item.Value.Bytes
                If item.Value.Bytes > 0 AndAlso item.Key <> keep AndAlso item.Value.LastUsed < used Then
                    oldest = item.Key
                    used = item.Value.LastUsed
                End If
            Next
            If total <= SnapshotBytesLimit OrElse oldest Is Nothing Then Exit Sub
            _entries.Remove(oldest)
        Loop
    End Sub

    ''' <summary>
    ''' Caller holds _gate. The first call only records the string; after that, any change to
    ''' the connection string clears every entry.
    ''' </summary>
    Private Shared Sub ForgetOtherDatabase()
        Dim database As String = GeneralApp.Connection.ConnectionString
        If _database IsNot Nothing AndAlso _database <> database Then _entries.Clear()
        _database = database
    End Sub

    ''' <summary>
    ''' Erase cache - next GetTable/Snapshot reads fresh
    ''' data from the database. To be used after rare updates (configuration change).
    ''' </summary>
    Public Shared Sub Invalidate(ByVal key As String)
        ' A reload already running for the key is not cancelled and stores its result when it
        ' finishes.
        SyncLock _gate
            If _entries.ContainsKey(key) Then _entries.Remove(key)
        End SyncLock
    End Sub

    Public Shared Sub Clear()
        SyncLock _gate
            _entries.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Shared key names, so every form reading a table hits the same entry.
    ''' </summary>
    Public Const Branches As String = "Branches"

    Public Const Stores As String = "Stores"

    Public Const Points As String = "Points"

    Public Const PaymentTypes As String = "PaymentTypes"

    Public Const ItemGroups As String = "ItemGroups"

    Public Const CustomerGroups As String = "CustomerGroups"

    Public Const ProgramSettings As String = "ProgramSettings"

End Class
