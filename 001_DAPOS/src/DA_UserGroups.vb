' Reads and maintains user groups through SP_UserGroups, plus two procedures that take the current
' viewer into account. The plain methods pass @Type to pick the branch. Insert, Update and Delete
' clear every LookupCache key under "DA_UserGroups." before they write, and SelectAll is the only
' read that goes through that cache. SelectVisible lists the groups returned for
' DA_Users.ViewerID, and the shared AssertEdit sends that same viewer with one group ID and
' returns nothing. Every method uses its own connection; the last two dispose theirs through Using
' blocks.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp

Public Class DA_UserGroups

    Public Function CheckUserGroupIsExsist(obj_BR_UserGroup As BR_UserGroup) As Integer
        Dim count As Integer = 0
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_UserGroups"
            cmd.Parameters.AddWithValue("@Type", "CheckUserGroupIsExsist")
            cmd.Parameters.AddWithValue("@ArName", obj_BR_UserGroup.ArName)
            con.Open()
            ' The scalar is converted implicitly to Integer, so an empty result becomes 0.
            count = cmd.ExecuteScalar()
            ' This close handles success; the Catch closes on failure before rethrowing.
            con.Close()
            ' A count of 3 still returns 1, so callers get a yes or no flag.
            If count > 0 Then Return 1 Else Return 0
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
    End Function

    Public Function Insert(Obj_BR_UserGroup As BR_UserGroup) As Integer
        ' Clearing before the write with the bare prefix removes the SelectAll table of every
        ' language at once.
        LookupCache.Invalidate("DA_UserGroups.")
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim Inserted As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_UserGroups"
            With Obj_BR_UserGroup
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@TypeGroupID", .TypeGroupID)
                cmd.Parameters.AddWithValue("@ArName", .ArName)
                cmd.Parameters.AddWithValue("@EnName", .EnName)
            End With
            con.Open()
            ' The procedure's first value becomes the return; no row gives 0 through CInt.
            Inserted = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return Inserted
    End Function

    Public Function Update(Obj_BR_UserGroup As BR_UserGroup) As Integer
        ' Update sends @ID along with the same fields Insert sends, so the procedure can find the
        ' row to change.
        LookupCache.Invalidate("DA_UserGroups.")
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim Updated As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_UserGroups"
            With Obj_BR_UserGroup
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@TypeGroupID", .TypeGroupID)
                cmd.Parameters.AddWithValue("@ArName", .ArName)
                cmd.Parameters.AddWithValue("@EnName", .EnName)
            End With
            con.Open()
            Updated = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return Updated
    End Function

    Public Function Delete(Obj_BR_UserGroup As BR_UserGroup) As Integer
        LookupCache.Invalidate("DA_UserGroups.")
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim Deleted As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_UserGroups"
            With Obj_BR_UserGroup
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            con.Open()
            Deleted = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try

        ' Reached only when the procedure ran without an exception.
        Connection.OpenAndCloseConn(con, cmd)
        Return Deleted
    End Function
    Public Function SelectAll() As DataTable
        ' One table is cached per LanguageID. The key must keep the prefix
        ' "DA_UserGroups." that the writes pass to Invalidate.
        Return LookupCache.Get("DA_UserGroups.SelectAll|" & LanguageID, Function() SelectAllFromDb())
    End Function

    Private Function SelectAllFromDb() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_UserGroups"
            cmd.Parameters.AddWithValue("@Type", "Select")
            ' Arabic maps to 0 and any other LanguageID to 1.
            cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            ' Fill opens the closed connection for the query and closes it again.
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Unlike SelectAll, this list is read fresh on every call, so Invalidate has no bearing on it.
    ''' </summary>
    Public Function SelectGroupName() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_UserGroups"
            cmd.Parameters.AddWithValue("@Type", "SelectGroupName")
            cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    Public Function SelectByID(Obj_BR_UserGroup As BR_UserGroup) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_UserGroups"
            cmd.Parameters.AddWithValue("@Type", "SelectByID")
            ' Only the ID property of the argument is sent.
            cmd.Parameters.AddWithValue("@ID", Obj_BR_UserGroup.ID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    Public Function GetGroupsType() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_UserGroups"
            cmd.Parameters.AddWithValue("@Type", "GetGroupsType")
            ' Not cached; the rows come back in the language chosen by the @Language flag.
            cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Lists the groups that SP_UserGroups_ListVisible returns for the viewer held in the shared
    ''' DA_Users.ViewerID, read at call time, so the result follows that value and is never cached.
    ''' </summary>
    Public Function SelectVisible() As DataTable

        Dim dt As New DataTable()

        Using conn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_UserGroups_ListVisible", conn)
                ' The nested Using blocks dispose the adapter, command and connection even when
                ' Fill throws.
                Using da As New SqlDataAdapter(cmd)

                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@ViewerID", DA_Users.ViewerID)
                    cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))

                    ' The connection is never opened here; Fill opens and closes it itself.
                    da.Fill(dt)
                End Using
            End Using
        End Using

        Return dt
    End Function
    ''' <summary>
    ''' Shared, so it needs no DA_UserGroups instance; the row count from ExecuteNonQuery is
    ''' discarded, so the only outcome a caller can observe is whether the call throws.
    ''' </summary>
    Public Shared Sub AssertEdit(groupId As Integer)
        Using conn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_UserGroups_AssertEdit", conn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@ViewerID", DA_Users.ViewerID)
                cmd.Parameters.AddWithValue("@GroupID", groupId)
                ' Unlike Fill, ExecuteNonQuery needs an open connection, so Open must come first;
                ' the Using block closes it afterwards.
                conn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub


End Class
