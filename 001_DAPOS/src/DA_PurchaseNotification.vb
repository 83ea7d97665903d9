Option Strict On
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' Reads and updates purchase notifications through SP_PurchaseNotification. Every database error
''' is turned into an empty result, so no method here throws on a failed query.
''' </summary>
Public Class DA_PurchaseNotification

    ''' <summary>
    ''' A userID of zero or less returns an empty table without touching the database.
    ''' </summary>
    Public Function GetUnread(ByVal userID As Integer) As DataTable
        If userID <= 0 Then Return New DataTable()
        ' Passing -1 as notificationID makes Query leave @ID out entirely.
        Return Query("GetUnread", userID, -1)
    End Function

    Public Sub MarkRead(ByVal notificationID As Integer)
        If notificationID <= 0 Then Return
        ' -1 leaves @UserID out, so only @Type and @ID are sent. The returned table is discarded.
        Query("MarkRead", -1, notificationID)
    End Sub

    Public Sub MarkAllRead(ByVal userID As Integer)
        If userID <= 0 Then Return
        Query("MarkAllRead", userID, -1)
    End Sub

    ''' <summary>
    ''' A negative userID or notificationID means "omit that parameter", so the procedure falls back
    ''' to its own defaults. Zero would still be sent, but the public methods stop non-positive IDs
    ''' before they get here.
    ''' </summary>
    Private Function Query(ByVal type As String, ByVal userID As Integer, ByVal notificationID As Integer) As DataTable
        Dim dt As New DataTable()
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlCommand = Nothing
        Dim da As New SqlDataAdapter()

        Try
            cmd = New SqlCommand()
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PurchaseNotification"
            cmd.CommandTimeout = 30
            cmd.Parameters.AddWithValue("@Type", type)
            If userID >= 0 Then
                cmd.Parameters.AddWithValue("@UserID", userID)
            End If
            If notificationID >= 0 Then
                cmd.Parameters.AddWithValue("@ID", notificationID)
            End If
            da.SelectCommand = cmd
            da.Fill(dt)

        Catch ex As Exception
            ' Failures are written only to debug output and turned into an empty table. A caller
            ' cannot tell a failed query from one that returned no rows, and a failed MarkRead or
            ' MarkAllRead is silent.
            Debug.WriteLine("DA_PurchaseNotification: " & ex.Message)
            Return New DataTable()
        Finally
            ' Fill normally closes the connection itself. This check covers a connection that is
            ' still open after an exception.
            If con.State = ConnectionState.Open Then con.Close()
        End Try

        Return dt
    End Function

End Class
