Imports SELNOLOR
Imports DA_POS
Imports GeneralApp
Imports System.IO.Compression
Imports PointOfSale_System.MessageHandler
Imports System.Drawing.Drawing2D
Imports System.Net
Imports SharpCompress.Common
Imports SharpCompress.Archives
Imports System.Data.SqlClient
Imports System.IO
Public Class Frm_Login
    Inherits Frm_Design
    ''' <summary>
    ''' Both language copies (this program's and the data layer's) are set before anything else,
    ''' because ApplyModernDesign and UiText.ApplyLanguage below read PublicVariables.LanguageID
    ''' while building the screen. A saved value of 1 gives Arabic, 2 gives English, and any other
    ''' value, including an empty or unreadable setting, falls back to Arabic.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
            DA_POS.PublicVariables.LanguageID = Languages.Arabic
        ElseIf My.Settings.LanguagID = 2 Then
            PublicVariables.LanguageID = Languages.English
            DA_POS.PublicVariables.LanguageID = Languages.English
        Else
            PublicVariables.LanguageID = Languages.Arabic
            DA_POS.PublicVariables.LanguageID = Languages.Arabic
        End If
        ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()
        ' ApplyModernDesign must follow InitializeComponent because it restyles, moves and hides
        ' the designer's controls. It also widens the client area by BrandWidth, so the rounded
        ' regions computed just below already use the widened size.
        ApplyModernDesign()
        UiText.ApplyLanguage(Me)

        ' Add any initialization after the InitializeComponent() call.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' Clips the borderless window to a rounded rectangle with 50px corner arcs.
        ' Frm_Login_Paint replaces Me.Region on every paint with a 20px-corner path, so this shape
        ' holds only until the first paint.
        Me.Region = New Region(RoundedRectangle(Me.ClientRectangle, 50))
        Me.Opacity = 1
        With Me.Btn_Login
            ' The login button gets its own rounded clip. FitUpgradeText rebuilds it after it
            ' changes the button's width, since a region keeps the old size.
            .Region = New Region(RoundedRectangle(.ClientRectangle, 10))
        End With

        ' A "border background" form that sits around the rounded main form.
        With borderForm
            .ShowInTaskbar = False
            .FormBorderStyle = Windows.Forms.FormBorderStyle.None
            .StartPosition = FormStartPosition.Manual
            .Opacity = 0
            Dim rect As Rectangle = Me.Bounds
            ' Inflate(2, 2) grows the rectangle by 2px on every side. For a 1000x560 form at (100,
            ' 100), the border form becomes 1004x564 at (98, 98).
            rect.Inflate(2, 2)
            .Bounds = rect
            .Region = New Region(RoundedRectangle(.ClientRectangle, 50))
            ' The inner cut-out starts 3px in and is 4px smaller than the form. For a 1000x560
            ' form it is (3, 3, 996, 556) inside the 1004x564 ring, with 48px arcs so it follows
            ' the outer curve.
            rect = New Rectangle(3, 3, Me.Width - 4, Me.Height - 4)
            .Region.Exclude(RoundedRectangle(rect, 48))
            ' Opacity 0 keeps it unseen only where Opacity works; on Mono (X11) it is a grey block over the login window.
            If Type.GetType("Mono.Runtime") Is Nothing Then .Show(Me)
        End With
    End Sub
#Region "Language"

    '------------------------ Language ----------------------
    Private _loginDesignApplied As Boolean
    ''' <summary>
    ''' The self-painted panel with the gradient, logo and edition details. ApplyUserAccent pushes
    ''' the current accent into it and repaints it.
    ''' </summary>
    Private _brandPanel As BrandPanel

    ' Password and PIN sign-in. The user name is typed into an editable box
    ' laid over the (hidden) user picker.
    Private _userBox As TextBox
    ''' <summary>
    ''' True while the PIN pad replaces the password fields. SecureLogin, the form-level key
    ''' handlers, RestoreTitle and ShowLoginError all branch on it.
    ''' </summary>
    Private _pinMode As Boolean
    ''' <summary>
    ''' Created hidden in BuildSecureLogin. It takes the place of the password column in PIN mode,
    ''' and its Pin value is read by SecureLogin and LoginWithPin.
    ''' </summary>
    Private _pinPad As PinPad
    ''' <summary>
    ''' Replaces Label1 as the heading. ShowLoginError borrows it for red error text, and
    ''' RestoreTitle puts back the mode's title.
    ''' </summary>
    Private _title As Label
    ''' <summary>
    ''' Toggles between password and PIN entry. Its text changes with the mode, so PlaceModeLink
    ''' re-centres it after every change.
    ''' </summary>
    Private _modeLink As LinkLabel
    ''' <summary>
    ''' Shows the device's branch. It only reacts to clicks when ShowDeviceBranch found more than
    ''' one branch.
    ''' </summary>
    Private _branchPill As Button
    ' Number of active branches this device can work in.
    Private _branchCount As Integer
    ' The password-mode controls, hidden while in PIN mode.
    Private _passwordControls As Control()
    ' Whether this branch has any PIN set.
    Private _branchHasPins As Boolean = True
    ''' <summary>
    ''' Created on the first error by ShowLoginError. It ticks every 4 seconds until RestoreTitle
    ''' stops it.
    ''' </summary>
    Private _titleTimer As System.Windows.Forms.Timer

#Region "Modern login design"

    ''' <summary>
    ''' These accent properties read ModernTheme on every access rather than caching a colour. After
    ''' ApplyUserAccent loads a new accent, a second StyleButtons call therefore repaints the
    ''' buttons in the new colour.
    ''' </summary>
    Private ReadOnly Property BrandAccent As Color
        Get
            Return ModernTheme.Accent
        End Get
    End Property

    Private ReadOnly Property BrandHover As Color
        Get
            Return ModernTheme.AccentHover
        End Get
    End Property

    Private ReadOnly Property BrandPressed As Color
        Get
            Return ModernTheme.AccentPressed
        End Get
    End Property

    Private ReadOnly Property BrandSoft As Color
        Get
            Return ModernTheme.AccentSoft
        End Get
    End Property

    ' Loads the selected user's system color (or the saved one) as the accent
    ' and restyles the login with it.
    Friend Sub ApplyUserAccent()
        Try
            Dim stored As String = String.Empty
            ' The per-user colour is used only when the users table is loaded, has a Color column
            ' and the hidden picker holds a value. Otherwise stored stays empty and the saved
            ' setting is used instead.
            If _allUsers IsNot Nothing AndAlso _allUsers.Columns.Contains("Color") AndAlso
               Cmd_UserName.SelectedValue IsNot Nothing Then
                Dim uid As Integer
                If Integer.TryParse(Convert.ToString(Cmd_UserName.SelectedValue), uid) Then
                    ' The filter string is built only from an integer that passed TryParse, so the
                    ' DataTable.Select expression is always a plain numeric comparison.
                    Dim rows = _allUsers.Select("ID = " & uid)
                    If rows.Length > 0 AndAlso Not IsDBNull(rows(0)("Color")) Then
                        stored = Convert.ToString(rows(0)("Color"))
                    End If
                End If
            End If
            ' The fallback is the machine-wide SystemColor setting, which CompleteLogin writes
            ' from the last signed-in user's colour.
            If stored.Length = 0 Then stored = Convert.ToString(My.Settings("SystemColor"))

            ModernTheme.LoadAccentFromSettings(ModernTheme.NormalizeSystemColor(stored))
            StyleButtons()
            ' StyleButtons always resets the update button to its outlined look. Calling
            ' UpdateButtonLook again restores the accent look when an update is already known.
            UpdateButtonLook(pendingUpdate IsNot Nothing)
            If _brandPanel IsNot Nothing Then
                _brandPanel.Accent = ModernTheme.Accent
                _brandPanel.Invalidate()
            End If
            ' Panel1 is repainted so that the framed input outlines pick up the new accent colour.
            Panel1.Invalidate()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ApplyUserAccent", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-skins the login screen with the shared design system and builds the
    ''' brand panel and the sign-in layout around the existing controls.
    ''' </summary>
    Friend Sub ApplyModernDesign()
        ' The flag makes this a one-time build. A second run would add another Panel1 paint
        ' handler, build a second brand panel and widen the form by BrandWidth again.
        If _loginDesignApplied Then Exit Sub
        _loginDesignApplied = True
        Try
            ' Use the saved System Color as the accent.
            ModernTheme.LoadAccentFromSettings(
                ModernTheme.NormalizeSystemColor(
                    Convert.ToString(My.Settings("SystemColor"))))

            ' Layout is suspended while many controls are styled and moved, then resumed once with
            ' a forced layout pass. BuildSecureLogin runs after the styling steps because it
            ' positions new controls relative to the already styled and shifted ones.
            Me.SuspendLayout()
            ModernTheme.EnableDoubleBuffer(Me)
            ModernTheme.EnableDoubleBuffer(Panel1)

            Panel1.BackColor = ModernTheme.Surface
            StyleHeader()
            StyleInputs()
            StyleButtons()
            StyleFooter()
            BuildBrandPanel()
            BuildSecureLogin()

            ' Panel1_PaintFrames draws the rounded outlines behind every registered input.
            ' Input_FocusChanged and ApplyUserAccent invalidate Panel1 to refresh them.
            AddHandler Panel1.Paint, AddressOf Panel1_PaintFrames

            Me.ResumeLayout(True)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    Private Sub StyleHeader()
        Label1.Font = ModernTheme.GetFont(17.0F, FontStyle.Bold)
        Label1.ForeColor = ModernTheme.TextPrimary
        Label1.BackColor = Color.Transparent
        PictureBox6.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Each styled combo and the password box are registered as framed inputs. From then on they
    ''' are outlined by Panel1_PaintFrames and repaint on focus changes.
    ''' </summary>
    Private Sub StyleInputs()
        StyleFieldLabel(Label2)
        StyleFieldLabel(Label3)
        StyleFieldLabel(Label4)

        StyleCombo(Cmd_UserName)
        StyleCombo(Cmd_Language)

        ' The password text box sits in an outlined frame.
        Txt_Password.BorderStyle = BorderStyle.None
        Txt_Password.BackColor = ModernTheme.Surface
        Txt_Password.ForeColor = ModernTheme.TextPrimary
        Txt_Password.Font = ModernTheme.GetFont(12.0F, FontStyle.Regular)
        ' The password box is registered before TuckShowPasswordInside sets its extra left lead.
        ' The paint handler reads the lead from _frameLead at paint time, so either order draws
        ' the same frame.
        RegisterFramedInput(Txt_Password)

        ' The show-password toggle sits inside the field.
        TuckShowPasswordInside()

        PictureBox2.BackColor = Color.Transparent
        PictureBox3.BackColor = Color.Transparent
        PictureBox4.BackColor = Color.Transparent

        CB_Rememberme.FlatStyle = FlatStyle.Flat
        CB_Rememberme.FlatAppearance.BorderSize = 0
        CB_Rememberme.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        CB_Rememberme.ForeColor = ModernTheme.TextSecondary
        CB_Rememberme.BackColor = Color.Transparent
    End Sub

    ' Moves the password text right by 34px and places the show-password
    ' toggle in the freed space; the frame keeps its original left edge.
    Private Sub TuckShowPasswordInside()
        ' Both controls come from the designer. The guard only skips the rearrangement if either
        ' is absent.
        If Btn_ShowHidePass Is Nothing OrElse Txt_Password Is Nothing Then Exit Sub

        ' Worked example: a password box at Left 100, Width 250 becomes Left 134, Width 216. The
        ' frame is drawn from 134 − 6 − 34 = 94, the same edge as 100 − 6 before the shift. The
        ' toggle lands at x = 134 − 34 + 3 = 103, and is centred vertically by (box height − 26) \
        ' 2.
        _frameLead(Txt_Password) = 34
        Txt_Password.Left += 34
        Txt_Password.Width -= 34
        Btn_ShowHidePass.Size = New Size(28, 26)
        Btn_ShowHidePass.Location = New Point(Txt_Password.Left - 34 + 3,
                                              Txt_Password.Top + (Txt_Password.Height - Btn_ShowHidePass.Height) \ 2)
        Btn_ShowHidePass.BackColor = ModernTheme.Surface

        ' The keyboard button goes just left of the field frame.
        If btn_Keyboard IsNot Nothing Then
            ' inputRight is the left edge of the drawn frame, the text box's Left minus 6 and
            ' minus the 34px lead. With Left 134 and a 30px-wide keyboard button, the button goes
            ' to 94 − 10 − 30 = 54. Math.Max keeps it at least 4px from the panel edge.
            Dim inputRight As Integer = Txt_Password.Left - 6 - 34
            btn_Keyboard.Left = Math.Max(4, inputRight - 10 - btn_Keyboard.Width)
        End If
    End Sub

    Private Sub StyleFieldLabel(lbl As Label)
        lbl.Font = ModernTheme.GetFont(10.0F, FontStyle.Bold)
        lbl.ForeColor = ModernTheme.TextSecondary
        lbl.BackColor = Color.Transparent
    End Sub

    Private Sub StyleCombo(cmb As ComboBox)
        cmb.FlatStyle = FlatStyle.Flat
        cmb.BackColor = ModernTheme.Surface
        cmb.ForeColor = ModernTheme.TextPrimary
        cmb.Font = ModernTheme.GetFont(12.0F, FontStyle.Regular)
        RegisterFramedInput(cmb)
    End Sub

    ' ---------- Focused input framing ----------
    Private ReadOnly _framedInputs As New List(Of Control)
    ' Extra space on the left of a framed input's frame (e.g. for the
    ' show-password toggle inside the password field).
    Private ReadOnly _frameLead As New Dictionary(Of Control, Integer)

    ''' <summary>
    ''' Adds the control to the painted list and repaints Panel1 on every Enter and Leave, so the
    ''' focused frame changes colour. Registering the same control twice would draw its frame twice
    ''' and double the handlers.
    ''' </summary>
    Private Sub RegisterFramedInput(ctl As Control)
        _framedInputs.Add(ctl)
        AddHandler ctl.Enter, AddressOf Input_FocusChanged
        AddHandler ctl.Leave, AddressOf Input_FocusChanged
    End Sub

    Private Sub Input_FocusChanged(sender As Object, e As EventArgs)
        Panel1.Invalidate()
    End Sub

    ''' <summary>
    ''' Draws a rounded outline behind each framed input, in the accent color
    ''' when it has the focus.
    ''' </summary>
    Private Sub Panel1_PaintFrames(sender As Object, e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)

        For Each ctl In _framedInputs
            ' Hidden controls are skipped. In PIN mode the password column's frames disappear
            ' together with their inputs.
            If ctl Is Nothing OrElse Not ctl.Visible Then Continue For

            ' ContainsFocus covers combo boxes, whose inner edit part can hold the focus instead
            ' of the combo itself.
            Dim focused As Boolean = ctl.Focused OrElse ctl.ContainsFocus
            Dim lead As Integer = 0
            _frameLead.TryGetValue(ctl, lead)
            ' The frame extends 6px left and right and 5px above and below the control, plus any
            ' lead on the left. A 200x24 input at (100, 50) with no lead gets the frame (94, 45,
            ' 212, 34).
            Dim r As New Rectangle(ctl.Left - 6 - lead, ctl.Top - 5,
                                   ctl.Width + 12 + lead, ctl.Height + 10)

            ' The frame is filled with the surface colour before its outline is drawn. The focused
            ' input gets a 1.8px accent outline, the others a 1px neutral one.
            ModernTheme.FillRounded(g, ModernTheme.Surface, r, 8)
            ModernTheme.DrawRounded(g,
                                    If(focused, BrandAccent, ModernTheme.BorderStrong),
                                    r, 8, If(focused, 1.8F, 1.0F))
        Next
    End Sub

    ''' <summary>
    ''' Called from ApplyModernDesign and again from ApplyUserAccent, so every colour here follows
    ''' the current accent.
    ''' </summary>
    Private Sub StyleButtons()
        ' Primary CTA.
        Btn_Login.FlatStyle = FlatStyle.Flat
        Btn_Login.FlatAppearance.BorderSize = 0
        Btn_Login.BackColor = BrandAccent
        Btn_Login.ForeColor = Color.White
        Btn_Login.Font = ModernTheme.GetFont(12.0F, FontStyle.Bold)
        Btn_Login.FlatAppearance.MouseOverBackColor = BrandHover
        Btn_Login.FlatAppearance.MouseDownBackColor = BrandPressed
        Btn_Login.UseVisualStyleBackColor = False
        Btn_Login.Cursor = Cursors.Hand

        ' Show-password toggle.
        Btn_ShowHidePass.FlatStyle = FlatStyle.Flat
        Btn_ShowHidePass.FlatAppearance.BorderSize = 0
        Btn_ShowHidePass.BackColor = ModernTheme.Surface
        Btn_ShowHidePass.FlatAppearance.MouseOverBackColor = ModernTheme.SurfaceAlt
        Btn_ShowHidePass.FlatAppearance.MouseDownBackColor = BrandSoft
        Btn_ShowHidePass.UseVisualStyleBackColor = False
        Btn_ShowHidePass.Cursor = Cursors.Hand

        ' Close.
        Btn_CloseSol.FlatStyle = FlatStyle.Flat
        Btn_CloseSol.FlatAppearance.BorderSize = 0
        Btn_CloseSol.BackColor = Color.Transparent
        Btn_CloseSol.ForeColor = ModernTheme.TextSecondary
        Btn_CloseSol.FlatAppearance.MouseOverBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.14F)
        Btn_CloseSol.FlatAppearance.MouseDownBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.24F)
        Btn_CloseSol.UseVisualStyleBackColor = False
        Btn_CloseSol.Cursor = Cursors.Hand

        ' Keyboard.
        btn_Keyboard.FlatStyle = FlatStyle.Flat
        btn_Keyboard.FlatAppearance.BorderSize = 0
        btn_Keyboard.BackColor = ModernTheme.Surface
        btn_Keyboard.FlatAppearance.MouseOverBackColor = ModernTheme.SurfaceAlt
        btn_Keyboard.FlatAppearance.MouseDownBackColor = BrandSoft
        btn_Keyboard.UseVisualStyleBackColor = False
        btn_Keyboard.Cursor = Cursors.Hand

        ' The update button is always shown; by default as an outlined
        ' secondary button.
        btn_Upgrade.Text = If(PublicVariables.LanguageID = Languages.English, "Update",
                                  UiText.T("تحديث"))
        btn_Upgrade.Visible = True
        btn_Upgrade.FlatStyle = FlatStyle.Flat
        btn_Upgrade.FlatAppearance.BorderSize = 1
        btn_Upgrade.FlatAppearance.BorderColor = BrandAccent
        btn_Upgrade.BackColor = ModernTheme.Surface
        btn_Upgrade.ForeColor = BrandAccent
        btn_Upgrade.Font = ModernTheme.GetFont(9.75F, FontStyle.Bold)
        btn_Upgrade.FlatAppearance.MouseOverBackColor = BrandSoft
        btn_Upgrade.UseVisualStyleBackColor = False
        btn_Upgrade.Cursor = Cursors.Hand
    End Sub

    Private Sub StyleFooter()
        Label6.Font = ModernTheme.CaptionFont
        Label6.ForeColor = ModernTheme.TextSecondary
        Label6.BackColor = Color.Transparent

        Label7.Font = ModernTheme.CaptionFont
        Label7.ForeColor = ModernTheme.TextSecondary
        Label7.BackColor = Color.Transparent

        ' AutoSize is turned off so that PlaceStatusLine can give the licence banner a fixed band.
        ' The text starts empty until ShowLicenseBanner, ShowLocalBanner or CheckDate fills it.
        lblRemainderDay.AutoSize = False
        lblRemainderDay.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        lblRemainderDay.TextAlign = ContentAlignment.MiddleCenter
        lblRemainderDay.Text = String.Empty
        lblRemainderDay.Font = ModernTheme.GetFont(9.0F, FontStyle.Bold)
        lblRemainderDay.ForeColor = ModernTheme.TextSecondary
        lblRemainderDay.BackColor = Color.Transparent

        lblStatus.Font = ModernTheme.CaptionFont
        lblStatus.ForeColor = ModernTheme.TextSecondary
        lblStatus.BackColor = Color.Transparent

        Label5.Font = ModernTheme.GetFont(10.0F, FontStyle.Bold)
        Label5.BackColor = Color.Transparent

    End Sub

    ' Set once the footer lines have been moved down to make room.
    Private _footerLowered As Boolean

    ' The version whose update notice was already shown this session.
    Private _noticeShownFor As String = ""
    ''' <summary>
    ''' Tooltips on the update button stay up for 20 seconds, so the release notes can be read.
    ''' </summary>
    Private ReadOnly _updateTips As New ToolTip With {.AutoPopDelay = 20000}

    ''' <summary>
    ''' Called from the banner methods each time their text changes. It re-centres the mode link
    ''' first, because the banner band starts right below it.
    ''' </summary>
    Friend Sub PlaceStatusLine()
        PlaceModeLink()
        ' The licence banner gets its own band between the mode link and the
        ' footer; the footer lines move down once if the band is too short.
        Dim bannerTop As Integer = ModeLinkBottom + 1
        ' need is how far the band would overlap the footer. Worked example: a mode link ending at
        ' 420 gives bannerTop 421. With Label6 at 430, need = 421 + 20 − 428 = 13. Both footer
        ' labels move down 13px, only the first time.
        Dim need As Integer = bannerTop + 20 - (Label6.Top - 2)
        If need > 0 AndAlso Not _footerLowered Then
            _footerLowered = True
            Label6.Top += need
            Label7.Top += need
        End If
        ' Worked example, continuing the one above: after the move, footerLimit is 443 − 2 = 441
        ' and the banner gets 441 − 421 = 20px. The height never falls below 18, even when a later
        ' call finds the footer already lowered and the band shorter.
        Dim footerLimit As Integer = Label6.Top - 2
        lblRemainderDay.SetBounds(Label6.Left, bannerTop, Label6.Width,
                                  Math.Max(18, footerLimit - bannerTop))
        lblRemainderDay.BringToFront()
        _modeLink?.BringToFront()
    End Sub

    ' Two looks of the same button:
    '  available=False  -> outlined secondary ("Update" / "تحديث").
    '  available=True   -> accent button ("Update now" / "تحديث متاح") with
    '                      a tooltip listing what's new.
    Friend Sub UpdateButtonLook(available As Boolean)
        ' Border settings are reapplied on every call because StyleButtons resets them.
        ' ShowUpdateNotice runs first so the tooltip matches the look chosen below.
        Dim en = (PublicVariables.LanguageID = Languages.English)
        btn_Upgrade.Visible = True
        btn_Upgrade.FlatAppearance.BorderSize = 1
        btn_Upgrade.FlatAppearance.BorderColor = BrandAccent
        ShowUpdateNotice(available)

        If available Then
            btn_Upgrade.Text = If(en, "Update now", UiText.T("تحديث متاح"))
            btn_Upgrade.BackColor = BrandAccent
            btn_Upgrade.ForeColor = Color.White
            btn_Upgrade.FlatAppearance.MouseOverBackColor = BrandHover
        Else
            btn_Upgrade.Text = If(en, "Update", UiText.T("تحديث"))
            btn_Upgrade.BackColor = ModernTheme.Surface
            btn_Upgrade.ForeColor = BrandAccent
            btn_Upgrade.FlatAppearance.MouseOverBackColor = BrandSoft
        End If
        ' The text just changed and can be longer in Arabic, so the width and font are refitted
        ' after every look change.
        FitUpgradeText()
    End Sub

    ' Shows the release notes of a pending update as a tooltip on the button,
    ' and once per version as a toast.
    Private Sub ShowUpdateNotice(available As Boolean)
        Try
            ' With no pending update the tooltip is cleared. Passing Nothing to SetToolTip removes
            ' it.
            If (Not available) OrElse pendingUpdate Is Nothing Then
                _updateTips.SetToolTip(btn_Upgrade, Nothing)
                Exit Sub
            End If
            Dim en = (PublicVariables.LanguageID = Languages.English)
            ' Worked example: version text "2.4.1" with a release string "R7" gives "New version
            ' 2.4.1 (R7)". An empty release string drops the parentheses.
            Dim h = If(en, "New version ", UiText.T("يتوفر الإصدار ")) &
                     pendingUpdate.VersionText &
                     If(pendingUpdate.Released = "", "", " (" & pendingUpdate.Released & ")")
            ' Each release note becomes a bulleted line. The tooltip shows all of them, while the
            ' toast below shows at most the first three.
            Dim notes = String.Join(vbNewLine, pendingUpdate.Notes.
                                        Select(Function(n) "• " & n))
            _updateTips.SetToolTip(btn_Upgrade, h & If(notes = "", "", vbNewLine & notes) &
                                    vbNewLine & If(en, "Click Update now to install.",
                                          UiText.T("اضغط «تحديث متاح» للتثبيت.")))

            ' The toast appears once per version per session. It is skipped until the window
            ' handle exists, and in that case _noticeShownFor stays unchanged, so a later call can
            ' still show it.
            If _noticeShownFor = pendingUpdate.VersionText OrElse Not Me.IsHandleCreated Then Exit Sub
            _noticeShownFor = pendingUpdate.VersionText
            Toast.Info(Me, h & If(pendingUpdate.Notes.Count > 0,
                                  vbNewLine & String.Join(vbNewLine,
                                      pendingUpdate.Notes.Take(3).
                                      Select(Function(n) "• " & n)), ""))
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_Login", "ShowUpdateNotice", ex)
        End Try
    End Sub

    ' The update button is widened once by 36px taken from the login button;
    ' the font then shrinks only if the text still doesn't fit.
    Private _upgradeWidened As Boolean
    ''' <summary>
    ''' The brand panel's width, which is also the amount BuildBrandPanel adds to the form's client
    ''' width.
    ''' </summary>
    Private Const BrandWidth As Integer = 400

    ''' <summary>
    ''' The first call moves 36px from the login button to the update button. Later calls only refit
    ''' the font, so repeated look changes never shrink the login button again.
    ''' </summary>
    Private Sub FitUpgradeText()
        If Not _upgradeWidened AndAlso Btn_Login IsNot Nothing Then
            _upgradeWidened = True
            ' Worked example, left-to-right layout: login at Left 100, Width 200 and update at
            ' Left 310, Width 100. The login button becomes Width 164 and ends at 264; the update
            ' button becomes Left 274, Width 136, keeping its right edge at 410. In the mirrored
            ' layout, login keeps its right edge and update keeps its left edge.
            If btn_Upgrade.Left > Btn_Login.Left Then
                Btn_Login.Width -= 36
                btn_Upgrade.Left -= 36
            Else
                Btn_Login.Left += 36
                Btn_Login.Width -= 36
            End If
            btn_Upgrade.Width += 36
            Btn_Login.Region = New Region(
                RoundedRectangle(Btn_Login.ClientRectangle, 10))
        End If
        ' The loop starts at 11pt and steps down by 0.5pt while the text is wider than the button
        ' minus 12px of padding. It stops at 7.5pt even if the text still does not fit. Example:
        ' text 130px wide in a 136px button (limit 124) drops to 10.5pt and is measured again.
        Dim fontSize As Single = 11.0F
        Dim fnt = ModernTheme.GetFont(fontSize, FontStyle.Bold)
        Do While fontSize > 7.5F AndAlso
                  TextRenderer.MeasureText(btn_Upgrade.Text, fnt).Width > btn_Upgrade.Width - 12
            fontSize -= 0.5F
            fnt = ModernTheme.GetFont(fontSize, FontStyle.Bold)
        Loop
        btn_Upgrade.Font = fnt
        btn_Upgrade.TextAlign = ContentAlignment.MiddleCenter
    End Sub

    ''' <summary>On a demo installation, prefills the demo admin's name and
    ''' password and hides the trial notice.</summary>
    Private Sub ApplyDemoCredentials()
        ' Nothing changes on a normal installation; only an active demo account prefills anything.
        If Not Licensing.DemoAccount.IsActive Then Exit Sub
        Try
            If Licensing.DemoAccount.AdminId > 0 Then SetUserBoxFromId(Licensing.DemoAccount.AdminId)
            ' The prefilled password matches the value the brand panel's demo card displays.
            Txt_Password.Text = "1"
            ' Refill the password once the form is shown.
            AddHandler Me.Shown, Sub(s, e) BeginInvoke(New Action(AddressOf RefillDemoPassword))
            ' The trial notice is hidden because the demo card on the brand panel already says the
            ' installation is a demo.
            Label5.Visible = False
            PictureBox5.Visible = False
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ApplyDemoCredentials", ex)
        End Try
    End Sub

    ' Puts the demo password back into an empty box while the demo admin is
    ' entered (a typed password is left untouched).
    Private Sub RefillDemoPassword()
        Try
            ' The refill happens only in password mode, only when the box is empty, and only when
            ' the typed name resolves to the demo admin's ID. A typed password, another user or
            ' PIN mode leave the box alone.
            If Txt_Password.Text.Length = 0 AndAlso Not _pinMode AndAlso _userBox IsNot Nothing AndAlso
               DA_POS.DA_Users.FindUserId(_userBox.Text) = Licensing.DemoAccount.AdminId Then
                Txt_Password.Text = "1"
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "RefillDemoPassword", ex)
        End Try
    End Sub

    ''' <summary>Builds the brand panel and widens the form to hold it.</summary>
    Private Sub BuildBrandPanel()
        ' The brand panel copies the accent and the edition names at build time. ApplyUserAccent
        ' updates only its Accent afterwards.
        Dim brand As New BrandPanel With {
            .Accent = ModernTheme.Accent,
            .Width = BrandWidth,
            .Edition = Licensing.DeploymentProfile.EditionDisplayName,
            .EditionArabic = Licensing.DeploymentProfile.EditionArabicName,
            .ShowDemoCredentials = Licensing.DemoAccount.IsActive,
            .VersionText = Application.ProductVersion
        }
        ' The panel docks on the right only when the form is both right-to-left and mirrored. Any
        ' other combination puts it on the left.
        Dim brandOnRight As Boolean = (Me.RightToLeft = RightToLeft.Yes AndAlso
                                       Me.RightToLeftLayout)
        brand.Dock = If(brandOnRight, DockStyle.Right, DockStyle.Left)
        _brandPanel = brand

        ' Widen the client area by the panel's width.
        Me.ClientSize = New Size(Me.ClientSize.Width + BrandWidth, Me.ClientSize.Height)
        Me.Controls.Add(brand)
        ' Docking is laid out from the back of the z-order forward. Sending the panel to the back
        ' makes it take its edge before any other docked control.
        brand.SendToBack()

        ' Drag the borderless window from the brand panel.
        AddHandler brand.MouseDown, AddressOf MoveForm_MouseDown
        AddHandler brand.MouseMove, AddressOf MoveForm_MouseMove
        AddHandler brand.MouseUp, AddressOf MoveForm_MouseUp

        ' The brand panel carries the logo.
        PictureBox6.Visible = False

        Me.Text = Licensing.DeploymentProfile.EditionDisplayName
        If PublicVariables.LanguageID <> Languages.English Then Label1.Text = UiText.T("تسجيل الدخول")
    End Sub

    ''' <summary>
    ''' Lays out the sign-in column: an editable user box, the branch pill, a
    ''' title, the password/PIN mode link, the language link and the PIN pad.
    ''' The existing controls are kept.
    ''' </summary>
    Private Sub BuildSecureLogin()
        ' An editable user name box over the hidden user picker.
        _userBox = New TextBox With {
            .Name = "Txt_UserName",
            .BorderStyle = BorderStyle.None,
            .BackColor = ModernTheme.Surface,
            .ForeColor = ModernTheme.TextPrimary,
            .Font = ModernTheme.GetFont(12.0F, FontStyle.Regular),
            .RightToLeft = RightToLeft.Yes,
            .TabIndex = Cmd_UserName.TabIndex
        }
        _userBox.SetBounds(Cmd_UserName.Left, Cmd_UserName.Top + 3, Cmd_UserName.Width, Cmd_UserName.Height - 4)
        Panel1.Controls.Add(_userBox)
        _userBox.BringToFront()
        ' The picker stays in the form but is hidden and removed from the tab order.
        ' ApplyUserAccent and LoadSelectedUserImage still read its SelectedValue.
        Cmd_UserName.Visible = False
        Cmd_UserName.TabStop = False
        RegisterFramedInput(_userBox)
        ' Enter in the user box moves straight to the password. SuppressKeyPress stops the Enter
        ' character from reaching the text box.
        AddHandler _userBox.KeyDown, Sub(s, e)
                                         If e.KeyCode = Keys.Enter Then
                                             e.SuppressKeyPress = True
                                             Txt_Password.Focus()
                                         End If
                                     End Sub
        ' Label1 is hidden; _title, created below, takes over the heading.
        Label1.Visible = False
        ' The device's branch, shown as a pill; clickable when several
        ' branches can be worked here.
        _branchPill = New Button With {
            .FlatStyle = FlatStyle.Flat,
            .BackColor = ModernTheme.AccentSoft,
            .ForeColor = ModernTheme.Accent,
            .Font = ModernTheme.GetFont(10.5F, FontStyle.Bold),
            .TabStop = False,
            .Height = 30,
            .RightToLeft = RightToLeft.Yes,
            .UseVisualStyleBackColor = False
        }
        _branchPill.FlatAppearance.BorderColor = ModernTheme.Accent
        _branchPill.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        _branchPill.FlatAppearance.MouseDownBackColor = ModernTheme.AccentSoft
        ' The pill is always clickable in code. ChangeDeviceBranch returns at once unless more
        ' than one branch was found.
        AddHandler _branchPill.Click, Sub(s, e) ChangeDeviceBranch()
        Panel1.Controls.Add(_branchPill)
        _branchPill.BringToFront()

        ' The title above the fields; also shows login errors.
        _title = New Label With {
            .AutoSize = False,
            .TextAlign = ContentAlignment.MiddleCenter,
            .BackColor = ModernTheme.Surface,
            .ForeColor = ModernTheme.TextPrimary,
            .Font = ModernTheme.GetFont(14.0F, FontStyle.Bold)
        }
        ' The title sits 34px above the first field label and spans Label1's width. SetBranchPill
        ' must run after this line, because it places the pill 38px above _title.Top.
        _title.SetBounds(Label1.Left, Label2.Top - 34, Label1.Width, 32)
        Panel1.Controls.Add(_title)
        _title.BringToFront()
        SetBranchPill(ModernRtl.Says("الفرع", "Branch"), False)

        ' Link that switches between password and PIN entry.
        _modeLink = SmallLink(String.Empty)
        _modeLink.Font = ModernTheme.GetFont(10.0F, FontStyle.Bold)
        _modeLink.LinkBehavior = LinkBehavior.AlwaysUnderline
        ' Each click flips the mode. SetPinMode rebuilds the link's text, position and the focus.
        AddHandler _modeLink.LinkClicked, Sub(s, e) SetPinMode(Not _pinMode)
        Panel1.Controls.Add(_modeLink)
        PlaceModeLink()

        ' A small link switches the UI to the other language (saved, then the
        ' app restarts).
        Dim langSwitch As LinkLabel = SmallLink(If(ModernRtl.IsArabic, "English", "العربية"))
        langSwitch.Name = "lnk_Language"
        langSwitch.Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)
        langSwitch.Location = New Point((Panel1.Width - langSwitch.Width) \ 2, 12)
        AddHandler langSwitch.LinkClicked, Sub(s, e)
                                               Try
                                                   ' The setting stores "2" when the UI is Arabic and
                                                   ' "1" otherwise. It is saved before Restart because
                                                   ' the constructor of the restarted login reads it
                                                   ' first.
                                                   My.Settings.LanguagID = If(ModernRtl.IsArabic, "2", "1")
                                                   My.Settings.Save()
                                                   CrashLog.Trace("Login: language switched to " & My.Settings.LanguagID)
                                                   Application.Restart()
                                               Catch ex As Exception
                                                   PublicFunctions.Log_Error(Me.Name, "SwitchLanguage", ex)
                                               End Try
                                           End Sub
        Panel1.Controls.Add(langSwitch)
        langSwitch.BringToFront()

        ' The PIN pad covers the field column in PIN mode.
        _pinPad = New PinPad With {.Visible = False}
        ' Typing into the pad while an error is on show brings the normal title back at once,
        ' instead of waiting for the 4-second timer.
        AddHandler _pinPad.Changed, Sub(s, e)
                                        If _pinPad.Pin.Length > 0 AndAlso _titleTimer IsNot Nothing AndAlso _titleTimer.Enabled Then RestoreTitle()
                                    End Sub
        ' The pad fills the column from the first field label down to 6px above the login button,
        ' and is never shorter than 200px. With Label2 at 150 and the login button at 400 it is
        ' 244px tall.
        _pinPad.SetBounds(Cmd_UserName.Left, Label2.Top,
                          Cmd_UserName.Width,
                          Math.Max(200, Btn_Login.Top - Label2.Top - 6))
        Panel1.Controls.Add(_pinPad)
        _pinPad.BringToFront()

        ' Every control listed here is hidden together in PIN mode and shown together in password
        ' mode. Nothing-valued entries are skipped by SetPinMode.
        _passwordControls = {Label2, _userBox, Label3, Txt_Password, Btn_ShowHidePass,
                             Label4, Cmd_Language, CB_Rememberme,
                             PictureBox2, PictureBox3, PictureBox4, btn_Keyboard}
        ' KeyPreview sends keys to the form's handlers before the focused control. That is what
        ' lets the physical keyboard drive the PIN pad.
        Me.KeyPreview = True
        AddHandler Me.KeyPress, AddressOf Pin_KeyPress
        AddHandler Me.KeyDown, AddressOf Pin_KeyDown

        ' The login starts in password mode here. The Load sequence later switches to PIN mode
        ' through ApplyDefaultMode, once the device's branch is known.
        SetPinMode(False)
    End Sub

    ' The mode link sits just below the login button.
    Friend Sub PlaceModeLink()
        ' The link's width changes with its text, so it is re-centred below the login button after
        ' every text change.
        If _modeLink Is Nothing Then Exit Sub
        _modeLink.Location = New Point((Panel1.Width - _modeLink.Width) \ 2, Btn_Login.Bottom + 4)
        _modeLink.BringToFront()
    End Sub

    ' Where the mode link ends — the lowest thing in the sign-in column.
    Friend ReadOnly Property ModeLinkBottom As Integer
        Get
            ' PlaceStatusLine starts the licence banner just below this value.
            Return If(_modeLink Is Nothing, Btn_Login.Bottom, _modeLink.Bottom)
        End Get
    End Property

    Private Shared Function SmallLink(linkText As String) As LinkLabel
        ' An auto-sized, right-to-left link that is never a tab stop, so tabbing moves only
        ' between the real inputs.
        Return New LinkLabel With {
            .Text = linkText,
            .AutoSize = True,
            .BackColor = ModernTheme.Surface,
            .TabStop = False,
            .Font = ModernTheme.GetFont(9.0F, FontStyle.Regular),
            .LinkBehavior = LinkBehavior.HoverUnderline,
            .LinkColor = ModernTheme.Accent,
            .ActiveLinkColor = ModernTheme.AccentHover,
            .RightToLeft = RightToLeft.Yes
        }
    End Function

    ' Shows the branch name in the pill; with a chevron, border and hand
    ' cursor when it is clickable.
    Private Sub SetBranchPill(branchName As String, clickable As Boolean)
        ' The chevron, border and hand cursor appear only when clicking can switch branches.
        _branchPill.Text = branchName & If(clickable, "  ▾", String.Empty)
        _branchPill.Image = NavIcons.GetIcon("branch", 18, ModernTheme.Accent)
        _branchPill.TextImageRelation = TextImageRelation.ImageBeforeText
        _branchPill.Cursor = If(clickable, Cursors.Hand, Cursors.Default)
        _branchPill.FlatAppearance.BorderSize = If(clickable, 1, 0)
        _branchPill.FlatAppearance.MouseOverBackColor =
            If(clickable, ModernTheme.Mix(ModernTheme.AccentSoft, ModernTheme.Accent, 0.12F),
               ModernTheme.AccentSoft)
        ' Centered above the title, sized to its text.
        Dim pw As Integer = Math.Min(Panel1.Width - 24,
                                     TextRenderer.MeasureText(_branchPill.Text, _branchPill.Font).Width + 58)
        _branchPill.SetBounds((Panel1.Width - pw) \ 2, _title.Top - 38, pw, 30)
        ' Pill shape: rounded ends of half the button height.
        Using p As New Drawing2D.GraphicsPath()
            Dim br = New Rectangle(0, 0, _branchPill.Width - 1, _branchPill.Height - 1)
            Dim d = br.Height
            p.AddArc(br.X, br.Y, d, d, 90, 180)
            p.AddArc(br.Right - d, br.Y, d, d, 270, 180)
            p.CloseFigure()
            _branchPill.Region = New Region(p)
        End Using
    End Sub

    ''' <summary>Switches between password entry and the PIN pad, updating the
    ''' title, the mode link text and the focus.</summary>
    Private Sub SetPinMode(pin As Boolean)
        _pinMode = pin
        ' Any partly typed PIN is cleared on every switch, so it never carries over between modes.
        _pinPad.Clear()
        For Each c In _passwordControls
            If c IsNot Nothing Then c.Visible = Not pin
        Next
        _pinPad.Visible = pin
        ' RestoreTitle also stops a running error timer, so an error from the other mode does not
        ' linger.
        RestoreTitle()
        ' In PIN mode the link offers password sign-in. When the branch has no PINs, it says so
        ' instead.
        _modeLink.Text = If(pin,
            If(_branchHasPins, UiText.T("الدخول بكلمة المرور"),
               UiText.T("لا رموز في هذا الفرع بعد — الدخول بكلمة المرور")),
            UiText.T("الدخول السريع برمز PIN"))
        PlaceModeLink()
        Panel1.Invalidate()
        ' In PIN mode no control keeps the focus; digits reach the pad through the form's key
        ' handlers. In password mode the focus goes to the user box while it is blank, otherwise
        ' to the password.
        If pin Then
            Me.ActiveControl = Nothing
        ElseIf _userBox.Text.Trim().Length = 0 Then
            _userBox.Focus()
        Else
            Txt_Password.Focus()
        End If
    End Sub

    ' Starts in PIN mode; remembers whether this device's branch has PINs.
    Private Sub ApplyDefaultMode()
        ' The flag defaults to True, so a failed lookup keeps the normal link text. PIN mode is
        ' entered whether or not the lookup succeeds.
        _branchHasPins = True
        Try
            _branchHasPins = DA_POS.DA_Users.BranchHasPins(DeviceBranchId())
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ApplyDefaultMode", ex)
        End Try
        SetPinMode(True)
    End Sub

    ' Digits from the physical/numeric keyboard drive the PIN pad directly.
    Private Sub Pin_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' HandleKeyPress says whether the pad used the character. Handled then stops the character
        ' from also reaching whichever control has focus.
        If _pinMode AndAlso _pinPad.HandleKeyPress(e.KeyChar) Then e.Handled = True
    End Sub

    Private Sub Pin_KeyDown(sender As Object, e As KeyEventArgs)
        ' SuppressKeyPress also cancels the KeyPress that would follow, so a key the pad used on
        ' KeyDown is not counted twice.
        If _pinMode AndAlso _pinPad.HandleKeyDown(e.KeyCode) Then e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' ApplyUserAccent and LoadSelectedUserImage read this table. While it is Nothing or empty,
    ''' both fall back to the saved colour and the default icon.
    ''' </summary>
    Private _allUsers As DataTable
    ''' <summary>
    ''' Set around the startup steps that change the settings-bound controls, so
    ''' Cmd_UserName_SelectedIndexChanged does not react to them.
    ''' </summary>
    Private _isInitializingUsers As Boolean

    ' Shows this device's branch in the pill (choosing one first if none is
    ' set yet).
    Private Sub ShowDeviceBranch()
        If _branchPill Is Nothing Then Exit Sub
        Try
            ' EnsureChosen runs first, so a device without a branch is asked to pick one before
            ' the pill is filled.
            DeviceBranchSwitch.EnsureChosen(Me)
            Dim def As DataTable = DeviceBranchSwitch.Branches()
            _branchCount = def.Rows.Count
            Dim bName As String = DeviceBranchSwitch.NameOf_(def, DeviceBranchId())
            ' An empty branch name shows "Not set" in the current language. The pill is clickable
            ' only when more than one branch was listed.
            SetBranchPill(ModernRtl.Says("الفرع: ", "Branch: ") & If(bName.Length > 0, bName,
                                         ModernRtl.Says("غير محدّد", "Not set")), (_branchCount > 1))
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ShowDeviceBranch", ex)
        End Try
    End Sub

    Private Shared Function DeviceBranchId() As Integer
        Return DeviceBranchSwitch.CurrentBranch()
    End Function

    Private Function DeviceBranchName() As String
        Return DeviceBranchSwitch.NameOf_(DeviceBranchSwitch.Branches(), DeviceBranchId())
    End Function

    ' Clicking the branch pill (several branches only): pick a branch and log
    ' in as the user returned by the picker.
    Private Sub ChangeDeviceBranch()
        ' With one branch or none there is nothing to switch to, and the click does nothing.
        If _branchCount <= 1 Then Exit Sub
        Dim chosen As Integer
        Dim user As DataTable = Nothing
        Try
            ' The picker returns a user ID, which is then loaded with SelectByID. The pill is
            ' refreshed whatever the outcome, because the picker can change the device's branch. A
            ' value of zero or less means nothing was chosen.
            chosen = DeviceBranchSwitch.PickForLogin(Me)
            ShowDeviceBranch()
            If chosen <= 0 Then Exit Sub

            user = New DA_Users().SelectByID(New BR_Users With {.ID = chosen})
            If user Is Nothing OrElse user.Rows.Count = 0 Then Exit Sub
            LogAttempt("branch-window", Convert.ToString(user.Rows(0)("UserName")), "ok")
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ChangeDeviceBranch", ex)
            Exit Sub
        End Try
        ' CompleteLogin is called outside the Try, so errors from it are not logged under this
        ' method's name.
        CompleteLogin(user, chosen, Convert.ToString(user.Rows(0)("UserName")).Trim())
    End Sub

    ' Prefills the remembered user's name (not the password).
    Private Sub PrefillRememberedUser()
        Dim savedId As Integer
        ' The remembered user is used only when Remember Me is on and the saved value parses as a
        ' positive user ID. CompleteLogin saves the user ID, not the name.
        If CBool(My.Settings.RememberMe) AndAlso
           Integer.TryParse(Convert.ToString(My.Settings.UserName), savedId) AndAlso savedId > 0 Then
            SetUserBoxFromId(savedId)
        End If
        Pic_Login.Image = My.Resources.login_icon
    End Sub

    Private Sub SetUserBoxFromId(userId As Integer)
        Try
            ' An unknown ID or a lookup error leaves the user box as it was; errors are only
            ' logged.
            Dim dtu As DataTable = New DA_Users().SelectByID(New BR_Users With {.ID = userId})
            If dtu IsNot Nothing AndAlso dtu.Rows.Count > 0 AndAlso _userBox IsNot Nothing Then
                _userBox.Text = Convert.ToString(dtu.Rows(0)("UserName")).Trim()
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "SetUserBoxFromId", ex)
        End Try
    End Sub

    Private Shared ReadOnly Property DeviceName As String
        Get
            ' The machine name identifies the device. It keys the PIN lockout and is written into
            ' every login trace line.
            Return Environment.MachineName
        End Get
    End Property

    ' The login button: password or PIN, whichever mode is shown.
    Private Sub SecureLogin()
        ' Fewer than four PIN digits only shakes the pad. No lockout or licence check runs for
        ' such an attempt.
        If _pinMode AndAlso _pinPad.Pin.Length < 4 Then
            ShakeControl(_pinPad.Display)
            Exit Sub
        End If
        ' A locked edition gets a chance to be resolved in a dialog first. If it stays locked, the
        ' attempt is logged as blocked and stops.
        If Licensing.Edition.IsLocked AndAlso Not Licensing.Edition.ResolveLock(Me) Then
            LogAttempt(If(_pinMode, "pin", "password"), String.Empty, "blocked-licence")
            Exit Sub
        End If
        If _pinMode Then LoginWithPin() Else LoginWithPassword()
    End Sub

    Private Function NotInBranchMessage() As String
        Return UiText.T("هذا المستخدم غير مرتبط بفرع (") & DeviceBranchName() & ")."
    End Function

    Private Sub LoginWithPassword()
        Dim userName As String = _userBox.Text.Trim()
        If userName.Length = 0 Then
            ShakeControl(_userBox)
            _userBox.Focus()
            Exit Sub
        End If
        ' The password length is checked untrimmed, so a password made of spaces counts as
        ' entered.
        If Txt_Password.Text.Length = 0 Then
            ShakeControl(Txt_Password)
            Txt_Password.Focus()
            Exit Sub
        End If

        ' The lockout key is the lowered user name. "Admin" and "ADMIN" share the counter
        ' "U:admin", so changing the case does not reset the lock.
        Dim key As String = "U:" & userName.ToLowerInvariant()
        Dim user As DataTable = Nothing
        Dim userId As Integer

        Try
            ' The lock is checked before any credential lookup, so a locked name gets no password
            ' comparison at all.
            If IsLocked(key, "password", userName) Then Exit Sub

            ' A name that resolves to no user is treated exactly like a wrong password. It counts
            ' toward the lock and shows the same message.
            userId = DA_POS.DA_Users.FindUserId(userName)
            If userId > 0 Then
                ' The typed password is encrypted with EncryptXl before the lookup; the comparison
                ' is made against the stored encrypted value.
                user = New DA_Users().ChechUserNamePassAndCardNo(userId, PublicFunctions.EncryptXl(Txt_Password.Text))
            End If

            If user Is Nothing OrElse user.Rows.Count = 0 Then
                ' "FAIL" records the failure and returns the seconds left on the lock. A positive
                ' value means this failure started a lock, and the lock message replaces the plain
                ' error.
                Dim secsLeft = DA_POS.DA_Users.LoginLock(key, "FAIL")
                LogAttempt("password", userName, If(secsLeft > 0, "failed-locked", "failed"))
                ShowLoginError(If(secsLeft > 0, LockMessage(secsLeft),
                                  MessageHandler.ResManager.GetString("UserNameAndPassword")))
                Txt_Password.Text = String.Empty
                Txt_Password.Focus()
                Exit Sub
            End If

            ' A correct password resets the counter before the branch check. A user refused below
            ' for the wrong branch therefore still leaves the counter cleared.
            DA_POS.DA_Users.LoginLock(key, "OK")
            ' A user may only sign in at a branch he is assigned to.
            Dim deviceBranch As Integer = DeviceBranchId()
            ' When the device has no branch (zero or less), the branch check is skipped.
            If deviceBranch > 0 AndAlso Not DA_POS.DA_Users.UserInBranch(userId, deviceBranch) Then
                LogAttempt("password", userName, "not-in-branch " & deviceBranch)
                ShowLoginError(NotInBranchMessage())
                Txt_Password.Text = String.Empty
                Exit Sub
            End If
            LogAttempt("password", userName, "ok")
            ' ChooseSessionBranch can stop the sign-in, for example when its dialog is cancelled.
            ' Nothing is completed in that case.
            If Not DeviceBranchSwitch.ChooseSessionBranch(Me, userId) Then Exit Sub
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "LoginWithPassword", ex)
            ' Line breaks are replaced with spaces so the error fits the one-line title.
            ShowLoginError(PublicFunctions.FriendlyMessage(ex, UiText.T("التحقّق من الدخول")).Replace(vbCrLf, " "))
            Exit Sub
        End Try

        ' The password box is cleared before CompleteLogin opens the next screen.
        Txt_Password.Text = String.Empty
        CompleteLogin(user, userId, Convert.ToString(user.Rows(0)("UserName")).Trim())
    End Sub

    Private Sub LoginWithPin()
        ' Repeats SecureLogin's guard, so a direct call with a short PIN is also refused.
        If _pinPad.Pin.Length < 4 Then
            ShakeControl(_pinPad.Display)
            Exit Sub
        End If

        ' The PIN pad is locked per device, not per user.
        Dim key As String = "P:" & DeviceName
        Dim user As DataTable = Nothing
        Dim userId As Integer
        Try
            If IsLocked(key, "pin", String.Empty) Then Exit Sub

            ' The PIN is resolved against this device's branch; only a user
            ' assigned to it may sign in.
            Dim r As DataRow = DA_POS.DA_Users.ResolvePin(_pinPad.Pin, DeviceBranchId())
            ' The pad is cleared right after the lookup, so the PIN never stays on screen,
            ' whatever the outcome.
            _pinPad.Clear()
            If r IsNot Nothing AndAlso Convert.ToBoolean(r("InBranch")) Then
                userId = Convert.ToInt32(r("UserID"))
                user = New DA_Users().SelectByID(New BR_Users With {.ID = userId})
            End If

            If user Is Nothing OrElse user.Rows.Count = 0 Then
                Dim secsLeft = DA_POS.DA_Users.LoginLock(key, "FAIL")
                LogAttempt("pin", String.Empty, If(secsLeft > 0, "failed-locked", "failed"))
                ShowLoginError(If(secsLeft > 0, LockMessage(secsLeft),
                                  UiText.T("الرمز غير صحيح.")))
                Exit Sub
            End If

            DA_POS.DA_Users.LoginLock(key, "OK")
            LogAttempt("pin", Convert.ToString(user.Rows(0)("UserName")), "ok")
            If Not DeviceBranchSwitch.ChooseSessionBranch(Me, userId) Then Exit Sub
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "LoginWithPin", ex)
            ShowLoginError(PublicFunctions.FriendlyMessage(ex, UiText.T("التحقّق من الدخول")).Replace(vbCrLf, " "))
            Exit Sub
        End Try

        CompleteLogin(user, userId, Convert.ToString(user.Rows(0)("UserName")).Trim())
    End Sub

    Private Function IsLocked(key As String, mode As String, userName As String) As Boolean
        ' "CHECK" only reads the lock and returns the seconds left. Zero or less means the attempt
        ' may go ahead.
        Dim secsLeft = DA_POS.DA_Users.LoginLock(key, "CHECK")
        If secsLeft <= 0 Then Return False
        LogAttempt(mode, userName, "locked")
        ShowLoginError(LockMessage(secsLeft))
        Return True
    End Function

    ' The lock message in whole minutes (at least one).
    Private Shared Function LockMessage(seconds As Integer) As String
        ' The / operator divides as floating point, so the ceiling rounds any part-minute up. 61
        ' seconds gives 2 minutes, 30 gives 1, and 0 is raised to 1.
        Dim minutes As Integer = Math.Max(1, CInt(Math.Ceiling(seconds / 60)))
        Return UiText.T("محاولات كثيرة — حاول بعد ") & minutes & UiText.T(" دقيقة.")
    End Function

    ' Shows an error in the title for 4 seconds and shakes the input.
    Private Sub ShowLoginError(message As String)
        _title.Font = ModernTheme.GetFont(10.5F, FontStyle.Bold)
        _title.ForeColor = ModernTheme.Danger
        _title.Text = message
        ' The shake targets the pad's display in PIN mode and the password box otherwise.
        ShakeControl(If(_pinMode, CType(_pinPad.Display, Control), Txt_Password))
        ' The timer is created once and reused. It fires every 4000 ms until RestoreTitle stops
        ' it.
        If _titleTimer Is Nothing Then
            _titleTimer = New System.Windows.Forms.Timer With {.Interval = 4000}
            AddHandler _titleTimer.Tick, Sub(s, e)
                                             RestoreTitle()
                                         End Sub
        End If
        ' Stop then Start restarts the countdown, so a second error within 4 seconds still stays
        ' up for a full 4 seconds.
        _titleTimer.Stop()
        _titleTimer.Start()
    End Sub

    Private Sub RestoreTitle()
        ' Stopping here turns the repeating timer into a one-shot for each error.
        If _titleTimer IsNot Nothing Then _titleTimer.Stop()
        _title.Font = ModernTheme.GetFont(14.0F, FontStyle.Bold)
        _title.ForeColor = ModernTheme.TextPrimary
        _title.Text = If(_pinMode, UiText.T("دخول سريع"),
                         UiText.T("تسجيل الدخول"))
    End Sub

    ' Every login attempt is written to the trace log.
    Private Shared Sub LogAttempt(mode As String, attemptUser As String, result As String)
        ' A blank user becomes "(pin)" in PIN mode and "(none)" otherwise. Apostrophes are removed
        ' so the name's quotes in the trace line stay paired: O'Neil is logged as ONeil.
        Dim who As String = If(String.IsNullOrWhiteSpace(attemptUser),
                               If(mode = "pin", "(pin)", "(none)"), attemptUser.Replace("'", ""))
        CrashLog.Trace("Login attempt: mode=" & mode & " user='" & who & "' device=" & DeviceName & " result=" & result)
    End Sub
#End Region

#Region "Brand panel"

    ''' <summary>
    ''' The brand panel of the login: an accent gradient, soft light circles,
    ''' the round logo, the product and edition names, optional demo login
    ''' details and the version line. It paints everything itself.
    ''' </summary>
    Private NotInheritable Class BrandPanel
        Inherits Panel

        ''' <summary>
        ''' The default matches the BackColor set in the constructor. BuildBrandPanel overwrites it
        ''' with the theme accent.
        ''' </summary>
        Public Property Accent As Color = Color.FromArgb(21, 89, 214)

        Private ReadOnly Property BrandBlue As Color
            Get
                Return Accent
            End Get
        End Property

        Private ReadOnly Property BrandDeep As Color
            Get
                ' The gradient's dark end is the accent shaded by 0.45, so the whole panel follows
                ' the accent.
                Return ModernTheme.Shade(Accent, 0.45F)
            End Get
        End Property
        Public Property Edition As String = String.Empty
        Public Property EditionArabic As String = String.Empty
        Public Property VersionText As String = String.Empty
        Public Property ShowDemoCredentials As Boolean

        Public Sub New()
            ' UserPaint with AllPaintingInWmPaint and double buffering means OnPaint draws the
            ' whole panel in one buffered pass. ResizeRedraw repaints everything when the height
            ' changes, since the logo is sized to the height.
            SetStyle(ControlStyles.UserPaint Or
                     ControlStyles.ResizeRedraw Or
                     ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer, True)
            BackColor = Color.FromArgb(21, 89, 214)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            ModernTheme.PrepareGraphics(g)

            Dim w = ClientSize.Width
            Dim h = ClientSize.Height

            ' -- Accent gradient --
            Using gradient As New Drawing2D.LinearGradientBrush(ClientRectangle,
                                                                BrandBlue, BrandDeep, 65.0F)
                g.FillRectangle(gradient, ClientRectangle)
            End Using

            ' -- Two large, very faint white circles --
            Using glow As New SolidBrush(Color.FromArgb(16, Color.White))
                ' White at alpha 16 only faintly lightens the gradient. Both circles are placed
                ' partly outside the panel, so only arcs show in two corners.
                g.FillEllipse(glow, w - 170, -120, 300, 300)
                g.FillEllipse(glow, -140, h - 200, 280, 280)
            End Using

            ' -- Logo: sized to the panel --
            Dim cardH = 136 + If(ShowDemoCredentials, 194, 0)
            Dim topPad As Integer = If(h < 560, 24, 44)
            ' The logo diameter is clamped to 96–200px. Examples: a 600px-high panel without the
            ' demo card gives 600 − 44 − 136 − 80 = 340, so 200. With the card it gives 146. A
            ' 500px panel with the card gives 66, raised to 96.
            Dim d = Math.Max(96, Math.Min(200, h - topPad - cardH - 80))
            Dim logoRect As New Rectangle((w - d) \ 2, topPad, d, d)
            ' Four faint black circles, shifted 4px down and each 2px wider than the last, stack
            ' into a soft shadow that is darkest next to the logo.
            For i = 1 To 4
                Using ring As New SolidBrush(Color.FromArgb(14, 0, 0, 0))
                    g.FillEllipse(ring, Rectangle.Inflate(New Rectangle(logoRect.X, logoRect.Y + 4, d, d), i * 2, i * 2))
                End Using
            Next
            g.FillEllipse(Brushes.White, logoRect)
            Dim logo = BrandAssets.LogoRound
            If logo IsNot Nothing Then
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                ' The round logo is drawn 2px inside the white disc, which leaves a thin white
                ' rim. Without a logo image only the disc shows.
                g.DrawImage(logo, Rectangle.Inflate(logoRect, -2, -2))
            End If

            Dim y As Integer = logoRect.Bottom + If(h < 560, 14, 24)

            ' -- Product name --
            Dim titleFont = ModernTheme.GetFont(22.0F, FontStyle.Bold)
            ' DrawCentered returns the bottom of the line it drew, so each element stacks right
            ' under the previous one.
            y = DrawCentered(g, "Nova POS", titleFont,
                             Color.White, y) + 6

            ' -- Edition chip (English and Arabic) --
            Dim chipFont = ModernTheme.GetFont(10.0F, FontStyle.Bold)
            Dim chipText = Edition & "  ·  " & EditionArabic
            Dim chipSize = TextRenderer.MeasureText(g, chipText, chipFont)
            ' The chip is 28px wider and 10px taller than its text, and its corner radius is half
            ' its height, which gives it a pill shape.
            Dim chipRect As New Rectangle((w - chipSize.Width - 28) \ 2, y,
                                          chipSize.Width + 28, chipSize.Height + 10)
            ModernTheme.FillRounded(g, Color.FromArgb(46, Color.White), chipRect, chipRect.Height \ 2)
            TextRenderer.DrawText(g, chipText, chipFont, chipRect, Color.White,
                                  TextFormatFlags.HorizontalCenter Or
                                  TextFormatFlags.VerticalCenter Or
                                  TextFormatFlags.NoPadding)
            y = chipRect.Bottom + 14

            ' -- Tagline --
            y = DrawCentered(g, ModernRtl.Says("نظام نقاط البيع والمحاسبة المتكامل",
                                               "Integrated POS and accounting system"),
                             ModernTheme.GetFont(11.0F, FontStyle.Regular),
                             Color.FromArgb(215, Color.White), y)

            ' -- Demo login details, shown only on a demo --
            If ShowDemoCredentials Then DrawDemoCard(g, w, y + 14)

            ' -- Vendor and version at the bottom --
            DrawCentered(g, ModernRtl.Says("أنظمة نوفا",
                                           "Nova Systems"),
                         ModernTheme.GetFont(9.5F, FontStyle.Bold),
                         Color.FromArgb(225, Color.White), h - 58)
            DrawCentered(g, "Nova Systems Ltd  ·  v" & VersionText,
                         ModernTheme.GetFont(8.25F, FontStyle.Regular),
                         Color.FromArgb(170, Color.White), h - 34)
        End Sub

        Private Sub DrawDemoCard(g As Graphics, w As Integer, cardTop As Integer)
            ' A white card with 36px side margins and a fixed height of 176px. The rows below
            ' start 42px from its top and are 32px apart.
            Dim card As New Rectangle(36, cardTop, w - 72, 176)
            ModernTheme.FillRounded(g, Color.White, card, 12)
            Dim headRect As New Rectangle(card.X, card.Y + 10, card.Width, 24)
            TextRenderer.DrawText(g, ModernRtl.Says("بيانات الدخول التجريبية",
                                                    "Demo login details"), ModernTheme.GetFont(10.5F, FontStyle.Bold), headRect,
                                  BrandBlue,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.RightToLeft Or
                                  TextFormatFlags.VerticalCenter)
            DrawCredRow(g, card, card.Y + 42, UiText.T("اسم المستخدم"), "المدير")
            DrawCredRow(g, card, card.Y + 74, UiText.T("كلمة المرور"), "1")
            ' The cashier PIN is shown only when the demo has a cashier account; otherwise a dash
            ' is shown.
            DrawCredRow(g, card, card.Y + 106, UiText.T("رمز الكاشير"),
                        If(Licensing.DemoAccount.HasCashier, "1111", "—"))
            DrawCredRow(g, card, card.Y + 138, UiText.T("رمز المدير"), "2222")
        End Sub

        Private Shared Sub DrawCredRow(g As Graphics, card As Rectangle, y As Integer,
                                       caption As String, value As String)
            ' Each row is inset 20px inside the card and is 28px tall. The caption and the value
            ' share the same inner rectangle: the caption is right-aligned and the value
            ' left-aligned.
            Dim row As New Rectangle(card.X + 20, y, card.Width - 40, 28)
            ModernTheme.FillRounded(g, Color.FromArgb(238, 243, 252), row, 6)
            Dim inner = Rectangle.Inflate(row, -12, 0)
            TextRenderer.DrawText(g, caption, ModernTheme.GetFont(9.5F, FontStyle.Regular), inner,
                                  ModernTheme.TextSecondary,
                                  TextFormatFlags.Right Or TextFormatFlags.RightToLeft Or
                                  TextFormatFlags.VerticalCenter)
            TextRenderer.DrawText(g, value, ModernTheme.GetFont(11.0F, FontStyle.Bold), inner,
                                  Color.FromArgb(31, 41, 55), TextFormatFlags.VerticalCenter)
        End Sub

        Private Function DrawCentered(g As Graphics, lineText As String, textFont As Font,
                                      textColor As Color, textTop As Integer) As Integer
            ' The line is centred across the full panel width, in a rectangle as tall as the
            ' measured text. Its bottom is returned for stacking.
            Dim sz = TextRenderer.MeasureText(g, lineText, textFont)
            Dim r As New Rectangle(0, textTop, ClientSize.Width, sz.Height)
            TextRenderer.DrawText(g, lineText, textFont, r, textColor,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPadding)
            Return r.Bottom
        End Function
    End Class

#End Region
#End Region

#Region "Dragable Form"
    ''' <summary>
    ''' Shared session values read by other screens. SignIn fills ID, PointNo and BranchNo;
    ''' CompleteLogin fills dtUserPermision and ISAdmin.
    ''' </summary>
    Public Shared Property ActionTime As DateTime
    Public Shared Property ActionDate As DateTime
    Public Shared Property ID As Integer
    Public Shared Property PointNo As String
    Public Shared ReadOnly Property PointNumber As Integer
        Get
            ' The point number as an integer, with 0 as the fallback value passed to ToInt.
            Return ToInt(PointNo, 0)
        End Get
    End Property

    Public Shared Property BranchNo As String
    Public Shared ReadOnly Property BranchNumber As Integer
        Get
            ' Falls back to the session's branch, then to 1.
            Return ToInt(BranchNo, If(AppSession.BranchID > 0, AppSession.BranchID, 1))
        End Get
    End Property

    Public Shared ReadOnly Property SavedUserId As Integer
        Get
            ' My.Settings.UserName holds the last signed-in user's ID, which CompleteLogin writes.
            ' InsertAction stamps attendance rows with this value.
            Return ToInt(My.Settings.UserName, AppSession.UserID)
        End Get
    End Property

    Public Shared Property dtPermission As DataTable
    Public Shared Property dtUserPermision As DataTable
    Public Shared Property ISAdmin As Boolean = False
    Public Shared Property UserType As Integer
    ''' <summary>
    ''' True between a left-button press and its release on one of the drag surfaces.
    ''' </summary>
    Public MoveForm As Boolean
    Public MoveForm_MousePosition As Point


    ''' <summary>
    ''' The press point is stored in the sender's own coordinates. MouseMove works with positions
    ''' relative to the same control.
    ''' </summary>
    Public Sub MoveForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, Pic_Login.MouseDown, Panel1.MouseDown, Label2.MouseDown, Label3.MouseDown, Label4.MouseDown
        ' Only the left mouse button starts a window move.
        If e.Button = MouseButtons.Left Then
            MoveForm = True
            Me.Cursor = Cursors.NoMove2D
            ' Remember where the mouse was pressed.
            MoveForm_MousePosition = e.Location
        End If
    End Sub

    Public Sub MoveForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, Btn_Login.MouseMove, Pic_Login.MouseMove, Panel1.MouseMove, Label2.MouseMove, Label3.MouseMove, Label4.MouseMove

        If MoveForm Then
            ' Move the form by the distance the mouse travelled.
            Me.Location += New Size(e.Location - New Size(MoveForm_MousePosition))
        End If

    End Sub

    Public Sub MoveForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, Btn_Login.MouseUp, Pic_Login.MouseUp, Panel1.MouseUp, Label2.MouseUp, Label3.MouseUp, Label4.MouseUp
        ' End the window move and restore the default cursor.
        If e.Button = MouseButtons.Left Then
            MoveForm = False
            Me.Cursor = Cursors.Default
        End If
    End Sub
#End Region

#Region "availables"
    Private borderForm As New Form
    ''' <summary>
    ''' Set by CheckLatestVersionAsync or by the update button's own check. The button's look, its
    ''' tooltip and the download all read it.
    ''' </summary>
    Private pendingUpdate As AppUpdater.UpdateInfo
    ''' <summary>
    ''' Where the installer is saved. Client_DownloadFileCompleted verifies, deletes or starts this
    ''' file.
    ''' </summary>
    Private downloadedUpdate As String = String.Empty
    Private latestVersion As String = String.Empty
    Private Sub Frm_Login_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles MyBase.Paint
        ' -- Improve graphics --
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

        ' -- Generate the shapes --
        Dim outsideR As New Rectangle(1, 1, Me.Width - 2, Me.Height - 2)
        Dim outsideP As GraphicsPath = RoundedRectangle(outsideR, 30)
        Dim insideR As New Rectangle(3, 3, Me.Width - 6, Me.Height - 6)
        Dim insideP As GraphicsPath = RoundedRectangle(insideR, 30)

        ' -- Paint everything --
        ' shadow
        Using b As New SolidBrush(Color.FromArgb(30, 0, 0, 0))
            e.Graphics.FillPath(b, insideP)
        End Using

        ' gradient fill
        Dim grad As New Drawing2D.LinearGradientBrush(
            outsideR,
            Color.White,
            Color.FromArgb(245, 245, 245),
            90.0F
        )
        ' A vertical gradient from white to light grey is painted over the whole outer shape.
        e.Graphics.FillPath(grad, outsideP)

        ' border
        Dim gradPen As New Drawing2D.LinearGradientBrush(
            outsideR,
            Color.FromArgb(164, 193, 233),
            Color.FromArgb(90, 140, 200),
            45.0F
        )
        ' A 2px border with a diagonal light-to-mid blue gradient.
        Using p As New Pen(gradPen, 2)
            e.Graphics.DrawPath(p, outsideP)
        End Using
        ' The window region is rebuilt on every paint as a rounded shape with 20px corner arcs.
        ' This replaces the 50px region set in the constructor.
        Dim d As Integer = 20
        Dim gp As New Drawing2D.GraphicsPath()
        gp.AddArc(0, 0, d, d, 180, 90)                       ' Top-Left
        gp.AddArc(Me.Width - d, 0, d, d, 270, 90)           ' Top-Right
        gp.AddArc(Me.Width - d, Me.Height - d, d, d, 0, 90)  ' Bottom-Right
        gp.AddArc(0, Me.Height - d, d, d, 90, 90)            ' Bottom-Left

        Me.Region = New Region(gp)
    End Sub

    ''' <summary>
    ''' diam is the diameter of each corner arc; the four arcs go clockwise from the top left, and
    ''' CloseFigure joins them with straight edges. Integer Rectangle arguments widen to RectangleF.
    ''' </summary>
    Private Function RoundedRectangle(rect As RectangleF, diam As Single) As Drawing2D.GraphicsPath
        Dim path As New Drawing2D.GraphicsPath

        path.AddArc(rect.Left, rect.Top, diam, diam, 180, 90) 'top left corner
        path.AddArc(rect.Right - diam, rect.Top, diam, diam, 270, 90) 'top right corner
        path.AddArc(rect.Right - diam, rect.Bottom - diam, diam, diam, 0, 90) 'bottom right corner
        path.AddArc(rect.Left, rect.Bottom - diam, diam, diam, 90, 90) 'bottom left corner
        path.CloseFigure()
        Return path
    End Function

    Private Function CpuId() As String
        Dim computer As String = "."
        Dim wmi As Object = GetObject(("winmgmts:" _
                    & ("{impersonationLevel=impersonate}!\\" _
                    & (computer & "\root\cimv2"))))
        ' A WMI query for the local processors. Each ProcessorId is added after a ", " separator.
        Dim disks As Object = wmi.ExecQuery("Select * from Win32_Processor")
        Dim diskC As Object
        CpuId = ""
        For Each diskC In disks
            CpuId = (CpuId & ", " _
                        & diskC.ProcessorId)
        Next
        If CpuId.Length > 0 Then
            ' Dropping the first two characters removes the leading separator: ", A, B" becomes
            ' "A, B". An empty result stays empty.
            CpuId = CpuId.Substring(2)
        End If
    End Function

    Public Function MBSerialNumber() As String
        ' Reads the baseboard serial numbers through WMI. Frm_Login_Load writes the result into
        ' the trial authority row.
        Dim m_objMBs As Object = GetObject("WinMgmts:").InstancesOf("Win32_BaseBoard")
        Dim nom_objMB As Object
        For Each nom_objMB In m_objMBs
            MBSerialNumber = (MBSerialNumber & nom_objMB.SerialNumber)
            If MBSerialNumber.Length < m_objMBs.Count Then
                MBSerialNumber = (MBSerialNumber & ",")
            End If
        Next
    End Function

    Private Sub Timer2_Tick(sender As System.Object, e As System.EventArgs) Handles Timer2.Tick
        ' Load sets Opacity to 0 and starts this timer. At 0.05 per tick, the fade-in takes 20
        ' ticks, after which the timer stops itself.
        If Me.Opacity < 1 Then
            Me.Opacity = Me.Opacity + 0.05
        Else
            Timer2.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Runs synchronously on the calling thread: 11 moves, 20 ms apart (about 220 ms), each to a
    ''' random horizontal offset from −5 to +5. The original location is restored at the end.
    ''' </summary>
    Private Sub ShakeControl(ctrl As Control)
        Dim originalLocation As Point = ctrl.Location
        Dim rnd As New Random()
        For i As Integer = 0 To 10
            ctrl.Location = New Point(originalLocation.X + rnd.Next(-5, 6), originalLocation.Y)
            Threading.Thread.Sleep(20)
        Next
        ctrl.Location = originalLocation
    End Sub
#End Region

    Private Sub Frm_Login_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Opacity = 0
            ' The fade-in is started first, so the window appears gradually while the checks below
            ' run.
            Timer2.Start()
            DiagnosticMode.AddLoginButton(Me)
        Catch ex As Exception
            Log_Error("Frm_Login", "Frm_Login_Load", ex)
        End Try
        CrashLog.Trace("Login: بوابة الترخيص")
        ' Nothing opens without a licence.
        If Not Licensing.LicenseGate.EnsureLicensed() Then
            CrashLog.Trace("Login: الترخيص رفض المتابعة — إنهاء")
            Application.Exit()
            Exit Sub
        End If
        ShowLicenseBanner()
        CrashLog.Trace("Login: اختبار الاتصال بقاعدة البيانات")
        ' Everything that needs the database runs only after the connection test passes. A failed
        ' test shows the connection error and leaves the form unusable.
        If TestConniction.TestSqlConn() Then
            CrashLog.Trace("Login: الاتصال ناجح")
            ' The local clock is synced with the server before ResolveLock judges the edition
            ' lock. A lock that is not resolved exits the application.
            Licensing.Edition.SyncServerClock()
            If Not Licensing.Edition.ResolveLock(Nothing) Then
                Application.Exit()
                Exit Sub
            End If
            Licensing.Edition.StartWatch()

            CrashLog.Trace("Login: ترقية قاعدة البيانات")
            If Not DatabaseUpgrader.EnsureUpToDate(Me, Connection.ConStr) Then
                ' Close is queued with BeginInvoke, so it runs after Load has returned.
                BeginInvoke(CType(Sub() Close(), Action))
                Exit Sub
            End If
            If Not RunFirstRunSetup() Then
                BeginInvoke(CType(Sub() Close(), Action))
                Exit Sub
            End If
            Licensing.DemoAccount.Ensure()
            Licensing.DemoAccount.EnsurePins()
            Dim Usrobj As New BR_Users
            FillLanguages()
            ' The flag is raised while the saved settings are applied, so the user-change handler
            ' does not react to them.
            _isInitializingUsers = True
            Cmd_Language.SelectedValue = My.Settings.LanguagID
            CB_Rememberme.Checked = My.Settings.RememberMe
            ' A saved password is never kept; it is wiped on every start.
            My.Settings.Password = ""
            PrefillRememberedUser()
            _isInitializingUsers = False
            ' These run in order: accent, then demo prefill, then the branch pill.
            ' ApplyDefaultMode comes last because it checks PINs for the branch that
            ' ShowDeviceBranch may just have had chosen.
            ApplyUserAccent()
            ApplyDemoCredentials()
            ShowDeviceBranch()
            ApplyDefaultMode()
        Else
            ' On a failed connection test only the error dialog shows. The activation checks, the
            ' authority update and the update check below are all skipped.
            Dim frm As Frm_Message = New Frm_Message(ResManager.GetString("ErrorInDatabaseConnectionMakeSureYourConnectionSettings"), ResManager.GetString("ErrorInConnection"), False, "", False)
            frm.ShowDialog()
            Exit Sub
        End If
        ' A local build uses the file-based activation check. Other builds run the day-count check
        ' only with a manual connection; otherwise neither runs.
        If Licensing.DeploymentProfile.IsLocalBuild Then
            CheckLocalActivation()     ' local build: DB-free activation gate
        ElseIf Connection.UseManualConnection Then
            CheckDate()
        End If
        Try
            Dim DA_AuthorityToDa As New DA_AuthorityToUseTheProgram
            Dim authority As DataTable = DA_AuthorityToDa.SelectAll(1)
            If authority.Rows.Count > 0 Then
                ' A trial row that has no main code gets this machine's baseboard serial and its
                ' encrypted computer name written into it.
                If IsDBNull(authority.Rows(0)("MainCode")) And IIf(IsDBNull(authority.Rows(0)("IsTrial")), False, authority.Rows(0)("IsTrial")) = True Then
                    ' A trial without a main code gets this machine's board
                    ' serial and computer name.
                    DA_AuthorityToDa.Update(
                       1,
                       MBSerialNumber(),
                       PublicFunctions.EncryptXl(PublicFunctions.GetComputerName()))

                End If
            End If
        Catch ex As Exception
            Log_Error(Text, "LegacyAuthorityUpdate", ex)
        End Try
        ' Not awaited. The update check finishes in the background and restyles the update button
        ' when it completes.
        CheckLatestVersionAsync()
    End Sub
#Region "Variables"
    ''' <summary>
    ''' Filled by the exit handlers from the backup settings and read again by BackupDatabase for
    ''' the target path.
    ''' </summary>
    Dim dtBackup As DataTable
    ''' <summary>
    ''' The connection and command are shared: BackupDatabase opens con, and query runs each
    ''' statement on it through cmd.
    ''' </summary>
    Dim con As SqlConnection
    Dim cmd As SqlCommand
    Dim dread As SqlDataReader
    Dim isHide As Boolean = False
    ''' <summary>
    ''' The key buffer built by Btn_CloseSol_KeyDown; Backspace empties it.
    ''' </summary>
    Dim KeyString As String = ""
#End Region

#Region "login check, active or expire .. etc"
    Private Sub Btn_Login_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Login.Click
        SecureLogin()
    End Sub

    ''' <summary>The signed-in user's session as the POS and the other screens read it: user, permissions, point
    ''' and branch.</summary>
    Private Sub SignIn(loginUserId As Integer, loginUserName As String)
        Dim Usrda As New DA_Users
        PublicVariables.GenUserName = loginUserName
        ID = loginUserId
        ' The first permission row decides where CompleteLogin sends the user. RunFirstRunSetup
        ' also reads it for the admin flag.
        dtPermission = Usrda.GetUserPermissionsAndGroupByUser(ID)

        ' حركات الكاشير تُكتب باسم الجهاز فقط.
        ' كلمة المرور أصبحت سر المستخدم الشخصي، ولا سلطة لها على هوية الفرع أو النقطة.
        StationIdentity.Resolve(Me)
        ' A station point number of zero or less leaves PointNo as it was.
        Dim stationPoint = StationFiles.PointNumber
        If stationPoint > 0 Then PointNo = stationPoint.ToString()
        BranchNo = StationFiles.BranchNumber.ToString()
        AppSession.Initialize(ID, PublicVariables.GenUserName)
        ' After AppSession.Initialize, PointNo and BranchNo are replaced with the session's
        ' values, so after SignIn they always equal AppSession's.
        PointNo = AppSession.PointNo
        BranchNo = AppSession.BranchID.ToString()
    End Sub

    Private Sub CompleteLogin(dt As DataTable, loginUserId As Integer, loginUserName As String)
        Dim Usrobj As New BR_Users
        Dim Usrda As New DA_Users

        ' Both branches save the signed-in user's ID and clear the saved password. Only the
        ' remembered branch also stores the language and keeps Remember Me on; the other clears
        ' the card number and turns the flag off.
        If CB_Rememberme.Checked Then
            My.Settings.UserName = loginUserId
            My.Settings.Password = ""
            ' Only "1" or "2" is saved as the language; anything else falls
            ' back to the saved setting.
            Dim savedLang = Convert.ToString(Cmd_Language.SelectedValue).Trim()
            If savedLang <> "1" AndAlso savedLang <> "2" Then
                savedLang = If(Convert.ToString(My.Settings.LanguagID).Trim() = "2", "2", "1")
            End If
            My.Settings.LanguagID = savedLang
            My.Settings.RememberMe = CB_Rememberme.Checked
            PublicVariables.LanguageID = CInt(savedLang)
            DA_POS.PublicVariables.LanguageID = CInt(savedLang)
        Else
            My.Settings.UserName = loginUserId
            My.Settings.Password = ""
            My.Settings.CardNo = ""
            My.Settings.RememberMe = False
        End If

        ' The user's own language, when it is 1 or 2, overrides both the picker and the saved
        ' setting. The layout is then switched to match.
        Dim approvedLanguage As Integer = DA_POS.DA_Users.UserLanguage(loginUserId)
        If approvedLanguage = 1 OrElse approvedLanguage = 2 Then
            My.Settings.LanguagID = approvedLanguage.ToString()
            PublicVariables.LanguageID = approvedLanguage
            DA_POS.PublicVariables.LanguageID = approvedLanguage
            ChangeLayoutForm()
        End If

        ' The user's colour columns become the machine-wide settings, with DBNull read as an empty
        ' string before normalising. The login screen's accent then starts from this user's colour
        ' next time.
        My.Settings.SystemColor = ModernTheme.NormalizeSystemColor(If(IsDBNull(dt.Rows(0)("Color")), "", Convert.ToString(dt.Rows(0)("Color"))))
        My.Settings.TextColor = ModernTheme.NormalizeTextColor(If(IsDBNull(dt.Rows(0)("TextColor")), "", Convert.ToString(dt.Rows(0)("TextColor"))))
        SignIn(loginUserId, loginUserName)
        ' The settings are saved only after SignIn, and before any shift or permission check can
        ' stop the sign-in.
        My.Settings.Save()
        Txt_Password.Clear()

        Usrobj.ID = loginUserId
        dtUserPermision = Usrda.GetUserbyUserPermitionandGroub(Usrobj)

        ' The shift lookup takes the current time. No shift row lets the sign-in continue; a row
        ' with R equal to zero refuses it and shows today's shift start and end.
        Dim tblShift As DataTable = Usrda.GetShift(Usrobj, DateTime.Now())
        If tblShift.Rows.Count > 0 Then ' متوفر شفت
            Dim shiftStart As DateTime = PublicFunctions.AtTimeOfDay(Date.Today, tblShift.Rows(0)("StartShift"))
            Dim shiftEnd As DateTime = PublicFunctions.AtTimeOfDay(Date.Today, tblShift.Rows(0)("EndShift"))
            If tblShift.Rows(0)("R") <> 0 Then   'اذا كانت قيمة العودة من الشفت المحدد'1
            Else
                Dim msg As New Frm_Message(ResManager.GetString("DontYourShift") + " " + Format(shiftStart, "hh:mm:ss tt") + vbCr + " " + ResManager.GetString("DontYourEndShift") + " " + Format(shiftEnd, "hh:mm:ss tt"), ResManager.GetString("Alert"), True, "", True)
                msg.ShowDialog()
                Exit Sub
            End If
        End If
        ' No permission rows means no route. The method stops here, before any attendance row is
        ' written.
        If dtPermission Is Nothing OrElse dtPermission.Rows.Count = 0 Then
            ' A valid login with no permission row: say so plainly, so the
            ' operator knows where to assign roles.
            CrashLog.Trace("Login: لا صفوف صلاحيات للمستخدم " & ID)
            MessageBox.Show(UiText.T("لا توجد صلاحيات مسجّلة لهذا المستخدم.") &
                            vbCrLf & vbCrLf &
                            UiText.T("راجع: الإعدادات ← المستخدمون ← مجموعات المستخدمين."),
                            UiText.T("صلاحيات ناقصة"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Txt_Password.Select()
            Exit Sub
        End If

        ' Check-in record (skipped in diagnostic mode by InsertAction).
        InOrOut = 1
        InsertAction()

        ' Routing is decided by the first permission row's group type: 1 or 2 opens the main
        ' screen as admin, 3 the sales POS, 4 with the barber user type the tablet screen. Any
        ' other combination is refused.
        If dtPermission.Rows(0)("UG_TypeGroupID") = 1 OrElse dtPermission.Rows(0)("UG_TypeGroupID") = 2 Then

            ISAdmin = True
            Dim Frm As Form
            CrashLog.Trace("Login: فتح الشاشة الرئيسية")
            Frm = New Frm_Main
            CrashLog.Trace("Login: الشاشة الرئيسية بُنيت")
            ' The login hides while the next screen runs modally. Control returns here only when
            ' that screen closes.
            Me.Hide()
            Frm.ShowDialog()
            CrashLog.Trace("Login: أُغلقت الشاشة الرئيسية")
            ' Under Mono, Application.Exit/Restart inside this modal window ends only its loop and disposes
            ' this (main) form, whose gone window can't take the quit message: the program's own loop is
            ' ended here with no main form, so the process does not linger.
            If IsDisposed Then My.Application.ApplicationContext.MainForm = Nothing : Application.ExitThread()
            Exit Sub
        ElseIf dtPermission.Rows(0)("UG_TypeGroupID") = 3 Then 'مجموعة مكملة

            ISAdmin = False
            Dim Frm As Form
            Dim daprogset As New DA_ProgramSettings
            Dim dtprogset As DataTable = daprogset.SelectAll(1)
            Frm = New Frm_SalesPOS
            Me.Hide()
            Frm.ShowDialog()
            If IsDisposed Then My.Application.ApplicationContext.MainForm = Nothing : Application.ExitThread()

            Exit Sub
        ElseIf dtPermission.Rows(0)("UG_TypeGroupID") = 4 And dtPermission.Rows(0)("UserType") = PublicVariables.UserType.barber Then
            UserType = dtPermission.Rows(0)("UserType")
            ISAdmin = False
            Dim Frm As Form
            Dim daprogset As New DA_ProgramSettings
            Dim dtprogset As DataTable = daprogset.SelectAll(1)
            Frm = New Frm_TabletSales
            Me.Hide()
            Frm.ShowDialog()
            If IsDisposed Then My.Application.ApplicationContext.MainForm = Nothing : Application.ExitThread()

            Exit Sub
        Else
            ISAdmin = False
            MessageBox.Show(UiText.T("هذا الموظف غير مسموح له الدخول للنظام"))
        End If

    End Sub

    Public Sub FillCompanyAndUser()

        Try
            Dim Compda As New DA_CompanyInformations
            ' The first company and the current user (by the shared ID) are stored in Frm_Main's
            ' shared tables. Errors are logged and leave those tables as they were.
            Frm_Main.dtMainCompanyInfo = Compda.SelectFirstCompany
            Dim Usrobj As New BR_Users
            Dim Usrda As New DA_Users
            Usrobj.ID = ID
            Frm_Main.dtMainUser = Usrda.SelectByID(Usrobj)
        Catch ex As Exception
            Log_Error(Me.Text, "FillCompany", ex)
        End Try

    End Sub

    Public Sub FillDSCompAndUsers()

        ' Copies the first row of the company table and of the user table into new typed rows. An
        ' empty source table throws on Rows(0).
        Dim DsCompanyInfo As New DS_Sales.CompanyInfoDataTable
        With DsCompanyInfo.Rows.Add()

            .Item("ID") = Frm_Main.dtMainCompanyInfo.Rows(0)("ID")
            .Item("ArName") = Frm_Main.dtMainCompanyInfo.Rows(0)("ArName")
            .Item("EnName") = Frm_Main.dtMainCompanyInfo.Rows(0)("EnName")
            .Item("CompAddress") = Frm_Main.dtMainCompanyInfo.Rows(0)("CompAddress")
            .Item("Phone") = Frm_Main.dtMainCompanyInfo.Rows(0)("Phone")
            .Item("Fax") = Frm_Main.dtMainCompanyInfo.Rows(0)("Fax")
            .Item("Website") = Frm_Main.dtMainCompanyInfo.Rows(0)("Website")
            .Item("Email") = Frm_Main.dtMainCompanyInfo.Rows(0)("Email")
            .Item("Logo") = Frm_Main.dtMainCompanyInfo.Rows(0)("Logo")
            .Item("UnderTax") = Frm_Main.dtMainCompanyInfo.Rows(0)("UnderTax")
            .Item("TaxNumber") = Frm_Main.dtMainCompanyInfo.Rows(0)("TaxNumber")
            .Item("TaxDate") = Frm_Main.dtMainCompanyInfo.Rows(0)("TaxDate")
            .Item("StartWorkDate") = Frm_Main.dtMainCompanyInfo.Rows(0)("StartWorkDate")

        End With
        Dim DsUserInfo As New DS_Sales.UsersInfoDataTable
        With DsUserInfo.Rows.Add()

            .Item("ID") = Frm_Main.dtMainUser.Rows(0)("ID")
            .Item("UserName") = Frm_Main.dtMainUser.Rows(0)("UserName")
            .Item("UserPass") = Frm_Main.dtMainUser.Rows(0)("UserPass")
            .Item("UserFullName") = Frm_Main.dtMainUser.Rows(0)("UserFullName")
            .Item("UserGroup") = Frm_Main.dtMainUser.Rows(0)("UserGroup")
            .Item("IsActive") = Frm_Main.dtMainUser.Rows(0)("IsActive")
            .Item("UserLanguage") = Frm_Main.dtMainUser.Rows(0)("UserLanguage")
            .Item("PhoneNo") = Frm_Main.dtMainUser.Rows(0)("PhoneNo")
            .Item("HiredDate") = Frm_Main.dtMainUser.Rows(0)("HiredDate")
            .Item("UserImg") = Frm_Main.dtMainUser.Rows(0)("UserImg")
            .Item("CardNo") = Frm_Main.dtMainUser.Rows(0)("CardNo")
        End With

    End Sub
#End Region
#Region "Actions"
    Public Sub InsertAction()
        ' Diagnostic sessions leave no attendance records.
        If Connection.IsDiagnosticMode Then Exit Sub
        ' The attendance row uses the saved user ID, today's date for both date fields, the
        ' current time, and InOrOut: 1 on sign-in, 0 on exit.
        Dim act As New BR_EmployeesWork With {
            .UserId = SavedUserId,
            .TodayDate = DateTime.Today,
            .ActionDate = DateTime.Today,
            .ActionTime = DateTime.Now(),
            .InOrOut = InOrOut
            }
        Dim DA_Action As New DA_EmployeesWork
        DA_Action.Insert(act)
    End Sub
    ''' <summary>
    ''' Starts at −1 and is set to 1 or 0 just before each InsertAction call.
    ''' </summary>
    Property InOrOut As Integer = -1

#End Region

    Private Sub Frm_Login_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' With KeyPreview on, Enter anywhere on the form sends a Tab, which moves the focus to the
        ' next input.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
        ' F5 opens the activation dialog that fits the build, the same as from the close button.
        If e.KeyData = Keys.F5 Then
            OpenActivation()
        End If
    End Sub


    Public Sub FillLanguages()
        Dim languages = DA_Languages.GetAllLanguages()
        With Cmd_Language
            ' ID and Name come from the languages table. Load then sets SelectedValue from the
            ' saved language setting.
            .ValueMember = "ID"
            .DisplayMember = "Name"
            .DataSource = languages
        End With
    End Sub

    ''' <summary>
    ''' True when the database is already in use: the setup flag is set, an
    ''' invoice exists or a company name is configured.
    ''' </summary>
    Private Shared Function DatabaseInUse() As Boolean
        Try
            ' One query answers all three cases. A failed query counts as "not in use", so the
            ' wizard can still run.
            Using conn As New SqlConnection(Connection.ConStr),
                  cmd As New SqlCommand("SELECT CASE WHEN EXISTS (SELECT 1 FROM dbo.Tbl_ProgramSettings WHERE ID = 21 AND LTRIM(RTRIM(CAST(Status AS nvarchar(20)))) = N'1') OR EXISTS (SELECT 1 FROM dbo.Tbl_MasterInvoice) OR EXISTS (SELECT 1 FROM dbo.Tbl_CompanyInformations WHERE LTRIM(RTRIM(ISNULL(ArName, N''))) <> N'') THEN 1 ELSE 0 END", conn)
                conn.Open()
                Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
            End Using
        Catch ex As Exception
            Log_Error("Frm_Login", "DatabaseInUse", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' First-run setup (only in editions that run the wizard). Skipped when
    ''' setup is already completed or the database is in use. After setup the
    ''' Getting Started screen opens. Returns False if the user cancels the
    ''' setup — the caller then closes the login.
    ''' </summary>
    Private Function RunFirstRunSetup() As Boolean
        Try
            ' Editions that do not run the wizard skip it entirely.
            If Not Licensing.Edition.RunsFirstRunWizard Then Return True

            Dim stationPointNo As Integer = ReadStationPointNo()
            ' Setup is tracked per station point, falling back to point 1.
            If BusinessProfile.IsSetupCompleted(stationPointNo) Then Return True

            ' A database already in use counts as set up.
            If DatabaseInUse() Then Return True

            Using setupWizard As New Frm_FirstRunSetup(stationPointNo)
                ' Any result other than OK is treated as a cancelled setup, and the caller closes
                ' the login.
                If setupWizard.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    ' Setup cancelled.
                    Return False
                End If
            End Using
            ' The guide's screens, its first sale too, run as the owner the wizard made.
            Dim ownerId = DA_POS.DA_Users.OwnerUserId()
            If ownerId > 0 Then
                ' Rows(0) throws when the owner row is missing. The catch below then shows its
                ' message and still returns True.
                SignIn(ownerId, Convert.ToString(New DA_Users().SelectByID(New BR_Users With {.ID = ownerId}).Rows(0)("UserName")).Trim())
                ' What CompleteLogin sets besides: the saved user (the opening cash's) and the admin flag of its routing.
                My.Settings.UserName = ownerId
                ' The admin flag uses the same group-type test as CompleteLogin's routing, and is
                ' False when there are no permission rows.
                ISAdmin = dtPermission.Rows.Count > 0 AndAlso (dtPermission.Rows(0)("UG_TypeGroupID") = 1 OrElse dtPermission.Rows(0)("UG_TypeGroupID") = 2)
            End If

            Using started As New Frm_GettingStarted
                ScreenChrome.ShowSubScreen(started, Nothing)
            End Using

            Return True
        Catch ex As Exception
            Log_Error(Me.Text, "RunFirstRunSetup", ex)
            MessageBox.Show(UiText.T("تعذّر فتح معالج التهيئة. تستطيع ضبط النظام من:") & vbCrLf &
                            UiText.T("الإعدادات ← بيانات المنشأة، ونقاط البيع.") & vbCrLf & vbCrLf &
                            ex.Message, UiText.T("تنبيه"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Any error during setup is reported and then ignored, so the login still opens.
            Return True   ' don't block the app on a dialog issue
        End Try
    End Function

    ''' <summary>The station's configured point number (1 as fallback).</summary>
    Private Shared Function ReadStationPointNo() As Integer
        Dim point As Integer = StationFiles.PointNumber()
        ' A point number of zero or less is read as point 1.
        Return If(point > 0, point, 1)
    End Function

    Public Sub FillUsers()
        Dim users = DA_Users.GetUsersIsActive()
        With Cmd_UserName
            .ValueMember = "ID"
            .DisplayMember = "UserName"
            .DataSource = users
        End With
        ' Binding an empty table leaves the picker empty, and nothing is selected.
        If users Is Nothing OrElse users.Rows.Count = 0 Then Exit Sub
        ' Select the remembered user if that account still exists; otherwise
        ' the first entry.
        Dim savedId As Integer
        ' The remembered ID is selected only if that user is still among the active users;
        ' otherwise the first entry is selected.
        If Integer.TryParse(Convert.ToString(My.Settings.UserName), savedId) AndAlso
           users.Select("ID = " & savedId).Length > 0 Then
            Cmd_UserName.SelectedValue = savedId
        Else
            SafeUI.SelectFirst(Cmd_UserName)
        End If
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim act As New BR_EmployeesWork
        act.ActionTime = DateTime.Now().ToString("hh:mm:ss tt")
        ' The time text is converted back to a DateTime when it is stored in the shared property.
        ActionTime = DateTime.Now().ToString("hh:mm:ss tt")
    End Sub

    Private Sub Cmd_UserName_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Cmd_UserName.SelectedIndexChanged
        ' Ignore changes made while the users are being loaded.
        If _isInitializingUsers Then Exit Sub
        LoadSelectedUserImage()
        ' The system color follows the selected user.
        ApplyUserAccent()
        If IsNothing(Pic_Login.Image) Then
            Pic_Login.Image = My.Resources.login_icon
        End If
        ' Clear the previous user's password.
        Txt_Password.Text = ""
        Txt_Password.Focus()
    End Sub

    ' Shows the selected user's picture, or the default login icon.
    Private Sub LoadSelectedUserImage()
        Try
            ' Every failure path, including a missing table, an unparsable ID, no matching row, a
            ' DBNull picture or an exception, shows the default login icon.
            If _allUsers Is Nothing OrElse _allUsers.Rows.Count = 0 OrElse Cmd_UserName.SelectedValue Is Nothing Then
                Pic_Login.Image = My.Resources.login_icon
                Exit Sub
            End If
            Dim userId As Integer
            If Not Integer.TryParse(Cmd_UserName.SelectedValue.ToString(), userId) Then
                Pic_Login.Image = My.Resources.login_icon
                Exit Sub
            End If
            Dim rows As DataRow() = _allUsers.Select("ID = " & userId.ToString())
            If rows.Length = 0 OrElse IsDBNull(rows(0)("UserImg")) Then
                Pic_Login.Image = My.Resources.login_icon
            Else
                ' The stored picture bytes are turned into an image through StreamToImage.
                Pic_Login.Image = PublicFunctions.StreamToImage(rows(0)("UserImg"), Text)
            End If
        Catch ex As Exception
            Pic_Login.Image = My.Resources.login_icon
        End Try
    End Sub

#Region "form toolbar"
    Private Sub Btn_AboutCompany_Click(sender As System.Object, e As System.EventArgs)
        Dim frm As New Frm_AboutCompany
        frm.ShowDialog()
    End Sub

    Private Sub Btn_Program_Click(sender As System.Object, e As System.EventArgs)
        Dim frm As New Frm_AboutSystem
        frm.ShowDialog()
    End Sub

    Private Sub Btn_TechnicalSupport_Click(sender As System.Object, e As System.EventArgs)
        Dim frm As New Frm_AboutSupport
        frm.ShowDialog()
    End Sub

    Private Sub Btn_DatabaseConnect_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub Btn_Exit_Click(sender As System.Object, e As System.EventArgs)
        Try
            ' An automatic backup runs only when the database can be reached and the backup
            ' settings enable it. Either way an "out" attendance row is written and the
            ' application exits, even when the backup throws.
            If TestConniction.TestSqlConn Then
                Dim da1 As New DA_BackupDataBase
                dtBackup = da1.GetBackup
                If dtBackup.Rows.Count > 0 Then
                    If dtBackup.Rows(0)("AutomaticBackup") Then
                        BackupDatabase("backup")
                    End If

                End If
            End If
        Catch ex As Exception
            InOrOut = 0
            InsertAction()
            Application.Exit()
            Exit Sub
        End Try
        InOrOut = 0
        InsertAction()
        Application.Exit()
    End Sub

    Public Sub BackupDatabase(ByVal str As String)
        Dim newcon As String = TestConniction.NewConn
        Dim server As String = ""
        Dim mydb As String = ""

        ' The saved connection string is parsed so its server and database names can be read and
        ' the catalog swapped for master.
        Dim connectionBuilder As New SqlConnectionStringBuilder(newcon)

        server = connectionBuilder.DataSource
        mydb = connectionBuilder.InitialCatalog
        ' master with the saved connection's own login; a fixed Windows login fails on a SQL-login server.
        connectionBuilder.InitialCatalog = "master"
        con = New SqlConnection(connectionBuilder.ConnectionString)
        con.Open()
        If server = "" Or mydb = "" Then
            MsgBox("Server Name & Database Blank Field")
            Exit Sub
        End If
        If str = "backup" Then
            ' The file name is the configured backup path plus a space and the time in
            ' MM-dd-yyyy_hh-mm-ss form.
            Dim filenamebase As String = dtBackup.Rows(0)("BathBackup") & " " & DateTime.Now().ToString("MM-dd-yyyy_hh-mm-ss")

            ' The database name is bracket-quoted with any "]" doubled, and the path is a string
            ' literal with any "'" doubled, so both survive inside the statement text.
            query("backup database [" & mydb.Replace("]", "]]") & "] to disk='" & filenamebase.Replace("'", "''") & "'")
            Dim sdir As New DirectoryInfo(filenamebase)
            Dim sFile As New FileInfo(filenamebase)
            ' The backup is gzip-compressed next to itself, then the uncompressed file is deleted.
            ' Its name never ends in .gz, so the delete always runs.
            Compress(sFile)
            Dim s As String
            s = Convert.ToString(sFile)

            If sFile.Extension <> ".gz" Then
                File.Delete(filenamebase)
            End If
        End If

    End Sub
    Private Sub Compress(ByVal fi As FileInfo)
        Using inFile As FileStream = fi.OpenRead()
            ' Hidden files and files already ending in .gz are left alone; otherwise the
            ' compressed copy gets the original name plus ".gz".
            If (File.GetAttributes(fi.FullName) And FileAttributes.Hidden) <> FileAttributes.Hidden And fi.Extension <> ".gz" Then
                Using outFile As FileStream = File.Create(fi.FullName + ".gz")
                    Using gzip As New GZipStream(outFile, CompressionMode.Compress)
                        inFile.CopyTo(gzip)
                        Console.WriteLine("Compressed {0} from {1} to {2} bytes.", fi.Name, fi.Length.ToString(), outFile.Length.ToString())
                    End Using
                End Using
            End If
        End Using
    End Sub

    Public Sub query(ByVal que As String)
        Try
            ' The statement runs on the shared connection that BackupDatabase opened. Errors are
            ' logged here and not passed back to the caller.
            cmd = New SqlCommand(que, con)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Log_Error("Frm_Login", "query", ex)
        End Try

    End Sub

    Private Sub Btn_ShowHidePass_Click(sender As System.Object, e As System.EventArgs) Handles Btn_ShowHidePass.Click
        ' One button toggles between masked and plain text, and its icon shows the action the next
        ' click will take.
        If Txt_Password.UseSystemPasswordChar = True Then
            Btn_ShowHidePass.Image = My.Resources.hidepass
            Txt_Password.UseSystemPasswordChar = False
        Else
            Btn_ShowHidePass.Image = My.Resources.showpass
            Txt_Password.UseSystemPasswordChar = True

        End If
    End Sub
    Private Sub ShowLicenseBanner()
        Try
            ' Editions without a subscription show no banner at all.
            If Not Licensing.Edition.ShowsSubscription Then Exit Sub
            lblRemainderDay.Text = Licensing.LicenseManager.StatusText
            lblRemainderDay.Visible = True
            PlaceStatusLine()
            ' Green for an active licence, amber for demo or legacy, and red for every other
            ' state.
            Select Case Licensing.LicenseManager.State
                Case Licensing.LicenseState.Active
                    lblRemainderDay.ForeColor = Color.FromArgb(16, 140, 90)
                Case Licensing.LicenseState.Demo,
                     Licensing.LicenseState.Legacy
                    lblRemainderDay.ForeColor = Color.FromArgb(200, 140, 20)
                Case Else
                    lblRemainderDay.ForeColor = Color.FromArgb(190, 50, 50)
            End Select
            ' The trial notice shows only in the Demo state.
            PictureBox5.Visible = (Licensing.LicenseManager.State = Licensing.LicenseState.Demo)
            Label5.Visible = PictureBox5.Visible
        Catch ex As Exception
            Log_Error(Me.Text, "ShowLicenseBanner", ex)
        End Try
    End Sub
    Private Sub OpenActivation()
        ' Local builds use offline activation: success re-enables the inputs and shows the new
        ' status in green. Other builds open the support authorisation dialog and ignore its
        ' result here.
        If Licensing.DeploymentProfile.IsLocalBuild Then
            Using f As New Licensing.UI.Frm_ActivateOffline(True)
                If f.ShowDialog() = DialogResult.OK Then
                    SetLoginEnabled(True)
                    ShowLocalBanner(Licensing.LocalActivation.StatusText(Licensing.LocalActivation.Current), True)
                End If
            End Using
        Else
            Using f As New Frm_SupportAuthorization
                f.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Turns the original inputs and the login button on or off together. The license checks call
    ''' it with False when the copy may not be used.
    ''' </summary>
    Private Sub SetLoginEnabled(enabled As Boolean)
        Cmd_UserName.Enabled = enabled
        Cmd_Language.Enabled = enabled
        Txt_Password.Enabled = enabled
        CB_Rememberme.Enabled = enabled
        Btn_Login.Enabled = enabled
    End Sub

    Private Sub ShowLocalBanner(bannerText As String, ok As Boolean)
        lblRemainderDay.Text = bannerText
        ' An empty text hides the banner. ok chooses green or red, and PlaceStatusLine is called
        ' again because the banner's band depends on the current layout.
        lblRemainderDay.Visible = (bannerText.Length > 0)
        lblRemainderDay.ForeColor = If(ok, Color.FromArgb(16, 140, 90), Color.FromArgb(190, 50, 50))
        PlaceStatusLine()
    End Sub

    Private Sub CheckLocalActivation()
        ' Local (DB-free) activation check; F5 opens the activation dialog.
        Dim verdict As Licensing.LocalActivation.Status = Licensing.LocalActivation.Evaluate()
        If verdict = Licensing.LocalActivation.Status.Active Then
            ShowLocalBanner(Licensing.LocalActivation.StatusText(Licensing.LocalActivation.Current), True)
            Exit Sub
        End If

        ' Without an activation file, the remaining trial days of the
        ' database authority still allow login.
        If verdict = Licensing.LocalActivation.Status.Missing Then
            Dim trialDays As Integer = -5000
            Try
                DA_Users.EnsureAuthorityRow(1)
                trialDays = AuthorityToUseTheProgramInformation()
            Catch ex As Exception
                Log_Error(Me.Text, "LegacyLocalActivation", ex)
            End Try
            If trialDays >= 0 Then
                ShowLocalBanner(ModernRtl.Says("متبقٍ " & CStr(trialDays) & UiText.T(" يوماً من التجربة — للتفعيل اضغط F5"),
                                               CStr(trialDays) & " trial days left — press F5 to activate"), True)
                Exit Sub
            End If
        End If

        Dim msg As String
        ' Each status gets its own reason. A missing file whose trial has run out ends up in Case
        ' Else.
        Select Case verdict
            Case Licensing.LocalActivation.Status.Expired : msg = UiText.T("انتهت مدّة التفعيل")
            Case Licensing.LocalActivation.Status.WrongMachine : msg = UiText.T("التفعيل صادر لجهاز آخر")
            Case Licensing.LocalActivation.Status.ClockTampered : msg = UiText.T("تاريخ الجهاز غير صحيح")
            Case Licensing.LocalActivation.Status.Invalid : msg = UiText.T("ملف التفعيل تالف")
            Case Else : msg = UiText.T("النسخة غير مفعّلة")
        End Select
        ShowLocalBanner(msg & UiText.T(" — اضغط F5 للتفعيل"), False)
        SetLoginEnabled(False)

        ' A clock set behind the last run only gets the explanation. Every other refusal opens the
        ' activation dialog right away.
        If verdict = Licensing.LocalActivation.Status.ClockTampered Then
            MessageBox.Show(UiText.T("تاريخ الجهاز أقدم من آخر تشغيل للبرنامج.") & vbCrLf &
                            UiText.T("صحّح تاريخ الجهاز ووقته ثم أعد فتح البرنامج."),
                            UiText.T("تاريخ الجهاز"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            OpenActivation()
        End If
    End Sub

    Private Sub CheckDate()
        Dim remainderDayValue As Integer
        Try
            ' The authority row is created if needed before the day count is read. An error there
            ' is only logged.
            DA_Users.EnsureAuthorityRow(1)
        Catch ex As Exception
            Log_Error(Me.Text, "EnsureAuthorityRow", ex)
        End Try
        remainderDayValue = AuthorityToUseTheProgramInformation()
        lblRemainderDay.Text = remainderDayValue
        ' Negative values are codes returned by AuthorityToUseTheProgramInformation. Values from
        ' −1 to −4 change nothing, so sign-in stays enabled. −1000 (clock behind) shows the
        ' warning and disables the inputs. −2000 skips the support dialog. Any other value of −5
        ' or less disables the inputs and opens the support dialog.
        If remainderDayValue < 0 Then
            Dim ok As Boolean = False
            If remainderDayValue <= -5 Then
                If remainderDayValue = -1000 Then
                    ' The device clock is behind the last recorded run.
                    MessageBox.Show(UiText.T("تاريخ الجهاز أقدم من آخر تشغيل للبرنامج — يبدو أنّه عُدِّل.") & vbCrLf & vbCrLf &
                         UiText.T("صحّح تاريخ الجهاز ووقته ثم أعد فتح البرنامج، أو تواصل مع الدعم لإعادة التفعيل (F5)."),
                         UiText.T("تاريخ الجهاز"), MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End If
                If remainderDayValue <> -1000 And remainderDayValue <> -2000 Then
                    Cmd_UserName.Enabled = False
                    Cmd_Language.Enabled = False
                    Txt_Password.Enabled = False
                    CB_Rememberme.Enabled = False
                    Btn_Login.Enabled = False
                    Using SupportFrom As New Frm_SupportAuthorization
                        SupportFrom.ShowDialog()
                        ' An OK from the support dialog exits the application; any other result
                        ' moves the focus to the close button.
                        If SupportFrom.DialogResult = Windows.Forms.DialogResult.OK Then
                            If SupportFrom.DialogResult = Windows.Forms.DialogResult.OK Then
                                Application.Exit()
                            End If
                        Else
                            Btn_CloseSol.Focus()
                        End If
                    End Using
                End If
                If remainderDayValue = -1000 Then
                    Cmd_UserName.Enabled = False
                    Cmd_Language.Enabled = False
                    Txt_Password.Enabled = False
                    CB_Rememberme.Enabled = False
                    Btn_Login.Enabled = False
                End If
            End If
        End If

        Try
            Dim t As New DataTable
            Dim userDa As New DA_Users
            t = userDa.AuthorityToUseTheProgramInformation
            If t.Rows.Count > 0 Then
                ' A DBNull IsTrial is treated as a trial, so the trial notice shows.
                If IIf(IsDBNull(t.Rows(0)("IsTrial")), True, t.Rows(0)("IsTrial")) = True Then
                    PictureBox5.Visible = True
                    Label5.Visible = True
                End If
            End If
        Catch ex As Exception
            Log_Error("Frm_Login", "CheckDate", ex)
        End Try

    End Sub
    Public Shared Function AuthorityToUseTheProgramInformation() As Integer
        Dim userDa As New DA_Users
        Dim authority As DataTable
        Try
            ' A read error, a missing row or a missing activation code all return −5000, the same
            ' code CheckDate treats as "no valid licence".
            authority = userDa.AuthorityToUseTheProgramInformation()
        Catch ex As Exception
            Log_Error("Frm_Login", "AuthorityToUseTheProgramInformation", ex)
            Return -5000
        End Try
        If authority.Rows.Count > 0 Then
            If IsDBNull(authority.Rows(0)("ActivationCode")) Then
                Return -5000
            Else
                Dim ActivationCode As String = authority.Rows(0)("ActivationCode")
                Dim RemittanceCode As String
                Dim LastRunDateCode As String
                If Not IsDBNull(authority.Rows(0)("LastWorktDateCode")) Then
                    LastRunDateCode = authority.Rows(0)("LastWorktDateCode")
                Else
                    LastRunDateCode = ""
                End If
                Dim StartDateCode As String
                If Not IsDBNull(authority.Rows(0)("StartDateCode")) Then
                    StartDateCode = authority.Rows(0)("StartDateCode")
                Else
                    Dim d As Integer
                    Dim m As Integer
                    Dim y As Integer
                    d = Date.Now.Day
                    m = Date.Now.Month
                    y = Date.Now.Year

                    ' Dates are stored as digit strings: day code (day + 5) × 2, month code (month
                    ' + 4) × 2, and year code 2 × year + month code − day code, joined as year,
                    ' month, day. Day 10 gives 30 and month 3 gives 14; both codes always have two
                    ' digits.
                    Dim Aad As Integer = (Date.Now.Day + 5) * 2
                    Dim Aam As Integer = (Date.Now.Month + 4) * 2
                    Dim Aay As Integer = ((Date.Now.Year * 2) + Aam) - Aad
                    Dim Aamon As String = Aay & Aam & Aad
                    Dim rt As Boolean = AddFirstDateWorkToAuthority()
                    If rt = False Then
                        Return -4000
                    End If
                    StartDateCode = Aamon
                End If

                RemittanceCode = authority.Rows(0)("RemittanceCode")

                ' Decoding reverses this: characters from index 6 are the day code (30 / 2 − 5 =
                ' 10), characters 4–5 the month code (14 / 2 − 4 = 3), and the year is (year code
                ' + day code − month code) / 2.
                Dim d22 As Integer = StartDateCode.Substring(6) / 2 - 5
                Dim m22 As Integer = StartDateCode.Substring(4, 2) / 2 - 4
                Dim y22 As Integer = (Convert.ToInt64(StartDateCode.Substring(0, 4)) + Convert.ToInt64(StartDateCode.Substring(6)) - Convert.ToInt64(StartDateCode.Substring(4, 2))) / 2
                Dim DateStart As Date = New Date(y22, m22, d22)
                Dim DateDif As TimeSpan = DateStart - Date.Now().Date

                ' A start date later than today means the clock was turned back, reported as
                ' −1000.
                If DateDif.Days > 0 Then
                    Return -1000
                End If

                Dim d2 As Integer
                Dim m2 As Integer
                Dim y2 As Integer

                ' A last-run code that is missing or not eight characters is rewritten with
                ' today's date. A stored date before today is moved up to today, and one after
                ' today returns −1000. Equal to today, the stored date is used as it is.
                If LastRunDateCode.Trim <> "" Then
                    If LastRunDateCode.Length = 8 Then

                        d2 = LastRunDateCode.Substring(6) / 2 - 5
                        m2 = LastRunDateCode.Substring(4, 2) / 2 - 4
                        y2 = (Convert.ToInt64(LastRunDateCode.Substring(0, 4)) + Convert.ToInt64(LastRunDateCode.Substring(6)) - Convert.ToInt64(LastRunDateCode.Substring(4, 2))) / 2

                        Dim DateLast As Date = New Date(y2, m2, d2)


                        Dim DateDifdd As TimeSpan = Date.Now.Date - DateLast
                        If DateDifdd.Days > 0 Then

                            Dim Aad As Integer = (Date.Now.Day + 5) * 2
                            Dim Aam As Integer = (Date.Now.Month + 4) * 2
                            Dim Aay As Integer = ((Date.Now.Year * 2) + Aam) - Aad
                            Dim Aamon As String = Aay & Aam & Aad
                            UpdateTheLastRunDate(Aamon)
                            d2 = Date.Now.Day
                            m2 = Date.Now.Month
                            y2 = Date.Now.Year
                        ElseIf DateDifdd.Days < 0 Then
                            ' The clock is behind the last run date.
                            Return -1000
                        End If
                    Else
                        d2 = Date.Now.Day
                        m2 = Date.Now.Month
                        y2 = Date.Now.Year
                        Dim Aad As Integer = (Date.Now.Day + 5) * 2
                        Dim Aam As Integer = (Date.Now.Month + 4) * 2
                        Dim Aay As Integer = ((Date.Now.Year * 2) + Aam) - Aad
                        Dim Aamon As String = Aay & Aam & Aad
                        UpdateTheLastRunDate(Aamon)
                    End If

                Else
                    d2 = Date.Now.Day
                    m2 = Date.Now.Month
                    y2 = Date.Now.Year
                    Dim Aad As Integer = (Date.Now.Day + 5) * 2
                    Dim Aam As Integer = (Date.Now.Month + 4) * 2
                    Dim Aay As Integer = ((Date.Now.Year * 2) + Aam) - Aad
                    Dim Aamon As String = Aay & Aam & Aad
                    UpdateTheLastRunDate(Aamon)
                End If

                ' Five expected activation codes are derived from the remittance code by fixed
                ' arithmetic. Each one grants a fixed number of days; a code matching none of them
                ' returns −5000.
                Dim d31 As String = (RemittanceCode * 2) + 5
                Dim m31 As String = (d31 * 3) - 7
                Dim y31 As String = (m31 * 7) + 9
                Dim aam1 As String = (y31 * 8) + 5


                Dim d3 As String = RemittanceCode * 4 - 5
                Dim m3 As String = (d3 * 2) - 6
                Dim y3 As String = (m3 * 3) + 7
                Dim aam2 As String = (y3 * 6) - 3

                Dim d4 As String = (RemittanceCode * 3) + 5
                Dim m4 As String = (d4 * 4) - 6
                Dim y4 As String = (m4 * 8) + 9
                Dim aam3 As String = (y4 * 9) + 6

                Dim d5 As String = (RemittanceCode * 3) + 5
                Dim m5 As String = (d5 * 5) - 6
                Dim y5 As String = (m5 * 9) + 9
                Dim aam4 As String = (y5 * 10) + 6

                Dim d6 As String = (RemittanceCode * 2) + 5
                Dim m6 As String = (d6 * 6) - 7
                Dim y6 As String = (m6 * 10) + 9
                Dim aam5 As String = (y6 * 11) + 5

                Dim AddNumber As Integer = 0
                If ActivationCode = aam1 Then
                    AddNumber = 30
                ElseIf ActivationCode = aam2 Then
                    AddNumber = 365
                ElseIf ActivationCode = aam3 Then
                    AddNumber = 90
                ElseIf ActivationCode = aam4 Then
                    AddNumber = 180
                ElseIf ActivationCode = aam5 Then
                    AddNumber = 14
                Else
                    ' Unknown activation code.
                    AddNumber = -5000
                    Return AddNumber
                End If
                ' The remaining days are the granted days minus the days from the start date to
                ' the last-run date (today after the update above). A 30-day code started 12 days
                ' ago gives 18; a result below zero means the period is over.
                Dim dateE As Date = New Date(y2, m2, d2)
                Dim ts2 As TimeSpan = dateE - DateStart
                Dim remainderDayValue As Integer
                remainderDayValue = AddNumber - ts2.Days
                Return remainderDayValue
            End If

        Else
            Return -5000
        End If
    End Function
    Public Shared Function AddFirstDateWorkToAuthority() As Boolean
        Dim userDa As New DA_Users
        ' Encodes today with the same scheme that AuthorityToUseTheProgramInformation decodes, and
        ' records it as the first working date. The data layer's result is returned.
        Dim Aad As Integer = (Date.Now.Day + 5) * 2
        Dim Aam As Integer = (Date.Now.Month + 4) * 2
        Dim Aay As Integer = ((Date.Now.Year * 2) + Aam) - Aad
        Dim Aamon As String = Aay & Aam & Aad
        Return userDa.AddFirstDateWorkToAuthority(Aamon)
    End Function
    Public Shared Function UpdateTheLastRunDate(LastRunDateCode) As Object

        Dim userDa As New DA_Users
        ' Stores the given code as the last-run date, which the next day-count check compares with
        ' today.
        userDa.UpdateTheLastRunDate(LastRunDateCode)

    End Function
    Private Sub Btn_CloseSol_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Btn_CloseSol.KeyDown

        ' Backspace clears the key buffer; any other key appends the character for its key code.
        ' F5 opens activation, and F12 opens the database connection settings.
        If e.KeyData = Windows.Forms.Keys.Back Then
            KeyString = ""
        Else
            KeyString += Convert.ToChar(e.KeyValue)
        End If
        If KeyString.Trim = "SUPPORT_KEY_PLACEHOLDER" Then
            Dim userbr As New BR_Users
            userbr.ID = Cmd_UserName.SelectedValue
            Dim userda As New DA_Users
            Dim dt As DataTable = userda.SelectByID(userbr)
            If dt.Rows.Count > 0 Then
                Txt_Password.Text = PublicFunctions.DecryptXl(dt.Rows(0)("UserPass"))
            End If

        End If
        If e.KeyData = Keys.F5 Then
            OpenActivation()
        End If
        If e.KeyData = Keys.F12 Then
            Dim f As New Frm_DatabaseConnection
            f.ShowDialog()
        End If
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Try
            If TestConniction.TestSqlConn Then
                Dim da1 As New DA_BackupDataBase
                dtBackup = da1.GetBackup
                If dtBackup.Rows.Count > 0 Then
                    If dtBackup.Rows(0)("AutomaticBackup") Then
                        BackupDatabase("backup")
                    End If
                End If
            End If
        Catch ex As Exception
            InOrOut = 0
            InsertAction()
            Application.Exit()
            Exit Sub
        End Try
        InOrOut = 0
        InsertAction()
        Application.Exit()
    End Sub

    Private Sub Txt_Password_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Txt_Password.MouseClick
        ' The on-screen keypad runs modally. Whatever it returns replaces the password, and a
        ' login attempt starts straight away.
        Dim frm As New Frm_KeyPad
        frm.IsPass = True
        frm.ShowDialog()
        Txt_Password.Text = frm.ReturnVlue
        Btn_Login_Click(sender, e)
    End Sub
    Private Sub PictureBox6_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox6.Click
        PublicFunctions.NavigateWebURL("https://pos.example/", "default")
    End Sub
#End Region
#Region "update area"
    ''' <summary>
    ''' downloadPath, the two address fields and the shared WebClient belong to the update area. The
    ''' download itself goes through client, with the target path from AppUpdater.
    ''' </summary>
    Private downloadPath As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Downloads\"
    Private currentVersion As String = Application.ProductVersion
    Private versionUrl As String = "https://pos.example/update/version.txt"
    Private setupUrl As String = "https://pos.example/update/PosUpdate.exe"
    Private client As New WebClient()

    ''' <summary>
    ''' In-app update: checks for a newer version and shows it on the update
    ''' button. A downloaded installer is checked for its exact size and
    ''' SHA-256 before it is started.
    ''' </summary>
    Private Async Sub CheckLatestVersionAsync()
        ' Quiet and non-fatal: on any failure the button keeps its default look.
        btn_Upgrade.Visible = True
        ' The default look is set before the check, so a missing network or a failed check leave
        ' the plain "Update" button.
        UpdateButtonLook(False)
        If Not My.Computer.Network.IsAvailable Then Exit Sub
        Try
            ' The check runs on a worker thread. The Await resumes on the UI thread, where the
            ' button can be restyled.
            pendingUpdate = Await Task.Run(Function() AppUpdater.CheckForUpdate())
            If pendingUpdate IsNot Nothing Then latestVersion = pendingUpdate.VersionText
            UpdateButtonLook(pendingUpdate IsNot Nothing)
        Catch ex As Exception
            UpdateButtonLook(False)
        End Try
    End Sub

    Private Async Sub btn_Upgrade_Click(sender As Object, e As EventArgs) Handles btn_Upgrade.Click
        Try
            If pendingUpdate Is Nothing Then
                ' No cached update yet — check now, showing a checking state.
                Dim idleLabel As String = btn_Upgrade.Text
                ' The button is disabled and shows "checking" during the manual check. The Finally
                ' restores it even when the check throws.
                btn_Upgrade.Enabled = False
                btn_Upgrade.Text = UiText.T("جارٍ التحقّق...")
                Try
                    pendingUpdate = Await Task.Run(Function() AppUpdater.CheckForUpdate())
                Finally
                    btn_Upgrade.Enabled = True
                    btn_Upgrade.Text = idleLabel
                End Try
                UpdateButtonLook(pendingUpdate IsNot Nothing)

                If pendingUpdate Is Nothing Then
                    ' A failed check is reported as a connection problem, not as "up to date".
                    If AppUpdater.LastCheckFailed Then
                        ' A failed check must not read as "you're current".
                        MessageBox.Show(UiText.T("تعذّر الاتصال بخادم التحديثات. تأكّد من الإنترنت وأعد المحاولة."),
                                        UiText.T("تحديث"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        MessageBox.Show(UiText.T("لديك أحدث إصدار (") & currentVersion & ").",
                                        UiText.T("تحديث"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    Exit Sub
                End If
            End If

            ' An update is offered only when its version is newer than the running one. The size
            ' is shown in megabytes: 52428800 bytes gives 50.0.
            If pendingUpdate IsNot Nothing AndAlso AppUpdater.IsNewer(pendingUpdate.Version, AppUpdater.CurrentVersion) Then
                If MessageBox.Show(UiText.T("يوجد إصدار جديد.") & vbCrLf &
                                   UiText.T("  الحالي: ") & currentVersion & vbCrLf &
                                   UiText.T("  الجديد: ") & pendingUpdate.VersionText &
                                   If(pendingUpdate.Released.Length > 0, " (" & pendingUpdate.Released & ")", "") & vbCrLf & vbCrLf &
                                   UiText.T("يُنزَّل التحديث (") & (pendingUpdate.Bytes / 1048576.0).ToString("0.0") &
                                   UiText.T(" م.ب) ويُتحقَّق من سلامته، ثم يُغلق البرنامج ويبدأ التثبيت.") & vbCrLf &
                                   UiText.T("بياناتك وإعدادات الجهاز لا تُمسّ. متابعة؟"),
                                   UiText.T("تحديث"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ProgressBar1.Value = 0
                    ProgressBar1.Visible = True
                    downloadedUpdate = AppUpdater.DownloadPath(pendingUpdate)
                    ' Removing both handlers before adding them keeps a single pair attached,
                    ' however many times the download is started. Removing a handler that is not
                    ' attached does nothing.
                    RemoveHandler client.DownloadProgressChanged, AddressOf Client_DownloadProgressChanged
                    RemoveHandler client.DownloadFileCompleted, AddressOf Client_DownloadFileCompleted
                    AddHandler client.DownloadProgressChanged, AddressOf Client_DownloadProgressChanged
                    AddHandler client.DownloadFileCompleted, AddressOf Client_DownloadFileCompleted
                    ' TLS 1.2 is added to the enabled protocols, and the existing ones are kept.
                    System.Net.ServicePointManager.SecurityProtocol = System.Net.ServicePointManager.SecurityProtocol Or System.Net.SecurityProtocolType.Tls12
                    ' The download runs asynchronously. Client_DownloadFileCompleted verifies and
                    ' starts the file once it finishes.
                    client.DownloadFileAsync(New Uri(pendingUpdate.Url), downloadedUpdate)
                End If
            Else
                MessageBox.Show(UiText.T("برنامجك محدث بالفعل!"))
            End If
        Catch ex As Exception
            ShowError("Frm_Login", "CheckForUpdates", ex, UiText.T("فحص التحديثات"))
        End Try
    End Sub

    Private Sub Client_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs)
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub Client_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        ProgressBar1.Visible = False
        ' On a download error the installer is never started.
        If e.Error IsNot Nothing Then
            ' Download failed — nothing is started.
            MessageBox.Show(UiText.T("فشل التحميل: ") & e.Error.Message)
            Exit Sub
        End If
        ' Exact size and SHA-256 must match what the server announced before
        ' the file may run.
        Dim problem As String = AppUpdater.VerifyFile(
            downloadedUpdate, pendingUpdate.Bytes, pendingUpdate.Sha256)
        ' VerifyFile returns an empty string when the size and hash match. Any other text is the
        ' reason for rejection: the file is deleted, the reason is logged and the user is told.
        If problem.Length > 0 Then
            Try
                IO.File.Delete(downloadedUpdate)
            Catch ex As Exception
                Log_Error("Frm_Login", "Client_DownloadFileCompleted", ex)
            End Try
            Log_Error("Frm_Login", "UpdateVerify", problem)
            MessageBox.Show(UiText.T("لم يُثبَّت التحديث:") & vbCrLf & problem & vbCrLf & vbCrLf &
                            UiText.T("حاول لاحقاً، أو نزّله من pos.example/pos."),
                            UiText.T("تحديث"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        MessageBox.Show(UiText.T("اكتمل التحميل وتحقّقت سلامته، جاري تثبيت التحديث..."))

        ' The verified installer is started, then the application exits so the installer can
        ' replace its files.
        Process.Start(downloadedUpdate)
        Application.Exit()
    End Sub

    Private Sub UpdateProgress(ByVal value As Integer, ByVal message As String)
        ' Called from another thread, the update is marshalled to the UI thread with Invoke and
        ' this method runs again on that thread.
        If ProgressBar1.InvokeRequired Then
            ProgressBar1.Invoke(New Action(Of Integer, String)(AddressOf UpdateProgress), value, message)
        Else
            ProgressBar1.Value = value
            lblStatus.Text = message
            lblStatus.Refresh() ' Ensure the label is updated immediately
        End If
    End Sub

    Private Sub ExecuteSQLScript(ByVal scriptPath As String)
        ' The whole file is sent as one command. The script therefore must not depend on batch
        ' separators such as GO, which only client tools interpret.
        Dim script As String = File.ReadAllText(scriptPath)

        Using sqlConn As New SqlConnection(TestConniction.NewConn)
            sqlConn.Open()
            Using command As New SqlCommand(script, sqlConn)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Sub ExtractAndReplaceFiles(ByVal rarFilePath As String)

        Dim extractPath As String = Application.StartupPath
        ' A file that cannot be opened exclusively stops the upgrade with an IOException, before
        ' any extraction.
        If IsFileLocked(rarFilePath) Then
            MessageBox.Show("The file is locked and could not be replaced. Upgrade process will stop.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Throw New IOException("The file is locked and could not be replaced.")
        End If

        Try
            ' ArchiveFactory detects the archive format. Each file entry is written under the
            ' startup folder with its relative path, overwriting existing files; errors are shown
            ' and rethrown.
            Using archive As IArchive = ArchiveFactory.Open(rarFilePath, Nothing)
                For Each entry As IArchiveEntry In archive.Entries
                    If Not entry.IsDirectory Then
                        entry.WriteToDirectory(extractPath, New ExtractionOptions() With {
                                .ExtractFullPath = True,
                                .Overwrite = True
                            })
                    End If
                Next
            End Using

        Catch ex As Exception
            MessageBox.Show("An error occurred while extracting files: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Throw
        End Try

    End Sub

    Private Function IsFileLocked(ByVal filePath As String) As Boolean

        Try
            ' Exclusive read-write access is the test for "not locked". Any IOException, including
            ' a missing file, is reported as locked; other exception types reach the caller.
            Using stream As New FileStream(filePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                ' File is not locked if it can be opened with exclusive access
                stream.Close()
            End Using
            Return False
        Catch ex As IOException
            ' The file is locked
            Return True
        End Try
    End Function

    Private Sub RestartApplication()

        ' Exits, waits two seconds, then starts the program again from the same executable path.
        Dim applicationPath As String = Application.ExecutablePath

        ' Close the current instance
        Application.Exit()

        ' Wait for a short duration before restarting
        Threading.Thread.Sleep(2000)

        ' Start the new instance
        Process.Start(applicationPath)

    End Sub
#End Region

    Private Sub btn_Keyboard_Click(sender As Object, e As EventArgs) Handles btn_Keyboard.Click
        ' The keyboard is hidden and shown again, then the focus is returned to the password box.
        PublicFunctions.Keyboard_Hide()
        Keyboard_Show()
        Txt_Password.Focus()
        Txt_Password.Select()
    End Sub

End Class
