Imports System.Data.SqlClient
Imports DA_POS

Partial Public Class Frm_Users
    Inherits Frm_Design

    ' ─── screen-permissions tab ─────────────────────────────────────────
    Private Sub OnPermGroupChanged(sender As Object, e As EventArgs)
        ' Wired to _permGroup.SelectedIndexChanged in BuildPermissionsTab, so choosing another
        ' group reloads the grid.
        LoadPermissions()
    End Sub

    Private Sub OnSavePermissionsClicked(sender As Object, e As EventArgs)
        ' Wired to the tab's save button, which BuildPermissionsTab builds next to the group
        ' selector.
        SavePermissions()
    End Sub

    Private Sub OnAllowAllClicked(sender As Object, e As EventArgs)
        ' The "allow all" bar button passes True, and the "deny all" button below passes False.
        SetAll(True)
    End Sub

    Private Sub OnDenyAllClicked(sender As Object, e As EventArgs)
        SetAll(False)
    End Sub

    'A toggled check box is committed at once, so CellValueChanged follows the click instead of the focus change.
    Private Sub OnPermGridDirty(sender As Object, e As EventArgs)
        If _permGrid.IsCurrentCellDirty Then _permGrid.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    ' ─── user card rail ─────────────────────────────────────────────────
    Private Sub Btn_UserBranches_Click(sender As Object, e As EventArgs)
        EditUserBranches()
    End Sub

    Private Sub Btn_Owner_Click(sender As Object, e As EventArgs)
        EditOwner()
    End Sub

    'Sets (or, left empty, removes) the saved user's quick-login PIN.
    Private Sub Btn_SetPin_Click(sender As Object, e As EventArgs)
        Dim title = UiText.T("رمز الدخول السريع")
        ' In add mode _ID is -1, so this also blocks a PIN for a user that has no stored id yet.
        If _ID <= 0 Then
            MessageBox.Show(UiText.T("اختر مستخدماً محفوظاً أولاً."), title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Using disposes the dialog and its child controls, so box.Text is read before the block
        ' ends.
        Using dlg As New Form
            dlg.Text = title & " — " & Txt_UserName.Text
            dlg.StartPosition = FormStartPosition.CenterParent
            dlg.FormBorderStyle = FormBorderStyle.FixedDialog
            dlg.MinimizeBox = False : dlg.MaximizeBox = False : dlg.ShowInTaskbar = False
            dlg.ClientSize = New Size(340, 150)
            dlg.RightToLeft = RightToLeft.Yes : dlg.RightToLeftLayout = True
            dlg.BackColor = ModernTheme.Surface
            dlg.Font = ModernTheme.BodyFont
            Dim hint As New Label With {.Dock = DockStyle.Top, .Height = 44, .Padding = New Padding(12, 8, 12, 0),
                .ForeColor = ModernTheme.TextSecondary,
                .Text = String.Format(UiText.T("من {0} إلى {1} أرقام. اتركه فارغاً لإلغاء الرمز."), PinPad.MinLength, PinPad.MaxLength)}
            Dim box As New TextBox With {.Dock = DockStyle.Top, .UseSystemPasswordChar = True, .MaxLength = PinPad.MaxLength,
                .Font = ModernTheme.GetFont(14.0F, FontStyle.Bold), .TextAlign = HorizontalAlignment.Center}
            Dim ok As New Button With {.Text = UiText.T("حفظ"), .Size = New Size(100, 34), .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {.Text = UiText.T("إغلاق"), .Size = New Size(90, 34), .DialogResult = DialogResult.Cancel}
            ModernLayout.Accent(ok) : ModernLayout.Secondary(cancel)
            Dim actions As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 52,
                .Padding = New Padding(10, 8, 10, 8), .FlowDirection = FlowDirection.RightToLeft}
            actions.Controls.AddRange({ok, cancel})
            ' Docking works in reverse order of adding, so hint takes the top strip, box sits
            ' under it and actions keep the bottom.
            dlg.Controls.Add(box) : dlg.Controls.Add(hint) : dlg.Controls.Add(actions)
            dlg.AcceptButton = ok : dlg.CancelButton = cancel
            ' Validation runs in FormClosing so a bad entry cancels the close and leaves the typed
            ' text in place for correction.
            AddHandler dlg.FormClosing,
                Sub(s, fe)
                    ' Closing by Cancel, Escape or the close box skips the check.
                    If dlg.DialogResult <> DialogResult.OK Then Return
                    Dim p = box.Text.Trim()
                    ' MaxLength already caps the length, so only the lower bound is checked here.
                    ' The character test accepts just '0' to '9', so Arabic-Indic digits fail it
                    ' and show the hint.
                    If p.Length > 0 AndAlso (p.Length < PinPad.MinLength OrElse Not p.All(Function(ch) ch >= "0"c AndAlso ch <= "9"c)) Then
                        MessageBox.Show(dlg, hint.Text, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        fe.Cancel = True
                    End If
                End Sub
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                ' The same trimmed text that passed validation is sent, so surrounding spaces
                ' never reach the stored PIN.
                DA_Users.SetPin(_ID, box.Text.Trim(), AppSession.UserID)
                CrashLog.Trace("User PIN " & If(box.Text.Trim().Length = 0, "removed", "set") & ": user=" & _ID & " by=" & AppSession.UserID)
                lbl_Error.ForeColor = ModernTheme.Success
                lbl_Error.Text = If(box.Text.Trim().Length = 0, UiText.T("أُلغي رمز الدخول السريع."), UiText.T("حُفظ رمز الدخول السريع."))
            Catch so As SqlException
                MessageBox.Show(so.Message, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As Exception
                Log_Error(Name, "Btn_SetPin_Click", ex)
            End Try
        End Using
    End Sub

    'Select-all ticks every legacy right; the ones the viewer was never granted go back to their locked state.
    Private Sub ApplySelectAll(sender As Object, e As EventArgs)
        RestoreLockedFlags()
    End Sub

    'The user picture stays square to the pane width, but never pushes the clear button out of the pane.
    Private Sub ReclampImageSplitter(sender As Object, e As EventArgs)
        If Pic_UserImg Is Nothing OrElse Panel12 Is Nothing Then Exit Sub
        ' Example: a client area of 200 by 260, padding of 8 on each side and a 34-high button
        ' give room = 260 - 16 - 34 = 210 and side = 184. The height is then 184, and it never
        ' goes below 40.
        Dim room = Panel12.ClientSize.Height - Panel12.Padding.Vertical - If(Btn_ClearImage IsNot Nothing, Btn_ClearImage.Height, 0)
        Dim side = Panel12.ClientSize.Width - Panel12.Padding.Horizontal
        Pic_UserImg.Height = Math.Max(40, Math.Min(side, room))
    End Sub

End Class
