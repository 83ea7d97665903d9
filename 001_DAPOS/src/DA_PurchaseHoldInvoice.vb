' Stores and reads purchase invoices parked on hold: a header table keyed by a text ID and a
' detail table whose SInvoiceID is matched to that ID as text. The shared methods run ad-hoc SQL
' through Run, which uses a fresh connection per call; their multi-statement batches use
' XACT_ABORT with a transaction, so a failing statement rolls back the whole batch. A hold is
' created with CreateHold or rewritten with Reuse, after which its detail lines are written
' elsewhere, then listed with Held, read back with Lines and removed with Discard. The instance
' methods instead call the stored procedure SP_PurchaseHoldInvoice, choosing the operation through
' @Type.
Imports SELNOLOR
Imports System.Data.SqlClient
Imports GeneralApp
Public Class DA_PurchaseHoldInvoice
    ' ===== Multi-invoice purchase support =====
    Private Shared Function Run(ByVal sql As String, ByVal ParamArray args() As SqlParameter) As DataTable
        Using ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
            Using CommandObj As New SqlClient.SqlCommand(sql, ConnectionObj)
                Using DataAdapterObj As New SqlClient.SqlDataAdapter(CommandObj)
                    ' With no parameters, as in Held, the ParamArray is an empty array and nothing
                    ' is added.
                    CommandObj.Parameters.AddRange(args)
                    Dim DataTableObj As New DataTable
                    DataAdapterObj.Fill(DataTableObj)
                    Return DataTableObj
                End Using
            End Using
        End Using
    End Function

    ' Park values in a new held invoice. Returns the generated ID — CAST to
    ' nvarchar(20) first so the DataTable scalar can never be decimal(38,0).
    ' Purges released holds (HoldStatus 0) first to keep ID numbering small.
    Public Shared Function CreateHold(ByVal storeId As Integer, ByVal supplierId As Integer, ByVal total As Double) As String
        ' The exclusive table lock taken by the DELETE is held until COMMIT, so a concurrent
        ' caller waits and then sees this insert before computing its own number. Non-numeric IDs
        ' become NULL under TRY_CAST and are ignored by MAX. Example: open holds "3" and "7" give
        ' "8"; with no rows left, ISNULL yields 0 and the ID is "1".
        Return Convert.ToString(Run("SET XACT_ABORT ON; BEGIN TRAN; " & _
            "DELETE FROM dbo.Tbl_PurchaseHoldInvoice WITH (TABLOCKX, HOLDLOCK) WHERE ISNULL(HoldStatus, 0) = 0; " & _
            "DECLARE @n int = 1 + ISNULL((SELECT MAX(TRY_CAST(ID AS int)) FROM dbo.Tbl_PurchaseHoldInvoice), 0); " & _
            "INSERT INTO dbo.Tbl_PurchaseHoldInvoice (ID, HoldStatus, StoreID, SupplierID, Total) " & _
            "VALUES (CONVERT(nvarchar(20), @n), 1, @store, @supplier, @total); COMMIT; SELECT CONVERT(nvarchar(20), @n);",
            New SqlParameter("@store", storeId), New SqlParameter("@supplier", supplierId), New SqlParameter("@total", total)).Rows(0)(0))
    End Function

    ' Resume an existing held invoice in place: rows get replaced, ID preserved.
    Public Shared Sub Reuse(ByVal holdId As String, ByVal storeId As Integer, ByVal supplierId As Integer, ByVal total As Double)
        ' Only clears the old lines; new lines must be written afterwards. The header is set back
        ' to HoldStatus 1 even if it had been released, and an unknown ID updates nothing without
        ' raising an error.
        Run("SET XACT_ABORT ON; BEGIN TRAN; DELETE FROM dbo.Tbl_PurchaseDetailsHold WHERE CAST(SInvoiceID AS nvarchar(100)) = @id; " & _
            "UPDATE dbo.Tbl_PurchaseHoldInvoice SET HoldStatus = 1, StoreID = @store, SupplierID = @supplier, Total = @total WHERE ID = @id; COMMIT;",
            New SqlParameter("@id", holdId), New SqlParameter("@store", storeId), _
            New SqlParameter("@supplier", supplierId), New SqlParameter("@total", total))
    End Sub

    Public Shared Function Held() As DataTable
        ' LEFT JOIN keeps holds whose supplier row is missing, reporting an empty SuppName.
        ' Missing store and supplier IDs are reported as -1. ItemsCount counts every detail row,
        ' including those Lines filters out by Recycle. Numeric ordering puts "10" before "9",
        ' which a text sort would reverse.
        Return Run("SELECT h.ID, ISNULL(h.Total, 0) AS Total, ISNULL(h.StoreID, -1) AS StoreID, " & _
            "ISNULL(h.SupplierID, -1) AS SupplierID, ISNULL(s.SuppName, N'') AS SuppName, " & _
            "       (SELECT COUNT(*) FROM dbo.Tbl_PurchaseDetailsHold d WHERE CAST(d.SInvoiceID AS nvarchar(100)) = h.ID) AS ItemsCount " & _
            "FROM dbo.Tbl_PurchaseHoldInvoice h LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = h.SupplierID " & _
            "WHERE h.HoldStatus = 1 ORDER BY TRY_CAST(h.ID AS int) DESC")
    End Function

    Public Shared Function Lines(ByVal holdId As String) As DataTable
        ' ProductID is the lowest product ID sharing the line's barcode, or NULL when none
        ' matches. Rows with a non-zero Recycle are excluded.
        Return Run("SELECT d.*, (SELECT TOP 1 p.ID FROM dbo.Tbl_Products p WHERE p.ProductBarcode = d.ProductBarcode ORDER BY p.ID) AS ProductID " & _
            "FROM dbo.Tbl_PurchaseDetailsHold d WHERE CAST(d.SInvoiceID AS nvarchar(100)) = @id AND ISNULL(d.Recycle, 0) = 0 ORDER BY d.IndexRow",
            New SqlParameter("@id", holdId))
    End Function

    Public Shared Sub Discard(ByVal holdId As String)
        ' Lines are deleted before the header within one transaction, so a failure leaves both in
        ' place.
        Run("SET XACT_ABORT ON; BEGIN TRAN; DELETE FROM dbo.Tbl_PurchaseDetailsHold WHERE CAST(SInvoiceID AS nvarchar(100)) = @id; " & _
            "DELETE FROM dbo.Tbl_PurchaseHoldInvoice WHERE ID = @id; COMMIT;", New SqlParameter("@id", holdId))
    End Sub

    ''' <summary>
    ''' The result is the first column of the first row the procedure returns; CInt turns Nothing,
    ''' meaning no rows, into 0.
    ''' </summary>
    Function Insert(ByVal Obj_BR_PurchaseHoldInvoice As BR_PurchaseHoldInvoice) As Integer
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            CommandObj.CommandText = "SP_PurchaseHoldInvoice"
            With Obj_BR_PurchaseHoldInvoice
                CommandObj.Parameters.AddWithValue("@Type", "Insert")
                CommandObj.Parameters.AddWithValue("@HoldStatus", .HoldStatus)
                CommandObj.Parameters.AddWithValue("@StoreID", .StoreID)
                CommandObj.Parameters.AddWithValue("@SupplierID", .SupplierID)
                CommandObj.Parameters.AddWithValue("@Total", .Total)
            End With
            ConnectionObj.Open()
            Insert = CInt(CommandObj.ExecuteScalar)
        Catch ex As Exception
            ' On failure the connection is disposed here and the exception rethrown, so the call
            ' after the Try block runs only on success.
            ConnectionObj.Dispose()
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
    End Function

    Function Update(ByVal Obj_BR_PurchaseHoldInvoice As BR_PurchaseHoldInvoice) As Integer
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            CommandObj.CommandText = "SP_PurchaseHoldInvoice"
            With Obj_BR_PurchaseHoldInvoice
                CommandObj.Parameters.AddWithValue("@Type", "Update")
                CommandObj.Parameters.AddWithValue("@ID", .ID)
                CommandObj.Parameters.AddWithValue("@HoldStatus", .HoldStatus)
                CommandObj.Parameters.AddWithValue("@StoreID", .StoreID)
                CommandObj.Parameters.AddWithValue("@SupplierID", .SupplierID)
                CommandObj.Parameters.AddWithValue("@Total", .Total)
            End With
            ConnectionObj.Open()
            Update = CInt(CommandObj.ExecuteScalar)
        Catch ex As Exception
            ConnectionObj.Dispose()
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
    End Function

    ''' <summary>
    ''' The adapter opens and closes the connection during Fill, so no explicit Open is needed here.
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
            CommandObj.CommandText = "SP_PurchaseHoldInvoice"
            CommandObj.Parameters.AddWithValue("@Type", "Select")
            DataAdpterObj.SelectCommand = CommandObj
            DataAdpterObj.Fill(DataTableObj)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
        Return DataTableObj
    End Function

    ''' <summary>
    ''' Only the ID of the passed object is sent; its other fields are ignored.
    ''' </summary>
    Function SelectByID(ByVal Obj_BR_PurchaseHoldInvoice As BR_PurchaseHoldInvoice) As DataTable
        Dim DataTableObj As New DataTable
        Dim ConnectionObj As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim DataAdpterObj As New SqlClient.SqlDataAdapter
        Dim CommandObj As SqlClient.SqlCommand
        Try
            CommandObj = New SqlClient.SqlCommand
            CommandObj.Connection = ConnectionObj
            CommandObj.CommandType = CommandType.StoredProcedure
            CommandObj.CommandText = "SP_PurchaseHoldInvoice"
            CommandObj.Parameters.AddWithValue("@Type", "SelectByID")
            CommandObj.Parameters.AddWithValue("@ID", Obj_BR_PurchaseHoldInvoice.ID)
            DataAdpterObj.SelectCommand = CommandObj
            DataAdpterObj.Fill(DataTableObj)
        Catch ex As Exception
            Throw ex
        End Try
        GeneralApp.Connection.OpenAndCloseConn(ConnectionObj, CommandObj)
        Return DataTableObj
    End Function
End Class
