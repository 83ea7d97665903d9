Imports System.Collections.Concurrent
Imports System.Data

''' <summary>
'''   Bounded parallel data-fetch helpers. Every key is fetched on a pooled
'''   worker, so several independent queries overlap instead of running one
'''   after another.
''' </summary>
Public NotInheritable Class ParallelData

    ''' <summary>
    ''' Caps how many fetches run at the same time.
    ''' </summary>
    Private Const MaxParallel As Integer = 6

    Private Sub New()
    End Sub

    ''' <summary>Fetches fetch(key) for every distinct key on pooled workers.
    ''' A key whose fetch throws yields an empty table (exceptions are logged)
    ''' so one failing query can never break the others.</summary>
    Public Shared Function FetchAll(Of TKey)(
            keys As IEnumerable(Of TKey),
            fetch As Func(Of TKey, DataTable)) As Dictionary(Of TKey, DataTable)

        ' Workers write to this at the same time.
        Dim results As New ConcurrentDictionary(Of TKey, DataTable)
        ' Each key is fetched once. An empty list returns an empty dictionary.
        Dim list = keys.Distinct().ToList()
        If list.Count = 1 Then
            ' no point spawning a pool worker for a single query
            results(list(0)) = SafeFetch(list(0), fetch)
        ElseIf list.Count > 1 Then
            Dim options As New Threading.Tasks.ParallelOptions() With {
                .MaxDegreeOfParallelism = MaxParallel}

            ' This blocks until every key finishes. SafeFetch catches fetch errors, so they never
            ' surface here.
            Threading.Tasks.Parallel.ForEach(list, options, Sub(key)
                                                                results(key) = SafeFetch(key, fetch)
                                                            End Sub)
        End If
        Return results.ToDictionary(Function(p) p.Key, Function(p) p.Value)
    End Function

    ' Fetches every named loader in parallel
    Public Shared Function Prefetch(loaders As Dictionary(Of String, Func(Of DataTable))) As Dictionary(Of String, DataTable)
        Return FetchAll(loaders.Keys, Function(k) loaders(k)())
    End Function

    ' Takes a prefetched table, or runs the fallback loader when none is usable
    Public Shared Function Take(pre As Dictionary(Of String, DataTable), key As String, fallback As Func(Of DataTable)) As DataTable
        Dim table As DataTable = Nothing
        If pre IsNot Nothing AndAlso pre.TryGetValue(key, table) Then
            ' Each table is handed out once; a second Take for the same key runs the fallback.
            pre.Remove(key)
            ' A failed fetch yields a table with no columns, so it is reloaded. An empty result
            ' that has columns is kept.
            If table IsNot Nothing AndAlso table.Columns.Count > 0 Then Return table
        End If
        Return fallback.Invoke()
    End Function

    Private Shared Function SafeFetch(Of TKey)(key As TKey, fetch As Func(Of TKey, DataTable)) As DataTable
        Try
            ' A Nothing result becomes an empty table.
            Return If(fetch(key), New DataTable())
        Catch ex As Exception
            PublicFunctions.Log_Error("ParallelData", "Fetch " & Convert.ToString(key), ex)
            Return New DataTable()
        End Try
    End Function

End Class
