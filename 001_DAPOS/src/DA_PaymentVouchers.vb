Option Explicit On

Public Class DA_PaymentVouchers
    ''' <summary>
    ''' Sends every voucher field except ID and Recycle. The result is the first column of the first
    ''' row from ExecuteScalar, converted to Int32 on assignment because Option Strict is off in
    ''' this file. A Nothing result (no rows) becomes 0, and a DBNull result fails the conversion.
    ''' </summary>
    Public Function Insert(ByVal Obj_BR_PaymentVouchers As SELNOLOR.BR_PaymentVouchers) As Int32
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PaymentVouchers"

            With Obj_BR_PaymentVouchers
                ' "Insert" selects the procedure's insert branch. Update and Delete send the same
                ' parameter name with other values, so these literals must match the procedure's
                ' branch names exactly.
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@RDate", .RDate)
                cmd.Parameters.AddWithValue("@JD", .JD)
                cmd.Parameters.AddWithValue("@Fils", .Fils)
                cmd.Parameters.AddWithValue("@Total", .Total)
                cmd.Parameters.AddWithValue("@SupplierID", .SupplierID)
                cmd.Parameters.AddWithValue("@TextValue", .TextValue)
                cmd.Parameters.AddWithValue("@VoucherType", .VoucherType)
                cmd.Parameters.AddWithValue("@CheckNumber", .CheckNumber)
                cmd.Parameters.AddWithValue("@Bank", .Bank)
                cmd.Parameters.AddWithValue("@Statment", .Statment)
                cmd.Parameters.AddWithValue("@InvoiceID", .InvoiceID)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
            End With
            ' The connection is opened explicitly because ExecuteScalar needs an open connection.
            ' SqlDataAdapter.Fill in the select methods opens and closes it by itself.
            con.Open()
            Insert = cmd.ExecuteScalar()
        Catch ex As Exception
            ' The connection is closed here before the exception leaves the method. This is needed
            ' because the OpenAndCloseConn call after End Try is reached only when no exception
            ' occurred.
            con.Close()
            Throw ex
        End Try
        ' This runs only on the success path, with the same connection and command used above.
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function

    Public Function Update(ByVal Obj_BR_PaymentVouchers As SELNOLOR.BR_PaymentVouchers) As Int32
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PaymentVouchers"

            With Obj_BR_PaymentVouchers
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@RDate", .RDate)
                cmd.Parameters.AddWithValue("@JD", .JD)
                cmd.Parameters.AddWithValue("@Fils", .Fils)
                cmd.Parameters.AddWithValue("@Total", .Total)
                cmd.Parameters.AddWithValue("@SupplierID", .SupplierID)
                cmd.Parameters.AddWithValue("@TextValue", .TextValue)
                cmd.Parameters.AddWithValue("@VoucherType", .VoucherType)
                cmd.Parameters.AddWithValue("@CheckNumber", .CheckNumber)
                cmd.Parameters.AddWithValue("@Bank", .Bank)
                cmd.Parameters.AddWithValue("@Statment", .Statment)
                cmd.Parameters.AddWithValue("@InvoiceID", .InvoiceID)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
                cmd.Parameters.AddWithValue("@Recycle", .Recycle)
            End With
            con.Open()
            Update = cmd.ExecuteScalar()
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function

    ''' <summary>
    ''' Only the ID of the passed object is sent. Every other field on it is ignored, and the result
    ''' is converted from ExecuteScalar as in Insert.
    ''' </summary>
    Public Function Delete(ByVal Obj_BR_PaymentVouchers As SELNOLOR.BR_PaymentVouchers) As Int32
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PaymentVouchers"

            With Obj_BR_PaymentVouchers
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            con.Open()
            Delete = cmd.ExecuteScalar()
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function

    ''' <summary>
    ''' Fill opens the closed connection, reads every result row into dt and closes the connection
    ''' again. On failure the exception is rethrown and dt is not returned.
    ''' </summary>
    Public Function SelectAll() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter

        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PaymentVouchers"
            cmd.Parameters.AddWithValue("@Type", "Select")

            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Returns the cell in the first row and first column of whatever the "GetMaxID" branch
    ''' returns. If it returns no rows, Rows(0) throws. If the cell is DBNull, the implicit
    ''' conversion to Integer throws.
    ''' </summary>
    Public Function GetMaxID() As Integer
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter

        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PaymentVouchers"
            cmd.Parameters.AddWithValue("@Type", "GetMaxID")

            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt.Rows(0).Item(0)
    End Function

    Public Function SelectAllByID(ByVal Obj_BR_PaymentVouchers As SELNOLOR.BR_PaymentVouchers) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter

        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PaymentVouchers"
            cmd.Parameters.AddWithValue("@Type", "SelectAllByID")
            cmd.Parameters.AddWithValue("@ID", Obj_BR_PaymentVouchers.ID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    Public Function DtPayVouchByDate() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter

        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PaymentVouchers"
            cmd.Parameters.AddWithValue("@Type", "DtPayVouchByDate")
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    Public Function GetAllPayVouchInfo() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter

        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PaymentVouchers"
            cmd.Parameters.AddWithValue("@Type", "GetAllPayVouchInfo")
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        ' The filled table is passed to DocScope.FilterDocs with the "PAYMENT" tag and the "ID"
        ' column name. Callers get dt as that call leaves it, unlike SelectAll, which returns the
        ' rows unchanged.
        DocScope.FilterDocs(dt, "PAYMENT", "ID")
        Return dt
    End Function
    ''' <summary>
    ''' Same pattern as SelectAll, using the "SelectAllPaymentYear" branch and no extra parameters.
    ''' </summary>
    Public Function SelectAllPaymentYear() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter

        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PaymentVouchers"
            cmd.Parameters.AddWithValue("@Type", "SelectAllPaymentYear")

            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function
End Class
