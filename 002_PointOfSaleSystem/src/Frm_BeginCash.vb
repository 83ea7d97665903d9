''' <summary>
''' Lets the user enter the opening drawer cash for a shift at the logged-in point and user. On load
''' the form rebuilds itself into a themed grid, then asks the data layer for the current cash
''' session. When opened for a sale with a session already open, it closes at once. Otherwise a
''' session that is not closed is loaded for editing, and _ID holds its key. Saving checks the
''' amount against the user's OpenBalVal cap, then inserts when _ID is -1 or updates otherwise.
''' IsClosed1 marks a save or an already-open session, and FormClosing sets IsClosed for every other
''' close, so the caller can tell the two apart.
''' </summary>
Public Class Frm_BeginCash
    Dim Obj_BR_BeginCash As SELNOLOR.BR_BeginCash
    Dim Obj_DA_BeginCash As DA_POS.DA_BeginCash
    ''' <summary>
    ''' -1 means no session is loaded, so Btn_Save_Click inserts. A positive value comes from Load
    ''' or from Insert, so later saves update, and Shown skips the number pad.
    ''' </summary>
    Dim _ID As Integer = -1
    Public Sub New()

        ' Only a stored value of 1 selects Arabic; any other value falls back to English.
        If (My.Settings.LanguagID = 1) Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English

        End If

        ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Set by FormClosing only when IsClosed1 is still false, meaning the form was dismissed
    ''' without saving and without finding an open session.
    ''' </summary>
    Public Property IsClosed As Boolean = False

    Public Property IsClosed1 As Boolean = False

    ''' <summary>
    ''' The caller sets this before showing the form. Load clears it again, so the sale check runs
    ''' once per setting.
    ''' </summary>
    Public Property IsSale As Boolean = False

    Sub FillColor()
        ' The settings hold an ARGB integer. VB's implicit conversion turns the string back into
        ' the Integer that FromArgb takes.
        Btn_Save.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString())
        btn_Keyboard.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString())
        Btn_CloseSol.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString())
        Label19.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString())
        Label19.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString())
        Btn_Save.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString())
        btn_Keyboard.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString())
        Btn_CloseSol.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString())

    End Sub

    ' ── UI skin ───────────────────────────────────────────────────────────
    'Begin-shift dialog: opening drawer cash, single confirm button, the
    'keyboard icon is a small square secondary action. DateTimePicker1 is
    'taken out of the form, re-themed and placed in the grid.
    Private Sub ApplyBeginDesign()
        Try
            SuspendLayout()
            ' Remember whether the picker is visible before the controls are cleared.
            Dim pickerVisible = DateTimePicker1.Visible
            Controls.Clear()
            DialogParts.PrepareForm(Me, New Size(460, 340))
            Dim grid As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 6,
                .BackColor = ModernTheme.Surface, .Padding = New Padding(22, 12, 22, 16)}
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 64.0F))
            ' Row heights are caption 26, date 42, cash caption 30, amount entry 66, an empty
            ' spacer 16 and the save button 56.
            For Each h In {26, 42, 30, 66, 16, 56}
                grid.RowStyles.Add(New RowStyle(SizeType.Absolute, CSng(h)))
            Next
            grid.Controls.Add(DialogParts.Caption(Label2), 0, 0)
            grid.SetColumnSpan(Label2, 2)
            'Date input
            DateTimePicker1.Parent = Nothing
            DateTimePicker1.Dock = DockStyle.Fill
            DateTimePicker1.Margin = New Padding(0, 4, 0, 4)
            DateTimePicker1.Font = ModernTheme.GetFont(11, FontStyle.Bold)
            DateTimePicker1.Visible = pickerVisible
            grid.Controls.Add(DateTimePicker1, 0, 1)
            grid.SetColumnSpan(DateTimePicker1, 2)
            'Opening cash caption
            Dim LabelCash As New Label() With {
                .Text = UiText.T("المبلغ الموجود في الصندوق")}
            grid.Controls.Add(DialogParts.Caption(LabelCash), 0, 2)
            grid.SetColumnSpan(LabelCash, 2)
            'Cash amount — entry field with accent tint
            txt_begnCash.Parent = Nothing
            txt_begnCash.Dock = DockStyle.Fill
            txt_begnCash.Margin = New Padding(0, 4, 8, 4)
            txt_begnCash.Multiline = False
            txt_begnCash.BorderStyle = BorderStyle.FixedSingle
            txt_begnCash.TextAlign = HorizontalAlignment.Center
            txt_begnCash.Font = ModernTheme.GetFont(24, FontStyle.Bold)
            txt_begnCash.ForeColor = ModernTheme.Accent
            txt_begnCash.BackColor = ModernTheme.AccentSoft
            grid.Controls.Add(txt_begnCash, 0, 3)
            'On-screen keyboard toggle — compact icon-only secondary
            DialogParts.Secondary(btn_Keyboard)
            btn_Keyboard.Dock = DockStyle.Fill
            btn_Keyboard.Margin = New Padding(0, 4, 0, 4)
            btn_Keyboard.Text = String.Empty
            btn_Keyboard.BackgroundImage = Nothing
            btn_Keyboard.Image = LineIcons.Get_(LineIcons.Kind.Keyboard, 24, ModernTheme.TextPrimary)
            btn_Keyboard.TabStop = False
            grid.Controls.Add(btn_Keyboard, 1, 3)
            'Single begin-shift action
            DialogParts.Confirm(Btn_Save)
            Btn_Save.Dock = DockStyle.Fill
            Btn_Save.Margin = New Padding(0)
            Btn_Save.ImageList = Nothing
            Btn_Save.Image = Nothing
            Btn_Save.Text = UiText.T("بدء الوردية")
            Btn_Save.Font = ModernTheme.GetFont(13, FontStyle.Bold)
            grid.Controls.Add(Btn_Save, 0, 5)
            grid.SetColumnSpan(Btn_Save, 2)
            ' The header is added after the grid, so in docking order it is laid out before the
            ' Fill grid, which then takes the space left.
            Dim headerPanel = DialogParts.Header(UiText.T("بداية الصندوق"), Btn_CloseSol)
            Controls.Add(grid)
            Controls.Add(headerPanel)
            ResumeLayout(True)
        Catch ex As Exception
            ' Layout is resumed here too, so an exception does not leave the form suspended; the
            ' error is only logged and the form keeps whatever was already placed.
            ResumeLayout(True)
            Log_Error(Me.Name, "ApplyBeginDesign", ex)
        End Try
    End Sub

    Private Sub Frm_BeginCash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillColor()
        ApplyBeginDesign()
        txt_begnCash.Select()
        txt_begnCash.Focus()
        Dim currentSession As DA_POS.DA_BeginCash.CashSession
        ' The session is looked up by point number and saved user id, so each user at each point
        ' has its own opening cash.
        currentSession = DA_POS.DA_BeginCash.CurrentSession(Frm_Login.PointNumber, Frm_Login.SavedUserId)
        If IsSale Then
            IsSale = False
            ' In the sale path an open session needs no new entry, so the form closes with
            ' IsClosed1 set and FormClosing leaves IsClosed false.
            If currentSession.IsOpen Then
                IsClosed1 = True
                Me.Close()
            End If
        ElseIf currentSession.BeginID > 0 AndAlso currentSession.Status <> "Closed" Then
            txt_begnCash.Text = currentSession.BeginValue.ToString()
            _ID = currentSession.BeginID
            DateTimePicker1.Value = currentSession.BeginAt
        End If

    End Sub


    Private Sub Frm_BeginCash_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Load may already have closed or hidden the form, for example in the sale path; the pad
        ' is then not shown.
        If Not (Not Me.IsDisposed AndAlso Me.Visible) Then Exit Sub
        If _ID > 0 Then Exit Sub
        txt_begnCash.Focus()
        ' BeginInvoke defers the pad until the Shown handler has returned and the form has
        ' finished appearing.
        Me.BeginInvoke(New MethodInvoker(Sub()
                                             FieldAssist.ShowPad(txt_begnCash, False)
                                         End Sub))
    End Sub

    Private Sub txt_begnCash_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_begnCash.KeyDown
        ' Enter saves exactly as the button does, so the cap check runs for keyboard entry too.
        If e.KeyData = Keys.Enter Then
            Btn_Save_Click(sender, e)
        End If
    End Sub

    Private Sub Btn_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Save.Click
        Dim objBE As New SELNOLOR.BR_Users
        Dim objDA As New DA_POS.DA_Users
        objBE.ID = Frm_Login.ID
        Dim dt As DataTable = objDA.GetUserbyUserPermitionandGroub(objBE)

        ' With no permission row for the user, the cap check is skipped and any amount is saved.
        If dt.Rows.Count > 0 Then
            ' Cap check: a null or zero OpenBalVal means no limit. With a limit of 500, an entry
            ' of 600 is rejected and 500 is accepted. Text that cannot be read as a number counts
            ' as 0, so it always passes.
            If PublicFunctions.ToDouble(Me.txt_begnCash.Text) > IIf(IsDBNull(dt.Rows(0)("OpenBalVal")) = True, 0, dt.Rows(0)("OpenBalVal")) And IIf(IsDBNull(dt.Rows(0)("OpenBalVal")) = True, 0, dt.Rows(0)("OpenBalVal")) <> 0 Then
                ' The message states the cap value, so the user sees the limit they went over.
                Dim frm As New Frm_Message(" الرجاء ادخال قيمة اقل من او تساوي " & dt.Rows(0)("OpenBalVal"), ResManager.GetString("Add"), False, "", False)
                frm.ShowDialog()
                Exit Sub
            End If
        End If

        Obj_BR_BeginCash = New SELNOLOR.BR_BeginCash
        Obj_DA_BeginCash = New DA_POS.DA_BeginCash
        Try
            With Obj_BR_BeginCash
                .ID = _ID
                .PointID = Frm_Login.PointNumber
                ' The saved date is the current clock time; this save path does not read the
                ' picker's value.
                .OnDate = Date.Now
                .CashValue = PublicFunctions.ToDouble(Me.txt_begnCash.Text)
                .UserID = Frm_Login.SavedUserId
            End With

            If _ID = -1 Then
                ' Insert returns the new session id. Keeping it means a second save from this form
                ' updates that row.
                _ID = Obj_DA_BeginCash.Insert(Obj_BR_BeginCash, "SP_BeginCash")
            Else
                Obj_DA_BeginCash.Update(Obj_BR_BeginCash, "SP_BeginCash")
            End If
            ' IsClosed1 is set before Close so that FormClosing does not also mark the form as
            ' cancelled.
            IsClosed1 = True
            Me.Close()
        Catch ex As Exception
            ' On failure the form stays open with _ID unchanged, so the user can correct the
            ' amount and retry the same insert or update.
            ShowError(Me.Name, "Btn_Save_Click", ex, UiText.T("حفظ بداية الصندوق"))
        End Try
    End Sub

    Private Sub Frm_BeginCash_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Any close without a save or an already-open session, such as the close button or the
        ' window's own close, reports IsClosed = True.
        If Not IsClosed1 Then
            IsClosed = True
        End If
    End Sub

    Private Sub Btn_CloseSol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub


    Private Sub btn_Keyboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Keyboard.Click
        Keyboard_Hide()
        Keyboard_Show()
    End Sub
End Class
