Imports System.Data.SqlClient

''' <summary>
''' Diagnostic mode: a support session that reads another database (GeneralApp.Connection.EnterDiagnosticMode) without
''' saving settings, backups, migrations, attendance or station records. It is entered from the sign-in screen (a hidden
''' link that Ctrl+Shift+F12 reveals) and only while this installation's licence is in force; sign-in is still required,
''' against the users of that database. Every window of the session is marked.
''' </summary>
Public NotInheritable Class DiagnosticMode

    ''' <summary>
    ''' This is the Name of the link on the sign-in form, used both to avoid adding it twice and to
    ''' find it again.
    ''' </summary>
    Private Const ButtonName As String = "lnk_DiagnosticMode"
    ''' <summary>
    ''' The suffix is added to window titles. Decorate checks for it with EndsWith, so it appears
    ''' only once.
    ''' </summary>
    Private Shared ReadOnly Marker As String = "  —  " & UiText.T("وضع التشخيص (قراءة فقط)")
    ''' <summary>
    ''' This makes sure only one message filter is added, however often InstallHotkey is called.
    ''' </summary>
    Private Shared _installed As Boolean

    Private Sub New()
    End Sub

    'Ctrl+Shift+F12 anywhere in the program reveals the link on an open sign-in screen.
    Public Shared Sub InstallHotkey()
        If _installed Then Return
        _installed = True
        ' The filter sees each message of the application's message loop before it reaches any
        ' window.
        Application.AddMessageFilter(New HotkeyFilter())
    End Sub

    Public Shared Sub AddLoginButton(login As Frm_Login)
        ' Only the form's direct controls are checked by Name, so a second call on the same form
        ' adds nothing.
        If login Is Nothing OrElse login.Controls.ContainsKey(ButtonName) Then Return
        ' The link starts hidden, and only Reveal makes it visible.
        Dim link As New LinkLabel With {.Name = ButtonName, .Text = UiText.T("وضع التشخيص…"), .AutoSize = True,
                                        .Visible = False, .BackColor = Color.Transparent}
        ' The link is placed bottom-left from the form's current client height, and the
        ' Bottom|Left anchor keeps it there when the form resizes.
        link.Location = New Point(8, login.ClientSize.Height - 24)
        link.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        AddHandler link.LinkClicked, Sub() Enter(login)
        login.Controls.Add(link)
        link.BringToFront()
    End Sub

    'Marks a window of a diagnostic session in its title, once.
    Public Shared Sub Decorate(form As Form)
        ' Outside diagnostic mode this does nothing, so it can be called on any form.
        If form Is Nothing OrElse form.IsDisposed OrElse Not GeneralApp.Connection.IsDiagnosticMode Then Return
        If Not form.Text.EndsWith(Marker, StringComparison.Ordinal) Then form.Text &= Marker
    End Sub

    Private Shared Sub Reveal()
        ' Every open sign-in form that has the link gets it shown. Find searches direct children
        ' only, which is where AddLoginButton put it.
        For Each f As Form In Application.OpenForms
            Dim login = TryCast(f, Frm_Login)
            If login Is Nothing Then Continue For
            Dim found = login.Controls.Find(ButtonName, False)
            If found.Length > 0 Then found(0).Visible = True
        Next
    End Sub

    Private Shared Sub Enter(login As Frm_Login)
        Dim title = UiText.T("وضع التشخيص")
        ' Clicking again while already in diagnostic mode does nothing.
        If GeneralApp.Connection.IsDiagnosticMode Then Return
        ' The licence gate has already run on the sign-in screen; a blocked or unchecked licence opens no session.
        If Licensing.LicenseManager.IsBlocked Then
            MessageBox.Show(login, UiText.T("وضع التشخيص غير متاح: الترخيص غير سارٍ على هذا الجهاز."), title,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim cs = AskConnection(login, title)
        ' A cancelled dialog (Nothing) and blank input both stop here.
        If String.IsNullOrWhiteSpace(cs) Then Return
        Try
            ' A test open comes first, so a bad string or an unreachable server only shows an
            ' error and leaves the normal connection in place.
            Using con As New SqlConnection(cs)
                con.Open()
            End Using
        Catch ex As Exception
            MessageBox.Show(login, UiText.T("تعذّر الاتصال بقاعدة البيانات: ") & ex.Message, title,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try
        GeneralApp.Connection.EnterDiagnosticMode(cs)
        ' Only the database name goes to the trace, not the whole connection string.
        CrashLog.Trace("DiagnosticMode: entered (" & New SqlConnectionStringBuilder(cs).InitialCatalog & ")")
        ' Windows already open are marked now; windows opened later are marked only if Decorate is
        ' called for them.
        For Each f As Form In Application.OpenForms
            Decorate(f)
        Next
        Try
            ' The user list is reloaded from the chosen database, so sign-in is against its users.
            ' A failure is logged, but the session stays entered.
            login.FillUsers()
        Catch ex As Exception
            PublicFunctions.Log_Error("DiagnosticMode", "FillUsers", ex)
        End Try
        MessageBox.Show(login, UiText.T("دخلت وضع التشخيص. سجّل الدخول بمستخدم من قاعدة البيانات المختارة."), title,
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' This returns Nothing on cancel, otherwise the trimmed text, which may be empty. The text is
    ''' never saved.
    ''' </summary>
    Private Shared Function AskConnection(owner As Form, title As String) As String
        Using dlg As New Form
            dlg.Text = title
            dlg.StartPosition = FormStartPosition.CenterParent
            dlg.FormBorderStyle = FormBorderStyle.FixedDialog
            dlg.MinimizeBox = False : dlg.MaximizeBox = False : dlg.ShowInTaskbar = False
            dlg.ClientSize = New Size(520, 200)
            dlg.Font = ModernTheme.BodyFont
            Dim hint As New Label With {.Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(10, 8, 10, 0),
                                        .Text = UiText.T("سلسلة الاتصال بقاعدة البيانات المراد فحصها (لا تُحفظ):")}
            Dim box As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True}
            Dim ok As New Button With {.Text = UiText.T("دخول"), .Size = New Size(100, 32), .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {.Text = UiText.T("إلغاء"), .Size = New Size(100, 32), .DialogResult = DialogResult.Cancel}
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 46, .Padding = New Padding(8, 6, 8, 6),
                                                 .FlowDirection = FlowDirection.RightToLeft}
            bar.Controls.AddRange({cancel, ok})
            ' The box is added first, so its Fill takes the room between the hint and the button
            ' bar.
            dlg.Controls.Add(box) : dlg.Controls.Add(hint) : dlg.Controls.Add(bar)
            ' No AcceptButton is set, so Enter in the multiline box starts a new line instead of
            ' submitting.
            dlg.CancelButton = cancel
            If dlg.ShowDialog(owner) <> DialogResult.OK Then Return Nothing
            Return box.Text.Trim()
        End Using
    End Function

    Private NotInheritable Class HotkeyFilter
        Implements IMessageFilter

        Private Const WM_KEYDOWN As Integer = &H100

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            ' The low 16 bits of WParam hold the virtual-key code, which is 0x7B for F12.
            If m.Msg <> WM_KEYDOWN OrElse (CInt(m.WParam.ToInt64()) And &HFFFF) <> Keys.F12 Then Return False
            ' The modifiers must be exactly Ctrl+Shift; for example, Ctrl+Shift+Alt+F12 does not
            ' match.
            If Control.ModifierKeys <> (Keys.Control Or Keys.Shift) Then Return False
            Reveal()
            ' It always returns False, so the key still reaches the focused control; the filter
            ' only watches.
            Return False
        End Function
    End Class

End Class
