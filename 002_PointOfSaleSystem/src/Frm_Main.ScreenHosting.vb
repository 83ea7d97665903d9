' Hosts the main window's child screens inside Pnl_Main and wires the menu and dashboard buttons
' to them, along with startup helpers for the subscription menu item, tooltips, button icons and
' the loaded company and user. Most handlers close a screen's default instance and pass it to
' MidShowForm, which freezes the panel, closes the screen already hosted, turns the form into a
' borderless docked child and applies permission, style and toolbar helpers, while dialog-type
' screens are shown as a separate instance instead. _navigatingScreens is raised during a swap, so
' the FormClosed and VisibleChanged handlers restore the dashboard only when a hosted screen goes
' away on its own. The exit button can run a SQL Server backup over a connection to master and
' then GZip the resulting file.
Imports SELNOLOR
Imports DA_POS
Imports System.IO
Imports System.Data.SqlClient
Partial Public Class Frm_Main
    Inherits PointOfSale_System.Frm_Design


    '---------------------------------- SUBSCRIPTION MENU ITEM ----------------------------------
    Private Sub AddSubscriptionMenu()
        ' Any failure is logged and swallowed; if it happens before the Add call, the menu strip
        ' simply has no subscription item.
        Try
            ' Editions that hide the subscription feature get no item at all.
            If Not Licensing.Edition.ShowsSubscription Then Exit Sub
            Dim mi As New ToolStripMenuItem(ModernRtl.Says("الاشتراك والتفعيل", "Subscription"))
            mi.Alignment = ToolStripItemAlignment.Right
            ' States not listed here keep the default colour and the bilingual caption set above.
            Select Case Licensing.LicenseManager.State
                Case Licensing.LicenseState.Active
                    If Licensing.LicenseManager.ShouldWarn Then
                        ' During a warning, one day or less left turns the item red and more days
                        ' turn it amber, and the caption is replaced by the manager's status text.
                        mi.ForeColor = If(Licensing.LicenseManager.DaysRemaining <= 1, Color.FromArgb(190, 50, 50), Color.FromArgb(200, 140, 20))
                        mi.Text = Licensing.LicenseManager.StatusText
                    Else
                        ' An active licence with no warning keeps the plain caption and is shown
                        ' in green.
                        mi.ForeColor = Color.FromArgb(16, 140, 90)
                    End If
                Case Licensing.LicenseState.Demo, Licensing.LicenseState.Legacy
                    mi.ForeColor = Color.FromArgb(200, 140, 20)
                    mi.Text = Licensing.LicenseManager.StatusText
                ' Grace uses the same red as the last-day warning.
                Case Licensing.LicenseState.Grace
                    mi.ForeColor = Color.FromArgb(190, 50, 50)
                    mi.Text = Licensing.LicenseManager.StatusText
            End Select
            ' Clicking always opens the subscription screen with this form as owner, whatever the
            ' state.
            AddHandler mi.Click, Sub() Licensing.LicenseGate.ShowSubscription(Me)
            MenuStrip1.Items.Add(mi)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "AddSubscriptionMenu", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Despite the name, this sets tooltips on a fixed list of ten buttons only and does not walk
    ''' child controls. Each call creates a new ToolTip component.
    ''' </summary>
    Public Sub SetToolTipsRecursive()
        Dim tip As New ToolTip()
        tip.InitialDelay = 300   ' 0.3 seconds before showing
        tip.ReshowDelay = 100    ' 0.1 seconds before showing again
        tip.AutoPopDelay = 5000  ' Show for 5 seconds
        tip.SetToolTip(btn_Sales, UiText.En("البيع"))
        tip.SetToolTip(btn_Products, UiText.En("المواد"))
        tip.SetToolTip(btn_Purchases, UiText.En("الشراء"))
        tip.SetToolTip(btn_Customers, UiText.En("العملاء"))
        tip.SetToolTip(btn_Suppliers, UiText.En("الموردين"))
        tip.SetToolTip(Button1, UiText.En("العروض"))
        tip.SetToolTip(btn_Users, UiText.En("المستخدمين"))
        tip.SetToolTip(btn_Reports, UiText.En("التقارير"))
        tip.SetToolTip(Button2, UiText.En("الاعدادات"))
        tip.SetToolTip(Button3, UiText.En("خروج"))
    End Sub

    ''' <summary>
    ''' Loads the icon file named Name from the Icons folder under the current working directory. It
    ''' is scaled to 50x50 and cached by file name, so later buttons using the same icon share one
    ''' Bitmap.
    ''' </summary>
    Public Function GetImages(Name As String, btn As Button, Optional JustImg As Boolean = False)

        Dim img As Bitmap = Nothing
        If Not _buttonIconCache.TryGetValue(Name, img) Then
            ' The path depends on Directory.GetCurrentDirectory, not the executable's folder, so
            ' it breaks if the working directory changes.
            img = ResizeImage(New Bitmap(Directory.GetCurrentDirectory & "\Icons\" & Name), 50, 50)
            _buttonIconCache(Name) = img
        End If
        btn.Image = img
        ' With JustImg True, only the image is set and the button's layout is left untouched.
        If JustImg = False Then
            btn.RightToLeft = Windows.Forms.RightToLeft.Yes
            ' A caption of two or more characters puts the image before a left-aligned text. An
            ' empty or one-character caption, for example "X", leaves only the image centered.
            If btn.Text.Length > 1 Then
                btn.TextImageRelation = TextImageRelation.ImageBeforeText
                btn.ImageAlign = ContentAlignment.MiddleCenter
                btn.TextAlign = ContentAlignment.MiddleLeft
            Else
                btn.ImageAlign = ContentAlignment.MiddleCenter
            End If
        End If
    End Function

    Public Function ResizeImage(InputBitmap As Bitmap, width As Integer, height As Integer) As Bitmap
        ' The Bitmap(Image, Size) constructor stretches the source to exactly width by height,
        ' with no aspect-ratio preservation.
        ResizeImage = New Bitmap(InputBitmap, New Size(width, height))
    End Function

    ''' <summary>
    ''' Fills the form-level tables for the first company record and for the user whose ID the login
    ''' form holds. On error the tables keep whatever they held before.
    ''' </summary>
    Public Sub FillCompanyAndUser()
        Try
            Dim da As New DA_CompanyInformations
            dtMainCompanyInfo = da.SelectFirstCompany

            Dim br As New BR_Users
            Dim da_users As New DA_Users
            br.ID = Frm_Login.ID
            dtMainUser = da_users.SelectByID(br)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillCompany", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Frm is untyped and used late-bound, so any form works, including default instances passed by
    ''' the menu handlers. Exit Sub paths still run the Finally block, which thaws the panel and
    ''' logs timing.
    ''' </summary>
    Public Sub MidShowForm(ByRef Frm)
        ' Suppresses HostedScreen_Closed and HostedScreen_VisibleChanged while screens are being
        ' swapped, so closing the old screen does not flash the dashboard back.
        _navigatingScreens = True
        Dim sw = Stopwatch.StartNew()
        ' Snapshot of the connection's data-call counter; the difference is logged in Finally as
        ' the number of database calls made by this screen's load.
        Dim calls0 As Integer = GeneralApp.Connection.DataCalls
        Dim redrawFrozen As Boolean = False
        Dim cancelled As Boolean = False
        Try
            '--- Modal screens float centered over the app ---
            Dim hostedForm = TryCast(Frm, Form)
            If hostedForm IsNot Nothing Then
                ' A refused permission check aborts navigation before anything on the panel is
                ' touched.
                If Not AppPermissions.GuardOpen(hostedForm) Then Exit Sub
                If ScreenChrome.IsDialogScreen(hostedForm) Then
                    ' Dialog screens are shown as a fresh instance of the same type, disposed when
                    ' the sub-screen returns; the instance passed in is never hosted or shown.
                    Using dlg = CType(Activator.CreateInstance(hostedForm.GetType()), Form)
                        AppPermissions.Apply(dlg)
                        AddHandler dlg.Shown, Sub(s, ev) ScreenStyle.Apply(dlg)
                        ScreenChrome.ShowSubScreen(dlg, Me)
                    End Using
                    Exit Sub
                End If

                '--- Fit records into the window from the first render ---
                '    (must be set BEFORE the screen runs its own load code)
                AppPermissions.Apply(hostedForm)
                AddHandler hostedForm.Shown, Sub(s, ev) ScreenStyle.Apply(hostedForm)
                ' Normalize must run before Frm.Show, because Show triggers the screen's own Load
                ' code.
                ScreenChrome.Normalize(hostedForm, True)
                '--- Track the hosted screen's visibility so the dashboard is
                '    restored only AFTER it has fully closed/hidden ---
                RemoveHandler hostedForm.FormClosed, AddressOf HostedScreen_Closed
                ' Remove-then-add keeps a single subscription when the same default instance is
                ' hosted again.
                AddHandler hostedForm.FormClosed, AddressOf HostedScreen_Closed
                RemoveHandler hostedForm.VisibleChanged, AddressOf HostedScreen_VisibleChanged
                AddHandler hostedForm.VisibleChanged, AddressOf HostedScreen_VisibleChanged
            End If

            If AppOptions.ClosePreviousScreen Then

                '--- Close only the currently hosted screen (if any) instead
                '    of iterating every control ever added to the panel ---
                '    Skip this when the hosted screen refuses to close (e.g.
                '    it is sitting on unsaved work and has prompted the user).
                For Each pnlControl As Form In Pnl_Main.Controls.OfType(Of Form)().ToList()
                    ' The screen being opened is skipped, so re-hosting the current screen does
                    ' not close it.
                    If pnlControl Is Frm OrElse pnlControl.IsDisposed Then Continue For
                    CrashLog.Trace("Navigate: closing " & pnlControl.Name)
                    pnlControl.Close()
                    ' A screen that is still visible after Close cancelled its own closing, for
                    ' example to keep unsaved work. Navigation stops and the old screen stays
                    ' hosted.
                    If Not pnlControl.IsDisposed AndAlso pnlControl.Visible Then
                        CrashLog.Trace("Navigate: " & pnlControl.Name & " kept open (unsaved)")
                        Exit Sub
                    End If
                Next

            End If

            '--- Swap screens with the panel frozen so the screen never has
            '    to be painted twice (once, empty, then again with content) ---
            redrawFrozen = FreezeRedraw(Pnl_Main, True)
            ' Clear detaches the previous controls from the panel without disposing them; closed
            ' forms were already handled by the loop above.
            Pnl_Main.Controls.Clear()

            ' A maximized state is dropped to Normal before the form becomes a child, so the
            ' Maximized assignment below applies again inside the panel.
            If Frm.WindowState = FormWindowState.Maximized Then Frm.WindowState = FormWindowState.Normal

            '--- MDI-like behaviour ---
            Frm.TopLevel = False
            ' With TopLevel off and no border, the form behaves as a plain child control filling
            ' Pnl_Main.
            Frm.FormBorderStyle = FormBorderStyle.None
            Frm.WindowState = FormWindowState.Maximized
            Frm.StartPosition = FormStartPosition.CenterParent
            Frm.Dock = DockStyle.Fill

            Pnl_Main.Controls.Add(Frm)

            ' Only the receipt voucher screen gets IsMainShow set, through a late-bound call,
            ' before it is shown.
            If Frm.Name = "Frm_ReceiptVoucher" Then
                Frm.IsMainShow = True
            End If
            Frm.Show()

            ' Style is applied both here and again on Shown, so the screen is styled on first
            ' display and again if it is shown later.
            If hostedForm IsNot Nothing Then ScreenStyle.Apply(hostedForm)

            Pnl_Main.Dock = DockStyle.Fill

            '--- Toggle the hosted screen's records between normal and
            '    fit-to-window at runtime ---
            If hostedForm IsNot Nothing Then ScreenFit.Apply(hostedForm)

            '--- Pin the edit/delete action buttons of the hosted screen's
            '    grids on the leftmost cell, where they stay accessible ---
            If hostedForm IsNot Nothing Then RowActions.Apply(hostedForm)

            '--- Swap the hosted screen's toolbar into compact, space-saving
            '    mode at runtime ---
            If hostedForm IsNot Nothing Then ToolbarMode.Attach(hostedForm)
        Finally
            ' Redraw is turned back on only when FreezeRedraw reported that it actually froze the
            ' panel.
            If redrawFrozen Then FreezeRedraw(Pnl_Main, False)
            _navigatingScreens = False
            Try
                ' The trace is wrapped so that a failure in logging, such as an unnamed or
                ' non-control Frm, cannot escape the Finally block.
                If Not cancelled Then CrashLog.Trace("Screen: " & CType(Frm, Control).Name & " " & sw.ElapsedMilliseconds & " ms, " & (GeneralApp.Connection.DataCalls - calls0) & " db calls")
            Catch
                '--- never let diagnostics break navigation ---
            End Try
        End Try
    End Sub

    '--- suspends WM_SETREDRAW on a control; returns True when it actually froze ---
    Private Shared Function FreezeRedraw(ctl As Control, freeze As Boolean) As Boolean
        Try
            ' A control without a window handle cannot receive messages, so False is returned and
            ' the caller will not try to thaw it.
            If ctl Is Nothing OrElse Not ctl.IsHandleCreated Then Return False
            ' Message 11 is WM_SETREDRAW: wParam 0 stops painting and 1 resumes it.
            SendMessage(ctl.Handle, 11, If(freeze, IntPtr.Zero, New IntPtr(1)), IntPtr.Zero)
            ' Changes made while frozen are not painted, so one Refresh after thawing draws the
            ' new screen once.
            If Not freeze Then ctl.Refresh()
            Return True
        Catch
            Return False
        End Try
    End Function

    '--- bring the dashboard back once the last hosted screen is really gone ---
    Private Sub HostedScreen_Closed(sender As Object, e As FormClosedEventArgs)
        ' Any hosted screen closing outside a navigation brings the dashboard back.
        If _navigatingScreens Then Exit Sub
        ShowDashboard(True)
    End Sub

    Private Sub HostedScreen_VisibleChanged(sender As Object, e As EventArgs)
        If _navigatingScreens Then Exit Sub
        Dim f = TryCast(sender, Form)
        ' Only a screen that becomes hidden while still parented by Pnl_Main counts; becoming
        ' visible or being hosted elsewhere is ignored.
        If f IsNot Nothing AndAlso Not f.Visible AndAlso f.Parent Is Pnl_Main Then
            ShowDashboard(True)
        End If
    End Sub

    '---------------------------------------- Sales BUTTON -----------------------------------------------------
    Private Sub btn_Sales_Click(sender As Object, e As EventArgs) Handles btn_Sales.Click
        ' Sales and purchases open a new instance through the permission helper rather than
        ' MidShowForm.
        AppPermissions.ShowGuarded(New Frm_SalesPOS, Me)
    End Sub

    '---------------------------------------- Purchases BUTTON -----------------------------------------------------
    Private Sub btn_Purchases_Click(sender As Object, e As EventArgs) Handles btn_Purchases.Click
        AppPermissions.ShowGuarded(New Frm_Purchase, Me)

    End Sub

    Private Sub btn_Suppliers_Click(sender As Object, e As EventArgs) Handles btn_Suppliers.Click
        ' Closing the default instance first means the next reference to Frm_Suppliers yields a
        ' new instance if the old one was disposed, so the screen reloads instead of reusing stale
        ' state. The same pattern is followed by most handlers below.
        Frm_Suppliers.Close()
        MidShowForm(Frm_Suppliers)
    End Sub

    Private Sub btn_Customers_Click(sender As Object, e As EventArgs) Handles btn_Customers.Click
        Frm_Customers.Close()
        MidShowForm(Frm_Customers)
    End Sub

    Private Sub btn_Products_Click(sender As Object, e As EventArgs) Handles btn_Products.Click
        Frm_Products.Close()
        MidShowForm(Frm_Products)
    End Sub

    Private Sub btn_Users_Click(sender As Object, e As EventArgs) Handles btn_Users.Click
        Frm_Users.Close()
        MidShowForm(Frm_Users)
    End Sub

    '---------------------------------------- START CASH BOX BUTTON -----------------------------------------------------
    Private Sub بدايةالصندوقToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles بدايةالصندوقToolStripMenuItem.Click
        Frm_BeginCash.Close()
        MidShowForm(Frm_BeginCash)
    End Sub

    '---------------------------------------- Receipt voucher -----------------------------------------------------
    Private Sub سندقبضToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles سندقبضToolStripMenuItem.Click
        Frm_ReceiptVoucher.Close()
        MidShowForm(Frm_ReceiptVoucher)

    End Sub
    Private Sub سندصرفToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles سندصرفToolStripMenuItem.Click
        Frm_PaymentVoucher.Close()
        MidShowForm(Frm_PaymentVoucher)
    End Sub

    Private Sub العملاتToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles العملاتToolStripMenuItem.Click
        Frm_Coins.Close()
        MidShowForm(Frm_Coins)
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        OpenOffers()
    End Sub

    Private Sub تعريفالمصاريفToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles تعريفالمصاريفToolStripMenuItem.Click
        Frm_Expense.Close()
        MidShowForm(Frm_Expense)
    End Sub

    Private Sub ادخالالمصاريفToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ادخالالمصاريفToolStripMenuItem.Click
        ' This screen opens through its own Open helper with this form as owner, not through
        ' MidShowForm.
        Frm_AddExpense.Open(Me)
    End Sub

    Private Sub التقاريرToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles التقاريرToolStripMenuItem.Click
        Frm_ExpenseReports.Close()
        MidShowForm(Frm_ExpenseReports)
    End Sub

    Private Sub btn_Reports_Click(sender As Object, e As EventArgs) Handles btn_Reports.Click
        Frm_ReportScreen.Close()
        MidShowForm(Frm_ReportScreen)
    End Sub

    Private Sub التنبيهاتToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles التنبيهاتToolStripMenuItem.Click
        Frm_Alert.Close()
        MidShowForm(Frm_Alert)
    End Sub

    '---------------------------------------- STANDARD OPERATIONS — salon mode only ----------------------------------------------------
    Private Sub المهامالاساسToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles المهامالاساسToolStripMenuItem.Click
        Frm_DefStandardOperations.Close()
        MidShowForm(Frm_DefStandardOperations)
    End Sub

    Private Sub متابعةالحلاقينToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles متابعةالحلاقينToolStripMenuItem.Click
        Frm_BarberHistory.Close()
        MidShowForm(Frm_BarberHistory)
    End Sub

    '--- Apply (or remove) the salon-only built-ins for the active company ---
    Public Sub ApplySalonMode()
        ' The two menu items follow the company's salon flag. Launchers are re-applied only when
        ' the flag is on, and nothing is called here when it is off.
        Try
            Dim salon As Boolean = AppOptions.SalonMode
            المهامالاساسToolStripMenuItem.Visible = salon
            متابعةالحلاقينToolStripMenuItem.Visible = salon
            '--- launcher buttons sitting on the panels/home follow the same flag ---
            If salon Then AppPermissions.ApplyLaunchers(Me)
        Catch ex As Exception
            ' Errors are logged under the form's Name, not its Text as in the other handlers.
            PublicFunctions.Log_Error(Me.Name, "ApplySalonMode", ex)
        End Try
    End Sub
    '---------------------------------------- EXTT BUTTON -----------------------------------------------------
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim backupDA As New DA_BackupDataBase
        dtBackup = backupDA.GetBackup
        ' An empty backup-settings table or an AutomaticBackup value of False skips the backup;
        ' the application exits either way.
        If dtBackup.Rows.Count > 0 Then
            If CBool(dtBackup.Rows(0)("AutomaticBackup")) Then
                BackupDatabase("backup")
            End If
        End If
        Application.Exit()
    End Sub


    ''' <summary>
    ''' Relies on dtBackup having been loaded by Button3_Click; the "backup" branch reads its first
    ''' row for the target path.
    ''' </summary>
    Public Sub BackupDatabase(ByVal str As String)
        Dim st As String = TestConniction.NewConn
        Dim SerName As String = ""
        Dim DB As String = ""
        ' Server and database come from the saved connection string, and the backup itself runs
        ' against master.
        Dim connBuilder As New SqlConnectionStringBuilder(st)
        SerName = connBuilder.DataSource
        DB = connBuilder.InitialCatalog
        ' The connection goes to master with the saved connection's own login (Windows or SQL);
        ' a fixed Windows login fails on a server that only knows SQL logins.
        connBuilder.InitialCatalog = "master"
        con = New SqlConnection(connBuilder.ConnectionString)
        con.Open()

        ' The blank check runs after the master connection has already been opened.
        If SerName = "" Or DB = "" Then
            MsgBox("Server Name & Database Blank Field")

        Else
            '---Back up database
            If str = "backup" Then
                Dim backupFile As String
                ' File name is the configured BathBackup value, a space, then
                ' month-day-year_hour-minute-second on a 12-hour clock with no AM/PM marker.
                backupFile = dtBackup.Rows(0)("BathBackup") & " " & System.DateTime.Now.ToString("MM-dd-yyyy_hh-mm-ss")
                ' The database name has "]" doubled to stay inside its brackets and the path has
                ' "'" doubled to stay inside the string literal.
                query("backup database [" & DB.Replace("]", "]]") & "] to disk='" & backupFile.Replace("'", "''") & "'")

                Dim diMain As System.IO.DirectoryInfo
                Dim fiMain As System.IO.FileInfo
                diMain = New System.IO.DirectoryInfo(backupFile)
                fiMain = New System.IO.FileInfo(backupFile)
                ' query swallows SQL errors, so a failed backup shows up here only as a missing
                ' file and nothing is compressed.
                If fiMain.Exists = True Then
                    Compress(fiMain)

                    ' The backup file name carries no extension, so after a .gz copy is written
                    ' beside it the uncompressed file is deleted.
                    If Not fiMain.Extension = ".gz" Then
                        System.IO.File.Delete(backupFile)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs a non-query on the shared connection; exceptions are logged and not rethrown, so
    ''' callers cannot tell that it failed.
    ''' </summary>
    Public Sub query(ByVal que As String)
        Try
            cmd = New SqlCommand(que, con)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Log_Error("Frm_Main", "query", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Writes fi.FullName with ".gz" appended next to the source. Hidden files and files already
    ''' ending in .gz are skipped, and the source file itself is not touched.
    ''' </summary>
    Private Sub Compress(fi As System.IO.FileInfo)
        ' Get the stream of the source file.
        Using inFile As System.IO.FileStream = fi.OpenRead()
            ' Prevent compressing hidden 
            ' and already compressed files.
            If (System.IO.File.GetAttributes(fi.FullName) And System.IO.FileAttributes.Hidden) <> System.IO.FileAttributes.Hidden _
        And fi.Extension <> ".gz" Then
                ' Create the compressed file.
                Using outFile As System.IO.FileStream =
                        System.IO.File.Create(fi.FullName + ".gz")
                    Using Compress As System.IO.Compression.GZipStream =
                            New System.IO.Compression.GZipStream(outFile,
                            System.IO.Compression.CompressionMode.Compress)

                        ' Copy the source file into 
                        ' the compression stream.
                        inFile.CopyTo(Compress)

                        ' Console output only; in a Windows Forms process it is normally not
                        ' visible.
                        Console.WriteLine("Compressed {0} from {1} to {2} bytes.",
                            fi.Name, fi.Length.ToString(), outFile.Length.ToString())
                    End Using
                End Using
            End If
        End Using
    End Sub
    '----------------------------------------Settings BUTTON -----------------------------------------------------
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Frm_SystemSettings.Close()
        MidShowForm(Frm_SystemSettings)
    End Sub
    '---------------------------------------- NSKHA Ehtyatyh -----------------------------------------------------
    Private Sub النسخةالاحتياطيةToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles النسخةالاحتياطيةToolStripMenuItem.Click
        Frm_BackupDataBase.Close()
        MidShowForm(Frm_BackupDataBase)
    End Sub

    Private Sub نظامالجردToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles نظامالجردToolStripMenuItem.Click
        Frm_Jard.Close()
        MidShowForm(Frm_Jard)
    End Sub
    Private Sub اعداداتالميزانToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles اعداداتالميزانToolStripMenuItem.Click
        Frm_ScaleSettings.Close()
        MidShowForm(Frm_ScaleSettings)
    End Sub

    Private Sub كشفحسابعميلToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles كشفحسابعميلToolStripMenuItem.Click
        Frm_CustAccountStatement.Close()
        MidShowForm(Frm_CustAccountStatement)
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        ' Unlike the other handlers, the default instance is not closed first, so an existing
        ' shift-work screen is hosted again with its current state.
        MidShowForm(Frm_ShiftWork)
    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        ' Both this picture and Pic_Face open the same web page through the shared navigation
        ' helper.
        PublicFunctions.NavigateWebURL("https://vendor-site.example/", "default")

    End Sub

    Private Sub Pic_Face_Click(sender As Object, e As EventArgs) Handles Pic_Face.Click
        PublicFunctions.NavigateWebURL("https://vendor-site.example/", "default")

    End Sub

    Private Sub Pic_Email_Click(sender As Object, e As EventArgs) Handles Pic_Email.Click
        ' Process.Start on a mailto URI hands the address to the system's default mail client.
        System.Diagnostics.Process.Start("mailto:info@vendor-site.example")
    End Sub

    Private Sub Pic_Whats_Click(sender As Object, e As EventArgs) Handles Pic_Whats.Click
        Dim web = New WebBrowser()
        ' A WebBrowser control is used only to hand a messaging URI with a prefilled text to the
        ' shell; the control is never shown.
        web.Navigate("whatsapp://send?phone=+15550100000" & "&text=" & UiText.T("مرحبا لدي استفسار"))

    End Sub

    Private Sub Button3_KeyDown(sender As Object, e As KeyEventArgs) Handles Button3.KeyDown
        ' KeyData must equal F12 exactly, so F12 with Shift, Ctrl or Alt does not reveal the
        ' hidden menu item.
        If e.KeyData = Keys.F12 Then
            ToolStripMenuItem1.Visible = True
        End If
    End Sub

    Private Sub btn_Keyboard_Click(sender As Object, e As EventArgs) Handles btn_Keyboard.Click
        ' Hiding first means a click re-shows the on-screen keyboard even when it is already open.
        PublicFunctions.Keyboard_Hide()
        PublicFunctions.Keyboard_Show()
    End Sub

    Private Sub اعداداتالمواعيدToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles اعداداتالمواعيدToolStripMenuItem.Click
        Frm_AppointmentSettings.Close()
        MidShowForm(Frm_AppointmentSettings)
    End Sub

End Class
