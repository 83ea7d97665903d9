' Reads and writes invoice detail lines and barber history rows through two stored procedures,
' SP_DetailsInvoice and SP_BarberHistory, and picks the branch to run with the @Type parameter.
' Insert, Update and Insert_BarberHistory run on DA_MasterInvoice.Con inside DA_MasterInvoice.tra,
' so the caller must open that connection and begin that transaction before calling them, and
' commit or roll back afterwards. The appointment, delete and select methods each open their own
' connection from GeneralApp.Connection.ConStr, so their writes take effect at once, outside any
' invoice transaction. Failures are handled differently: most methods rethrow, while
' UpdateAppointment and Insert_BarberHistory return 0.
Imports System.Data.SqlClient
Imports SELNOLOR


Public Class DA_DetailsInvoice


    ''' <summary>
    ''' Writes one invoice line as part of the caller's invoice transaction and returns 1 when the
    ''' procedure runs without error; any exception reaches the caller, which can then roll back the
    ''' whole invoice.
    ''' </summary>
    Public Function Insert(ByVal Obj_BR_DetailsInvoice As BR_DetailsInvoice) As Integer
        Dim cmd As New SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Try
            ' This runs on DA_MasterInvoice's shared connection, not on con. The caller must open
            ' DA_MasterInvoice.Con and begin DA_MasterInvoice.tra first, so this row commits or
            ' rolls back together with the rest of the invoice.
            cmd.Connection = DA_MasterInvoice.Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_DetailsInvoice"

            With Obj_BR_DetailsInvoice
                ' The @Type text picks the branch inside SP_DetailsInvoice, which every method
                ' here shares, so each literal must match a branch name the procedure recognises
                ' exactly.
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@SInvoiceID ", .SInvoiceID)
                cmd.Parameters.AddWithValue("@SPrintNo", .SPrintNo)
                cmd.Parameters.AddWithValue("@SBranchID", .SBranchID)
                cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                cmd.Parameters.AddWithValue("@Price", .Price)
                cmd.Parameters.AddWithValue("@Qty", .Qty)
                cmd.Parameters.AddWithValue("@ProductCost", .ProductCost)
                cmd.Parameters.AddWithValue("@DiscountPer", .DiscountPer)
                cmd.Parameters.AddWithValue("@TaxPer", .TaxPer)
                cmd.Parameters.AddWithValue("@TaxValue", .TaxValue)
                cmd.Parameters.AddWithValue("@serial", .serial)
                cmd.Parameters.AddWithValue("@PtoductsDesc", .PtoductsDesc)
                cmd.Parameters.AddWithValue("@ServicePer", .ServicePer)
                cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                cmd.Parameters.AddWithValue("@SellPrice ", .SellPrice)
                cmd.Parameters.AddWithValue("@IndexRow", .IndexRow)
                cmd.Parameters.AddWithValue("@OfferQty", .OfferQty)
                cmd.Parameters.AddWithValue("@OfferPrice", .OfferPrice)
                cmd.Parameters.AddWithValue("@Total", .Total)
                cmd.Parameters.AddWithValue("@Cost", .Cost)
                cmd.Parameters.AddWithValue("@ReurnQty", .ReurnQty)
                cmd.Parameters.AddWithValue("@DisVal", .DisVal)

            End With
            ' ADO.NET requires a command on a connection with a pending local transaction to carry
            ' that transaction, otherwise execution throws InvalidOperationException; this line
            ' also ties the row to the invoice's commit or rollback.
            cmd.Transaction = DA_MasterInvoice.tra
            Insert = cmd.ExecuteScalar
            ' The scalar the procedure returns is overwritten, so success always yields 1 whatever
            ' the procedure selects.
            Insert = 1

        Catch ex As Exception
            ' A bare Throw passes the original exception up unchanged, so the caller's handler can
            ' roll back DA_MasterInvoice.tra.
            Throw
        Finally
            ' Only the command is disposed; the shared connection stays open for the next line and
            ' for the caller's commit.
            cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Saves an appointment line on its own short-lived connection and returns the procedure's
    ''' scalar result instead of a fixed 1.
    ''' </summary>
    Public Function InsertAppointment(ByVal Obj_BR_DetailsInvoice As BR_DetailsInvoice) As Integer
        Dim cmd As New SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_DetailsInvoice"

            With Obj_BR_DetailsInvoice
                cmd.Parameters.AddWithValue("@Type", "InsertAppointment")
                cmd.Parameters.AddWithValue("@SInvoiceID ", .SInvoiceID)
                cmd.Parameters.AddWithValue("@SPrintNo", .SPrintNo)
                cmd.Parameters.AddWithValue("@SBranchID", .SBranchID)
                cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                cmd.Parameters.AddWithValue("@Price", .Price)
                cmd.Parameters.AddWithValue("@Qty", .Qty)
                cmd.Parameters.AddWithValue("@ProductCost", .ProductCost)
                cmd.Parameters.AddWithValue("@DiscountPer", .DiscountPer)
                cmd.Parameters.AddWithValue("@TaxPer", .TaxPer)
                cmd.Parameters.AddWithValue("@TaxValue", .TaxValue)
                cmd.Parameters.AddWithValue("@serial", .serial)
                cmd.Parameters.AddWithValue("@PtoductsDesc", .PtoductsDesc)
                cmd.Parameters.AddWithValue("@ServicePer", .ServicePer)
                cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                cmd.Parameters.AddWithValue("@SellPrice ", .SellPrice)
                cmd.Parameters.AddWithValue("@IndexRow", .IndexRow)
                cmd.Parameters.AddWithValue("@OfferQty", .OfferQty)
                cmd.Parameters.AddWithValue("@OfferPrice", .OfferPrice)
                cmd.Parameters.AddWithValue("@Total", .Total)
                cmd.Parameters.AddWithValue("@Cost", .Cost)
                cmd.Parameters.AddWithValue("@ReurnQty", .ReurnQty)
                cmd.Parameters.AddWithValue("@DisVal", .DisVal)

            End With
            ' The connection opens only after every parameter is set, and no transaction is
            ' attached, so the row is kept even if other invoice writes later fail.
            con.Open()
            ' ExecuteScalar gives the first column of the first row; if the procedure selects
            ' nothing it returns Nothing, which the implicit conversion to Integer turns into 0.
            InsertAppointment = cmd.ExecuteScalar
        Catch ex As Exception
            Throw ex

        Finally
            GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        End Try
    End Function

    Public Function UpdateAppointment(ByVal Obj_BR_DetailsInvoice As BR_DetailsInvoice) As Integer
        Dim cmd As New SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Try
            ' Its own connection (con, opened below), like InsertAppointment: the shared invoice
            ' connection is closed here, and using it would lose the loaded lines of an edited booking.
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_DetailsInvoice"

            With Obj_BR_DetailsInvoice
                cmd.Parameters.AddWithValue("@Type", "UpdateAppointment")
                cmd.Parameters.AddWithValue("@SInvoiceID ", .SInvoiceID)
                cmd.Parameters.AddWithValue("@SPrintNo", .SPrintNo)
                cmd.Parameters.AddWithValue("@SBranchID", .SBranchID)
                cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                cmd.Parameters.AddWithValue("@Price", .Price)
                cmd.Parameters.AddWithValue("@Qty", .Qty)
                cmd.Parameters.AddWithValue("@ProductCost", .ProductCost)
                cmd.Parameters.AddWithValue("@DiscountPer", .DiscountPer)
                cmd.Parameters.AddWithValue("@TaxPer", .TaxPer)
                cmd.Parameters.AddWithValue("@TaxValue", .TaxValue)
                cmd.Parameters.AddWithValue("@serial", .serial)
                cmd.Parameters.AddWithValue("@PtoductsDesc", .PtoductsDesc)
                cmd.Parameters.AddWithValue("@ServicePer", .ServicePer)
                cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                cmd.Parameters.AddWithValue("@SellPrice ", .SellPrice)
                cmd.Parameters.AddWithValue("@IndexRow", .IndexRow)
                cmd.Parameters.AddWithValue("@OfferQty", .OfferQty)
                cmd.Parameters.AddWithValue("@OfferPrice", .OfferPrice)
                cmd.Parameters.AddWithValue("@Total", .Total)
                cmd.Parameters.AddWithValue("@Cost", .Cost)
                cmd.Parameters.AddWithValue("@ReurnQty", .ReurnQty)
                cmd.Parameters.AddWithValue("@IsReturnCheck", .IsReturnCheck)
                cmd.Parameters.AddWithValue("@DisVal", .DisVal)
            End With
            con.Open()
            UpdateAppointment = cmd.ExecuteScalar()
        Catch ex As Exception
            ' Any failure, including one when opening the connection, is turned into 0, so a
            ' caller cannot tell an error apart from a procedure that itself returned 0.
            UpdateAppointment = 0
        Finally
            GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        End Try
    End Function
    ''' <summary>
    ''' Records a barber history row inside the invoice transaction, returning 1 on success and 0 on
    ''' any exception.
    ''' </summary>
    Public Function Insert_BarberHistory(ByVal Obj_BR_BarberHistory As BR_BarberHistory) As Integer
        Dim cmd As New SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd.Connection = DA_MasterInvoice.Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_BarberHistory"

            With Obj_BR_BarberHistory
                cmd.Parameters.AddWithValue("@Type", "Insert_BarberHistory")
                cmd.Parameters.AddWithValue("@InvoiceID ", .InvoiceID)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
                cmd.Parameters.AddWithValue("@FDate", .FDate)
                cmd.Parameters.AddWithValue("@TDate", .TDate)
                cmd.Parameters.AddWithValue("@HoldID", .HoldID)

            End With
            cmd.Transaction = DA_MasterInvoice.tra
            Insert_BarberHistory = cmd.ExecuteScalar
            Insert_BarberHistory = 1

        Catch ex As Exception
            ' The exception is not rethrown, so this method leaves the transaction to the caller;
            ' a caller that should roll back on failure has to test for 0.
            Insert_BarberHistory = 0
        Finally
            cmd.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Runs the search branch of SP_BarberHistory with invoice, hold, date range and user filters
    ''' and returns every result set it produces.
    ''' </summary>
    Public Function SearchBarberHistory(ByVal obj_BR_BarberHistory As BR_BarberHistory) As DataSet
        Dim ds As New DataSet
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim adp As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand

            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_BarberHistory"

            With obj_BR_BarberHistory
                cmd.Parameters.AddWithValue("@Type", "SearchBarberHistory")
                cmd.Parameters.AddWithValue("@InvoiceID", .InvoiceID)
                cmd.Parameters.AddWithValue("@HoldID", .HoldID)
                cmd.Parameters.AddWithValue("@FDate", .FDate)
                cmd.Parameters.AddWithValue("@TDate", .TDate)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
            End With

            adp.SelectCommand = cmd
            ' Fill opens the closed connection itself and closes it again, adding one DataTable to
            ' ds for each result set the procedure returns.
            adp.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        ' Reached only after a successful fill, because the Catch block rethrows.
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return ds
    End Function
    Public Function Update(ByVal Obj_BR_DetailsInvoice As BR_DetailsInvoice) As Integer
        Dim cmd As New SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd.Connection = DA_MasterInvoice.Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_DetailsInvoice"

            With Obj_BR_DetailsInvoice
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@SInvoiceID ", .SInvoiceID)
                cmd.Parameters.AddWithValue("@SPrintNo", .SPrintNo)
                cmd.Parameters.AddWithValue("@SBranchID", .SBranchID)
                cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                cmd.Parameters.AddWithValue("@Price", .Price)
                cmd.Parameters.AddWithValue("@Qty", .Qty)
                cmd.Parameters.AddWithValue("@ProductCost", .ProductCost)
                cmd.Parameters.AddWithValue("@DiscountPer", .DiscountPer)
                cmd.Parameters.AddWithValue("@TaxPer", .TaxPer)
                cmd.Parameters.AddWithValue("@TaxValue", .TaxValue)
                cmd.Parameters.AddWithValue("@serial", .serial)
                cmd.Parameters.AddWithValue("@PtoductsDesc", .PtoductsDesc)
                cmd.Parameters.AddWithValue("@ServicePer", .ServicePer)
                cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                cmd.Parameters.AddWithValue("@SellPrice ", .SellPrice)
                cmd.Parameters.AddWithValue("@IndexRow", .IndexRow)
                cmd.Parameters.AddWithValue("@OfferQty", .OfferQty)
                cmd.Parameters.AddWithValue("@OfferPrice", .OfferPrice)
                cmd.Parameters.AddWithValue("@Total", .Total)
                cmd.Parameters.AddWithValue("@Cost", .Cost)
                cmd.Parameters.AddWithValue("@ReurnQty", .ReurnQty)
                cmd.Parameters.AddWithValue("@IsReturnCheck", .IsReturnCheck)
                cmd.Parameters.AddWithValue("@DisVal", .DisVal)

            End With
          
            cmd.Transaction = DA_MasterInvoice.tra
         

            ' ExecuteNonQuery returns the affected row count, but the next line replaces it with
            ' 1, so a call that matches no rows still reports 1.
            Update = cmd.ExecuteNonQuery()
            Update = 1

        Catch ex As Exception
            Throw
        Finally
            cmd.Dispose()
        End Try
    End Function
    Public Function Delete(ByVal Obj_BR_DetailsInvoice As BR_DetailsInvoice) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_DetailsInvoice"

            With Obj_BR_DetailsInvoice
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@SInvoiceID", .SInvoiceID)
                cmd.Parameters.AddWithValue("@IndexRow", .IndexRow)
            End With
            con.Open()
            Delete = cmd.ExecuteScalar

        Catch ex As Exception
            ' The connection is closed here because GeneralApp.Connection.OpenAndCloseConn after
            ' the Try block is skipped when the exception propagates.
            con.Close()
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function
    Public Function SelectAll() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim adp As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand

            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_DetailsInvoice"

            cmd.Parameters.AddWithValue("@Type", "Select")

            adp.SelectCommand = cmd
            adp.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Passes invoice, group, barcode and description values as filters; which of them narrow the
    ''' result is decided inside the procedure.
    ''' </summary>
    Public Function SelectBySInvoiceID(ByVal Obj_BR_DetailsInvoice As BR_DetailsInvoice) As DataTable
        Dim dt As New DataTable
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim adp As New SqlClient.SqlDataAdapter
        Dim cmd As SqlClient.SqlCommand
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_DetailsInvoice"

            cmd.Parameters.AddWithValue("@Type", "SelectBySInvoiceID")
            cmd.Parameters.AddWithValue("@SInvoiceID", Obj_BR_DetailsInvoice.SInvoiceID)
            cmd.Parameters.AddWithValue("@GroupID", Obj_BR_DetailsInvoice.GroupID)
            cmd.Parameters.AddWithValue("@ProductBarcode", Obj_BR_DetailsInvoice.ProductBarcode)
            cmd.Parameters.AddWithValue("@PtoductsDesc", Obj_BR_DetailsInvoice.PtoductsDesc)
            adp.SelectCommand = cmd
            ' Fill manages opening and closing the connection; an error rethrows and skips the
            ' call after the Try block.
            adp.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt

    End Function
    Public Function DeleteAppointment(ByVal Obj_BR_DetailsInvoice As BR_DetailsInvoice) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_DetailsInvoice"

            With Obj_BR_DetailsInvoice
                cmd.Parameters.AddWithValue("@Type", "DeleteAppointment")
                cmd.Parameters.AddWithValue("@SInvoiceID", .SInvoiceID)
            End With
            con.Open()
            DeleteAppointment = cmd.ExecuteScalar

        Catch ex As Exception
            ' Closed before rethrowing for the same reason as in Delete: the cleanup call after
            ' the Try block runs only on success.
            con.Close()
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function

End Class
