Option Strict On
Option Explicit On

Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports GeneralApp
Imports Newtonsoft.Json.Linq

''' <summary>
''' جانب الخادم لتسليم الضرائب. يحفظ نتيجة كل محاولة إرسال والرد كاملًا،
''' ويحدد مجلد نسخ ملفات الفواتير المُرسَلة على القرص.
'''
''' جدول الهدف على SQL Server:
'''
'''   IF OBJECT_ID(N'dbo.Tbl_TaxSubmissions', N'U') IS NULL
'''   CREATE TABLE dbo.Tbl_TaxSubmissions (
'''       InvoiceID       int            NOT NULL CONSTRAINT PK_Tbl_TaxSubmissions PRIMARY KEY,
'''       UUID            char(36)       NOT NULL,
'''       Status          tinyint        NOT NULL CONSTRAINT DF_TaxSub_Status DEFAULT (0),
'''       Attempts        int            NOT NULL CONSTRAINT DF_TaxSub_Attempts DEFAULT (0),
'''       Endpoint        nvarchar(200)  NULL,
'''       LastHttpStatus  int            NULL,
'''       LastError       nvarchar(2000) NULL,
'''       ResponseBody    nvarchar(max)  NULL,
'''       CreatedUtc      datetime2(0)   NOT NULL CONSTRAINT DF_TaxSub_Created DEFAULT (SYSUTCDATETIME()),
'''       LastAttemptUtc  datetime2(0)   NULL,
'''       AcceptedUtc     datetime2(0)   NULL,
'''       DocTotal        decimal(19,9)  NULL
'''   );
''' </summary>
Public NotInheritable Class TaxSubmissionStore

    ''' <summary>
    ''' Shared per process, so the CREATE check runs at most once per run. It is set only after the
    ''' DDL succeeds, so a failed DDL is retried on the next call.
    ''' </summary>
    Private Shared _schemaReady As Boolean = False
    Private Shared ReadOnly _gate As New Object()

    Private Sub New()
    End Sub

    ''' <summary>نقطة نهاية الإنتاج. يمكن تجاوزها من app.config
    ''' (مفتاح JoFotaraApiUrl) للبيئات التجريبية.</summary>
    Public Const ProductionUrl As String = "https://backend.jofotara.gov.jo/core/invoices/"

    ''' <summary>نقطة النهاية المُستعمَلة فعلًا.</summary>
    Public Shared ReadOnly Property ApiUrl As String
        Get
            ' A blank or whitespace-only JoFotaraApiUrl setting falls back to production. Any
            ' other value is used after trimming.
            Dim configured = ConfigurationManager.AppSettings("JoFotaraApiUrl")
            If String.IsNullOrWhiteSpace(configured) Then Return ProductionUrl
            Return configured.Trim()
        End Get
    End Property

    ''' <summary>هل النقطة المعتمدة هي الإنتاج الفعلي.</summary>
    Public Shared ReadOnly Property IsProduction As Boolean
        Get
            ' Case and one trailing slash are ignored, so ".../core/invoices" in config still
            ' counts as production.
            Return String.Equals(ApiUrl.TrimEnd("/"c), ProductionUrl.TrimEnd("/"c),
                                 StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    ''' <summary>مجلد نسخ الفواتير التي أُرسلت (في مجلد البيانات).</summary>
    Public Shared ReadOnly Property TaxFileFolder As String
        Get
            ' CreateDirectory does nothing if the folder already exists, so every read of this
            ' property also guarantees the folder.
            Dim p = Path.Combine(StationFiles.DataFolder, "TaxFile")
            Directory.CreateDirectory(p)
            Return p
        End Get
    End Property

    ''' <summary>
    ''' Unlike TaxFileFolder, this path is never created here and may not exist.
    ''' </summary>
    Public Shared ReadOnly Property LegacyTaxFileFolder As String
        Get
            Return Path.Combine(Application.StartupPath, "TaxFile")
        End Get
    End Property

    ''' <summary>صيغة الأرقام داخل الـ UBL: أعلى دقة = 9 أرقام بعد الفاصلة،
    ''' نقطة، بلا فواصل.</summary>
    Public Shared Function Amt(value As Decimal) As String
        ' Math.Round on Decimal rounds half to even. For example, 0.1234567895 becomes
        ' "0.12345679", 10 becomes "10" and 1.50 becomes "1.5". Nine places matches the
        ' decimal(19,9) columns.
        Return Math.Round(value, 9).ToString("0.#########", CultureInfo.InvariantCulture)
    End Function

#Region "SCHEMA"

    ''' <summary>إنشاء الجدول عند أول حاجة له (Lazy) إن لم يكن موجودًا.</summary>
    Private Shared Sub EnsureSchema(con As SqlConnection)
        ' Lock-free fast path. The second check inside the lock stops two threads from both
        ' running the DDL.
        If _schemaReady Then Return
        SyncLock _gate
            If _schemaReady Then Return
            ' The trailing ALTER is a separate IF because CREATE is skipped when the table exists.
            ' It covers a table that exists without DocTotal.
            Const sql As String =
                "IF OBJECT_ID(N'dbo.Tbl_TaxSubmissions', N'U') IS NULL " &
                "CREATE TABLE dbo.Tbl_TaxSubmissions ( " &
                "InvoiceID int NOT NULL CONSTRAINT PK_Tbl_TaxSubmissions PRIMARY KEY, " &
                "UUID char(36) NOT NULL, " &
                "Status tinyint NOT NULL CONSTRAINT DF_TaxSub_Status DEFAULT (0), " &
                "Attempts int NOT NULL CONSTRAINT DF_TaxSub_Attempts DEFAULT (0), " &
                "Endpoint nvarchar(200) NULL, " &
                "LastHttpStatus int NULL, " &
                "LastError nvarchar(2000) NULL, " &
                "ResponseBody nvarchar(max) NULL, " &
                "CreatedUtc datetime2(0) NOT NULL CONSTRAINT DF_TaxSub_Created DEFAULT (SYSUTCDATETIME()), " &
                "LastAttemptUtc datetime2(0) NULL, " &
                "AcceptedUtc datetime2(0) NULL, " &
                "DocTotal decimal(19,9) NULL" &
                "); " &
                "IF COL_LENGTH(N'dbo.Tbl_TaxSubmissions', N'DocTotal') IS NULL " &
                "ALTER TABLE dbo.Tbl_TaxSubmissions ADD DocTotal decimal(19,9) NULL;"
            Using cmd As New SqlCommand(sql, con)
                cmd.ExecuteNonQuery()
            End Using
            _schemaReady = True
        End SyncLock
    End Sub

#End Region

#Region "UUID"

    ''' <summary>UUID ثابت لنفس الفاتورة عند كل إعادة إرسال.
    ''' ينشئه مرة واحدة عند أول إرسال.</summary>
    Public Shared Function GetOrCreateUuid(invoiceId As Integer) As String
        ' This only inserts when no row exists, then always selects the stored UUID. A resend
        ' therefore reuses the first UUID, and the new Guid below is discarded.
        Using con As New SqlConnection(Connection.ConStr)
            con.Open()
            EnsureSchema(con)
            Const sql As String =
                "IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_TaxSubmissions WHERE InvoiceID = @id) " &
                "  INSERT INTO dbo.Tbl_TaxSubmissions (InvoiceID, UUID) VALUES (@id, @uuid); " &
                "SELECT UUID FROM dbo.Tbl_TaxSubmissions WHERE InvoiceID = @id;"
            Using cmd As New SqlCommand(sql, con)
                cmd.Parameters.AddWithValue("@id", invoiceId)
                ' The "D" format is exactly 36 characters, which fits char(36).
                cmd.Parameters.AddWithValue("@uuid", Guid.NewGuid().ToString("D"))
                Return Convert.ToString(cmd.ExecuteScalar()).Trim()
            End Using
        End Using
    End Function

#End Region

#Region "STATUS"

    ''' <summary>
    ''' Stored in a tinyint column. The SQL elsewhere compares against literal 1, so these values
    ''' must not change. Pending is the column default for a row made by GetOrCreateUuid.
    ''' </summary>
    Public Enum SubmissionStatus
        Pending = 0
        Accepted = 1
        Failed = 2
    End Enum

    ''' <summary>حفظ نتيجة محاولة إرسال. يخزّن الرد كاملًا.</summary>
    Public Shared Sub RecordAttempt(invoiceId As Integer, accepted As Boolean,
                                    httpStatus As Integer?, responseBody As String,
                                    errorText As String, qrCode As String, docTotal As Decimal)
        ' UPDATE only. If GetOrCreateUuid has not created the row, nothing is written and no error
        ' is raised. Status and DocTotal always reflect the latest attempt.
        Using con As New SqlConnection(Connection.ConStr)
            con.Open()
            EnsureSchema(con)
            Const sql As String =
                "UPDATE dbo.Tbl_TaxSubmissions SET " &
                " Status = @status, Attempts = Attempts + 1, Endpoint = @ep, " &
                "LastHttpStatus = @http, LastError = @err, ResponseBody = @body, " &
                "LastAttemptUtc = SYSUTCDATETIME(), DocTotal = @total, " &
                "AcceptedUtc = CASE WHEN @status = 1 THEN SYSUTCDATETIME() ELSE AcceptedUtc END " &
                "WHERE InvoiceID = @id;"
            Using cmd As New SqlCommand(sql, con)
                cmd.Parameters.AddWithValue("@id", invoiceId)
                cmd.Parameters.AddWithValue("@total", docTotal)
                ' An attempt is stored as Accepted or Failed, never as Pending.
                cmd.Parameters.AddWithValue("@status", CByte(If(accepted, SubmissionStatus.Accepted, SubmissionStatus.Failed)))
                ' Stores the endpoint in effect, so rows show whether they went to production or a
                ' test URL.
                cmd.Parameters.AddWithValue("@ep", ApiUrl)
                cmd.Parameters.AddWithValue("@http", If(httpStatus.HasValue, CType(httpStatus.Value, Object), DBNull.Value))
                ' This is the private Left below. It truncates to the 2000 characters of
                ' LastError, and empty text is stored as NULL.
                cmd.Parameters.AddWithValue("@err", If(String.IsNullOrEmpty(errorText), CObj(DBNull.Value), CObj(Left(errorText, 2000))))
                ' The whole body is kept; AcceptedQr parses it later. Nothing becomes NULL, but an
                ' empty string is stored as is.
                cmd.Parameters.AddWithValue("@body", If(responseBody Is Nothing, CObj(DBNull.Value), CObj(responseBody)))
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>حفظ الـ QR في الفاتورة الأصلية. يرمي خطأً إن لم توجد
    ''' الفاتورة.</summary>
    Public Shared Sub WriteQr(invoiceId As Integer, qrCode As String)
        Using con As New SqlConnection(Connection.ConStr)
            con.Open()
            ' No EnsureSchema call here, because only Tbl_MasterInvoice is touched.
            Using cmd As New SqlCommand(
                "UPDATE dbo.Tbl_MasterInvoice SET QR_Code = @qr WHERE InvoiceID = @id;", con)
                cmd.Parameters.AddWithValue("@id", invoiceId)
                cmd.Parameters.AddWithValue("@qr", qrCode)
                If cmd.ExecuteNonQuery() = 0 Then
                    Throw New InvalidOperationException(UiText.T("لا فاتورة برقم ") & invoiceId)
                End If
            End Using
        End Using
    End Sub

    ''' <summary>الـ QR للفاتورة — يُستخلص من الرد المحفوظ.
    ''' Nothing إن لم تُقبل الفاتورة.</summary>
    Public Shared Function AcceptedQr(invoiceId As Integer) As String
        Using con As New SqlConnection(Connection.ConStr)
            con.Open()
            EnsureSchema(con)
            Using cmd As New SqlCommand(
                "SELECT ResponseBody FROM dbo.Tbl_TaxSubmissions WHERE InvoiceID = @id AND Status = 1;", con)
                cmd.Parameters.AddWithValue("@id", invoiceId)
                Dim body = cmd.ExecuteScalar()
                ' Nothing means no accepted row; DBNull means an accepted row with no stored body.
                If body Is Nothing OrElse IsDBNull(body) Then Return Nothing
                Try
                    Dim token = JObject.Parse(CStr(body))("EINV_QR")
                    If token Is Nothing Then Return Nothing
                    Return token.ToString().Trim()
                Catch ex As Exception
                    Return Nothing
                End Try
            End Using
        End Using
    End Function

    ''' <summary>UUID الفاتورة المقبولة وإجماليها المحفوظ وقت الإرسال.
    ''' يرجع Nothing إن لم تُقبل قط؛ الإجمالي الفارغ يُعاد 0.</summary>
    Public Shared Function AcceptedOriginal(invoiceId As Integer) As Tuple(Of String, Decimal)
        Using con As New SqlConnection(Connection.ConStr)
            con.Open()
            EnsureSchema(con)
            Using cmd As New SqlCommand(
                "SELECT UUID, DocTotal FROM dbo.Tbl_TaxSubmissions WHERE InvoiceID = @id AND Status = 1;", con)
                cmd.Parameters.AddWithValue("@id", invoiceId)
                Using reader = cmd.ExecuteReader()
                    If Not reader.Read() Then Return Nothing
                    ' DocTotal can be NULL, and NULL comes back as 0.
                    Dim total As Decimal = If(reader.IsDBNull(1), 0D, reader.GetDecimal(1))
                    Return Tuple.Create(reader.GetString(0).Trim(), total)
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Throws on Nothing, so callers check for empty first. With n = 2000, a 2500-character string
    ''' keeps its first 2000 characters.
    ''' </summary>
    Private Shared Function Left(s As String, n As Integer) As String
        Return If(s.Length <= n, s, s.Substring(0, n))
    End Function

#End Region

End Class
