'''
''' Typed cross-module event bus.
''' Anything that changes company data or runs a sale calls the matching Notify*
''' method, and every subscriber is invoked in turn.
'''
Public NotInheritable Class AppEvents

    ''' The selected company changed. Subscribers reload anything company-scoped.
    Public Shared Event CompanyChanged As EventHandler

    ''' A sale/purchase/stock movement completed. Subscribers refresh dashboards,
    ''' payment summaries, stock lists, etc.
    Public Shared Event SalesDataChanged As EventHandler

    Private Sub New()
    End Sub

    Public Shared Sub NotifyCompanyChanged()
        ' Passing the event's backing delegate lets one helper raise either event with the same
        ' isolation.
        RaiseEventSafely(CompanyChangedEvent)
    End Sub

    Public Shared Sub NotifySalesDataChanged()
        RaiseEventSafely(SalesDataChangedEvent)
    End Sub

    ' One subscriber throwing must not break the others or propagate into the
    ' raiser (a sale completes whether or not every dashboard redrew cleanly).
    Private Shared Sub RaiseEventSafely(handler As EventHandler)
        If handler Is Nothing Then Return

        ' Each subscriber is invoked on its own, so one that throws is logged and the rest still
        ' run.
        For Each d As [Delegate] In handler.GetInvocationList()
            Try
                ' The events are Shared, so the sender is always Nothing and handlers must not
                ' rely on it.
                CType(d, EventHandler).Invoke(Nothing, System.EventArgs.Empty)
            Catch ex As Exception
                Log_Error("AppEvents", "RaiseEventSafely", ex)
            End Try
        Next
    End Sub

End Class
