Imports System.IO
Imports System.Threading

Namespace Licensing.UI
''' <summary>
''' Manual subscription payment (bank transfer, wallet…): the customer picks one of the subscription server's
''' payment methods, pays outside the program and sends the payment reference (and optionally a receipt) for review.
''' It only submits the request: the licence changes only when the server later issues a signed licence, which the
''' subscription screen polls for. OK = the request was recorded by the server.
''' </summary>
Public Class Frm_PayManual
    Inherits Form

    Private ReadOnly _plan As PlanInfo
    Private _methods As New List(Of PaymentMethodInfo)()
    Private ReadOnly _method As New ComboBox()
    Private ReadOnly _details As New Label()
    Private ReadOnly _reference As New TextBox()
    Private ReadOnly _note As New TextBox()
    Private ReadOnly _receiptLabel As New Label()
    Private ReadOnly _status As New Label()
    Private ReadOnly _send As New Button()
    Private _receipt As Byte()
    Private _receiptName As String
    Private _receiptMime As String

    Public Sub New(plan As PlanInfo)
        _plan = plan
        Text = UiText.T("دفع الاشتراك يدوياً")
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        ClientSize = New Size(520, 470)
        BackColor = ModernTheme.Surface
        Font = ModernTheme.BodyFont
        RightToLeft = If(ModernRtl.IsArabic, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = ModernRtl.IsArabic

        Dim planText = If(plan Is Nothing, "", plan.DisplayName & "  —  " & plan.Price.ToString("N2") & " " & plan.Currency)
        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(14)}
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        _method.DropDownStyle = ComboBoxStyle.DropDownList
        AddHandler _method.SelectedIndexChanged, Sub() ShowMethod()
        _details.AutoSize = False
        _details.ForeColor = ModernTheme.TextSecondary
        _note.Multiline = True
        Dim attach As New Button With {.Text = UiText.T("إرفاق صورة الإيصال…"), .AutoSize = True}
        AddHandler attach.Click, Sub() PickReceipt()

        Row(layout, UiText.T("الخطة"), New Label With {.Text = planText, .Font = ModernTheme.BodyBoldFont}, 30)
        Row(layout, UiText.T("طريقة الدفع"), _method, 32)
        Row(layout, "", _details, 110)
        Row(layout, UiText.T("رقم الحوالة / المرجع"), _reference, 32)
        Row(layout, UiText.T("ملاحظة"), _note, 64)
        Row(layout, attach, _receiptLabel, 36)

        _status.Dock = DockStyle.Bottom
        _status.Height = 44
        _status.Padding = New Padding(14, 0, 14, 0)
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 50, .Padding = New Padding(10, 8, 10, 8),
                                             .FlowDirection = If(ModernRtl.IsArabic, FlowDirection.LeftToRight, FlowDirection.RightToLeft)}
        _send.Text = UiText.T("إرسال الطلب")
        _send.Size = New Size(130, 32)
        _send.Enabled = False
        Dim cancel As New Button With {.Text = UiText.T("إلغاء"), .Size = New Size(100, 32), .DialogResult = DialogResult.Cancel}
        AddHandler _send.Click, Sub() Submit()
        bar.Controls.AddRange({_send, cancel})
        CancelButton = cancel

        Controls.Add(layout)
        Controls.Add(_status)
        Controls.Add(bar)
    End Sub

    Private Shared Sub Row(host As TableLayoutPanel, caption As Object, field As Control, height As Integer)
        host.RowStyles.Add(New RowStyle(SizeType.Absolute, height))
        Dim head = TryCast(caption, Control)
        If head Is Nothing Then head = New Label With {.Text = Convert.ToString(caption), .TextAlign = ContentAlignment.MiddleLeft}
        head.Dock = DockStyle.Fill
        field.Dock = DockStyle.Fill
        host.Controls.Add(head)
        host.Controls.Add(field)
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        SetStatus(UiText.T("جارٍ جلب طرق الدفع…"), False)
        Dim worker As New Thread(Sub()
                                     Dim list = TenantProvisionSql.GetPaymentMethods()
                                     If IsDisposed OrElse Not IsHandleCreated Then Return
                                     BeginInvoke(New Action(Sub() MethodsLoaded(list)))
                                 End Sub) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Sub MethodsLoaded(list As List(Of PaymentMethodInfo))
        _methods = list
        _method.Items.Clear()
        For Each m In list
            _method.Items.Add(If(ModernRtl.Says(m.ArName, m.EnName), m.Code))
        Next
        If list.Count = 0 Then
            SetStatus(UiText.T("تعذّر جلب طرق الدفع من خادم الاشتراكات. تأكّد من الإنترنت وأعد المحاولة."), True)
            Return
        End If
        SetStatus("", False)
        _method.SelectedIndex = 0
        _send.Enabled = _plan IsNot Nothing
    End Sub

    Private Function CurrentMethod() As PaymentMethodInfo
        If _method.SelectedIndex < 0 OrElse _method.SelectedIndex >= _methods.Count Then Return Nothing
        Return _methods(_method.SelectedIndex)
    End Function

    Private Sub ShowMethod()
        Dim m = CurrentMethod()
        If m Is Nothing Then _details.Text = "" : Return
        Dim lines As New List(Of String)
        If Not String.IsNullOrWhiteSpace(m.Account) Then lines.Add(UiText.T("الحساب: ") & m.Account)
        If Not String.IsNullOrWhiteSpace(m.HolderName) Then lines.Add(UiText.T("باسم: ") & m.HolderName)
        If Not String.IsNullOrWhiteSpace(m.Instructions) Then lines.Add(m.Instructions)
        _details.Text = String.Join(vbCrLf, lines)
    End Sub

    Private Sub PickReceipt()
        Using dlg As New OpenFileDialog With {.Filter = UiText.T("صورة أو PDF") & "|*.png;*.jpg;*.jpeg;*.pdf"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim info As New FileInfo(dlg.FileName)
            If info.Length > 5 * 1024 * 1024 Then
                SetStatus(UiText.T("حجم الإيصال أكبر من 5 ميغابايت."), True)
                Return
            End If
            _receipt = File.ReadAllBytes(dlg.FileName)
            _receiptName = info.Name
            Select Case info.Extension.ToLowerInvariant()
                Case ".png" : _receiptMime = "image/png"
                Case ".pdf" : _receiptMime = "application/pdf"
                Case Else : _receiptMime = "image/jpeg"
            End Select
            _receiptLabel.Text = info.Name
        End Using
    End Sub

    Private Sub Submit()
        Dim m = CurrentMethod()
        If m Is Nothing OrElse _plan Is Nothing Then Return
        If m.RequiresReference AndAlso String.IsNullOrWhiteSpace(_reference.Text) Then
            SetStatus(UiText.T("أدخل رقم الحوالة أو مرجع الدفع."), True)
            _reference.Focus()
            Return
        End If
        _send.Enabled = False
        SetStatus(UiText.T("جارٍ إرسال الطلب…"), False)
        Dim planCode = _plan.Code, methodCode = m.Code, reference = _reference.Text, note = _note.Text
        Dim receipt = _receipt, mime = _receiptMime, fileName = _receiptName
        Dim worker As New Thread(Sub()
                                     Dim err As String = Nothing
                                     Dim result = TenantProvisionSql.SubmitPayment(planCode, methodCode, reference, note, err, receipt, mime, fileName)
                                     If IsDisposed OrElse Not IsHandleCreated Then Return
                                     BeginInvoke(New Action(Sub() Submitted(result, err)))
                                 End Sub) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Sub Submitted(result As PaymentRequestResult, err As String)
        If result Is Nothing Then
            _send.Enabled = True
            SetStatus(If(String.IsNullOrWhiteSpace(err), UiText.T("تعذّر إرسال الطلب."), err), True)
            Return
        End If
        MessageBox.Show(Me, UiText.T("سُجِّل طلب الدفع برقم ") & result.Reference & vbCrLf &
                        UiText.T("المبلغ: ") & result.Amount.ToString("N2") & " " & result.Currency & vbCrLf & vbCrLf &
                        UiText.T("يُفعَّل الاشتراك بعد مراجعة الدفع وتأكيده."),
                        Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub SetStatus(message As String, isError As Boolean)
        _status.ForeColor = If(isError, ModernTheme.Danger, ModernTheme.TextSecondary)
        _status.Text = message
    End Sub

End Class
End Namespace
