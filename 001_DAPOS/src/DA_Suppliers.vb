Imports System.Data
Imports SELNOLOR
Imports System.Data.SqlClient
Imports GeneralApp

''' <summary>
''' Data access for suppliers through SP_Suppliers. Writes report changes through DataEvents and do
''' not touch LookupCache.
''' </summary>
Public Class DA_Suppliers
    ''' <summary>
    ''' Matches on SuppName only. Returns 1 when the procedure's scalar is above zero, otherwise 0.
    ''' </summary>
    Public Function CheckSuppliersIsExsist(ByVal obj_BR_Suppliers As BR_Suppliers) As Integer
        ' Result starts at 0, so 0 is what reaches the comparison below whenever the procedure's
        ' scalar converts to zero.
        Dim Result As Integer = 0
        Dim cmd As SqlCommand
        ' Each call builds its own connection from the shared connection string, so no connection
        ' is held between calls on this class.
        Dim Conn As New SqlConnection(Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Suppliers"
            cmd.Parameters.AddWithValue("@Type", "CheckSuppliersIsExsist")
            ' Only the name is passed. The supplier's ID plays no part in the check, whether the
            ' object is new or already saved.
            cmd.Parameters.AddWithValue("@SuppName", obj_BR_Suppliers.SuppName)
            Conn.Open()
            ' With no row returned, ExecuteScalar gives Nothing, which converts to 0, so the
            ' method reports no duplicate.
            Result = cmd.ExecuteScalar
            ' Any positive scalar is folded to 1. For example, a scalar of 3 returns 1, and 0 or a
            ' negative value returns 0.
            If Result > 0 Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' The Finally block closes the connection on both Return paths and when the exception
            ' is rethrown.
            Conn.Close()
        End Try


    End Function
    ''' <summary>
    ''' Sends all supplier fields. The returned Integer is the first column of the procedure's first
    ''' row.
    ''' </summary>
    Public Function Insert(ByVal Obj_BR_Suppliers As BR_Suppliers) As Integer
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        ' RVal keeps its default of 0 unless ExecuteScalar assigns it.
        Dim RVal As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Suppliers"
            ' The With block reads every field from the passed object, so all of them must be set
            ' by the caller before Insert is called.
            With Obj_BR_Suppliers
                Cmd.Parameters.AddWithValue("@Type", "Insert")
                Cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                Cmd.Parameters.AddWithValue("@SuppName", .SuppName)
                Cmd.Parameters.AddWithValue("@Phone1", .Phone1)
                Cmd.Parameters.AddWithValue("@Phone2", .Phone2)
                Cmd.Parameters.AddWithValue("@Fax", .Fax)
                Cmd.Parameters.AddWithValue("@Address", .Address)
                Cmd.Parameters.AddWithValue("@Email", .Email)
                Cmd.Parameters.AddWithValue("@RegisterDate", .RegisterDate)
                Cmd.Parameters.AddWithValue("@Notes", .Notes)
                Cmd.Parameters.AddWithValue("@PersonName", .PersonName)
            End With
            Conn.Open()
            ' Nothing from ExecuteScalar converts to 0 on assignment, so a procedure that returns
            ' no row gives the caller 0.
            RVal = Cmd.ExecuteScalar()
        Catch ex As Exception
            ' This method has no Finally block, so the connection is closed here on failure only.
            ' On success it is left for the call after End Try.
            Conn.Close()
            Throw ex
        End Try
        ' On the success path, Conn and Cmd are handed to OpenAndCloseConn before the event is
        ' raised.
        OpenAndCloseConn(Conn, Cmd)
        ' Reached only after the procedure succeeds, because any exception leaves through Throw
        ' first. Listeners therefore never hear about a failed insert.
        DataEvents.Raise("DA_Suppliers.")
        Return RVal
    End Function
    Public Function Update(ByVal Obj_BR_Suppliers As BR_Suppliers) As Integer
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim RVal As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Suppliers"
            With Obj_BR_Suppliers
                Cmd.Parameters.AddWithValue("@Type", "Update")
                ' @ID selects which stored supplier the other values are written to.
                Cmd.Parameters.AddWithValue("@ID", .ID)
                Cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                Cmd.Parameters.AddWithValue("@SuppName", .SuppName)
                Cmd.Parameters.AddWithValue("@Phone1", .Phone1)
                Cmd.Parameters.AddWithValue("@Phone2", .Phone2)
                Cmd.Parameters.AddWithValue("@Fax", .Fax)
                Cmd.Parameters.AddWithValue("@Address", .Address)
                Cmd.Parameters.AddWithValue("@Email", .Email)
                Cmd.Parameters.AddWithValue("@RegisterDate", .RegisterDate)
                Cmd.Parameters.AddWithValue("@Notes", .Notes)
                Cmd.Parameters.AddWithValue("@PersonName", .PersonName)

            End With
            Conn.Open()
            RVal = Cmd.ExecuteScalar()
        Catch ex As Exception
            Conn.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Conn, Cmd)
        ' As with Insert, the event fires only after a successful update.
        DataEvents.Raise("DA_Suppliers.")
        Return RVal
    End Function
    Public Function Delete(ByVal Obj_BR_Suppliers As BR_Suppliers) As Integer
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim RVal As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Suppliers"
            With Obj_BR_Suppliers
                Cmd.Parameters.AddWithValue("@Type", "Delete")
                Cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            Conn.Open()
            RVal = Cmd.ExecuteScalar()
        Catch ex As Exception
            Conn.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Conn, Cmd)
        ' Fires only after a successful delete, with the same prefix as the other writes.
        DataEvents.Raise("DA_Suppliers.")
        Return RVal
    End Function
    ''' <summary>
    ''' SelectAll never opens Conn itself. SqlDataAdapter.Fill opens a closed connection for the
    ''' fill and closes it again afterwards.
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
            cmd.CommandText = "SP_Suppliers"
            cmd.Parameters.AddWithValue("@Type", "Select")
            ' LanguageID 1 sends 0 and any other value sends 1.
            cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            Da.SelectCommand = cmd
            ' Fill adds the returned columns and rows to RVal. An empty result still returns a
            ' DataTable with no rows, not Nothing.
            Da.Fill(RVal)
        Catch ex As Exception
            Throw ex
        End Try
        ' No DataEvents call follows here, because reads do not signal listeners.
        OpenAndCloseConn(Conn, Cmd)
        Return RVal
    End Function
    Public Function SelectByID(ByVal Obj_BR_Suppliers As BR_Suppliers) As DataTable
        Dim RVal As New DataTable
        Dim cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Suppliers"
            cmd.Parameters.AddWithValue("@Type", "SelectByID")
            With Obj_BR_Suppliers
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            Da.SelectCommand = cmd
            ' An ID that matches nothing leaves RVal with no rows, so callers must check the row
            ' count before reading row 0.
            Da.Fill(RVal)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Conn, Cmd)
        ' The returned table is a new DataTable created on each call.
        Return RVal
    End Function
End Class
