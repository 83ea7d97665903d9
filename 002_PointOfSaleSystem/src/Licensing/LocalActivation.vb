' Handles offline LOCAL licenses: a signed token is checked for its kind, machine fingerprint and
' expiry, then stored with a last-seen UTC time in a protected file next to LicenseStore's file.
' Evaluate runs at launch. It reloads the file, rejects a clock more than a day behind the
' last-seen time, checks the token again and advances the last-seen time. Redeem validates a
' pasted token and writes a new file. Only a successful Evaluate or Redeem sets the shared
' payload, which Current exposes and StatusText formats.
Imports System.IO
Imports Newtonsoft.Json

Namespace Licensing
    ''' <summary>Offline activation for LOCAL licenses: one rolling token, signed + machine-bound, cached in the same protected shape as LicenseStore. No tenants / DB / heartbeat.</summary>
    Public NotInheritable Class LocalActivation
        Private Sub New()
        End Sub

        Public Enum Status
            Missing
            Active
            Expired
            WrongMachine
            Invalid
            ClockTampered
        End Enum

        Public Const LocalKind As String = "LOCAL"

        Private NotInheritable Class StoredFile
            <JsonProperty("token")> Public Property Token As String
            <JsonProperty("seen")> Public Property LastSeenUtc As DateTime = DateTime.MinValue
        End Class

        ''' <summary>
        ''' Cleared at the start of every Evaluate, so Current is Nothing unless the latest
        ''' Evaluate, or a later Redeem, succeeded.
        ''' </summary>
        Private Shared _payload As LicensePayload

        Public Shared ReadOnly Property FilePath As String
            Get
                Return Path.Combine(LicenseStore.FolderPath, "local-license.lic")
            End Get
        End Property

        Public Shared ReadOnly Property Current As LicensePayload
            Get
                Return _payload
            End Get
        End Property

        ''' <summary>Re-verify the cached token (sig/machine/expiry) on launch - fully offline.</summary>
        Public Shared Function Evaluate() As Status
            _payload = Nothing
            Try
                Dim stored As StoredFile = Load()
                If stored Is Nothing OrElse String.IsNullOrWhiteSpace(stored.Token) Then Return Status.Missing

                ' The tolerance here is one day, not LicenseStore's six hours: with last-seen at
                ' time T, any clock earlier than T minus 24 hours is flagged before the token is
                ' even checked.
                If stored.LastSeenUtc > DateTime.MinValue AndAlso DateTime.UtcNow < stored.LastSeenUtc.AddDays(-1) Then Return Status.ClockTampered

                Dim pl As LicensePayload = Nothing
                Dim checkStatus As Status = Check(stored.Token, pl)
                If checkStatus <> Status.Active Then Return checkStatus

                ' Last-seen only moves forward, and the file is rewritten only when it changes; a
                ' failed Save here does not affect the result.
                If DateTime.UtcNow > stored.LastSeenUtc Then
                    stored.LastSeenUtc = DateTime.UtcNow
                    Save(stored)
                End If
                _payload = pl
                Return Status.Active
            Catch ex As Exception
                Log_Error("LocalActivation", "Evaluate", ex)
                Return Status.Invalid
            End Try
        End Function

        Private Shared Function Check(token As String, ByRef payload As LicensePayload) As Status
            ' A Nothing result means Invalid. The order of the checks decides which status is
            ' reported: an expired token issued for another machine returns WrongMachine.
            payload = LicenseCrypto.VerifyAndParse(token)
            If payload Is Nothing Then Return Status.Invalid
            ' A null or differently cased Kind is normalised first, so only text equal to LOCAL
            ' after trimming passes.
            If Not String.Equals((If(payload.Kind, "")).Trim(), LocalKind, StringComparison.OrdinalIgnoreCase) Then Return Status.Invalid
            If String.IsNullOrWhiteSpace(payload.Fingerprint) OrElse Not String.Equals(payload.Fingerprint.Trim(), MachineFingerprint.Get_(), StringComparison.OrdinalIgnoreCase) Then Return Status.WrongMachine
            If DateTime.UtcNow > payload.ExpiresAtUtc Then Return Status.Expired
            Return Status.Active
        End Function

        ''' <summary>Verify a user-entered token and, if valid, persist it. With no admin right the write fails gracefully - returns false with errorMessage set.</summary>
        Public Shared Function Redeem(token As String, ByRef errorMessage As String) As Boolean
            errorMessage = String.Empty
            ' Removes CR, LF, spaces and tabs, so a token that was wrapped or padded while being
            ' copied still verifies.
            token = (If(token, "")).Replace(vbCr, "").Replace(vbLf, "").Replace(" ", "").Replace(vbTab, "")

            Dim pl As LicensePayload = Nothing
            ' Active falls through to saving. Check never returns Missing or ClockTampered, so
            ' Case Else in practice covers Invalid.
            Select Case Check(token, pl)
                Case Status.Active
                Case Status.WrongMachine
                    errorMessage = UiText.T("هذا الكود صادر لجهاز آخر.") & vbCrLf & UiText.T("بصمة هذا الجهاز: ") & MachineFingerprint.GetDisplay()
                    Return False
                Case Status.Expired
                    errorMessage = UiText.T("انتهت مدّة هذا الكود — اطلب كوداً جديداً من المورّد.")
                    Return False
                Case Else
                    errorMessage = UiText.T("الكود غير صحيح. تأكّد من نسخه كاملاً كما وصلك.")
                    Return False
            End Select

            ' Replaces any earlier local license and resets last-seen to the current time.
            If Not Save(New StoredFile() With {.Token = token, .LastSeenUtc = DateTime.UtcNow}) Then
                errorMessage = UiText.T("تعذّر حفظ التفعيل. شغّل البرنامج بصلاحية مسؤول وأعد المحاولة.")
                Return False
            End If

            _payload = pl
            Return True
        End Function

        Public Shared Function StatusText(payload As LicensePayload) As String
            If payload Is Nothing Then Return String.Empty
            Dim who As String = If(String.IsNullOrWhiteSpace(payload.CompanyName), "", UiText.T(" لـ ") & payload.CompanyName)
            ' An expiry in year 2090 or later is shown as unlimited, with no day count.
            If payload.ExpiresAtUtc.Year >= 2090 Then Return UiText.T("نسخة مفعّلة") & who
            ' Whole days left are rounded down and clamped at zero: 2.9 days shows 2, and a past
            ' expiry shows 0.
            Dim [rem] As Integer = CInt(Math.Floor((payload.ExpiresAtUtc - DateTime.UtcNow).TotalDays))
            Return UiText.T("نسخة مفعّلة") & who & UiText.T(" — متبقٍ ") & Math.Max(0, [rem]).ToString() & UiText.T(" يوماً")
        End Function

        ''' <summary>
        ''' Unlike Save, this lets exceptions propagate; Evaluate catches them and reports Invalid.
        ''' </summary>
        Private Shared Function Load() As StoredFile
            If Not File.Exists(FilePath) Then Return Nothing
            Dim json As String = LicenseCrypto.UnprotectLocal(File.ReadAllText(FilePath))
            If String.IsNullOrWhiteSpace(json) Then Return Nothing
            Return JsonConvert.DeserializeObject(Of StoredFile)(json)
        End Function

        Private Shared Function Save(stored As StoredFile) As Boolean
            Try
                Directory.CreateDirectory(LicenseStore.FolderPath)
                Dim json As String = LicenseCrypto.ProtectLocal(JsonConvert.SerializeObject(stored))
                If String.IsNullOrEmpty(json) Then Return False
                ' The file is written directly, without the temporary-file step that
                ' LicenseStore.Save uses.
                File.WriteAllText(FilePath, json)
                Return True
            Catch ex As Exception
                Log_Error("LocalActivation", "Save", ex)
                Return False
            End Try
        End Function
    End Class
End Namespace
