' Talks to the subscription control server through SP_Public_* stored procedures and turns the
' returned rows into result objects. Each public call opens its own SqlConnection from
' DeploymentProfile.BuildControlConnectionString(), usually identifies this machine by
' MachineFingerprint.Get_(), runs one procedure, and reads either the first row or every row
' through the Get* helpers, which give defaults for missing or NULL columns. StartTrial and
' ReissueAccess produce a ProvisionResult whose ToPayload builds the LicensePayload, while
' SubmitPayment and FetchLicense send a payment request and retrieve license text keyed by the
' same fingerprint. Errors raised during the database work are caught and logged, then reported
' through a ByRef errorMessage, a Nothing result or an empty list.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports PointOfSale_System.PublicFunctions

Namespace Licensing
    ''' <summary>
    ''' مزوّد تجهيز النسخ والترخيص: يستدعي إجراءات SP_Public_* على خادم الاشتراكات
    ''' ويبني بيانات الترخيص من نتيجتها.
    ''' </summary>
    Public NotInheritable Class TenantProvisionSql


        ''' <summary>
        ''' With NotInheritable, the private constructor leaves the class usable only through its
        ''' Shared members.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Holds one row returned by SP_Public_NewTenant or SP_Public_ReissueAccess. ReadProvision
        ''' fills it.
        ''' </summary>
        Public Class ProvisionResult
            Public Property TenantId As Integer
            Public Property TenantCode As String
            Public Property CompanyName As String
            Public Property PlanCode As String
            Public Property IsDemo As Boolean
            Public Property ExpiresUtc As Date
            Public Property GraceDays As Integer
            ''' <summary>
            ''' Holds the tenant database server, name, login, password and certificate flag as read
            ''' from the row. ToPayload copies only the database name from it.
            ''' </summary>
            Public Property Db As TenantDbInfo

            ''' <summary>
            ''' Builds a fresh LicensePayload on every call. IssuedAtUtc, Fingerprint and Nonce come
            ''' from this machine at call time, not from the server row, so two calls on the same
            ''' result give different payloads.
            ''' </summary>
            Public Function ToPayload() As LicensePayload
                Dim payload As New LicensePayload
                payload.Version = 1
                payload.TenantId = TenantId
                payload.TenantCode = TenantCode
                payload.CompanyName = CompanyName
                ' A blank or Nothing PlanCode falls back to "DEMO". Kind depends only on IsDemo,
                ' so a row with IsDemo False and no plan code gives PlanCode "DEMO" with Kind
                ' "PAID".
                payload.PlanCode = If(String.IsNullOrWhiteSpace(PlanCode), "DEMO", PlanCode)
                payload.Kind = If(IsDemo, "DEMO", "PAID")
                ' The feature list is the same six entries whatever PlanCode or IsDemo hold.
                payload.Features = New String() {"POS", "REPORTS", "RESTAURANT", "MULTIBRANCH", "TAX", "SUPPORT"}
                payload.IssuedAtUtc = Date.UtcNow
                payload.ExpiresAtUtc = ExpiresUtc
                payload.GraceDays = GraceDays
                ' With one device and the current machine's fingerprint, the payload describes
                ' only the machine that builds it.
                payload.MaxDevices = 1
                payload.Fingerprint = MachineFingerprint.Get_()
                ' Db can be Nothing when a ProvisionResult is built without ReadProvision. In that
                ' case an empty database name is written instead of throwing.
                payload.DatabaseName = If(Db Is Nothing, String.Empty, Db.Database)
                ' Format "N" gives 32 hex digits with no hyphens. Two payloads for the same tenant
                ' therefore never share a nonce.
                payload.Nonce = Guid.NewGuid().ToString("N")
                Return payload
            End Function
        End Class

        ''' <summary>تسجيل نسخة تجريبية أو مدفوعة لهذا الجهاز.</summary>
        Public Shared Function StartTrial(companyName As String, phone As String, email As String,
                                          taxNumber As String, ByRef errorMessage As String,
                                          Optional planCode As String = "DEMO") As ProvisionResult
            ' Cleared first so a caller that receives a result sees an empty message instead of a
            ' leftover one.
            errorMessage = String.Empty
            ' Without a configured control server no connection is attempted. The caller gets
            ' Nothing plus a message.
            If Not DeploymentProfile.CanSelfProvision Then
                errorMessage = UiText.T("لم تُضبط بيانات خادم الاشتراكات في هذه النسخة.")
                Return Nothing
            End If

            Try
                Using connection As New SqlConnection(DeploymentProfile.BuildControlConnectionString())
                    Using command As New SqlCommand("dbo.SP_Public_NewTenant", connection)
                        command.CommandType = CommandType.StoredProcedure
                        ' Allows 180 seconds, far longer than the other calls here (60, 30 and 15
                        ' seconds).
                        command.CommandTimeout = 180
                        command.Parameters.AddWithValue("@CompanyName", companyName)
                        command.Parameters.AddWithValue("@Phone", phone)
                        ' A blank or whitespace email or tax number is sent as DBNull, so the
                        ' procedure receives NULL rather than an empty string. Company name and
                        ' phone are passed exactly as given.
                        command.Parameters.AddWithValue("@Email", If(Not String.IsNullOrWhiteSpace(email), CType(email, Object), DBNull.Value))
                        command.Parameters.AddWithValue("@TaxNumber", If(Not String.IsNullOrWhiteSpace(taxNumber), CType(taxNumber, Object), DBNull.Value))
                        ' Later calls (GetStatus, SubmitPayment, FetchLicense) send the same
                        ' fingerprint.
                        command.Parameters.AddWithValue("@Fingerprint", MachineFingerprint.Get_())
                        command.Parameters.AddWithValue("@MachineName", SafeMachineName())
                        command.Parameters.AddWithValue("@AppVersion", AppVersion())
                        ' Applies the same "DEMO" fallback as ToPayload, so an empty optional
                        ' argument still names a plan.
                        command.Parameters.AddWithValue("@PlanCode", If(String.IsNullOrWhiteSpace(planCode), "DEMO", planCode))

                        connection.Open()
                        Using reader = command.ExecuteReader()
                            ' Only the first row is read and any further rows are ignored. An
                            ' empty result set becomes a "no reply" message.
                            If Not reader.Read() Then
                                errorMessage = UiText.T("لم يصل ردّ من خادم الاشتراكات.")
                                Return Nothing
                            End If
                            Return ReadProvision(reader)
                        End Using
                    End Using
                End Using
            Catch sqlEx As SqlException
                ' SQL Server numbers user-defined errors raised with RAISERROR or THROW from 50000
                ' up, so those messages are shown as the procedure wrote them. Lower numbers, such
                ' as network or login failures, get a generic connectivity message. For example,
                ' error 50001 shows the server text, while error 53 shows the generic text.
                errorMessage = If(sqlEx.Number >= 50000, sqlEx.Message,
                                  UiText.T("تعذّر الاتصال بخادم الاشتراكات. تأكّد من اتصال الإنترنت وأعد المحاولة."))
                Log_Error("TenantProvisionSql", "StartTrial", sqlEx.ToString())
                Return Nothing
            Catch ex As Exception
                ' Any other exception, such as a bad value conversion in ReadProvision, has its
                ' raw message appended to a fixed prefix.
                errorMessage = UiText.T("تعذّر تجهيز النسخة: ") & ex.Message
                Log_Error("TenantProvisionSql", "StartTrial", ex.ToString())
                Return Nothing
            End Try
        End Function

        ''' <summary>إعادة إصدار بيانات الوصول لجهاز مسجّل من قبل (استرداد).</summary>
        Public Shared Function ReissueAccess(tenantId As Integer,
                                             ByRef errorMessage As String) As ProvisionResult
            errorMessage = String.Empty
            ' Sends both the tenant id and this machine's fingerprint. An empty result set is
            ' reported as no subscription found for this machine.
            Try
                Using connection As New SqlConnection(DeploymentProfile.BuildControlConnectionString())
                    Using command As New SqlCommand("dbo.SP_Public_ReissueAccess", connection)
                        command.CommandType = CommandType.StoredProcedure
                        ' Allows 60 seconds, shorter than the 180 seconds StartTrial gives to
                        ' creating a tenant.
                        command.CommandTimeout = 60
                        command.Parameters.AddWithValue("@TenantId", tenantId)
                        command.Parameters.AddWithValue("@Fingerprint", MachineFingerprint.Get_())
                        connection.Open()
                        Using reader = command.ExecuteReader()
                            If Not reader.Read() Then
                                errorMessage = UiText.T("لم يُعثر على اشتراك لهذا الجهاز.")
                                Return Nothing
                            End If
                            Return ReadProvision(reader)
                        End Using
                    End Using
                End Using
            Catch sqlEx As SqlException
                errorMessage = If(sqlEx.Number >= 50000, sqlEx.Message,
                                  UiText.T("تعذّر الاتصال بخادم الاشتراكات."))
                Log_Error("TenantProvisionSql", "ReissueAccess", sqlEx.ToString())
                Return Nothing
            Catch ex As Exception
                ' Unlike StartTrial, the raw exception message is returned without a prefix.
                errorMessage = ex.Message
                Log_Error("TenantProvisionSql", "ReissueAccess", ex.ToString())
                Return Nothing
            End Try
        End Function

        ''' <summary>حالة النسخة الحالية من السحابة (مدة/تجميد).</summary>
        Public Shared Function GetStatus() As StatusResult
            ' Returns Nothing when nothing is configured, when no row comes back, and on any
            ' error, so callers cannot tell these cases apart.
            If Not DeploymentProfile.CanSelfProvision Then Return Nothing
            Try
                Using connection As New SqlConnection(DeploymentProfile.BuildControlConnectionString())
                    Using command As New SqlCommand("dbo.SP_Public_Status", connection)
                        command.CommandType = CommandType.StoredProcedure
                        command.CommandTimeout = 15
                        command.Parameters.AddWithValue("@Fingerprint", MachineFingerprint.Get_())
                        connection.Open()
                        Using reader = command.ExecuteReader()
                            If Not reader.Read() Then Return Nothing
                            ' A column missing from the result yields 0, an empty string, False or
                            ' Date.MinValue instead of throwing.
                            Return New StatusResult() With {
                                .TenantId = GetInt(reader, "TenantId"),
                                .CompanyName = GetString(reader, "CompanyName"),
                                .TenantStatus = GetInt(reader, "TenantStatus"),
                                .PlanCode = GetString(reader, "PlanCode"),
                                .PlanName = GetString(reader, "PlanName"),
                                .IsDemo = GetBool(reader, "IsDemo"),
                                .ExpiresUtc = GetDate(reader, "ExpiresUtc"),
                                .GraceDays = GetInt(reader, "GraceDays"),
                                .DaysLeft = GetInt(reader, "DaysLeft")}
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                Log_Error("TenantProvisionSql", "GetStatus", ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>باقات الاشتراك المعروضة للعميل من السحابة.</summary>
        Public Shared Function GetPlans() As List(Of PlanInfo)
            ' The list is created before the guard, so callers always receive a non-Nothing list.
            ' It is empty when nothing is configured or the call fails at once. If a conversion
            ' fails midway, rows already added stay in the list.
            Dim result As New List(Of PlanInfo)()
            If Not DeploymentProfile.CanSelfProvision Then Return result
            Try
                Using connection As New SqlConnection(DeploymentProfile.BuildControlConnectionString())
                    Using command As New SqlCommand("dbo.SP_Public_Plans", connection)
                        command.CommandType = CommandType.StoredProcedure
                        command.CommandTimeout = 15
                        connection.Open()
                        Using reader = command.ExecuteReader()
                            Do While reader.Read()
                                result.Add(New PlanInfo() With {
                                    .Code = GetString(reader, "Code"),
                                    .ArName = GetString(reader, "ArName"),
                                    .EnName = GetString(reader, "EnName"),
                                    .Months = GetInt(reader, "Months"),
                                    .Price = GetDecimal(reader, "Price"),
                                    .Currency = GetString(reader, "Currency"),
                                    .Devices = GetInt(reader, "Devices"),
                                    .Features = SplitFeatures(GetString(reader, "Features")),
                                    .Highlight = GetBool(reader, "Highlight")})
                            Loop
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                Log_Error("TenantProvisionSql", "GetPlans", ex)
            End Try
            Return result
        End Function

        ''' <summary>طرق دفع الاشتراك المعروضة للعميل من السحابة.</summary>
        Public Shared Function GetPaymentMethods() As List(Of PaymentMethodInfo)
            ' Follows the same pattern as GetPlans: the list is never Nothing and may be empty or
            ' partial after an error.
            Dim result As New List(Of PaymentMethodInfo)()
            If Not DeploymentProfile.CanSelfProvision Then Return result
            Try
                Using connection As New SqlConnection(DeploymentProfile.BuildControlConnectionString())
                    Using command As New SqlCommand("dbo.SP_Public_PaymentMethods", connection)
                        command.CommandType = CommandType.StoredProcedure
                        command.CommandTimeout = 15
                        connection.Open()
                        Using reader = command.ExecuteReader()
                            Do While reader.Read()
                                result.Add(New PaymentMethodInfo() With {
                                    .Code = GetString(reader, "Code"),
                                    .ArName = GetString(reader, "ArName"),
                                    .EnName = GetString(reader, "EnName"),
                                    .Account = GetString(reader, "Account"),
                                    .HolderName = GetString(reader, "HolderName"),
                                    .Instructions = GetString(reader, "Instructions"),
                                    .RequiresReference = GetBool(reader, "RequiresReference")})
                            Loop
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                Log_Error("TenantProvisionSql", "GetPaymentMethods", ex)
            End Try
            Return result
        End Function

        ''' <summary>إرسال طلب اشتراك (بصورة الدفع) إلى السحابة للمراجعة اليدوية.</summary>
        Public Shared Function SubmitPayment(planCode As String, methodCode As String,
                                             customerReference As String, note As String,
                                             ByRef errorMessage As String,
                                             Optional receipt As Byte() = Nothing,
                                             Optional receiptMime As String = Nothing,
                                             Optional receiptName As String = Nothing) As PaymentRequestResult
            ' Repeats the guard used by StartTrial and FetchLicense, returning Nothing with the
            ' same message.
            errorMessage = String.Empty
            If Not DeploymentProfile.CanSelfProvision Then
                errorMessage = UiText.T("لم تُضبط بيانات خادم الاشتراكات في هذه النسخة.")
                Return Nothing
            End If

            Try
                Using connection As New SqlConnection(DeploymentProfile.BuildControlConnectionString())
                    Using command As New SqlCommand("dbo.SP_Public_SubmitPayment", connection)
                        command.CommandType = CommandType.StoredProcedure
                        command.CommandTimeout = 30
                        command.Parameters.AddWithValue("@Fingerprint", MachineFingerprint.Get_())
                        command.Parameters.AddWithValue("@PlanCode", planCode)
                        command.Parameters.AddWithValue("@MethodCode", methodCode)
                        ' The reference and note are trimmed before sending. Whitespace-only input
                        ' becomes NULL, while "  abc " is sent as "abc".
                        command.Parameters.AddWithValue("@CustomerReference",
                            If(Not String.IsNullOrWhiteSpace(customerReference), CType(customerReference.Trim(), Object), DBNull.Value))
                        command.Parameters.AddWithValue("@CustomerNote",
                            If(Not String.IsNullOrWhiteSpace(note), CType(note.Trim(), Object), DBNull.Value))
                        ' Size -1 declares varbinary(max), so the parameter is not sized from the
                        ' array length as AddWithValue would do. A Nothing or zero-length receipt
                        ' is sent as NULL.
                        Dim receiptParam As New SqlParameter("@Receipt", SqlDbType.VarBinary, -1)
                        receiptParam.Value = If(receipt IsNot Nothing AndAlso receipt.Length > 0, CType(receipt, Object), DBNull.Value)
                        command.Parameters.Add(receiptParam)
                        command.Parameters.AddWithValue("@ReceiptMime",
                            If(Not String.IsNullOrWhiteSpace(receiptMime), CType(receiptMime, Object), DBNull.Value))
                        command.Parameters.AddWithValue("@ReceiptName",
                            If(Not String.IsNullOrWhiteSpace(receiptName), CType(receiptName, Object), DBNull.Value))

                        connection.Open()
                        Using reader = command.ExecuteReader()
                            If Not reader.Read() Then
                                errorMessage = UiText.T("لم يصل ردّ من خادم الاشتراكات.")
                                Return Nothing
                            End If
                            ' Builds the result from the first row only. Amount and Currency come
                            ' from the server, not from the chosen plan.
                            Return New PaymentRequestResult() With {
                                .PaymentId = GetInt(reader, "PaymentId"),
                                .Reference = GetString(reader, "Reference"),
                                .Amount = GetDecimal(reader, "Amount"),
                                .Currency = GetString(reader, "Currency"),
                                .PlanCode = GetString(reader, "PlanCode")}
                        End Using
                    End Using
                End Using
            Catch sqlEx As SqlException
                errorMessage = If(sqlEx.Number >= 50000, sqlEx.Message,
                                  UiText.T("تعذّر إرسال الطلب. تأكّد من اتصال الإنترنت وأعد المحاولة."))
                Log_Error("TenantProvisionSql", "SubmitPayment", sqlEx.ToString())
                Return Nothing
            Catch ex As Exception
                errorMessage = UiText.T("تعذّر إرسال الطلب: ") & ex.Message
                Log_Error("TenantProvisionSql", "SubmitPayment", ex.ToString())
                Return Nothing
            End Try
        End Function

        ''' <summary>جلب ملف الترخيص الموقّع لهذا الجهاز من السحابة (بعد اعتماد الدفع).</summary>
        Public Shared Function FetchLicense(ByRef errorMessage As String) As ActivationResponse
            errorMessage = String.Empty
            If Not DeploymentProfile.CanSelfProvision Then
                errorMessage = UiText.T("لم تُضبط بيانات خادم الاشتراكات في هذه النسخة.")
                Return Nothing
            End If

            Try
                Using connection As New SqlConnection(DeploymentProfile.BuildControlConnectionString())
                    Using command As New SqlCommand("dbo.SP_Public_FetchLicense", connection)
                        command.CommandType = CommandType.StoredProcedure
                        command.CommandTimeout = 15
                        command.Parameters.AddWithValue("@Fingerprint", MachineFingerprint.Get_())
                        connection.Open()
                        Using reader = command.ExecuteReader()
                            If Not reader.Read() Then
                                errorMessage = UiText.T("لم يُصدر ترخيص لهذا الجهاز بعد.")
                                Return Nothing
                            End If
                            ' A missing column, a NULL value and blank text all give the same "not
                            ' issued yet" message as an empty result set.
                            Dim licenseText As String = GetString(reader, "License")
                            If String.IsNullOrWhiteSpace(licenseText) Then
                                errorMessage = UiText.T("لم يُصدر ترخيص لهذا الجهاز بعد.")
                                Return Nothing
                            End If
                            ' Returns the license text as received, without checking it here.
                            Return New ActivationResponse() With {.License = licenseText}
                        End Using
                    End Using
                End Using
            Catch sqlEx As SqlException
                errorMessage = If(sqlEx.Number >= 50000, sqlEx.Message,
                                  UiText.T("تعذّر الاتصال بخادم الاشتراكات."))
                Log_Error("TenantProvisionSql", "FetchLicense", sqlEx.ToString())
                Return Nothing
            Catch ex As Exception
                errorMessage = ex.Message
                Log_Error("TenantProvisionSql", "FetchLicense", ex.ToString())
                Return Nothing
            End Try
        End Function

        ''' <summary>حالة نسخة العميل الحالية من السحابة (باقة/مدة/تجميد).</summary>
        Public Class StatusResult
            Public Property TenantId As Integer
            Public Property CompanyName As String
            Public Property TenantStatus As Integer
            Public Property PlanCode As String
            Public Property PlanName As String
            Public Property IsDemo As Boolean
            Public Property ExpiresUtc As Date
            Public Property GraceDays As Integer
            ''' <summary>
            ''' DaysLeft is read from the server row, not computed locally from ExpiresUtc.
            ''' </summary>
            Public Property DaysLeft As Integer

            Public ReadOnly Property IsSuspended As Boolean
                Get
                    ' Only TenantStatus values 2 and 3 count as suspended. Any other value counts
                    ' as not suspended, including the 0 that GetInt returns when the column is
                    ' missing.
                    Return TenantStatus = 2 OrElse TenantStatus = 3
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Expects a reader already positioned on a row by Read(). Some column names differ from
        ''' property names: "Code" fills TenantCode, "Login" fills User and "TrustCert" fills
        ''' TrustServerCertificate.
        ''' </summary>
        Private Shared Function ReadProvision(reader As SqlDataReader) As ProvisionResult
            Return New ProvisionResult() With {
                .TenantId = GetInt(reader, "TenantId"),
                .TenantCode = GetString(reader, "Code"),
                .CompanyName = GetString(reader, "CompanyName"),
                .PlanCode = GetString(reader, "PlanCode"),
                .IsDemo = GetBool(reader, "IsDemo"),
                .ExpiresUtc = GetDate(reader, "ExpiresUtc"),
                .GraceDays = GetInt(reader, "GraceDays"),
                .Db = New TenantDbInfo() With {
                    .Server = GetString(reader, "Server"),
                    .Database = GetString(reader, "Database"),
                    .User = GetString(reader, "Login"),
                    .Password = GetString(reader, "Password"),
                    .TrustServerCertificate = GetBool(reader, "TrustCert")}}
        End Function

        ''' <summary>
        ''' reader(name) throws IndexOutOfRangeException for an unknown column, so every getter
        ''' checks here first. The check scans all columns with a case-insensitive comparison on
        ''' each call, so "tenantid" matches "TenantId".
        ''' </summary>
        Private Shared Function Has(reader As SqlDataReader, name As String) As Boolean
            For i As Integer = 0 To reader.FieldCount - 1
                If String.Equals(reader.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns an empty string for a missing or NULL column. Any other value is converted with
        ''' Convert.ToString.
        ''' </summary>
        Private Shared Function GetString(reader As SqlDataReader, name As String) As String
            If Not Has(reader, name) Then Return String.Empty
            Dim value = reader(name)
            If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
            Return Convert.ToString(value)
        End Function

        Private Shared Function GetInt(reader As SqlDataReader, name As String) As Integer
            If Not Has(reader, name) Then Return 0
            Dim value = reader(name)
            If value Is Nothing OrElse value Is DBNull.Value Then Return 0
            ' A non-numeric value makes Convert.ToInt32 throw, and the calling method's catch
            ' block handles it.
            Return Convert.ToInt32(value)
        End Function

        Private Shared Function GetDecimal(reader As SqlDataReader, name As String) As Decimal
            If Not Has(reader, name) Then Return 0D
            Dim value = reader(name)
            If value Is Nothing OrElse value Is DBNull.Value Then Return 0D
            ' A missing or NULL column gives 0D, the same value as a real zero price or amount.
            Return Convert.ToDecimal(value)
        End Function

        Private Shared Function SplitFeatures(raw As String) As String()
            If String.IsNullOrWhiteSpace(raw) Then Return New String() {}
            ' For example, " POS, ,REPORTS " becomes {"POS", "REPORTS"}: entries are trimmed and
            ' empty ones are dropped.
            Return raw.Split(New Char() {","c}).Select(Function(f) f.Trim()).Where(Function(f) f.Length > 0).ToArray()
        End Function

        Private Shared Function GetBool(reader As SqlDataReader, name As String) As Boolean
            If Not Has(reader, name) Then Return False
            Dim value = reader(name)
            If value Is Nothing OrElse value Is DBNull.Value Then Return False
            ' A bit column arrives as Boolean. A numeric value converts to True when it is
            ' non-zero.
            Return Convert.ToBoolean(value)
        End Function

        Private Shared Function GetDate(reader As SqlDataReader, name As String) As Date
            ' Date.MinValue marks both a missing column and a NULL value.
            If Not Has(reader, name) Then Return Date.MinValue
            Dim value = reader(name)
            If value Is Nothing OrElse value Is DBNull.Value Then Return Date.MinValue
            ' SpecifyKind only relabels the value as UTC without shifting it: 12:00 read from the
            ' server stays 12:00 with Kind Utc.
            Return Date.SpecifyKind(Convert.ToDateTime(value), DateTimeKind.Utc)
        End Function

        ''' <summary>
        ''' Falls back to "UNKNOWN" if the machine name cannot be read, so the StartTrial parameter
        ''' always has a value.
        ''' </summary>
        Private Shared Function SafeMachineName() As String
            Try
                Return Environment.MachineName
            Catch ex As Exception
                Return "UNKNOWN"
            End Try
        End Function

        Private Shared Function AppVersion() As String
            Try
                ' Reports the executing assembly's version as dotted text. It falls back to
                ' "0.0.0" if reading the version throws.
                Return Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
            Catch ex As Exception
                Return "0.0.0"
            End Try
        End Function

    End Class
End Namespace
