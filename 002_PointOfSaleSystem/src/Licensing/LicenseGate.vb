Imports PointOfSale_System.Licensing.UI

Namespace Licensing

    ''' <summary>
    ''' Entry point for license enforcement. Call <see cref="EnsureLicensed"/> once at
    ''' startup before authorization runs.
    ''' </summary>
    Public NotInheritable Class LicenseGate

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Validates / loads the license, showing activation screens when needed. Returns
        ''' True when this session may run (valid or in-grace license, or legacy bridge).
        ''' False means the user cancelled activation — the app must exit.
        ''' </summary>
        Public Shared Function EnsureLicensed() As Boolean
            ' The connection is configured manually, so no license applies.
            If GeneralApp.Connection.UseManualConnection Then
                LicenseManager.EnterUnmanagedMode()
                Return True
            End If

            ' Demo build with its own demo database: run in demo build mode.
            If DeploymentProfile.IsDemoBuild AndAlso DeploymentProfile.HasDemoDb Then
                LicenseManager.EnterDemoBuildMode()
                Return True
            End If

            ' A local deployment is never license-gated.
            If DeploymentProfile.IsLocalBuild Then
                LicenseManager.EnterUnmanagedMode()
                Return True
            End If

            ' The earlier exits return before Initialize, so those setups never load a stored
            ' license.
            LicenseManager.Initialize()

            ' A build may pin its tenant database. First launch adopts the database and
            ' points the connection at it.
            If LicenseManager.State = LicenseState.NotActivated AndAlso DeploymentProfile.HasPresetTenant Then
                TenantConnection.Apply(DeploymentProfile.TenantDb)
                LicenseManager.EnterUnmanagedMode()
                Return True
            End If

            ' No licence yet, no License Server configured and the setup cannot
            ' self-provision a trial: fall back to Unmanaged Mode.
            If Not LicenseApiClient.IsConfigured AndAlso
               Not DeploymentProfile.CanSelfProvision AndAlso
               LicenseManager.State = LicenseState.NotActivated Then
                ' Unmanaged mode here needs all three: no server, no self-provisioning and no
                ' activation.
                LicenseManager.EnterUnmanagedMode()
                Return True
            End If

            ' A few passes so a just-redeemed key is accepted immediately.
            For attempt = 1 To 3
                Select Case LicenseManager.State
                    Case LicenseState.Demo, LicenseState.Active, LicenseState.Grace, LicenseState.Legacy
                        ' A stored license is in force — try to pick up any renewal from the
                        ' server.
                        LicenseManager.BeginHeartbeatIfDue()

                        ' When the plan is close to expiry, remind the user to renew.
                        If LicenseManager.ShouldWarn Then TryPickUpRenewal()
                        ' This re-checks ShouldWarn itself, so a renewal picked up just before can
                        ' silence the reminder.
                        WarnIfExpiringSoon()
                        Return True

                    Case LicenseState.NotActivated
                        ' First launch: a legacy client already has a working installation, so
                        ' grandfather it instead of forcing the new system on them. Otherwise
                        ' the welcome/activation screen runs.
                        If attempt = 1 AndAlso LegacyLicenseBridge.TryEnterLegacyMode() Then
                            ' Migrated — continue to the app.
                            Exit Select
                        End If
                        Using welcome As New Frm_Welcome(False)
                            If welcome.ShowDialog() <> DialogResult.OK Then Return False
                        End Using

                    ' A tampered clock gets no recovery attempt or subscription screen; the
                    ' session ends.
                    Case LicenseState.ClockTampered
                        MessageBox.Show(LicenseManager.BlockReason, UiText.T("تاريخ الجهاز"),
                                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False

                    Case Else ' Blocked (or unexpected) — first try to recover, then show the
                              ' subscription screen.
                        If attempt = 1 AndAlso LegacyLicenseBridge.TryEnterLegacyMode() Then
                            ' Migrated to legacy mode.
                            Exit Select
                        End If
                        If attempt = 1 AndAlso TryRefreshTrialFromServer() Then
                            ' A still-live trial was refreshed — continue to the app.
                            Exit Select
                        End If
                        If attempt = 1 AndAlso TryPickUpRenewal() Then
                            ' A renewed plan was picked up from the server — applied.
                            Exit Select
                        End If
                        ' Forced subscription screen: cancel exits.
                        Using subForm As New Frm_Subscription(True)
                            If subForm.ShowDialog() <> DialogResult.OK Then Return False
                        End Using
                End Select
            Next

            ' This is reached only when three passes ended without a returning state.
            Return Not LicenseManager.IsBlocked
        End Function

        ''' <summary>
        ''' Re-issues access for a still-live self-provisioned trial. Returns True when the
        ''' refreshed trial was applied.
        ''' </summary>
        Private Shared Function TryRefreshTrialFromServer() As Boolean
            If Not DeploymentProfile.CanSelfProvision Then Return False

            Try
                Dim status As TenantProvisionSql.StatusResult = TenantProvisionSql.GetStatus()
                ' A suspended tenant is never reissued access, even before its expiry.
                If status Is Nothing OrElse status.IsSuspended Then Return False

                Dim expiresUtc As Date = status.ExpiresUtc
                ' Demo trials get no grace days; paid ones do. For example, expiry on day 10 with
                ' 7 grace days allows a refresh until day 17. The comparison uses the trusted
                ' clock, not the local one.
                If Not (expiresUtc.AddDays(If(status.IsDemo, 0, status.GraceDays)) > LicenseManager.TrustedUtcNow) Then Return False

                Dim detail As String = String.Empty
                Dim result As TenantProvisionSql.ProvisionResult = TenantProvisionSql.ReissueAccess(status.TenantId, detail)
                If result Is Nothing Then Return False

                Return LicenseManager.ApplyTrial(result, detail)
            Catch ex As Exception
                Log_Error("LicenseGate", "TryRefreshTrialFromServer", ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Refreshes the stored license from the server. Returns true ONLY when it moved the
        ''' stored expiry forward.
        ''' </summary>
        Private Shared Function TryPickUpRenewal() As Boolean
            Dim before = LicenseManager.Current
            ' Demo licenses are never renewed through this path.
            If before Is Nothing OrElse before.IsDemo Then Return False

            ' The expiry is captured first because Current is read again after the refresh.
            Dim expiryBefore As Date = before.ExpiresAtUtc
            Try
                Dim detail As String = String.Empty
                If Not LicenseManager.RefreshFromServer(detail) Then Return False
            Catch ex As Exception
                Log_Error("LicenseGate", "TryPickUpRenewal", ex)
                Return False
            End Try

            Dim after = LicenseManager.Current
            ' A refresh that succeeds but leaves the expiry unchanged still counts as no renewal.
            ' The caller then moves on to the subscription screen.
            Return after IsNot Nothing AndAlso after.ExpiresAtUtc > expiryBefore
        End Function

        ''' <summary>
        ''' When the plan is close to expiry or in grace, nudge the user to renew, as far as
        ''' the reminder throttling allows. Non-blocking.
        ''' </summary>
        Private Shared Sub WarnIfExpiringSoon()
            If Not LicenseManager.ShouldWarn Then Return
            Dim inGrace = (LicenseManager.State = LicenseState.Grace)
            ' Throttling depends on the reminder key, the days left, grace and today's date. A
            ' refused popup shows nothing.
            If Not ExpiryReminder.ShouldPopup(ExpiryReminder.CurrentKey(), LicenseManager.DaysRemaining, inGrace, Date.Today) Then Return

            Dim title As String
            If inGrace Then
                title = UiText.T("انتهى الاشتراك")
            Else
                title = UiText.T("تنبيه الاشتراك")
            End If
            Dim tail As String = String.Empty
            ' The sales-stop notice is added only at stage 1 and never once in grace.
            If Not inGrace AndAlso ExpiryReminder.StageFor(LicenseManager.DaysRemaining) = 1 Then
                ' Tell the user that sales stop after expiry until renewal.
                tail = vbCrLf & UiText.T("بعد الانتهاء يتوقّف البيع حتى التجديد.")
            End If
            Dim msg = LicenseManager.StatusText & tail & vbCrLf & vbCrLf &
                      UiText.T("هل تريد فتح شاشة الاشتراك الآن؟")
            If MessageBox.Show(msg, title, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                ShowSubscription(Nothing)
            End If
        End Sub

        Public Shared Sub ShowSubscription(ByVal owner As IWin32Window)
            Using subForm As New Frm_Subscription(False)
                ' With no owner, the form is shown modal without a parent window.
                If owner Is Nothing Then
                    subForm.ShowDialog()
                Else
                    subForm.ShowDialog(owner)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Returns False (and offers the subscription screen) when the current plan does
        ''' not include the given feature.
        ''' </summary>
        Public Shared Function RequireFeature(ByVal featureCode As String, ByVal featureName As String) As Boolean
            ' When the feature is included, no UI is shown.
            If LicenseManager.HasFeature(featureCode) Then Return True

            Dim ans = MessageBox.Show(
                UiText.T("ميزة «") & featureName & UiText.T("» غير مشمولة في خطتك الحالية.") &
                vbCrLf & vbCrLf &
                UiText.T("هل تريد عرض الخطط التي تشملها؟"),
                UiText.T("ميزة غير مشمولة"), MessageBoxButtons.YesNo, MessageBoxIcon.Information)

            If ans = DialogResult.Yes Then ShowSubscription(Nothing)
            ' This returns False even when the user opened the subscription screen, so callers
            ' must ask again rather than assume a purchase.
            Return False
        End Function

    End Class
End Namespace
