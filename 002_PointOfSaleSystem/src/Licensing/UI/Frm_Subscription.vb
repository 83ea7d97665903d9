Imports System.Text
Imports System.Threading

Namespace Licensing.UI
''' <summary>
''' Self-service subscription screen.
'''
''' Flow:
''' 1. Load the subscription plans (API, master database, or built-in list).
''' 2. The customer picks a plan.
''' 3. "Subscribe" either provisions a trial for an unbound install, or asks the
'''    server for a payment link and opens it in the browser.
''' 4. We poll the server every few seconds; once the subscription turns PAID the
'''    license flips to Active and the customer is told they are activated.
''' </summary>
Public Class Frm_Subscription

    Private ReadOnly _blockingMode As Boolean

    Private _plans() As PlanInfo = New PlanInfo() {}
    Private _selectedPlan As PlanInfo = Nothing

    ' Polling state while waiting for the payment confirmation.
    Private _awaitingPayment As Boolean = False
    Private _pollAttempts As Integer = 0
    ''' <summary>
    ''' Set only on the UI thread and cleared in OnLicenseChecked.
    ''' </summary>
    Private _checking As Boolean = False

    ' State BEFORE the payment, so a polled payload only counts when it is
    ' genuinely newer (a renewal/extension) — never the already-active payload.
    Private _expiryBeforeWait As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Lets a change from demo to PAID count even when the expiry date stays the same.
    ''' </summary>
    Private _paidBeforeWait As Boolean = False

    ' Stop waiting after roughly 10 minutes (150 polls × 4 s).
    Private Const MaxPollAttempts As Integer = 150

    ' Plan chosen for self-provisioning an unbound POS install.
    Private _selectedPlanCodeForProvision As String = String.Empty

    ''' <param name="blockingMode">
    ''' True when the app cannot run without this screen (blocked / expired):
    ''' the close button then reads as closing the program.
    ''' </param>
    Public Sub New(Optional blockingMode As Boolean = False)
        InitializeComponent()
        _blockingMode = blockingMode
        FitToScreen()
    End Sub

    ''' <summary>
    ''' Resizable + maximizable window sized to 80% of the visible screen
    ''' (never smaller than the designed size), so the plan cards stay visible.
    ''' </summary>
    Private Sub FitToScreen()
        Try
            Dim area As Rectangle = Screen.FromPoint(Cursor.Position).WorkingArea
            ' Overrides the designer's FixedDialog and disabled maximize box.
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
            Me.MaximizeBox = True
            Me.MinimumSize = New Size(940, 586)
            Me.StartPosition = FormStartPosition.CenterScreen
            ' 80% of the working area, never below the designed size. A 1920×1040 area gives
            ' 1536×832, while a 1024×768 area gives 940×614.
            Me.ClientSize = New Size(
                Math.Max(940, CInt(area.Width * 0.8)),
                Math.Max(586, CInt(area.Height * 0.8)))
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_Subscription", "FitToScreen", ex)
        End Try
    End Sub

    ''' <summary>True when the license is now active. The app uses this as DialogResult.</summary>
    Public ReadOnly Property Activated As Boolean
        Get
            ' Both conditions are required: an Active state that is also blocked does not count as
            ' activated.
            Return (Not LicenseManager.IsBlocked) AndAlso LicenseManager.State = LicenseState.Active
        End Get
    End Property

#Region "Load"

    Private Sub Frm_Subscription_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RefreshHeader()
        ' Taken at load so that pressing "check payment" before any payment compares against the
        ' licence as it was when the screen opened.
        CaptureBaseline()

        ' In blocking mode, closing this screen means closing the program, and the button says so.
        btnClose.Text = If(_blockingMode, UiText.T("إغلاق البرنامج"), UiText.T("إغلاق"))
        lblMessage.Text = UiText.T("جارٍ تحميل الخطط…")

        LoadPlansAsync()
    End Sub

    Private Sub RefreshHeader()
        lblStatusBadge.Text = LicenseManager.StatusText
        lblReason.Text = LicenseManager.BlockReason

        Select Case LicenseManager.State
            Case LicenseState.Active
                lblStatusBadge.ForeColor = Color.FromArgb(120, 230, 170)
            Case LicenseState.Demo
                lblStatusBadge.ForeColor = Color.FromArgb(255, 200, 80)
            Case Else
                lblStatusBadge.ForeColor = Color.FromArgb(255, 130, 130)
        End Select
    End Sub

#End Region

#Region "Plans"

    Private Sub LoadPlansAsync()
        Dim worker As New Thread(
            Sub()
                ' 1) Try the License API (subscription portal).
                Dim result As ApiResult(Of PlanInfo()) = Nothing
                If LicenseApiClient.IsConfigured Then
                    result = LicenseApiClient.GetPlans()
                Else
                    ' Treated like an API failure, so the database and built-in fallbacks below
                    ' apply.
                    result = ApiResult(Of PlanInfo()).Fail("", False)
                End If

                ' 2) If the API returned no plans, pull them straight from the
                '    master database.
                If (Not result.Success OrElse result.Data Is Nothing OrElse result.Data.Length = 0) Then
                    Dim sqlPlans = TenantProvisionSql.GetPlans()
                    If sqlPlans IsNot Nothing AndAlso sqlPlans.Count > 0 Then
                        result = ApiResult(Of PlanInfo()).Ok(sqlPlans.ToArray())
                    End If
                End If

                ' 3) Built-in fallbacks, so the screen never shows empty.
                If (Not result.Success OrElse result.Data Is Nothing OrElse result.Data.Length = 0) Then
                    ' This always yields a non-empty list, so the screen always gets plans.
                    result = ApiResult(Of PlanInfo()).Ok(BuiltInPlans())
                End If

                Try
                    ' Results are handed back to the UI thread. The empty Catch covers the form
                    ' having closed before the worker finished.
                    Me.Invoke(Sub() OnPlansLoaded(result))
                Catch
                End Try
            End Sub)
        ' A background thread, so a slow request never keeps the process alive after the form
        ' closes.
        worker.IsBackground = True
        worker.Start()
    End Sub

    ''' <summary>
    ''' Provision only (no payment yet): create/bind the tenant database on the
    ''' server, start the free trial locally, and close successfully so the user
    ''' can use the full app during the trial. Payment can be completed right
    ''' away or later.
    ''' Only available when the deployment profile allows self-provisioning.
    ''' </summary>
    Private Sub ProvisionForSelectedPlan()
        If Not DeploymentProfile.CanSelfProvision Then
            ShowMessage(UiText.T("لم تُضبط بيانات خادم الاشتراكات في هذه النسخة.") & vbCrLf &
                        UiText.T("تواصل مع الدعم لتجهيز نسختك."), True)
            Return
        End If

        ' ── Ask for company data (other info can be added later in settings) ──
        Dim companyName As String = String.Empty
        Dim phone As String = String.Empty
        Using frm As New Frm_Welcome(True)
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
            companyName = frm.CompanyName
            phone = frm.Phone
        End Using

        btnSubscribe.Enabled = False
        ' Recorded on the UI thread before the worker starts, so it reflects the plan picked at
        ' the moment of provisioning.
        _selectedPlanCodeForProvision = _selectedPlan.Code
        ShowMessage(UiText.T("جارٍ تجهيز قاعدة بياناتك على الخادم… قد يستغرق دقيقة."), False)

        ' Copied into a local so the worker never reads _selectedPlan, which a card click can
        ' change meanwhile.
        Dim planCode As String = _selectedPlan.Code
        Dim ownerEmail As String = String.Empty
        Dim worker As New Thread(
            Sub()
                Dim err As String = String.Empty
                Dim provision = TenantProvisionSql.StartTrial(companyName, phone, ownerEmail, String.Empty, err, planCode)
                Try
                    Me.Invoke(Sub() OnProvisioned(provision, err))
                Catch
                End Try
            End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub OnProvisioned(provision As TenantProvisionSql.ProvisionResult, errorMessage As String)
        ' Re-enabled on every outcome so the customer can retry after a failure.
        btnSubscribe.Enabled = True

        If provision Is Nothing Then
            ShowMessage(If(String.IsNullOrWhiteSpace(errorMessage),
                                          UiText.T("تعذّر تجهيز قاعدة بياناتك."),
                                          errorMessage), True)
            Return
        End If

        Dim trialErr As String = String.Empty
        If Not LicenseManager.ApplyTrial(provision, trialErr) Then
            ShowMessage(trialErr, True)
            Return
        End If

        ' البرنامج يُفعَّل تلقائياً: لا حاجة لأن يُدخِل المستخدم أي شيء. يُختبَر
        ' الاتصال بقاعدته حتى لا يُسمح بفتح نسخة غير مربوطة بقاعدة.
        Dim connErr As String = String.Empty
        ' A provisioned but unreachable database must not end in DialogResult.OK, or the app would
        ' open without a working database.
        If Not TenantConnection.Test(provision.Db, connErr) Then
            ShowMessage(UiText.T("أُنشئت قاعدتك لكن تعذّر الاتصال بها:") & vbCrLf & connErr, True)
            Return
        End If

        ' True when the server provisioned a different plan from the one the customer picked, for
        ' example a trial instead of YEARLY. The picked plan then still needs payment, so the
        ' customer is offered it.
        Dim choseDifferentPlan As Boolean =
            (Not String.IsNullOrWhiteSpace(_selectedPlanCodeForProvision)) AndAlso
            (Not String.Equals(_selectedPlanCodeForProvision, provision.PlanCode, StringComparison.OrdinalIgnoreCase))
        Dim expiresLocal As String = provision.ExpiresUtc.ToLocalTime().ToString("yyyy-MM-dd")

        If choseDifferentPlan Then
            Dim go = MessageBox.Show(
                UiText.T("جاهزة نسختك، وبدأت تجربتك المجانية.") & vbCrLf & vbCrLf &
                UiText.T("المنشأة: ") & provision.CompanyName & vbCrLf &
                UiText.T("التجربة تنتهي في: ") & expiresLocal & vbCrLf & vbCrLf &
                UiText.T("خطة «") & _selectedPlan.DisplayName & UiText.T("» تُفعَّل بعد الدفع.") & vbCrLf &
                UiText.T("هل تريد إتمام الدفع الآن؟ (تستطيع تأجيله والعمل بالتجربة)"),
                UiText.T("جاهز"), MessageBoxButtons.YesNo, MessageBoxIcon.Information)

            RefreshHeader()
            ' The trial just applied becomes the new baseline. Otherwise its fresh expiry would
            ' look like a completed payment on the first poll after the customer goes on to pay.
            CaptureBaseline()

            If go = DialogResult.Yes Then
                ' Reuses the normal subscribe path and returns without closing, so this form stays
                ' open to wait for the payment.
                btnSubscribe_Click(Nothing, EventArgs.Empty)
                Return
            End If
        Else
            MessageBox.Show(
                UiText.T("تمّ تجهيز نسختك.") & vbCrLf & vbCrLf &
                UiText.T("المنشأة: ") & provision.CompanyName & vbCrLf &
                UiText.T("الخطة: ") & provision.PlanCode & vbCrLf &
                UiText.T("تنتهي في: ") & expiresLocal,
                UiText.T("جاهز"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' Success — the user leaves with the full-access trial active.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Last-resort plan catalogue, used ONLY when neither the subscription server
    ''' nor the master database returned plans.
    ''' </summary>
    Private Shared Function BuiltInPlans() As PlanInfo()
        Return {
            New PlanInfo With {.Code = "DEMO", .ArName = UiText.T("تجربة مجانية"), .EnName = "Free Trial",
                               .Months = 1, .Price = 0D, .Currency = "JOD", .Devices = 1,
                               .Features = {"POS", "REPORTS", "RESTAURANT", "MULTIBRANCH"}, .Highlight = False},
            New PlanInfo With {.Code = "MONTHLY", .ArName = UiText.T("اشتراك شهري"), .EnName = "Monthly",
                               .Months = 1, .Price = 15D, .Currency = "JOD", .Devices = 1,
                               .Features = {"POS", "REPORTS"}, .Highlight = False},
            New PlanInfo With {.Code = "YEARLY", .ArName = UiText.T("اشتراك سنوي"), .EnName = "Yearly",
                               .Months = 12, .Price = 150D, .Currency = "JOD", .Devices = 3,
                               .Features = {"POS", "REPORTS", "RESTAURANT", "MULTIBRANCH"}, .Highlight = True},
            New PlanInfo With {.Code = "YEARLY_PRO", .ArName = UiText.T("سنوي احترافي"), .EnName = "Yearly Pro",
                               .Months = 12, .Price = 250D, .Currency = "JOD", .Devices = 10,
                               .Features = {"POS", "REPORTS", "RESTAURANT", "MULTIBRANCH", "TAX", "SUPPORT"}, .Highlight = False}
        }
    End Function

    Private Sub OnPlansLoaded(result As ApiResult(Of PlanInfo()))
        If Not result.Success OrElse result.Data Is Nothing OrElse result.Data.Length = 0 Then
            lblMessage.ForeColor = Color.FromArgb(190, 50, 50)
            lblMessage.Text = If(result.ErrorMessage,
                                 UiText.T("تعذّر تحميل الخطط."))
            Return
        End If

        _plans = result.Data
        lblMessage.Text = String.Empty
        BuildPlanCards()
    End Sub

    Private Sub BuildPlanCards()
        pnlPlans.SuspendLayout()
        ' Cards are rebuilt from scratch on every load.
        pnlPlans.Controls.Clear()

        For Each plan As PlanInfo In _plans
            pnlPlans.Controls.Add(CreateCard(plan))
        Next

        pnlPlans.ResumeLayout()

        ' Pre-select the most-recommended plan.
        For Each plan As PlanInfo In _plans
            ' Only the first highlighted plan is pre-selected. With none, the subscribe button
            ' stays disabled until a card is clicked.
            If plan.Highlight Then
                SelectPlan(plan)
                Exit For
            End If
        Next
    End Sub

    Private Function CreateCard(plan As PlanInfo) As Panel
        Dim card As New Panel With {
            .Width = 268,
            .Height = 300,
            .Margin = New Padding(10),
            .BackColor = Color.White,
            .BorderStyle = BorderStyle.FixedSingle,
            .Tag = plan,
            .Cursor = Cursors.Hand
        }

        Dim lblName As New Label With {
            .Text = plan.DisplayName,
            .Font = New Font("Segoe UI", 13.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(28, 40, 64),
            .AutoSize = True,
            .Location = New Point(18, 18)
        }

        Dim lblPrice As New Label With {
            .Text = plan.Price.ToString("0.##") & " " & plan.Currency,
            .Font = New Font("Segoe UI", 21.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(16, 140, 90),
            .AutoSize = True,
            .Location = New Point(18, 52)
        }

        Dim lblPeriod As New Label With {
            .Text = PeriodText(plan.Months) & "  •  " & plan.Devices.ToString() & UiText.T(" جهاز"),
            .Font = New Font("Segoe UI", 9.5F),
            .ForeColor = Color.FromArgb(110, 120, 135),
            .AutoSize = True,
            .Location = New Point(18, 92)
        }

        Dim lblFeatures As New Label With {
            .Text = FeatureText(plan),
            .Font = New Font("Segoe UI", 9.5F),
            .ForeColor = Color.FromArgb(60, 72, 92),
            .Location = New Point(18, 124),
            .Size = New Size(230, 160)
        }

        card.Controls.Add(lblName)
        card.Controls.Add(lblPrice)
        card.Controls.Add(lblPeriod)
        card.Controls.Add(lblFeatures)

        AddHandler card.Click, Sub() SelectPlan(plan)
        ' Clicks on the child labels do not reach the card panel, so each label gets the same
        ' handler.
        For Each child As Control In card.Controls
            AddHandler child.Click, Sub() SelectPlan(plan)
            child.Cursor = Cursors.Hand
        Next

        Return card
    End Function

    Private Shared Function PeriodText(months As Integer) As String
        Select Case months
            Case 1 : Return UiText.T("شهر واحد")
            Case 3 : Return UiText.T("3 أشهر")
            Case 6 : Return UiText.T("6 أشهر")
            Case 12 : Return UiText.T("سنة كاملة")
            Case Else : Return months.ToString() & UiText.T(" شهراً")
        End Select
    End Function

    Private Shared Function FeatureText(plan As PlanInfo) As String
        If plan.Features Is Nothing OrElse plan.Features.Length = 0 Then Return String.Empty

        Dim sb As New StringBuilder()
        For Each f As String In plan.Features
            sb.AppendLine("• " & FeatureName(f))
        Next
        Return sb.ToString()
    End Function

    Private Shared Function FeatureName(code As String) As String
        ' Nothing becomes an empty string, and matching ignores case. Unknown codes are shown as
        ' they are.
        Select Case (If(code, String.Empty)).ToUpperInvariant()
            Case "POS" : Return "نقطة بيع كاملة"
            Case "REPORTS" : Return "التقارير والجرد"
            Case "RESTAURANT" : Return "الطاولات والمطاعم"
            Case "MULTIBRANCH" : Return "تعدّد الفروع"
            Case "TAX" : Return "الفوترة الضريبية"
            Case "SUPPORT" : Return "دعم فني مميّز"
            Case Else : Return code
        End Select
    End Function

    Private Sub SelectPlan(plan As PlanInfo)
        _selectedPlan = plan

        For Each ctrl As Control In pnlPlans.Controls
            Dim card = TryCast(ctrl, Panel)
            If card Is Nothing Then Continue For

            ' Matched by reference to the PlanInfo stored in Tag, not by plan code.
            Dim isSelected = card.Tag Is plan
            card.BackColor = If(isSelected, Color.FromArgb(236, 248, 242), Color.White)
        Next

        btnSubscribe.Enabled = True
        btnSubscribe.Text = UiText.T("اشترك — ") & plan.Price.ToString("0.##") & " " & plan.Currency
    End Sub

#End Region

#Region "Subscribe / payment"

    Private Sub btnSubscribe_Click(sender As Object, e As EventArgs) Handles btnSubscribe.Click
        If _selectedPlan Is Nothing Then Return

        ' First use ⇒ no tenant linked yet: after picking a plan we create the
        ' company's database on the server and start the free trial.
        Dim tenantId As Integer = LicenseManager.TenantId
        ' Zero or a negative value means no tenant is bound yet, so provisioning runs instead of
        ' payment.
        If tenantId <= 0 Then
            ' Self-service provisioning: a fresh install gets its own tenant
            ' + database and opens immediately; payment can follow later.
            ProvisionForSelectedPlan()
            Return
        End If

        ' No subscription API configured: fall back to the manual payment request.
        If Not LicenseApiClient.IsConfigured Then
            StartManualPayment()
            Return
        End If

        btnSubscribe.Enabled = False
        ShowMessage(UiText.T("جارٍ تجهيز صفحة الدفع…"), False)

        ' The checkout needs only the tenant and the plan code.
        Dim planCode As String = _selectedPlan.Code

        Dim worker As New Thread(
            Sub()
                Dim result As ApiResult(Of CheckoutResponse) = LicenseApiClient.CreateCheckout(tenantId, planCode)
                Try
                    Me.Invoke(Sub() OnCheckoutCreated(result))
                Catch
                End Try
            End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub OnCheckoutCreated(result As ApiResult(Of CheckoutResponse))
        btnSubscribe.Enabled = True

        If Not result.Success OrElse result.Data Is Nothing OrElse
           String.IsNullOrWhiteSpace(result.Data.PaymentUrl) Then
            ShowMessage(If(result.ErrorMessage,
                           UiText.T("تعذّر تجهيز صفحة الدفع.")), True)
            Return
        End If

        ' Open the payment page in the default browser.
        Try
            ' Shell execute is what hands a URL to the default browser.
            Process.Start(New ProcessStartInfo() With {.FileName = result.Data.PaymentUrl, .UseShellExecute = True})
        Catch ex As Exception
            ShowMessage(UiText.T("تعذّر فتح المتصفّح. انسخ الرابط يدوياً: ") & result.Data.PaymentUrl, True)
            Return
        End Try

        ' Polling starts only after the browser opened. If launching fails, the link is shown and
        ' no polling begins.
        BeginWaitingForPayment()
    End Sub

    Private Sub StartManualPayment()
        Using frm As New Frm_PayManual(_selectedPlan)
            ' A cancelled manual request starts no polling.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
        End Using

        BeginWaitingForPayment(UiText.T("سُجِّل طلبك. سيُفعَّل اشتراكك تلقائياً فور تأكيد وصول المبلغ — ") &
                               UiText.T("أبقِ هذه الشاشة مفتوحة، أو عُد إليها لاحقاً واضغط «تحقّق من حالة الدفع»."))
    End Sub

    Private Sub BeginWaitingForPayment(Optional message As String = Nothing)
        _awaitingPayment = True
        _pollAttempts = 0
        ' The baseline is taken again right before polling, so a licence that was already active
        ' when payment began can never close the window by itself.
        CaptureBaseline()
        btnSubscribe.Enabled = False
        btnSubscribe.Text = UiText.T("بانتظار تأكيد الدفع…")
        ShowMessage(If(message, UiText.T("أكمل الدفع في المتصفّح. سيُفعَّل الاشتراك تلقائياً خلال ثوانٍ من نجاح العملية.")), False)
        tmrPoll.Start()
    End Sub

    Private Sub CaptureBaseline()
        Dim lic = LicenseManager.Current
        If lic Is Nothing Then
            _expiryBeforeWait = DateTime.MinValue
            _paidBeforeWait = False
        Else
            _expiryBeforeWait = lic.ExpiresAtUtc
            _paidBeforeWait = String.Equals(lic.Kind, "PAID", StringComparison.OrdinalIgnoreCase)
        End If
    End Sub

    ''' <summary>
    ''' True once the server holds a NEWER license than the pre-payment baseline.
    ''' Never true for an already-active payload, so opening the window is
    ''' harmless until a real payment extends the subscription.
    ''' </summary>
    Private Function IsNewerThanBaseline() As Boolean
        Dim lic = LicenseManager.Current
        If lic Is Nothing Then Return False
        ' A later expiry always counts as new. With a baseline expiry 30 days away and a refreshed
        ' expiry 395 days away, this returns True even if the old licence was already PAID.
        If lic.ExpiresAtUtc > _expiryBeforeWait Then Return True
        ' If the expiry is unchanged, a change from a non-PAID kind to PAID still counts, so a
        ' paid plan with the same end date still closes the window. A licence that was PAID before
        ' and still is, with no later expiry, never counts.
        Return (Not _paidBeforeWait) AndAlso String.Equals(lic.Kind, "PAID", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub tmrPoll_Tick(sender As Object, e As EventArgs) Handles tmrPoll.Tick
        ' With MaxPollAttempts = 150 and Interval = 4000 ms, the 151st tick stops waiting, after
        ' about 600 s.
        _pollAttempts += 1

        If _pollAttempts > MaxPollAttempts Then
            StopWaiting()
            ShowMessage(UiText.T("لم يصل تأكيد الدفع بعد. إن كنت قد دفعت، اضغط «تحقّق من حالة الدفع»."), True)
            Return
        End If

        ' Timer checks stay silent. Only an explicit click reports a failure.
        CheckLicenseOnce(False)
    End Sub

    Private Sub btnCheckPayment_Click(sender As Object, e As EventArgs) Handles btnCheckPayment.Click
        btnCheckPayment.Enabled = False
        ShowMessage(UiText.T("جارٍ التحقّق…"), False)
        CheckLicenseOnce(True)
    End Sub

    Private Sub CheckLicenseOnce(announceFailure As Boolean)
        ' The timer fires every 4 s, but a server refresh can take longer. This flag keeps at most
        ' one refresh in flight, so polls and manual clicks never overlap.
        If _checking Then Exit Sub
        _checking = True

        Dim worker As New Thread(
            Sub()
                Dim err As String = String.Empty
                Dim ok = LicenseManager.RefreshFromServer(err)
                Try
                    Me.Invoke(Sub() OnLicenseChecked(ok, err, announceFailure))
                Catch
                End Try
            End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub OnLicenseChecked(ok As Boolean, errorMessage As String, announceFailure As Boolean)
        ' Cleared first, on the UI thread, so the next tick or click can start a new check
        ' whatever the outcome below.
        _checking = False
        btnCheckPayment.Enabled = True

        ' Activate ONLY when the server reports a license NEWER than the one we
        ' captured before the payment. The existing — possibly already-active —
        ' license is the baseline and must never, by itself, count as a new
        ' payment and close this window.
        If ok AndAlso LicenseManager.State = LicenseState.Active AndAlso IsNewerThanBaseline() Then
            ' Stopped before the message box, because timer ticks keep firing while a modal box
            ' pumps messages.
            StopWaiting()
            RefreshHeader()

            MessageBox.Show(
                UiText.T("تم تفعيل اشتراكك بنجاح.") & vbCrLf & vbCrLf &
                UiText.T("الخطة: ") & LicenseManager.Current.PlanCode & vbCrLf &
                UiText.T("ساري حتى: ") & LicenseManager.Current.ExpiresAtUtc.ToLocalTime().ToString("yyyy/MM/dd") & vbCrLf & vbCrLf &
                UiText.T("أكمل الآن إدخال بيانات منشأتك الرسمية لتظهر على الفواتير."),
                UiText.T("تم التفعيل"), MessageBoxButtons.OK, MessageBoxIcon.Information)

            DialogResult = DialogResult.OK
            Close()
            Return
        End If

        ' Only announce "no confirmed payment" on an explicit user click.
        If announceFailure Then
            ShowMessage(If(String.IsNullOrWhiteSpace(errorMessage),
                           UiText.T("لم يُسجَّل دفع مكتمل بعد."), errorMessage), True)
        End If
    End Sub

    Private Sub StopWaiting()
        tmrPoll.Stop()
        _awaitingPayment = False
        ' Restores the subscribe button to the selected plan's price text. With no plan selected
        ' it stays disabled.
        btnSubscribe.Enabled = (_selectedPlan IsNot Nothing)
        If _selectedPlan IsNot Nothing Then
            btnSubscribe.Text = UiText.T("اشترك — ") & _selectedPlan.Price.ToString("0.##") & " " & _selectedPlan.Currency
        End If
    End Sub

#End Region

#Region "Close"

    Private Sub lnkOffline_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkOffline.LinkClicked
        Using frm As New Frm_ActivateOffline()
            If frm.ShowDialog(Me) = DialogResult.OK Then
                ' A successful offline activation also ends any payment wait, so no poll runs
                ' after the form closes.
                StopWaiting()
                RefreshHeader()
                DialogResult = DialogResult.OK
                Close()
            End If
        End Using
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Confirmation is asked only while a payment is being awaited.
        If _awaitingPayment Then
            If MessageBox.Show(UiText.T("ما زال الدفع قيد الانتظار. هل تريد الإغلاق فعلاً؟"),
                               UiText.T("تأكيد"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                Return
            End If
        End If

        StopWaiting()
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub ShowMessage(message As String, ByVal isError As Boolean)
        lblMessage.ForeColor = If(isError, Color.FromArgb(190, 50, 50), Color.FromArgb(70, 90, 120))
        lblMessage.Text = message
    End Sub

#End Region

End Class
End Namespace
