Imports System.IO

Partial Public Class Frm_Main
    Inherits Frm_Design

    'Once the window is on screen the dashboard gets its session data and live figures.
    Private Sub OnMainShown(sender As Object, e As EventArgs)
        CrashLog.Trace("Main: ظهرت الشاشة")
        ShowDashboard(True)
        ' The keyboard starts on the sales button once the dashboard is shown.
        btn_Sales.Focus()
    End Sub

    Private Sub OpenAccounting(sender As Object, e As EventArgs)
        ' The screen is passed as a function that builds it, not as a ready-made form.
        ShowCodeScreen(Function() New Frm_Accounting())
    End Sub

    Private Sub OpenHoldTables(sender As Object, e As EventArgs)
        ShowCodeScreen(Function() New Frm_HoldTables())
    End Sub

    Private Sub OpenProcurementCycle(sender As Object, e As EventArgs)
        ShowCodeScreen(Function() New Frm_Procurement())
    End Sub

    'Decisions taken there change the pending count, so it is read again afterwards.
    Private Sub OpenMyApprovals(sender As Object, e As EventArgs)
        AppPermissions.ShowGuarded(New Frm_MyApprovals(), Me)
        RefreshApprovals()
    End Sub

    Private Sub OpenGettingStarted(sender As Object, e As EventArgs)
        Try
            ' The Using disposes the getting-started screen after it closes; any failure is only
            ' logged, so the main window stays usable.
            Using started As New Frm_GettingStarted
                ScreenChrome.ShowSubScreen(started, Me)
            End Using
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "OpenGettingStarted", ex)
        End Try
    End Sub

    Private Sub OpenCashierGuide(sender As Object, e As EventArgs)
        OpenGuide("CashierGuide")
    End Sub

    Private Sub OpenManagerGuide(sender As Object, e As EventArgs)
        OpenGuide("ManagerGuide")
    End Sub

    'A training video/file named after the guide in the station's Videos folder (where the standard-operations screen
    'keeps its videos) or beside the program; without one, the vendor's site.
    Private Sub OpenGuide(name As String)
        ' The station's data folder is searched before the install folder; a missing folder is
        ' skipped, and the first file named after the guide with any extension, e.g.
        ' CashierGuide.mp4, is opened.
        For Each folder In {AppPaths.DataFolder("Videos"), Path.Combine(AppPaths.InstallFolder, "Videos")}
            If Not Directory.Exists(folder) Then Continue For
            Dim found = Directory.GetFiles(folder, name & ".*").FirstOrDefault()
            ' Return ends the search, so the company site opens only when neither folder has a
            ' match.
            If found IsNot Nothing Then OpenLink(found) : Return
        Next
        OpenLink(CompanySite)
    End Sub

    Private Sub OnApprovalsTimerTick(sender As Object, e As EventArgs)
        RefreshApprovals()
    End Sub

    Private Sub StopApprovalsTimer(sender As Object, e As FormClosedEventArgs)
        ' Setting the field to Nothing below makes a repeated call return here instead of stopping
        ' and disposing the timer twice.
        If _approvalsTimer Is Nothing Then Return
        _approvalsTimer.Stop()
        _approvalsTimer.Dispose()
        _approvalsTimer = Nothing
    End Sub

    'Runs on the reader thread: pending approvals and unread decisions for the user, handed back to the UI thread.
    Private Sub ReadApprovals(userId As Integer, branchFilter As Integer)
        Try
            ' Both reads finish before the disposal check, so a form closed during the reads gets
            ' nothing posted.
            Dim count = New DA_POS.DA_PurchaseWorkflow().GetPendingCount(userId, branchFilter)
            Dim decisions = New DA_POS.DA_PurchaseNotification().GetUnread(userId)
            If IsDisposed OrElse Not IsHandleCreated Then Return
            ' OnApprovalsRead runs on the UI thread with both results; on an error it is logged
            ' only and the figures are not updated.
            BeginInvoke(New Action(Sub() OnApprovalsRead(count, decisions)))
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_Main", "ReadApprovals", ex)
        End Try
    End Sub

    'Re-encodes every stored item and group picture into the canonical form, off the UI thread.
    Private Sub NormalizeImages(menuItem As ToolStripMenuItem)
        ' Refused in diagnostic mode or without edit rights on the products screen, before the
        ' user is asked anything.
        If GeneralApp.Connection.IsDiagnosticMode OrElse Not AppPermissions.CanEdit("Frm_Products") Then
            Toast.Warn(Me, UiText.T("لا تملك صلاحية تعديل صور المواد."))
            Return
        End If
        If MessageBox.Show(Me, UiText.T("ستُعاد معالجة كل صور المواد والمجموعات المحفوظة بالشكل الموحّد. متابعة؟"),
                           menuItem.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        ' The item stays disabled until the continuation runs, so a second run cannot start
        ' meanwhile.
        menuItem.Enabled = False
        ' Read on the UI thread and passed in, so the task works with a plain string.
        Dim conStr = GeneralApp.Connection.ConStr
        ' The continuation is scheduled on the UI synchronization context, so it may enable the
        ' menu item and show toasts; Item1 counts normalized pictures and Item2 those that failed.
        Task.Run(Function() ImageFiles.NormalizeStored(conStr)).ContinueWith(
            Sub(t)
                menuItem.Enabled = True
                If t.IsFaulted Then
                    PublicFunctions.Log_Error("Frm_Main", "NormalizeImages", t.Exception.GetBaseException())
                    Toast.Error(Me, UiText.T("تعذّر توحيد الصور: ") & t.Exception.GetBaseException().Message)
                    Return
                End If
                ' Both lookup caches are cleared only after a run that did not fault.
                LookupCache.Clear()
                GeneralApp.LookupCache.Clear()
                Toast.Success(Me, UiText.T("وُحّدت ") & t.Result.Item1 & UiText.T(" صورة") &
                              If(t.Result.Item2 > 0, UiText.T("، وتعذّرت ") & t.Result.Item2, ""))
            End Sub, TaskScheduler.FromCurrentSynchronizationContext())
    End Sub

    'A read-only text window: an optional heading above the text.
    Private Sub ShowMoneyBox(heading As String, text As String, title As String)
        ' The Using disposes the window and its controls once ShowDialog returns.
        Using f As New Form()
            f.Text = title
            f.StartPosition = FormStartPosition.CenterParent
            f.Size = New Size(640, 520)
            f.MinimizeBox = False
            f.ShowInTaskbar = False
            f.RightToLeft = If(ModernRtl.IsArabic, RightToLeft.Yes, RightToLeft.No)
            f.RightToLeftLayout = ModernRtl.IsArabic
            f.BackColor = ModernTheme.Surface
            Dim body As New TextBox() With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical,
                                            .Dock = DockStyle.Fill, .Text = text, .BorderStyle = BorderStyle.None,
                                            .BackColor = ModernTheme.Surface, .Font = ModernTheme.BodyFont}
            Dim ok As New Button() With {.Text = ModernRtl.Says("موافق", "OK"), .Dock = DockStyle.Bottom, .Height = 38,
                                         .DialogResult = DialogResult.OK}
            ' The text box (Fill) is added first and the heading (Top) and button (Bottom) after
            ' it, so those dock at the edges and the text fills the space between them.
            f.Controls.Add(body)
            If Not String.IsNullOrEmpty(heading) Then
                f.Controls.Add(New Label() With {.Text = heading, .Dock = DockStyle.Top, .Height = 36,
                                                 .Font = ModernTheme.HeadingFont, .ForeColor = ModernTheme.TextPrimary})
            End If
            f.Controls.Add(ok)
            ' The OK button is both accept and cancel, so Enter and Esc each close the window.
            f.AcceptButton = ok
            f.CancelButton = ok
            ' Select(0, 0) puts the caret at the start with no text selected.
            body.Select(0, 0)
            f.ShowDialog(Me)
        End Using
    End Sub

End Class
