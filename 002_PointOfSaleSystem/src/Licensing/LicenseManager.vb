Imports System.Threading

Namespace Licensing

''' <summary>
''' الواجهة الموحّدة لمعرفة حالة الترخيص في أي مكان من البرنامج.
''' ‏- يحلّ الترخيص عند بدء التشغيل ويطبّق قاعدة بيانات المستأجر.
''' ‏- يحسب الحالة والأيام المتبقية بتوقيت موثوق لا يتأثر بتلاعب ساعة الجهاز.
''' ‏- يُصدر حدث StateChanged عند أي تغيّر للحالة (استقبال تفعيل، انتهاء، تعطيل).
''' </summary>
Public NotInheritable Class LicenseManager

    Private Sub New()
    End Sub

#Region "حالة"

    Private Shared _state As LicenseState = LicenseState.NotActivated
    Private Shared _payload As LicensePayload = Nothing
    Private Shared _local As LicenseStore.LocalLicense = Nothing
    Private Shared ReadOnly _lock As New Object()

    Public Shared Event StateChanged As EventHandler

#End Region

    ' ساعة موثوقة: التوقيت العالمي مع حماية من إرجاع الساعة إلى الوراء.
    ' وقت الإقلاع (UTC) + مدة التشغيل يعطي وقتاً لا يمكن خفضه بتغيير ساعة الجهاز؛
    ' وإذا عاد الوقت للوراء نعتمد هذا الوقت حتى يتجاوزه التوقيت العالمي الحقيقي.
    Private Shared ReadOnly _uptime As Stopwatch = Stopwatch.StartNew()
    Private Shared ReadOnly _startedUtc As Date = Date.UtcNow
    Private Shared _serverUtc As Date = Date.MinValue
    Private Shared ReadOnly _sinceServer As New Stopwatch()

    ''' <summary>وقت موثوق بالتوقيت العالمي (UTC).</summary>
    Public Shared ReadOnly Property TrustedUtcNow As Date
        Get
            Dim t As Date = Date.UtcNow

            ' الساعة عادت إلى الوراء بعد الإقلاع — نعتمد وقت الإقلاع + مدة التشغيل.
            Dim withUptime As Date = _startedUtc.Add(_uptime.Elapsed)
            If withUptime > t Then t = withUptime

            ' توقيت الخادم: يمكن أن يتقدّم فقط، فنأخذ الأحدث.
            If _serverUtc <> Date.MinValue Then
                Dim withServer As Date = _serverUtc.Add(_sinceServer.Elapsed)
                If withServer > t Then t = withServer
            End If

            Return t
        End Get
    End Property

    ''' <summary>اعتماد توقيت الخادم كمرجع (عند أي اتصال ناجح بالإنترنت).</summary>
    Public Shared Sub ApplyServerClock(serverUtc As Date)
        _serverUtc = Date.SpecifyKind(serverUtc, DateTimeKind.Utc)
        _sinceServer.Restart()
        ' إعادة تقييم الحالة فوراً: ساعة بعيدة في الماضي قد تُخرج الترخيص من المهلة.
        Reevaluate()
    End Sub

    ''' <summary>إعادة تقييم الحالة حسب الوقت دون تغيير الترخيص (الأيام المتبقية، انتهاء المهلة أثناء التشغيل).</summary>
    Public Shared Sub Reevaluate()
        SyncLock _lock
            Select Case _state
                Case LicenseState.Demo, LicenseState.Active, LicenseState.Grace, LicenseState.Expired
                    If _payload IsNot Nothing Then SetState(EvaluateExpiry(_payload), _payload)
                Case Else
                    ' تقييم زمني لا ينطبق على بقية الحالات.
            End Select
        End SyncLock
    End Sub

    ''' <summary>حالة الترخيص الحالية.</summary>
    Public Shared ReadOnly Property State As LicenseState
        Get
            Return _state
        End Get
    End Property

    ''' <summary>الترخيص إن وُجد (null في الوضع القديم/Unmanaged).</summary>
    Public Shared ReadOnly Property Current As LicensePayload
        Get
            Return _payload
        End Get
    End Property

    ''' <summary>معرّف المستأجر الحالي (0 = غير مُعرّف، كالوضع القديم).</summary>
    Public Shared ReadOnly Property TenantId As Integer
        Get
            If _payload IsNot Nothing Then Return _payload.TenantId
            If _local IsNot Nothing Then Return _local.TenantId
            Return 0
        End Get
    End Property

    ''' <summary>اسم الشركة المرخّصة.</summary>
    Public Shared ReadOnly Property CompanyName As String
        Get
            Return If(_payload IsNot Nothing, If(_payload.CompanyName, String.Empty), String.Empty)
        End Get
    End Property

    ''' <summary>هل البرنامج مقفل بسبب الترخيص؟</summary>
    Public Shared ReadOnly Property IsBlocked As Boolean
        Get
            Select Case _state
                Case LicenseState.Demo, LicenseState.Active, LicenseState.Grace,
                     LicenseState.Unmanaged, LicenseState.Legacy
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property

    ''' <summary>الأيام المتبقية (لرسائل التنبيه التصاعدي).</summary>
    Public Shared ReadOnly Property DaysRemaining As Integer
        Get
            ' في الوضع القديم لا يوجد تاريخ انتهاء في الترخيص —
            ' المدة تُمرَّر عبر EnterLegacyMode.
            If _state = LicenseState.Legacy Then Return _legacyRemainingDays
            If _payload Is Nothing Then Return 0
            Return CInt(Math.Floor((_payload.ExpiresAtUtc - TrustedUtcNow).TotalDays))
        End Get
    End Property

    ''' <summary>هل ننبّه المستخدم بتجديد (مهلة أو اقتراب الانتهاء)؟</summary>
    Public Shared ReadOnly Property ShouldWarn As Boolean
        Get
            If _state = LicenseState.Grace Then Return True
            ' الوضع القديم يُنذر مبكراً (قبل أسبوعين) حتى لا يصطدم المستخدم بالانتهاء.
            If _state = LicenseState.Legacy Then Return DaysRemaining <= 14
            If _state = LicenseState.Demo OrElse _state = LicenseState.Active Then Return DaysRemaining <= 7
            Return False
        End Get
    End Property

#Region "تهيئة الترخيص (وقت بدء التشغيل)"

    ''' <summary>
    ''' يحلّ الترخيص المحلّي وقت بدء التشغيل. يطبّق قاعدة بيانات المستأجر.
    ''' لا يتصل بخادم التراخيص.
    ''' </summary>
    Public Shared Sub Initialize()
        SyncLock _lock
            Try
                _local = LicenseStore.Load()

                If _local Is Nothing OrElse (String.IsNullOrWhiteSpace(_local.Token) AndAlso _local.Trial Is Nothing) Then
                    SetState(LicenseState.NotActivated, Nothing)
                    Return
                End If

                If LicenseStore.IsClockTampered(_local) Then
                    SetState(LicenseState.ClockTampered, Nothing)
                    Return
                End If

                ' رخصة المشترك أو إثبات المستأجر — كلاهما يُلزَم به على هذا الجهاز.
                Dim payload As LicensePayload
                If String.IsNullOrWhiteSpace(_local.Token) Then
                    ' نسخة تجريبية: إثبات المستأجر غير موقَّع.
                    payload = _local.Trial
                Else
                    payload = LicenseCrypto.VerifyAndParse(_local.Token)
                    If payload Is Nothing Then
                        SetState(LicenseState.Invalid, Nothing)
                        Return
                    End If
                End If

                If Not MatchesThisMachine(payload) Then
                    SetState(LicenseState.WrongMachine, payload)
                    Return
                End If

                ' تطبيق اتصال المستأجر قبل أي استعلام قاعدة بيانات.
                If _local.Db IsNot Nothing Then TenantConnection.Apply(_local.Db)

                LicenseStore.TouchClock(_local)
                LicenseStore.Save(_local)

                SetState(EvaluateExpiry(payload), payload)
            Catch ex As Exception
                Log_Error("LicenseManager", "Initialize", ex)
                SetState(LicenseState.Invalid, Nothing)
            End Try
        End SyncLock
    End Sub

    Private Shared Function MatchesThisMachine(payload As LicensePayload) As Boolean
        ' إن كانت الرخصة مربوطة ببصمة جهاز نتحقق منها، وإلا لا قيد.
        If String.IsNullOrWhiteSpace(payload.Fingerprint) Then Return True
        Return String.Equals(payload.Fingerprint.Trim(), MachineFingerprint.Get_(), StringComparison.OrdinalIgnoreCase)
    End Function

    ' منطق الانتهاء مشترك بين المسارين: قبل تاريخ الانتهاء الترخيص فعّال (أو تجريبي)،
    ' والتجريبية تنتهي فوراً بعده، أما المدفوع فيدخل المهلة حتى HardExpiryUtc.
    Private Shared Function EvaluateExpiry(payload As LicensePayload) As LicenseState
        Dim now As Date = TrustedUtcNow
        If now <= payload.ExpiresAtUtc Then Return If(payload.IsDemo, LicenseState.Demo, LicenseState.Active)
        If payload.IsDemo Then Return LicenseState.Expired
        If now <= payload.HardExpiryUtc Then Return LicenseState.Grace
        Return LicenseState.Expired
    End Function

    ''' <summary>وضع البناء/التطوير: لا ترخيص مطلوب، تبقى وظائف الترخيص جاهزة.</summary>
    Public Shared Sub EnterUnmanagedMode()
        SyncLock _lock
            SetState(LicenseState.Unmanaged, Nothing)
        End SyncLock
    End Sub

    ' في الوضع القديم لا تُخزَّن مدة الترخيص في الـ token بل في الـ DLL.
    Private Shared _legacyRemainingDays As Integer = 0

    ''' <summary>
    ''' الوضع القديم: تثبيت يعتمد على Trial_PLC.dll وملفات MyOffline القديمة.
    ''' تبقى الحالة Legacy حتى يعود المستخدم لتنفيذ تجديد/تفعيل.
    ''' </summary>
    Public Shared Sub EnterLegacyMode(remainingDays As Integer)
        SyncLock _lock
            _legacyRemainingDays = remainingDays
            SetState(LicenseState.Legacy, Nothing)
        End SyncLock
    End Sub

    Public Shared ReadOnly Property LegacyRemainingDays As Integer
        Get
            Return _legacyRemainingDays
        End Get
    End Property

    Private Shared Sub SetState(newState As LicenseState, payload As LicensePayload)
        Dim changed As Boolean = (_state <> newState)
        _state = newState
        _payload = payload
        If changed Then RaiseEvent StateChanged(Nothing, EventArgs.Empty)
    End Sub

#End Region

#Region "التطبيق: تفعيل / تجربة"

    ''' <summary>
    ''' يطبّق ردّ التفعيل: يحقّق التوقيع، يُقيّد بالجهاز، يطبّق اتصال المستأجر،
    ''' يُزامن القاعدة، ويحفظ محلياً (ترخيص + بيانات اتصال). يُستدعى بعد نجاح التفعيل عند الخادم.
    ''' </summary>
    Public Shared Function ApplyActivation(response As ActivationResponse, ByRef errorMessage As String) As Boolean
        errorMessage = String.Empty

        If response Is Nothing OrElse String.IsNullOrWhiteSpace(response.License) Then
            errorMessage = "لم يصل ترخيص من الخادم."
            Return False
        End If

        Dim payload As LicensePayload = LicenseCrypto.VerifyAndParse(response.License)
        If payload Is Nothing Then
            errorMessage = "الترخيص غير صالح أو توقيعه غير صحيح."
            Return False
        End If

        ' النسخ المحلّية لا تُفعَّل من قسم الاشتراك في البرنامج.
        If String.Equals(payload.Kind, "LOCAL", StringComparison.OrdinalIgnoreCase) Then
            errorMessage = "هذا كود تفعيل للنسخة المحلّية (POS - Local) ولا يصلح لهذه النسخة."
            Return False
        End If

        If Not MatchesThisMachine(payload) Then
            errorMessage = "هذا الترخيص صادر لجهاز آخر." & Environment.NewLine &
                           "بصمة هذا الجهاز: " & MachineFingerprint.GetDisplay()
            Return False
        End If

        SyncLock _lock
            Dim local As New LicenseStore.LocalLicense() With {
                .Token = response.License,
                .TenantId = payload.TenantId,
                .TenantCode = payload.TenantCode,
                .Db = If(response.Db, If(_local Is Nothing, Nothing, _local.Db)),
                .LastSeenUtc = If(_local Is Nothing, Date.MinValue, _local.LastSeenUtc),
                .LastHeartbeatUtc = Date.UtcNow
            }
            LicenseStore.TouchClock(local)

            If Not LicenseStore.Save(local) Then
                errorMessage = "تعذّر حفظ الترخيص. شغّل البرنامج بصلاحية مسؤول وأعد المحاولة."
                Return False
            End If
            _local = local

            GeneralApp.Connection.UseManualConnection = False
            If local.Db IsNot Nothing Then TenantConnection.Apply(local.Db)

            SetState(EvaluateExpiry(payload), payload)
        End SyncLock

        TenantLicenseSync.Write(payload)
        Return True
    End Function

    ''' <summary>
    ''' يطبّق نتيجة إنشاء قاعدة المستأجر للنسخة التجريبية: يحفظ إثبات المستأجر محلياً
    ''' ويطبّق اتصال قاعدته.
    ''' </summary>
    Public Shared Function ApplyTrial(provision As TenantProvisionSql.ProvisionResult, ByRef errorMessage As String) As Boolean
        errorMessage = String.Empty

        If provision Is Nothing OrElse provision.Db Is Nothing Then
            errorMessage = "لم تصل بيانات الاشتراك من الخادم."
            Return False
        End If

        Dim payload As LicensePayload = provision.ToPayload()

        SyncLock _lock
            ' إثبات المستأجر المحلّي: غير موقَّع.
            Dim local As New LicenseStore.LocalLicense() With {
                .Token = String.Empty,
                .Trial = payload,
                .TenantId = provision.TenantId,
                .TenantCode = provision.TenantCode,
                .Db = provision.Db,
                .LastSeenUtc = If(_local Is Nothing, Date.MinValue, _local.LastSeenUtc),
                .LastHeartbeatUtc = Date.UtcNow
            }
            LicenseStore.TouchClock(local)

            If Not LicenseStore.Save(local) Then
                errorMessage = "تعذّر حفظ بيانات الاشتراك. شغّل البرنامج بصلاحية مسؤول وأعد المحاولة."
                Return False
            End If
            _local = local

            GeneralApp.Connection.UseManualConnection = False
            TenantConnection.Apply(local.Db)

            SetState(EvaluateExpiry(payload), payload)
        End SyncLock

        TenantLicenseSync.Write(payload)
        Return True
    End Function

    ''' <summary>
    ''' وضع بناء الديمو الجاهز: يصل البرنامج بقاعدة الديمو دون شاشة تفعيل.
    ''' </summary>
    Public Shared Sub EnterDemoBuildMode()
        SyncLock _lock
            TenantConnection.Apply(DeploymentProfile.DemoDb)
            SetState(LicenseState.Unmanaged, Nothing)
        End SyncLock
    End Sub

#End Region

#Region "تفعيل/تحديث بغير إنترنت"

    ''' <summary>تفعيل بمقطع ترخيص موقَّع دون اتصال.</summary>
    Public Shared Function RedeemOfflineToken(token As String, ByRef errorMessage As String) As Boolean
        Return ApplyActivation(New ActivationResponse() With {.License = token}, errorMessage)
    End Function

    ''' <summary>
    ''' يجلب ترخيصاً موقَّعاً للمستأجر الحالي من واجهة الترخيص، أو من مستودع التراخيص
    ''' إن لم تُهيّأ الواجهة، ثم يطبّقه.
    ''' </summary>
    Public Shared Function RefreshFromServer(ByRef errorMessage As String) As Boolean
        errorMessage = String.Empty
        Dim id As Integer = TenantId
        If id <= 0 Then
            errorMessage = "لا يوجد اشتراك مسجّل على هذا الجهاز."
            Return False
        End If

        Dim resp As ActivationResponse
        If LicenseApiClient.IsConfigured Then
            Dim res As ApiResult(Of ActivationResponse) = LicenseApiClient.FetchLicense(id)
            If Not res.Success Then
                errorMessage = res.ErrorMessage
                Return False
            End If
            resp = res.Data
        Else
            ' لا واجهة مهيّأة: تحديث مباشر من مستودع التراخيص.
            resp = TenantProvisionSql.FetchLicense(errorMessage)
            If resp Is Nothing Then Return False
        End If

        ' ApplyActivation يتحقق من التوقيع ومن بصمة الجهاز.
        Return ApplyActivation(resp, errorMessage)
    End Function

    ''' <summary>نبضة دورية عند توفّر الإنترنت: تسحب ترخيصاً موقَّعاً جديداً فقط.</summary>
    Public Shared Sub BeginHeartbeatIfDue()
        Try
            If _local Is Nothing OrElse String.IsNullOrWhiteSpace(_local.Token) Then Return
            If (Date.UtcNow - _local.LastHeartbeatUtc).TotalHours < 24 Then Return

            Dim t As New Thread(AddressOf HeartbeatWorker) With {.IsBackground = True}
            t.Start()
        Catch ex As Exception
            Log_Error("LicenseManager", "BeginHeartbeatIfDue", ex)
        End Try
    End Sub

    Private Shared Sub HeartbeatWorker()
        Try
            Dim snapshot As LicenseStore.LocalLicense = _local
            If snapshot Is Nothing Then Return

            Dim res As ApiResult(Of ActivationResponse) = LicenseApiClient.Heartbeat(snapshot.TenantId, snapshot.Token)
            If Not res.Success Then Return

            SyncLock _lock
                If _local IsNot Nothing Then
                    _local.LastHeartbeatUtc = Date.UtcNow
                    LicenseStore.Save(_local)
                End If
            End SyncLock

            If res.Data IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(res.Data.License) Then
                Dim err As String = String.Empty
                ApplyActivation(res.Data, err)
            End If
        Catch ex As Exception
            Log_Error("LicenseManager", "HeartbeatWorker", ex)
        End Try
    End Sub

#End Region

#Region "توافق رجعي مع ProjectFunctions.CHECK_FEATURE وسطح البرنامج"

    ''' <summary>يدعم ProjectFunctions.CHECK_FEATURE القائم: غير مُدارٍ أو قديم = يسمح.</summary>
    Public Shared Function HasFeature(featureCode As String) As Boolean
        If _state = LicenseState.Unmanaged OrElse _state = LicenseState.Legacy Then Return True
        If _payload Is Nothing Then Return False
        Return _payload.HasFeature(featureCode)
    End Function

    ''' <summary>نص الحالة ليظهر في نافذة الاشتراك.</summary>
    Public Shared ReadOnly Property StatusText As String
        Get
            Select Case _state
                Case LicenseState.Demo
                    Dim d As Integer = DaysRemaining
                    If d <= 0 Then Return ModernRtl.Says("النسخة التجريبية تنتهي اليوم", "The trial ends today")
                    Return ModernRtl.Says("نسخة تجريبية — متبقٍ " & d.ToString() & " يوماً",
                                          "Trial — " & d.ToString() & " days left")
                Case LicenseState.Active
                    Dim d As Integer = DaysRemaining
                    If d <= 30 Then Return ModernRtl.Says("الاشتراك ينتهي بعد " & d.ToString() & " يوماً",
                                                          "Subscription ends in " & d.ToString() & " days")
                    Return ModernRtl.Says("مرخّص لـ ", "Licensed to ") & CompanyName
                Case LicenseState.Grace
                    Dim d As Integer = Math.Abs(DaysRemaining)
                    Return ModernRtl.Says("انتهى الاشتراك منذ " & d.ToString() & " يوماً — جدّد قبل توقّف البرنامج",
                                          "Subscription expired " & d.ToString() & " days ago — renew before the program stops")
                Case LicenseState.Legacy
                    Return ModernRtl.Says("تفعيل قديم — متبقٍ " & DaysRemaining.ToString() & " يوماً. سجّل اشتراكك الجديد",
                                          "Legacy activation — " & DaysRemaining.ToString() & " days left. Register your new subscription")
                Case LicenseState.Expired : Return ModernRtl.Says("انتهت مدة الاشتراك", "Subscription expired")
                Case LicenseState.Unmanaged : Return String.Empty
                Case LicenseState.NotActivated : Return "غير مفعّل"
                Case LicenseState.WrongMachine : Return "الترخيص صادر لجهاز آخر"
                Case LicenseState.Revoked : Return "تم إيقاف هذا الترخيص — راجع الدعم"
                Case LicenseState.ClockTampered : Return "تاريخ الجهاز غير صحيح — صحّح التاريخ وأعد التشغيل"
                Case Else : Return "ترخيص غير صالح"
            End Select
        End Get
    End Property

    ''' <summary>نص القفل الذي تعرضه شاشة الاشتراك.</summary>
    Public Shared ReadOnly Property BlockReason As String
        Get
            Select Case _state
                Case LicenseState.Expired
                    Return "انتهت مدة اشتراكك. اختر خطة وجدّد الآن لتستعيد العمل فوراً — بياناتك محفوظة كما هي."
                Case LicenseState.NotActivated
                    Return "ابدأ تجربتك المجانية، أو فعّل اشتراكك إن كنت قد اشتركت مسبقاً."
                Case LicenseState.WrongMachine
                    Return "هذا الترخيص مرتبط بجهاز آخر. اطلب من الدعم نقل الترخيص إلى هذا الجهاز." & Environment.NewLine &
                           "بصمة هذا الجهاز: " & MachineFingerprint.GetDisplay()
                Case LicenseState.Revoked
                    Return "تم إيقاف هذا الترخيص من قبل الإدارة. تواصل مع الدعم لمعرفة السبب."
                Case LicenseState.ClockTampered
                    Return "تاريخ ووقت الجهاز غير صحيحين. صحّحهما من إعدادات ويندوز ثم أعد تشغيل البرنامج."
                Case LicenseState.Invalid
                    Return "ملف الترخيص تالف. أعد التفعيل أو تواصل مع الدعم."
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property

#End Region

End Class

End Namespace
