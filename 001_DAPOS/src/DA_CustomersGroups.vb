' Data access for customer groups: every operation except CustomerCount calls the stored procedure
' SP_CustomersGroups, and its @Type value picks the action. CustomerCount runs an inline COUNT
' query instead. The active-group list is fetched through LookupCache, and Insert, Update and
' Delete call LookupCache.Invalidate with this class's key prefix before they reach the database.
' Each method opens its own connection, so no connection or command is shared between calls.
Imports System.Data
Imports SELNOLOR
Imports System.Data.SqlClient
Imports GeneralApp

Public Class DA_CustomersGroups


    Public Function GetCustomerGroupIsActive() As DataTable
        ' The key starts with "DA_CustomersGroups.", which is the same prefix the write methods
        ' pass to Invalidate, and it ends with LanguageID so each language gets its own entry.
        ' Renaming either string breaks the link between them.
        Return LookupCache.Get("DA_CustomersGroups.GetCustomerGroupIsActive|" & LanguageID, Function() GetCustomerGroupIsActiveFromDb)
    End Function

    Private Function GetCustomerGroupIsActiveFromDb() As DataTable
        Dim RVal As New DataTable
        Dim cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_CustomersGroups"
            cmd.Parameters.AddWithValue("@Type", "GetCustomerGroupIsActive")
            ' IIf evaluates both branches and returns Object; when LanguageID equals
            ' Languages.Arabic the procedure receives 0, and for any other language it receives 1.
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
    ''' Collapses the procedure's scalar to 1 or 0: a scalar of 3 gives 1, and 0 or any negative
    ''' value gives 0. Only ArName is sent, so the check can compare nothing but the Arabic name.
    ''' </summary>
    Public Function CheckCustomerGroupIsExsist(ByVal obj_BR_CustomersGroups As BR_CustomersGroups) As Integer
        Dim Result As Integer = 0
        Dim cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_CustomersGroups"
            cmd.Parameters.AddWithValue("@Type", "CheckCustomerGroupIsExsist")
            cmd.Parameters.AddWithValue("@ArName", obj_BR_CustomersGroups.ArName)
            Conn.Open()
            ' A missing row comes back as Nothing, which converts to 0 and so yields a return of
            ' 0; a DBNull value would instead raise InvalidCastException in the implicit
            ' conversion.
            Result = cmd.ExecuteScalar
            If Result > 0 Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Finally also runs after the Return statements above, so the connection is closed on
            ' success and on failure alike.
            Conn.Close()
        End Try


    End Function
    Public Function Insert(ByVal Obj_BR_CustomersGroups As BR_CustomersGroups) As Integer
        ' Invalidation happens before the insert is attempted, so the cached entries are dropped
        ' even if the database call then fails.
        LookupCache.Invalidate("DA_CustomersGroups.")
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim RVal As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_CustomersGroups"
            With Obj_BR_CustomersGroups
                Cmd.Parameters.AddWithValue("@Type", "Insert")
                Cmd.Parameters.AddWithValue("@ArName", .ArName)
                Cmd.Parameters.AddWithValue("@EnName", .EnName)
                Cmd.Parameters.AddWithValue("@IsActive", .IsActive)
            End With
            Conn.Open()
            ' No row converts to 0; whatever the procedure selects first becomes the return value.
            RVal = Cmd.ExecuteScalar()
        Catch ex As Exception
            ' On failure the connection is closed and the exception is rethrown, so
            ' OpenAndCloseConn below runs only after a successful call.
            Conn.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return RVal
    End Function
    Public Function Update(ByVal Obj_BR_CustomersGroups As BR_CustomersGroups) As Integer
        ' Same order as Insert: entries under this class's prefix are cleared first, whatever the
        ' outcome of the update.
        LookupCache.Invalidate("DA_CustomersGroups.")
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim RVal As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_CustomersGroups"
            With Obj_BR_CustomersGroups
                Cmd.Parameters.AddWithValue("@Type", "Update")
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
    ''' <summary>
    ''' Shared, so it needs no instance. It counts Tbl_Customers rows whose GroupID equals groupId,
    ''' using inline SQL rather than the stored procedure. COUNT(*) always returns one row, so a
    ''' group with no customers gives 0. The Using blocks dispose the command and connection even
    ''' when the query throws.
    ''' </summary>
    Public Shared Function CustomerCount(ByVal groupId As Integer) As Integer
        Using conn As New SqlClient.SqlConnection(Connection.ConStr)
            Using cmd As New SqlClient.SqlCommand("SELECT COUNT(*) FROM dbo.Tbl_Customers WHERE GroupID = @g", conn)
                cmd.Parameters.AddWithValue("@g", groupId)
                conn.Open()
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    Public Function Delete(ByVal Obj_BR_CustomersGroups As BR_CustomersGroups) As Integer
        ' Only .ID is sent to the procedure; every other property of the object is ignored.
        LookupCache.Invalidate("DA_CustomersGroups.")
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim RVal As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_CustomersGroups"
            With Obj_BR_CustomersGroups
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
        Return RVal
    End Function
    ''' <summary>
    ''' Unlike GetCustomerGroupIsActive, this list does not go through LookupCache, so each call
    ''' queries the database with the same 0/1 language flag.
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
            cmd.CommandText = "SP_CustomersGroups"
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
    ''' Only .ID is read from the object; the table is empty if the procedure returns no row for
    ''' that ID.
    ''' </summary>
    Public Function SelectByID(ByVal Obj_BR_CustomersGroups As BR_CustomersGroups) As DataTable
        Dim RVal As New DataTable
        Dim cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_CustomersGroups"
            cmd.Parameters.AddWithValue("@Type", "SelectByID")
            With Obj_BR_CustomersGroups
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
