' Stand-in for the tax authority's e-invoicing gateway (not the real service): an HTTP server on
' 127.0.0.1 that takes an invoice as the program sends it (POST, headers Client-Id and Secret-Key,
' JSON body {"invoice": base64 of the UBL XML}), checks it, and answers with EINV_QR, a value built
' from the invoice's own data. A refused request gets an error answer (HTTP 400/401) that the
' program records as the attempt's error.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.Json
Imports System.Xml

Module Program
    Private Const Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
    Private Const Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"

    Function Main(args As String()) As Integer
        Dim port = 14340
        For i = 0 To args.Length - 2 Step 2
            If args(i).TrimStart("-"c).ToLowerInvariant() = "port" Then port = CInt(args(i + 1))
        Next
        If port = 0 Then
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start() : port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        End If
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & port)
        Console.Out.Flush()
        Do
            Dim ctx = listener.GetContext()
            Try
                Dim status As Integer
                Dim body = Handle(ctx.Request, status)
                Dim bytes = Encoding.UTF8.GetBytes(body)
                ctx.Response.StatusCode = status
                ctx.Response.ContentType = "application/json; charset=utf-8"
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
            Finally
                ctx.Response.Close()
            End Try
        Loop
    End Function

    ' Checks one submission; returns the JSON answer and its HTTP status.
    Public Function Handle(req As HttpListenerRequest, ByRef status As Integer) As String
        If req.HttpMethod <> "POST" Then status = 405 : Return Refusal("method not allowed")
        ' Any non-blank Client-Id and Secret-Key pass in this stub, while the real gateway accepts
        ' only the credentials it has issued to the seller.
        If String.IsNullOrWhiteSpace(req.Headers("Client-Id")) OrElse String.IsNullOrWhiteSpace(req.Headers("Secret-Key")) Then
            status = 401 : Return Refusal("Client-Id and Secret-Key headers are required")
        End If
        status = 400
        Dim text As String
        Using r As New StreamReader(req.InputStream, Encoding.UTF8)
            text = r.ReadToEnd()
        End Using
        Dim xml As New XmlDocument()
        Try
            Using json = JsonDocument.Parse(text)
                Dim inv As JsonElement
                If Not json.RootElement.TryGetProperty("invoice", inv) Then Return Refusal("the body has no invoice")
                xml.LoadXml(Encoding.UTF8.GetString(Convert.FromBase64String(inv.GetString())).TrimStart(ChrW(&HFEFF)))
            End Using
        Catch ex As Exception
            Return Refusal("the invoice does not parse: " & ex.Message)
        End Try
        Dim ns As New XmlNamespaceManager(xml.NameTable)
        ns.AddNamespace("cbc", Cbc) : ns.AddNamespace("cac", Cac)
        Dim root = xml.DocumentElement
        Dim number = Field(root, "cbc:ID", ns)
        Dim uuid = Field(root, "cbc:UUID", ns)
        Dim total = Field(root, "cac:LegalMonetaryTotal/cbc:PayableAmount", ns)
        Dim taxTotal = Field(root, "cac:TaxTotal/cbc:TaxAmount", ns)
        ' Only the number, UUID and payable total must be present here, whereas the real gateway
        ' also refuses invoices whose content breaks its rules.
        If number = "" Then Return Refusal("the invoice has no number (cbc:ID)")
        If uuid = "" Then Return Refusal("the invoice has no UUID (cbc:UUID)")
        If total = "" Then Return Refusal("the invoice has no totals (cac:LegalMonetaryTotal/cbc:PayableAmount)")
        Dim seller = Field(root, "cac:AccountingSupplierParty//cac:PartyLegalEntity/cbc:RegistrationName", ns)
        Dim sellerTax = Field(root, "cac:AccountingSupplierParty//cac:PartyTaxScheme/cbc:CompanyID", ns)
        Dim issued = Field(root, "cbc:IssueDate", ns)
        Dim qrValue = QrText(seller, sellerTax, issued, total, taxTotal, uuid)
        status = 200
        Return JsonSerializer.Serialize(New Dictionary(Of String, Object) From {
            {"EINV_RESULTS", New Dictionary(Of String, Object) From {{"status", "PASS"}, {"ERRORS", Array.Empty(Of Object)()}}},
            {"EINV_STATUS", "SUBMITTED"},
            {"EINV_NUM", number},
            {"EINV_INV_UUID", uuid},
            {"EINV_QR", qrValue}})
    End Function

    Private Function Field(root As XmlElement, path As String, ns As XmlNamespaceManager) As String
        Dim n = root.SelectSingleNode(path, ns)
        Return If(n Is Nothing, "", n.InnerText.Trim())
    End Function

    ' The QR value: tag-length-value fields (seller, tax number, issue date, total, tax, UUID) in base64.
    Private Function QrText(ParamArray values As String()) As String
        Dim ms As New MemoryStream()
        For i = 0 To values.Length - 1
            Dim b = Encoding.UTF8.GetBytes(values(i))
            ms.WriteByte(CByte(i + 1)) : ms.WriteByte(CByte(Math.Min(b.Length, 255)))
            ms.Write(b, 0, Math.Min(b.Length, 255))
        Next
        Return Convert.ToBase64String(ms.ToArray())
    End Function

    Private Function Refusal(message As String) As String
        Return JsonSerializer.Serialize(New Dictionary(Of String, Object) From {
            {"EINV_RESULTS", New Dictionary(Of String, Object) From {{"status", "ERROR"},
                {"ERRORS", New Object() {New Dictionary(Of String, String) From {{"EINV_MESSAGE", message}}}}}},
            {"EINV_STATUS", "NOT_SUBMITTED"}})
    End Function
End Module
