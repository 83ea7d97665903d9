Option Strict On

Imports System.Runtime.CompilerServices
Imports GeneralApp

''' <summary>
''' Makes a form react to DataEvents.Changed. It re-runs the reload actions
''' that the form registered for the changed entity. A form that is hidden
''' keeps the change pending and reloads once it is shown or activated.
''' </summary>
Public NotInheritable Class DataWatch

    ''' <summary>
    ''' The table does not keep a form alive; the Changed subscription holds the watcher until
    ''' FormClosed removes it.
    ''' </summary>
    Private Shared ReadOnly _watchers As New ConditionalWeakTable(Of Form, Watcher)()

    Private Sub New()
    End Sub

    Private NotInheritable Class Watcher
        Public Form As Form
        ' entity -> reload actions for that entity
        Public Entities As New Dictionary(Of String, List(Of Action))(StringComparer.OrdinalIgnoreCase)
        ' entities that changed while the form was hidden, replayed once shown
        Public Pending As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Public Handler As DataEvents.ChangedEventHandler
    End Class

    ''' <summary>
    ''' Re-run <paramref name="reload"/> whenever <paramref name="entity"/> is
    ''' reported as changed. Call once per watched entity; a form watching
    ''' several entities calls it several times and the calls share one
    ''' subscription per form.
    ''' </summary>
    Public Shared Sub Watch(ByVal form As Form, ByVal entity As String, ByVal reload As Action)
        If form Is Nothing OrElse reload Is Nothing OrElse String.IsNullOrEmpty(entity) Then Exit Sub

        Dim w As Watcher = Nothing
        If Not _watchers.TryGetValue(form, w) Then
            w = New Watcher() With {.Form = form}
            _watchers.Add(form, w)
            ' The lambdas capture ww, which is set once here.
            Dim ww As Watcher = w
            w.Handler = Sub(changed) OnChanged(ww, changed)
            AddHandler DataEvents.Changed, w.Handler
            AddHandler form.FormClosed, Sub()
                                            RemoveHandler DataEvents.Changed, ww.Handler
                                        End Sub
            AddHandler form.VisibleChanged, Sub()
                                                If ww.Form.Visible Then
                                                    ' A closed dialog shown again needs its subscription back.
                                                    RemoveHandler DataEvents.Changed, ww.Handler
                                                    AddHandler DataEvents.Changed, ww.Handler
                                                    RunPending(ww)
                                                End If
                                            End Sub
            AddHandler form.Activated, Sub() RunPending(ww)
        End If

        Dim actions As List(Of Action) = Nothing
        SyncLock w.Pending
            If Not w.Entities.TryGetValue(entity, actions) Then
                actions = New List(Of Action)()
                w.Entities(entity) = actions
            End If
        End SyncLock
        ' Registering the same action twice runs it twice per change.
        actions.Add(reload)
    End Sub

    ' A watched entity matches any changed name that starts with it. A changed
    ' name ending in "." matches every watched entity that starts with it.
    Private Shared Function Matches(ByVal watched As String, ByVal changed As String) As Boolean
        ' Prefix match, not word match: watched "Customer" matches "Customer.Address" and also
        ' "CustomerGroup"; changed "Customer." matches watched "Customer.Address".
        Return changed.StartsWith(watched, StringComparison.OrdinalIgnoreCase) OrElse
               (watched.StartsWith(changed, StringComparison.OrdinalIgnoreCase) AndAlso
                changed.EndsWith("."))
    End Function

    Private Shared Sub OnChanged(ByVal w As Watcher, ByVal changed As String)
        Dim f = w.Form
        If f Is Nothing OrElse f.IsDisposed Then Exit Sub

        Dim any As Boolean = False
        ' OnChanged may be raised on any thread, hence the BeginInvoke below, so Pending is
        ' only touched under this lock, which RunPending shares.
        SyncLock w.Pending
            For Each e In w.Entities.Keys
                If Matches(e, changed) Then
                    w.Pending.Add(e)
                    any = True
                End If
            Next
        End SyncLock
        ' BeginInvoke needs a window handle; without one the entries stay pending and run on
        ' the first VisibleChanged or Activated.
        If Not any OrElse Not f.IsHandleCreated Then Exit Sub

        Try
            f.BeginInvoke(Sub()
                              ' Visibility is checked on the UI thread; a hidden form keeps
                              ' its entries pending.
                              If f.Visible Then RunPending(w)
                          End Sub)
        Catch ex As Exception
            ' form begun closing; FormClosed unsubscribes
        End Try
    End Sub

    Private Shared Sub RunPending(ByVal w As Watcher)
        Dim pending As List(Of String)
        SyncLock w.Pending
            ' Copying and clearing under the lock lets a change raised during the reloads
            ' queue again instead of being lost.
            If w.Pending.Count = 0 Then Exit Sub
            pending = w.Pending.ToList()
            w.Pending.Clear()
        End SyncLock

        Dim f = w.Form
        If f Is Nothing OrElse f.IsDisposed Then Exit Sub

        ' Remember each bound combo box's selection before the reloads run
        Dim combos As New List(Of KeyValuePair(Of ComboBox, Object))
        ' Selections are read before any reload runs, because a reload that rebinds a combo
        ' box loses them.
        CollectCombos(f, combos)

        For Each e In pending
            ' Every pending name was taken from Entities' keys, and keys are never removed, so
            ' this lookup always succeeds.
            For Each a In w.Entities(e)
                Try
                    a.Invoke()
                Catch ex As Exception
                    ' A failing reload is logged and the remaining reloads still run.
                    Log_Error(f.Name, "DataWatch.Reload:" & e, ex)
                End Try
            Next
        Next

        ' restore the previous selection after reload, if reload lost it
        For Each p In combos
            Try
                If p.Value IsNot Nothing AndAlso p.Key.DataSource IsNot Nothing AndAlso
                   Not Object.Equals(p.Key.SelectedValue, p.Value) Then p.Key.SelectedValue = p.Value
            Catch ex As Exception
            End Try
        Next

        CrashLog.Trace("DataWatch: " & f.Name & " reloaded " & String.Join(", ", pending))
    End Sub

    ' Collects the data-bound combo boxes under parent that have a selected
    ' value, descending into child controls but not into nested forms.
    Private Shared Sub CollectCombos(ByVal parent As Control, ByVal into As List(Of KeyValuePair(Of ComboBox, Object)))
        For Each c As Control In parent.Controls
            Dim cb = TryCast(c, ComboBox)
            If cb IsNot Nothing AndAlso cb.DataSource IsNot Nothing AndAlso cb.SelectedValue IsNot Nothing Then
                into.Add(New KeyValuePair(Of ComboBox, Object)(cb, cb.SelectedValue))
            End If
            If c.HasChildren AndAlso TypeOf c IsNot Form Then CollectCombos(c, into)
        Next
    End Sub

End Class
