' Stand-in for the branch-to-centre sync server (not the real service): an HTTPS server on
' 127.0.0.1 that keeps the messages branches push (POST /sync/push, an XML <batch> of <msg>) and
' hands each to the other branch keys on pull (GET /sync/pull?since=token), as SyncAgent talks to it.
' Every request needs the X-Branch-Key header. Its certificate is made at start for 127.0.0.1 and
' localhost and written as <data>/sync-server.crt (PEM), for the client to trust.
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports System.Xml

Module Program
    Private ReadOnly Gate As New Object()
    ' Each message kept: sequence number, the key that pushed it, its <msg> XML.
    Private ReadOnly Messages As New List(Of Tuple(Of Integer, String, String))
    Private StoreFile As String

    Function Main(args As String()) As Integer
        Dim port = 14350, data = Path.Combine(".data", "sync")
        For i = 0 To args.Length - 2 Step 2
            Select Case args(i).TrimStart("-"c).ToLowerInvariant()
                Case "port" : port = CInt(args(i + 1))
                Case "data" : data = args(i + 1)
            End Select
        Next
        Directory.CreateDirectory(data)
        StoreFile = Path.Combine(data, "messages.xml")
        Load()
        Dim cert = MakeCertificate()
        File.WriteAllText(Path.Combine(data, "sync-server.crt"), cert.ExportCertificatePem())
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port & " certificate " & cert.Thumbprint)
        Console.Out.Flush()
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client, cert)) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    Private Function MakeCertificate() As X509Certificate2
        Using rsa = System.Security.Cryptography.RSA.Create(2048)
            Dim req As New CertificateRequest("CN=127.0.0.1", rsa, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
            Dim san As New SubjectAlternativeNameBuilder()
            san.AddIpAddress(IPAddress.Loopback) : san.AddDnsName("localhost")
            req.CertificateExtensions.Add(san.Build())
            Using made = req.CreateSelfSigned(DateTimeOffset.UtcNow.AddDays(-1), DateTimeOffset.UtcNow.AddYears(1))
                Return X509CertificateLoader.LoadPkcs12(made.Export(X509ContentType.Pfx), Nothing)
            End Using
        End Using
    End Function

    Private Sub Serve(client As TcpClient, cert As X509Certificate2)
        Try
            Using c = client, ssl As New SslStream(client.GetStream(), False)
                ssl.AuthenticateAsServer(cert, False, SslProtocols.Tls12, False)
                Dim head = ReadHead(ssl)
                If head Is Nothing Then Return
                Dim lines = head.Split(New String() {vbCrLf}, StringSplitOptions.None)
                Dim first = lines(0).Split(" "c)
                Dim headers = lines.Skip(1).Where(Function(l) l.Contains(":"c)).ToDictionary(
                    Function(l) l.Substring(0, l.IndexOf(":"c)).Trim().ToLowerInvariant(), Function(l) l.Substring(l.IndexOf(":"c) + 1).Trim())
                Dim body = ""
                Dim length = 0
                If headers.ContainsKey("content-length") Then length = CInt(headers("content-length"))
                If length > 0 Then
                    Dim buf(length - 1) As Byte, got = 0
                    While got < length
                        Dim n = ssl.Read(buf, got, length - got)
                        If n = 0 Then Exit While
                        got += n
                    End While
                    body = Encoding.UTF8.GetString(buf, 0, got)
                End If
                Dim status = 200, reply As String
                Dim key As String = Nothing
                headers.TryGetValue("x-branch-key", key)
                If String.IsNullOrWhiteSpace(key) Then
                    status = 401 : reply = "<error>X-Branch-Key is required</error>"
                Else
                    Try
                        reply = Handle(first(0), first(1), key, body)
                    Catch ex As Exception
                        status = 400 : reply = "<error>" & System.Security.SecurityElement.Escape(ex.Message) & "</error>"
                    End Try
                End If
                Dim bytes = Encoding.UTF8.GetBytes(reply)
                Dim answer = "HTTP/1.1 " & status & If(status = 200, " OK", " Error") & vbCrLf &
                             "Content-Type: application/xml; charset=utf-8" & vbCrLf & "Content-Length: " & bytes.Length & vbCrLf &
                             "Connection: close" & vbCrLf & vbCrLf
                ssl.Write(Encoding.ASCII.GetBytes(answer))
                ssl.Write(bytes)
                ssl.Flush()
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        End Try
    End Sub

    Private Function ReadHead(s As Stream) As String
        Dim sb As New StringBuilder()
        Do
            Dim b = s.ReadByte()
            If b < 0 Then Return Nothing
            sb.Append(ChrW(b))
            If sb.Length >= 4 AndAlso sb.ToString(sb.Length - 4, 4) = vbCrLf & vbCrLf Then Return sb.ToString(0, sb.Length - 4)
        Loop
    End Function

    ' push: keeps each <msg> of the batch and acknowledges its id; pull: the messages of other keys after the token.
    Public Function Handle(method As String, target As String, key As String, body As String) As String
        Dim path = target.Split("?"c)(0).TrimEnd("/"c)
        If method = "POST" AndAlso path.EndsWith("/sync/push") Then
            Dim doc As New XmlDocument()
            doc.LoadXml(body)
            Dim ack As New StringBuilder("<ack>")
            SyncLock Gate
                For Each m As XmlElement In doc.SelectNodes("/batch/msg")
                    Dim id = m.GetAttribute("id")
                    If id = "" Then Continue For
                    If Not Messages.Any(Function(x) x.Item3.Contains("id=""" & id & """")) Then
                        Messages.Add(Tuple.Create(Messages.Count + 1, key, m.OuterXml))
                    End If
                    ack.Append("<id>").Append(System.Security.SecurityElement.Escape(id)).Append("</id>")
                Next
                Save()
            End SyncLock
            Return ack.Append("</ack>").ToString()
        End If
        If method = "GET" AndAlso path.EndsWith("/sync/pull") Then
            Dim since = 0
            Dim q = If(target.Contains("?"c), target.Substring(target.IndexOf("?"c) + 1), "")
            For Each kv In q.Split("&"c)
                If kv.StartsWith("since=") Then Integer.TryParse(Uri.UnescapeDataString(kv.Substring(6)), since)
            Next
            Dim out As New StringBuilder()
            Dim last = since
            SyncLock Gate
                For Each m In Messages.Where(Function(x) x.Item1 > since)
                    last = m.Item1
                    If m.Item2 <> key Then out.Append(m.Item3)
                Next
            End SyncLock
            Return "<batch next=""" & last & """>" & out.ToString() & "</batch>"
        End If
        Throw New InvalidOperationException("unknown request " & method & " " & path)
    End Function

    Private Sub Load()
        If Not File.Exists(StoreFile) Then Return
        Dim doc As New XmlDocument()
        doc.Load(StoreFile)
        For Each e As XmlElement In doc.SelectNodes("/store/kept")
            Messages.Add(Tuple.Create(CInt(e.GetAttribute("seq")), e.GetAttribute("key"), e.InnerXml))
        Next
    End Sub

    Private Sub Save()
        Dim sb As New StringBuilder("<store>")
        For Each m In Messages
            sb.Append("<kept seq=""").Append(m.Item1).Append(""" key=""").Append(System.Security.SecurityElement.Escape(m.Item2)).Append(""">").Append(m.Item3).Append("</kept>")
        Next
        File.WriteAllText(StoreFile, sb.Append("</store>").ToString())
    End Sub
End Module
