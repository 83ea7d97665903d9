' Prints sale receipts one at a time away from the caller. Enqueue adds a job to a shared queue
' and starts a worker thread only if none is running. Drain takes jobs in arrival order, prints
' each one, opens the cash drawer and logs the time taken. The queue and _running are changed only
' under a lock on the queue, and Drain clears _running in the same lock that finds the queue
' empty, so a late job is either taken by that worker or starts a new one.
Imports System.Collections.Generic
Imports System.Threading

Public NotInheritable Class InvoicePrintQueue
    ' Serial background channel for the receipt printer. Every sale
    ' invoice queued here is printed in turn on a worker thread.
    Private NotInheritable Class Job
        Public InvoiceNo As String
        Public HoldId As String
    End Class

    Private Sub New()
    End Sub

    Private Shared ReadOnly _jobs As New Queue(Of Job)()
    Private Shared _running As Boolean

    Public Shared Sub Enqueue(ByVal invoiceNo As String, ByVal holdId As String)
        SyncLock _jobs
            _jobs.Enqueue(New Job With {.InvoiceNo = invoiceNo,
                                        .HoldId = holdId})
            If _running Then
                Return
            End If
            _running = True
        End SyncLock
        Dim worker As New Thread(AddressOf Drain) With {
            .IsBackground = False,
            .Name = "InvoicePrint"
        }
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
    End Sub

    Private Shared Sub Drain()
        Do
            Dim nextJob As Job
            SyncLock _jobs
                If _jobs.Count = 0 Then
                    _running = False
                    Exit Do
                End If
                nextJob = _jobs.Dequeue()
            End SyncLock
            Dim clock As Stopwatch = Stopwatch.StartNew()
            Try
                Call PublicCls_Sales.PrintInvoice(nextJob.InvoiceNo, nextJob.HoldId)
                PublicFunctions.OpenCashdrawer()
                CrashLog.Trace("Sale print " & nextJob.InvoiceNo & ": " _
                               & clock.ElapsedMilliseconds & " ms")
            Catch ex As Exception
                PublicFunctions.Log_Error("InvoicePrintQueue", "Drain", ex)
            End Try
        Loop
    End Sub
End Class
