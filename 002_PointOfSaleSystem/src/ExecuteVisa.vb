' Runs card sales, voids, refunds and last-invoice lookups against a payment terminal, and appends
' a dated text log of terminal exchanges. ExecutePaymentVISA is the single entry point. It uses a
' web-service manager when the connection type is "WEBSERVICE" and a COM-port terminal manager
' otherwise, dispatches on the Type string, shows a modal message for each outcome and returns
' whether the caller may proceed. For port sales that do not come back approved, it polls the
' terminal's last-transaction status and, while that status stays unknown, holds the cashier in a
' retry dialog that cannot be closed. The terminal invoice number travels ByRef: it is read for
' voids and written on approved sales and on last-invoice lookups.
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports ApexSerialEcr.Interface

Public Class ExecuteVisa
    Public Shared visaInvoiceNumberError As String = ""

    ''' <summary>
    ''' Appends one timestamped line to a per-day file in the Logs subfolder of the data folder,
    ''' creating the folder first if it is missing. Because the file name holds today's date, all
    ''' entries of one calendar day share a file. The empty Catch swallows every exception, so a
    ''' logging failure cannot interrupt a payment flow.
    ''' </summary>
    Public Shared Sub WriteLog(ByVal message As String)
        Try
            Dim logDir = AppPaths.DataFolder("Logs")
            If Not Directory.Exists(logDir) Then Directory.CreateDirectory(logDir)
            Dim logFile = Path.Combine(logDir, $"POS_Log_{Date.Today:yyyy_MM_dd}.txt")
            ' The True argument opens the file in append mode, so earlier entries of the same day
            ' are kept.
            Using writer As New StreamWriter(logFile, True, Encoding.UTF8)
                writer.WriteLine($"{DateTime.Now:yyyy-MM-dd HH:mm:ss} -> {message}")
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Type selects "Sale", "Void", "Refund" or "GetLastInvoice". Amount is used only by sales and
    ''' refunds. InvoiceNumber is the POS invoice sent to the terminal and written to the log.
    ''' visaInvoiceNumber is the terminal's own invoice: it is input for a void and output for a
    ''' sale or lookup. A True result tells the caller the card step succeeded or was not needed.
    ''' </summary>
    Public Shared Function ExecutePaymentVISA(config As VisaSettings, Amount As Decimal, Type As String, ByRef visaInvoiceNumber As String, InvoiceNumber As String) As Boolean
        Dim getLastInvoiceNumber As String = ""

        ' When the terminal is disabled in settings, no device is contacted and execution falls
        ' through to the final Return True, so the sale continues without card processing.
        If config.IsVisaEnabled Then
            Dim posInvoice As String = InvoiceNumber
            ' The reference is the current time to the second, e.g. "REF-" plus 14 digits. Two
            ' requests in the same second therefore share a reference. The same value is later
            ' compared with status-check responses to match them to this sale.
            Dim ecrRef As String = "REF-" & DateTime.Now.ToString("yyyyMMddHHmmss")

            If config.ConnectionType = "WEBSERVICE" Then
                ' The Using block disposes the manager on every Return inside it.
                Using visaWebMgr As New ApexWebVisaManager(config)
                    If Type = "Sale" Then
                        Dim webRes = visaWebMgr.Sale(Amount, posInvoice, ecrRef)
                        ' A Nothing response counts as failure. The If(...) in the failure message
                        ' keeps the description empty instead of dereferencing Nothing.
                        If webRes IsNot Nothing AndAlso webRes.IsSuccess Then
                            ' The terminal's invoice is handed back to the caller, which must
                            ' supply it again to void this sale.
                            visaInvoiceNumber = webRes.Invoice
                            Dim successMessage = New Frm_Message(UiText.T("تم الدفع بنجاح عبر جهاز الفيزا (الويب)! رقم الموافقة: ") & webRes.AuthCode, UiText.T("فيزا"), False, "", False)
                            successMessage.ShowDialog()
                            Return True
                        Else
                            Dim failureMessage = New Frm_Message(UiText.T("فشلت حركة الويب أو تم رفضها: ") & If(webRes Is Nothing, "", webRes.ResponseDescription), UiText.T("فيزا"), False, "", False)
                            failureMessage.ShowDialog()
                            Return False
                        End If

                    ElseIf Type = "Void" Then
                        ' A web void identifies the transaction only by the terminal invoice
                        ' passed in; amount and POS invoice are not sent.
                        Dim webRes = visaWebMgr.Void(visaInvoiceNumber)
                        If webRes IsNot Nothing AndAlso webRes.IsSuccess Then
                            Dim successMessage = New Frm_Message(UiText.T("تمت عملية الإلغاء بنجاح عبر الويب!"), UiText.T("فيزا"), False, "", False)
                            successMessage.ShowDialog()
                            Return True
                        Else
                            Dim failureMessage = New Frm_Message(UiText.T("فشلت عملية الإلغاء عبر الويب: ") & If(webRes Is Nothing, "", webRes.ResponseDescription), UiText.T("فيزا"), False, "", False)
                            failureMessage.ShowDialog()
                            Return False
                        End If

                    ElseIf Type = "Refund" Then
                        Dim webRes = visaWebMgr.Refund(Amount, posInvoice, ecrRef)
                        If webRes IsNot Nothing AndAlso webRes.IsSuccess Then
                            Dim successMessage = New Frm_Message(UiText.T("تمت عملية المرتجع بنجاح عبر الويب! رقم الموافقة: ") & webRes.AuthCode, UiText.T("فيزا"), False, "", False)
                            successMessage.ShowDialog()
                            Return True
                        Else
                            Dim failureMessage = New Frm_Message(UiText.T("فشلت عملية المرتجع عبر الويب: ") & If(webRes Is Nothing, "", webRes.ResponseDescription), UiText.T("فيزا"), False, "", False)
                            failureMessage.ShowDialog()
                            Return False
                        End If

                    ElseIf Type = "GetLastInvoice" Then
                    End If
                End Using

            Else
                ' The COM-port terminal must accept InitializeConnection before any transaction.
                ' If it refuses, the Else branch at the end logs the port and reports failure.
                Using visaMgr As New ApexVisaManager()
                    If visaMgr.InitializeConnection(config.ComPortName, config.TerminalId, config.MerchantId, config.TillerUser, config.TillerFullName) Then
                        If Type = "Sale" Then
                            ' The amount is sent as its default Decimal string, which keeps the
                            ' stored scale, so 12.50D is sent as "12.50". A new reference is
                            ' generated for each call.
                            Dim result As EcrRsp_Sale = visaMgr.ProcessSale(Amount.ToString, ecrRef, posInvoice)
                            If result IsNot Nothing Then
                                ' The full response, including its raw JSON, is logged before any
                                ' decision, so declined and unclear outcomes are both recorded.
                                WriteLog("[VISA RESPONSE] " &
                                         $"Invoice:{InvoiceNumber}, " &
                                         $"Approved:{result.isApproved}, " &
                                         $"Code:{result.code}, " &
                                         $"Auth:{result.authCode}, " &
                                         $"VisaInvoice:{result.invoice}, " &
                                         $"Json:{result.jsonData}")
                            End If
                            ' The double check runs only when a response arrived but is not an
                            ' approved "00". A Nothing result skips to the failure message below.
                            If result IsNot Nothing AndAlso Not (result.isApproved AndAlso result.code = "00") Then
                                WriteLog($"[VISA DOUBLE CHECK] Initiating status check for POS Ref: {ecrRef}...")
                                Dim maxRetries As Integer = 3
                                ' Because statusRes is typed Object, members such as Code and
                                ' ecrRef are bound at run time.
                                Dim statusRes As Object = Nothing
                                Dim saleRecovered As Boolean = False

                                ' Up to three polls, each after a 3-second Sleep on the calling
                                ' thread, so the screen is unresponsive for at least about 9
                                ' seconds when every poll is needed.
                                For i As Integer = 1 To maxRetries
                                    System.Threading.Thread.Sleep(3000)
                                    WriteLog($"[VISA STATUS CHECK RETRY {i}] Requesting status...")
                                    statusRes = visaMgr.GetLastTransactionStatus(ecrRef)
                                    If statusRes IsNot Nothing Then
                                        WriteLog($"[VISA STATUS CHECK RESULT] isApproved:{statusRes.isApproved}, ecrRef:{statusRes.ecrRef}, Code:{statusRes.Code}, Json:{statusRes.jsonData}")
                                        ' A code of "xx" is treated as "status unknown" and
                                        ' polling continues. Any other code ends polling, whether
                                        ' or not it signals approval.
                                        If statusRes.Code <> "xx" Then
                                            ' Recovery needs approval, code "00", and either a
                                            ' matching reference or none at all, so a status that
                                            ' belongs to a different reference is not taken as
                                            ' this sale.
                                            If statusRes.isApproved AndAlso statusRes.Code = "00" AndAlso (statusRes.ecrRef = ecrRef OrElse String.IsNullOrEmpty(statusRes.ecrRef)) Then
                                                WriteLog($"[VISA RECOVERED] Transaction {ecrRef} was actually APPROVED by the device!")
                                                ' The original result is patched so the shared
                                                ' approval check further down accepts it. A
                                                ' "RECOVERED" placeholder fills a missing invoice or
                                                ' auth code, so the caller still receives a
                                                ' non-empty terminal invoice.
                                                result.isApproved = True
                                                result.Code = statusRes.Code
                                                If String.IsNullOrEmpty(result.invoice) Then result.invoice = "RECOVERED"
                                                If String.IsNullOrEmpty(result.authCode) Then result.authCode = "RECOVERED"
                                                saleRecovered = True
                                            End If
                                            Exit For
                                        End If
                                    End If
                                Next

                                ' The loop runs while the sale is unrecovered and either the
                                ' sale's own code or the last status code is "xx". For example, if
                                ' the sale returned "xx" and all three polls returned Nothing, the
                                ' loop runs. If the sale was declined with "05" and the polls
                                ' returned Nothing, the loop is skipped and the decline is
                                ' reported.
                                While Not saleRecovered AndAlso (result.Code = "xx" OrElse (statusRes IsNot Nothing AndAlso statusRes.Code = "xx"))
                                    WriteLog("[VISA TIMEOUT WARNING] Transaction status unknown after retries. Prompting user to reconnect.")
                                    Dim visaTimeoutResult = DialogResult.None

                                    ' ControlBox is off, so there is no close button. Retry is the
                                    ' AcceptButton, so Enter retries. TopMost keeps the dialog
                                    ' above other windows.
                                    Using frmTimeout As New Form()
                                        frmTimeout.Size = New Size(650, 300)
                                        frmTimeout.StartPosition = FormStartPosition.CenterScreen
                                        frmTimeout.FormBorderStyle = FormBorderStyle.FixedDialog
                                        frmTimeout.MaximizeBox = False
                                        frmTimeout.MinimizeBox = False
                                        frmTimeout.ControlBox = False
                                        frmTimeout.Text = UiText.T("تنبيه: انقطاع اتصال الفيزا")
                                        frmTimeout.RightToLeft = RightToLeft.Yes
                                        frmTimeout.RightToLeftLayout = True
                                        frmTimeout.TopMost = True
                                        frmTimeout.KeyPreview = True

                                        Dim lblInfo As New Label()
                                        lblInfo.Text = UiText.T("انقطع الاتصال مع جهاز الفيزا ولم نتمكن من جلب النتيجة!") & vbCrLf & vbCrLf & UiText.T("يرجى التأكد من توصيل الكيبل بجهاز الفيزا ثم الضغط على (إعادة المحاولة).") & vbCrLf & vbCrLf & UiText.T("ملاحظة هامة: لا يمكنك إغلاق هذه الشاشة لضمان عدم ضياع حقوق العميل أو المحل.")
                                        lblInfo.Font = New Font("Arial", 12, FontStyle.Bold)
                                        lblInfo.ForeColor = Color.DarkRed
                                        lblInfo.Dock = DockStyle.Top
                                        lblInfo.Height = 150
                                        lblInfo.TextAlign = ContentAlignment.MiddleCenter

                                        Dim btnRetry As New Button()
                                        btnRetry.Text = UiText.T("إعادة المحاولة")
                                        btnRetry.Font = New Font("Arial", 14, FontStyle.Bold)
                                        btnRetry.Size = New Size(200, 60)
                                        btnRetry.Location = New Point(215, 170)
                                        btnRetry.DialogResult = DialogResult.Retry
                                        btnRetry.BackColor = Color.LightBlue

                                        frmTimeout.Controls.Add(lblInfo)
                                        frmTimeout.Controls.Add(btnRetry)
                                        frmTimeout.AcceptButton = btnRetry
                                        ' KeyPreview sends key presses to the form, and F1 is the
                                        ' only way to leave without retrying. The confirmation
                                        ' defaults to No (Button2), and only Yes closes the form
                                        ' with Cancel.
                                        AddHandler frmTimeout.KeyDown, Sub(senderObj, eArgs)
                                                                           If eArgs.KeyCode = Keys.F1 Then
                                                                               Dim confirmCancel = MessageBox.Show(UiText.T("إلغاء المتابعة سيؤدي إلى إيقاف حفظ الفاتورة بالرغم من احتمالية سحب المبلغ من العميل عبر الماكينة!") & vbCrLf & UiText.T("هل أنت متأكد أنك تريد الإلغاء؟"), UiText.T("تأكيد الإلغاء الخطير (للمدير)"), MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2, UiText.MsgRtl)
                                                                               If confirmCancel = DialogResult.Yes Then
                                                                                   frmTimeout.DialogResult = DialogResult.Cancel
                                                                                   frmTimeout.Close()
                                                                               End If
                                                                           End If
                                                                       End Sub

                                        ' The dialog result is Retry from the button, or Cancel
                                        ' after a confirmed F1.
                                        visaTimeoutResult = frmTimeout.ShowDialog()
                                    End Using

                                    ' Each manual retry makes one status request. A code other
                                    ' than "xx" leaves the loop, whether the sale was approved or
                                    ' not. A Nothing response or "xx" shows a connection error,
                                    ' and the loop opens the dialog again.
                                    If visaTimeoutResult = DialogResult.Retry Then
                                        WriteLog("[VISA STATUS MANUAL RETRY] Requesting status...")
                                        Cursor.Current = Cursors.WaitCursor
                                        statusRes = visaMgr.GetLastTransactionStatus(ecrRef)
                                        Cursor.Current = Cursors.Default

                                        If statusRes IsNot Nothing Then
                                            WriteLog($"[VISA STATUS CHECK RESULT] isApproved:{statusRes.isApproved}, ecrRef:{statusRes.ecrRef}, Code:{statusRes.Code}, Json:{statusRes.jsonData}")
                                            If statusRes.Code <> "xx" Then
                                                If statusRes.isApproved AndAlso statusRes.Code = "00" AndAlso (statusRes.ecrRef = ecrRef OrElse String.IsNullOrEmpty(statusRes.ecrRef)) Then
                                                    WriteLog($"[VISA RECOVERED MANUAL] Transaction {ecrRef} was actually APPROVED by the device!")
                                                    result.isApproved = True
                                                    result.Code = statusRes.Code
                                                    If String.IsNullOrEmpty(result.invoice) Then result.invoice = "RECOVERED"
                                                    If String.IsNullOrEmpty(result.authCode) Then result.authCode = "RECOVERED"
                                                    saleRecovered = True
                                                End If
                                                Exit While
                                            Else
                                                Dim failureMessage = New Frm_Message(UiText.T("لا يزال الاتصال مقطوعاً أو الماكينة لا تستجيب. يرجى التأكد من الكيبل."), UiText.T("خطأ اتصال"), False, "", False)
                                                failureMessage.ShowDialog()
                                            End If
                                        Else
                                            Dim failureMessage = New Frm_Message(UiText.T("لا يزال الاتصال مقطوعاً أو الماكينة لا تستجيب. يرجى التأكد من الكيبل."), UiText.T("خطأ اتصال"), False, "", False)
                                            failureMessage.ShowDialog()
                                        End If
                                    Else
                                        ' After a confirmed cancel the method returns False at
                                        ' once, with no failure message and no terminal invoice
                                        ' set.
                                        Return False
                                    End If
                                End While
                            End If
                            ' This is the single approval test for direct approvals and for
                            ' approvals recovered by polling or manual retry.
                            If result IsNot Nothing AndAlso result.isApproved AndAlso result.code = "00" Then
                                visaInvoiceNumber = result.invoice
                                Dim successMessage = New Frm_Message(UiText.T("تم الدفع بنجاح عبر جهاز الفيزا! رقم الموافقة: ") & result.authCode, UiText.T("فيزا"), False, "", False)
                                successMessage.ShowDialog()
                                Return True
                            Else
                                ' The failure text shows the code and auth code, or empty values
                                ' when no response arrived.
                                Dim failureMessage = New Frm_Message($"فشل الدفع{vbCrLf}" & $"Code : {If(result Is Nothing, "", result.Code)}{vbCrLf}" & $"Auth : {If(result Is Nothing, "", result.authCode)}", UiText.T("فيزا"), False, "", False)
                                failureMessage.ShowDialog()
                                Return False
                            End If

                        ElseIf Type = "Void" Then
                            ' A port void has no status double check; only a direct approval with
                            ' "00" counts.
                            Dim result As EcrRsp_Void = visaMgr.ProcessVoid(visaInvoiceNumber)
                            If result IsNot Nothing AndAlso result.isApproved AndAlso result.code = "00" Then
                                Dim successMessage = New Frm_Message(UiText.T("تمت عملية الالغاء بنجاح: ") & result.authCode, UiText.T("فيزا"), False, "", False)
                                successMessage.ShowDialog()
                                Return True
                            Else
                                Dim failureMessage = New Frm_Message(UiText.T("فشلت الحركة أو تم رفضها عبر جهاز الفيزا"), UiText.T("فيزا"), False, "", False)
                                failureMessage.ShowDialog()
                                Return False
                            End If

                        ElseIf Type = "Refund" Then
                            ' A refund uses a new reference and the POS invoice. Like the void, it
                            ' relies only on the direct response.
                            Dim result As EcrRsp_Refund = visaMgr.ProcessRefund(Amount.ToString, ecrRef, posInvoice)
                            If result IsNot Nothing AndAlso result.isApproved AndAlso result.code = "00" Then
                                Dim successMessage = New Frm_Message(UiText.T("تمت عملية الارتجاع بنجاح: ") & result.authCode, UiText.T("فيزا"), False, "", False)
                                successMessage.ShowDialog()
                                Return True
                            Else
                                Dim failureMessage = New Frm_Message(UiText.T("فشلت الحركة أو تم رفضها عبر جهاز الفيزا"), UiText.T("فيزا"), False, "", False)
                                failureMessage.ShowDialog()
                                Return False
                            End If

                        ElseIf Type = "GetLastInvoice" Then
                            ' Passing Nothing asks for the last transaction without naming a
                            ' reference.
                            Dim res As EcrRsp_Common = visaMgr.GetLastTransactionStatus(Nothing)
                            If res IsNot Nothing AndAlso res.isApproved AndAlso res.code = "00" Then
                                Dim jStr As String = res.jsonData
                                ' The invoice is found by text search instead of JSON parsing. The
                                ' key must appear exactly as "invoice":" with no space after the
                                ' colon, and the value runs up to the next quote. For example,
                                ' ..."invoice":"000123",... yields "000123".
                                Dim invKey As String = """invoice"":"""
                                If jStr.Contains(invKey) Then
                                    Dim sIdx As Integer = jStr.IndexOf(invKey) + invKey.Length
                                    Dim eIdx As Integer = jStr.IndexOf("""", sIdx)
                                    getLastInvoiceNumber = jStr.Substring(sIdx, eIdx - sIdx)
                                    visaInvoiceNumber = getLastInvoiceNumber
                                    Return True
                                End If
                            Else
                                Return False
                            End If
                        End If

                    Else
                        ' The log records the port, POS invoice and Type, so a refused connection
                        ' can be traced to its transaction.
                        WriteLog($"[VISA CONNECTION FAILED] Could not initialize terminal on {config.ComPortName} for Invoice:{InvoiceNumber}, Type:{Type}")
                        Dim failureMessage = New Frm_Message(UiText.T("فشلت الحركة أو تم رفضها عبر جهاز الفيزا"), UiText.T("فيزا"), False, "", False)
                        failureMessage.ShowDialog()
                        Return False
                    End If
                End Using
            End If
        End If
        ' Reached when the terminal is disabled in settings.
        Return True
    End Function

End Class
