Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml.Linq
Imports Newtonsoft.Json

''' <summary>
''' The card terminal through the Apex web service (VisaSettings.ConnectionType "WEBSERVICE").
''' The service address is VisaSettings.WebConfigPath when that is an http(s) URL, otherwise the
''' appSettings key "ServiceUrl" of the config file it names. Each operation POSTs JSON to
''' {address}/sale, /refund or /void with the header X-Secure-Key and reads back a WebResult.
''' </summary>
Public Class ApexWebVisaManager
    Implements IDisposable

    ''' <summary>
    ''' This is the reply shape, filled from the service's JSON by property name. The strings start
    ''' empty, so a reply that leaves a field out never yields Nothing there.
    ''' </summary>
    Public Class WebResult
        Public Property IsSuccess As Boolean
        Public Property Invoice As String = ""
        Public Property AuthCode As String = ""
        Public Property ResponseDescription As String = ""
    End Class

    ''' <summary>
    ''' 120000 ms is two minutes. It is used for both the request timeout and the stream read/write
    ''' timeout.
    ''' </summary>
    Private Const TimeoutMs As Integer = 120000
    Private ReadOnly _config As VisaSettings

    Public Sub New(config As VisaSettings)
        ' A missing settings object becomes a default one, so the later reads of _config never
        ' meet Nothing.
        _config = If(config, New VisaSettings())
    End Sub

    Public Function Sale(amount As Decimal, posInvoice As String, ecrRef As String) As WebResult
        ' The amount is serialised as a JSON number from the Decimal, not as culture text, so no
        ' decimal-separator conversion is needed here.
        Return Post("sale", New Dictionary(Of String, Object) From {{"amount", amount}, {"posInvoice", posInvoice}, {"ecrRef", ecrRef}})
    End Function

    Public Function Refund(amount As Decimal, posInvoice As String, ecrRef As String) As WebResult
        Return Post("refund", New Dictionary(Of String, Object) From {{"amount", amount}, {"posInvoice", posInvoice}, {"ecrRef", ecrRef}})
    End Function

    ''' <summary>
    ''' Void sends only the terminal's invoice number under "invoice"; Post then adds the terminal
    ''' fields as it does for sale and refund.
    ''' </summary>
    Public Function Void(terminalInvoice As String) As WebResult
        Return Post("void", New Dictionary(Of String, Object) From {{"invoice", terminalInvoice}})
    End Function

    ''' <summary>
    ''' The steps are: resolve the address, add the terminal fields to the caller's body, POST it as
    ''' JSON and parse the reply. Every outcome, including network errors and timeouts, comes back
    ''' as a WebResult; no exception escapes.
    ''' </summary>
    Private Function Post(operation As String, body As Dictionary(Of String, Object)) As WebResult
        Dim url As String = ServiceUrl()
        If url.Length = 0 Then Return Failed("No web service address is set for the card terminal.")
        ' These four keys overwrite any key of the same name the caller put in body.
        body("terminalId") = _config.TerminalId
        body("merchantId") = _config.MerchantId
        body("currencyCode") = _config.CurrencyCode
        body("tiller") = _config.TillerUser
        Try
            ' The operation is appended after a slash, giving {address}/sale and so on. ServiceUrl
            ' has already trimmed trailing slashes, so no double slash appears.
            Dim request = CType(WebRequest.Create(url & "/" & operation), HttpWebRequest)
            request.Method = "POST"
            request.Timeout = TimeoutMs
            request.ReadWriteTimeout = TimeoutMs
            request.ContentType = "application/json; charset=utf-8"
            request.Accept = "application/json"
            ' A missing key is still sent, as an empty header value.
            request.Headers.Add("X-Secure-Key", If(_config.WebSecureKey, ""))
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(body))
            ' ContentLength is the UTF-8 byte count, not the string length, so non-ASCII text in
            ' the body is counted correctly.
            request.ContentLength = bytes.Length
            Using stream = request.GetRequestStream()
                stream.Write(bytes, 0, bytes.Length)
            End Using
            Using response = CType(request.GetResponse(), HttpWebResponse)
                ' A success-status reply is taken as the service wrote it. The fallback text only
                ' fills an empty description when IsSuccess is false.
                Return Parse(ReadAll(response), "Declined by the card terminal service.")
            End Using
        Catch ex As WebException When ex.Response IsNot Nothing
            ' An error status raises a WebException with a response attached, whose body may hold
            ' the service's reason. Timeouts and connection failures have no response and fall to
            ' the general catch below.
            Return FromError(ex)
        Catch ex As Exception
            Return Failed(ex.Message)
        End Try
    End Function

    ' A refusal with a body: the service's own description when it sent one.
    Private Shared Function FromError(ex As WebException) As WebResult
        Try
            Using response = CType(ex.Response, HttpWebResponse)
                Dim content As String = ReadAll(response)
                ' An empty error body reports the exception message. A non-empty body is parsed,
                ' with the exception message as the fallback description.
                Dim result As WebResult = If(String.IsNullOrWhiteSpace(content), Failed(ex.Message), Parse(content, ex.Message))
                ' This is forced to false, so an error status never counts as approved even if the
                ' body says IsSuccess true.
                result.IsSuccess = False
                Return result
            End Using
        Catch inner As Exception
            ' Reading the error body can itself fail; then only the original exception message is
            ' reported.
            Return Failed(ex.Message)
        End Try
    End Function

    Private Function ServiceUrl() As String
        Dim p As String = If(_config.WebConfigPath, "").Trim()
        ' An http(s) value is used directly, minus trailing slashes. Anything else is treated as
        ' the path of an XML config file.
        If p.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse p.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then Return p.TrimEnd("/"c)
        Try
            If p.Length = 0 OrElse Not File.Exists(p) Then Return String.Empty
            ' Every "add" element anywhere in the file is searched, and the first one whose key
            ' equals ServiceUrl (case ignored) wins. A missing key attribute gives Nothing, which
            ' never matches.
            For Each add As XElement In XDocument.Load(p).Descendants("add")
                If String.Equals(CStr(add.Attribute("key")), "ServiceUrl", StringComparison.OrdinalIgnoreCase) Then
                    Return If(CStr(add.Attribute("value")), "").Trim().TrimEnd("/"c)
                End If
            Next
        Catch ex As Exception
            ' A missing file, unreadable XML or an absent key all end with an empty address, which
            ' Post reports as "no address set".
            ExecuteVisa.WriteLog("[VISA WEB CONFIG] " & p & ": " & ex.Message)
        End Try
        Return String.Empty
    End Function

    Private Shared Function Parse(content As String, fallback As String) As WebResult
        If Not String.IsNullOrWhiteSpace(content) Then
            Try
                ' JSON fields that are missing keep their defaults, so IsSuccess stays False. A
                ' literal null reply deserialises to Nothing and ends as "Empty reply".
                Dim result = JsonConvert.DeserializeObject(Of WebResult)(content)
                If result IsNot Nothing Then
                    If String.IsNullOrWhiteSpace(result.ResponseDescription) AndAlso Not result.IsSuccess Then result.ResponseDescription = fallback
                    Return result
                End If
            Catch ex As JsonException
                ' A non-JSON reply ends here, with the raw text quoted in the description.
                Return Failed("Unreadable reply from the card terminal service: " & content.Trim())
            End Try
        End If
        Return Failed("Empty reply from the card terminal service.")
    End Function

    Private Shared Function Failed(message As String) As WebResult
        Return New WebResult With {.IsSuccess = False, .ResponseDescription = message}
    End Function

    Private Shared Function ReadAll(response As HttpWebResponse) As String
        Using stream = response.GetResponseStream()
            ' The body is always decoded as UTF-8, whatever charset the response declares.
            If stream Is Nothing Then Return String.Empty
            Using reader As New StreamReader(stream, Encoding.UTF8)
                Return reader.ReadToEnd()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Nothing is held open between calls, because each request opens and closes its own
    ''' connection, so there is nothing to release.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
