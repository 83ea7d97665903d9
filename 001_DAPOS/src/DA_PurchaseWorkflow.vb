Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Drives the purchase approval workflow through SP_PurchaseWorkflow. Perform records an action,
''' and the query methods read pending items, timelines, status and approval state through the
''' shared Query helper.
''' </summary>
Public Class DA_PurchaseWorkflow

    ''' <summary>
    ''' Returns True when the procedure runs without error. On failure it returns False and puts a
    ''' user-facing message in errorMessage, which is reset to empty at the start of every call.
    ''' </summary>
    Public Function Perform(ByVal obj As SELNOLOR.BR_PurchaseWorkflow, ByRef errorMessage As String) As Boolean
        errorMessage = String.Empty
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlCommand = Nothing

        Try
            cmd = New SqlCommand()
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PurchaseWorkflow"
            cmd.CommandTimeout = 60

            With obj
                cmd.Parameters.AddWithValue("@Type", "Perform")
                cmd.Parameters.AddWithValue("@InvoiceID", .InvoiceID)
                cmd.Parameters.AddWithValue("@TypeID", .TypeID)
                cmd.Parameters.AddWithValue("@ActionID", .ActionID)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
                ' A null, empty or whitespace-only comment is stored as SQL NULL rather than as a
                ' blank string.
                cmd.Parameters.AddWithValue("@Comment",
                    If(String.IsNullOrWhiteSpace(.Comment),
                       CObj(DBNull.Value),
                       CType(.Comment, Object)))
            End With

            con.Open()
            ' The scalar result is ignored. Success means only that no exception was raised.
            cmd.ExecuteScalar()
            Return True

        Catch ex As SqlException
            ' SQL Server reports RAISERROR with message text, and THROW with number 50000, as
            ' error number 50000. The procedure's own validation messages are therefore passed to
            ' the user as they are, and any other SQL error gets a fixed Arabic message while the
            ' real text goes only to debug output.
            If ex.Number = 50000 Then
                errorMessage = ex.Message
            Else
                errorMessage = "تعذّر تنفيذ الإجراء. راجع مسؤول النظام."
                DebugLog(ex.Message)
            End If
            Return False
        Catch ex As Exception
            errorMessage = "تعذّر تنفيذ الإجراء. راجع مسؤول النظام."
            DebugLog(ex.Message)
            Return False
        Finally
            ' Closes the connection on success and failure alike, because both paths return from
            ' inside the Try.
            If con.State = ConnectionState.Open Then con.Close()
        End Try
    End Function

    Public Function GetPending(ByVal userID As Integer, ByVal branchID As Integer) As DataTable
        ' Passing -1 for invoiceID and typeID makes Query omit @InvoiceID and @TypeID.
        Return Query("GetPending", userID, branchID, -1, -1)
    End Function

    ''' <summary>
    ''' Returns 0 when the result has no rows, when the first cell is DBNull, or when Query throws.
    ''' A failed query and "nothing pending" therefore look the same to the caller.
    ''' </summary>
    Public Function GetPendingCount(ByVal userID As Integer, ByVal branchID As Integer) As Integer
        Try
            Dim dt As DataTable = Query("GetPendingCount", userID, branchID, -1, -1)
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return 0
            Return Convert.ToInt32(dt.Rows(0)(0))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function GetTimeline(ByVal invoiceID As Integer, ByVal typeID As Integer) As DataTable
        ' Passing -1 for userID omits @UserID. @Branch is still sent, as -1, because Query always
        ' adds it.
        Return Query("GetTimeline", -1, -1, invoiceID, typeID)
    End Function

    Public Function GetStatus(ByVal invoiceID As Integer, ByVal typeID As Integer) As DataTable
        Return Query("GetStatus", -1, -1, invoiceID, typeID)
    End Function

    Public Function GetApprovalState(ByVal invoiceID As Integer, ByVal typeID As Integer, ByVal userID As Integer) As DataTable
        ' Passing -1 for branch still sends @Branch as -1.
        Return Query("GetApprovalState", userID, -1, invoiceID, typeID)
    End Function

    ''' <summary>
    ''' Defaults to True in every uncertain case: no table, no rows, no CanCurrentUserApprove
    ''' column, a NULL value, or an exception. It returns False only when the first row holds a
    ''' value that Convert.ToBoolean reads as False, such as 0.
    ''' </summary>
    Public Function CanUserApprove(ByVal invoiceID As Integer, ByVal typeID As Integer, ByVal userID As Integer) As Boolean
        Try
            Dim dt As DataTable = GetApprovalState(invoiceID, typeID, userID)
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return True
            If Not dt.Columns.Contains("CanCurrentUserApprove") Then Return True
            If IsDBNull(dt.Rows(0)("CanCurrentUserApprove")) Then Return True
            Return Convert.ToBoolean(dt.Rows(0)("CanCurrentUserApprove"))
        Catch ex As Exception
            DebugLog("CanUserApprove: " & ex.Message)
            Return True
        End Try
    End Function

    Private Function Query(ByVal type As String, ByVal userID As Integer, ByVal branchID As Integer,
                           ByVal invoiceID As Integer, ByVal typeID As Integer) As DataTable
        Dim dt As New DataTable()
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlCommand
        Dim da As New SqlDataAdapter()

        Try
            cmd = New SqlCommand()
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PurchaseWorkflow"
            cmd.CommandTimeout = 60
            cmd.Parameters.AddWithValue("@Type", type)
            If userID >= 0 Then
                cmd.Parameters.AddWithValue("@UserID", userID)
            End If
            cmd.Parameters.AddWithValue("@Branch", branchID)
            If invoiceID >= 0 Then
                cmd.Parameters.AddWithValue("@InvoiceID", invoiceID)
            End If
            If typeID >= 0 Then
                cmd.Parameters.AddWithValue("@TypeID", typeID)
            End If
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        ' Reached only on success, because the Catch above rethrows.
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Any exception raised while writing the debug line is swallowed, so logging can never replace
    ''' the error being reported.
    ''' </summary>
    Private Sub DebugLog(message As String)
        Try
            Debug.WriteLine("DA_PurchaseWorkflow: " & message)
        Catch
        End Try
    End Sub

End Class
