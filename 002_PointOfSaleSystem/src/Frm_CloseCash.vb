Imports SELNOLOR
Imports DA_POS
Public Class Frm_CloseCash
    ''' <summary>
    ''' The language is chosen from the saved setting before InitializeComponent runs, so
    ''' ChangeLayoutForm sees it before any designer control exists. A setting value of 1 selects
    ''' Arabic and any other value selects English.
    ''' </summary>
    Sub New()

        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub
    Dim Obj_BR_BeginCash As BR_BeginCash
    Dim Obj_DA_BeginCash As DA_BeginCash
    ''' <summary>
    ''' FormClosing sets IsClosed to True on every close unless IsClosed1 is already True.
    ''' </summary>
    Public Property IsClosed As Boolean = False
    Public Property IsClosed1 As Boolean = False
    Public Property IsSale As Boolean = False
    ''' <summary>
    ''' Saved becomes True only after CloseSession succeeds. Btn_Save_Click then refuses to run
    ''' again, so one form instance closes at most one shift.
    ''' </summary>
    Public Property Saved As Boolean = False
    ''' <summary>
    ''' A value above 0 makes LoadOpenShifts preselect the shift with that BeginID. The default of
    ''' -1 leaves the choice to the user and point fallbacks.
    ''' </summary>
    Public Property ShiftBeginID As Integer = -1
    Private _ID As Integer = -1
    Private _shifts As ComboBox      ' open shift sessions, one entry each
    ''' <summary>
    ''' _closedUser stays -1 until a close succeeds. ApplyShiftToReport tests it for being above 0
    ''' to switch from the live selection to the stored closed-shift window.
    ''' </summary>
    Private _closedUser As Integer = -1 ' user of the shift closed now
    Private _closedPoint As Integer = 0 ' cash point of the closed shift
    Private _closedFrom As DateTime     ' opening of the closed shift
    Private _closedTo As DateTime       ' closing of the closed shift
    ''' <summary>A day may not be closed while held (parked) invoices
    ''' remain. Returns True when closing may proceed; otherwise tells
    ''' the cashier why.</summary>
    Public Shared Function HoldsAllowClosing(owner As IWin32Window) As Boolean
        ' Both the number of held invoices and their total are read. Closing is allowed only when
        ' both are zero.
        Try
            Dim heldCount As Integer = DA_HoldTables.HeldCount()
            Dim heldTotal As Decimal = DA_HoldTables.HeldTotal()
            ' Either value being non-zero blocks closing. For example, a count of 0 with a total
            ' of 5.000 still refuses.
            If heldCount = 0 AndAlso heldTotal = 0 Then Return True
            CrashLog.Trace("CloseCash: blocked, " & heldCount & " held invoice(s), total " & heldTotal)
            ' The warning shows the count and the total, formatted with three decimals ("N3"). The
            ' method then returns False so the caller stops.
            MessageBox.Show(owner,
                UiText.T("لا يمكن إقفال الصندوق وفي الانتظار فواتير لم تُغلق.") & vbCrLf & vbCrLf &
                UiText.T("عدد الفواتير المعلّقة في الانتظار: ") & heldCount & vbCrLf &
                UiText.T("إجمالي الانتظار: ") & heldTotal.ToString("N3") & vbCrLf & vbCrLf &
                UiText.T("أغلق الفواتير المعلّقة (بيعاً أو حذفاً) حتى يصير الإجمالي صفراً ثم أقفل."),
                UiText.T("إقفال الصندوق"), MessageBoxButtons.OK, MessageBoxIcon.Warning,
                MessageBoxDefaultButton.Button1, UiText.MsgRtl)
            Return False
        Catch ex As Exception
            Log_Error("Frm_CloseCash", "HoldsAllowClosing", ex)
            Return True ' never block closing on an unexpected check failure
        End Try
    End Function
    ''' <summary>Opening gate: only users holding an open shift (and the
    ''' cashiers with the close-others permission, in their own branch)
    ''' may open this form. Anyone else is told so, with their last
    ''' closed shift if there is one, and blocked.</summary>
    Public Shared Function CanOpenForUser(owner As IWin32Window, userId As Integer) As Boolean
        Try
            ' The first route is the user's own open session. The userId is passed in the third
            ' position, with -1 in the first two.
            If DA_BeginCash.OpenSessions(-1, -1, userId).Rows.Count > 0 Then Return True
            ' The second route needs the close-others permission and at least one open session.
            ' The branch filter is AppSession.BranchID when positive, otherwise -1.
            If AppPermissions.IsGranted("Sale_CloseOtherShifts") AndAlso
               DA_BeginCash.OpenSessions(If(AppSession.BranchID > 0, AppSession.BranchID, -1), -1, -1).Rows.Count > 0 Then Return True
            ' Only when neither route applies is the user's last closed session looked up. It is
            ' used to explain why the form won't open.
            Dim last As DataRow = DA_BeginCash.LastClosedSession(userId)
            Dim msg As String = UiText.T("لا توجد وردية مفتوحة لك لإقفالها.")
            If last IsNot Nothing Then
                ' The shift number shown is BeginID, or EndID when BeginID is DBNull. The closing
                ' time is formatted as year/month/day hours:minutes.
                msg = UiText.T("الوردية رقم ") & Convert.ToString(If(IsDBNull(last("BeginID")), last("EndID"), last("BeginID"))) &
                    UiText.T(" مقفلة بالفعل منذ ") & Convert.ToDateTime(last("ClosedAt")).ToString("yyyy/MM/dd HH:mm") & "." & vbCrLf &
                    UiText.T("افتح عهدة جديدة لتبدأ وردية أخرى.")
            End If
            CrashLog.Trace("CloseCash: no open shift for user " & userId & If(last Is Nothing, "", ", last closed begin=" & Convert.ToString(last("BeginID"))))
            MessageBox.Show(owner, msg, UiText.T("إقفال الصندوق"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
            Return False
        Catch ex As Exception
            Log_Error("Frm_CloseCash", "CanOpenForUser", ex)
            ' An exception is logged and the form is still allowed to open. LoadOpenShifts then
            ' shows its own warning if the list can't load.
            Return True
        End Try
    End Function

    ''' <summary>Loads every open shift session into the selector and
    ''' pre-selects the requested shift, else the opener's own shift. A
    ''' user with the close-others permission sees every open shift of
    ''' the branch; others see only their own.</summary>
    Private Sub LoadOpenShifts()
        ' _shifts is created inside ApplyCloseDesign. If that method failed before creating it,
        ' nothing can be loaded and Btn_Save keeps its designer state.
        If _shifts Is Nothing Then Return
        Try
            Dim othersAllowed As Boolean = AppPermissions.IsGranted("Sale_CloseOtherShifts")
            ' With the permission and a positive branch, every open session of the branch is
            ' listed. Without the permission, the user filter narrows the list to the logged-in
            ' user.
            Dim dt As DataTable = DA_BeginCash.OpenSessions(
                If(othersAllowed AndAlso AppSession.BranchID > 0, AppSession.BranchID, -1),
                -1, If(othersAllowed, -1, Frm_Login.SavedUserId))
            ' A display-only Caption column is added to the returned table. It joins user, point,
            ' start time and opening value, and relies on UserName, PointName, BeginAt and
            ' BeginValue being present.
            dt.Columns.Add("Caption", GetType(String))
            For Each r As DataRow In dt.Rows
                r("Caption") = Convert.ToString(r("UserName")) & "  ·  " & Convert.ToString(r("PointName")) &
                               UiText.T("  ·  من ") & Convert.ToDateTime(r("BeginAt")).ToString("yyyy/MM/dd HH:mm") &
                               UiText.T("  ·  بداية ") & Convert.ToDecimal(r("BeginValue")).ToString("N3")
            Next
            _shifts.DisplayMember = "Caption"
            _shifts.ValueMember = "BeginID"
            _shifts.DataSource = dt
            ' With a single open shift the selector is locked, since there is nothing to choose.
            _shifts.Enabled = dt.Rows.Count > 1
            ' Preselection order: the requested ShiftBeginID; otherwise the user's own shift on
            ' this point. With ShiftBeginID at its default -1, the second filter is used.
            Dim pre As DataRow() = If(ShiftBeginID > 0,
                dt.Select("BeginID = " & ShiftBeginID),
                dt.Select("UserID = " & Frm_Login.SavedUserId & " AND PointID = " & Frm_Login.PointNumber))
            ' If the first filter found nothing, any open shift of the logged-in user is taken.
            ' This also covers a requested ShiftBeginID that is not in the list.
            If pre.Length = 0 Then pre = dt.Select("UserID = " & Frm_Login.SavedUserId)
            ' When no filter matches, the selector keeps whatever item the DataSource binding
            ' selected.
            If pre.Length > 0 Then _shifts.SelectedValue = pre(0)("BeginID")
            ' Saving is possible only with at least one open shift. An empty list also raises the
            ' warning toast.
            Btn_Save.Enabled = dt.Rows.Count > 0
            If dt.Rows.Count = 0 Then Toast.Warn(Me, UiText.T("لا توجد وردية مفتوحة."))
            ' The date is set once explicitly, then the handler keeps it in step. LoadOpenShifts
            ' runs only from Load, so the handler is attached once.
            ShowSelectedShiftDate()
            AddHandler _shifts.SelectedIndexChanged, Sub() ShowSelectedShiftDate()
        Catch ex As Exception
            Log_Error(Me.Name, "LoadOpenShifts", ex)
            ' A failed load disables Save, so no shift can be closed from an unloaded list.
            Btn_Save.Enabled = False
            Toast.Warn(Me, UiText.T("تعذّر تحميل الورديات المفتوحة: ") & ex.Message)
        End Try
    End Sub

    Private Function SelectedShift() As DataRowView
        ' Returns Nothing when the selector was never built or no row is selected. Callers check
        ' for that.
        Return TryCast(_shifts?.SelectedItem, DataRowView)
    End Function

    ''' <summary>
    ''' The hidden Dtp_CloseDate follows the selected shift's BeginAt. That date feeds
    ''' report.dateshift and the expense report's one-day range.
    ''' </summary>
    Private Sub ShowSelectedShiftDate()
        Dim drv = SelectedShift()
        If drv IsNot Nothing Then Dtp_CloseDate.Value = Convert.ToDateTime(drv("BeginAt"))
    End Sub

    ''' <summary>Points a Frm_SalesRep at the SELECTED open shift's time
    ''' window and user (the closed shift once closing), so the reports
    ''' reflect the real period, not the machine's current day.</summary>
    Private Sub ApplyShiftToReport(report As Frm_SalesRep, Optional wholeDays As Boolean = False)
        ' After a close, the stored values are used. The report then covers BeginAt up to the
        ' recorded ClosedAt, not up to the current time.
        If _closedUser > 0 Then
            report.CashUserID = _closedUser
            report.SessionPoint = _closedPoint
            report.SessionFrom = _closedFrom
            report.SessionTo = _closedTo
        Else
            Dim drv = SelectedShift()
            ' Before a close, the selected row's user is used, falling back to the logged-in user.
            ' Without a selection, no time window is set.
            report.CashUserID = If(drv IsNot Nothing, Convert.ToInt32(drv("UserID")), Frm_Login.SavedUserId)
            If drv IsNot Nothing AndAlso drv.Row.Table.Columns.Contains("PointID") AndAlso Not IsDBNull(drv("PointID")) Then
                report.SessionPoint = Convert.ToInt32(drv("PointID"))
            End If
            If drv IsNot Nothing Then
                report.SessionFrom = Convert.ToDateTime(drv("BeginAt"))
                ' An open shift has no end yet, so its window runs to the current moment.
                report.SessionTo = Date.Now
            End If
        End If
        report.SessionBranch = AppSession.BranchID
        report.dateshift = Dtp_CloseDate.Value
        ' wholeDays widens the window to full calendar days. A shift opened at 14:30 and read at
        ' 09:10 two days later becomes midnight of the first day through 23:59 of the last.
        If wholeDays AndAlso report.SessionFrom.HasValue AndAlso report.SessionTo.HasValue Then
            report.SessionFrom = report.SessionFrom.Value.Date
            report.SessionTo = report.SessionTo.Value.Date.Add(New TimeSpan(23, 59, 0))
        End If
    End Sub
    Public Sub FillColor()
        ' Each setting value is turned to text and handed to Color.FromArgb. It therefore has to
        ' convert to an ARGB integer.
        Btn_Save.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        btn_Keyboard.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_TotalSales.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Expenses.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Label19.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_CloseSol.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)

        Btn_Save.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        btn_Keyboard.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_TotalSales.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Expenses.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Label19.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_CloseSol.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
    End Sub

    Private Sub Frm_CloseCash_Load(sender As Object, e As EventArgs) Handles Me.Load
        FillColor()
        ' This value is only provisional: LoadOpenShifts overwrites it with the selected shift's
        ' BeginAt. The picker is disabled and hidden later.
        Dtp_CloseDate.Value = Date.Now
        Dtp_CloseDate.Enabled = False
        ' ApplyCloseDesign has to run before LoadOpenShifts, because it creates the _shifts
        ' selector that the loader fills.
        ApplyCloseDesign()
        LoadOpenShifts()
        txt_Cash.Select()
        txt_Cash.Focus()
    End Sub

    Private Sub Btn_Save_Click(sender As Object, e As EventArgs) Handles Btn_Save.Click
        If Saved Then Return
        ' Held invoices are checked on every attempt, not only when the form opens.
        If Not HoldsAllowClosing(Me) Then Return
        Dim drv = SelectedShift()
        If drv Is Nothing Then
            MessageBox.Show(UiText.T("لا توجد وردية مفتوحة لإقفالها."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' Close the selected shift — cashier today, or the manager's pick.
        Try
            Dim closed As DataRow = DA_BeginCash.CloseSession(Convert.ToInt32(drv("BeginID")), PublicFunctions.ToDouble(txt_Cash.Text))
            ' The closed shift's user, point and window are stored before any report is built.
            ' ApplyShiftToReport then reports the closed period even if the selector changes.
            _closedUser = Convert.ToInt32(drv("UserID"))
            If drv.Row.Table.Columns.Contains("PointID") AndAlso Not IsDBNull(drv("PointID")) Then _closedPoint = Convert.ToInt32(drv("PointID"))
            _closedFrom = Convert.ToDateTime(drv("BeginAt"))
            _closedTo = If(closed IsNot Nothing, Convert.ToDateTime(closed("ClosedAt")), Date.Now)
            CrashLog.Trace("Shift closed: begin=" & Convert.ToString(drv("BeginID")) & " user=" & _closedUser & " by=" & AppSession.UserID)
            ' Everything that could start a second close is locked. The two report buttons are
            ' shown only now that a close exists.
            Saved = True
            If _shifts IsNot Nothing Then _shifts.Enabled = False
            txt_Cash.Enabled = False
            Btn_Save.Enabled = False
            Btn_TotalSales.Visible = True
            Btn_Expenses.Visible = True
            Toast.Success(Me, UiText.T("تم إقفال الصندوق."))
            ' The backup runs only after a successful close, inside the same Try, so its failure
            ' is reported through ShowError.
            DailyBackup.AfterShiftClosed()
        Catch ex As Exception
            ' On failure nothing is stored and Saved stays False, so the cashier can correct the
            ' amount and try again.
            ShowError(Me.Name, "Btn_Save_Click", ex, UiText.T("إقفال الصندوق"))
            Return
        End Try

        ' Print the COMPLETE cash-close report for the closed shift.
        Try
            Dim FrmRep As New Frm_SalesRep()
            FrmRep.Btn_SalesTax.Visible = False
            FrmRep.GroupBox1.Visible = False
            FrmRep.Btn_Voucher.Visible = False
            FrmRep.btn_PrintInv.Visible = False
            FrmRep.Btn_SalesRep.Visible = False
            FrmRep.Btn_RetSalesRep.Visible = False
            FrmRep.Button2.Visible = False
            FrmRep.Btn_Exit.Visible = False
            ' The report form is never shown. Its buttons are hidden, the closed-shift window and
            ' IsCashClose are set, and then its Load handler is called directly to produce the
            ' report.
            ApplyShiftToReport(FrmRep)
            FrmRep.IsCashClose = True
            FrmRep.Frm_SalesRep_Load(Nothing, EventArgs.Empty)
        Catch ex As Exception
            Log_Error(Me.Name, "PrintCashClose", ex)
            Toast.Warn(Me, UiText.T("تم الإقفال، وتعذّرت طباعة التقرير: ") & ex.Message)
        End Try

    End Sub

    Private Sub Frm_CloseCash_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A caller that sets IsClosed1 beforehand keeps IsClosed unchanged. Otherwise any way of
        ' closing the form marks it closed.
        If IsClosed1 = False Then
            IsClosed = True
        End If

    End Sub
    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    Private Sub btn_Keyboard_Click(sender As Object, e As EventArgs) Handles btn_Keyboard.Click
        ' Hide is called before Show so the on-screen keyboard is brought up fresh. Focus then
        ' returns to the cash box so typed keys land there.
        Keyboard_Hide()
        Keyboard_Show()
        txt_Cash.Focus()
        txt_Cash.Select()
    End Sub

    Private Sub Btn_TotalSales_Click(sender As Object, e As EventArgs) Handles Btn_TotalSales.Click
        Dim FrmRep As New Frm_SalesRep()
        FrmRep.Btn_SalesTax.Visible = False
        FrmRep.GroupBox1.Visible = False
        FrmRep.Btn_Voucher.Visible = False
        FrmRep.btn_PrintInv.Visible = False
        FrmRep.Btn_SalesRep.Visible = False
        FrmRep.Btn_RetSalesRep.Visible = False
        FrmRep.Button2.Visible = False
        FrmRep.Btn_Exit.Visible = False
        ' Unlike the printed close report, this view spans whole calendar days around the shift's
        ' window.
        ApplyShiftToReport(FrmRep, True)
        ' Fitted to the screen as the menus open this report: at its 502-px design height the
        ' filters and totals left its two grids a header row.
        ScreenChrome.Normalize(FrmRep)
        FrmRep.ShowDialog()
    End Sub

    Private Sub Btn_Expenses_Click(sender As Object, e As EventArgs) Handles Btn_Expenses.Click
        Dim FrmRep As New Frm_ExpenseReports
        ' Both ends are the same date, the start day of the selected or closed shift, so the
        ' expense report covers one day.
        FrmRep.Dtp_FromDate.Value = Dtp_CloseDate.Value
        FrmRep.Dtp_ToDate.Value = Dtp_CloseDate.Value
        FrmRep.GroupBox5.Visible = False
        FrmRep.ShowDialog()
    End Sub
    Private Sub txt_Cash_MouseClick(sender As Object, e As MouseEventArgs) Handles txt_Cash.MouseClick
        Dim frm As New Frm_KeyPad
        ' Any click replaces the cash text with whatever the keypad returns. A previously typed
        ' amount does not survive.
        frm.ShowDialog()
        txt_Cash.Text = frm.ReturnVlue
    End Sub

    ''' <summary>Runtime closing layout: the designer controls are
    ''' rehosted into a table layout with a shift selector. The designer
    ''' file stays as-is; this only re-skins at runtime.</summary>
    Private Sub ApplyCloseDesign()
        Try
            Me.SuspendLayout()
            ' All designer controls are removed from the form. Only those re-added below reappear;
            ' Dtp_CloseDate stays detached and serves as a value holder.
            Me.Controls.Clear()
            DialogParts.PrepareForm(Me, New Size(560, 430))
            Dim body As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 7,
                                                   .BackColor = ModernTheme.Surface,
                                                   .Padding = New Padding(22, 12, 22, 16)}
            body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            body.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 64)) ' fingers clear the keyboard button
            ' Row heights, top to bottom: shift caption, selector, cash caption, cash box, an
            ' empty 16-px spacer, the close button, and the report buttons. Together they take 300
            ' px of the 430-px form, before padding and header.
            For Each h In {26, 42, 34, 66, 16, 56, 60}
                body.RowStyles.Add(New RowStyle(SizeType.Absolute, h))
            Next

            ' The shift selector — every open shift the user may close.
            ' The Dtp is a helper, kept out of the layout.
            body.Controls.Add(DialogParts.Caption(Label2), 0, 0)
            body.SetColumnSpan(Label2, 2)
            Label2.Text = UiText.T("الوردية")
            ' Setting Parent to Nothing detaches the control without disposing it, so its Value
            ' keeps working for reports.
            Dtp_CloseDate.Parent = Nothing
            Dtp_CloseDate.Visible = False
            _shifts = New ComboBox With {.Dock = DockStyle.Fill, .DropDownStyle = ComboBoxStyle.DropDownList,
                                         .Margin = New Padding(0, 4, 0, 4),
                                         .Font = ModernTheme.GetFont(10.5F, FontStyle.Bold),
                                         .RightToLeft = RightToLeft.Yes}
            body.Controls.Add(_shifts, 0, 1)
            body.SetColumnSpan(_shifts, 2)

            body.Controls.Add(DialogParts.Caption(Label1), 0, 2)
            body.SetColumnSpan(Label1, 2)
            Label1.Text = UiText.T("النقد الفعلي في الصندوق")
            txt_Cash.Parent = Nothing
            txt_Cash.Dock = DockStyle.Fill
            txt_Cash.Margin = New Padding(0, 4, 8, 4)
            txt_Cash.Multiline = False
            txt_Cash.BorderStyle = BorderStyle.FixedSingle
            txt_Cash.TextAlign = HorizontalAlignment.Center
            txt_Cash.Font = ModernTheme.GetFont(24.0F, FontStyle.Bold)
            txt_Cash.ForeColor = ModernTheme.Accent
            txt_Cash.BackColor = ModernTheme.AccentSoft
            body.Controls.Add(txt_Cash, 0, 3)
            DialogParts.Secondary(btn_Keyboard)
            btn_Keyboard.Dock = DockStyle.Fill
            btn_Keyboard.Margin = New Padding(0, 4, 0, 4)
            btn_Keyboard.Text = String.Empty
            btn_Keyboard.Image = LineIcons.Get_(LineIcons.Kind.Keyboard, 24, ModernTheme.TextPrimary)
            btn_Keyboard.TabStop = False
            body.Controls.Add(btn_Keyboard, 1, 3)

            ' Close button across the full width.
            DialogParts.Confirm(Btn_Save)
            Btn_Save.Dock = DockStyle.Fill
            Btn_Save.Margin = New Padding(0)
            Btn_Save.ImageList = Nothing
            Btn_Save.Image = Nothing
            Btn_Save.Text = UiText.T("إقفال الصندوق")
            Btn_Save.Font = ModernTheme.GetFont(13.0F, FontStyle.Bold)
            body.Controls.Add(Btn_Save, 0, 5)
            body.SetColumnSpan(Btn_Save, 2)

            ' Reports side by side: total sales, expenses.
            Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1,
                                                   .Margin = New Padding(0, 10, 0, 0), .BackColor = ModernTheme.Surface}
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
            grid.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            ' Visible is saved and restored around the styling, so the report buttons keep
            ' whatever visibility they had until Btn_Save_Click reveals them.
            For Each rb In {Btn_TotalSales, Btn_Expenses}
                Dim wasVisible As Boolean = rb.Visible
                DialogParts.Secondary(rb)
                rb.Image = Nothing
                rb.Dock = DockStyle.Fill
                rb.Visible = wasVisible
            Next
            Btn_TotalSales.Margin = New Padding(0, 0, 0, 0)
            Btn_Expenses.Margin = New Padding(0, 0, 8, 0)
            grid.Controls.Add(Btn_TotalSales, 0, 0)
            grid.Controls.Add(Btn_Expenses, 1, 0)
            body.Controls.Add(grid, 0, 6)
            body.SetColumnSpan(grid, 2)

            Dim header = DialogParts.Header(UiText.T("الإغلاق اليومي"), Btn_CloseSol)
            Me.Controls.Add(body)
            Me.Controls.Add(header)
            ' Enter in the cash box triggers Btn_Save, so a cashier can type the amount and press
            ' Enter to close.
            Me.AcceptButton = Btn_Save
            Me.ResumeLayout(True)
            ' These handlers are attached here, once per form, because ApplyCloseDesign runs only
            ' from Load.
            AddHandler Me.KeyDown, Sub(s, e)
                                       If e.KeyCode = Keys.Escape Then Me.Close()
                                   End Sub
            ' Focus is set again on Shown, because focus set during Load may not hold once the
            ' form is displayed. SelectAll lets the first keystroke replace the text.
            AddHandler Me.Shown, Sub()
                                     txt_Cash.Focus()
                                     txt_Cash.SelectAll()
                                 End Sub
        Catch ex As Exception
            ' Layout is resumed even on failure so the form is not left suspended. If _shifts was
            ' not yet built, LoadOpenShifts simply returns.
            Me.ResumeLayout(True)
            Log_Error(Me.Name, "ApplyCloseDesign", ex)
        End Try
    End Sub
End Class
