Imports SELNOLOR
Imports System.Data.SqlClient
Public Class DA_Customers

    ''' <summary>
    ''' The filter lives in the procedure. Nothing is filtered client-side.
    ''' </summary>
    Function GetCustomerIsActiveAndCustNotCash() As DataTable
        ' The table is created before the Try block. If Fill throws, the exception is rethrown and
        ' no partial table is returned.
        Dim DataTableObj As New DataTable
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim DataAdpterObj As New SqlClient.SqlDataAdapter
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            CommandObj.CommandText = "SP_Customers"
            ' @Type is the only parameter sent. Any other parameter SP_Customers declares needs a
            ' default value, or SQL Server rejects this call.
            CommandObj.Parameters.AddWithValue("@Type", "GetCustomerIsActiveAndCustNotCash")
            DataAdpterObj.SelectCommand = CommandObj
            ' Fill opens the closed connection itself, so there is no Open call here.
            DataAdpterObj.Fill(DataTableObj)
        Catch ex As Exception
            Throw ex
        End Try
        ' This line is reached only after Fill has succeeded. The connection and command are then
        ' passed together to OpenAndCloseConn.
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
        Return DataTableObj
    End Function
    Function GetCustomerIsActive() As DataTable
        Dim DataTableObj As New DataTable
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim DataAdpterObj As New SqlClient.SqlDataAdapter
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            CommandObj.CommandText = "SP_Customers"
            CommandObj.Parameters.AddWithValue("@Type", "GetCustomerIsActive")
            DataAdpterObj.SelectCommand = CommandObj
            DataAdpterObj.Fill(DataTableObj)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
        Return DataTableObj
    End Function


    ''' <summary>
    ''' The result is a 0/1 flag built from the procedure's scalar. For example, a count of 3
    ''' becomes 1. Only the first column of the first row is read.
    ''' </summary>
    Function CheckPhoneIsExsist(ByVal obj_BR_Customers As BR_Customers) As Integer
        Dim ReturnRes As Integer = 0
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            CommandObj.CommandText = "SP_Customers"
            CommandObj.Parameters.AddWithValue("@Type", "CheckPhoneIsExsist")
            ' Only Phone1 is sent, so this check says nothing about Phone2. The other fields of
            ' the passed object are not used.
            CommandObj.Parameters.AddWithValue("@Phone1", obj_BR_Customers.Phone1)
            ' ExecuteScalar needs an open connection, unlike the adapter's Fill. That is why this
            ' method opens the connection explicitly.
            ConnectionObj.Open()
            ' A DBNull scalar makes CInt throw InvalidCastException. The Catch rethrows it, so the
            ' caller sees an exception rather than 0.
            ReturnRes = CInt(CommandObj.ExecuteScalar)
            ' Any positive count is folded to 1. No row (Nothing, which CInt turns into 0) gives
            ' 0, so callers only ever see 1 or 0.
            If ReturnRes > 0 Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Finally runs after either Return inside the Try, and also when the exception is
            ' rethrown. The connection is closed on every path out of this method.
            ConnectionObj.Close()
        End Try
    End Function

    ''' <summary>
    ''' The result is whatever integer the procedure's first result cell holds. This method does not
    ''' check or interpret it, and does not call CheckPhoneIsExsist before inserting.
    ''' </summary>
    Function Insert(ByVal Obj_BR_Customers As BR_Customers) As Integer
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            ' Insert, Update and Delete share this procedure name. The branch each one gets
            ' depends only on the @Type value set below.
            CommandObj.CommandText = "SP_Customers"
            With Obj_BR_Customers
                ' AddWithValue infers each SQL type from the property's .NET type. A property left
                ' as Nothing is not sent at all, so the procedure's default applies or the call
                ' fails. DBNull.Value is what sends SQL NULL.
                CommandObj.Parameters.AddWithValue("@Type", "Insert")
                CommandObj.Parameters.AddWithValue("@GroupID", .GroupID)
                CommandObj.Parameters.AddWithValue("@CustName", .CustName)
                CommandObj.Parameters.AddWithValue("@Phone1", .Phone1)
                CommandObj.Parameters.AddWithValue("@Phone2", .Phone2)
                CommandObj.Parameters.AddWithValue("@Fax", .Fax)
                CommandObj.Parameters.AddWithValue("@Address1", .Address1)
                CommandObj.Parameters.AddWithValue("@Email", .Email)
                CommandObj.Parameters.AddWithValue("@Notes", .Notes)
                CommandObj.Parameters.AddWithValue("@PriceType", .PriceType)
                CommandObj.Parameters.AddWithValue("@PayType", .PayType)
                CommandObj.Parameters.AddWithValue("@Discount", .Discount)
                CommandObj.Parameters.AddWithValue("@IsActive", .IsActive)
                CommandObj.Parameters.AddWithValue("@RegisterDate", .RegisterDate)
                CommandObj.Parameters.AddWithValue("@CardNo", .CardNo)
                CommandObj.Parameters.AddWithValue("@MaxLimit", .MaxLimit)
                CommandObj.Parameters.AddWithValue("@CustBalance", .CustBalance)
            End With
            ' The connection is opened only after every parameter has been added. A failure while
            ' reading a property therefore happens before any database work.
            ConnectionObj.Open()
            ' ExecuteScalar reads the first column of the first row. No row gives Nothing, which
            ' becomes 0, while DBNull throws InvalidCastException.
            Insert = CInt(CommandObj.ExecuteScalar)
        Catch ex As Exception
            ' The connection is closed here because an exception skips the OpenAndCloseConn call
            ' after the Try block. Without this line, a failed insert would leave the connection
            ' open.
            ConnectionObj.Close()
            Throw ex
        End Try
        ' This runs only on success, after Insert already holds its value. The function's return
        ' value is set by the assignment inside the Try.
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
        ' This line is reached only when the procedure call succeeded. An exception leaves the
        ' function before the event is raised.
        GeneralApp.DataEvents.Raise("DA_Customers.")
    End Function

    Function Update(ByVal Obj_BR_Customers As BR_Customers) As Integer
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            CommandObj.CommandText = "SP_Customers"
            With Obj_BR_Customers
                CommandObj.Parameters.AddWithValue("@Type", "Update")
                ' Update sends the same fields as Insert plus @ID. Keep both lists aligned with
                ' the procedure's parameters.
                CommandObj.Parameters.AddWithValue("@ID", .ID)
                CommandObj.Parameters.AddWithValue("@GroupID", .GroupID)
                CommandObj.Parameters.AddWithValue("@CustName", .CustName)
                CommandObj.Parameters.AddWithValue("@Phone1", .Phone1)
                CommandObj.Parameters.AddWithValue("@Phone2", .Phone2)
                CommandObj.Parameters.AddWithValue("@Fax", .Fax)
                CommandObj.Parameters.AddWithValue("@Address1", .Address1)
                CommandObj.Parameters.AddWithValue("@Email", .Email)
                CommandObj.Parameters.AddWithValue("@Notes", .Notes)
                CommandObj.Parameters.AddWithValue("@PriceType", .PriceType)
                CommandObj.Parameters.AddWithValue("@PayType", .PayType)
                CommandObj.Parameters.AddWithValue("@Discount", .Discount)
                CommandObj.Parameters.AddWithValue("@IsActive", .IsActive)
                CommandObj.Parameters.AddWithValue("@RegisterDate", .RegisterDate)
                CommandObj.Parameters.AddWithValue("@CardNo", .CardNo)
                CommandObj.Parameters.AddWithValue("@MaxLimit", .MaxLimit)
                CommandObj.Parameters.AddWithValue("@CustBalance", .CustBalance)
            End With
            ConnectionObj.Open()
            ' The scalar's meaning is defined by the procedure's Update branch. A no-row result
            ' becomes 0 and a DBNull result throws, the same as in Insert.
            Update = CInt(CommandObj.ExecuteScalar)
        Catch ex As Exception
            ' This mirrors the Catch in Insert. It closes the connection that the skipped
            ' OpenAndCloseConn call would otherwise have handled.
            ConnectionObj.Close()
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
        ' This line is raised only after a successful update, the same as after Insert.
        GeneralApp.DataEvents.Raise("DA_Customers.")
    End Function

    ''' <summary>
    ''' This deletes by ID alone. Callers that must not remove a customer with sales need to call
    ''' CheckIfSalesUsed first and read its rows.
    ''' </summary>
    Function Delete(ByVal Obj_BR_Customers As BR_Customers) As Integer
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            CommandObj.CommandText = "SP_Customers"
            With Obj_BR_Customers
                CommandObj.Parameters.AddWithValue("@Type", "Delete")
                ' Only @ID is sent. This method does not call CheckIfSalesUsed itself.
                CommandObj.Parameters.AddWithValue("@ID", .ID)
            End With
            ConnectionObj.Open()
            ' As in Insert and Update, the integer comes from the first cell the procedure
            ' returns. The method returns it unchanged.
            Delete = CInt(CommandObj.ExecuteScalar)
        Catch ex As Exception
            ConnectionObj.Close()
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
        ' This line is raised only after a successful delete.
        GeneralApp.DataEvents.Raise("DA_Customers.")
    End Function

    ''' <summary>
    ''' This returns every row the procedure's "Select" branch produces. The procedure is also given
    ''' a language flag built from PublicVariables.LanguageID at call time.
    ''' </summary>
    Function SelectAll() As DataTable
        Dim DataTableObj As New DataTable
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim DataAdpterObj As New SqlClient.SqlDataAdapter
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            CommandObj.CommandText = "SP_Customers"
            CommandObj.Parameters.AddWithValue("@Type", "Select")
            ' LanguageID 1 maps to @Language 0 and every other ID maps to 1, so LanguageID 2 sends
            ' 1. IIf returns Object, but the boxed Integer still infers as int.
            CommandObj.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            DataAdpterObj.SelectCommand = CommandObj
            DataAdpterObj.Fill(DataTableObj)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
        Return DataTableObj
    End Function

    ''' <summary>
    ''' The result is a DataTable, not a single record. An ID that matches nothing gives a table
    ''' with no rows, so callers should check Rows.Count before reading row 0.
    ''' </summary>
    Function SelectByID(ByVal Obj_BR_Customers As BR_Customers) As DataTable
        Dim DataTableObj As New DataTable
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim DataAdpterObj As New SqlClient.SqlDataAdapter
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            CommandObj.CommandText = "SP_Customers"
            CommandObj.Parameters.AddWithValue("@Type", "SelectByID")
            ' Only ID is read from the passed object. Its other properties can be left unset for
            ' this call.
            CommandObj.Parameters.AddWithValue("@ID", Obj_BR_Customers.ID)
            DataAdpterObj.SelectCommand = CommandObj
            DataAdpterObj.Fill(DataTableObj)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
        Return DataTableObj
    End Function
    ''' <summary>
    ''' The procedure's rows are returned unchanged, and reading them is left to the caller.
    ''' </summary>
    Public Function CheckIfSalesUsed(ByVal Obj_BR_Customers As BR_Customers) As DataTable
        ' This method follows the same fill-and-return pattern as SelectByID, with @Type set to
        ' "CheckIfSalesUsed". Zero rows and some rows are both returned as a table for the caller
        ' to interpret.
        Dim DataTableObj As New DataTable
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim DataAdpterObj As New SqlClient.SqlDataAdapter
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            CommandObj.CommandText = "SP_Customers"
            CommandObj.Parameters.AddWithValue("@Type", "CheckIfSalesUsed")
            ' The customer is identified by ID only. A new object whose ID was never set sends
            ' that property's default value.
            CommandObj.Parameters.AddWithValue("@ID", Obj_BR_Customers.ID)
            DataAdpterObj.SelectCommand = CommandObj
            DataAdpterObj.Fill(DataTableObj)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
        Return DataTableObj
    End Function
    ''' <summary>
    ''' This method lives in this class but reads payment types through a separate procedure. It
    ''' still uses the same connection string and the same fill-and-close pattern.
    ''' </summary>
    Public Function GetPaymentType() As DataTable
        Dim DataTableObj As New DataTable
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim DataAdpterObj As New SqlClient.SqlDataAdapter
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            ' This method calls SP_PaymentType, not SP_Customers.
            CommandObj.CommandText = "SP_PaymentType"
            CommandObj.Parameters.AddWithValue("@Type", "Select")
            ' This uses the same mapping as SelectAll: LanguageID 1 sends 0, any other sends 1.
            CommandObj.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            DataAdpterObj.SelectCommand = CommandObj
            ' No field of a customer object is needed here. The only inputs are the @Type string
            ' and the language flag.
            DataAdpterObj.Fill(DataTableObj)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
        ' The table is returned as filled. Nothing is sorted or filtered on the client side.
        Return DataTableObj
    End Function
End Class
