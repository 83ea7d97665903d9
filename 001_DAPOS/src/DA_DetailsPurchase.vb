' Writes and reads purchase invoice detail lines through the one stored procedure
' SP_DetailsPurchase, choosing the operation by the @Type parameter. Insert and Update run on the
' connection and transaction held by DA_MasterPurchase, so they must be called while that
' transaction is open, and its outcome decides whether their rows persist. Delete and the two
' selects build their own connection from GeneralApp.Connection.ConStr and stay outside that
' transaction. Each method copies fields of a BR_DetailsPurchase object into named parameters and
' returns a status integer or a DataTable.
Imports System.Data.SqlClient

Public Class DA_DetailsPurchase

    ''' <summary>
    ''' Adds one detail line inside the master purchase transaction. The procedure's scalar result
    ''' is discarded: Result is set to 1 once execution returns, and any failure is rethrown, so a
    ''' call that returns always returns 1.
    ''' </summary>
    Public Function Insert(ByVal Obj_BR_DetailsPurchase As SELNOLOR.BR_DetailsPurchase) As Integer

        Dim Cmd As New SqlCommand
        Dim Con As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim Result As Integer
        Try

            ' Runs on DA_MasterPurchase's connection, which this method never opens, so that
            ' connection must already be open when Insert is called.
            Cmd.Connection = DA_MasterPurchase.Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DetailsPurchase"


            With Obj_BR_DetailsPurchase
                Cmd.Parameters.AddWithValue("@Type", "Insert")
                Cmd.Parameters.AddWithValue("@SInvoiceID ", .SInvoiceID)
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@UnitPrice", .UnitPrice)
                Cmd.Parameters.AddWithValue("@Qty", .Qty)
                Cmd.Parameters.AddWithValue("@Cost", .Cost)
                Cmd.Parameters.AddWithValue("@DiscountPer", .DiscountPer)
                Cmd.Parameters.AddWithValue("@TaxPer", .TaxPer)
                Cmd.Parameters.AddWithValue("@serial", .serial)
                Cmd.Parameters.AddWithValue("@PtoductsDesc", .PtoductsDesc)
                Cmd.Parameters.AddWithValue("@ServicePer", .ServicePer)
                Cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                Cmd.Parameters.AddWithValue("@SellPrice ", .SellPrice)
                Cmd.Parameters.AddWithValue("@IndexRow", .IndexRow)
                Cmd.Parameters.AddWithValue("@ExpiryDate", .ExpiryDate)
                Cmd.Parameters.AddWithValue("@Bouns", .Bouns)

                Cmd.Parameters.AddWithValue("@TaxValue", .TaxValue)
                Cmd.Parameters.AddWithValue("@DiscountValue", .DiscountValue)
                Cmd.Parameters.AddWithValue("@Total", .Total)
                Cmd.Parameters.AddWithValue("@FirstCost", .FirstCost)
                Cmd.Parameters.AddWithValue("@LastCost", .LastCost)
                Cmd.Parameters.AddWithValue("@ItemCost", .ItemCost)

            End With

            ' This must be the transaction started on that same connection. ADO.NET rejects a
            ' command whose Transaction is unset or different when its connection has a pending
            ' local transaction.
            Cmd.Transaction = DA_MasterPurchase.tra
            Result = Cmd.ExecuteScalar
            Result = 1


        Catch ex As Exception
            ' Wraps the failure in a new exception whose message names the product barcode. The
            ' original error is kept as InnerException, so the caller can tell which line failed
            ' and why.
            Throw New Exception("تعذّر حفظ سطر المادة " & Obj_BR_DetailsPurchase.ProductBarcode & ": " & ex.Message, ex)

        Finally
            ' Only the command is disposed. The shared connection and transaction stay open for
            ' DA_MasterPurchase to finish.
            Cmd.Dispose()
        End Try

        Return Result


    End Function


    Public Function Update(ByVal Obj_BR_DetailsPurchase As SELNOLOR.BR_DetailsPurchase) As Integer

        Dim Cmd As New SqlCommand
        Dim Con As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim Result As Integer
        Try

            Cmd.Connection = DA_MasterPurchase.Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DetailsPurchase"


            With Obj_BR_DetailsPurchase
                Cmd.Parameters.AddWithValue("@Type", "Update")
                Cmd.Parameters.AddWithValue("@SInvoiceID ", .SInvoiceID)
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@UnitPrice", .UnitPrice)
                Cmd.Parameters.AddWithValue("@Qty", .Qty)
                Cmd.Parameters.AddWithValue("@Cost", .Cost)
                Cmd.Parameters.AddWithValue("@DiscountPer", .DiscountPer)
                Cmd.Parameters.AddWithValue("@TaxPer", .TaxPer)
                Cmd.Parameters.AddWithValue("@serial", .serial)
                Cmd.Parameters.AddWithValue("@PtoductsDesc", .PtoductsDesc)
                Cmd.Parameters.AddWithValue("@ServicePer", .ServicePer)
                Cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                Cmd.Parameters.AddWithValue("@SellPrice ", .SellPrice)
                Cmd.Parameters.AddWithValue("@IndexRow", .IndexRow)
                Cmd.Parameters.AddWithValue("@ExpiryDate", .ExpiryDate)
                Cmd.Parameters.AddWithValue("@Bouns", .Bouns)

                Cmd.Parameters.AddWithValue("@TaxValue", .TaxValue)
                Cmd.Parameters.AddWithValue("@DiscountValue", .DiscountValue)
                Cmd.Parameters.AddWithValue("@Total", .Total)
                Cmd.Parameters.AddWithValue("@FirstCost", .FirstCost)
                Cmd.Parameters.AddWithValue("@LastCost", .LastCost)
                Cmd.Parameters.AddWithValue("@ItemCost", .ItemCost)

            End With

            Cmd.Transaction = DA_MasterPurchase.tra
            Result = Cmd.ExecuteNonQuery
            Result = 1


        Catch ex As Exception
            Throw New Exception("تعذّر حفظ سطر المادة " & Obj_BR_DetailsPurchase.ProductBarcode & ": " & ex.Message, ex)

        Finally
            Cmd.Dispose()
        End Try

        Return Result


    End Function


    ''' <summary>
    ''' Removes the line identified by the pair SInvoiceID and IndexRow. It uses a connection of its
    ''' own with no transaction, so the deletion takes effect on its own, whatever happens to an
    ''' open master purchase transaction.
    ''' </summary>
    Public Function Delete(ByVal Obj_BR_DetailsPurchase As SELNOLOR.BR_DetailsPurchase) As Integer

        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim Result As Integer

        Try

            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DetailsPurchase"

            With Obj_BR_DetailsPurchase
                Cmd.Parameters.AddWithValue("@Type", "Delete")
                Cmd.Parameters.AddWithValue("@SInvoiceID", .SInvoiceID)
                Cmd.Parameters.AddWithValue("@IndexRow", .IndexRow)
            End With

            Con.Open()
            ' ExecuteScalar returns Nothing when the procedure yields no rows, and that converts
            ' to 0. Otherwise the first column of the first row becomes the return value.
            Result = Cmd.ExecuteScalar

        Catch ex As Exception
            ' Closes the connection before rethrowing, so a failed delete does not leave it open.
            Con.Close()
            Throw ex
        End Try

        ' Reached only when the delete succeeds.
        GeneralApp.Connection.OpenAndCloseConn(Con, Cmd)
        Return Result

    End Function

    Public Function SelectAll() As DataTable

        Dim DT As New DataTable
        Dim CMD As SqlCommand
        Dim Con As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim DA As New SqlDataAdapter
        Try

            CMD = New SqlCommand
            CMD.Connection = Con
            CMD.CommandType = CommandType.StoredProcedure
            CMD.CommandText = "SP_DetailsPurchase"
            CMD.Parameters.AddWithValue("@Type", "Select")

            DA.SelectCommand = CMD
            DA.Fill(DT)

        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(Con, CMD)
        Return DT

    End Function

    ''' <summary>
    ''' Loads the detail lines of one invoice. Only SInvoiceID is read from the passed object, so an
    ''' object with just that field set is enough.
    ''' </summary>
    Public Function SelectBySInvoiceID(ByVal Obj_BR_DetailsPurchase As SELNOLOR.BR_DetailsPurchase) As DataTable

        Dim DT As New DataTable
        Dim CMD As SqlCommand
        Dim Con As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim DA As New SqlDataAdapter
        Try

            CMD = New SqlCommand
            CMD.Connection = Con
            CMD.CommandType = CommandType.StoredProcedure
            CMD.CommandText = "SP_DetailsPurchase"
            CMD.Parameters.AddWithValue("@Type", "SelectBySInvoiceID")
            CMD.Parameters.AddWithValue("@SInvoiceID", Obj_BR_DetailsPurchase.SInvoiceID)

            DA.SelectCommand = CMD
            DA.Fill(DT)

        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(Con, CMD)
        Return DT

    End Function


End Class
