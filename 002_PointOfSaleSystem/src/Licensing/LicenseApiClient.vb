' Calls a JSON HTTP license server for plans, demo signup, checkout, license fetch, heartbeat and
' device transfer. Each public method builds a body dictionary or query string that carries the
' machine fingerprint, then passes it to Send with a timeout. Send reads BaseUrl from
' configuration on each call, posts the serialized body, deserializes the reply into T and wraps
' it in an ApiResult. Error replies go through HandleWebException. There the second Fail argument
' is True only when no HTTP reply was obtained or it could not be read. The shared constructor
' enables TLS 1.2 before any request is made.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports System.Configuration

Namespace Licensing
''' <summary>
''' Client for the license server. It does not expose any SQL connection details.
''' </summary>
Public NotInheritable Class LicenseApiClient
    ''' <summary>
    ''' Every call uses the short timeout except StartDemo, which uses the long one.
    ''' </summary>
    Private Const ShortTimeoutMs As Integer = 12000
    Private Const LongTimeoutMs As Integer = 45000

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Runs once before the first member access; it ORs TLS 1.2 into the enabled protocols without
    ''' removing others, and any failure is ignored so the class still loads.
    ''' </summary>
    Shared Sub New()
        Try
            ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or _
                SecurityProtocolType.Tls12
        Catch ex As Exception
        End Try
    End Sub

    Public Shared ReadOnly Property BaseUrl As String
        Get
            Try
                Dim value = ConfigurationManager.AppSettings("LicenseApiUrl")
                If Not String.IsNullOrWhiteSpace(value) Then
                    Return value.Trim().TrimEnd("/"c)
                End If
            Catch ex As Exception
            End Try
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property IsConfigured As Boolean
        Get
            Return Not String.IsNullOrWhiteSpace(BaseUrl)
        End Get
    End Property

    Public Shared Function GetPlans() As ApiResult(Of PlanInfo())
        Return Send(Of PlanInfo())("GET", "/v1/plans", Nothing, ShortTimeoutMs)
    End Function

    Public Shared Function StartDemo(companyName As String, phone As String, email As String) As ApiResult(Of ActivationResponse)
        ' Dictionary keys become the JSON property names unchanged.
        Dim body As New Dictionary(Of String, Object) From {
            {"companyName", companyName},
            {"phone", phone},
            {"email", email},
            {"fingerprint", MachineFingerprint.Get_()},
            {"machineName", Environment.MachineName},
            {"appVersion", Application.ProductVersion}
        }
        Return Send(Of ActivationResponse)("POST", "/v1/tenants/demo", body, LongTimeoutMs)
    End Function

    Public Shared Function CreateCheckout(tenantId As Integer, planCode As String) As ApiResult(Of CheckoutResponse)
        Dim body As New Dictionary(Of String, Object) From {
            {"tenantId", tenantId},
            {"planCode", planCode},
            {"fingerprint", MachineFingerprint.Get_()}
        }
        Return Send(Of CheckoutResponse)("POST", "/v1/checkout", body, ShortTimeoutMs)
    End Function

    Public Shared Function FetchLicense(tenantId As Integer) As ApiResult(Of ActivationResponse)
        ' The integer id needs no escaping, but the fingerprint is escaped so reserved characters
        ' cannot break the query string.
        Dim path = "/v1/license?tenantId=" & tenantId.ToString() & _
                   "&fingerprint=" & Uri.EscapeDataString(MachineFingerprint.Get_())
        Return Send(Of ActivationResponse)("GET", path, Nothing, ShortTimeoutMs)
    End Function

    Public Shared Function Heartbeat(tenantId As Integer, token As String) As ApiResult(Of ActivationResponse)
        Dim body As New Dictionary(Of String, Object) From {
            {"tenantId", tenantId},
            {"fingerprint", MachineFingerprint.Get_()},
            {"token", token},
            {"appVersion", Application.ProductVersion},
            {"machineName", Environment.MachineName}
        }
        Return Send(Of ActivationResponse)("POST", "/v1/heartbeat", body, ShortTimeoutMs)
    End Function

    Public Shared Function TransferDevice(tenantId As Integer, oldFingerprint As String) As ApiResult(Of ActivationResponse)
        ' The old fingerprint comes from the caller, and the new one is taken from this machine.
        Dim body As New Dictionary(Of String, Object) From {
            {"tenantId", tenantId},
            {"oldFingerprint", oldFingerprint},
            {"newFingerprint", MachineFingerprint.Get_()},
            {"machineName", Environment.MachineName}
        }
        Return Send(Of ActivationResponse)("POST", "/v1/devices/transfer", body, ShortTimeoutMs)
    End Function

    Private Shared Function Send(Of T)(method As String, path As String, body As Object, timeoutMs As Integer) As ApiResult(Of T)
        If Not IsConfigured Then
            ' An unconfigured URL fails without any network call, with the flag False.
            Return ApiResult(Of T).Fail(UiText.T("لا يوجد خادم تراخيص مضبوط لهذا التركيب."), False)
        End If

        Dim url = BaseUrl & path
        Try
            Dim request = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = method
            request.Timeout = timeoutMs
            request.ReadWriteTimeout = timeoutMs
            request.Accept = "application/json"
            request.UserAgent = "DeepPOS/" & Application.ProductVersion
            ' KeepAlive off closes the connection after each request.
            request.KeepAlive = False
            ' The fingerprint header goes on every request, including GETs that also carry it in
            ' the query.
            request.Headers.Add("X-Device-Fingerprint", MachineFingerprint.Get_())

            ' GET callers pass Nothing, so no body or content type is sent.
            If body IsNot Nothing Then
                Dim payload = JsonConvert.SerializeObject(body)
                Dim bytes = Encoding.UTF8.GetBytes(payload)
                request.ContentType = "application/json; charset=utf-8"
                ' The length is the UTF-8 byte count, not the character count: a five-letter
                ' Arabic company name adds 10 bytes.
                request.ContentLength = bytes.Length
                Using stream = request.GetRequestStream()
                    stream.Write(bytes, 0, bytes.Length)
                End Using
            End If

            ' GetResponse throws WebException for non-success status codes, so this block only
            ' handles successful replies.
            Using response = CType(request.GetResponse(), HttpWebResponse)
                Dim content = ReadAll(response)
                If String.IsNullOrWhiteSpace(content) Then
                    Return ApiResult(Of T).Fail(UiText.T("استجابة فارغة من الخادم"), False)
                End If
                ' A JSON parse error here is caught by the general handler below; a body of "null"
                ' yields Ok with Nothing.
                Return ApiResult(Of T).Ok(JsonConvert.DeserializeObject(Of T)(content))
            End Using
        Catch ex As WebException
            Return HandleWebException(Of T)(ex)
        Catch ex As Exception
            ' Failures other than web errors are logged with the request path and returned with
            ' the exception message.
            Log_Error("LicenseApiClient", path, ex)
            Return ApiResult(Of T).Fail(ex.Message, False)
        End Try
    End Function

    Private Shared Function HandleWebException(Of T)(wex As WebException) As ApiResult(Of T)
        ' No response means the request never got an HTTP reply (for example a timeout or refused
        ' connection), so a connection message is returned with the flag True.
        If wex.Response Is Nothing Then
            Return ApiResult(Of T).Fail(UiText.T("تعذّر الاتصال بخادم التراخيص. تأكّد من الإنترنت."), True)
        End If

        Try
            Using response = CType(wex.Response, HttpWebResponse)
                Dim content = ReadAll(response)
                If Not String.IsNullOrWhiteSpace(content) Then
                    Try
                        ' An error body that is not valid ApiError JSON is ignored and falls
                        ' through to the status-code message.
                        Dim [error] = JsonConvert.DeserializeObject(Of ApiError)(content)
                        If [error] IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace([error].Display) Then
                            Return ApiResult(Of T).Fail([error].Display, False)
                        End If
                    Catch ex As Exception
                    End Try
                End If
                ' For example, a 403 reply with a plain-text body gives the translated prefix
                ' followed by "403)".
                Return ApiResult(Of T).Fail(UiText.T("الخادم رفض الطلب (") & CInt(response.StatusCode).ToString() & ")", False)
            End Using
        Catch ex As Exception
            ' If reading the error reply itself fails, the raw WebException message is returned
            ' with the flag True.
            Return ApiResult(Of T).Fail(wex.Message, True)
        End Try
    End Function

    ''' <summary>
    ''' Always decodes as UTF-8, whatever charset the response declares; a null stream gives an
    ''' empty string, which Send reports as an empty server response.
    ''' </summary>
    Private Shared Function ReadAll(response As HttpWebResponse) As String
        Using stream = response.GetResponseStream()
            If stream Is Nothing Then Return String.Empty
            Using reader As New StreamReader(stream, Encoding.UTF8)
                Return reader.ReadToEnd()
            End Using
        End Using
    End Function
End Class
End Namespace
