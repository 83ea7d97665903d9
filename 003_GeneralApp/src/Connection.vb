' Works out which SQL Server connection string the application uses, stores connection choices in
' user settings, and provides a short-lived table cache with change notification, plus an open
' test. ConnectionString checks sources in order: the diagnostic override, then the saved setting,
' then the "DeepPos:LocalConnection" app setting, then a built-in default. It adds pooling keys
' when they are absent. Saving a main connection or entering diagnostic mode clears LookupCache,
' so tables from the previous database are not served. LookupCache.Invalidate removes entries by
' key prefix and passes that prefix to DataEvents.Changed subscribers.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Configuration

Public Module Connection

    Private _diagnosticConnection As String
    ''' <summary>
    ''' Counts reads of ConStr through Interlocked, so concurrent callers do not lose increments;
    ''' DataCalls reads it the same way.
    ''' </summary>
    Private _dataCalls As Long
    Public Sub UpgradeSettingsFromPreviousVersion()
        Try
            My.Settings.Upgrade()
            My.Settings.Save()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The cache is cleared before the new value is stored, and any failure is swallowed, so the
    ''' caller gets no sign that saving failed.
    ''' </summary>
    Public Sub AddToMySettings(ByVal ConnectionStr As Object)
        Try
            LookupCache.Clear()
            My.Settings.ConnectionStr = ConnectionStr
            My.Settings.Save()
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property HasConfiguredConnection As Boolean
        Get
            Try
                ' True when either source holds non-whitespace text; an error while reading
                ' settings gives False.
                Return Not String.IsNullOrWhiteSpace(My.Settings.ConnectionStr) OrElse Not String.IsNullOrWhiteSpace(ConfigurationManager.AppSettings("DeepPos:LocalConnection"))
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Private Function IsSubscriptionDatabase(ByVal con As String) As Boolean
        Try
            ' A malformed string throws while being parsed and counts as not matching. For
            ' example, "Initial Catalog=pos_d_shop" matches the prefix case-insensitively.
            Dim initialCatalog As String = New SqlConnectionStringBuilder(con).InitialCatalog
            Return initialCatalog.StartsWith("POS_D_", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(initialCatalog, "POS_DEMO", StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public ReadOnly Property IsDiagnosticMode As Boolean
        Get
            Return Not String.IsNullOrEmpty(_diagnosticConnection)
        End Get
    End Property

    ''' <summary>
    ''' The private field is set only here, so the override lasts for the rest of the process. The
    ''' added handler cancels every later settings save, which leaves later setting changes in
    ''' memory only. Each further call adds another handler.
    ''' </summary>
    Public Sub EnterDiagnosticMode(ByVal connection As String)
        If String.IsNullOrWhiteSpace(connection) Then Throw New ArgumentException("connection")
        _diagnosticConnection = connection
        LookupCache.Clear()

        AddHandler My.Settings.SettingsSaving,
            Sub(s As Object, e As CancelEventArgs)
                e.Cancel = True
            End Sub
    End Sub

    Public ReadOnly Property ConnectionString As String
        Get
            If Not String.IsNullOrEmpty(_diagnosticConnection) Then
                Return _diagnosticConnection
            End If

            Dim ConStrVal As String = ""
            Try
                ConStrVal = My.Settings.ConnectionStr
                Dim con As String = ConfigurationManager.AppSettings("DeepPos:LocalConnection")
                ' Example: if the saved catalog is POS_DEMO, a local connection is configured and
                ' manual mode is off, the saved value is dropped and the local one is used. With
                ' manual mode on, the saved value is kept.
                If Not String.IsNullOrEmpty(con) AndAlso Not String.IsNullOrEmpty(ConStrVal) AndAlso Not UseManualConnection AndAlso IsSubscriptionDatabase(ConStrVal) Then
                    ConStrVal = String.Empty
                End If
                If String.IsNullOrEmpty(ConStrVal) Then ConStrVal = con
                ' The built-in default is returned as written and skips the pooling step below.
                If String.IsNullOrEmpty(ConStrVal) Then Return "Data Source=.\SQLEXPRESS;Initial Catalog=DeepPOSDemo;Integrated Security=True;TrustServerCertificate=True;Pooling=true;Max Pool Size=100;Min Pool Size=5;"
                ' The check is case-sensitive. For example, "Data Source=X;Initial Catalog=Y;"
                ' becomes "Data Source=X;Initial Catalog=Y;Pooling=true;Max Pool Size=100;Min Pool
                ' Size=5;".
                If Not ConStrVal.Contains("Pooling=") Then
                    ConStrVal = ConStrVal.TrimEnd(";"c) & ";Pooling=true;Max Pool Size=100;Min Pool Size=5;"
                End If
                Return ConStrVal
            Catch
            End Try
            ' Reached only after an exception, returning whatever ConStrVal held then: empty text
            ' or the saved value.
            Return ConStrVal
        End Get
    End Property

    ''' <summary>
    ''' Unlike AddToMySettings, this does not clear LookupCache.
    ''' </summary>
    Public Sub AddToMySettingsAcc(ByVal ConnectionStrAcc As Object)
        Try
            My.Settings.ConnectionStrAcc = ConnectionStrAcc
            My.Settings.Save()
        Catch ex As Exception
        End Try
    End Sub
    Public ReadOnly Property ConnectionStringAcc As String
        Get
            Dim ConStrValAcc As String = ""
            Try
                ConStrValAcc = My.Settings.ConnectionStrAcc

                Return ConStrValAcc
            Catch
            End Try
            Return ConStrValAcc
        End Get
    End Property

    ''' <summary>
    ''' The getter falls back to False on error; the setter saves at once. ConnectionString reads
    ''' this value on each call.
    ''' </summary>
    Public Property UseManualConnection As Boolean
        Get
            Try
                Return My.Settings.UseManualConnection
            Catch
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Try
                My.Settings.UseManualConnection = value
                My.Settings.Save()
            Catch ex As Exception
            End Try
        End Set
    End Property
    Public ReadOnly Property ConStr() As String
        Get
            Interlocked.Increment(_dataCalls)
            Return ConnectionString
        End Get
    End Property
    Public ReadOnly Property DataCalls As Long
        Get
            Return Interlocked.Read(_dataCalls)
        End Get
    End Property
    Public ReadOnly Property ConStrAcc() As String
        Get
            Return ConnectionStringAcc
        End Get
    End Property
    'Open  and Close Connection  
    Public Sub OpenAndCloseConn(ByVal Con As Object, ByVal Cmd As Object)
        ' Con and Cmd are Object, so their members are late-bound. The command is disposed before
        ' the connection, each in its own Try, so one failure does not skip the other.
        Try
            If Con IsNot Nothing AndAlso Con.State <> ConnectionState.Closed Then
                Con.Close()
            End If
        Catch ex As Exception
        Finally
            Try
                If Cmd IsNot Nothing Then Cmd.Dispose()
            Catch
            End Try
            Try
                If Con IsNot Nothing Then Con.Dispose()
            Catch
            End Try
        End Try
    End Sub

End Module
Public NotInheritable Class LookupCache
    ''' <summary>
    ''' One shared lifetime applies to all keys and is checked on each read, so changing it affects
    ''' entries already stored.
    ''' </summary>
    Public Shared Property Ttl As TimeSpan = TimeSpan.FromSeconds(60)
    Private NotInheritable Class Entry
        Public Table As DataTable
        Public Loaded As DateTime
    End Class
    Private Shared ReadOnly _entries As New System.Collections.Concurrent.ConcurrentDictionary(Of String, Entry)(StringComparer.OrdinalIgnoreCase)
    Private Sub New()
    End Sub
    ''' <summary>
    ''' A hit returns a copy of the cached table. A miss calls load, stores a copy, and returns the
    ''' loaded instance itself, so callers never change the cached table. A Nothing result is
    ''' returned but not cached. There is no lock, so two concurrent misses may both call load, and
    ''' the last write wins.
    ''' </summary>
    Public Shared Function [Get](Of TTable As DataTable)(ByVal key As String, ByVal load As Func(Of TTable)) As TTable
        Dim e As Entry = Nothing
        If _entries.TryGetValue(key, e) AndAlso (DateTime.UtcNow - e.Loaded) < Ttl Then
            Return e.Table.Copy()
        End If
        Dim t = load.Invoke()
        If t IsNot Nothing Then _entries(key) = New Entry With {.Table = t.Copy(), .Loaded = DateTime.UtcNow}
        Return t
    End Function
    Public Shared Sub Invalidate(ByVal keyPrefix As String)
        ' Keys returns a snapshot, so removing entries inside the loop is allowed. An empty prefix
        ' matches every key.
        For Each k In _entries.Keys
            If k.StartsWith(keyPrefix, StringComparison.OrdinalIgnoreCase) Then
                Dim e As Entry = Nothing
                _entries.TryRemove(k, e)
            End If
        Next
        ' Raised even when nothing was removed. Raise ignores an empty prefix, so clearing
        ' everything with "" notifies no one.
        DataEvents.Raise(keyPrefix)
    End Sub
    Public Shared Sub Clear()
        _entries.Clear()
    End Sub
End Class
Public NotInheritable Class DataEvents
    Public Delegate Sub ChangedEventHandler(ByVal entity As String)
    Public Shared Event Changed As ChangedEventHandler
    Private Sub New()
    End Sub
    Public Shared Sub Raise(ByVal entity As String)
        If String.IsNullOrEmpty(entity) Then Return
        Try
            ' If a handler throws, the exception is swallowed, and handlers after it in the
            ' invocation list are not called.
            RaiseEvent Changed(entity)
        Catch
        End Try
    End Sub
End Class
Public Class TestConniction
    Public Shared Function TestSqlConn() As Boolean
        Return RunConnectionTest()
    End Function
    Public Shared Function RunConnectionTest() As Boolean
        Dim conn As New SqlClient.SqlConnection
        ' Replace here is case-sensitive and changes only the exact text. For example, "Connect
        ' Timeout=45" becomes "Connect Timeout=15". This reads ConnectionString directly, so tests
        ' are not counted in DataCalls.
        conn.ConnectionString = Replace(ConnectionString, "Timeout=45", "Timeout=15")
        Try
            conn.Open()
            Return True
        Catch ex As Exception
            Return False
        Finally
            Try
                conn.Close()
            Catch
            End Try
        End Try
    End Function
End Class
