' Data access for supplier groups: every method calls the stored procedure SP_SuppliersGroup and
' names the action in @Type. The active-group list is read through LookupCache under a key that
' includes the current LanguageID. Insert, Update and Delete first call Invalidate with the
' "DA_SuppliersGroup." prefix that begins that key. Each method creates and uses its own
' connection.
Imports System.Data
Imports SELNOLOR
Imports System.Data.SqlClient
Imports GeneralApp

Public Class DA_SuppliersGroup

    Public Function GetSuppliersGroupIsActive() As DataTable
        ' The "DA_SuppliersGroup." prefix must stay in step with the string the write methods pass
        ' to Invalidate. Appending LanguageID keeps the Arabic list and the other-language list
        ' under separate keys.
        Return LookupCache.Get("DA_SuppliersGroup.GetSuppliersGroupIsActive|" & LanguageID, Function() GetSuppliersGroupIsActiveFromDb)
    End Function

    Private Function GetSuppliersGroupIsActiveFromDb() As DataTable
        Dim RVal As New DataTable
        Dim cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_SuppliersGroup"
            cmd.Parameters.AddWithValue("@Type", "GetSuppliersGroupIsActive")
            ' Sends 0 when LanguageID is Languages.Arabic and 1 for any other language; IIf
            ' returns Object, which AddWithValue accepts as is.
            cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            Da.SelectCommand = cmd
            ' Fill opens and closes the connection itself; no rows leaves an empty table rather
            ' than Nothing.
            Da.Fill(RVal)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return RVal
    End Function
    ''' <summary>
    ''' Returns 1 when the procedure's scalar is above zero (e.g. 2 gives 1), otherwise 0. The
    ''' procedure receives only ArName, so EnName plays no part in the check.
    ''' </summary>
    Public Function CheckSuppliersGroupIsExsist(ByVal obj_BR_SuppliersGroup As BR_SuppliersGroup) As Integer
        Dim Result As Integer = 0
        Dim cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_SuppliersGroup"
            cmd.Parameters.AddWithValue("@Type", "CheckSuppliersGroupIsExsist")
            cmd.Parameters.AddWithValue("@ArName", obj_BR_SuppliersGroup.ArName)
            Conn.Open()
            ' Nothing from an empty result converts to 0; a DBNull scalar would make the implicit
            ' Integer conversion throw.
            Result = cmd.ExecuteScalar
            If Result > 0 Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs after either Return above as well as after an exception, closing the connection
            ' on every path.
            Conn.Close()
        End Try


    End Function
    Public Function Insert(ByVal Obj_BR_SuppliersGroup As BR_SuppliersGroup) As Integer
        ' Clearing comes before the database call, so a failed insert still empties the cached
        ' supplier-group entries.
        LookupCache.Invalidate("DA_SuppliersGroup.")
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim RVal As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_SuppliersGroup"
            With Obj_BR_SuppliersGroup
                Cmd.Parameters.AddWithValue("@Type", "Insert")
                Cmd.Parameters.AddWithValue("@ArName", .ArName)
                Cmd.Parameters.AddWithValue("@EnName", .EnName)
                Cmd.Parameters.AddWithValue("@IsActive", .IsActive)
            End With
            Conn.Open()
            RVal = Cmd.ExecuteScalar()
        Catch ex As Exception
            ' The catch closes the connection before rethrowing; OpenAndCloseConn is reached only
            ' when ExecuteScalar succeeds.
            Conn.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return RVal
    End Function
    Public Function Update(ByVal Obj_BR_SuppliersGroup As BR_SuppliersGroup) As Integer
        ' Cache entries under this prefix are cleared before the update, as in Insert.
        LookupCache.Invalidate("DA_SuppliersGroup.")
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim RVal As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_SuppliersGroup"
            With Obj_BR_SuppliersGroup
                Cmd.Parameters.AddWithValue("@Type", "Update")
                ' @ID picks the row, and ArName, EnName and IsActive are passed together from the
                ' object.
                Cmd.Parameters.AddWithValue("@ID", .ID)
                Cmd.Parameters.AddWithValue("@ArName", .ArName)
                Cmd.Parameters.AddWithValue("@EnName", .EnName)
                Cmd.Parameters.AddWithValue("@IsActive", .IsActive)

            End With
            Conn.Open()
            RVal = Cmd.ExecuteScalar()
        Catch ex As Exception
            Conn.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return RVal
    End Function
    Public Function Delete(ByVal Obj_BR_SuppliersGroup As BR_SuppliersGroup) As Integer
        ' Cleared before the delete runs; only .ID from the object is sent to the procedure.
        LookupCache.Invalidate("DA_SuppliersGroup.")
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim RVal As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_SuppliersGroup"
            With Obj_BR_SuppliersGroup
                Cmd.Parameters.AddWithValue("@Type", "Delete")
                Cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            Conn.Open()
            ' If no row is returned, RVal becomes 0.
            RVal = Cmd.ExecuteScalar()
        Catch ex As Exception
            Conn.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return RVal
    End Function
    ''' <summary>
    ''' Bypasses LookupCache and reads every time, with the same language flag as the active list.
    ''' </summary>
    Public Function SelectAll() As DataTable
        Dim RVal As New DataTable
        Dim cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_SuppliersGroup"
            cmd.Parameters.AddWithValue("@Type", "Select")
            cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            Da.SelectCommand = cmd
            Da.Fill(RVal)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return RVal
    End Function
    ''' <summary>
    ''' Reads only .ID from the object; with no matching row the returned table is empty.
    ''' </summary>
    Public Function SelectByID(ByVal Obj_BR_SuppliersGroup As BR_SuppliersGroup) As DataTable
        Dim RVal As New DataTable
        Dim cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_SuppliersGroup"
            cmd.Parameters.AddWithValue("@Type", "SelectByID")
            With Obj_BR_SuppliersGroup
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            Da.SelectCommand = cmd
            Da.Fill(RVal)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return RVal
    End Function
End Class
