'''
''' Crash-hardening helpers shared across modules: thread-safe UI marshalling
''' and defensive WinForms population.
'''
Public NotInheritable Class SafeUI

    Private Sub New()
    End Sub

    ' ------------------------------------------------------------------------
    ' Thread-safe marshalling
    ' ------------------------------------------------------------------------

    '''
    ''' Invokes on the UI thread only if the control is alive. BeginInvoke is
    ''' asynchronous, so the control can be disposed between the liveness check
    ''' and the actual marshal; that case throws InvalidOperationException.
    '''
    Public Shared Sub Post(ByVal target As Control, ByVal action As Action)
        ' BeginInvoke needs a live window handle. Without one the update is dropped silently
        ' rather than queued.
        If target Is Nothing OrElse target.IsDisposed OrElse Not target.IsHandleCreated Then Return

        Try
            ' BeginInvoke takes a Delegate, so the lambda is given a concrete delegate type.
            target.BeginInvoke(CType(Sub()
                                         ' Checked again because the posted delegate runs later,
                                         ' and the control may have been disposed by then.
                                         If Not target.IsDisposed Then action()
                                     End Sub, MethodInvoker))
        Catch ex As InvalidOperationException
            ' Control disposed or its handle destroyed between the check and the post - drop the update.
        End Try
    End Sub

    '''
    ''' True for the teardown InvalidOperationException raised when BeginInvoke
    ''' is posted at a control that is already dead: from the base marshal frame
    ''' Control.BeginInvoke -> MarshaledInvoke, i.e. before any user code runs.
    '''
    Public Shared Function IsDeadControlPost(ByVal ex As Exception) As Boolean
        ' This matches on stack-trace text. An exception without that frame in its trace returns
        ' False, even if it is the same kind of failure.
        Return TypeOf ex Is InvalidOperationException AndAlso
               ex.StackTrace IsNot Nothing AndAlso
               ex.StackTrace.Contains("System.Windows.Forms.Control.MarshaledInvoke")
    End Function

    ' ------------------------------------------------------------------------
    ' Defensive WinForms population
    ' ------------------------------------------------------------------------

    ''' Selects the first item; never throws on empty or unbound lists.
    Public Shared Sub SelectFirst(ByVal list As ListControl)
        Try
            If list Is Nothing Then Return

            Dim combo As ComboBox = TryCast(list, ComboBox)
            If combo IsNot Nothing Then
                ' A combo returns here even when empty, so the ListBox branch is never tried for
                ' it.
                If combo.Items.Count > 0 Then combo.SelectedIndex = 0
                Return
            End If

            Dim listBox As ListBox = TryCast(list, ListBox)
            If listBox IsNot Nothing AndAlso listBox.Items.Count > 0 Then listBox.SelectedIndex = 0
        Catch ex As Exception
            ' Selection is cosmetic; never let it abort the caller's load flow.
        End Try
    End Sub

    '''
    ''' Selects value when held by the combo, otherwise falls back to the first item.
    ''' Tolerates a null/DBNull value and an empty combo without throwing.
    '''
    Public Shared Sub SelectValueOrFirst(ByVal combo As ComboBox, ByVal value As Object)
        Try
            If combo Is Nothing OrElse combo.Items.Count = 0 Then Return

            If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                combo.SelectedValue = value
                ' If the value is not in the list, SelectedIndex stays negative and the code falls
                ' through to the first item.
                If combo.SelectedIndex >= 0 Then Return
            End If

            combo.SelectedIndex = 0
        Catch ex As Exception
            Try
                ' A second attempt covers a SelectedValue assignment that threw. Any failure here
                ' is swallowed too.
                If combo IsNot Nothing AndAlso combo.Items.Count > 0 Then combo.SelectedIndex = 0
            Catch
            End Try
        End Try
    End Sub

    '''
    ''' Null-safe first row accessor; returns Nothing for a null or empty table.
    '''
    Public Shared Function FirstRow(ByVal table As DataTable) As DataRow
        If table Is Nothing OrElse table.Rows.Count = 0 Then Return Nothing
        Return table.Rows(0)
    End Function

    '''
    ''' True when table is non-null and holds at least one row.
    '''
    Public Shared Function HasRows(ByVal table As DataTable) As Boolean
        Return table IsNot Nothing AndAlso table.Rows.Count > 0
    End Function

End Class
