' Wraps the purchase stored procedures so callers can save, load, list, delete and convert
' purchase documents, preview and post receipts, compare and award supplier quotations, and link
' invoices to orders. Every method builds its own connection from GeneralApp.Connection.ConStr, so
' calls share no state and need no set order. Document lines and quotation awards travel as
' table-valued parameters, so the tables passed to Save and Award should come from the shared
' CreateLinesTable and CreateAwardTable factories. Load, List and Delete go through one private
' Query helper that leaves out any parameter still holding its sentinel. Every error is rethrown
' to the caller unchanged.
Imports System.Data
Imports System.Data.SqlClient

Public Class DA_PurchaseDocument

    ''' <summary>
    ''' Builds an empty table shaped for the dbo.PurchaseLineType parameter. SqlClient binds
    ''' table-valued parameter columns by position, not by name, so adding, removing or reordering
    ''' columns here must match the server type exactly.
    ''' </summary>
    Public Shared Function CreateLinesTable() As DataTable
        Dim dt As New DataTable("PurchaseLineType")
        dt.Columns.Add("IndexRow", GetType(Integer))
        dt.Columns.Add("ProductBarcode", GetType(String))
        dt.Columns.Add("ProductsDesc", GetType(String))
        dt.Columns.Add("Qty", GetType(Double))
        dt.Columns.Add("UnitPrice", GetType(Double))
        dt.Columns.Add("Total", GetType(Double))
        dt.Columns.Add("LineStoreID", GetType(Integer))
        dt.Columns.Add("LineRequiredDate", GetType(Date))
        dt.Columns.Add("GroupID", GetType(Integer))
        dt.Columns.Add("SourceIndexRow", GetType(Integer))
        Return dt
    End Function

    ' ============================================================
    '  Save — sends header and lines to SP_PurchaseDocument.
    '  Returns the InvoiceID on success, -1 if none comes back.
    '  Throws on failure so the caller can show the error.
    ' ============================================================
    Public Function Save(header As Dictionary(Of String, Object),
                         lines As DataTable) As Integer
        ' Each call makes a new connection and opens it only just before running, so anything that
        ' fails while the parameters are built never reaches the server.
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand = Nothing
        Try
            cmd = New SqlClient.SqlCommand("SP_PurchaseDocument", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 90
            cmd.Parameters.AddWithValue("@Type", "Save")
            ' Each header key becomes a parameter name prefixed with @, so a key spelled unlike
            ' the procedure's parameter makes the call fail. Nothing values go out as DBNull, so
            ' the procedure sees SQL NULL rather than a missing parameter. The header must not
            ' carry the keys Type or Lines, which are already used.
            For Each kvp In header
                cmd.Parameters.AddWithValue("@" & kvp.Key,
                    If(kvp.Value Is Nothing, DBNull.Value, kvp.Value))
            Next
            Dim tvp = cmd.Parameters.AddWithValue("@Lines", lines)
            tvp.SqlDbType = SqlDbType.Structured
            tvp.TypeName = "dbo.PurchaseLineType"

            con.Open()
            ' ExecuteScalar reads only the first column of the first row. No rows give Nothing and
            ' a NULL cell gives DBNull, and both map to -1 below.
            Dim result As Object = cmd.ExecuteScalar()
            con.Close()

            If result Is Nothing OrElse IsDBNull(result) Then Return -1
            Return Convert.ToInt32(result)
        Catch ex As Exception
            ' Closes only a connection that is still open, so a failure during Open, or after the
            ' normal Close, skips a second close. A bare Throw keeps the original stack trace.
            If con.State = ConnectionState.Open Then con.Close()
            Throw
        End Try
    End Function

    Public Function Load(invoiceID As Integer, typeID As Integer) As DataSet
        ' Passing -1 as branchID makes Query leave out @BranchID.
        Return Query("Load", invoiceID, typeID, -1)
    End Function

    Public Function List(typeID As Integer, branchID As Integer) As DataTable
        ' The DataSet holds no tables when the procedure returns no result set, so an empty
        ' DataTable is handed back rather than indexing Tables(0) and failing.
        Dim ds = Query("List", -1, typeID, branchID)
        If ds.Tables.Count = 0 Then Return New DataTable()
        Return ds.Tables(0)
    End Function

    Public Sub Delete(invoiceID As Integer, typeID As Integer)
        ' Any result sets from the delete are ignored, so only an exception signals failure.
        Query("Delete", invoiceID, typeID, -1)
    End Sub

    ' ============================================================
    '  ConvertDocument — calls SP_PurchaseConvert and returns the
    '  new InvoiceID, -1 if none comes back.
    ' ============================================================
    Public Function ConvertDocument(sourceInvoiceID As Integer,
                                    sourceTypeID As Integer,
                                    targetTypeID As Integer,
                                    userID As Integer,
                                    supplierID As Object,
                                    Optional expectedDate As Date? = Nothing,
                                    Optional paymentTerms As String = Nothing,
                                    Optional deliveryTerms As String = Nothing) As Integer
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand = Nothing
        Try
            cmd = New SqlClient.SqlCommand("SP_PurchaseConvert", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 90
            cmd.Parameters.AddWithValue("@SourceInvoiceID", sourceInvoiceID)
            cmd.Parameters.AddWithValue("@SourceTypeID", sourceTypeID)
            cmd.Parameters.AddWithValue("@TargetTypeID", targetTypeID)
            cmd.Parameters.AddWithValue("@UserID", userID)
            cmd.Parameters.AddWithValue("@SupplierID", If(supplierID Is Nothing, CObj(DBNull.Value), supplierID))
            ' CObj gives both branches of each If the common type Object, since Date and DBNull
            ' share no type. Blank or whitespace-only terms are sent as NULL, not as empty
            ' strings.
            cmd.Parameters.AddWithValue("@ExpectedDate", If(expectedDate.HasValue, CObj(expectedDate.Value), CObj(DBNull.Value)))
            cmd.Parameters.AddWithValue("@PaymentTerms", If(String.IsNullOrWhiteSpace(paymentTerms), CObj(DBNull.Value), CObj(paymentTerms)))
            cmd.Parameters.AddWithValue("@DeliveryTerms", If(String.IsNullOrWhiteSpace(deliveryTerms), CObj(DBNull.Value), CObj(deliveryTerms)))

            con.Open()
            Dim result As Object = cmd.ExecuteScalar()
            con.Close()

            If result Is Nothing OrElse IsDBNull(result) Then Return -1
            Return Convert.ToInt32(result)
        Catch ex As Exception
            If con.State = ConnectionState.Open Then con.Close()
            Throw
        End Try
    End Function

    ' ============================================================
    '  Receipt helpers — preview & post via SP_PurchaseReceipt.
    ' ============================================================
    Public Function ReceiptPreview(receiptID As Integer) As DataTable
        ' Passing -1 as userID keeps @UserID out of the call, so a preview runs without a user.
        Return ReceiptCommand("Preview", receiptID, -1)
    End Function

    Public Sub ReceiptPost(receiptID As Integer, userID As Integer)
        ' The table returned by the post is discarded.
        Me.ReceiptCommand("Post", receiptID, userID)
    End Sub

    ''' <summary>
    ''' Shared by preview and post, with a 180-second timeout, twice the one most document calls
    ''' use.
    ''' </summary>
    Private Function ReceiptCommand(type As String, receiptID As Integer, userID As Integer) As DataTable
        Dim dt As New DataTable()
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim da As New SqlClient.SqlDataAdapter()
        Try
            cmd = New SqlClient.SqlCommand("SP_PurchaseReceipt", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 180
            cmd.Parameters.AddWithValue("@Type", type)
            cmd.Parameters.AddWithValue("@InvoiceID", receiptID)
            ' Any negative userID leaves the parameter out, not only -1.
            If userID >= 0 Then cmd.Parameters.AddWithValue("@UserID", userID)
            da.SelectCommand = cmd
            ' Fill opens the closed connection itself and closes it again when done, which is why
            ' no explicit Open appears here.
            da.Fill(dt)
        Catch ex As Exception
            Throw
        End Try
        ' Reached only after a fill succeeds, because the Catch rethrows before getting here.
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Fill into a DataTable keeps only the first result set that SP_PurchaseProgress returns.
    ''' </summary>
    Public Function Progress(invoiceID As Integer, typeID As Integer) As DataTable
        Dim dt As New DataTable()
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter()
        Try
            cmd = New SqlClient.SqlCommand("SP_PurchaseProgress", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 90
            cmd.Parameters.AddWithValue("@InvoiceID", invoiceID)
            cmd.Parameters.AddWithValue("@TypeID", typeID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Fills a DataSet rather than a single table, so each result set the comparison procedure
    ''' returns becomes its own table, in order.
    ''' </summary>
    Public Function Comparison(rfqID As Integer) As DataSet
        Dim ds As New DataSet()
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter()
        Try
            cmd = New SqlClient.SqlCommand("SP_QuotationComparison", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 90
            cmd.Parameters.AddWithValue("@RfqID", rfqID)
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As Exception
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return ds
    End Function

    ''' <summary>
    ''' Shapes the dbo.QuotationAwardType parameter, bound by position like CreateLinesTable. Each
    ''' row pairs a product barcode with a quotation ID.
    ''' </summary>
    Public Shared Function CreateAwardTable() As DataTable
        Dim dt As New DataTable("QuotationAwardType")
        dt.Columns.Add("ProductBarcode", GetType(String))
        dt.Columns.Add("QuotationID", GetType(Integer))
        Return dt
    End Function

    Public Function Award(rfqID As Integer, userID As Integer, awards As DataTable) As DataTable
        Dim dt As New DataTable()
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter()
        Try
            cmd = New SqlClient.SqlCommand("SP_QuotationAward", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 180
            cmd.Parameters.AddWithValue("@RfqID", rfqID)
            cmd.Parameters.AddWithValue("@UserID", userID)
            ' Sent as a structured parameter, so the whole awards table reaches the procedure in
            ' one call. Only the first result set comes back to the caller.
            Dim p = cmd.Parameters.AddWithValue("@Awards", awards)
            p.SqlDbType = SqlDbType.Structured
            p.TypeName = "dbo.QuotationAwardType"
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    ' ============================================================
    '  LinkInvoice — links an invoice to a purchase order via
    '  SP_PurchaseLinkInvoice and returns its result.
    ' ============================================================
    Public Function LinkInvoice(invoiceID As Integer, poID As Integer, userID As Integer) As DataTable
        ' The caller reads any outcome of the link from the first result set returned here.
        Dim dt As New DataTable()
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter()
        Try
            cmd = New SqlClient.SqlCommand("SP_PurchaseLinkInvoice", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 90
            cmd.Parameters.AddWithValue("@InvoiceID", invoiceID)
            cmd.Parameters.AddWithValue("@PoID", poID)
            cmd.Parameters.AddWithValue("@UserID", userID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Runs ExecuteScalar only to execute the call and drops its result. On failure it closes the
    ''' connection and rethrows, the same way Save does.
    ''' </summary>
    Public Sub SetQuotationPrice(quotationID As Integer, productBarcode As String, unitPrice As Double)
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand = Nothing
        Try
            cmd = New SqlClient.SqlCommand("SP_QuotationSetPrice", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 60
            cmd.Parameters.AddWithValue("@QuotationID", quotationID)
            cmd.Parameters.AddWithValue("@ProductBarcode", productBarcode)
            cmd.Parameters.AddWithValue("@UnitPrice", unitPrice)
            con.Open()
            cmd.ExecuteScalar()
            con.Close()
        Catch ex As Exception
            If con.State = ConnectionState.Open Then con.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Takes the QuotationID from the first row that the procedure returns, so that result must
    ''' include a column of that name.
    ''' </summary>
    Public Function EnsureQuotation(rfqID As Integer, supplierID As Integer, userID As Integer) As Integer
        Dim dt As New DataTable()
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter()
        Try
            cmd = New SqlClient.SqlCommand("SP_QuotationEnsure", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 90
            cmd.Parameters.AddWithValue("@RfqID", rfqID)
            cmd.Parameters.AddWithValue("@SupplierID", supplierID)
            cmd.Parameters.AddWithValue("@UserID", userID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        ' No rows or a NULL QuotationID both yield -1, while a result with no QuotationID column
        ' throws here.
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)("QuotationID")) Then Return -1
        Return Convert.ToInt32(dt.Rows(0)("QuotationID"))
    End Function

    Public Function Related(invoiceID As Integer, typeID As Integer) As DataTable
        Dim dt As New DataTable()
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter()
        Try
            cmd = New SqlClient.SqlCommand("SP_PurchaseRelated", con)
            ' No CommandTimeout is set, so this call uses the SqlCommand default of 30 seconds.
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@InvoiceID", invoiceID)
            cmd.Parameters.AddWithValue("@TypeID", typeID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    Private Function Query(type As String, invoiceID As Integer, typeID As Integer, branchID As Integer) As DataSet
        Dim ds As New DataSet()
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter()
        Try
            cmd = New SqlClient.SqlCommand("SP_PurchaseDocument", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 90
            cmd.Parameters.AddWithValue("@Type", type)
            ' Example: List(3, 7) passes invoiceID -1, so only @Type='List', @TypeID=3 and
            ' @BranchID=7 are sent. Load(12, 2) sends @Type, @InvoiceID=12 and @TypeID=2, with no
            ' @BranchID.
            If invoiceID >= 0 Then cmd.Parameters.AddWithValue("@InvoiceID", invoiceID)
            If typeID >= 0 Then cmd.Parameters.AddWithValue("@TypeID", typeID)
            ' Unlike the two checks above, only exactly -1 leaves out @BranchID, so -2 or any
            ' other negative number is still sent.
            If branchID <> -1 Then cmd.Parameters.AddWithValue("@BranchID", branchID)
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As Exception
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return ds
    End Function

End Class
