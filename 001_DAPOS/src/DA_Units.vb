' Reads and maintains unit records through SP_Units, with @Type naming the operation the procedure
' performs. SelectAll is served through LookupCache under a key of "DA_Units.SelectAll|" plus
' LanguageID. Insert, Update and Delete clear every key starting with "DA_Units." before calling
' the procedure. CheckUnitIsExsist tests an Arabic name for existence, and SelectByID reads one
' row by ID straight from the database. Each call creates its own connection and command.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp

Public Class DA_Units
    Public Function CheckUnitIsExsist(obj_BR_Units As BR_Units) As Integer
        Dim count As Integer = 0
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Units"
            cmd.Parameters.AddWithValue("@Type", "CheckUnitIsExsist")
            cmd.Parameters.AddWithValue("@ArName", obj_BR_Units.ArName)
            con.Open()
            ' The scalar is converted implicitly; a query with no row gives Nothing and so a count
            ' of 0.
            count = cmd.ExecuteScalar()
            con.Close()
            ' Return still runs the Finally block, so the connection is closed a second time; a
            ' second Close on a SqlConnection has no effect.
            If count > 0 Then Return 1 Else Return 0
        Catch ex As Exception
            Throw ex
        Finally
            ' Closing in Finally covers both the success path and the rethrow from the Catch.
            con.Close()
        End Try
    End Function
    Public Function Insert(Obj_BR_Units As BR_Units) As Integer
        ' Invalidation comes before the write and uses the whole class prefix, so the cached
        ' SelectAll tables for all languages are dropped.
        LookupCache.Invalidate("DA_Units.")
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim Inserted As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Units"
            With Obj_BR_Units
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@ArName", .ArName)
                cmd.Parameters.AddWithValue("@EnName", .EnName)
            End With
            con.Open()
            ' The first column of the procedure's first row is the result; CInt maps an empty
            ' result to 0.
            Inserted = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        ' Reached only on success, as the Catch always rethrows after closing the connection.
        Connection.OpenAndCloseConn(con, cmd)
        Return Inserted
    End Function
    Public Function Update(Obj_BR_Units As BR_Units) As Integer
        LookupCache.Invalidate("DA_Units.")
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim Updated As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Units"
            With Obj_BR_Units
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@ID", .ID)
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
    Public Function Delete(Obj_BR_Units As BR_Units) As Integer
        LookupCache.Invalidate("DA_Units.")
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim Deleted As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Units"
            With Obj_BR_Units
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            con.Open()
            Deleted = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return Deleted
    End Function
    Public Function SelectAll() As DataTable
        ' Only the database query runs through the factory; the key must keep starting with the
        ' "DA_Units." string passed to Invalidate, or writes would leave this entry in place.
        Return LookupCache.Get("DA_Units.SelectAll|" & LanguageID, Function() SelectAllFromDb())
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
            cmd.CommandText = "SP_Units"
            cmd.Parameters.AddWithValue("@Type", "Select")
            ' Arabic is sent as 0 and every other language as 1.
            cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            ' Fill opens and closes the connection on its own for this query.
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function
    Public Function SelectByID(Obj_BR_Units As BR_Units) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Units"
            cmd.Parameters.AddWithValue("@Type", "SelectByID")
            ' Only the ID property is read; SelectByID is not cached and always reaches the
            ' database.
            cmd.Parameters.AddWithValue("@ID", Obj_BR_Units.ID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function
End Class
