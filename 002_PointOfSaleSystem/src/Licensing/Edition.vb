Imports PointOfSale_System.Licensing.UI

Namespace Licensing

    ''' <summary>
    ''' Which edition this build runs as, and the behaviour derived from it.
    '''
    '''   LOCAL -> a manual (LAN) connection is configured, or a local build.
    '''   DEMO  -> a demo build; never locks, no subscription UI.
    '''   FULL  -> anything else: hosted shop install with the subscription wall.
    ''' </summary>
    Public NotInheritable Class Edition

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Order matters: a manual connection wins over the demo and local build flags, and a demo
        ''' build wins over a local build.
        ''' </summary>
        Public Shared ReadOnly Property Current As EditionKind
            Get
                ' A configured manual connection always makes this a LOCAL install.
                If GeneralApp.Connection.UseManualConnection Then Return EditionKind.Local
                If DeploymentProfile.IsDemoBuild Then Return EditionKind.Demo
                If DeploymentProfile.IsLocalBuild Then Return EditionKind.Local
                ' Anything else is a hosted shop install -> full subscription wall.
                Return EditionKind.Full
            End Get
        End Property

        ' -- Behaviour derived purely from Current -----------------------------
        ' Diagnostic (break-glass) mode keeps the licensing layer out.

        ''' <summary>Does this edition own subscription state? Hosted FULL shop only, and only when
        ''' the license manager is not unmanaged.</summary>
        Public Shared ReadOnly Property ShowsSubscription As Boolean
            Get
                If GeneralApp.Connection.IsDiagnosticMode Then Return False
                Return Current = EditionKind.Full AndAlso
                       LicenseManager.State <> LicenseState.Unmanaged
            End Get
        End Property

        ''' <summary>Should going offline warn the user? Every edition except LOCAL.</summary>
        Public Shared ReadOnly Property WarnsOffline As Boolean
            Get
                If GeneralApp.Connection.IsDiagnosticMode Then Return False
                Return Current <> EditionKind.Local
            End Get
        End Property

        ''' <summary>Does this edition register each terminal as a station? Every edition except DEMO.</summary>
        Public Shared ReadOnly Property RegistersStation As Boolean
            Get
                If GeneralApp.Connection.IsDiagnosticMode Then Return False
                Return Current <> EditionKind.Demo
            End Get
        End Property

        ''' <summary>Can a user switch between branches freely? True only for DEMO.</summary>
        Public Shared ReadOnly Property ChangesBranchFreely As Boolean
            Get
                Return Current = EditionKind.Demo
            End Get
        End Property

        ''' <summary>Should the first-run setup wizard run? Not in diagnostic mode, not for DEMO,
        ''' and not when the deployment profile skips first-run setup.</summary>
        Public Shared ReadOnly Property RunsFirstRunWizard As Boolean
            Get
                Return Not GeneralApp.Connection.IsDiagnosticMode AndAlso
                       Current <> EditionKind.Demo AndAlso
                       Not DeploymentProfile.SkipFirstRunSetup
            End Get
        End Property

        ''' <summary>True = a hosted FULL shop whose license is in the demo (trial) state.</summary>
        Public Shared ReadOnly Property IsTrial As Boolean
            Get
                Return Not GeneralApp.Connection.IsDiagnosticMode AndAlso
                       Current = EditionKind.Full AndAlso
                       LicenseManager.State = LicenseState.Demo
            End Get
        End Property

        ''' <summary>True = a hosted FULL shop whose license is blocked (full lock).</summary>
        Public Shared ReadOnly Property IsLocked As Boolean
            Get
                Return Not GeneralApp.Connection.IsDiagnosticMode AndAlso
                       Current = EditionKind.Full AndAlso
                       LicenseManager.IsBlocked
            End Get
        End Property

        ''' <summary>Reads the database server's UTC clock and hands it to
        ''' <see cref="LicenseManager.ApplyServerClock"/>. Also runs periodically from <see cref="StartWatch"/>.</summary>
        Public Shared Sub SyncServerClock()
            ' This is a no-op unless the edition owns subscription state. A failure is only
            ' logged; the caller is not told.
            If Not ShowsSubscription Then Exit Sub
            Try
                Using con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
                    ' The clock is read from the database server in UTC, not from this PC.
                    Using cmd As New SqlClient.SqlCommand("SELECT SYSUTCDATETIME()", con)
                        con.Open()
                        LicenseManager.ApplyServerClock(Convert.ToDateTime(cmd.ExecuteScalar()))
                    End Using
                End Using
            Catch ex As Exception
                ' Cannot reach the database: log and carry on.
                PublicFunctions.Log_Error("Edition", "SyncServerClock", ex)
            End Try
        End Sub

        ''' <summary>
        ''' If the subscription is locked, shows the subscription screen in locked mode.
        ''' Returns True when the user is cleared to proceed (not locked, or no longer locked
        ''' afterwards), False when still locked.
        ''' </summary>
        Public Shared Function ResolveLock(Optional ByVal owner As IWin32Window = Nothing) As Boolean
            ' Non-FULL editions and diagnostic mode are never locked, so they pass straight
            ' through.
            If Not IsLocked Then Return True
            Using admin As New Frm_Subscription(True)
                If owner Is Nothing Then
                    admin.ShowDialog()
                Else
                    admin.ShowDialog(owner)
                End If
            End Using
            ' IsLocked is re-read after the screen closes, whichever way it was closed.
            Return Not IsLocked
        End Function

        ' -- Mid-session renewal / expiry watch --------------------------------
        Private Const WatchIntervalMs As Integer = 60000
        ''' <summary>
        ''' At 60000 ms per tick, 60 ticks is about 60 minutes. The first clock check comes on tick
        ''' 60, not at start.
        ''' </summary>
        Private Const ServerClockEveryTicks As Integer = 60      ' ~hourly DB clock check
        ''' <summary>
        ''' Tick has the Windows Forms signature, so it runs on the UI thread; that is why LockNow
        ''' can close forms and show dialogs directly.
        ''' </summary>
        Private Shared _watch As Timer
        Private Shared _ticks As Integer
        Private Shared _locking As Boolean

        ''' <summary>Starts the periodic watch (idempotent). Each pass re-evaluates the license,
        ''' re-reads the database clock hourly, and on a lock hands off to <see cref="ResolveLock"/>.</summary>
        Public Shared Sub StartWatch()
            If GeneralApp.Connection.IsDiagnosticMode Then Exit Sub
            ' A second call returns here, so only one timer ever runs.
            If _watch IsNot Nothing OrElse Not ShowsSubscription Then Exit Sub
            _watch = New Timer With {.Interval = WatchIntervalMs}
            AddHandler _watch.Tick, AddressOf OnWatchTick
            _watch.Start()
        End Sub

        Private Shared Sub OnWatchTick(ByVal sender As Object, ByVal e As EventArgs)
            ' ShowDialog inside LockNow keeps pumping messages, so ticks still arrive; this flag
            ' stops them re-entering while the lock screen is up.
            If _locking Then Exit Sub
            Try
                _ticks += 1
                If _ticks Mod ServerClockEveryTicks = 0 Then SyncServerClock()
                LicenseManager.Reevaluate()
                ' Any exception from LockNow lands in the catch below and is logged.
                If IsLocked Then LockNow()
            Catch ex As Exception
                PublicFunctions.Log_Error("Edition", "OnWatchTick", ex)
            End Try
        End Sub

        ''' <summary>Locked: closes every form except login and main, then runs the lock gate;
        ''' exits the app if it is still locked afterwards.</summary>
        Private Shared Sub LockNow()
            _locking = True
            Try
                Dim toClose As New List(Of Form)
                ' Forms are collected first and closed afterwards, because closing a form changes
                ' Application.OpenForms during enumeration.
                For Each f As Form In Application.OpenForms
                    If TypeOf f Is Frm_Login OrElse TypeOf f Is Frm_Main Then Continue For
                    toClose.Add(f)
                Next
                For Each f As Form In toClose
                    Try
                        If Not f.IsDisposed Then f.Close()
                    Catch ex As Exception
                        PublicFunctions.Log_Error("Edition", "LockNow", ex)
                    End Try
                Next
                ' No owner window from the timer tick.
                If Not ResolveLock() Then Application.Exit()
            Finally
                ' Always cleared, so later ticks can lock again after a renewal lapses.
                _locking = False
            End Try
        End Sub

    End Class

End Namespace
