' Shows the company's branches as clickable cards in a modal dialog and returns the picked branch
' in ChosenBranchId, plus the confirming user in AuthorizedUserId when confirmation is needed. A
' card click runs Pick, which either closes the dialog at once or hides the cards and shows a
' confirmation panel with a PIN pad or a user name and password. Confirm checks the lockout for a
' key, resolves the user, checks branch membership or the branch-change right, then calls Fail or
' Succeed, which both report to LoginLock and Trace. ShowError and ClearError share _authTitleText
' to swap the prompt for an error and back.
Imports System.Drawing.Drawing2D

''' <summary>
''' Picker of the branches within the company, used to sign in to a branch, to choose the working
''' branch of a session, or to change the branch of the workstation.
''' </summary>
''' <remarks>
''' Each branch is a clear card; the current branch is highlighted with a check mark, and picking it
''' again (outside a session choice) closes the picker without a change.
''' </remarks>
Partial Public Class Frm_BranchPicker
    Inherits Form

    Private ReadOnly _branches As DataTable
    ''' <summary>
    ''' Branch the device is on now; zero or less means none, and Pick then treats every card, even
    ''' a matching one, as a real choice.
    ''' </summary>
    Private ReadOnly _current As Integer
    ''' <summary>
    ''' True only when a pick must be confirmed by PIN or password; otherwise Pick closes with OK at
    ''' once.
    ''' </summary>
    Private ReadOnly _needAuth As Boolean
    ''' <summary>
    ''' Which input the confirmation uses; the key handlers, Confirm, TogglePassword and Trace all
    ''' branch on it.
    ''' </summary>
    Private _usePassword As Boolean
    ''' <summary>
    ''' Set by Pick before any confirmation, so it holds the clicked branch even if the dialog later
    ''' ends with Cancel after a failed try.
    ''' </summary>
    Public Property ChosenBranchId As Integer
    ''' <summary>User whose PIN or password confirmed the choice.</summary>
    Public Property AuthorizedUserId As Integer

    Public Enum PickerMode
        ' Change the workstation's branch.
        [Change]
        ' Sign in to a branch — the user's PIN or password must belong to a user assigned to that branch.
        Login
        ' Change of the working branch during a session — no confirmation at all.
        Session
    End Enum

    ''' <summary>
    ''' Defaults to Change; only the three-argument constructor assigns it, so the four-argument
    ''' constructor always runs in Change mode.
    ''' </summary>
    Private ReadOnly _mode As PickerMode = PickerMode.Change
    Private _chosenName As String = String.Empty

    ''' <summary>
    ''' Prompt saved while an error occupies the title; Nothing means no error is shown.
    ''' </summary>
    Private _authTitleText As String

    ''' <summary>
    ''' Only Login mode asks for confirmation; Session and Change pickers made here close on a pick
    ''' without asking. The Login and Session texts overwrite the ones the chained constructor set.
    ''' </summary>
    Public Sub New(branches As DataTable, current As Integer, mode As PickerMode)
        Me.New(branches, current, needAuth:=mode = PickerMode.Login, firstChoice:=False)
        _mode = mode
        If mode = PickerMode.Login Then
            Me.Text = ModernRtl.Says("الدخول إلى فرع", "Sign in to branch")
            _header.Text = ModernRtl.Says("اختر الفرع", "Choose branch")
            _modeLink.Text = ModernRtl.Says("الدخول بكلمة المرور", "Sign in with password")
            _confirm.Text = ModernRtl.Says("دخول", "Sign in")
        ElseIf mode = PickerMode.Session Then
            _header.Text = ModernRtl.Says("على أيّ فرع تعمل الآن؟", "Which branch are you working in now?")
        End If
    End Sub

    ''' <summary>
    ''' Builds the whole form: header, one card per row, the hidden confirmation panel and the
    ''' button bar. firstChoice changes only the header prompt and renames Cancel to Later.
    ''' </summary>
    Public Sub New(branches As DataTable, current As Integer, needAuth As Boolean, firstChoice As Boolean)
        _branches = branches
        _current = current
        _needAuth = needAuth
        Me.Text = ModernRtl.Says("فرع هذا الجهاز", "This device's branch")
        Me.StartPosition = FormStartPosition.CenterParent
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(560, 470)
        Me.RightToLeft = If(ModernRtl.IsArabic, RightToLeft.Yes, RightToLeft.No)
        Me.RightToLeftLayout = ModernRtl.IsArabic
        Me.BackColor = ModernTheme.Surface
        Me.Font = ModernTheme.BodyFont
        ' KeyPreview lets the form's KeyPress and KeyDown handlers below see keys before the
        ' focused control does.
        Me.KeyPreview = True

        With _header
            .Dock = DockStyle.Top
            .Height = 54
            .Padding = New Padding(18, 14, 18, 0)
            .Font = ModernTheme.GetFont(13, FontStyle.Bold)
            .ForeColor = ModernTheme.TextPrimary
            .Text = If(firstChoice, ModernRtl.Says("على أيّ فرع يعمل هذا الجهاز؟", "Which branch does this device work in?"), ModernRtl.Says("اختر فرع هذا الجهاز", "Choose this device's branch"))
        End With

        With _cards
            .Dock = DockStyle.Fill
            .AutoScroll = True
            .Padding = New Padding(14, 4, 14, 4)
            .FlowDirection = FlowDirection.LeftToRight
        End With

        ' Each branch as a clear card — the current one is highlighted with a check mark.
        For Each row As DataRow In branches.Rows
            ' Rows need ID, BranchName and Address columns; a null Address converts to an empty
            ' string, and the card then draws no address line.
            Dim card As New BranchCard() With {
                .BranchId = Convert.ToInt32(row("ID")),
                .BranchName = Convert.ToString(row("BranchName")),
                .Address = Convert.ToString(row("Address")),
                .IsCurrent = Convert.ToInt32(row("ID")) = current,
                .Size = New Size(250, 78),
                .Margin = New Padding(6)
            }
            ' Every card shares one handler that hands the clicked card to Pick.
            AddHandler card.Click, Sub(s, e) Pick(DirectCast(s, BranchCard))
            _cards.Controls.Add(card)
        Next

        BuildAuth()

        Dim cancel As New Button() With {.Text = ModernRtl.Says("إلغاء", "Cancel"), .Size = New Size(100, 36), .DialogResult = DialogResult.Cancel}
        ModernLayout.Secondary(cancel)
        Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 56, .Padding = New Padding(12, 10, 12, 8), .FlowDirection = If(ModernRtl.IsArabic, FlowDirection.RightToLeft, FlowDirection.LeftToRight), .BackColor = ModernTheme.SurfaceAlt}

        _confirm.Text = ModernRtl.Says("تأكيد", "Confirm")
        _confirm.Size = New Size(120, 36)
        ' Hidden until Pick opens the confirmation panel, since a plain pick needs no button.
        _confirm.Visible = False
        ModernLayout.Accent(_confirm)
        AddHandler _confirm.Click, Sub() Confirm()
        buttons.Controls.AddRange(New Control() {_confirm, cancel})
        Me.CancelButton = cancel
        ' In the first choice there is no requirement, so the cancel button reads "Later".
        If firstChoice Then cancel.Text = ModernRtl.Says("لاحقاً", "Later")

        ' The edge-docked header and button bar come later in the collection, so WinForms docks
        ' them first and the two Fill panels share what is left; only one of _auth and _cards is
        ' visible at a time.
        Controls.Add(_auth)
        Controls.Add(_cards)
        Controls.Add(_header)
        Controls.Add(buttons)
        _auth.BringToFront()

        ' Digits typed on a keyboard go to the PIN pad: the form catches every key while the PIN is shown.
        AddHandler Me.KeyPress, Sub(s, e)
                                    ' Acts only while the PIN pad is showing; in password mode
                                    ' keys reach the text boxes untouched.
                                    If _auth.Visible AndAlso Not _usePassword AndAlso _pad.HandleKeyPress(e.KeyChar) Then e.Handled = True
                                End Sub
        AddHandler Me.KeyDown, Sub(s, e)
                                   If Not _auth.Visible OrElse _usePassword Then Return
                                   ' Enter confirms here by hand in PIN mode, because AcceptButton
                                   ' is cleared there; in password mode AcceptButton handles it
                                   ' instead.
                                   If e.KeyCode = Keys.Enter Then
                                       e.SuppressKeyPress = True
                                       Confirm()
                                   ElseIf _pad.HandleKeyDown(e.KeyCode) Then
                                       e.SuppressKeyPress = True
                                   End If
                               End Sub
    End Sub

    ''' <summary>
    ''' Lays out the confirmation panel: title, PIN pad, a hidden password pane and the link that
    ''' toggles them. Pad and pane both fill the panel, and TogglePassword keeps just one of them
    ''' visible.
    ''' </summary>
    Private Sub BuildAuth()
        With _auth
            .Dock = DockStyle.Fill
            .Visible = False
            .BackColor = ModernTheme.Surface
            .Padding = New Padding(110, 4, 110, 4)
        End With

        With _authTitle
            .Dock = DockStyle.Top
            .Height = 48
            .TextAlign = ContentAlignment.MiddleCenter
            .ForeColor = ModernTheme.TextSecondary
        End With

        _pad.Dock = DockStyle.Fill
        ' A finished PIN confirms without a button press; Confirm still ignores PINs shorter than
        ' four digits.
        AddHandler _pad.Completed, Sub() Confirm()
        ' A number received in any way (touch or keyboard) clears the error the moment the cashier presses it.
        AddHandler _pad.Changed, Sub()
                                     ' Only a non-empty PIN clears the error, so emptying the pad
                                     ' after a failed try leaves the error on screen.
                                     If _pad.Pin.Length > 0 Then ClearError()
                                 End Sub

        _passwordPane.Dock = DockStyle.Fill
        _passwordPane.Visible = False
        _nameBox.Font = ModernTheme.GetFont(12, FontStyle.Regular)
        _passBox.Font = ModernTheme.GetFont(12, FontStyle.Regular)
        _passBox.UseSystemPasswordChar = True
        Dim grid As TableLayoutPanel = ModernLayout.FieldGrid(1, 2, 44, False)
        grid.Dock = DockStyle.Top
        grid.Height = 92
        ModernLayout.Place(grid, 0, 0, New Label() With {.Text = ModernRtl.Says("اسم المستخدم", "User name")}, _nameBox)
        ModernLayout.Place(grid, 0, 1, New Label() With {.Text = ModernRtl.Says("كلمة المرور", "Password")}, _passBox)
        _passwordPane.Controls.Add(grid)

        With _modeLink
            .Dock = DockStyle.Bottom
            .Height = 26
            .TextAlign = ContentAlignment.MiddleCenter
            .LinkColor = ModernTheme.Accent
            .LinkBehavior = LinkBehavior.HoverUnderline
            .Text = ModernRtl.Says("لا رمز لي؟ أكّد بكلمة المرور", "No PIN? Confirm with password")
        End With
        AddHandler _modeLink.LinkClicked, Sub() TogglePassword()

        _auth.Controls.Add(_pad)
        _auth.Controls.Add(_passwordPane)
        _auth.Controls.Add(_authTitle)
        _auth.Controls.Add(_modeLink)
    End Sub

    Private Sub Pick(card As BranchCard)
        ' Re-picking the current branch closes with Cancel so callers see no change; in Session
        ' mode, or with no current branch, it counts as a normal pick. Example: current 3, card 3,
        ' Change mode gives Cancel; the same click in Session mode gives OK with ChosenBranchId 3.
        If card.BranchId = _current AndAlso _current > 0 AndAlso _mode <> PickerMode.Session Then
            DialogResult = DialogResult.Cancel
            Return
        End If
        ChosenBranchId = card.BranchId
        _chosenName = card.BranchName
        ' Without confirmation the dialog closes with OK right away; with it, the cards give way
        ' to the auth panel and the title names the chosen branch.
        If _needAuth Then
            If _mode = PickerMode.Login Then
                _authTitle.Text = If(ModernRtl.IsArabic, UiText.T("الدخول إلى «") & card.BranchName & "»" & ChrW(13) & ChrW(10) & UiText.T("أدخل رمزك"), "Sign in to " & card.BranchName & ChrW(13) & ChrW(10) & "Enter your PIN")
                _header.Text = card.BranchName
            Else
                _authTitle.Text = If(ModernRtl.IsArabic, UiText.T("التغيير إلى «") & card.BranchName & "»" & ChrW(13) & ChrW(10) & UiText.T("أكّد برمز مالك الشركة أو مدير لديه صلاحية «تغيير فرع الجهاز»"), "Change to " & card.BranchName & ChrW(13) & ChrW(10) & "Confirm with the PIN of the owner or a manager allowed to change the device branch")
                _header.Text = ModernRtl.Says("تأكيد تغيير الفرع", "Confirm branch change")
            End If
            _cards.Visible = False
            _auth.Visible = True
            _confirm.Visible = True
            ' Cleared so Enter reaches the form's KeyDown handler in PIN mode; the pad is emptied
            ' for a fresh entry.
            Me.AcceptButton = Nothing
            _pad.Clear()
        Else
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>Switches between PIN and password entry, clearing any error shown.</summary>
    Private Sub TogglePassword()
        ' Any error is cleared first so the saved prompt, not a stale error, shows in the new
        ' mode.
        ClearError()
        _usePassword = Not _usePassword
        _pad.Visible = Not _usePassword
        _passwordPane.Visible = _usePassword
        If _mode = PickerMode.Login Then
            _modeLink.Text = If(_usePassword, ModernRtl.Says("الدخول برمز PIN", "Sign in with PIN"), ModernRtl.Says("الدخول بكلمة المرور", "Sign in with password"))
        Else
            _modeLink.Text = If(_usePassword, ModernRtl.Says("التأكيد برمز PIN", "Confirm with PIN"), ModernRtl.Says("لا رمز لي؟ أكّد بكلمة المرور", "No PIN? Confirm with password"))
        End If
        ' Password mode lets Enter press Confirm; returning to PIN mode drops that and empties the
        ' pad.
        If _usePassword Then
            Me.AcceptButton = _confirm
            _nameBox.Focus()
        Else
            Me.AcceptButton = Nothing
            _pad.Clear()
        End If
    End Sub

    ''' <summary>Verifies the sign-in password or the PIN, limits the failed attempts, and records every outcome.</summary>
    Private Sub Confirm()
        Dim station As String = PublicFunctions.StationName()
        ' Every path returns early on missing input or a lockout, or ends in Fail or Succeed;
        ' exceptions are logged and shown in the title instead.
        Try
            If _usePassword Then
                Dim userName As String = _nameBox.Text.Trim()
                If userName.Length = 0 Then
                    _nameBox.Focus()
                    Return
                End If
                ' Failed password attempts are limited per account name.
                Dim key As String = "U:" & userName.ToLowerInvariant()
                ' While locked, no lookup is done and no further failure is counted.
                If Locked(key, userName) Then Return
                Dim uid As Integer = DA_POS.DA_Users.FindUserId(userName)
                ' A name that finds no user skips the password check and fails with the same
                ' message as a wrong password. The password goes through EncryptXl before the
                ' comparison.
                Dim t As DataTable = If(uid > 0, New DA_POS.DA_Users().ChechUserNamePassAndCardNo(uid, PublicFunctions.EncryptXl(_passBox.Text)), Nothing)
                ' Emptied whatever the result, so each retry types the password again.
                _passBox.Text = String.Empty
                If t Is Nothing OrElse t.Rows.Count = 0 Then
                    Fail(key, userName, MessageHandler.ResManager.GetString("UserNameAndPassword"))
                    Return
                End If
                ' Login requires membership in the chosen branch; the other modes require the
                ' right to change the device branch.
                If _mode = PickerMode.Login Then
                    If Not DA_POS.DA_Users.UserInBranch(uid, ChosenBranchId) Then
                        Fail(key, userName, If(ModernRtl.IsArabic, UiText.T("هذا المستخدم غير مرتبط بفرع (") & _chosenName & ").", "This user is not assigned to branch " & _chosenName & "."))
                        Return
                    End If
                ElseIf Not DA_POS.DA_Users.CanChangeDeviceBranch(uid) Then
                    Fail(key, userName, ModernRtl.Says("هذا المستخدم لا يملك صلاحية «تغيير فرع الجهاز».", "This user is not allowed to change the device branch."))
                    Return
                End If
                Succeed(key, userName, uid)
            Else
                ' Short PINs return quietly without counting as a failure, e.g. Enter pressed
                ' after three digits.
                If _pad.Pin.Length < 4 Then Return
                ' Failed PIN attempts are limited per workstation, since a PIN does not name the user.
                Dim key As String = "P:" & station
                If Locked(key, String.Empty) Then Return
                Dim t As DataRow
                If _mode = PickerMode.Login Then
                    ' Signing in to a branch: the PIN must belong to a user of the chosen branch.
                    t = DA_POS.DA_Users.ResolvePin(_pad.Pin, ChosenBranchId)
                Else
                    ' Changing the device's branch: the PIN is looked up in the current branch first,
                    ' then in the chosen one.
                    t = DA_POS.DA_Users.ResolvePin(_pad.Pin, _current)
                    ' A second lookup runs only when the branches differ. Example: current 2,
                    ' chosen 5 tries branch 2, then branch 5.
                    If t Is Nothing AndAlso ChosenBranchId <> _current Then t = DA_POS.DA_Users.ResolvePin(_pad.Pin, ChosenBranchId)
                End If
                ' Emptied before the result is judged, so success and failure both leave no digits
                ' behind.
                _pad.Clear()
                If t Is Nothing Then
                    Fail(key, String.Empty, ModernRtl.Says("الرمز غير صحيح.", "Wrong PIN."))
                    Return
                End If
                ' The resolved row must carry CanChangeBranch and UserID columns; Login mode skips
                ' the permission check.
                If _mode <> PickerMode.Login AndAlso Not Convert.ToBoolean(t("CanChangeBranch")) Then
                    Fail(key, String.Empty, ModernRtl.Says("صاحب هذا الرمز لا يملك صلاحية «تغيير فرع الجهاز».", "The owner of this PIN is not allowed to change the device branch."))
                    Return
                End If
                Succeed(key, String.Empty, Convert.ToInt32(t("UserID")))
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_BranchPicker", "Confirm", ex)
            ' Line breaks are flattened to spaces before the message replaces the prompt.
            ShowError(PublicFunctions.FriendlyMessage(ex, ModernRtl.Says("التحقّق", "Verification")).Replace(vbCrLf, " "))
        End Try
    End Sub

    Private Function Locked(key As String, userName As String) As Boolean
        ' Returns the remaining wait; the message treats it as seconds and rounds up to whole
        ' minutes, e.g. 90 gives 2 min and 30 gives 1 min.
        Dim wait As Integer = DA_POS.DA_Users.LoginLock(key, "CHECK")
        If wait <= 0 Then Return False
        Trace(userName, "locked")
        ShowError(If(ModernRtl.IsArabic, UiText.T("محاولات كثيرة — حاول بعد ") & Math.Max(1, CInt(Math.Ceiling(wait / 60))) & UiText.T(" دقيقة."), "Too many attempts — try again in " & Math.Max(1, CInt(Math.Ceiling(wait / 60))) & " min."))
        Return True
    End Function

    Private Sub Fail(key As String, userName As String, message As String)
        ' A positive wait from the FAIL call marks this failure as having caused a lock, which the
        ' trace tags failed-locked.
        Dim wait As Integer = DA_POS.DA_Users.LoginLock(key, "FAIL")
        Trace(userName, If(wait > 0, "failed-locked", "failed"))
        ShowError(message)
    End Sub

    Private Sub ShowError(message As String)
        ' Saves the prompt only on the first error, so a second error in a row never becomes the
        ' text that ClearError restores.
        If _authTitleText Is Nothing Then _authTitleText = _authTitle.Text
        _authTitle.ForeColor = ModernTheme.Danger
        _authTitle.Text = message
    End Sub

    ''' <summary>Clears the error text back to the usual prompt. It runs the moment the cashier begins to retype.</summary>
    Private Sub ClearError()
        ' Nothing saved means no error is showing, so there is nothing to restore.
        If _authTitleText Is Nothing Then Return
        _authTitle.ForeColor = ModernTheme.TextSecondary
        _authTitle.Text = _authTitleText
        ' Reset so the next ShowError saves the prompt again.
        _authTitleText = Nothing
    End Sub

    Private Sub Succeed(key As String, userName As String, userId As Integer)
        ' Reports success to LoginLock for this key before closing.
        DA_POS.DA_Users.LoginLock(key, "OK")
        Trace(userName, "ok user=" & userId)
        ' Set before DialogResult, whose assignment closes the modal dialog, so the caller can
        ' read it afterwards.
        AuthorizedUserId = userId
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Trace(userName As String, result As String)
        ' Single quotes are stripped from the name so the quoted user field stays intact; PIN
        ' attempts log an empty user.
        CrashLog.Trace("Branch change confirm: mode=" & If(_usePassword, "password", "pin") & " user='" & (If(userName, "")).Replace("'", "") & "' device=" & PublicFunctions.StationName() & " to=" & ChosenBranchId & " result=" & result)
    End Sub

    ''' <summary>
    ''' Owner-drawn card: a rounded box tinted when current or hovered, the name and optional
    ''' address beside a 40-pixel strip, and a check mark in that strip for the current branch.
    ''' </summary>
    Private NotInheritable Class BranchCard
        Inherits Control

        Public Property BranchId As Integer
        Public Property BranchName As String = String.Empty
        Public Property Address As String = String.Empty
        Public Property IsCurrent As Boolean

        Private _hover As Boolean

        Public Sub New()
            ' User painting with double buffering and redraw on resize keeps repaints smooth; the
            ' transparent back colour needs SupportsTransparentBackColor.
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            Me.Cursor = Cursors.Hand
            Me.BackColor = Color.Transparent
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            ' Invalidate repaints so the hover tint and border appear at once.
            _hover = True
            Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            _hover = False
            Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            ModernTheme.PrepareGraphics(g)
            ' Inset by one and shrunk by three so the 2-pixel border of the current card stays
            ' inside the control; a 250 by 78 card gives (1,1,247,75).
            Dim r As New Rectangle(1, 1, Width - 3, Height - 3)
            ' The current card keeps its soft accent even under the mouse.
            Dim fill As Color = If(IsCurrent, ModernTheme.AccentSoft, If(_hover, ModernTheme.SurfaceAlt, ModernTheme.Surface))
            ModernTheme.FillRounded(g, fill, r, 10)
            Using pen As New Pen(If(IsCurrent OrElse _hover, ModernTheme.Accent, ModernTheme.BorderStrong), If(IsCurrent, 2.0F, 1.0F))
                Using path As GraphicsPath = Rounded(r, 10)
                    g.DrawPath(pen, path)
                End Using
            End Using
            Dim flags As TextFormatFlags = If(ModernRtl.IsArabic, TextFormatFlags.Right Or TextFormatFlags.RightToLeft, TextFormatFlags.Left) Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            ' Text starts 40 pixels in, past the check-mark strip, leaving 16 pixels spare at the
            ' other side; on a 250 by 78 card the name box is (41,13,191,28).
            Dim nameRect As New Rectangle(r.X + 40, r.Y + 12, r.Width - 56, 28)
            TextRenderer.DrawText(g, BranchName, ModernTheme.GetFont(13, FontStyle.Bold), nameRect, ModernTheme.TextPrimary, flags Or TextFormatFlags.VerticalCenter)
            If Address.Length > 0 Then
                Dim addrRect As New Rectangle(r.X + 40, r.Y + 42, r.Width - 56, 22)
                TextRenderer.DrawText(g, Address, ModernTheme.GetFont(9.5F, FontStyle.Regular), addrRect, ModernTheme.TextSecondary, flags Or TextFormatFlags.VerticalCenter)
            End If
            If IsCurrent Then
                ' The mark is centred in a 30-pixel box starting at x 9, inside the strip the text
                ' skips.
                TextRenderer.DrawText(g, "✓", ModernTheme.GetFont(16, FontStyle.Bold), New Rectangle(r.X + 8, r.Y, 30, r.Height), ModernTheme.Accent, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End If
        End Sub

        ''' <summary>
        ''' Builds a rounded rectangle from four quarter arcs whose diameter is twice the radius,
        ''' clockwise from the top-left corner at 180, 270, 0 and 90 degrees; CloseFigure draws the
        ''' last edge back to the start. Radius 10 gives 20-pixel arcs.
        ''' </summary>
        Private Shared Function Rounded(r As Rectangle, radius As Integer) As GraphicsPath
            Dim path As New GraphicsPath()
            Dim d As Integer = radius * 2
            path.AddArc(r.X, r.Y, d, d, 180, 90)
            path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
            path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
            path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
            path.CloseFigure()
            Return path
        End Function
    End Class

End Class
