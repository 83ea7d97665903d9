' Dialog for activating a licence offline. It shows this machine's fingerprint, lets the user copy
' it or send it through WhatsApp, and accepts a pasted activation code. The mode fixed at
' construction sets the titles and decides which redemption routine receives the cleaned code.
' Success closes the dialog with OK, and Cancel closes it with Cancel. Redemption, clipboard and
' launch failures are shown in the status label.
Namespace Licensing.UI
Public Class Frm_ActivateOffline

    Private Const SupportWhatsApp As String = "15550100000"

    ' True  = تفعيل نسخة POS - Local (الكود يأتي من LocalActivation).
    ' False = تفعيل Deep POS القديم.
    Private ReadOnly _localMode As Boolean

    Public Sub New()
        ' The parameterless constructor defaults to the older, non-local activation path.
        Me.New(False)
    End Sub

    Public Sub New(ByVal localMode As Boolean)
        InitializeComponent()
        _localMode = localMode
        ' When the mode is False, the designer's titles and hint stay unchanged.
        If localMode Then
            ' تكييف العناوين للنسخة المحلّية دون تكرار الـ Designer
            Me.Text = UiText.T("تفعيل POS - Local")
            lblTitle.Text = UiText.T("تفعيل النسخة المحلّية")
            lblHint.Text = UiText.T("أرسل بصمة هذا الجهاز إلى المورّد، وسيرسل لك كود التفعيل الخاص بهذا الجهاز. الصقه في الحقل الثاني.")
        End If
    End Sub

    Private Sub Frm_ActivateOffline_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The fingerprint is filled on Load, so it is in place before the user can copy or send
        ' it.
        txtFingerprint.Text = MachineFingerprint.GetDisplay()
        txtToken.Select()
    End Sub

    Private Sub btnActivate_Click(sender As Object, e As EventArgs) Handles btnActivate.Click
        Dim token As String = txtToken.Text.Trim()
        ' The check runs after trimming, so input that is only whitespace counts as empty.
        If token.Length = 0 Then
            ShowStatus(UiText.T("الصق كود التفعيل أولاً."), True)
            txtToken.Select()
            Return
        End If

        ' نظّف أي أسطر أو مسافات زائدة لو تم اللصق من مصدر بهذا التنسيق.
        token = token.Replace(vbCr, "").Replace(vbLf, "").Replace(" ", "").Replace(vbTab, "")

        ' اختر المسار الصحيح حسب نوع النسخة.
        Dim reason As String = String.Empty
        Dim ok As Boolean
        ' Both routines return success and may set reason, which is shown as-is when activation
        ' fails.
        If _localMode Then
            ok = LocalActivation.Redeem(token, reason)
        Else
            ok = LicenseManager.RedeemOfflineToken(token, reason)
        End If

        If Not ok Then
            ShowStatus(reason, True)
            Return
        End If

        ' The status is set even though the form closes right after.
        ShowStatus(UiText.T("تم التفعيل بنجاح."), False)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Try
            ' Clipboard access can throw, for example when another process holds it; the catch
            ' turns that into a status message.
            Clipboard.SetText(txtFingerprint.Text)
            ShowStatus(UiText.T("تم نسخ بصمة الجهاز."), False)
        Catch ex As Exception
            ShowStatus(UiText.T("تعذّر النسخ: ") & ex.Message, True)
        End Try
    End Sub

    Private Sub btnPaste_Click(sender As Object, e As EventArgs) Handles btnPaste.Click
        Try
            ' Non-text clipboard content leaves the field unchanged. Pasted line breaks and spaces
            ' are stripped only at activation.
            If Clipboard.ContainsText() Then txtToken.Text = Clipboard.GetText()
        Catch ex As Exception
            ShowStatus(UiText.T("تعذّر اللصق: ") & ex.Message, True)
        End Try
    End Sub

    Private Sub btnWhatsApp_Click(sender As Object, e As EventArgs) Handles btnWhatsApp.Click
        Try
            Dim product As String = If(_localMode, UiText.T("طلب تفعيل POS - Local"), UiText.T("طلب تفعيل Deep POS"))
            Dim message As String = product & vbCrLf & _
                                    UiText.T("بصمة الجهاز: ") & txtFingerprint.Text & vbCrLf & _
                                    UiText.T("اسم الجهاز: ") & Environment.MachineName

            ' EscapeDataString percent-encodes the line breaks and Arabic text so they survive in
            ' the query string. UseShellExecute lets the shell open the URL with its default
            ' handler.
            Dim url As String = "https://wa.me/" & SupportWhatsApp & "?text=" & Uri.EscapeDataString(message)
            Process.Start(New ProcessStartInfo() With {.FileName = url, .UseShellExecute = True})
        Catch ex As Exception
            ShowStatus(UiText.T("تعذّر فتح واتساب: ") & ex.Message, True)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ShowStatus(message As String, isError As Boolean)
        ' Errors are shown in red and successes in green.
        lblStatus.ForeColor = If(isError, Color.FromArgb(190, 50, 50), Color.FromArgb(16, 140, 90))
        lblStatus.Text = message
    End Sub
End Class
End Namespace
