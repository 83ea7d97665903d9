' Manages shift records through the SP_ShiftWork stored procedure, choosing each operation with
' @Type. SelectAll is served through LookupCache under a key that includes the current language.
' SelectAllFromDb is the loader SelectAll passes to the cache for reading the database. Insert,
' Update and Delete first call LookupCache.Invalidate with "DA_ShiftWork.", the same prefix the
' SelectAll key starts with, and only then touch the database.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp
Public Class DA_ShiftWork
    Public Function CheckShiftIsExsist(ByVal obj_BR_ShiftWork As BR_ShiftWork) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer = 0
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ShiftWork"
            ' The selector sent is CheckUnitIsExsist, so that is the branch SP_ShiftWork must
            ' answer for this check. The match is made on the Arabic name alone.
            cmd.Parameters.AddWithValue("@Type", "CheckUnitIsExsist")
            cmd.Parameters.AddWithValue("@ArName", obj_BR_ShiftWork.ArName)
            cn.Open()
            ' The scalar is converted implicitly to Integer, and then any positive value becomes 1
            ' and anything else 0.
            Result = cmd.ExecuteScalar()
            If Result > 0 Then
                Return 1 'Found
            End If
            Return 0 ' Not Found
        Catch ex As Exception
            Throw ex
        Finally
            cn.Close()
        End Try
    End Function
    Public Function Insert(ByVal Obj_BR_ShiftWork As BR_ShiftWork) As Integer
        ' Invalidation runs before any command is built, so it happens even when the insert later
        ' fails.
        LookupCache.Invalidate("DA_ShiftWork.")
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ShiftWork"
            With Obj_BR_ShiftWork
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@ArName", .ArName)
                cmd.Parameters.AddWithValue("@EnName", .EnName)
                ' StartShift and EndShift go to the procedure unchanged, and this method does not
                ' compare them.
                cmd.Parameters.AddWithValue("@StartShift", .StartShift)
                cmd.Parameters.AddWithValue("@EndShift", .EndShift)
            End With
            cn.Open()
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            cn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return Result
    End Function
    Public Function Update(ByVal Obj_BR_ShiftWork As BR_ShiftWork) As Integer
        ' Runs before the update, with the same prefix Insert and Delete use, so all three writes
        ' clear the cache at the same point.
        LookupCache.Invalidate("DA_ShiftWork.")
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ShiftWork"
            With Obj_BR_ShiftWork
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@ArName", .ArName)
                cmd.Parameters.AddWithValue("@EnName", .EnName)
                cmd.Parameters.AddWithValue("@StartShift", .StartShift)
                cmd.Parameters.AddWithValue("@EndShift", .EndShift)
            End With
            cn.Open()
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            cn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return Result
    End Function
    Public Function Delete(ByVal Obj_BR_ShiftWork As BR_ShiftWork) As Integer
        LookupCache.Invalidate("DA_ShiftWork.")
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ShiftWork"
            With Obj_BR_ShiftWork
                cmd.Parameters.AddWithValue("@Type", "Delete")
                ' Delete sends only the ID.
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            cn.Open()
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            cn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return Result
    End Function

    Public Function SelectAll() As DataTable
        ' The key joins the fixed prefix, a "|" separator and LanguageID, so each language gets
        ' its own cached table, matching the @Language flag the loader sends. The lambda leaves
        ' the database read to LookupCache.
        Return LookupCache.[Get]("DA_ShiftWork.SelectAll|" & PublicVariables.LanguageID, Function() SelectAllFromDb())
    End Function

    Private Function SelectAllFromDb() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ShiftWork"
            cmd.Parameters.AddWithValue("@Type", "Select")
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return dt
    End Function
    ''' <summary>
    ''' Not cached, so it reads the database on every call, and no language flag is sent.
    ''' </summary>
    Public Function SelectByID(ByVal Obj_BR_ShiftWork As BR_ShiftWork) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ShiftWork"
            cmd.Parameters.AddWithValue("@Type", "SelectByID")
            cmd.Parameters.AddWithValue("@ID", Obj_BR_ShiftWork.ID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

End Class
