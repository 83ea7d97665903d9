' Wraps SQL Server stored procedures for stock movement reporting, reconciliation, stock
' documents, item pricing, branch transfers and stock settings behind typed methods. Each public
' method builds its parameters in a lambda and hands it to Run. Run creates a fresh connection and
' command, sets the procedure name and timeout, lets the lambda add parameters, and fills a
' DataSet with every result set returned. Document operations go through Doc, which targets one
' procedure and picks the operation with an @Action parameter. The two Nz overloads turn absent
' values into DBNull so optional filters reach the procedures as NULL.
Imports System.Data.SqlClient

Public Class DA_StockLedger

    ''' <summary>
    ''' Byte codes passed as the docType argument of CreateDoc and ListDocs.
    ''' </summary>
    Public Const DocCount As Byte = 1
    Public Const DocTransfer As Byte = 2

    ' Stock Movement Report (paged). rowsOnly is passed through to the SP.
    Public Function Report(fromDate As DateTime, toDate As DateTime,
                           storeID As Integer?, groupID As Integer?,
                           barcodes As String, search As String, kind As String,
                           docNo As String, userID As Integer?, branch As Integer,
                           page As Integer, pageSize As Integer,
                           Optional rowsOnly As Boolean = False) As DataSet
        ' The whole DataSet is returned, so every result set the procedure produces is exposed as
        ' Tables(0), Tables(1) and so on, in procedure order.
        Return Run("SP_StockMovementReport", 180,
            Sub(cmd)
                ' Dates are typed as SqlDbType.Date and truncated with .Date, so a value at 14:30
                ' is sent as midnight of that day and the time part never reaches the filter.
                cmd.Parameters.Add("@FromDate", SqlDbType.Date).Value = fromDate.Date
                cmd.Parameters.Add("@ToDate", SqlDbType.Date).Value = toDate.Date
                ' Nz sends NULL for a missing ID or for a blank or whitespace-only string, which
                ' the procedure receives as "no filter" rather than as a value to match.
                cmd.Parameters.AddWithValue("@StoreID", Nz(storeID))
                cmd.Parameters.AddWithValue("@GroupID", Nz(groupID))
                cmd.Parameters.AddWithValue("@Barcodes", Nz(barcodes))
                cmd.Parameters.AddWithValue("@Search", Nz(search))
                cmd.Parameters.AddWithValue("@Kind", Nz(kind))
                cmd.Parameters.AddWithValue("@DocNo", Nz(docNo))
                cmd.Parameters.AddWithValue("@UserID", Nz(userID))
                cmd.Parameters.AddWithValue("@Branch", branch)
                cmd.Parameters.AddWithValue("@Page", page)
                cmd.Parameters.AddWithValue("@PageSize", pageSize)
                cmd.Parameters.AddWithValue("@RowsOnly", rowsOnly)
            End Sub)
    End Function

    ' Stock Reconciliation. asOf = Nothing sends NULL; a date sends the cut-off.
    Public Function Reconcile(asOf As DateTime?, storeID As Integer?,
                              barcode As String, branch As Integer,
                              onlyDiffs As Boolean) As DataTable
        Return Run("SP_Stock_Reconcile", 180,
            Sub(cmd)
                ' CObj gives both branches of If the common type Object, so either the date or
                ' DBNull can be assigned to the parameter.
                cmd.Parameters.Add("@AsOf", SqlDbType.Date).Value = If(asOf.HasValue, CObj(asOf.Value.Date), DBNull.Value)
                cmd.Parameters.AddWithValue("@StoreID", Nz(storeID))
                cmd.Parameters.AddWithValue("@Barcode", Nz(barcode))
                cmd.Parameters.AddWithValue("@Branch", branch)
                cmd.Parameters.AddWithValue("@OnlyDiffs", onlyDiffs)
            End Sub).Tables(0)
    End Function

    ' Integrity / snapshot-freshness report for a branch.
    Public Function IntegrityCheck(branch As Integer) As DataSet
        Return Run("SP_Stock_IntegrityCheck", 300,
            Sub(cmd)
                cmd.Parameters.AddWithValue("@Branch", branch)
            End Sub)
    End Function

    ' Movement Report lookups — one round trip.
    Public Function Lookups(branch As Integer) As DataSet
        Return Run("SP_StockLookups", 60,
            Sub(cmd)
                cmd.Parameters.AddWithValue("@Branch", branch)
            End Sub)
    End Function

    ' Item Pricing editor search. Returns an empty table when the SP returns
    ' no result set.
    Public Function ItemLookup(search As String, storeID As Integer) As DataTable
        Dim ds = Run("SP_StockItemLookup", 60,
            Sub(cmd)
                cmd.Parameters.AddWithValue("@Search", Nz(search))
                cmd.Parameters.AddWithValue("@StoreID", storeID)
            End Sub)
        ' A procedure that returns no SELECT leaves the DataSet without tables, and indexing
        ' Tables(0) would then throw; a column-less DataTable is returned instead.
        Return If(ds.Tables.Count > 0, ds.Tables(0), New DataTable())
    End Function

    ' ── Stock docs (SP_StockDoc) ─────────────────────────────────────────────

    Public Function CreateDoc(docType As Byte, storeID As Integer, toStoreID As Integer?,
                              note As String, userID As Integer, branch As Integer) As Integer
        Dim ds = Doc("Create",
            Sub(cmd)
                cmd.Parameters.AddWithValue("@DocType", docType)
                cmd.Parameters.AddWithValue("@StoreID", storeID)
                cmd.Parameters.AddWithValue("@ToStoreID", Nz(toStoreID))
                cmd.Parameters.AddWithValue("@Note", Nz(note))
                cmd.Parameters.AddWithValue("@UserID", userID)
                cmd.Parameters.AddWithValue("@Branch", branch)
            End Sub)
        ' The procedure must return at least one row with a DocID column, or Rows(0) throws; the
        ' value is converted to Integer whatever numeric type the server sends.
        Return Convert.ToInt32(ds.Tables(0).Rows(0)("DocID"))
    End Function

    Public Sub SetLines(docID As Integer, lines As DataTable, userID As Integer, branch As Integer)
        Doc("SetLines",
            Sub(cmd)
                cmd.Parameters.AddWithValue("@DocID", docID)
                cmd.Parameters.AddWithValue("@UserID", userID)
                cmd.Parameters.AddWithValue("@Branch", branch)
                ' Lines travel as a table-valued parameter; TypeName names the server table type
                ' the rows are sent as, and a structured parameter is sent with that type name.
                Dim p = cmd.Parameters.AddWithValue("@Lines", lines)
                p.SqlDbType = SqlDbType.Structured
                p.TypeName = "dbo.StockLineType"
            End Sub)
    End Sub

    Public Sub Approve(docID As Integer, userID As Integer, branch As Integer)
        ' Approve and Cancel discard the returned DataSet, so any outcome the procedure reports
        ' other than by raising an error is not seen by the caller.
        Doc("Approve", Sub(cmd) AddIdParameters(cmd, docID, userID, branch))
    End Sub

    Public Sub Cancel(docID As Integer, userID As Integer, branch As Integer)
        Doc("Cancel", Sub(cmd) AddIdParameters(cmd, docID, userID, branch))
    End Sub

    ' Returns the SP's Result text.
    Public Function Post(docID As Integer, userID As Integer, branch As Integer) As String
        Dim ds = Doc("Post", Sub(cmd) AddIdParameters(cmd, docID, userID, branch))
        ' Convert.ToString turns a DBNull Result into an empty string rather than throwing.
        Return Convert.ToString(ds.Tables(0).Rows(0)("Result"))
    End Function

    ' Reverses a posted doc; returns the new DocID.
    Public Function Reverse(docID As Integer, userID As Integer, branch As Integer) As Integer
        Dim ds = Doc("Reverse", Sub(cmd) AddIdParameters(cmd, docID, userID, branch))
        ' The DocID read here is the reversing document created by the procedure, not the docID
        ' passed in.
        Return Convert.ToInt32(ds.Tables(0).Rows(0)("DocID"))
    End Function

    Public Function GetDoc(docID As Integer, branch As Integer) As DataSet
        Return Doc("Get",
            Sub(cmd)
                cmd.Parameters.AddWithValue("@DocID", docID)
                cmd.Parameters.AddWithValue("@Branch", branch)
            End Sub)
    End Function

    Public Function ListDocs(docType As Byte, fromDate As DateTime, toDate As DateTime,
                             branch As Integer) As DataTable
        Return Doc("List",
            Sub(cmd)
                cmd.Parameters.AddWithValue("@DocType", docType)
                cmd.Parameters.Add("@FromDate", SqlDbType.Date).Value = fromDate.Date
                cmd.Parameters.Add("@ToDate", SqlDbType.Date).Value = toDate.Date
                cmd.Parameters.AddWithValue("@Branch", branch)
            End Sub).Tables(0)
    End Function

    ' Per-row pricing edit (cost/sell price/limits-demand).
    Public Sub UpdateItemPricing(barcode As String, storeID As Integer,
                                 cost As Double?, sellPrice As Double?,
                                 limitsDemand As Double?, userID As Integer)
        ' Null cost, sell price or limits-demand values are sent as DBNull; the returned DataSet
        ' is ignored.
        Run("SP_Stock_UpdateItemPricing", 60,
            Sub(cmd)
                cmd.Parameters.AddWithValue("@Barcode", barcode)
                cmd.Parameters.AddWithValue("@StoreID", storeID)
                cmd.Parameters.AddWithValue("@Cost", Nz(cost))
                cmd.Parameters.AddWithValue("@SellPrice", Nz(sellPrice))
                cmd.Parameters.AddWithValue("@LimitsDemand", Nz(limitsDemand))
                cmd.Parameters.AddWithValue("@UserID", userID)
            End Sub)
    End Sub

    ' Direct store-to-store transfer post, keyed by a client token.
    ' Returns the first row of the SP's result.
    Public Function TransferPost(token As Guid, storeID As Integer, toStoreID As Integer,
                                 note As String, lines As DataTable,
                                 userID As Integer, branch As Integer) As DataRow
        ' Rows(0) requires the procedure to return at least one row; the caller gets that DataRow
        ' with whatever columns it holds.
        Return Run("SP_Stock_TransferPost", 120,
            Sub(cmd)
                ' The token is typed explicitly as uniqueidentifier rather than left to
                ' AddWithValue inference.
                cmd.Parameters.Add("@ClientToken", SqlDbType.UniqueIdentifier).Value = token
                cmd.Parameters.AddWithValue("@StoreID", storeID)
                cmd.Parameters.AddWithValue("@ToStoreID", toStoreID)
                cmd.Parameters.AddWithValue("@Note", Nz(note))
                Dim p = cmd.Parameters.AddWithValue("@Lines", lines)
                p.SqlDbType = SqlDbType.Structured
                p.TypeName = "dbo.StockLineType"
                cmd.Parameters.AddWithValue("@UserID", userID)
                cmd.Parameters.AddWithValue("@Branch", branch)
            End Sub).Tables(0).Rows(0)
    End Function

    ' ── Inter-branch stock transfer ──────────────────────────────────────────
    ' Transfer list for the given mode.
    Public Function BranchTransfers(mode As String, branch As Integer) As DataTable
        Return Run("SP_Stock_BranchTransferList", 60,
            Sub(cmd)
                cmd.Parameters.AddWithValue("@Mode", mode)
                cmd.Parameters.AddWithValue("@Branch", branch)
            End Sub).Tables(0)
    End Function

    Public Function BranchTransferLines(docID As Integer) As DataTable
        Return Run("SP_Stock_BranchTransferLines", 30,
            Sub(cmd)
                cmd.Parameters.AddWithValue("@DocID", docID)
            End Sub).Tables(0)
    End Function

    ' Receiver accepts/declines. Returns the Result text, or empty when no row.
    Public Function CloseBranchTransfer(docID As Integer, accept As Boolean,
                                        userID As Integer, branch As Integer,
                                        note As String) As String
        Dim dt = Run("SP_Stock_BranchTransferClose", 120,
            Sub(cmd)
                cmd.Parameters.AddWithValue("@DocID", docID)
                cmd.Parameters.AddWithValue("@Accept", accept)
                cmd.Parameters.AddWithValue("@UserID", userID)
                cmd.Parameters.AddWithValue("@Branch", branch)
                cmd.Parameters.AddWithValue("@Note", Nz(note))
            End Sub).Tables(0)
        ' Unlike Post, a missing row is tolerated here and mapped to String.Empty.
        Return If(dt.Rows.Count > 0, Convert.ToString(dt.Rows(0)("Result")), String.Empty)
    End Function

    ' Count of pending inbound branch transfers — bell badge.
    ' Returns 0 on a SQL error.
    Public Function PendingIncoming(branch As Integer) As Integer
        ' The 15-second timeout keeps the badge query short; a timeout surfaces as a SqlException
        ' and therefore yields 0.
        Try
            Dim dt = Run("SP_Stock_BranchTransferPending", 15,
                Sub(cmd)
                    cmd.Parameters.AddWithValue("@Branch", branch)
                End Sub).Tables(0)
            ' Only the first column of the first row is read, so the count must be the leading
            ' column; no rows also gives 0.
            Return If(dt.Rows.Count > 0, Convert.ToInt32(dt.Rows(0)(0)), 0)
        Catch ex As SqlException
            Return 0
        End Try
    End Function

    ' Popup item display info for the transfer views. Read-only.
    Public Function TransferItemInfo(barcode As String, storeID As Integer,
                                     toStoreID As Integer?) As DataSet
        Return Run("SP_Stock_TransferItemInfo", 30,
            Sub(cmd)
                cmd.Parameters.AddWithValue("@Barcode", barcode)
                cmd.Parameters.AddWithValue("@StoreID", storeID)
                cmd.Parameters.AddWithValue("@ToStoreID", Nz(toStoreID))
            End Sub)
    End Function

    ' Stock Settings read / write-through. Empty key/value are sent as NULL.
    Public Function StockSettings(Optional key As String = Nothing,
                                  Optional value As String = Nothing,
                                  Optional userID As Integer? = Nothing) As DataTable
        ' Called with no arguments it sends three NULLs, which AllowNegativeTransfer uses as the
        ' read-all form.
        Return Run("SP_Stock_Settings", 30,
            Sub(cmd)
                cmd.Parameters.AddWithValue("@Key", Nz(key))
                cmd.Parameters.AddWithValue("@Value", Nz(value))
                cmd.Parameters.AddWithValue("@UserID", Nz(userID))
            End Sub).Tables(0)
    End Function

    ' AllowNegativeTransfer setting: True only when the key exists with value "1".
    Public Function AllowNegativeTransfer() As Boolean
        ' DataTable.Select filters on a column named Key; FirstOrDefault yields Nothing when no
        ' setting row matches.
        Dim r = StockSettings().Select("Key = 'AllowNegativeTransfer'").FirstOrDefault
        ' The comparison is exact on text, so "1" gives True, while "true", " 1" or a DBNull value
        ' give False.
        Return r IsNot Nothing AndAlso Convert.ToString(r("Value")) = "1"
    End Function

    ' Structured-line table for SetLines / TransferPost.
    Public Shared Function CreateLinesTable() As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add("Barcode", GetType(String))
        dt.Columns.Add("Qty", GetType(Decimal))
        dt.Columns.Add("BookQty", GetType(Decimal))
        dt.Columns.Add("UnitCost", GetType(Decimal))
        ' Making Barcode the primary key rejects a second row with the same barcode with a
        ' ConstraintException and disallows null barcodes, so each barcode appears once per
        ' structured table.
        dt.PrimaryKey = New DataColumn() {dt.Columns("Barcode")}
        Return dt
    End Function

    ''' <summary>
    ''' Shared by Approve, Cancel, Post and Reverse, which all send the same three parameters.
    ''' </summary>
    Private Shared Sub AddIdParameters(cmd As SqlCommand, docID As Integer, userID As Integer, branch As Integer)
        cmd.Parameters.AddWithValue("@DocID", docID)
        cmd.Parameters.AddWithValue("@UserID", userID)
        cmd.Parameters.AddWithValue("@Branch", branch)
    End Sub

    Private Function Doc(action As String, fill As Action(Of SqlCommand)) As DataSet
        Return Run("SP_StockDoc", 120,
            Sub(cmd)
                ' @Action is added before the caller's parameters; every document operation shares
                ' the 120-second timeout.
                cmd.Parameters.AddWithValue("@Action", action)
                fill?.Invoke(cmd)
            End Sub)
    End Function

    Private Function Run(procedure As String, timeoutSeconds As Integer,
                         fill As Action(Of SqlCommand)) As DataSet
        Dim ds As New DataSet
        ' Each call opens its own connection from the shared connection string; no connection or
        ' command is kept between calls.
        Dim myCon As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlCommand = Nothing
        Dim adapter As New SqlDataAdapter
        Try
            cmd = New SqlCommand(procedure, myCon)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = timeoutSeconds
            fill?.Invoke(cmd)
            adapter.SelectCommand = cmd
            ' SqlDataAdapter.Fill opens the connection if it is closed and restores its state
            ' afterwards, so no explicit Open is needed before it.
            adapter.Fill(ds)
        Catch ex As Exception
            ' Throw rethrows the same exception with its stack intact; when filling fails the
            ' OpenAndCloseConn call below is not reached.
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(myCon, cmd)
        Return ds
    End Function

    ''' <summary>
    ''' For any nullable value type: a value of 5 is boxed and sent as 5, Nothing becomes
    ''' DBNull.Value.
    ''' </summary>
    Private Shared Function Nz(Of T As Structure)(value As T?) As Object
        Return If(value.HasValue, CObj(value.Value), DBNull.Value)
    End Function

    Private Shared Function Nz(value As String) As Object
        ' Strings are trimmed before sending, so "  A12 " is sent as "A12", while Nothing, "" or "
        ' " all become DBNull.Value.
        Return If(value Is Nothing OrElse value.Trim.Length = 0, CObj(DBNull.Value), value.Trim)
    End Function

End Class
