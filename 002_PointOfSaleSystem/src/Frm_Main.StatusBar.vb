' Builds and drives the main window's bottom status bar and its central content area. The bar
' carries a contact strip, the current branch (click to switch when allowed), a pending
' stock-transfer badge polled every 30 seconds, a language toggle that saves the choice and
' restarts the program, and an optional offline banner fed by a background connectivity probe. The
' content panel hosts the dashboard, which quick actions, a live-refresh timer and app-wide change
' events keep current. Company and user data reload off the UI thread, and the header is repainted
' only when the brand, user chip or logo size changed.
Imports System.ComponentModel
Imports GeneralApp

Partial Public Class Frm_Main
    Inherits PointOfSale_System.Frm_Design

    ''' <summary>
    ''' Several controls share DockStyle.Right, so their order along the right edge follows the
    ''' order they are added here; moving an Add call moves that item on screen.
    ''' </summary>
    Private Sub BuildStatusBar()
        _statusBar = New ModernPanel With {
            .Dock = DockStyle.Bottom,
            .Height = StatusHeight,
            .BackColor = ModernTheme.Surface,
            .EdgeColor = ModernTheme.Border,
            .EdgeSide = DockStyle.Top
        }

        lbl_Error.Dock = DockStyle.Right
        lbl_Error.AutoSize = False
        ' AutoSize is off, so this fixed width caps the message area, and AutoEllipsis trims
        ' longer text instead of letting it push the other items.
        lbl_Error.Width = 470
        lbl_Error.BackColor = Color.Transparent
        lbl_Error.ForeColor = ModernTheme.TextSecondary
        lbl_Error.Font = ModernTheme.CaptionFont
        lbl_Error.TextAlign = ContentAlignment.MiddleRight
        lbl_Error.AutoEllipsis = True
        lbl_Error.Padding = New Padding(0, 10, 16, 10)
        _statusBar.Controls.Add(lbl_Error)

        Dim contactStrip As New FlowLayoutPanel With {
            .Dock = DockStyle.Left,
            .FlowDirection = FlowDirection.LeftToRight,
            .WrapContents = False,
            .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .BackColor = Color.Transparent,
            .Padding = New Padding(14, 7, 0, 0)
        }

        If PictureBox6 IsNot Nothing AndAlso BrandAssets.LogoRound IsNot Nothing Then
            PictureBox6.BackgroundImage = Nothing
            PictureBox6.Image = BrandAssets.LogoRound
        End If
        ' The round logo goes in Image rather than BackgroundImage so the Zoom SizeMode set in
        ' AddContactIcon scales it; icon sizes step down from 26 to 22 to 18 pixels.
        AddContactIcon(contactStrip, PictureBox6, 26, ModernRtl.Says("الأفق الساطع للبرمجيات", "Bright Horizon Software"))
        AddContactIcon(contactStrip, Pic_Whats, 22, ModernRtl.Says("واتساب", "WhatsApp"))
        AddContactIcon(contactStrip, Pic_Face, 22, ModernRtl.Says("فيسبوك", "Facebook"))
        AddContactIcon(contactStrip, Pic_Email, 22, ModernRtl.Says("البريد الإلكتروني", "Email"))
        ' The phone and email icons get no tooltip and are added to _contactLabels here by hand,
        ' so each icon sits in the same list as the text label that AddContactText adds after it.
        AddContactIcon(contactStrip, Pic_Ph, 18, Nothing)
        _contactLabels.Add(Pic_Ph)
        AddContactText(contactStrip, lbl_telphone)
        AddContactIcon(contactStrip, Pic_Em, 18, Nothing)
        _contactLabels.Add(Pic_Em)
        AddContactText(contactStrip, lbl_ContactUs)
        _statusBar.Controls.Add(contactStrip)

        _branchStatus = New Label With {
            .Dock = DockStyle.Right,
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .ForeColor = ModernTheme.Accent,
            .Font = ModernTheme.GetFont(9.75F, FontStyle.Bold),
            .TextAlign = ContentAlignment.MiddleRight,
            .Padding = New Padding(0, 0, 16, 0),
            .RightToLeft = RightToLeft.Yes
        }
        Try
            ' Short-circuit order matters: without a logged-in user nothing is queried, and an
            ' edition that changes branches freely skips the per-user database check; on an
            ' exception the flag keeps whatever value it already had.
            _canChangeBranch = AppSession.UserID > 0 AndAlso (Licensing.Edition.ChangesBranchFreely OrElse DA_POS.DA_Users.CanChangeDeviceBranch(AppSession.UserID))
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "CanChangeBranch", ex)
        End Try
        AddHandler _branchStatus.Click, Sub() ChangeBranchFromStatus()
        _statusBar.Controls.Add(_branchStatus)
        ' Called only after _canChangeBranch is set, because that flag decides whether the label
        ' shows the drop-down arrow and hand cursor.
        RefreshBranchStatus()

        _transferStatus = New Label With {
            .Dock = DockStyle.Right,
            .AutoSize = False,
            .Visible = False,
            .BackColor = ModernTheme.Warning,
            .ForeColor = Color.White,
            .Font = ModernTheme.GetFont(9.5F, FontStyle.Bold),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Cursor = Cursors.Hand,
            .RightToLeft = RightToLeft.Yes
        }
        AddHandler _transferStatus.Click, Sub() OpenIncomingTransfers()
        _statusBar.Controls.Add(_transferStatus)
        ' The badge starts hidden and this first call shows it right away when transfers are
        ' already pending, rather than after the first 30-second tick.
        RefreshTransferStatus()

        ' A WinForms Timer ticks on the UI thread, so the transfer query runs there every 30
        ' seconds and may touch the badge directly.
        _transferTimer = New Timer With {.Interval = 30000}
        AddHandler _transferTimer.Tick, Sub() RefreshTransferStatus()
        _transferTimer.Start()

        Dim languageSwitch As New Label With {
            .Dock = DockStyle.Right,
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Cursor = Cursors.Hand,
            .ForeColor = ModernTheme.Accent,
            .Font = ModernTheme.GetFont(9.5F, FontStyle.Bold),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Name = "lbl_LanguageSwitch",
            .Text = If(ModernRtl.IsArabic, "English", "العربية")
        }
        ' With AutoSize off the label is sized by hand: measured text width plus 24 pixels of
        ' margin.
        languageSwitch.Width = TextRenderer.MeasureText(languageSwitch.Text, languageSwitch.Font).Width + 24
        AddHandler languageSwitch.Click, Sub() SwitchLanguage()
        _statusBar.Controls.Add(languageSwitch)

        SyncAgent.Attach(_statusBar)

        ' The banner, its timer and CheckConnection are all set up only inside this branch, so on
        ' other editions _offlineStatus stays Nothing and no probe ever runs.
        If Licensing.Edition.WarnsOffline Then
            _offlineStatus = New Label With {
                .Dock = DockStyle.Right,
                .AutoSize = False,
                .Visible = False,
                .BackColor = ModernTheme.Danger,
                .ForeColor = Color.White,
                .Font = ModernTheme.GetFont(9.5F, FontStyle.Bold),
                .TextAlign = ContentAlignment.MiddleCenter,
                .Text = ModernRtl.Says("⚠ لا يوجد اتصال بالإنترنت — سيعود العمل عند رجوع الاتصال",
                                       "⚠ No internet connection — work resumes when it is back")
            }
            _offlineStatus.Width = TextRenderer.MeasureText(_offlineStatus.Text, _offlineStatus.Font).Width + 28
            _statusBar.Controls.Add(_offlineStatus)

            ' Polls every 20 seconds; the direct call below gives a result at startup instead of
            ' after the first interval.
            _offlineTimer = New Timer With {.Interval = 20000}
            AddHandler _offlineTimer.Tick, Sub() CheckConnection()
            _offlineTimer.Start()
            CheckConnection()
        End If

        Me.Controls.Add(_statusBar)
    End Sub

    ''' <summary>
    ''' Toggles between language IDs 1 and 2, confirms with the user, saves the choice to the user
    ''' record and the local settings, then restarts the whole program so every screen is rebuilt in
    ''' the new language.
    ''' </summary>
    Private Sub SwitchLanguage()
        Try
            ' A current Arabic UI means the target is 2 (English); otherwise the target is 1; the
            ' prompt text is then written in the target language.
            Dim newLang As Integer = If(ModernRtl.IsArabic, 2, 1)
            Dim msg As String = If(newLang = 2,
                "Switch to English? The program will close and reopen (unsaved work in open screens is lost).",
                UiText.T("التحويل إلى العربية؟ سيُغلق البرنامج ويُعاد فتحه (يضيع ما لم يُحفظ في الشاشات المفتوحة)."))
            If MessageBox.Show(Me, msg, If(newLang = 2, "Language", UiText.T("اللغة")),
                               MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then Return

            ' The per-user setting is written only for a logged-in user; the local setting below
            ' is written in every case, stored as a string.
            If AppSession.UserID > 0 Then DA_POS.DA_Users.SetUserLanguage(AppSession.UserID, newLang)
            My.Settings.LanguagID = CStr(newLang)
            My.Settings.Save()
            CrashLog.Trace("Main: language switched to " & newLang)
            Application.Restart()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "SwitchLanguage", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Interlocked swap lets only one probe be in flight: if a tick arrives while a probe (up
    ''' to about 4 s of SQL plus 3 s of TCP) is still running, the swap returns 1 and the call exits
    ''' at once.
    ''' </summary>
    Private Sub CheckConnection()
        If Threading.Interlocked.Exchange(_offlineChecking, 1) = 1 Then Return
        Threading.Tasks.Task.Run(Sub()
                                     Dim online As Boolean = True
                                     Try
                                         ' Probe runs on a thread-pool thread so the UI never
                                         ' waits on the network; any exception from it counts as
                                         ' offline.
                                         online = Probe()
                                     Catch
                                         online = False
                                     Finally
                                         ' The flag is cleared in Finally, before the UI update,
                                         ' so a failed probe never blocks later checks.
                                         Threading.Interlocked.Exchange(_offlineChecking, 0)
                                     End Try
                                     Try
                                         ' The form may close while the probe runs; this check
                                         ' plus the empty Catch keep a late BeginInvoke on a
                                         ' destroyed handle from surfacing as an error.
                                         If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return
                                         Me.BeginInvoke(CType(Sub()
                                                                  If Not Me.IsDisposed Then _offlineStatus.Visible = Not online
                                                              End Sub, MethodInvoker))
                                     Catch
                                     End Try
                                 End Sub)
    End Sub

    ''' <summary>
    ''' Checks in order: a network interface must be up; for a remote SQL Server, opening a
    ''' connection decides the result; for a local server, or when a non-SQL exception occurs, a TCP
    ''' connect to the licensing API host on port 443 decides it.
    ''' </summary>
    Private Shared Function Probe() As Boolean
        If Not Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then Return False
        Dim host As String = Nothing
        Dim port As Integer = 443
        Try
            Dim csb As New SqlClient.SqlConnectionStringBuilder(GeneralApp.Connection.ConStr)
            ' Strips the protocol prefix, instance name and port, e.g.
            ' "tcp:dbhost\SQLEXPRESS,1433" becomes "dbhost\SQLEXPRESS,1433", then "dbhost", then
            ' "dbhost".
            Dim server = csb.DataSource.Replace("tcp:", "").Split("\"c)(0).Split(","c)(0).Trim()
            Dim islocal = server = "." OrElse server = "(local)" OrElse
                          server.Equals("localhost", StringComparison.OrdinalIgnoreCase) OrElse
                          server.Equals(Environment.MachineName, StringComparison.OrdinalIgnoreCase) OrElse
                          server.StartsWith("(localdb)", StringComparison.OrdinalIgnoreCase)
            If Not islocal Then
                ' Pooling off forces a fresh physical connection, so a pooled connection cannot
                ' report success without reaching the server; the 4-second timeout bounds the
                ' wait.
                csb.Pooling = False
                csb.ConnectTimeout = 4
                Using cn As New SqlClient.SqlConnection(csb.ConnectionString)
                    cn.Open()
                End Using
                Return True
            End If
        Catch ex As SqlClient.SqlException
            ' An SqlException whose number is in this list counts as offline. Any other SQL error
            ' is treated as online, because the server still answered. Mono's client gives 0 when
            ' it cannot reach the server at all.
            Return Not New Integer() {0, -2, 2, 40, 53, 121, 258, 1231, 10053, 10054, 10060, 10061, 11001, 11004}.Contains(ex.Number)
        Catch
        End Try

        ' Reached when the database is on this machine or the SQL check threw something other than
        ' SqlException; with no licensing URL configured the result is online.
        If host Is Nothing Then
            Dim baseUrl = Licensing.LicenseApiClient.BaseUrl
            If String.IsNullOrWhiteSpace(baseUrl) Then Return True
            host = New Uri(baseUrl).Host
            port = 443
        End If
        Using tc As New Net.Sockets.TcpClient()
            Dim t = tc.ConnectAsync(host, port)
            Try
                ' Wait returns False after 3 seconds without a connection; a faulted connect makes
                ' Wait throw, which the Catch turns into offline.
                Return t.Wait(3000) AndAlso tc.Connected
            Catch
                Return False
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Shared so other screens can request a badge refresh without holding a reference; the
    ''' open-forms list is copied with ToList before looping, so forms opening or closing meanwhile
    ''' do not break the enumeration.
    ''' </summary>
    Friend Shared Sub RefreshTransferNotice()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            Dim m = TryCast(f, Frm_Main)
            If m IsNot Nothing AndAlso Not m.IsDisposed Then m.RefreshTransferStatus()
        Next
    End Sub

    Friend Sub RefreshTransferStatus()
        If _transferStatus Is Nothing Then Return
        Try
            Dim pending As Integer = 0
            ' Without a logged-in user or the receive permission, pending stays 0 and the badge is
            ' hidden.
            If AppSession.UserID > 0 AndAlso AppPermissions.IsGranted("Stock_BranchTransferReceive") Then _
                pending = New DA_POS.DA_StockLedger().PendingIncoming(Frm_StockTransfer.ReceivingBranch)
            ' A toast appears only when the count rises over a known earlier count, e.g. 1 then 2
            ' shows it, 2 then 1 does not; a negative _lastTransferCount keeps that reading
            ' silent.
            If _lastTransferCount >= 0 AndAlso pending > _lastTransferCount Then _
                Toast.Info(Me, ModernRtl.Says("وصل تحويل مخزون جديد لهذا الفرع — اضغط شريط الحالة للاستلام أو الرفض.",
                                              "A new stock transfer arrived for this branch — click the status bar to accept or reject."))
            _lastTransferCount = pending
            _transferStatus.Visible = pending > 0
            ' A count of 1 takes the singular wording, any other count the plural; the width is
            ' then re-measured because AutoSize is off.
            _transferStatus.Text = pending & If(pending = 1, ModernRtl.Says(" تحويل وارد بانتظار الاستلام", " incoming transfer awaiting acceptance"), ModernRtl.Says(" تحويلات واردة بانتظار الاستلام", " incoming transfers awaiting acceptance"))
            _transferStatus.Width = TextRenderer.MeasureText(_transferStatus.Text, _transferStatus.Font).Width + 28
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "RefreshTransferStatus", ex)
        End Try
    End Sub

    Private Sub OpenIncomingTransfers()
        Try
            Dim f As New Frm_StockTransfer()
            MidShowForm(f)
            ' The incoming list is loaded only if the transfer screen is still open and visible
            ' after being shown; the badge is refreshed afterwards either way.
            If Not f.IsDisposed AndAlso f.Visible Then f.ShowBranchTransfers("INCOMING")
            RefreshTransferStatus()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "OpenIncomingTransfers", ex)
        End Try
    End Sub

    Private Sub RefreshBranchStatus()
        If _branchStatus Is Nothing Then Return
        ' Falls back to the login branch number when the session has no branch name.
        Dim branchName = If(String.IsNullOrWhiteSpace(AppSession.BranchName), Frm_Login.BranchNo, AppSession.BranchName)
        Dim multi = DeviceBranchSwitch.Branches().Rows.Count > 1
        ' English text gets eight leading spaces so the left-aligned icon does not overlap it;
        ' Arabic uses 40 pixels of right padding instead; the arrow appears only when switching is
        ' allowed and more than one branch exists.
        _branchStatus.Text = If(ModernRtl.IsArabic, "", New String(" "c, 8)) & ModernRtl.Says("الفرع: ", "Branch: ") & branchName & If(_canChangeBranch AndAlso multi, "  ▾", String.Empty)
        _branchStatus.Image = NavIcons.GetIcon("branch", 18, ModernTheme.Accent)
        _branchStatus.ImageAlign = If(ModernRtl.IsArabic, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        _branchStatus.TextAlign = If(ModernRtl.IsArabic, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        _branchStatus.Padding = If(ModernRtl.IsArabic, New Padding(0, 0, 40, 0), New Padding(6, 0, 6, 0))
        _branchStatus.Cursor = If(_canChangeBranch AndAlso multi, Cursors.Hand, Cursors.Default)
        ' Width is measured text plus 60 pixels, leaving room for the 18-pixel icon and the
        ' padding.
        _branchStatus.Width = TextRenderer.MeasureText(_branchStatus.Text, _branchStatus.Font).Width + 60
    End Sub

    Private Sub ChangeBranchFromStatus()
        ' Does nothing unless the user may switch and there is more than one branch to switch to.
        If Not _canChangeBranch OrElse DeviceBranchSwitch.Branches().Rows.Count <= 1 Then Return
        Try
            _navigatingScreens = True
            Try
                ' Each hosted screen is closed first; if one is still open and visible after
                ' Close, the whole switch stops so that screen's work is not discarded, and
                ' Finally still resets _navigatingScreens.
                For Each child In Pnl_Main.Controls.OfType(Of Form)().ToList()
                    If child.IsDisposed Then Continue For
                    child.Close()
                    If Not child.IsDisposed AndAlso child.Visible Then Return
                Next
            Finally
                _navigatingScreens = False
            End Try
            ' After the switch the label is rebuilt and the dashboard is shown, so no screen from
            ' the old branch stays on view.
            DeviceBranchSwitch.Run(Me, False, AppSession.UserID)
            RefreshBranchStatus()
            ShowDashboard()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ChangeBranchFromStatus", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reparents a designer picture box into the flow strip at a square size; a null picture box is
    ''' skipped, and an empty tip means no tooltip, with the tip text passed through UiText.En.
    ''' </summary>
    Private Sub AddContactIcon(host As FlowLayoutPanel, pic As PictureBox, size As Integer, tip As String)
        If pic Is Nothing Then Return
        pic.Dock = DockStyle.None
        pic.Size = New Size(size, size)
        pic.Margin = New Padding(0, 2, 10, 0)
        pic.BackColor = Color.Transparent
        pic.BackgroundImageLayout = ImageLayout.Zoom
        pic.SizeMode = PictureBoxSizeMode.Zoom
        pic.Cursor = Cursors.Hand
        If Not String.IsNullOrEmpty(tip) Then
            Dim tt As New ToolTip()
            tt.SetToolTip(pic, UiText.En(tip))
        End If
        host.Controls.Add(pic)
    End Sub

    ''' <summary>
    ''' Moves a designer label into the strip in caption style and records it in _contactLabels; a
    ''' null label is skipped.
    ''' </summary>
    Private Sub AddContactText(host As FlowLayoutPanel, lbl As Label)
        If lbl Is Nothing Then Return
        lbl.Dock = DockStyle.None
        lbl.AutoSize = True
        lbl.Margin = New Padding(0, 5, 16, 0)
        lbl.BackColor = Color.Transparent
        lbl.ForeColor = ModernTheme.TextSecondary
        lbl.Font = ModernTheme.CaptionFont
        host.Controls.Add(lbl)
        _contactLabels.Add(lbl)
    End Sub

    ''' <summary>
    ''' The dashboard is created and wired here but not added to Pnl_Main; ShowDashboard puts it
    ''' there.
    ''' </summary>
    Private Sub SetupContentHost()
        Pnl_Main.Dock = DockStyle.Fill
        Pnl_Main.BackColor = ModernTheme.Canvas
        Pnl_Main.BackgroundImage = Nothing
        Pnl_Main.Padding = New Padding(0)
        ModernTheme.EnableDoubleBuffer(Pnl_Main)

        _dashboard = New DashboardPanel With {.Dock = DockStyle.Fill}
        AddHandler _dashboard.QuickActionInvoked, AddressOf Dashboard_QuickAction
    End Sub

    Friend Sub ShowDashboard(Optional withData As Boolean = True)
        If _dashboard Is Nothing Then Return
        ' Clear detaches whatever screen was hosted, so the dashboard becomes the only child and
        ' IsDashboardVisible turns True.
        Pnl_Main.Controls.Clear()
        Pnl_Main.Controls.Add(_dashboard)
        RefreshTransferStatus()

        ' With withData False only the dashboard is swapped in; session labels and metrics are
        ' left as they were.
        If withData Then
            _dashboard.SetSession(_userChipText, _brandName, Frm_Login.BranchNo, Frm_Login.PointNo)
            _dashboard.RefreshMetrics(False)
        End If
        ' Marks only the home button as active, clearing the highlight left by any other screen.
        For Each it In _navItems
            it.IsActive = it.Button Is _btnHome
        Next
    End Sub

    Private Sub Home_Click(sender As Object, e As EventArgs)
        ShowDashboard()
    End Sub

    ''' <summary>
    ''' Each quick action clicks the matching sidebar button, so it follows the same path as a user
    ''' click; unknown keys are ignored.
    ''' </summary>
    Private Sub Dashboard_QuickAction(sender As Object, e As QuickActionEventArgs)
        Select Case e.Key
            Case "sales" : btn_Sales.PerformClick()
            Case "products" : btn_Products.PerformClick()
            Case "purchases" : btn_Purchases.PerformClick()
            Case "customers" : btn_Customers.PerformClick()
            Case "reports" : btn_Reports.PerformClick()
            Case "settings" : Button2.PerformClick()
        End Select
    End Sub

    Friend Sub StartLiveRefresh()
        ' The timer doubles as a started flag, so repeated calls never subscribe the event
        ' handlers twice.
        If _liveTimer IsNot Nothing Then Return
        AddHandler AppEvents.CompanyChanged, AddressOf OnCompanyChanged
        AddHandler AppEvents.SalesDataChanged, AddressOf OnSalesDataChanged

        _liveTimer = New Timer With {.Interval = LiveRefreshMs}
        AddHandler _liveTimer.Tick, AddressOf LiveTimer_Tick
        _liveTimer.Start()

        Try
            ' Missed backups are caught up once at start; the schedule is then checked on every
            ' tick, using the same interval as the live refresh.
            DailyBackup.CatchUpInBackground()
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_Main", "DailyBackup.CatchUp", ex)
        End Try
        _backupTimer = New Timer With {.Interval = LiveRefreshMs}
        AddHandler _backupTimer.Tick, Sub()
                                          Try
                                              DailyBackup.CheckSchedule()
                                          Catch ex As Exception
                                              PublicFunctions.Log_Error("Frm_Main", "DailyBackup.CheckSchedule", ex)
                                          End Try
                                      End Sub
        _backupTimer.Start()
    End Sub

    Private Sub LiveTimer_Tick(sender As Object, e As EventArgs)
        ' Skips all database work while the window is minimized or hidden.
        If Me.WindowState = FormWindowState.Minimized OrElse Not Me.Visible Then Return
        ReloadCompanyAndUserAsync()
        If IsDashboardVisible() Then _dashboard.RefreshMetrics(False)
    End Sub

    Private Sub OnCompanyChanged(sender As Object, e As EventArgs)
        If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return
        ' The events can be raised from any thread, so work is sent to the UI thread with
        ' BeginInvoke when needed.
        If Me.InvokeRequired Then
            Me.BeginInvoke(CType(AddressOf ReloadCompanyAndUserAsync, MethodInvoker))
        Else
            ReloadCompanyAndUserAsync()
        End If
    End Sub

    Private Sub OnSalesDataChanged(sender As Object, e As EventArgs)
        If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return
        If Me.InvokeRequired Then
            Me.BeginInvoke(CType(Sub()
                                     ' Sales changes pass True to RefreshMetrics, as the refresh
                                     ' button does, while timer and company refreshes pass False.
                                     If IsDashboardVisible() Then _dashboard.RefreshMetrics(True)
                                 End Sub, MethodInvoker))
        Else
            If IsDashboardVisible() Then _dashboard.RefreshMetrics(True)
        End If
    End Sub

    Private Function IsDashboardVisible() As Boolean
        ' The dashboard counts as visible only while Pnl_Main is its parent, which ShowDashboard
        ' sets and any other hosted screen's Clear undoes.
        Return _dashboard IsNot Nothing AndAlso _dashboard.Parent Is Pnl_Main
    End Function

    Private Sub ReloadCompanyAndUserAsync()
        ' _companyReloadBusy is set and cleared on the UI thread, since a BackgroundWorker started
        ' there raises RunWorkerCompleted on it, so overlapping reload requests are dropped.
        If _companyReloadBusy Then Return
        _companyReloadBusy = True
        Dim worker As New BackgroundWorker()
        AddHandler worker.DoWork, Sub(s, args)
                                      Dim result(1) As DataTable
                                      ' Up to three tries, sleeping 1500 ms after the first
                                      ' failure and 3000 ms after the second; after the third both
                                      ' tables stay Nothing and only a trace is written.
                                      For attempt As Integer = 1 To 3
                                          Try
                                              result(0) = (New DA_POS.DA_CompanyInformations).SelectFirstCompany()
                                              Dim objBRUser As New SELNOLOR.BR_Users()
                                              objBRUser.ID = Frm_Login.ID
                                              result(1) = (New DA_POS.DA_Users).SelectByID(objBRUser)
                                          Catch ex As Exception
                                              result(0) = Nothing
                                              result(1) = Nothing
                                              If attempt = 3 Then
                                                  CrashLog.Trace("WARN Frm_Main.ReloadCompanyAndUserAsync: background refresh skipped after 3 tries, current data kept — " & ex.GetType().Name & ": " & ex.Message.Replace(vbCr, " ").Replace(vbLf, " "))
                                              Else
                                                  Threading.Thread.Sleep(1500 * attempt)
                                              End If
                                              Continue For
                                          End Try
                                          Exit For
                                      Next
                                      args.Result = result
                                  End Sub
        AddHandler worker.RunWorkerCompleted, Sub(s, args)
                                                  ' The busy flag is cleared first, so an early Return
                                                  ' below still allows the next reload.
                                                  _companyReloadBusy = False
                                                  Dim result = TryCast(args.Result, DataTable())
                                                  Dim tblCompany = If(result IsNot Nothing, result(0), Nothing)
                                                  Dim tblUser = If(result IsNot Nothing, result(1), Nothing)
                                                  ' A failed or empty company result keeps the current
                                                  ' data instead of blanking the brand.
                                                  If tblCompany Is Nothing OrElse tblCompany.Rows.Count = 0 Then Return
                                                  ' Stored where ReadBrandInfo (and the screens) read them.
                                                  dtMainCompanyInfo = tblCompany : dtMainUser = tblUser
                                                  Dim prevBrand = _brandName
                                                  Dim prevChip = _userChipText
                                                  Dim prevLogo As Image = _companyLogo
                                                  ' Clearing the logo makes ReadBrandInfo load a fresh
                                                  ' one; the old one is kept for comparison and
                                                  ' disposed only if a different image replaced it.
                                                  _companyLogo = Nothing
                                                  ReadBrandInfo()
                                                  If prevBrand <> _brandName OrElse prevChip <> _userChipText _
                                                      OrElse Not ImagesLookEqual(prevLogo, _companyLogo) Then
                                                      If _headerBar IsNot Nothing Then _headerBar.Invalidate()
                                                  End If
                                                  If prevLogo IsNot Nothing AndAlso Not Object.ReferenceEquals(prevLogo, _companyLogo) Then
                                                      prevLogo.Dispose()
                                                  End If
                                                  If _dashboard IsNot Nothing Then
                                                      _dashboard.SetSession(_userChipText, _brandName, Frm_Login.BranchNo, Frm_Login.PointNo)
                                                      If IsDashboardVisible() Then _dashboard.RefreshMetrics(False)
                                                  End If
                                              End Sub
        worker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Runs the same brand, header and dashboard update as a completed reload, but synchronously
    ''' from whatever company and user tables are already stored.
    ''' </summary>
    Friend Sub RefreshCompanyInfo()
        Dim prevBrand = _brandName
        Dim prevChip = _userChipText
        Dim prevLogo As Image = _companyLogo
        _companyLogo = Nothing
        ReadBrandInfo()
        If prevBrand <> _brandName OrElse prevChip <> _userChipText OrElse Not ImagesLookEqual(prevLogo, _companyLogo) Then
            If _headerBar IsNot Nothing Then _headerBar.Invalidate()
        End If
        If prevLogo IsNot Nothing AndAlso Not Object.ReferenceEquals(prevLogo, _companyLogo) Then prevLogo.Dispose()
        If _dashboard IsNot Nothing Then
            _dashboard.SetSession(_userChipText, _brandName, Frm_Login.BranchNo, Frm_Login.PointNo)
            If IsDashboardVisible() Then _dashboard.RefreshMetrics(False)
        End If
    End Sub

    ''' <summary>
    ''' Scales an image into a box inset 4 pixels, keeping aspect ratio and centring it; e.g. a
    ''' 200x100 image in a 100x60 box gets area 92x52, ratio min(0.46, 0.52) = 0.46, size 92x46,
    ''' offset 3 pixels down. A null or zero-sized image returns the box unchanged.
    ''' </summary>
    Private Function FitInside(img As Image, box As Rectangle) As Rectangle
        If img Is Nothing OrElse img.Width <= 0 OrElse img.Height <= 0 Then Return box
        Dim pad = 4
        Dim area As New Rectangle(box.X + pad, box.Y + pad, box.Width - pad * 2, box.Height - pad * 2)
        Dim ratio As Single = Math.Min(CSng(area.Width) / img.Width, CSng(area.Height) / img.Height)
        Dim w = Math.Max(1, CInt(img.Width * ratio))
        Dim h = Math.Max(1, CInt(img.Height * ratio))
        Return New Rectangle(area.X + (area.Width - w) \ 2, area.Y + (area.Height - h) \ 2, w, h)
    End Function

    ''' <summary>
    ''' Compares only width and height, so two different logos of the same size count as equal and
    ''' do not by themselves trigger a header repaint.
    ''' </summary>
    Private Function ImagesLookEqual(a As Image, b As Image) As Boolean
        If a Is Nothing AndAlso b Is Nothing Then Return True
        If a Is Nothing OrElse b Is Nothing Then Return False
        Return a.Width = b.Width AndAlso a.Height = b.Height
    End Function

    ''' <summary>
    ''' A manual refresh reloads company data in the background and refreshes the visible dashboard
    ''' with True.
    ''' </summary>
    Private Sub Refresh_Click(sender As Object, e As EventArgs)
        ReloadCompanyAndUserAsync()
        If IsDashboardVisible() Then _dashboard.RefreshMetrics(True)
    End Sub

    ''' <summary>
    ''' Unsubscribing from the shared AppEvents stops them calling into a closed form; the live
    ''' timer is stopped, disposed and cleared.
    ''' </summary>
    Private Sub ModernDesign_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler AppEvents.CompanyChanged, AddressOf OnCompanyChanged
        RemoveHandler AppEvents.SalesDataChanged, AddressOf OnSalesDataChanged
        If _liveTimer IsNot Nothing Then
            _liveTimer.Stop()
            _liveTimer.Dispose()
            _liveTimer = Nothing
        End If
    End Sub
End Class
