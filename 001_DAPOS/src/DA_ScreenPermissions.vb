Imports System.Data
Imports System.Data.SqlClient

Public Class DA_ScreenPermissions

    Public Function List(groupUserID As Integer) As DataTable
        Return Query("List", Sub(cmd) cmd.Parameters.AddWithValue("@GroupUserID", groupUserID))
    End Function

    Public Function ForUser(userID As Integer) As DataTable
        Return Query("ForUser", Sub(cmd) cmd.Parameters.AddWithValue("@UserID", userID))
    End Function

    Public Sub Save(groupUserID As Integer, rows As DataTable)
        Query("Save", Sub(cmd)
                          cmd.Parameters.AddWithValue("@GroupUserID", groupUserID)
                          Dim p = cmd.Parameters.AddWithValue("@Rows", rows)
                          ' Structured plus TypeName sends the DataTable's rows as a table-valued
                          ' parameter, so the named type must exist on the server under that
                          ' schema.
                          p.SqlDbType = SqlDbType.Structured
                          p.TypeName = "dbo.ScreenPermissionType"
                      End Sub)
    End Sub

    Public Sub Reset(groupUserID As Integer)
        Query("Reset", Sub(cmd) cmd.Parameters.AddWithValue("@GroupUserID", groupUserID))
    End Sub

    ''' <summary>
    ''' Columns bind to dbo.ScreenPermissionType by position, so order and types must match that
    ''' table type for Save to work.
    ''' </summary>
    Public Shared Function CreateRowsTable() As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add("ScreenKey", GetType(String))
        dt.Columns.Add("CanView", GetType(Boolean))
        dt.Columns.Add("CanAdd", GetType(Boolean))
        dt.Columns.Add("CanEdit", GetType(Boolean))
        dt.Columns.Add("CanDelete", GetType(Boolean))
        dt.Columns.Add("CanPrint", GetType(Boolean))
        Return dt
    End Function

    Private Function Query(type As String, fill As Action(Of SqlClient.SqlCommand)) As DataTable
        Dim dt As New DataTable()
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter()
        Try
            cmd = New SqlClient.SqlCommand("SP_ScreenPermissions", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 60
            cmd.Parameters.AddWithValue("@Type", type)
            ' Every public method here passes a lambda, so its parameters always follow @Type.
            If fill IsNot Nothing Then fill.Invoke(cmd)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

End Class
