''' <summary>
''' Branch deletion/archival UI.
'''
''' When archiving on delete is enabled, a branch is snapshotted into the archive
''' (DA_Branches.Purge) and then purged. The user is shown exactly what will go
''' before confirming.
''' </summary>
Public NotInheritable Class BranchArchiveUi

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Drops the cached "Branches", "Stores" and "Points" lookups after a purge or archive, so that
    ''' later lookups reload them instead of still showing the removed or archived rows.
    ''' </summary>
    Private Shared Sub Refresh()
        LookupCache.Invalidate("Branches")
        LookupCache.Invalidate("Stores")
        LookupCache.Invalidate("Points")
    End Sub

    ''' <summary>
    ''' Full branch deletion. Rules: the user's CURRENT branch can never be
    ''' deleted (enter from another branch). A preview of what will be removed is
    ''' confirmed by typing the branch name; a backup is taken first.
    ''' </summary>
    Public Shared Function DeleteBranch(owner As IWin32Window, branchId As Integer, name As String) As Boolean
        ' A non-positive id is rejected quietly, with no message and no database call.
        If branchId <= 0 Then Return False
        ' The session's own branch is refused before any preview is run, so nothing is loaded or
        ' backed up for it.
        If branchId = AppSession.BranchID Then
            MessageBox.Show(owner,
                UiText.T("لا يُحذف فرع الجلسة الحالية. ادخل من فرع آخر ثم أعد المحاولة."),
                UiText.T("حذف الفرع"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        Dim preview As DataSet
        ' If the preview fails, the error is logged and shown, and the method returns False before
        ' the user is asked anything.
        Try
            preview = DA_POS.DA_Branches.PurgePreview(branchId, AppSession.UserID)
        Catch ex As Exception
            PublicFunctions.Log_Error("BranchArchiveUi", "DeleteBranch/Preview", ex)
            MessageBox.Show(owner, ex.Message, UiText.T("حذف الفرع"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
        ' The archive setting is read once. The dialog wording, the Purge call and the final
        ' summary all use this one value, so they always agree.
        Dim archive As Boolean = DA_POS.DA_Branches.ArchiveOnDelete()
        Dim cross As Integer = 0
        ' Table 0 holds the item and count rows for the dialog. Table 1 is optional, and its first
        ' row holds the CrossTransfers count. If that table is absent or empty, cross stays 0 and
        ' the consent checkbox is never shown.
        If preview.Tables.Count > 1 AndAlso preview.Tables(1).Rows.Count > 0 Then
            cross = PublicFunctions.ToInt(preview.Tables(1).Rows(0)("CrossTransfers"), 0)
        End If

        Dim allowCross As Boolean = False
        ' Confirm sets allowCross through ByRef. It returns True only when the typed name matches
        ' and, if there are cross transfers, the consent box was ticked.
        If Not Confirm(owner, name, preview.Tables(0), cross, archive, allowCross) Then Return False

        Dim bk As DailyBackup.Result
        ' The backup runs under a wait cursor and is tagged with the branch id, for example
        ' "branch-delete-7".
        Using New CursorScope()
            bk = DailyBackup.Run("branch-delete-" & branchId)
        End Using
        If Not bk.Ok Then
            ' If the backup fails, the user may still go on. No is the default button, so pressing
            ' Enter keeps the data.
            If MessageBox.Show(owner,
                    UiText.T("تعذّرت النسخة الاحتياطية قبل الحذف:") & Environment.NewLine &
                    bk.Message & Environment.NewLine & Environment.NewLine &
                    UiText.T("متابعة الحذف بلا نسخة احتياطية؟"),
                    UiText.T("حذف الفرع"), MessageBoxButtons.YesNo,
                    MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return False
        End If

        Try
            Dim res As DataTable
            Using New CursorScope()
                ' Purge is given the archive flag, the typed-and-confirmed name, the
                ' cross-transfer consent and the session branch. Any exception here lands in the
                ' Catch below, which tells the user that nothing was deleted.
                res = DA_POS.DA_Branches.Purge(branchId, AppSession.UserID, archive, name, allowCross, AppSession.BranchID)
            End Using
            ' The caches are cleared only after Purge returns without error.
            Refresh()
            CrashLog.Trace("Branch " & If(archive, "archived+deleted", "deleted") &
                ": id=" & branchId & " by=" & AppSession.UserID &
                If(res.Rows.Count > 0, " rows=" & Convert.ToString(res.Rows(0)("RowsTotal")) &
                    " archive=" & Convert.ToString(res.Rows(0)("ArchiveId")), "") &
                " backup=" & If(bk.Ok, bk.File, "none"))

            ' Friendly summary: archive id and users that were disabled.
            Dim done As String = UiText.T("حُذف الفرع «") & name & "»."
            ' Purge may return no rows. In that case the summary leaves out the archive id and the
            ' disabled-user count and shows only the name and the backup file.
            If res.Rows.Count > 0 Then
                If archive Then
                    done &= Environment.NewLine & UiText.T("أُرشف قبل الحذف (رقم الأرشيف ") & Convert.ToString(res.Rows(0)("ArchiveId")) & UiText.T(") ويمكن استعادته من «الفروع المؤرشفة».")
                End If
                Dim usersDisabled As Integer = PublicFunctions.ToInt(res.Rows(0)("UsersDisabled"), 0)
                If usersDisabled > 0 Then
                    done &= Environment.NewLine & UiText.T("مستخدمون عُطِّلوا ونُقلوا للرئيسي (لهم حركات في فروع أخرى): ") & usersDisabled
                End If
            End If
            If bk.Ok Then done &= Environment.NewLine & UiText.T("النسخة الاحتياطية: ") & bk.File
            MessageBox.Show(owner, done, UiText.T("حذف الفرع"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        Catch ex As Exception
            PublicFunctions.Log_Error("BranchArchiveUi", "DeleteBranch/Purge", ex)
            MessageBox.Show(owner, UiText.T("لم يُحذف شيء:") & Environment.NewLine & ex.Message,
                UiText.T("حذف الفرع"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This helper shows the wait cursor for the span of a Using block and then restores whatever
    ''' cursor was showing before, not always the default one.
    ''' </summary>
    Friend NotInheritable Class CursorScope
        Implements IDisposable

        Private ReadOnly _old As Cursor

        Public Sub New()
            _old = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Cursor.Current = _old
        End Sub
    End Class

    ''' <summary>
    ''' This method builds the confirmation dialog in code. It returns False on Cancel or Esc.
    ''' allowCross is reset first, so a cancelled dialog never leaves consent set.
    ''' </summary>
    Private Shared Function Confirm(owner As IWin32Window, name As String,
                             items As DataTable, cross As Integer, archive As Boolean,
                             ByRef allowCross As Boolean) As Boolean
        allowCross = False
        ' Every language other than English is laid out right-to-left.
        Dim isRtl As Boolean = PublicVariables.LanguageID <> Languages.English

        Dim dlg As New Form With {
            .Text = UiText.T("حذف الفرع"),
            .FormBorderStyle = FormBorderStyle.FixedDialog,
            .StartPosition = FormStartPosition.CenterParent,
            .MinimizeBox = False, .MaximizeBox = False,
            .ClientSize = New Size(560, 520),
            .Font = ModernTheme.BodyFont,
            .BackColor = ModernTheme.Canvas
        }
        dlg.RightToLeft = If(isRtl, RightToLeft.Yes, RightToLeft.No)
        dlg.RightToLeftLayout = isRtl

        ' The Using block disposes the modal form and its controls once ShowDialog returns, on
        ' both the OK path and the Cancel path.
        Using dlg
            Dim warn As New Label With {
                .Dock = DockStyle.Top, .Height = 64,
                .Padding = New Padding(14, 12, 14, 0),
                .Font = ModernTheme.HeadingFont, .ForeColor = ModernTheme.Danger,
                .Text = If(archive,
                    UiText.T("سيُؤرشف الفرع «") & name & UiText.T("» كاملاً ثم يُحذف من النظام."),
                    UiText.T("سيُحذف الفرع «") & name & UiText.T("» وكل ما يخصّه نهائياً ولا يمكن التراجع."))
            }
            Dim lv As New ListView With {
                .Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True,
                .HeaderStyle = ColumnHeaderStyle.Nonclickable, .BorderStyle = BorderStyle.FixedSingle,
                .RightToLeftLayout = isRtl
            }
            lv.Columns.Add(UiText.T("البند"), 380)
            lv.Columns.Add(UiText.T("العدد"), 120, HorizontalAlignment.Center)
            ' Each row's Cnt is formatted with a thousands separator, so 12345 shows as "12,345".
            ' A null or unparsable count shows as 0.
            If items IsNot Nothing Then
                For Each r As DataRow In items.Rows
                    lv.Items.Add(New ListViewItem(New String() {
                        UiText.T(Convert.ToString(r("Item"))),
                        PublicFunctions.ToInt(r("Cnt"), 0).ToString("#,0")}))
                Next
            End If
            ' When items is Nothing or has no rows, a single placeholder row is shown, so the list
            ' is never blank.
            If lv.Items.Count = 0 Then
                lv.Items.Add(New ListViewItem(New String() {
                    UiText.T("لا حركات — الفرع وحده"), ""}))
            End If
            Dim listHost As New Panel With {.Dock = DockStyle.Fill, .Padding = New Padding(14, 4, 14, 4)}
            listHost.Controls.Add(lv)

            ' Bottom block: backup note, cross-transfer consent (only when the
            ' branch has cross transfers), and the type-to-confirm box.
            Dim bottom As New Panel With {.Dock = DockStyle.Bottom,
                .Height = If(cross > 0, 190, 130),
                .Padding = New Padding(14, 6, 14, 0)}

            ' When cross is greater than 0, the checkbox takes up the 60 extra pixels that the
            ' bottom panel adds (190 instead of 130).
            Dim chkCross As New CheckBox With {
                .Dock = DockStyle.Top, .Height = 60, .AutoSize = False,
                .Visible = cross > 0,
                .Text = UiText.T("للفرع ") & cross & UiText.T(" تحويلات مع فروع أخرى: أوافق على إلغاء طرف هذا الفرع منها، وتبقى للفرع الآخر بمخزونها وقيدها كما هي.")
            }
            Dim lblType As New Label With {.Dock = DockStyle.Top, .Height = 26,
                .Text = UiText.T("للتأكيد اكتب اسم الفرع كما هو:")}
            Dim txt As New TextBox With {.Dock = DockStyle.Top}
            Dim lblBk As New Label With {.Dock = DockStyle.Top, .Height = 24,
                .ForeColor = ModernTheme.TextSecondary,
                .Text = UiText.T("تؤخذ نسخة احتياطية تلقائية قبل التنفيذ.")}
            ' Docked controls are laid out from the last one added to the first. The controls
            ' therefore appear top to bottom as the checkbox, the prompt, the text box, and then
            ' the backup note.
            bottom.Controls.Add(lblBk)
            bottom.Controls.Add(txt)
            bottom.Controls.Add(lblType)
            If cross > 0 Then bottom.Controls.Add(chkCross)

            ' OK starts disabled. Only updateOk can enable it.
            Dim ok As New Button With {
                .Text = If(archive, UiText.T("أرشفة وحذف"), UiText.T("حذف نهائي")),
                .DialogResult = DialogResult.OK, .AutoSize = True, .Height = 34,
                .Enabled = False}
            Dim cancel As New Button With {
                .Text = UiText.T("إلغاء"), .DialogResult = DialogResult.Cancel,
                .AutoSize = True, .Height = 34}
            ModernLayout.Accent(ok)
            ModernLayout.Secondary(cancel)
            Dim btns As New FlowLayoutPanel With {
                .Dock = DockStyle.Bottom, .Height = 50,
                .Padding = New Padding(10, 8, 10, 0)
            }
            btns.Controls.AddRange(New Control() {ok, cancel})

            ' The names are compared after trimming both sides, so " Main " typed as "Main"
            ' enables OK. If cross is greater than 0, the checkbox must also be ticked.
            Dim updateOk As Action = Sub()
                                         ok.Enabled = txt.Text.Trim() = name.Trim() AndAlso
                                             (cross = 0 OrElse chkCross.Checked)
                                     End Sub
            AddHandler txt.TextChanged, Sub() updateOk()
            AddHandler chkCross.CheckedChanged, Sub() updateOk()

            ' The Fill panel is added first and warn is added last. Warn therefore takes the top
            ' strip, the buttons and the bottom panel take the bottom, and the list fills the
            ' space left between them.
            dlg.Controls.Add(listHost)
            dlg.Controls.Add(bottom)
            dlg.Controls.Add(btns)
            dlg.Controls.Add(warn)
            dlg.CancelButton = cancel
            ' The focus is set once the dialog is shown, so the user can type the name straight
            ' away.
            AddHandler dlg.Shown, Sub() txt.Focus()

            If dlg.ShowDialog(owner) <> DialogResult.OK Then Return False
            ' Consent counts only when cross transfers exist, so a hidden checkbox can never pass
            ' True.
            allowCross = (cross > 0 AndAlso chkCross.Checked)
            Return True
        End Using
    End Function

    ''' <summary>Archive (soft-delete) a point or warehouse; recoverable later.</summary>
    Public Shared Function ArchiveLocation(owner As IWin32Window, kind As String, id As Integer, name As String) As Boolean
        ' kind "Point" is worded as a point of sale, and any other value is worded as a warehouse.
        ' The value itself is passed unchanged to the data layer.
        If id <= 0 Then Return False
        Dim what As String = If(kind = "Point", UiText.T("نقطة البيع"), UiText.T("المستودع"))

        ' No is the default button, as in the delete flow.
        If MessageBox.Show(owner,
                UiText.T("أرشفة ") & what & " «" & name & UiText.T("»؟ تختفي من كل القوائم وتبقى حركاتها، ويمكن استرجاعها من «المؤرشفات»."),
                UiText.T("أرشفة"), MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return False
        Try
            ' The caches are cleared only when the archive call succeeds. On failure, only the
            ' exception message is shown, and the method returns False.
            DA_POS.DA_Branches.ArchiveLocation(kind, id, AppSession.UserID, False)
            Refresh()
            Return True
        Catch ex As Exception
            MessageBox.Show(owner, ex.Message, UiText.T("أرشفة"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function
End Class
