' Lists archived branches, points of sale and stores in one grid, and lets the user restore,
' export or permanently delete them. LoadList merges two data-access result sets into a local
' DataTable whose hidden Kind and ID columns drive every action: Selected reads them back, and
' each action branches on Kind. Branch archives ("Archive" rows) support restore, XML export and
' permanent deletion. Point and store rows support restore only. Every successful change reloads
' the list so row states stay current.
Imports DA_POS

Public Class Frm_Archived

    ''' <summary>
    ''' Returns True only when the document scope is in RunSet mode and the current user's rank
    ''' value is 1 or lower. Any exception from either check yields False, so a failed lookup hides
    ''' the delete feature instead of showing it.
    ''' </summary>
    Public Shared Function CanOpen() As Boolean
        Try
            Return DocScope.Mode = DocScope.ScopeMode.RunSet AndAlso DA_Users.UserRank(AppSession.UserID) <= 1
        Catch
            Return False
        End Try
    End Function

    Public Sub New()
        Text = UiText.T("الفروع المؤرشفة")
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(960, 580)
        MinimumSize = New Size(720, 420)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        ' Every language except English gets a right-to-left layout.
        Dim rtl As Boolean = (LanguageID <> Languages.English)
        RightToLeft = If(rtl, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = rtl

        Dim btnRestore As New Button With {
            .Text = UiText.T("استعادة"), .AutoSize = True, .Height = 32,
            .Margin = New Padding(0, 0, 8, 0)
        }
        Dim btnExport As New Button With {
            .Text = UiText.T("تصدير…"), .AutoSize = True, .Height = 32,
            .Margin = New Padding(0, 0, 8, 0)
        }
        Dim btnRefresh As New Button With {
            .Text = UiText.T("تحديث"), .AutoSize = True, .Height = 32,
            .Margin = New Padding(0, 0, 8, 0)
        }
        ModernLayout.Accent(btnRestore)
        ModernLayout.Secondary(btnExport)
        ModernLayout.Secondary(btnRefresh)
        AddHandler btnRestore.Click, Sub() RestoreSelected()
        AddHandler btnExport.Click, Sub() ExportSelected()
        AddHandler btnRefresh.Click, Sub() LoadList()

        ' Built visible only when CanOpen passes at construction. DeleteSelected checks CanOpen
        ' again, so hiding the button is not the only guard.
        Dim btnDelete As New Button With {
            .Text = UiText.T("حذف نهائي"), .AutoSize = True, .Height = 32,
            .Margin = New Padding(0, 0, 8, 0),
            .Visible = CanOpen()
        }
        ModernLayout.Secondary(btnDelete)
        btnDelete.ForeColor = ModernTheme.Danger
        AddHandler btnDelete.Click, Sub() DeleteSelected()

        Dim bar As New FlowLayoutPanel With {
            .Dock = DockStyle.Top, .Height = 46, .Padding = New Padding(8, 7, 8, 0),
            .BackColor = ModernTheme.Surface
        }
        bar.Controls.AddRange({btnRestore, btnExport, btnRefresh, btnDelete})

        Dim title As New Label With {
            .Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(60, 10, 60, 0),
            .Text = Me.Text, .Font = ModernTheme.HeadingFont, .ForeColor = ModernTheme.TextPrimary,
            .BackColor = ModernTheme.Surface
        }

        ' Controls are docked in reverse order of addition, so the title added last sits at the
        ' very top with the button bar directly beneath it.
        Controls.Add(_grid)
        Controls.Add(bar)
        Controls.Add(title)
        ScreenChrome.AddExitButton(Me, Nothing)
        ModernRtl.ApplyArabicLogic(Me)
        ' Loading waits for Shown so the form appears before the data-access calls run.
        AddHandler Shown, Sub() LoadList()
    End Sub

    Private Sub LoadList()
        Try
            Dim t As New DataTable
            For Each col As String In {"Kind", "ID", "KindName", "Name", "Details", "ArchivedAt", "ArchivedBy", "State"}
                ' ID is typed Integer and ArchivedAt DateTime so the grid sorts them numerically
                ' and chronologically. The other six columns are strings.
                t.Columns.Add(col, If(col = "ID", GetType(Integer), If(col = "ArchivedAt", GetType(DateTime), GetType(String))))
            Next

            For Each r As DataRow In DA_Branches.BranchArchives().Rows
                Dim restored As Boolean = Not IsDBNull(r("RestoredAt"))
                ' Details holds the row total with thousands separators, e.g. 12345 becomes
                ' "12,345". The reason is appended after a dash only when it is non-empty.
                ' Convert.ToString turns a DBNull reason into "", so a missing reason adds
                ' nothing. State depends only on whether RestoredAt is set.
                t.Rows.Add("Archive", r("ArchiveId"), UiText.T("أرشيف فرع"), r("BranchName"),
                           UiText.T("صفوف: ") & PublicFunctions.ToInt(r("RowsTotal"), 0).ToString("#,0") &
                           If(Convert.ToString(r("Reason")) = "", "", " — " & Convert.ToString(r("Reason"))),
                           r("ArchivedAt"), r("ArchivedByName"),
                           If(restored, UiText.T("استُعيد"), UiText.T("مؤرشف")))
            Next

            For Each r As DataRow In DA_Branches.Archived().Rows
                Dim kind As String = Convert.ToString(r("Kind"))
                ' Branch rows from Archived are skipped because a branch appears through its
                ' archive entry from BranchArchives instead.
                If kind = "Branch" Then
                    Continue For ' لا يُعاد للقائمة بعد الأرشفة — الاستعادة من «أرشيف فرع»
                End If

                ' Any kind other than "Point" is labelled as a store. These rows are always shown
                ' as archived.
                t.Rows.Add(kind, r("ID"), If(kind = "Point", UiText.T("نقطة بيع"), UiText.T("مستودع")), r("Name"),
                           UiText.T("الفرع: ") & Convert.ToString(r("BranchName")),
                           r("ArchivedAt"), r("ArchivedBy"), UiText.T("مؤرشف"))
            Next

            _grid.DataSource = t
            For Each col As DataGridViewColumn In _grid.Columns
                ' Kind and ID stay in the DataTable for Selected and the actions, but users never
                ' see them.
                col.Visible = (col.Name <> "Kind" AndAlso col.Name <> "ID")
            Next
            Dim hdr As New Dictionary(Of String, String) From {
                {"KindName", "النوع"}, {"Name", "الاسم"}, {"Details", "التفاصيل"},
                {"ArchivedAt", "تاريخ الأرشفة"}, {"ArchivedBy", "بواسطة"}, {"State", "الحالة"}
            }
            For Each kv In hdr
                If _grid.Columns.Contains(kv.Key) Then _grid.Columns(kv.Key).HeaderText = UiText.T(kv.Value)
            Next
            If _grid.Columns.Contains("ArchivedAt") Then _grid.Columns("ArchivedAt").DefaultCellStyle.Format = "yyyy-MM-dd HH:mm"
        Catch ex As Exception
            ' On failure the grid keeps whatever DataSource it had before, because the new table
            ' is assigned only after both loops succeed.
            Log_Error(Me.Name, "LoadList", ex)
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the underlying DataRow of the current grid row, or Nothing when no row is current or
    ''' the bound item is not a DataRowView.
    ''' </summary>
    Private Function Selected() As DataRow
        If _grid.CurrentRow Is Nothing Then Return Nothing
        Dim rv As DataRowView = TryCast(_grid.CurrentRow.DataBoundItem, DataRowView)
        Return If(rv Is Nothing, Nothing, rv.Row)
    End Function

    Private Sub RestoreSelected()
        Dim r As DataRow = Selected()
        If r Is Nothing Then Exit Sub
        Dim kind As String = Convert.ToString(r("Kind"))
        Dim id As Integer = Convert.ToInt32(r("ID"))
        Try
            If kind = "Archive" Then
                ' استعادة فرع من أرشيفه: يعود كما كان قبل الحذف
                If MessageBox.Show(Me, UiText.T("استعادة الفرع «") & Convert.ToString(r("Name")) & UiText.T("» وكل بياناته كما كانت قبل الحذف؟"),
                                   Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                   MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
                ' The Finally block restores the cursor even when RestoreArchive throws. The outer
                ' Catch then reports the error.
                Cursor.Current = Cursors.WaitCursor
                Dim rs As DataTable
                Try
                    rs = DA_Branches.RestoreArchive(id, AppSession.UserID)
                Finally
                    Cursor.Current = Cursors.Default
                End Try
                ' The restored row count is added only when the result table has at least one row.
                MessageBox.Show(Me, UiText.T("استُعيد الفرع «") & Convert.ToString(r("Name")) & "»." &
                                If(rs.Rows.Count > 0, Environment.NewLine & UiText.T("صفوف مستعادة: ") & Convert.ToString(rs.Rows(0)("RowsRestored")), ""),
                                Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Point and store rows skip the confirmation and go straight to ArchiveLocation
                ' with the trailing True flag.
                DA_Branches.ArchiveLocation(kind, id, AppSession.UserID, True)
            End If
            ' All three lookup caches are cleared after either kind of restore, before reloading.
            ' If the restore throws, neither the invalidation nor the reload runs.
            LookupCache.Invalidate("Branches")
            LookupCache.Invalidate("Stores")
            LookupCache.Invalidate("Points")
            LoadList()
        Catch ex As Exception
            Log_Error(Me.Name, "RestoreSelected", ex)
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' الحذف النهائي لأرشيف الفرع من شاشات الأرشيف. وضع الـ Run-Set فقط (CanOpen)، مدير، مع تأكيد
    ''' بكتابة اسم الفرع. الحذف لا عودة فيه ولا undo.
    ''' </summary>
    Private Sub DeleteSelected()
        Dim r As DataRow = Selected()
        ' Permanent deletion applies only to branch archives. Point and store rows get the same
        ' hint as an empty selection.
        If r Is Nothing OrElse Convert.ToString(r("Kind")) <> "Archive" Then
            MessageBox.Show(Me, UiText.T("اختر أرشيف فرع لحذفه."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If Not CanOpen() Then Exit Sub
        Dim id As Integer = Convert.ToInt32(r("ID"))
        Dim nm As String = Convert.ToString(r("Name"))
        If Not ConfirmName(nm) Then Exit Sub
        Dim bk As DailyBackup.Result
        Using New BranchArchiveUi.CursorScope()
            ' A backup tagged with the archive id runs first, e.g. id 42 gives
            ' "archive-delete-42".
            bk = DailyBackup.Run("archive-delete-" & CStr(id))
        End Using
        ' If the backup fails, deletion proceeds only on an explicit Yes, and the default button
        ' is No.
        If Not bk.Ok AndAlso MessageBox.Show(Me, UiText.T("تعذّرت النسخة الاحتياطية قبل الحذف:") & Environment.NewLine &
                               bk.Message & Environment.NewLine & Environment.NewLine &
                               UiText.T("متابعة الحذف بلا نسخة احتياطية؟"),
                               Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning,
                               MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
        Try
            Dim rs As DataTable
            Using New BranchArchiveUi.CursorScope()
                ' The typed-and-confirmed branch name is passed to DeleteArchive together with the
                ' id.
                rs = DA_Branches.DeleteArchive(id, AppSession.UserID, nm)
            End Using
            MessageBox.Show(Me, UiText.T("حُذف أرشيف الفرع «") & nm & "»." &
                            If(rs.Rows.Count > 0, Environment.NewLine & UiText.T("صفوف محذوفة: ") & PublicFunctions.ToInt(rs.Rows(0)("RowsDeleted"), 0).ToString("#,0"), ""),
                            Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            LoadList()
        Catch ex As Exception
            ' The branch name, not the form name, is logged as the error source here.
            Log_Error(nm, "DeleteSelected", ex)
            MessageBox.Show(Me, UiText.T("لم يُحذف شيء:") & Environment.NewLine & ex.Message,
                            Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a modal dialog that returns True only when the user types the branch name and presses
    ''' the delete button. Escape or Cancel returns False.
    ''' </summary>
    Private Function ConfirmName(ByVal name As String) As Boolean
        Using dlg As New Form With {
            .Text = UiText.T("حذف نهائي"),
            .FormBorderStyle = FormBorderStyle.FixedDialog,
            .StartPosition = FormStartPosition.CenterParent,
            .MinimizeBox = False, .MaximizeBox = False,
            .ClientSize = New Size(460, 190),
            .Font = ModernTheme.BodyFont,
            .BackColor = ModernTheme.Canvas,
            .RightToLeft = Me.RightToLeft, .RightToLeftLayout = Me.RightToLeftLayout
        }
            Dim warn As New Label With {
                .Dock = DockStyle.Top, .Height = 58,
                .Padding = New Padding(14, 12, 14, 0),
                .ForeColor = ModernTheme.Danger,
                .Text = UiText.T("سيُحذف أرشيف الفرع «") & name & UiText.T("» وكل بياناته نهائياً ولا يمكن استعادته بعدها.")
            }
            Dim hint As New Label With {
                .Dock = DockStyle.Top, .Height = 26,
                .Padding = New Padding(14, 0, 14, 0),
                .Text = UiText.T("للتأكيد اكتب اسم الفرع كما هو:")
            }
            Dim panel As New Panel With {
                .Dock = DockStyle.Top, .Height = 34,
                .Padding = New Padding(14, 0, 14, 0)
            }
            Dim txt As New TextBox With {.Dock = DockStyle.Fill}
            panel.Controls.Add(txt)
            Dim ok As New Button With {.Text = UiText.T("حذف نهائي"), .DialogResult = DialogResult.OK,
                                       .AutoSize = True, .Height = 34, .Enabled = False}
            Dim cancelBtn As New Button With {.Text = UiText.T("إلغاء"), .DialogResult = DialogResult.Cancel,
                                             .AutoSize = True, .Height = 34}
            ModernLayout.Accent(ok)
            ModernLayout.Secondary(cancelBtn)
            Dim btns As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 50,
                                                  .Padding = New Padding(10, 8, 10, 0)}
            btns.Controls.AddRange({ok, cancelBtn})
            ' The delete button is enabled only while the trimmed input equals the trimmed branch
            ' name, so surrounding spaces are ignored but any other difference keeps it disabled.
            AddHandler txt.TextChanged, Sub() ok.Enabled = (txt.Text.Trim() = name.Trim())
            ' The top-docked controls are added panel, hint, warn, so they display as warning,
            ' hint, then text box. The buttons are docked at the bottom.
            dlg.Controls.Add(panel)
            dlg.Controls.Add(hint)
            dlg.Controls.Add(warn)
            dlg.Controls.Add(btns)
            dlg.CancelButton = cancelBtn
            AddHandler dlg.Shown, Sub() txt.Focus()
            ' No AcceptButton is set, so pressing Enter in the text box does not confirm. The
            ' Using block disposes the dialog after it closes.
            Return dlg.ShowDialog(Me) = DialogResult.OK
        End Using
    End Function

    Private Sub ExportSelected()
        Dim r As DataRow = Selected()
        ' Only branch archives can be exported.
        If r Is Nothing OrElse Convert.ToString(r("Kind")) <> "Archive" Then
            MessageBox.Show(Me, UiText.T("اختر أرشيف فرع لتصديره."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim id As Integer = Convert.ToInt32(r("ID"))
        ' The suggested file name combines the archive id and today's date in yyyyMMdd form.
        Using dlg As New SaveFileDialog With {.Filter = "XML (*.xml)|*.xml",
                .FileName = "BranchArchive_" & CStr(id) & "_" & DateTime.Now.ToString("yyyyMMdd") & ".xml"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                Cursor.Current = Cursors.WaitCursor
                Dim ds As DataSet = DA_Branches.ArchiveContents(id)
                ' WriteSchema stores the DataSet schema alongside the rows so column types survive
                ' a later ReadXml.
                ds.WriteXml(dlg.FileName, XmlWriteMode.WriteSchema)
                Cursor.Current = Cursors.Default
                MessageBox.Show(Me, UiText.T("صُدِّر الأرشيف إلى:") & Environment.NewLine & dlg.FileName,
                                Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ' The cursor is reset here as well because the success-path reset is skipped when
                ' an exception is thrown.
                Cursor.Current = Cursors.Default
                Log_Error(Me.Name, "ExportSelected", ex)
                MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Using
    End Sub
End Class
