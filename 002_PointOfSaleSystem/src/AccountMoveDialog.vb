''' <summary>
''' Picks a new parent for an account, which moves together with its whole subtree,
''' or moves it to the root level. The dialog only returns the choice; the caller
''' performs the move.
''' </summary>
Public Class AccountMoveDialog
    Inherits Form

    ''' <summary>
    ''' The lookup searches accounts by name or code and exposes the picked account as SelectedId.
    ''' </summary>
    Private ReadOnly _lookup As New LookupBox
    Private ReadOnly _root As New CheckBox
    Private ReadOnly _status As New Label

    ''' <summary>Chosen new parent ID; Nothing = move to the root level.</summary>
    Public Property NewParentId As Integer?

    ''' <summary>
    ''' _id is the account being moved. Confirm uses it to reject choosing the account as its own
    ''' parent.
    ''' </summary>
    Private ReadOnly _id As Integer

    ''' <summary>
    ''' The row must provide AccountID, Code and NameAr. AccountID is read immediately, and the
    ''' others feed the heading.
    ''' </summary>
    Public Sub New(account As DataRow)
        _id = Convert.ToInt32(account("AccountID"))
        Text = UiText.T("نقل حساب")
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        ClientSize = New Size(520, 250)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        Dim rlf = PublicVariables.LanguageID <> Languages.English
        RightToLeft = If(rlf, Windows.Forms.RightToLeft.Yes, Windows.Forms.RightToLeft.No)
        RightToLeftLayout = rlf

        Dim body As New FlowLayoutPanel With {.Dock = DockStyle.Fill,
                                              .FlowDirection = FlowDirection.TopDown,
                                              .Padding = New Padding(16, 14, 16, 0),
                                              .WrapContents = False}
        body.Controls.Add(New Label() With {.AutoSize = True, .Font = ModernTheme.BodyBoldFont,
                                            .Text = UiText.T("نقل «") &
                                                 Convert.ToString(account("Code")) & " " &
                                                 Convert.ToString(account("NameAr")) &
                                                 UiText.T("» بفروعه إلى:")})
        _lookup.Kind = DA_POS.DA_Lookup.Kinds.Accounts
        _lookup.Width = 470
        _lookup.Placeholder = UiText.T("الحساب الأب الجديد: الاسم أو الرمز")
        ' The lookup copies the form's right-to-left setting, which was chosen from the language
        ' just above.
        _lookup.RightToLeft = RightToLeft
        _lookup.Margin = New Padding(0, 10, 0, 0)
        body.Controls.Add(_lookup)

        _root.Text = UiText.T("إلى المستوى الأعلى (بلا أب)")
        _root.AutoSize = True
        _root.Margin = New Padding(0, 10, 0, 0)
        ' Checking root only disables the lookup and does not clear it. Confirm tests _root first,
        ' so a lingering lookup selection is ignored.
        AddHandler _root.CheckedChanged, Sub() _lookup.Enabled = Not _root.Checked
        body.Controls.Add(_root)

        body.Controls.Add(New Label() With {
            .AutoSize = True, .MaximumSize = New Size(480, 0),
            .ForeColor = ModernTheme.TextSecondary, .Margin = New Padding(0, 10, 0, 0),
            .Text = UiText.T("الرموز لا تتغيّر، والقيود لا تتأثّر. الأب الطرفي بلا قيود يصير رئيسياً، وبين نوعين مختلفين يأخذ الحساب نوع أبيه إن لم تكن عليه قيود.")})

        _status.AutoSize = True : _status.ForeColor = ModernTheme.Danger
        _status.Margin = New Padding(0, 6, 0, 0)
        body.Controls.Add(_status)

        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 52,
                                                 .Padding = New Padding(14, 10, 14, 0),
                                                 .BackColor = ModernTheme.Surface}
        Dim apply As New Button With {.Text = UiText.T("نقل"), .Size = New Size(110, 32),
                                      .FlatStyle = FlatStyle.Flat,
                                      .BackColor = ModernTheme.Accent, .ForeColor = Color.White}
        apply.FlatAppearance.BorderSize = 0
        Dim cancel As New Button With {.Text = UiText.T("إلغاء"), .Size = New Size(100, 32),
                                       .FlatStyle = FlatStyle.Flat,
                                       .DialogResult = DialogResult.Cancel}
        AddHandler apply.Click, Sub() Confirm()
        buttons.Controls.AddRange({apply, cancel})
        ' Only CancelButton is set, so Esc cancels but Enter does not confirm; moving requires the
        ' Move button.
        CancelButton = cancel

        Controls.Add(body) : Controls.Add(buttons)
        ' Focus goes to the lookup's input once the dialog is shown, so typing starts a search
        ' immediately.
        AddHandler Shown, Sub() _lookup.Input.Focus()
    End Sub

    ''' <summary>
    ''' Checks run in order: root wins, then a lookup selection is required, then self is rejected.
    ''' Each failure writes to the status label and keeps the dialog open.
    ''' </summary>
    Private Sub Confirm()
        If _root.Checked Then
            NewParentId = Nothing
        ElseIf _lookup.SelectedId Is Nothing Then
            _status.Text = UiText.T("اختر الحساب الأب الجديد من نتائج البحث، أو «المستوى الأعلى».") : Return
        ElseIf _lookup.SelectedId.Value = _id Then
            _status.Text = UiText.T("اختر أباً غير الحساب نفسه.") : Return
        Else
            NewParentId = _lookup.SelectedId
        End If
        ' This line is reached only for root or a valid selection. NewParentId stays Nothing for
        ' root, and the caller reads it after OK.
        DialogResult = DialogResult.OK : Close()
    End Sub
End Class
