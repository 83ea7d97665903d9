' Stand-in for the ApexSerialEcr payment terminal SDK: the serial link to the card terminal.
' No device is driven. The terminal at the end of the cable is EcrTerminal.Device; with none set,
' no terminal is connected and Open fails.
Imports ApexSerialEcr.Interface
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace ApexSerialEcr

    Public Class EcrTerminal
        Implements IDisposable

        ''' <summary>
        ''' The connected terminal: gets each request as JSON text
        ''' ({"op":"SALE|REFUND|VOID|STATUS|PING", "amount", "ecrRef", "posInvoice", "invoice", "terminalId", "merchantId", "tiller"})
        ''' and returns its reply as JSON text ({"code", "authCode", "invoice", "ecrRef"}), or Nothing when it does not answer.
        ''' </summary>
        Public Shared Property Device As Func(Of String, String)

        Private _terminalId As String = ""
        Private _merchantId As String = ""
        Private _tiller As String = ""

        Public ReadOnly Property PortName As String = ""
        Public ReadOnly Property IsOpen As Boolean

        Public Function Open(portName As String, terminalId As String, merchantId As String, tillerUser As String, tillerFullName As String) As Boolean
            Close()
            If String.IsNullOrWhiteSpace(portName) OrElse Device Is Nothing Then Return False
            _PortName = portName.Trim()
            _terminalId = If(terminalId, "")
            _merchantId = If(merchantId, "")
            _tiller = If(tillerUser, "")
            _IsOpen = True
            Return True
        End Function

        Public Sub Close()
            _IsOpen = False
        End Sub

        Public Function Sale(amount As String, ecrRef As String, posInvoice As String) As EcrRsp_Sale
            Return Exchange(Of EcrRsp_Sale)(Request("SALE", amount, ecrRef, posInvoice, ""))
        End Function

        Public Function Refund(amount As String, ecrRef As String, posInvoice As String) As EcrRsp_Refund
            Return Exchange(Of EcrRsp_Refund)(Request("REFUND", amount, ecrRef, posInvoice, ""))
        End Function

        Public Function Void(invoice As String) As EcrRsp_Void
            Return Exchange(Of EcrRsp_Void)(Request("VOID", "", "", "", invoice))
        End Function

        ''' <summary>The last transaction, or the one with this ecrRef when given.</summary>
        Public Function Status(ecrRef As String) As EcrRsp_Common
            Return Exchange(Of EcrRsp_Common)(Request("STATUS", "", ecrRef, "", ""))
        End Function

        ''' <summary>True when the terminal answers at all.</summary>
        Public Function Ping() As Boolean
            Return Exchange(Of EcrRsp_Common)(Request("PING", "", "", "", "")).code <> "xx"
        End Function

        Private Function Request(op As String, amount As String, ecrRef As String, posInvoice As String, invoice As String) As String
            Dim o As New JObject From {{"op", op}, {"amount", If(amount, "")}, {"ecrRef", If(ecrRef, "")},
                                       {"posInvoice", If(posInvoice, "")}, {"invoice", If(invoice, "")},
                                       {"terminalId", _terminalId}, {"merchantId", _merchantId}, {"tiller", _tiller}}
            Return o.ToString(Formatting.None)
        End Function

        Private Function Exchange(Of T As {EcrRsp_Common, New})(requestText As String) As T
            If Not IsOpen Then Throw New InvalidOperationException("The terminal port is not open.")
            Dim rsp As New T()
            Dim reply As String = Nothing
            Try
                Dim terminal = Device
                If terminal IsNot Nothing Then reply = terminal(requestText)
            Catch ex As Exception
                reply = Nothing
            End Try
            If String.IsNullOrWhiteSpace(reply) Then Return rsp
            rsp.jsonData = reply
            Try
                Dim o = JObject.Parse(reply)
                rsp.code = If(CStr(o("code")), "xx")
                rsp.authCode = If(CStr(o("authCode")), "")
                rsp.invoice = If(CStr(o("invoice")), "")
                rsp.ecrRef = If(CStr(o("ecrRef")), "")
            Catch ex As JsonException
                rsp.code = "xx"
            End Try
            rsp.isApproved = (rsp.code = "00")
            Return rsp
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
