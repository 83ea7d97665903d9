' Reads and writes per-store item stock rows, mostly through the single stored procedure
' SP_MultiStore, whose branch is chosen by the @Type value each instance method sends alongside
' barcode, store, quantity and cost fields taken from a BR_MultiStore. Each instance method builds
' its own command and connection. Insert, UpdateSaleQty and CheckStorQtyLessThanOREqualQty can
' instead, when inSale is true, run on the connection and transaction exposed by DA_MasterInvoice,
' so their work joins the sale being saved there. The shared methods work directly on a settings
' key in Tbl_StockSettings, on the SP_Stock_SetItemQty and SP_Stock_ItemQty procedures, and on the
' master-store and master-cashier flags in Tbl_Stores. BranchMainStoreId falls back to
' MasterStoreId when a branch has no main store.
Imports System.Data
Imports System.Data.SqlClient
Imports GeneralApp
Imports SELNOLOR

Public Class DA_MultiStore

    ''' <summary>
    ''' When inSale is True the command uses DA_MasterInvoice.Con and DA_MasterInvoice.tra, so the
    ''' caller must already have opened that connection and begun that transaction. The local
    ''' connection is created but never opened in that case. The result is the scalar the procedure
    ''' returns, converted to Integer. A procedure that returns no row gives Nothing, which becomes
    ''' 0.
    ''' </summary>
    Public Function Insert(ByVal Obj_BR_MultiStore As BR_MultiStore, Optional ByVal inSale As Boolean = False) As Integer
        Dim cmd As SqlCommand
        Dim _Connection As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = If(inSale, DA_MasterInvoice.Con, _Connection)
            If inSale Then cmd.Transaction = DA_MasterInvoice.tra
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MultiStore"
            With Obj_BR_MultiStore
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@Barcodeno", .Barcodeno)
                cmd.Parameters.AddWithValue("@Storeid", .Storeid)
                cmd.Parameters.AddWithValue("@Quantity", .Quantity)
                cmd.Parameters.AddWithValue("@FirstCost", .Firstcost)
                cmd.Parameters.AddWithValue("@Lastcost", .Lastcost)
                cmd.Parameters.AddWithValue("@Cost", .Cost)
            End With
            ' Only the local connection is opened here; the shared sale connection is expected to
            ' be open already.
            If Not inSale Then _Connection.Open()
            result = cmd.ExecuteScalar()
        Catch ex As Exception
            _Connection.Close()
            Throw ex
        End Try
        ' Reached only after a successful execute, with the same connection and command whichever
        ' path was taken.
        Connection.OpenAndCloseConn(_Connection, cmd)
        Return result
    End Function

    ''' <summary>
    ''' Identifies the row by ID and always uses its own connection, so unlike Insert it cannot take
    ''' part in a sale transaction.
    ''' </summary>
    Public Function Update(ByVal Obj_BR_MultiStore As BR_MultiStore) As Integer
        Dim cmd As SqlCommand
        Dim _Connection As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = _Connection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MultiStore"
            With Obj_BR_MultiStore
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@Barcodeno", .Barcodeno)
                cmd.Parameters.AddWithValue("@Storeid", .Storeid)
                cmd.Parameters.AddWithValue("@Quantity", .Quantity)
                cmd.Parameters.AddWithValue("@FirstCost", .Firstcost)
                cmd.Parameters.AddWithValue("@Lastcost", .Lastcost)
                cmd.Parameters.AddWithValue("@Cost", .Cost)
            End With
            _Connection.Open()
            result = cmd.ExecuteScalar()
        Catch ex As Exception
            _Connection.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(_Connection, cmd)
        Return result
    End Function

    ''' <summary>
    ''' Addresses the row by barcode and store rather than by ID, and sends only quantity and cost,
    ''' without first or last cost.
    ''' </summary>
    Public Function UpdateQty(ByVal Obj_BR_MultiStore As BR_MultiStore) As Integer
        Dim cmd As SqlCommand
        Dim _Connection As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = _Connection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MultiStore"
            With Obj_BR_MultiStore
                cmd.Parameters.AddWithValue("@Type", "UpdateQty")
                cmd.Parameters.AddWithValue("@Barcodeno", .Barcodeno)
                cmd.Parameters.AddWithValue("@Quantity", .Quantity)
                cmd.Parameters.AddWithValue("@Storeid", .Storeid)
                cmd.Parameters.AddWithValue("@Cost", .Cost)
            End With
            _Connection.Open()
            result = cmd.ExecuteScalar()
        Catch ex As Exception
            _Connection.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(_Connection, cmd)
        Return result
    End Function

    Public Function Delete(ByVal Obj_BR_MultiStore As BR_MultiStore) As Integer
        Dim cmd As SqlCommand
        Dim _Connection As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = _Connection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MultiStore"
            With Obj_BR_MultiStore
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            _Connection.Open()
            result = cmd.ExecuteScalar()
        Catch ex As Exception
            _Connection.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(_Connection, cmd)
        Return result
    End Function

    ''' <summary>
    ''' Follows the same inSale connection and transaction pattern as Insert, and sends the item's
    ''' SaleQty for one barcode in one store, with no cost.
    ''' </summary>
    Public Function UpdateSaleQty(ByVal Obj_BR_MultiStore As BR_MultiStore, Optional ByVal inSale As Boolean = False) As Integer
        Dim cmd As SqlCommand
        Dim _Connection As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = If(inSale, DA_MasterInvoice.Con, _Connection)
            If inSale Then cmd.Transaction = DA_MasterInvoice.tra
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MultiStore"
            With Obj_BR_MultiStore
                cmd.Parameters.AddWithValue("@Type", "UpdateSaleQty")
                cmd.Parameters.AddWithValue("@SaleQty", .SaleQty)
                cmd.Parameters.AddWithValue("@Barcodeno", .Barcodeno)
                cmd.Parameters.AddWithValue("@Storeid", .Storeid)
            End With
            If Not inSale Then _Connection.Open()
            result = cmd.ExecuteScalar()
        Catch ex As Exception
            _Connection.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(_Connection, cmd)
        Return result
    End Function

    Public Function UpdatePurchaseQty(ByVal Obj_BR_MultiStore As BR_MultiStore) As Integer
        Dim cmd As SqlCommand
        Dim _Connection As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = _Connection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MultiStore"
            With Obj_BR_MultiStore
                cmd.Parameters.AddWithValue("@Type", "UpdatePurchaseQty")
                cmd.Parameters.AddWithValue("@SaleQty", .SaleQty)
                cmd.Parameters.AddWithValue("@Barcodeno", .Barcodeno)
                cmd.Parameters.AddWithValue("@Storeid", .Storeid)
                cmd.Parameters.AddWithValue("@Cost", .Cost)
            End With
            _Connection.Open()
            result = cmd.ExecuteScalar()
        Catch ex As Exception
            _Connection.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(_Connection, cmd)
        Return result
    End Function

    ''' <summary>
    ''' There is no explicit Open: SqlDataAdapter.Fill opens a closed local connection and closes it
    ''' again afterwards. In the inSale case the shared connection is already open, so Fill runs it
    ''' inside the sale transaction and leaves it open. The rows returned are whatever the
    ''' procedure's check branch selects for this barcode and store.
    ''' </summary>
    Public Function CheckStorQtyLessThanOREqualQty(ByVal Obj_BR_MultiStore As BR_MultiStore, Optional ByVal inSale As Boolean = False) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim _Connection As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = If(inSale, DA_MasterInvoice.Con, _Connection)
            If inSale Then cmd.Transaction = DA_MasterInvoice.tra
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MultiStore"
            With Obj_BR_MultiStore
                cmd.Parameters.AddWithValue("@Type", "CheckStorQtyLessThanOREqualQty")
                cmd.Parameters.AddWithValue("@Barcodeno", .Barcodeno)
                cmd.Parameters.AddWithValue("@Storeid", .Storeid)
            End With
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(_Connection, cmd)
        Return dt
    End Function

    Public Function SelectAll() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim sqlConnection As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MultiStore"
            cmd.Parameters.AddWithValue("@Type", "Select")
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(sqlConnection, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Filters by barcode only, with no store, so the table can hold one row per store for the
    ''' item.
    ''' </summary>
    Public Function SelectByBarcode(ByVal Obj_BR_MultiStore As BR_MultiStore) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim sqlConnection As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MultiStore"
            cmd.Parameters.AddWithValue("@Type", "SelectByBarcode")
            cmd.Parameters.AddWithValue("@Barcodeno", Obj_BR_MultiStore.Barcodeno)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(sqlConnection, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Collapses the procedure's scalar into a flag: a count of 3 returns 1, and 0 returns 0. No
    ''' result at all converts to 0 and also returns 0. The Finally block closes the connection on
    ''' both the success path and the rethrow path.
    ''' </summary>
    Public Function CheckItemsIsExsist(ByVal obj_BR_MultiStore As BR_MultiStore) As Integer
        Dim cmd As SqlCommand
        Dim sqlcon As New SqlConnection(Connection.ConStr)
        Dim count As Integer = 0
        Try
            cmd = New SqlCommand
            cmd.Connection = sqlcon
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MultiStore"
            cmd.Parameters.AddWithValue("@Type", "CheckItemsIsExsist")
            cmd.Parameters.AddWithValue("@Barcodeno", obj_BR_MultiStore.Barcodeno)
            sqlcon.Open()
            count = cmd.ExecuteScalar
            If count > 0 Then
                Return 1
            End If
            Return 0
        Catch ex As Exception
            Throw ex
        Finally
            sqlcon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Name of the single Tbl_StockSettings row shared by ManualQtyLocked and SetManualQtyLocked.
    ''' Changing it orphans any value already stored under the old key.
    ''' </summary>
    Private Const KeyManualQtyLocked As String = "LockManualQty"

    ''' <summary>
    ''' Returns True only when the stored Value reads exactly "1". A missing row gives Nothing,
    ''' which Convert.ToString turns into an empty string, so the result is False. Any database
    ''' error is swallowed and also reads as False, meaning unlocked.
    ''' </summary>
    Public Shared Function ManualQtyLocked() As Boolean
        Try
            Using sqlConnection As New SqlConnection(Connection.ConStr)
                Using sqlCommand As New SqlCommand( _
                        "SELECT [Value] FROM dbo.Tbl_StockSettings WHERE [Key] = '" & _
                        KeyManualQtyLocked & "'", sqlConnection)
                    sqlConnection.Open()
                    Return Convert.ToString(sqlCommand.ExecuteScalar()) = "1"
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs an update-or-insert in one batch, so the first call creates the key. It writes "1" or
    ''' "0" to match the "1" test in ManualQtyLocked. Errors propagate to the caller, unlike in the
    ''' reader.
    ''' </summary>
    Public Shared Sub SetManualQtyLocked(ByVal locked As Boolean)
        Using sqlConnection As New SqlConnection(Connection.ConStr)
            Using sqlCommand As New SqlCommand( _
                    "IF EXISTS (SELECT 1 FROM dbo.Tbl_StockSettings WHERE [Key] = '" & _
                    KeyManualQtyLocked & "') " & _
                    "UPDATE dbo.Tbl_StockSettings SET [Value] = @v WHERE [Key] = '" & _
                    KeyManualQtyLocked & "' " & _
                    "ELSE INSERT INTO dbo.Tbl_StockSettings ([Key], [Value]) VALUES ('" & _
                    KeyManualQtyLocked & "', @v)", sqlConnection)
                sqlCommand.Parameters.AddWithValue("@v", If(locked, "1", "0"))
                sqlConnection.Open()
                sqlCommand.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' newQty, delta and unitCost are each optional; a missing value is sent as DBNull. Which of
    ''' the new quantity or the delta is used is decided by SP_Stock_SetItemQty. The method returns
    ''' the DocID column of the first result row, or Nothing when no row comes back or DocID is
    ''' null.
    ''' </summary>
    Public Shared Function SetItemQty(ByVal barcode As String, ByVal storeId As Integer, _
                                      ByVal newQty As Decimal?, ByVal delta As Decimal?, _
                                      ByVal unitCost As Decimal?, ByVal userId As Integer) As Integer?
        Using sqlConnection As New SqlConnection(Connection.ConStr)
            Using sqlCommand As New SqlCommand("SP_Stock_SetItemQty", sqlConnection)
                sqlCommand.CommandType = CommandType.StoredProcedure
                ' Allows 60 seconds instead of the default 30 for this procedure.
                sqlCommand.CommandTimeout = 60
                sqlCommand.Parameters.AddWithValue("@Barcode", barcode)
                sqlCommand.Parameters.AddWithValue("@StoreID", storeId)
                ' CObj gives both branches of If a common Object type so that the decimal and
                ' DBNull.Value can share one expression.
                sqlCommand.Parameters.AddWithValue("@NewQty", If(newQty.HasValue, _
                    CObj(newQty.Value), DBNull.Value))
                sqlCommand.Parameters.AddWithValue("@Delta", If(delta.HasValue, _
                    CObj(delta.Value), DBNull.Value))
                sqlCommand.Parameters.AddWithValue("@UnitCost", If(unitCost.HasValue, _
                    CObj(unitCost.Value), DBNull.Value))
                sqlCommand.Parameters.AddWithValue("@UserID", userId)
                sqlConnection.Open()
                Using sdr As SqlDataReader = sqlCommand.ExecuteReader()
                    If sdr.Read() AndAlso Not IsDBNull(sdr.Item("DocID")) Then
                        Return Convert.ToInt32(sdr.Item("DocID"))
                    End If
                End Using
                ' Nothing here is an empty Integer?, not 0, so callers can tell "no document
                ' produced" apart from a real ID.
                Return Nothing
            End Using
        End Using
    End Function

    ''' <summary>
    ''' isMaster is written only when the procedure returns a row. With no row the method returns 0
    ''' and the caller's isMaster keeps whatever value it had before. Only the first row's BookQty
    ''' is read.
    ''' </summary>
    Public Shared Function ItemQty(ByVal barcode As String, ByVal storeId As Integer, _
                                   ByRef isMaster As Boolean) As Decimal
        Using sqlConnection As New SqlConnection(Connection.ConStr)
            Using sqlCommand As New SqlCommand("SP_Stock_ItemQty", sqlConnection)
                sqlCommand.CommandType = CommandType.StoredProcedure
                sqlCommand.Parameters.AddWithValue("@Barcode", barcode)
                sqlCommand.Parameters.AddWithValue("@StoreID", storeId)
                sqlConnection.Open()
                Using sdr As SqlDataReader = sqlCommand.ExecuteReader()
                    If sdr.Read() = False Then
                        Return 0D
                    End If
                    isMaster = Convert.ToBoolean(sdr.Item("IsMaster"))
                    Return Convert.ToDecimal(sdr.Item("BookQty"))
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Picks the lowest ID among stores flagged IsMasterCasher = 1. MIN over no matching rows
    ''' yields NULL, which is returned as Nothing.
    ''' </summary>
    Public Shared Function MasterStoreId() As Integer?
        Using sqlConnection As New SqlConnection(Connection.ConStr)
            Using sqlCommand As New SqlCommand( _
                    "SELECT MIN(ID) FROM dbo.Tbl_Stores WHERE IsMasterCasher = 1", sqlConnection)
                sqlConnection.Open()
                Dim value As Object = sqlCommand.ExecuteScalar()
                If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
                Return Convert.ToInt32(value)
            End Using
        End Using
    End Function

    ' BranchMainStoreId resolves the branch's designated MAIN STORE.
    Public Shared Function BranchMainStoreId(ByVal branchId As Integer) As Integer?
        ' A branchId of zero or below skips the branch lookup and goes straight to the
        ' master-cashier fallback.
        If branchId > 0 Then
            Try
                Using sqlConnection As New SqlConnection(Connection.ConStr)
                    ' Among the branch's stores flagged IsMasterStore, one that is also the master
                    ' cashier comes first, then the lowest ID. For example, stores 4 (not cashier)
                    ' and 7 (cashier) give 7; stores 4 and 9, neither a cashier, give 4.
                    Using sqlCommand As New SqlCommand( _
                            "SELECT TOP (1) ID FROM dbo.Tbl_Stores " & _
                            "WHERE BranchID = @b AND IsMasterStore = 1 " & _
                            "ORDER BY IsMasterCasher DESC, ID", sqlConnection)
                        sqlCommand.Parameters.AddWithValue("@b", branchId)
                        sqlConnection.Open()
                        Dim value As Object = sqlCommand.ExecuteScalar()
                        If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                            Return Convert.ToInt32(value)
                        End If
                    End Using
                End Using
            Catch ex As Exception
                ' A lookup failure is only traced and then falls through to the fallback, so
                ' callers never see this exception.
                Trace.WriteLine("BranchMainStoreId: " & ex.Message)
            End Try
        End If
        ' Reached when branchId is not positive, no store matched, or the query failed. The result
        ' can still be Nothing if no master-cashier store exists either.
        Return MasterStoreId()
    End Function

    ''' <summary>
    ''' Returns the lowest-ID main store in the branch other than exceptId, or 0 when there is none,
    ''' because ISNULL turns a null MIN into 0. For example, main stores 3 and 5 with exceptId 3
    ''' give 5.
    ''' </summary>
    Public Shared Function OtherMainStore(ByVal branchId As Integer, ByVal exceptId As Integer) As Integer
        Using sqlConnection As New SqlConnection(Connection.ConStr)
            Using sqlCommand As New SqlCommand( _
                    "SELECT ISNULL(MIN(ID), 0) FROM dbo.Tbl_Stores " & _
                    "WHERE BranchID = @b AND IsMasterStore = 1 AND ID <> @x", sqlConnection)
                sqlCommand.Parameters.AddWithValue("@b", branchId)
                sqlCommand.Parameters.AddWithValue("@x", exceptId)
                sqlConnection.Open()
                Return Convert.ToInt32(sqlCommand.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Clears IsMasterStore on this one store only. It leaves IsMasterCasher and every other store
    ''' untouched, so the branch may end up with no main store.
    ''' </summary>
    Public Shared Sub ClearMainStore(ByVal storeId As Integer)
        Using sqlConnection As New SqlConnection(Connection.ConStr)
            Using sqlCommand As New SqlCommand( _
                    "UPDATE dbo.Tbl_Stores SET IsMasterStore = 0 WHERE ID = @id", sqlConnection)
                sqlCommand.Parameters.AddWithValue("@id", storeId)
                sqlConnection.Open()
                sqlCommand.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Class
