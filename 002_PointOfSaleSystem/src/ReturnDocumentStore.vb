' Keeps return documents for an original invoice in two SQL Server tables, a header carrying
' tax-submission state and its numbered lines, and creates both tables on first use. Create writes
' a header and its lines in one transaction. Load reads them back into a ReturnDocument and adds
' flags derived from the original invoice and its submission record. PendingFor and
' InvoicesWithPendingReturns list returns whose status is not accepted, and RecordAttempt stores
' each submission outcome. Every public member opens its own connection, and all but
' InvoicesWithPendingReturns run EnsureSchema first.
Option Strict On
Option Explicit On

Imports GeneralApp
Imports System.Data.SqlClient
''' <summary>
''' مستندات المرتجع المرتبطة بالفاتورة الأصلية. لكل مرتجع حالته وUUID
''' وQR الخاص به، ويبقى معلّقًا حتى يُقبل.
''' </summary>
Public NotInheritable Class ReturnDocumentStore

    ''' <summary>
    ''' Shared across the process: once set, the DDL is never sent again, even on a different
    ''' connection or database.
    ''' </summary>
    Private Shared _schemaReady As Boolean = False
    Private Shared ReadOnly _gate As New Object()

    ''' <summary>
    ''' The private constructor blocks instances, so callers use only the Shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Double-checked locking: the outer test skips the lock on the hot path, and the inner test
    ''' stops a second thread from running the DDL again. The flag is set only after ExecuteNonQuery
    ''' succeeds, so a failed setup is retried on the next call. The connection must already be
    ''' open.
    ''' </summary>
    Private Shared Sub EnsureSchema(con As SqlConnection)
        If _schemaReady Then Return
        SyncLock _gate
            If _schemaReady Then Return
            ' The lines table has its own existence check outside the header block, so it is still
            ' created when the header table already exists. New headers default to TaxStatus 0,
            ' Attempts 0 and a lower-case NEWID UUID.
            Const sql As String =
                "IF OBJECT_ID(N'dbo.Tbl_ReturnDocuments', N'U') IS NULL " &
                "BEGIN " &
                " CREATE TABLE dbo.Tbl_ReturnDocuments ( " &
                " ReturnID int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Tbl_ReturnDocuments PRIMARY KEY, " &
                " OriginalInvoiceID int NOT NULL, PointNo int NULL, UserID int NULL, ReturnDate date NOT NULL, " &
                " UUID char(36) NOT NULL CONSTRAINT DF_RetDoc_UUID DEFAULT (LOWER(CONVERT(char(36), NEWID()))), " &
                " TaxStatus tinyint NOT NULL CONSTRAINT DF_RetDoc_Status DEFAULT (0), " &
                " Attempts int NOT NULL CONSTRAINT DF_RetDoc_Attempts DEFAULT (0), " &
                " LastHttpStatus int NULL, LastError nvarchar(2000) NULL, ResponseBody nvarchar(max) NULL, " &
                " QR_Code nvarchar(max) NULL, " &
                " CreatedUtc datetime2(0) NOT NULL CONSTRAINT DF_RetDoc_Created DEFAULT (SYSUTCDATETIME()), " &
                " LastAttemptUtc datetime2(0) NULL, AcceptedUtc datetime2(0) NULL); " &
                "CREATE INDEX IX_RetDoc_Original ON dbo.Tbl_ReturnDocuments (OriginalInvoiceID); " &
                "CREATE INDEX IX_RetDoc_Status ON dbo.Tbl_ReturnDocuments (TaxStatus);" &
                "END; " &
                "IF OBJECT_ID(N'dbo.Tbl_ReturnDocumentLines', N'U') IS NULL " &
                " CREATE TABLE dbo.Tbl_ReturnDocumentLines ( " &
                " ReturnID int NOT NULL, IndexRow int NOT NULL, Barcode nvarchar(100) NULL, ItemDesc nvarchar(400) NULL, " &
                " Qty decimal(19,9) NOT NULL, Price decimal(19,9) NOT NULL, TaxPer decimal(19,9) NOT NULL, " &
                " DisVal decimal(19,9) NOT NULL CONSTRAINT DF_RetLine_Dis DEFAULT (0), " &
                " CONSTRAINT PK_Tbl_ReturnDocumentLines PRIMARY KEY (ReturnID, IndexRow), " &
                " CONSTRAINT FK_RetLine_Doc FOREIGN KEY (ReturnID) REFERENCES dbo.Tbl_ReturnDocuments (ReturnID));"
            Using setup As New SqlCommand(sql, con)
                setup.ExecuteNonQuery()
            End Using
            _schemaReady = True
        End SyncLock
    End Sub

    ''' <summary>ينشئ مستند مرتجع بأسطره داخل معاملة واحدة ويرجع رقمه.</summary>
    Public Shared Function Create(originalInvoiceId As Integer, pointNo As Integer,
                                  userId As Integer, returnDate As Date,
                                  lines As DataTable) As Integer
        ' Rejects Nothing or an empty table before any connection is opened, so no header is ever
        ' stored without lines.
        If lines Is Nothing OrElse lines.Rows.Count = 0 Then
            Throw New ArgumentException(UiText.T("مرتجع بلا أسطر"))
        End If
        Using con As New SqlConnection(Connection.ConStr)
            con.Open()
            EnsureSchema(con)
            ' If any insert throws, the transaction is disposed without Commit and rolls back,
            ' which leaves no orphan header.
            Using tran = con.BeginTransaction()
                Dim returnId As Integer
                Using cmd As New SqlCommand(
                    "INSERT INTO dbo.Tbl_ReturnDocuments (OriginalInvoiceID, PointNo, UserID, ReturnDate) " &
                    "VALUES (@inv, @pt, @usr, @dt); SELECT CAST(SCOPE_IDENTITY() AS int);", con, tran)
                    cmd.Parameters.AddWithValue("@inv", originalInvoiceId)
                    cmd.Parameters.AddWithValue("@pt", pointNo)
                    cmd.Parameters.AddWithValue("@usr", userId)
                    cmd.Parameters.AddWithValue("@dt", returnDate.Date)
                    ' SCOPE_IDENTITY returns the identity created by this INSERT in this scope, so
                    ' another session's insert does not affect it.
                    returnId = CInt(cmd.ExecuteScalar())
                End Using
                Dim index As Integer = 0
                For Each row As DataRow In lines.Rows
                    ' IndexRow is 1-based and follows the DataTable's row order. With three rows,
                    ' the values are 1, 2 and 3, which also satisfies the (ReturnID, IndexRow)
                    ' key.
                    index += 1
                    Using cmd As New SqlCommand(
                        "INSERT INTO dbo.Tbl_ReturnDocumentLines " &
                        "(ReturnID, IndexRow, Barcode, ItemDesc, Qty, Price, TaxPer, DisVal) " &
                        "VALUES (@id, @ix, @bc, @ds, @q, @p, @t, @d);", con, tran)
                        cmd.Parameters.AddWithValue("@id", returnId)
                        cmd.Parameters.AddWithValue("@ix", index)
                        cmd.Parameters.AddWithValue("@bc", Convert.ToString(row("ProductBarcode")))
                        cmd.Parameters.AddWithValue("@ds", Convert.ToString(row("PtoductsDesc")))
                        ' CDec throws on a DBNull or non-numeric cell, and that rolls back the
                        ' whole document.
                        cmd.Parameters.AddWithValue("@q", CDec(row("Qty")))
                        cmd.Parameters.AddWithValue("@p", CDec(row("Price")))
                        cmd.Parameters.AddWithValue("@t", CDec(row("TaxPer")))
                        cmd.Parameters.AddWithValue("@d", CDec(row("DisVal")))
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                tran.Commit()
                Return returnId
            End Using
        End Using
    End Function

    ''' <summary>
    ''' In-memory view of one return, filled only by Load: stored header and lines plus three flags
    ''' computed from the original invoice when it is loaded.
    ''' </summary>
    Public NotInheritable Class ReturnDocument
        Public ReturnID As Integer
        Public OriginalInvoiceID As Integer
        Public PointNo As Integer
        Public ReturnDate As Date
        Public UUID As String
        Public TaxStatus As Integer
        Public Lines As DataTable
        ''' <summary>enInvoiceTypeTransfer: InvoiceRetrun when the original has been sent to the tax
        ''' system (it has a submission row), else InvoiceRetrunWithoutInvoiceReference.</summary>
        Public Mode As Integer
        ''' <summary>The original invoice row itself is saved as a return (InvoiceType 2).</summary>
        Public OriginalIsExplicitReturn As Boolean
        ''' <summary>Every line of the original is returned in full (a ticked line's ReurnQty reaches Qty).</summary>
        Public FullRefund As Boolean
    End Class

    Public Shared Function Load(returnId As Integer) As ReturnDocument
        Using con As New SqlConnection(Connection.ConStr)
            con.Open()
            EnsureSchema(con)
            Dim head As ReturnDocument = Nothing
            Using cmd As New SqlCommand(
                "SELECT ReturnID, OriginalInvoiceID, ISNULL(PointNo, 0), ReturnDate, UUID, TaxStatus " &
                "FROM dbo.Tbl_ReturnDocuments WHERE ReturnID = @id;", con)
                cmd.Parameters.AddWithValue("@id", returnId)
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    ' An unknown returnId gives Nothing before any other query runs.
                    If Not reader.Read() Then Return Nothing
                    head = New ReturnDocument With {
                        .ReturnID = reader.GetInt32(0),
                        .OriginalInvoiceID = reader.GetInt32(1),
                        .PointNo = reader.GetInt32(2),
                        .ReturnDate = reader.GetDateTime(3),
                        .UUID = reader.GetString(4).Trim(),
                        .TaxStatus = CInt(reader.GetByte(5))}
                End Using
            End Using
            ' @sent becomes 1 when any submission row exists for the original, whatever its
            ' Status. If the submissions table does not exist, @sent stays 0. The third value is 1
            ' only if the original has at least one line with Recycle = 'False' and every such
            ' line is fully returned. For example, a ticked line with Qty 3 and ReurnQty 3 passes,
            ' but an unticked line with Qty 2 counts as 0 < 2 and makes it 0.
            Using cmd As New SqlCommand(
                "DECLARE @sent bit = 0; " &
                "IF OBJECT_ID(N'dbo.Tbl_TaxSubmissions', N'U') IS NOT NULL " &
                " SELECT @sent = 1 FROM dbo.Tbl_TaxSubmissions WHERE InvoiceID = @orig; " &
                "SELECT @sent, " &
                " CAST(CASE WHEN EXISTS (SELECT 1 FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @orig AND InvoiceType = 2) THEN 1 ELSE 0 END AS bit), " &
                " CAST(CASE WHEN EXISTS (SELECT 1 FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @orig AND Recycle = 'False') " &
                "  AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @orig AND Recycle = 'False' AND CASE WHEN IsReturnCheck = 1 THEN ISNULL(ReurnQty, 0) ELSE 0 END < Qty) " &
                "  THEN 1 ELSE 0 END AS bit);", con)
                cmd.Parameters.AddWithValue("@orig", head.OriginalInvoiceID)
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    ' This SELECT has no FROM, so it always yields exactly one row and the result
                    ' of Read need not be checked.
                    reader.Read()
                    head.Mode = CInt(If(reader.GetBoolean(0), enInvoiceTypeTransfer.InvoiceRetrun, enInvoiceTypeTransfer.InvoiceRetrunWithoutInvoiceReference))
                    head.OriginalIsExplicitReturn = reader.GetBoolean(1)
                    head.FullRefund = reader.GetBoolean(2)
                End Using
            End Using
            ' Rows.Add places values by position, so their order must match the columns of the
            ' table that TaxRepost.NewDetailsTable returns.
            head.Lines = TaxRepost.NewDetailsTable()
            Using cmd As New SqlCommand(
                "SELECT IndexRow, Barcode, Qty, Price, TaxPer, DisVal, ItemDesc " &
                "FROM dbo.Tbl_ReturnDocumentLines WHERE ReturnID = @id ORDER BY IndexRow;", con)
                cmd.Parameters.AddWithValue("@id", returnId)
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        Dim lngQty As Decimal = reader.GetDecimal(2)
                        Dim lngPrice As Decimal = reader.GetDecimal(3)
                        ' Decimal columns become Double here. The last value is Qty × Price
                        ' computed in Decimal before the conversion, for example 2 × 1.5 = 3.0,
                        ' with no discount taken off.
                        head.Lines.Rows.Add(reader.GetInt32(0), Convert.ToString(reader(1)),
                                            CDbl(lngQty), CDbl(lngPrice),
                                            CDbl(reader.GetDecimal(4)), 0.0, CDbl(reader.GetDecimal(5)),
                                            Convert.ToString(reader(6)), CDbl(lngQty * lngPrice))
                    End While
                End Using
            End Using
            Return head
        End Using
    End Function

    ''' <summary>المرتجعات غير المقبولة بعد للفاتورة الأصلية.</summary>
    Public Shared Function PendingFor(originalInvoiceId As Integer) As List(Of Integer)
        Dim result As New List(Of Integer)
        Using con As New SqlConnection(Connection.ConStr)
            con.Open()
            EnsureSchema(con)
            Using cmd As New SqlCommand(
                "SELECT ReturnID FROM dbo.Tbl_ReturnDocuments " &
                "WHERE OriginalInvoiceID = @id AND TaxStatus <> 1 ORDER BY ReturnID;", con)
                cmd.Parameters.AddWithValue("@id", originalInvoiceId)
                Using reader = cmd.ExecuteReader()
                    While reader.Read()
                        result.Add(reader.GetInt32(0))
                    End While
                End Using
            End Using
        End Using
        Return result
    End Function

    ''' <summary>الفواتير التي لها مرتجع لم يُقبل بعد ضمن فترة التاريخ.
    ''' ترجع مجموعة فارغة إن لم يوجد الجدول بعد.</summary>
    Public Shared Function InvoicesWithPendingReturns(fromDate As Date, toDate As Date) As HashSet(Of Integer)
        Dim result As New HashSet(Of Integer)()
        Using con As New SqlConnection(Connection.ConStr)
            con.Open()
            ' Uses TableExists instead of EnsureSchema, so this read never creates tables and
            ' returns an empty set when the table is missing.
            If Not TableExists(con) Then Return result
            Using cmd As New SqlCommand(
                "SELECT DISTINCT OriginalInvoiceID FROM dbo.Tbl_ReturnDocuments " &
                "WHERE TaxStatus <> 1 AND ReturnDate >= @f AND ReturnDate <= @t;", con)
                cmd.Parameters.AddWithValue("@f", fromDate.Date)
                cmd.Parameters.AddWithValue("@t", toDate.Date)
                Using reader = cmd.ExecuteReader()
                    While reader.Read()
                        result.Add(reader.GetInt32(0))
                    End While
                End Using
            End Using
        End Using
        Return result
    End Function

    Private Shared Function TableExists(con As SqlConnection) As Boolean
        Using cmd As New SqlCommand("SELECT OBJECT_ID(N'dbo.Tbl_ReturnDocuments', N'U');", con)
            ' OBJECT_ID yields SQL NULL for a missing table, and ExecuteScalar returns that as
            ' DBNull.
            Return Not IsDBNull(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Writes 1 for accepted and 2 for failed, matching TaxSubmissionStore.SubmissionStatus. An
    ''' unknown returnId updates zero rows and raises no error.
    ''' </summary>
    Public Shared Sub RecordAttempt(returnId As Integer, accepted As Boolean, httpStatus As Integer?,
                                    responseBody As String, errorText As String, qrCode As String)
        Using con As New SqlConnection(Connection.ConStr)
            con.Open()
            EnsureSchema(con)
            Using cmd As New SqlCommand(
                "UPDATE dbo.Tbl_ReturnDocuments SET " &
                " TaxStatus = @status, Attempts = Attempts + 1, LastHttpStatus = @http, " &
                "LastError = @err, ResponseBody = @body, LastAttemptUtc = SYSUTCDATETIME(), " &
                "QR_Code = CASE WHEN @status = 1 THEN @qr ELSE QR_Code END, " &
                "AcceptedUtc = CASE WHEN @status = 1 THEN SYSUTCDATETIME() ELSE AcceptedUtc END " &
                "WHERE ReturnID = @id;", con)
                cmd.Parameters.AddWithValue("@id", returnId)
                cmd.Parameters.AddWithValue("@status", CByte(If(accepted, TaxSubmissionStore.SubmissionStatus.Accepted, TaxSubmissionStore.SubmissionStatus.Failed)))
                cmd.Parameters.AddWithValue("@http", If(httpStatus.HasValue, CType(httpStatus.Value, Object), DBNull.Value))
                ' An empty or Nothing error is stored as NULL. Longer text is cut to the 2000
                ' characters that the LastError column holds.
                cmd.Parameters.AddWithValue("@err", If(String.IsNullOrEmpty(errorText), CObj(DBNull.Value),
                    CObj(If(errorText.Length <= 2000, errorText, errorText.Substring(0, 2000)))))
                ' Only Nothing becomes NULL, so an empty response body is stored as an empty
                ' string.
                cmd.Parameters.AddWithValue("@body", If(responseBody Is Nothing, CObj(DBNull.Value), CObj(responseBody)))
                cmd.Parameters.AddWithValue("@qr", If(String.IsNullOrEmpty(qrCode), CObj(DBNull.Value), CObj(qrCode)))
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Class
