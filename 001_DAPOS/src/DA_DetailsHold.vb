Imports System.Data
Imports System.Data.SqlClient
Imports SELNOLOR
Public Class DA_DetailsHold

    Public Function Delete(ByVal Obj_BR_DetailsHold As BR_DetailsHold) As Integer
        Dim cmd As SqlCommand
        ' The connection is created closed and opened only after every parameter is added, so
        ' nothing is open while the command is being built.
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_DetailsHold"
            With Obj_BR_DetailsHold
                ' The @Type text is the only thing telling the procedure which action to run; this
                ' class sends "Delete", "Insert", "Update", "GetDetailsByID" and "Select".
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@SInvoiceID", .SInvoiceID)
            End With
            con.Open()
            ' ExecuteScalar returns the first column of the first row. If no row comes back it is
            ' Nothing, which converts to 0. A DBNull value fails the Integer conversion.
            Delete = cmd.ExecuteScalar
        Catch ex As Exception
            ' Closing before the rethrow releases the connection when Open or the query fails; the
            ' caller then gets the exception and no result.
            con.Close()
            Throw ex
        End Try
        ' Reached only when the call succeeded, since the Catch rethrows.
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function

    Public Function Insert(ByVal Obj_BR_DetailsHold As BR_DetailsHold) As Integer
        Dim cmd As New SqlCommand
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            ' Visual Basic names are case-insensitive, so Cmd and cmd below are this same command
            ' object.
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_DetailsHold"
            With Obj_BR_DetailsHold
                cmd.Parameters.AddWithValue("@Type", "Insert")
                ' Parameter names must match the procedure's declared names exactly, so keep them
                ' spelled as they are.
                Cmd.Parameters.AddWithValue("@SInvoiceID ", .SInvoiceID)
                Cmd.Parameters.AddWithValue("@SPrintNo", .SPrintNo)
                Cmd.Parameters.AddWithValue("@SBranchID", .SBranchID)
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                ' AddWithValue infers each SQL type from the .NET type of the property value, so
                ' changing a property's type on BR_DetailsHold changes the type sent to the
                ' procedure.
                Cmd.Parameters.AddWithValue("@Price", .Price)
                Cmd.Parameters.AddWithValue("@Qty", .Qty)
                Cmd.Parameters.AddWithValue("@ProductCost", .ProductCost)
                Cmd.Parameters.AddWithValue("@DiscountPer", .DiscountPer)
                Cmd.Parameters.AddWithValue("@TaxPer", .TaxPer)
                Cmd.Parameters.AddWithValue("@TaxValue", .TaxValue)
                Cmd.Parameters.AddWithValue("@serial", .serial)
                Cmd.Parameters.AddWithValue("@PtoductsDesc", .PtoductsDesc)
                Cmd.Parameters.AddWithValue("@ServicePer", .ServicePer)
                Cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                Cmd.Parameters.AddWithValue("@SellPrice ", .SellPrice)
                Cmd.Parameters.AddWithValue("@IndexRow", .IndexRow)
                Cmd.Parameters.AddWithValue("@OfferQty", .OfferQty)
                Cmd.Parameters.AddWithValue("@OfferPrice", .OfferPrice)
                Cmd.Parameters.AddWithValue("@Total", .Total)
                Cmd.Parameters.AddWithValue("@Cost", .Cost)
                Cmd.Parameters.AddWithValue("@ReurnQty", .ReurnQty)
                ' Update sends this same list, differing only in @Type, so keep the two lists in
                ' step when adding or renaming a parameter.
                cmd.Parameters.AddWithValue("@DisVal", .DisVal)
            End With
            con.Open()
            Insert = cmd.ExecuteScalar
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        ' Called only after a successful ExecuteScalar, with the same connection and command that
        ' ran the procedure.
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function

    Public Function Update(ByVal Obj_BR_DetailsHold As BR_DetailsHold) As Integer
        Dim cmd As New SqlCommand
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_DetailsHold"
            With Obj_BR_DetailsHold
                cmd.Parameters.AddWithValue("@Type", "Update")
                Cmd.Parameters.AddWithValue("@SInvoiceID ", .SInvoiceID)
                Cmd.Parameters.AddWithValue("@SPrintNo", .SPrintNo)
                Cmd.Parameters.AddWithValue("@SBranchID", .SBranchID)
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@Price", .Price)
                Cmd.Parameters.AddWithValue("@Qty", .Qty)
                Cmd.Parameters.AddWithValue("@ProductCost", .ProductCost)
                Cmd.Parameters.AddWithValue("@DiscountPer", .DiscountPer)
                Cmd.Parameters.AddWithValue("@TaxPer", .TaxPer)
                Cmd.Parameters.AddWithValue("@TaxValue", .TaxValue)
                Cmd.Parameters.AddWithValue("@serial", .serial)
                Cmd.Parameters.AddWithValue("@PtoductsDesc", .PtoductsDesc)
                Cmd.Parameters.AddWithValue("@ServicePer", .ServicePer)
                Cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                Cmd.Parameters.AddWithValue("@SellPrice ", .SellPrice)
                Cmd.Parameters.AddWithValue("@IndexRow", .IndexRow)
                Cmd.Parameters.AddWithValue("@OfferQty", .OfferQty)
                Cmd.Parameters.AddWithValue("@OfferPrice", .OfferPrice)
                Cmd.Parameters.AddWithValue("@Total", .Total)
                Cmd.Parameters.AddWithValue("@Cost", .Cost)
                Cmd.Parameters.AddWithValue("@ReurnQty", .ReurnQty)
                cmd.Parameters.AddWithValue("@DisVal", .DisVal)
            End With
            con.Open()
            Update = cmd.ExecuteScalar
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function

    ''' <summary>
    ''' Returns the line items stored under one SInvoiceID.
    ''' </summary>
    Public Function _GetDetails(ByVal Obj As BR_DetailsHold) As DataTable
        ' The table starts empty, so a call whose result has no rows returns an empty DataTable
        ' rather than Nothing.
        Dim Dt As New DataTable
        Dim Dataadp As New SqlDataAdapter
        Dim Cmd As SqlCommand
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            Cmd = New SqlCommand
            Cmd.Connection = con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DetailsHold"
            Cmd.Parameters.AddWithValue("@Type", "GetDetailsByID")
            ' SInvoiceID is the only property of Obj that is read, so the other properties need
            ' not be set.
            Cmd.Parameters.AddWithValue("@SInvoiceID", Obj.SInvoiceID)
            Dataadp.SelectCommand = Cmd
            ' Fill opens the closed connection itself and closes it again afterwards, so no
            ' explicit Open is needed here.
            Dataadp.Fill(Dt)
        Catch ex As Exception
            ' Unlike Delete, Insert and Update, nothing is closed here; the rethrow passes the
            ' failure straight to the caller.
            Throw ex
        End Try
        ' Reached only when Fill succeeded; Dt is returned after this call.
        Call GeneralApp.Connection.OpenAndCloseConn(con, Cmd)
        Return Dt
    End Function

    Public Function SelectAll() As DataTable
        Dim Dt As New DataTable
        Dim Dataadp As New SqlDataAdapter
        Dim Cmd As SqlCommand
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            Cmd = New SqlCommand
            Cmd.Connection = con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DetailsHold"
            Cmd.Parameters.AddWithValue("@Type", "Select")
            ' The procedure gets the inverse flag. LanguageID 1 sends 0, and any other LanguageID
            ' sends 1.
            Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            Dataadp.SelectCommand = Cmd
            ' The columns of Dt, with their names and types, come from the procedure's result set,
            ' so callers depend on what it selects.
            Dataadp.Fill(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        Call GeneralApp.Connection.OpenAndCloseConn(con, Cmd)
        ' The filled table is handed to the caller; no copy is kept in this class.
        Return Dt
    End Function

End Class
