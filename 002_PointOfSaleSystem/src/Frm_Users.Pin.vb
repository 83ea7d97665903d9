' Builds and shows a modal dialog that sets, changes or removes the quick-login PIN of the user
' being edited on this form. For a user without a saved record, the chosen PIN is kept only in the
' form's _pendingPin field for the later user save. For an existing user, the PIN is written at
' once through DA_Users and traced with the acting session user. All controls are created in code
' and wired with lambdas that capture isNew and the two text boxes, and the Using block disposes
' the dialog when it closes.
Imports DA_POS

Partial Public Class Frm_Users
    Inherits Frm_Design

    Private Sub EditUserPin()
        ' An ID of zero or below marks a user not yet saved, so there is no stored row to hold a
        ' PIN; this flag decides every branch below.
        Dim isNew = (_ID <= 0)
        Using pinForm As New Form With {
            .Text = UiText.T("رمز الدخول السريع"),
            .StartPosition = FormStartPosition.CenterParent,
            .FormBorderStyle = FormBorderStyle.FixedDialog,
            .MinimizeBox = False,
            .MaximizeBox = False,
            .ClientSize = New Size(380, 250),
            .RightToLeft = RightToLeft.Yes,
            .RightToLeftLayout = True,
            .ShowInTaskbar = False,
            .BackColor = ModernTheme.Surface,
            .Font = ModernTheme.BodyFont
        }
            ' For a new user, a PIN counts as present only if one was chosen earlier and is still
            ' pending.
            Dim hasPin = (Not String.IsNullOrEmpty(_pendingPin))
            If Not isNew Then
                Try
                    ' For an existing user, the stored state replaces the pending value. If the
                    ' lookup throws, the error is shown and the dialog is not opened.
                    hasPin = DA_Users.HasPin(_ID)
                Catch ex As Exception
                    MessageBox.Show(Me, ex.Message, pinForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End Try
            End If

            ' The label is built once from the user name and hasPin, so it does not change while
            ' the dialog stays open.
            Dim lblInfo As New Label With {
                .Dock = DockStyle.Top,
                .Height = 54,
                .Padding = New Padding(14, 10, 14, 0),
                .ForeColor = ModernTheme.TextSecondary,
                .Text = Txt_UserName.Text & " — " & If(hasPin, UiText.T("له رمز حالياً."), UiText.T("بلا رمز حالياً.")) & vbCrLf & UiText.T("من 4 إلى 6 أرقام، فريد في فرع المستخدم.")
            }

            Dim txtPin1 As New TextBox With {.PasswordChar = "●"c, .MaxLength = 6, .Font = ModernTheme.GetFont(14.0F, FontStyle.Regular), .TextAlign = HorizontalAlignment.Center}
            Dim txtPin2 As New TextBox With {.PasswordChar = "●"c, .MaxLength = 6, .Font = ModernTheme.GetFont(14.0F, FontStyle.Regular), .TextAlign = HorizontalAlignment.Center}
            ' Both boxes drop any typed key that is neither a digit nor a control key such as
            ' Backspace; together with MaxLength 6, typing is limited to six digits.
            For Each pinBox In {txtPin1, txtPin2}
                AddHandler pinBox.KeyPress, Sub(s, e)
                                                If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
                                            End Sub
            Next

            ' One column with two rows, each holding a caption and its PIN box.
            Dim gridPin As TableLayoutPanel = ModernLayout.FieldGrid(1, 2, 42, False)
            gridPin.Dock = DockStyle.Top
            gridPin.Height = 90
            ModernLayout.Place(gridPin, 0, 0, New Label With {.Text = UiText.T("الرمز")}, txtPin1)
            ModernLayout.Place(gridPin, 0, 1, New Label With {.Text = UiText.T("تأكيد الرمز")}, txtPin2)

            Dim btnSave As New Button With {.Text = UiText.T("حفظ الرمز"), .Size = New Size(110, 34)}
            ' Clear is only enabled when a PIN currently exists, as judged by hasPin above.
            Dim btnClear As New Button With {.Text = UiText.T("إلغاء الرمز"), .Size = New Size(110, 34), .Enabled = hasPin}
            ' Close returns Cancel, so the dialog ends without touching _pendingPin or the stored
            ' PIN.
            Dim btnClose As New Button With {.Text = UiText.T("إغلاق"), .Size = New Size(90, 34), .DialogResult = DialogResult.Cancel}
            ModernLayout.Accent(btnSave)
            ModernLayout.Secondary(btnClear)
            ModernLayout.Secondary(btnClose)

            Dim pinBar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 52, .Padding = New Padding(10, 8, 10, 8), .FlowDirection = FlowDirection.RightToLeft}
            pinBar.Controls.AddRange(New Control() {btnSave, btnClear, btnClose})

            ' Save checks the length first and then the match. For example, "12" fails the length
            ' check even if it is confirmed, and "1234" against "1243" fails the match. Only after
            ' both checks does it branch on isNew.
            AddHandler btnSave.Click, Sub()
                                          If txtPin1.Text.Length < 4 Then
                                              MessageBox.Show(pinForm, UiText.T("الرمز من 4 إلى 6 أرقام."), pinForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                              Return
                                          End If
                                          If txtPin1.Text <> txtPin2.Text Then
                                              MessageBox.Show(pinForm, UiText.T("الرمز وتأكيده غير متطابقين."), pinForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                              Return
                                          End If
                                          ' Setting DialogResult closes the modal dialog; the PIN
                                          ' itself waits in _pendingPin until the user record is
                                          ' saved elsewhere.
                                          If isNew Then
                                              _pendingPin = txtPin1.Text
                                              pinForm.DialogResult = DialogResult.OK
                                              Return
                                          End If
                                          ' On success the dialog closes. If SetPin throws, its
                                          ' message is shown and the dialog stays open for another
                                          ' attempt.
                                          Try
                                              DA_Users.SetPin(_ID, txtPin1.Text, AppSession.UserID)
                                              CrashLog.Trace($"User PIN set: user={_ID} by={AppSession.UserID}")
                                              MessageBox.Show(pinForm, UiText.T("حُفظ الرمز."), pinForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                              pinForm.DialogResult = DialogResult.OK
                                          Catch ex As Exception
                                              MessageBox.Show(pinForm, ex.Message, pinForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                          End Try
                                      End Sub
            ' Clearing mirrors saving: a new user just loses the pending PIN, while an existing
            ' user gets SetPin with Nothing as the PIN.
            AddHandler btnClear.Click, Sub()
                                           If isNew Then
                                               _pendingPin = Nothing
                                               pinForm.DialogResult = DialogResult.OK
                                               Return
                                           End If
                                           Try
                                               DA_Users.SetPin(_ID, Nothing, AppSession.UserID)
                                               CrashLog.Trace($"User PIN removed: user={_ID} by={AppSession.UserID}")
                                               pinForm.DialogResult = DialogResult.OK
                                           Catch ex As Exception
                                               MessageBox.Show(pinForm, ex.Message, pinForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                           End Try
                                       End Sub

            ' Docked controls are laid out from the last added, so lblInfo takes the top edge and
            ' gridPin sits below it, with pinBar on the bottom edge.
            pinForm.Controls.Add(gridPin)
            pinForm.Controls.Add(lblInfo)
            pinForm.Controls.Add(pinBar)
            ' Enter runs the Save checks and Esc acts as Close.
            pinForm.AcceptButton = btnSave
            pinForm.CancelButton = btnClose
            ' The returned DialogResult is not read; the outcome is seen only through _pendingPin
            ' or the stored PIN.
            pinForm.ShowDialog(Me)
        End Using
    End Sub

End Class
