Imports System.Globalization
Imports ApexSerialEcr
Imports ApexSerialEcr.Interface

''' <summary>
''' One session with the card terminal on a serial (USB) port, over the Apex ECR SDK. Every call
''' returns Nothing when the session isn't open or the amount isn't a positive number.
''' </summary>
Public Class ApexVisaManager
    Implements IDisposable

    Private _terminal As EcrTerminal

    Public Function InitializeConnection(comPort As String, terminalId As String, merchantId As String, tillerUser As String, tillerFullName As String) As Boolean
        CloseTerminal()
        Dim t As New EcrTerminal()
        Try
            If t.Open(comPort, terminalId, merchantId, tillerUser, tillerFullName) Then
                _terminal = t
                Return True
            End If
        Catch ex As Exception
            ExecuteVisa.WriteLog("[VISA OPEN ERROR] " & comPort & ": " & ex.Message)
        End Try
        t.Dispose()
        Return False
    End Function

    ''' <summary>amount is text in the current culture (Decimal.ToString); the terminal gets it with an invariant point.</summary>
    Public Function ProcessSale(amount As String, ecrRef As String, posInvoice As String) As EcrRsp_Sale
        Dim a As String = TerminalAmount(amount)
        If _terminal Is Nothing OrElse a Is Nothing Then Return Nothing
        Return _terminal.Sale(a, ecrRef, posInvoice)
    End Function

    Public Function ProcessRefund(amount As String, ecrRef As String, posInvoice As String) As EcrRsp_Refund
        Dim a As String = TerminalAmount(amount)
        If _terminal Is Nothing OrElse a Is Nothing Then Return Nothing
        Return _terminal.Refund(a, ecrRef, posInvoice)
    End Function

    ''' <summary>Voids the sale with this terminal invoice number.</summary>
    Public Function ProcessVoid(terminalInvoice As String) As EcrRsp_Void
        If _terminal Is Nothing OrElse String.IsNullOrWhiteSpace(terminalInvoice) Then Return Nothing
        Return _terminal.Void(terminalInvoice.Trim())
    End Function

    ''' <summary>The terminal's last transaction, or the one with this ecrRef (Nothing: the last one).</summary>
    Public Function GetLastTransactionStatus(ecrRef As String) As EcrRsp_Common
        If _terminal Is Nothing Then Return Nothing
        Return _terminal.Status(ecrRef)
    End Function

    ''' <summary>True when the terminal answers on the open port.</summary>
    Public Function CheckDeviceSession() As Boolean
        Return _terminal IsNot Nothing AndAlso _terminal.Ping()
    End Function

    Private Shared Function TerminalAmount(amount As String) As String
        Dim d As Decimal
        If Not Decimal.TryParse(amount, NumberStyles.Number, CultureInfo.CurrentCulture, d) OrElse d <= 0 Then Return Nothing
        Return d.ToString(CultureInfo.InvariantCulture)
    End Function

    Private Sub CloseTerminal()
        If _terminal IsNot Nothing Then _terminal.Dispose()
        _terminal = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseTerminal()
    End Sub
End Class
