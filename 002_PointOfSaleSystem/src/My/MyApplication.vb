Imports System.Configuration
Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms

Namespace My

    ' ApplicationEvents provides one place for:
    '   1. UnhandledException handler: log the error, tell the user in plain language,
    '      and let the app keep running.
    '
    '   2. Startup fixes for settings that can end up invalid:
    '       - LanguagID stored out of {1,2}
    '       - SystemColor/TextColor values normalized before the theme reads them
    '       - First launch (no user config yet): settings upgraded from a previous version
    Partial Friend Class MyApplication

        ''' <summary>
        ''' Last line of defense for exceptions that nothing else caught. Logs the error,
        ''' shows a plain-language message and keeps the application running.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As ApplicationServices.UnhandledExceptionEventArgs) _
            Handles Me.UnhandledException

            ' Stays empty when CrashLog.Write fails, and the message then leaves out the log file
            ' line.
            Dim logPath As String = String.Empty

            ' Dead control within an event handler: log it quietly and keep the app running.
            If SafeUI.IsDeadControlPost(e.Exception) Then
                Try
                    CrashLog.Write("DeadControlPost", e.Exception)
                Catch
                End Try
                ' A dead-control error is logged with no message box, so the cashier is not
                ' interrupted.
                e.ExitApplication = False
                Return
            End If

            Try
                logPath = CrashLog.Write("UnhandledException", e.Exception)
            Catch
            End Try

            ' Connection loss is not a bug - different error message, different title.
            If PublicFunctions.IsConnectionLost(e.Exception) Then
                Try
                    MessageBox.Show(PublicFunctions.FriendlyMessage(e.Exception, ""),
                                    UiText.T("انقطاع الاتصال"),
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1,
                                    UiText.MsgRtl)
                Catch
                End Try
                e.ExitApplication = False
                Return
            End If

            Try
                Dim body As String = UiText.T("حدث خطأ غير متوقّع في البرنامج.") & vbCrLf & vbCrLf &
                                     Summarize(e.Exception) & vbCrLf & vbCrLf &
                                     If(logPath = "", "", UiText.T("تفاصيل الخطأ محفوظة في:") & vbCrLf & logPath & vbCrLf & vbCrLf) &
                                     UiText.T("تستطيع المتابعة، ويُفضّل إعادة تشغيل البرنامج وإرسال الملفّ أعلاه للدعم.")

                MessageBox.Show(body, UiText.T("خطأ في البرنامج"),
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1,
                                UiText.MsgRtl)
            Catch
            End Try

            ' Every path ends with ExitApplication = False, so an unhandled error never closes the
            ' till by itself.
            e.ExitApplication = False
        End Sub

        ''' <summary>
        ''' Runs before the login form appears. Handles the headless backup switch and
        ''' normalizes language and color settings.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) _
            Handles Me.Startup

            ' Headless one-shot backup. Must return before any UI.
            If e.CommandLine IsNot Nothing AndAlso e.CommandLine.Any(Function(a) String.Equals(a, "/backup", StringComparison.OrdinalIgnoreCase)) Then
                Try
                    ' The run's result is the process exit code (0 done, 1 failed) the scheduled task reads.
                    Environment.ExitCode = DailyBackup.RunHeadless()
                Catch ex As Exception
                    PublicFunctions.Log_Error("Startup", "BackupTask", ex)
                End Try
                ' Setting Cancel ends the application before the login form is created, so a
                ' /backup run shows no window, whether the backup succeeded or failed.
                e.Cancel = True
                Return
            End If

            ' Placed after the backup check so headless runs never schedule an upload.
            ErrorReporter.ScheduleUpload(60000)

            NormalizeLanguage()

            DiagnosticMode.InstallHotkey()

            ' Sanity check the color settings before the theme system reads them.
            Try
                ' A failure here is logged and startup continues with whatever values are stored.
                My.Settings.SystemColor = ModernTheme.NormalizeSystemColor(My.Settings.SystemColor)
                My.Settings.TextColor = ModernTheme.NormalizeTextColor(My.Settings.TextColor)
            Catch ex As Exception
                PublicFunctions.Log_Error("Startup", "NormalizeColors", ex)
            End Try

            ' Background threads that throw without being wrapped in try/catch are logged here.
            AddHandler AppDomain.CurrentDomain.UnhandledException,
                Sub(s, args)
                    ' TryCast gives Nothing when the thrown object is not an Exception. This
                    ' handler only logs and does not keep the process alive.
                    Try : CrashLog.Write("AppDomain", TryCast(args.ExceptionObject, Exception)) : Catch : End Try
                End Sub

            Try : CrashLog.Write("Startup", Nothing) : Catch : End Try

            ' First launch on this machine: no user.config exists. Carry forward any
            ' previous-version settings so an upgrade does not lose them.
            Try
                Dim exeConfig = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.PerUserRoamingAndLocal)
                ' A missing user.config marks the first launch of this version for this user. Save
                ' writes the file, so this upgrade runs only once. Mono's FilePath names a file its
                ' settings provider never writes (that keeps ~/.local/share/<company>/<exe>_Url_<hash>/user.config)
                ' and its Upgrade does nothing, so under Mono there is nothing to upgrade.
                If Not System.IO.File.Exists(exeConfig.FilePath) AndAlso Type.GetType("Mono.Runtime") Is Nothing Then
                    My.Settings.Upgrade()
                    My.Settings.Save()
                    GeneralApp.Connection.UpgradeSettingsFromPreviousVersion()
                    CrashLog.Trace("Settings: upgraded from previous version")
                    My.Settings.SystemColor = ModernTheme.NormalizeSystemColor(My.Settings.SystemColor)
                    My.Settings.TextColor = ModernTheme.NormalizeTextColor(My.Settings.TextColor)
                End If
            Catch ex As Exception
                CrashLog.Write("Settings upgrade", ex)
            End Try

            ' Runs again because My.Settings.Upgrade above can bring back an out-of-range
            ' LanguagID from the previous version's settings.
            NormalizeLanguage()
            DateTimeText.ApplyStableCulture()
            BrandAssets.ApplyAppIconToAllForms()
        End Sub

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As EventArgs) _
            Handles Me.Shutdown
            Try : CrashLog.Write("Shutdown", Nothing) : Catch : End Try
        End Sub

        ''' <summary>
        ''' Resets the LanguagID setting to "1" when it is neither "1" nor "2".
        ''' </summary>
        Private Shared Sub NormalizeLanguage()
            Try
                ' Trimmed, so " 2 " is kept as valid. Values such as "0", "3" or "" are reset to
                ' "1" and saved at once.
                Dim s As String = My.Settings.LanguagID.Trim
                If s <> "1" AndAlso s <> "2" Then
                    My.Settings.LanguagID = "1"
                    My.Settings.Save()
                    CrashLog.Trace("Settings: LanguagID '" & s & "' reset to 1")
                End If
            Catch ex As Exception
                PublicFunctions.Log_Error("Startup", "NormalizeLanguage", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Produces a short, user-facing summary of an exception: its message and the
        ''' message of its inner exception.
        ''' </summary>
        Private Shared Function Summarize(ByVal ex As Exception) As String
            If ex Is Nothing Then Return UiText.T("خطأ غير معروف.")
            Dim s As String = ex.Message
            ' Only the first inner exception is shown. Deeper causes appear only in the crash log.
            If ex.InnerException IsNot Nothing Then s = s & vbCrLf & ex.InnerException.Message
            Return s
        End Function

    End Class

End Namespace
