' Wraps the stored procedure SP_PurchaseDetailsHold, which each method calls with an @Type string
' ("Delete", "Insert" or "SelectBySInvoiceID") plus values read from a BR_PurchaseDetailsHold
' object. Every call builds its own connection and command. Delete and Insert return the scalar
' result as an Integer, and SelectBySInvoiceID returns a filled DataTable. On any exception the
' connection is closed (in Delete and Insert) and the exception is rethrown to the caller.
Imports System.Data.SqlClient
Imports GeneralApp.Connection
Imports SELNOLOR

Public Class DA_PurchaseDetailsHold
    Public Function Delete(ByVal Obj_BR_PurchaseDetailsHold As SELNOLOR.BR_PurchaseDetailsHold) As Integer
        Dim cmd As SqlCommand
        Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlCommand()
            cmd.Connection() = conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PurchaseDetailsHold"
            With Obj_BR_PurchaseDetailsHold
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@SInvoiceID", .SInvoiceID)
            End With
            conn.Open()
            ' Assigning to the function name sets the return value without leaving, so the later
            ' cleanup still runs. CInt turns a Nothing scalar into 0 but throws on DBNull.
            Delete = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            conn.Close()
            Throw ex
        End Try
        ' Reached only on success, because the Catch closes the connection and rethrows.
        GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
    End Function

    ''' <summary>
    ''' Sends every line field of the BR object. AddWithValue infers each SQL type from the .NET
    ''' type of the property value.
    ''' </summary>
    Public Function Insert(ByVal Obj_BR_PurchaseDetailsHold As SELNOLOR.BR_PurchaseDetailsHold) As Integer
        Dim cmd As New SqlCommand
        Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd.Connection() = conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PurchaseDetailsHold"
            With Obj_BR_PurchaseDetailsHold
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@SInvoiceID ", .SInvoiceID)
                cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                cmd.Parameters.AddWithValue("@UnitPrice", .UnitPrice)
                cmd.Parameters.AddWithValue("@Qty", .Qty)
                cmd.Parameters.AddWithValue("@Cost", .Cost)
                cmd.Parameters.AddWithValue("@DiscountPer", .DiscountPer)
                cmd.Parameters.AddWithValue("@TaxPer", .TaxPer)
                cmd.Parameters.AddWithValue("@serial", .serial)
                cmd.Parameters.AddWithValue("@PtoductsDesc", .PtoductsDesc)
                cmd.Parameters.AddWithValue("@ServicePer", .ServicePer)
                cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                cmd.Parameters.AddWithValue("@SellPrice ", .SellPrice)
                cmd.Parameters.AddWithValue("@IndexRow", .IndexRow)
                cmd.Parameters.AddWithValue("@ExpiryDate", .ExpiryDate)
                cmd.Parameters.AddWithValue("@Bouns", .Bouns)
                cmd.Parameters.AddWithValue("@TaxValue", .TaxValue)
                cmd.Parameters.AddWithValue("@DiscountValue", .DiscountValue)
                cmd.Parameters.AddWithValue("@Total", .Total)
                cmd.Parameters.AddWithValue("@FirstCost", .FirstCost)
                cmd.Parameters.AddWithValue("@LastCost", .LastCost)
                cmd.Parameters.AddWithValue("@ItemCost", .ItemCost)
            End With
            conn.Open()
            Insert = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            conn.Close()
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
    End Function

    ''' <summary>
    ''' لقائمة اصناف فاتورة معينة
    ''' </summary>
    Public Function SelectBySInvoiceID(ByVal Obj As SELNOLOR.BR_PurchaseDetailsHold) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim sqlda As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection() = conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_PurchaseDetailsHold"
            cmd.Parameters.AddWithValue("@Type", "SelectBySInvoiceID")
            cmd.Parameters.AddWithValue("@SInvoiceID", Obj.SInvoiceID)
            ' The connection is never opened here; SqlDataAdapter.Fill opens a closed connection
            ' itself and closes it again after filling.
            sqlda.SelectCommand = cmd
            sqlda.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(conn, cmd)
        Return dt
    End Function
End Class
