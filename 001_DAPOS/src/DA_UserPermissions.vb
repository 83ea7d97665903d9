' Reads and writes user-permission records for a group of users through one stored procedure,
' SP_UserPermissions. Each public method tells its call apart only by the @Type text it sends.
' Insert and Update copy the permission fields of a BR_UserPermissions object into named
' parameters and return the single value the procedure yields, while SelectAll and SelectByID fill
' a DataTable through a SqlDataAdapter. Every method builds its own SqlConnection from
' GeneralApp.Connection.ConStr, so calls share no connection state, and each successful call ends
' by passing its connection and command to GeneralApp.Connection.OpenAndCloseConn.
Imports System.Data.SqlClient
Imports SELNOLOR
Public Class DA_UserPermissions

    Public Function Insert(ByVal Obj_BR_UserPermissions As BR_UserPermissions) As Integer
        Dim comm As SqlCommand
        Dim scon As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim result As Integer
        Try
            comm = New SqlCommand
            comm.Connection = scon
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_UserPermissions"
            With Obj_BR_UserPermissions
                ' The literal "Insert" is what sets this call apart from Update, which sends the
                ' same fields plus @ID.
                comm.Parameters.AddWithValue("@Type", "Insert")
                comm.Parameters.AddWithValue("@GroupUserID", .GroupUserID)
                comm.Parameters.AddWithValue("@OpenDrawer", .OpenDrawer)
                comm.Parameters.AddWithValue("@ChangeSalePrice", .ChangeSalePrice)
                comm.Parameters.AddWithValue("@PrintSalesReport", .PrintSalesReport)
                comm.Parameters.AddWithValue("@ChangePermissions", .ChangePermissions)
                comm.Parameters.AddWithValue("@ChangeinBillsSum", .ChangeinBillsSum)
                comm.Parameters.AddWithValue("@UpdateUsersPass", .UpdateUsersPass)
                comm.Parameters.AddWithValue("@AllowRetrieve", .AllowRetrieve)
                comm.Parameters.AddWithValue("@PrintBills", .PrintBills)
                comm.Parameters.AddWithValue("@UpdateBills", .UpdateBills)
                ' AddWithValue infers each SQL type from the .NET value of the property, so
                ' changing a property's type in BR_UserPermissions changes the parameter type
                ' sent.
                comm.Parameters.AddWithValue("@DiscountLimit", .DiscountLimit)
                comm.Parameters.AddWithValue("@DiscountLimitVal", .DiscountLimitVal)
                comm.Parameters.AddWithValue("@AllowItemsPassword", .AllowItemsPassword)
                comm.Parameters.AddWithValue("@ItemsPassword", .ItemsPassword)
                comm.Parameters.AddWithValue("@AllowExitSys", .AllowExitSys)
                comm.Parameters.AddWithValue("@ExitSys", .ExitSys)
                comm.Parameters.AddWithValue("@AllowOpenCash", .AllowOpenCash)
                comm.Parameters.AddWithValue("@OpenCash", .OpenCash)
                comm.Parameters.AddWithValue("@AllowHold", .AllowHold)
                comm.Parameters.AddWithValue("@Hold", .Hold)
                comm.Parameters.AddWithValue("@OpenBalVal", .OpenBalVal)
            End With
            ' The connection is opened only after every parameter is set, because ExecuteScalar
            ' needs an open connection and does not open one itself.
            scon.Open()
            result = CInt(comm.ExecuteScalar)
        Catch ex As Exception
            scon.Close()
            Throw ex
        End Try
        ' Reached only when the command succeeded, with the connection still open from the Open
        ' call above.
        GeneralApp.Connection.OpenAndCloseConn(scon, comm)
        Return result
    End Function

    Public Function SelectAll() As DataTable
        Dim dt As New DataTable
        Dim comm As SqlCommand
        Dim scon As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = scon
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_UserPermissions"
            comm.Parameters.AddWithValue("@Type", "Select")
            da.SelectCommand = comm
            ' Fill opens the closed connection itself and closes it again afterwards, which is why
            ' no Open call appears in the select methods.
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(scon, comm)
        Return dt
    End Function

    ''' <summary>
    ''' Uses the same field list as Insert plus the object's ID, and reads its result the same way
    ''' as Insert, including the 0 returned when there are no rows.
    ''' </summary>
    Public Function Update(ByVal Obj_BR_UserPermissions As BR_UserPermissions) As Integer
        Dim comm As SqlCommand
        Dim scon As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim result As Integer
        Try
            comm = New SqlCommand
            comm.Connection = scon
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_UserPermissions"
            With Obj_BR_UserPermissions
                comm.Parameters.AddWithValue("@Type", "Update")
                comm.Parameters.AddWithValue("@ID", .ID)
                comm.Parameters.AddWithValue("@GroupUserID", .GroupUserID)
                comm.Parameters.AddWithValue("@OpenDrawer", .OpenDrawer)
                comm.Parameters.AddWithValue("@ChangeSalePrice", .ChangeSalePrice)
                comm.Parameters.AddWithValue("@PrintSalesReport", .PrintSalesReport)
                comm.Parameters.AddWithValue("@ChangePermissions", .ChangePermissions)
                comm.Parameters.AddWithValue("@ChangeinBillsSum", .ChangeinBillsSum)
                comm.Parameters.AddWithValue("@UpdateUsersPass", .UpdateUsersPass)
                comm.Parameters.AddWithValue("@AllowRetrieve", .AllowRetrieve)
                comm.Parameters.AddWithValue("@PrintBills", .PrintBills)
                comm.Parameters.AddWithValue("@UpdateBills", .UpdateBills)
                comm.Parameters.AddWithValue("@DiscountLimit", .DiscountLimit)
                comm.Parameters.AddWithValue("@DiscountLimitVal", .DiscountLimitVal)
                comm.Parameters.AddWithValue("@AllowItemsPassword", .AllowItemsPassword)
                comm.Parameters.AddWithValue("@ItemsPassword", .ItemsPassword)
                comm.Parameters.AddWithValue("@AllowExitSys", .AllowExitSys)
                comm.Parameters.AddWithValue("@ExitSys", .ExitSys)
                comm.Parameters.AddWithValue("@AllowOpenCash", .AllowOpenCash)
                comm.Parameters.AddWithValue("@OpenCash", .OpenCash)
                comm.Parameters.AddWithValue("@AllowHold", .AllowHold)
                comm.Parameters.AddWithValue("@Hold", .Hold)
                comm.Parameters.AddWithValue("@OpenBalVal", .OpenBalVal)
            End With
            scon.Open()
            result = CInt(comm.ExecuteScalar)
        Catch ex As Exception
            scon.Close()
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(scon, comm)
        Return result
    End Function

    ''' <summary>
    ''' Despite the name, the key sent is GroupUserID, not ID, so only GroupUserID needs to be set
    ''' on the object and every other field is ignored.
    ''' </summary>
    Public Function SelectByID(ByVal Obj_BR_UserPermissions As BR_UserPermissions) As DataTable
        Dim dt As New DataTable
        Dim comm As SqlCommand
        Dim scon As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = scon
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_UserPermissions"
            comm.Parameters.AddWithValue("@Type", "SelectByID")
            comm.Parameters.AddWithValue("@GroupUserID", Obj_BR_UserPermissions.GroupUserID)
            da.SelectCommand = comm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        ' Reached only when Fill succeeds, because on error the exception propagates and this call
        ' is skipped.
        GeneralApp.Connection.OpenAndCloseConn(scon, comm)
        Return dt
    End Function


End Class
