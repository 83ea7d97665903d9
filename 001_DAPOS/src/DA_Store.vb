' Reads and writes store records through the single stored procedure SP_Stores, where the @Type
' parameter picks the operation and the other parameters come from a BR_Store object. Insert,
' Update and Delete first invalidate cache entries under the "DA_Store." prefix, which begins the
' key that SelectAll uses. A write is therefore meant to force a fresh database read the next time
' the store list is requested. SelectAll is the only read that goes through LookupCache;
' SelectByID and SelectByBranchID query the database on every call. Each method opens its own
' connection from Connection.ConStr.
Imports SELNOLOR
Imports GeneralApp
Imports System.Data.SqlClient


Public Class DA_Store

    ''' <summary>
    ''' Asks the procedure for a count of stores with the given Arabic name and collapses it to a
    ''' flag: a scalar of 3 returns 1, and 0 returns 0. Only ArName is sent, so a match is judged on
    ''' that name alone.
    ''' </summary>
    Function CheckStoreIsExsist(ByVal obj_BR_Store As BR_Store) As Integer
        Dim result As Integer = 0
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Stores"
            Cmd.Parameters.AddWithValue("@Type", "CheckStoreIsExsist")
            Cmd.Parameters.AddWithValue("@ArName", obj_BR_Store.ArName)
            Conn.Open()
            ' When the procedure returns no rows, ExecuteScalar gives Nothing, which CInt turns
            ' into 0, so an empty result reads as not found.
            result = CInt(Cmd.ExecuteScalar)
            If result > 0 Then
                Return 1
            Else
                Return 0
            End If

        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on both the return path and the exception path, so the connection is closed
            ' either way.
            Conn.Close()
        End Try
    End Function

    Function Insert(ByVal Obj_BR_Store As BR_Store) As Integer
        ' Invalidation happens before the command runs, so cached lists are dropped even when the
        ' insert later fails.
        LookupCache.Invalidate("DA_Store.")
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Stores"
            With Obj_BR_Store
                Cmd.Parameters.AddWithValue("@Type", "Insert")
                Cmd.Parameters.AddWithValue("@ArName", .ArName)
                Cmd.Parameters.AddWithValue("@EnName", .EnName)
                Cmd.Parameters.AddWithValue("@Phone1", .Phone1)
                Cmd.Parameters.AddWithValue("@Phone2", .Phone2)
                Cmd.Parameters.AddWithValue("@Email", .Email)
                Cmd.Parameters.AddWithValue("@Notes", .Notes)
                Cmd.Parameters.AddWithValue("@IsMasterStore", .IsMasterStore)
                Cmd.Parameters.AddWithValue("@IsMasterCasher ", .IsMasterCasher)
                Cmd.Parameters.AddWithValue("@BranchID", .BranchID)
            End With
            Conn.Open()
            result = CInt(Cmd.ExecuteScalar)

        Catch ex As Exception
            ' Closes the connection here because the OpenAndCloseConn call after the Try block is
            ' skipped once the exception is rethrown.
            Conn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Conn, Cmd)
        Return result
    End Function

    Function Update(ByVal Obj_BR_Store As BR_Store) As Integer
        LookupCache.Invalidate("DA_Store.")
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Stores"
            With Obj_BR_Store
                Cmd.Parameters.AddWithValue("@Type", "Update")
                Cmd.Parameters.AddWithValue("@ID", .ID)
                Cmd.Parameters.AddWithValue("@ArName", .ArName)
                Cmd.Parameters.AddWithValue("@EnName", .EnName)
                Cmd.Parameters.AddWithValue("@Phone1", .Phone1)
                Cmd.Parameters.AddWithValue("@Phone2", .Phone2)
                Cmd.Parameters.AddWithValue("@Email", .Email)
                Cmd.Parameters.AddWithValue("@Notes", .Notes)
                Cmd.Parameters.AddWithValue("@IsMasterStore", .IsMasterStore)
                Cmd.Parameters.AddWithValue("@IsMasterCasher ", .IsMasterCasher)
                Cmd.Parameters.AddWithValue("@BranchID", .BranchID)
            End With
            Conn.Open()
            result = CInt(Cmd.ExecuteScalar)

        Catch ex As Exception
            Conn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Conn, Cmd)
        Return result
    End Function

    Function Delete(ByVal Obj_BR_Store As BR_Store) As Integer
        LookupCache.Invalidate("DA_Store.")
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Stores"
            With Obj_BR_Store
                Cmd.Parameters.AddWithValue("@Type", "Delete")
                Cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            Conn.Open()
            result = CInt(Cmd.ExecuteScalar)

        Catch ex As Exception
            Conn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Conn, Cmd)
        Return result
    End Function

    Function SelectAll() As DataTable
        ' The key joins language, branch filter and user ID with "|", so each combination of these
        ' gets its own cached table. SelectAllFromDb is passed as the loader for that key.
        Return LookupCache.Get("DA_Store.SelectAll|" & CStr(PublicVariables.LanguageID) & "|" & CStr(DocScope.BranchFilter) & "|" & CStr(DocScope.UserID), Function() SelectAllFromDb())
    End Function

    Private Function SelectAllFromDb() As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Stores"
            Cmd.Parameters.AddWithValue("@Type", "Select")
            ' Sends 0 when the current language is Arabic and 1 for any other language.
            Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            Da.SelectCommand = Cmd
            Da.Fill(dt)
            ' Scope filtering by BranchID and the removal of archived rows happen after Fill and
            ' before the table reaches the cache. The cached table therefore already depends on
            ' the current scope, which is why those scope values are part of the cache key.
            DocScope.FilterRows(dt, "BranchID")
            DocScope.DropArchived(dt, "BranchID")
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Conn, Cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Reads one store by ID with no language parameter and no scope filtering, unlike SelectAll.
    ''' </summary>
    Function SelectByID(ByVal Obj_BR_Store As BR_Store) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Stores"
            Cmd.Parameters.AddWithValue("@Type", "SelectByID")
            Cmd.Parameters.AddWithValue("@ID", Obj_BR_Store.ID)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Conn, Cmd)
        Return dt
    End Function

    Function SelectByBranchID(ByVal Obj_BR_Store As BR_Store) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Stores"
            Cmd.Parameters.AddWithValue("@Type", "SelectByBranchID")
            Cmd.Parameters.AddWithValue("@BranchID", Obj_BR_Store.BranchID)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
            ' Here archived rows are dropped by store ID against Tbl_Stores, while SelectAll
            ' filters on the BranchID column instead.
            DocScope.DropArchivedIds(dt, "Tbl_Stores")
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Conn, Cmd)
        Return dt
    End Function

End Class
