Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp.Connection
Public Class DA_ReceiptVouchers
    ''' <summary>
    ''' Sends every voucher field except ID and Recycle. The return value is whatever scalar the
    ''' procedure selects, or 0 when it selects no row.
    ''' </summary>
    Public Function Insert(ByVal Obj_BR_ReceiptVouchers As BR_ReceiptVouchers) As Integer
        ' Declared outside the Try so the command is still in scope for OpenAndCloseConn after End
        ' Try.
        Dim cmd As SqlCommand
        ' A fresh connection is built from ConStr on each call, so no connection is shared between
        ' methods or between calls.
        Dim Conn As New SqlConnection(ConStr)
        Dim ID As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            ' Every method uses this same procedure name. Only the @Type string and the added
            ' parameters tell the procedure which operation to run, so each @Type value must match
            ' a branch the procedure knows.
            cmd.CommandText = "SP_ReceiptVouchers"
            With Obj_BR_ReceiptVouchers
                cmd.Parameters.AddWithValue("@Type", "Insert")
                ' AddWithValue infers each parameter's SQL type from the .NET type of the
                ' property, so changing a property's type changes the type the procedure receives.
                cmd.Parameters.AddWithValue("@RDate", .RDate)
                cmd.Parameters.AddWithValue("@JD", .JD)
                cmd.Parameters.AddWithValue("@Fils", .Fils)
                cmd.Parameters.AddWithValue("@Total", .Total)
                cmd.Parameters.AddWithValue("@CustomerID", .CustomerID)
                cmd.Parameters.AddWithValue("@TextValue", .TextValue)
                cmd.Parameters.AddWithValue("@VoucherType", .VoucherType)
                cmd.Parameters.AddWithValue("@CheckNumber", .CheckNumber)
                cmd.Parameters.AddWithValue("@Bank", .Bank)
                cmd.Parameters.AddWithValue("@Statment", .Statment)
                cmd.Parameters.AddWithValue("@InvoiceID", .InvoiceID)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
            End With
            Conn.Open()
            ' The Object from ExecuteScalar is converted to Integer implicitly here. A DBNull
            ' first cell or a non-numeric value makes that conversion throw, and the Catch below
            ' handles it like any other failure.
            ID = cmd.ExecuteScalar()

        Catch ex As Exception
            ' This is the only cleanup on the failure path, because the rethrow skips
            ' OpenAndCloseConn and the return assignment below.
            Conn.Close()
            Throw ex
        End Try
        ' Reached only when ExecuteScalar succeeded.
        OpenAndCloseConn(Conn, cmd)
        Insert = ID
    End Function

    ''' <summary>
    ''' Follows the same pattern as Insert, but also sends ID to say which row to change, and
    ''' Recycle, which Insert never sends. The return is the converted scalar, or 0 when the
    ''' procedure selects no row.
    ''' </summary>
    Public Function Update(ByVal Obj_BR_ReceiptVouchers As BR_ReceiptVouchers) As Integer
        Dim cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim ID As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ReceiptVouchers"
            With Obj_BR_ReceiptVouchers
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@RDate", .RDate)
                cmd.Parameters.AddWithValue("@JD", .JD)
                cmd.Parameters.AddWithValue("@Fils", .Fils)
                cmd.Parameters.AddWithValue("@Total", .Total)
                cmd.Parameters.AddWithValue("@CustomerID", .CustomerID)
                cmd.Parameters.AddWithValue("@TextValue", .TextValue)
                cmd.Parameters.AddWithValue("@VoucherType", .VoucherType)
                cmd.Parameters.AddWithValue("@CheckNumber", .CheckNumber)
                cmd.Parameters.AddWithValue("@Bank", .Bank)
                cmd.Parameters.AddWithValue("@Statment", .Statment)
                cmd.Parameters.AddWithValue("@InvoiceID", .InvoiceID)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
                cmd.Parameters.AddWithValue("@Recycle", .Recycle)
            End With
            Conn.Open()
            ' As in Insert, the scalar is converted to Integer implicitly. A failure here lands in
            ' the Catch, which closes the connection before rethrowing.
            ID = cmd.ExecuteScalar()

        Catch ex As Exception
            Conn.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Conn, cmd)
        Update = ID
    End Function

    ''' <summary>
    ''' Only ID is read from the object, so its other properties may be left unset.
    ''' </summary>
    Public Function Delete(ByVal Obj_BR_ReceiptVouchers As BR_ReceiptVouchers) As Integer
        Dim cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim ID As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ReceiptVouchers"
            With Obj_BR_ReceiptVouchers
                cmd.Parameters.AddWithValue("@Type", "Delete")
                ' ID is the only value the Delete branch receives besides @Type.
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            Conn.Open()
            ' The returned number is whatever the Delete branch selects, converted to Integer;
            ' with no row selected it is 0.
            ID = cmd.ExecuteScalar()

        Catch ex As Exception
            Conn.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Conn, cmd)
        Delete = ID
    End Function

    ''' <summary>
    ''' The select methods never call Open, because Fill manages the connection state itself.
    ''' </summary>
    Public Function SelectAll() As DataTable
        Dim cmd As SqlCommand
        ' Filled by Fill below and returned as it stands, so its columns come from the procedure's
        ' result and not from this class.
        Dim dt As New DataTable
        Dim Conn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ReceiptVouchers"
            cmd.Parameters.AddWithValue("@Type", "Select")
            da.SelectCommand = cmd
            da.Fill(dt)

        Catch ex As Exception
            ' Unlike the write methods, no Close is needed here, because Fill closes a connection
            ' it opened itself even when it fails.
            Throw ex
        End Try
        OpenAndCloseConn(Conn, cmd)
        ' The table is returned even when it has no rows, so callers must handle an empty result.
        Return dt
    End Function

    ''' <summary>
    ''' Expects at least one row. An empty result throws IndexOutOfRangeException at Rows(0), and a
    ''' DBNull value fails the conversion to Integer.
    ''' </summary>
    Public Function GetMaxID() As Integer
        Dim cmd As SqlCommand
        Dim dt As New DataTable
        Dim Conn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ReceiptVouchers"
            ' Only @Type is sent, so the value returned depends entirely on the procedure's
            ' GetMaxID branch.
            cmd.Parameters.AddWithValue("@Type", "GetMaxID")
            da.SelectCommand = cmd
            da.Fill(dt)

        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Conn, cmd)
        ' Only the first cell is read. Any further rows or columns the procedure selects are
        ' ignored, and the Object is converted to Integer on return.
        Return dt.Rows(0)(0)
    End Function

    Public Function SelectAllByID(ByVal Obj_BR_ReceiptVouchers As BR_ReceiptVouchers) As DataTable
        Dim cmd As SqlCommand
        Dim dt As New DataTable
        Dim Conn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ReceiptVouchers"
            cmd.Parameters.AddWithValue("@Type", "SelectAllByID")
            ' Only the object's ID is sent. The returned table may hold zero, one or more rows,
            ' depending on what the procedure selects for that ID.
            cmd.Parameters.AddWithValue("@ID", Obj_BR_ReceiptVouchers.ID)
            da.SelectCommand = cmd
            da.Fill(dt)

        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Conn, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Filters by CustomerID and by the FromDate/ToDate range carried on the object. Both dates are
    ''' sent exactly as they are set on the object.
    ''' </summary>
    Public Function SelectAllReceiptByCustID(ByVal Obj_BR_ReceiptVouchers As BR_ReceiptVouchers) As DataTable
        Dim cmd As SqlCommand
        Dim dt As New DataTable
        Dim Conn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ReceiptVouchers"
            cmd.Parameters.AddWithValue("@Type", "SelectAllReceiptByCustID")
            ' CustomerID is sent alongside the two dates, so all three properties must be set
            ' before the call.
            cmd.Parameters.AddWithValue("@CustomerID", Obj_BR_ReceiptVouchers.CustomerID)
            cmd.Parameters.AddWithValue("@FromDate", Obj_BR_ReceiptVouchers.FromDate)
            cmd.Parameters.AddWithValue("@ToDate", Obj_BR_ReceiptVouchers.ToDate)
            da.SelectCommand = cmd
            da.Fill(dt)

        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Conn, cmd)
        Return dt
    End Function
    ''' <summary>
    ''' Returns a DataSet, so each result set the procedure selects becomes its own table (Table,
    ''' Table1, and so on) in the order selected. Callers that index these tables depend on that
    ''' order.
    ''' </summary>
    Public Function StatmentOfAccCustomers(ByVal Obj_BR_ReceiptVouchers As BR_ReceiptVouchers) As DataSet
        Dim cmd As SqlCommand
        Dim ds As New DataSet
        Dim Conn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ReceiptVouchers"
            cmd.Parameters.AddWithValue("@Type", "StatmentOfAccCustomers")
            cmd.Parameters.AddWithValue("@CustomerID", Obj_BR_ReceiptVouchers.CustomerID)
            cmd.Parameters.AddWithValue("@fromDate", Obj_BR_ReceiptVouchers.FromDate)
            cmd.Parameters.AddWithValue("@ToDate", Obj_BR_ReceiptVouchers.ToDate)
            ' PayTypeID is sent by no other method in this class, so it matters on the object only
            ' for this call.
            cmd.Parameters.AddWithValue("@PayTypeID", Obj_BR_ReceiptVouchers.PayTypeID)
            ' @Language is the inverse of LanguageID: a LanguageID of 1 sends 0, and any other
            ' value, for example 2, sends 1.
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            da.Fill(ds)

        Catch ex As Exception
            Throw ex
        End Try

        OpenAndCloseConn(Conn, cmd)
        ' Callers that index Tables(n) get an exception if the procedure selected fewer than n + 1
        ' result sets.
        Return ds
    End Function

    ''' <summary>
    ''' No filter values are sent, so the procedure's DtRecVouchByDate branch alone decides which
    ''' rows come back.
    ''' </summary>
    Public Function DtRecVouchByDate() As DataTable
        Dim cmd As SqlCommand
        Dim dt As New DataTable
        Dim Conn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ReceiptVouchers"
            cmd.Parameters.AddWithValue("@Type", "DtRecVouchByDate")
            da.SelectCommand = cmd
            da.Fill(dt)

        Catch ex As Exception
            Throw ex
        End Try

        OpenAndCloseConn(Conn, cmd)
        Return dt
    End Function
    ''' <summary>
    ''' Has the same form as SelectAll, but the table is passed through FilterDocs after the
    ''' connection handling and before it is returned.
    ''' </summary>
    Public Function GetAllRecVouchInfo() As DataTable
        Dim Command As SqlCommand
        Dim DtData As New DataTable
        Dim Conn As New SqlConnection(ConStr)
        Dim Da As New SqlDataAdapter

        Try
            Command = New SqlCommand
            Command.Connection = Conn
            Command.CommandType = CommandType.StoredProcedure
            Command.CommandText = "SP_ReceiptVouchers"
            Command.Parameters.AddWithValue("@Type", "GetAllRecVouchInfo")
            Da.SelectCommand = Command
            ' A failure in Fill skips both OpenAndCloseConn and the filtering below, so the caller
            ' gets the exception and no table.
            Da.Fill(DtData)

        Catch ex As Exception
            Throw ex

        End Try

        ' Runs before the filtering, so all database work for the call is finished before
        ' FilterDocs receives the table.
        OpenAndCloseConn(Conn, Command)
        ' The filled table is passed to DocScope.FilterDocs with "RECEIPT" and the column name
        ' "ID", so the procedure's result must keep a column named ID. Callers receive DtData as
        ' it stands after this call, not the raw procedure output.
        DocScope.FilterDocs(DtData, "RECEIPT", "ID")

        Return DtData
    End Function

    Public Function SelectAllReceiptYear() As DataTable
        Dim cmd As SqlCommand
        Dim dt As New DataTable
        Dim Conn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ReceiptVouchers"
            cmd.Parameters.AddWithValue("@Type", "SelectAllReceiptYear")
            da.SelectCommand = cmd
            da.Fill(dt)

        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Conn, cmd)
        ' As with the other select methods, an empty table is returned as is rather than raising
        ' an error.
        Return dt
    End Function
End Class
