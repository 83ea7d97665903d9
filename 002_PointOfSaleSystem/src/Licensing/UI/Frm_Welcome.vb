' Onboarding dialog that validates the company name, phone and optional email, then either just
' returns OK (collect-only mode) or starts a trial on a background thread. The trial takes one of
' two routes: a central backend call when the license API is configured, or local tenant
' provisioning. Either result is marshalled back to the UI thread, applied to the license, and,
' where database details exist, the connection is tested before closing with OK. SetBusy and the
' _busy flag lock the inputs while a worker runs. Offline activation is a separate route to the
' same OK result.
Imports System.Threading

Namespace Licensing.UI
' Onboarding. Collects just what's needed to provision the tenant's own
' database (the company name is mandatory), then starts the trial.
Public Class Frm_Welcome

    ''' <summary>
    ''' Callers in collect-only mode read these after the dialog returns OK, because that path
    ''' provisions nothing itself.
    ''' </summary>
    Public ReadOnly Property CompanyName As String
        Get
            Return txtCompany.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property Phone As String
        Get
            Return txtPhone.Text.Trim()
        End Get
    End Property

    ''' <summary>
    ''' True from SetBusy(True) until a failure calls SetBusy(False), so a second click cannot start
    ''' a second worker while one is running.
    ''' </summary>
    Private _busy As Boolean = False
    Private ReadOnly _collectOnly As Boolean

    ''' <summary>
    ''' With collectOnly True the form only gathers details and leaves provisioning to the caller.
    ''' </summary>
    Public Sub New(Optional collectOnly As Boolean = False)
        InitializeComponent()
        _collectOnly = collectOnly
    End Sub

    Private Sub Frm_Welcome_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Collect-only mode retitles the form and hides the offline activation link, since no
        ' trial or activation happens here.
        If _collectOnly Then
            lblTitle.Text = UiText.T("بيانات المنشأة")
            lblSubTitle.Text = UiText.T("نحتاجها لتجهيز قاعدة بياناتك على الخادم.")
            btnStart.Text = UiText.T("متابعة")
            lnkActivate.Visible = False
        End If
        txtCompany.Select()
    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        If _busy Then Return
        If Not Validate_() Then Return

        ' Validation has already passed, so the caller gets OK with non-empty, checked fields.
        If _collectOnly Then
            DialogResult = DialogResult.OK
            Close()
            Return
        End If

        SetBusy(True, UiText.T("جارٍ تجهيز نسختك وإنشاء قاعدة بياناتك…"))
        ' The values are copied on the UI thread because the worker thread must not read controls.
        Dim company As String = txtCompany.Text.Trim()
        Dim phone As String = txtPhone.Text.Trim()
        Dim email As String = txtEmail.Text.Trim()

        ' Any exception from Invoke is swallowed, for example when the form was closed before the
        ' worker finished, so a late result is dropped.
        Dim worker As New Thread(Sub()
                                     If LicenseApiClient.IsConfigured Then
                                         ' Central-license mode: one backend
                                         ' call starts the demo.
                                         Dim r = LicenseApiClient.StartDemo(company, phone, email)
                                         Try : Invoke(New Action(Sub() OnDemoFinished(r))) : Catch : End Try
                                     Else
                                         ' No central server — start the trial locally.
                                         Dim err As String = String.Empty
                                         Dim provision = TenantProvisionSql.StartTrial(company, phone, email, String.Empty, err, "DEMO")
                                         Try : Invoke(New Action(Sub() OnTrialFinished(provision, err))) : Catch : End Try
                                     End If
                                 End Sub)
        ' A background thread does not keep the process alive if the application exits
        ' mid-request.
        worker.IsBackground = True
        worker.Start()
    End Sub

    ' Local path: record the trial locally, then make sure the new
    ' database is reachable.
    Private Sub OnTrialFinished(provision As TenantProvisionSql.ProvisionResult, errorMessage As String)
        ' Nothing means provisioning failed; a generic message is shown when no error text came
        ' back.
        If provision Is Nothing Then
            SetBusy(False, If(String.IsNullOrWhiteSpace(errorMessage),
                              UiText.T("تعذّر تجهيز نسختك. حاول مرّة أخرى."), errorMessage))
            Return
        End If
        Dim lerr As String = String.Empty
        If Not LicenseManager.ApplyTrial(provision, lerr) Then
            SetBusy(False, lerr)
            Return
        End If
        ' Prove the new database actually exists and is reachable before we
        ' let the caller connect to it.
        Dim cerr As String = String.Empty
        ' If this test fails, ApplyTrial has already succeeded, so the error shown says the
        ' subscription exists but the database is unreachable.
        If Not TenantConnection.Test(provision.Db, cerr) Then
            SetBusy(False, UiText.T("تم إنشاء اشتراكك لكن تعذّر الاتصال بقاعدة البيانات:") & vbCrLf & cerr)
            Return
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ' Central trial: the server did the setup; the client applies the
    ' returned activation exactly like a runtime activation.
    Private Sub OnDemoFinished(result As ApiResult(Of ActivationResponse))
        If Not result.Success Then
            SetBusy(False, result.ErrorMessage)
            Return
        End If
        Dim lerr As String = String.Empty
        If Not LicenseManager.ApplyActivation(result.Data, lerr) Then
            SetBusy(False, lerr)
            Return
        End If
        ' Only test the connection when the server returned database details.
        Dim cerr As String = String.Empty
        ' When Db is Nothing the test is skipped and the demo counts as successful.
        If result.Data.Db IsNot Nothing AndAlso Not TenantConnection.Test(result.Data.Db, cerr) Then
            SetBusy(False, UiText.T("تم إنشاء الاشتراك لكن تعذّر الاتصال بقاعدة البيانات:") & vbCrLf & cerr)
            Return
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Function Validate_() As Boolean
        ' Trimming happens before counting, so "  AB  " has length 2 and is rejected.
        If txtCompany.Text.Trim().Length < 3 Then
            ShowError(UiText.T("أدخل اسم المنشأة (3 أحرف على الأقل)."))
            txtCompany.Select()
            Return False
        End If
        If txtPhone.Text.Trim().Length < 7 Then
            ShowError(UiText.T("أدخل رقم هاتف صحيح — يُستعمل للتواصل معك عند التجديد."))
            txtPhone.Select()
            Return False
        End If
        ' Email is optional; a non-empty value only needs to contain "@".
        If txtEmail.Text.Trim().Length > 0 AndAlso Not txtEmail.Text.Contains("@") Then
            ShowError(UiText.T("البريد الإلكتروني غير صحيح."))
            txtEmail.Select()
            Return False
        End If
        Return True
    End Function

    Private Sub lnkActivate_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkActivate.LinkClicked
        Using dlg As New Frm_ActivateOffline()
            ' A successful offline activation closes this form with OK, the same result a trial
            ' gives.
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                DialogResult = DialogResult.OK
                Close()
            End If
        End Using
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub SetBusy(busy As Boolean, message As String)
        _busy = busy
        btnStart.Enabled = Not busy
        txtCompany.Enabled = Not busy
        txtPhone.Enabled = Not busy
        txtEmail.Enabled = Not busy
        lnkActivate.Enabled = Not busy
        Cursor = If(busy, Cursors.WaitCursor, Cursors.Default)
        btnStart.Text = If(busy, UiText.T("جارٍ التجهيز…"), UiText.T("ابدأ التجربة المجانية"))
        ' Busy status is blue-grey; SetBusy(False, ...) is only called here with an error, so it
        ' shows red. A Nothing message clears the label.
        lblStatus.ForeColor = If(busy, Color.FromArgb(70, 90, 120), Color.FromArgb(190, 50, 50))
        lblStatus.Text = If(message, "")
    End Sub

    ''' <summary>
    ''' Unlike SetBusy, this leaves the busy state and control enablement untouched.
    ''' </summary>
    Private Sub ShowError(message As String)
        lblStatus.ForeColor = Color.FromArgb(190, 50, 50)
        lblStatus.Text = message
    End Sub

End Class
End Namespace
