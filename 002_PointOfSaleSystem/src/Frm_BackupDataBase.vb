Imports System.IO
Imports System.Threading
Imports DA_POS
Imports SELNOLOR

''' <summary>
''' Backup settings and a backup now. The stored settings (Sp_BackupDataBase: backup on exit, its file path, the
''' external and refreshed locations) sit beside this machine's daily-backup settings (DailyBackup: folder, time,
''' copies kept); "Backup now" takes a verified backup through DailyBackup.
''' </summary>
Public Class Frm_BackupDataBase
    Inherits Frm_Design

    Private ReadOnly _auto As New CheckBox()
    Private ReadOnly _path As New TextBox()
    Private ReadOnly _external As New TextBox()
    Private ReadOnly _refreshed As New TextBox()
    Private ReadOnly _folder As New TextBox()
    Private ReadOnly _time As New DateTimePicker()
    Private ReadOnly _keep As New NumberBox()
    Private ReadOnly _status As New Label()
    Private ReadOnly _backupNow As New Button()
    ''' <summary>
    ''' Row id of the stored backup settings: -1 until OnLoad finds one; SaveSettings inserts while
    ''' it is not positive and keeps the returned id, so a second save updates that row instead of
    ''' inserting again.
    ''' </summary>
    Private _id As Integer = -1

    Public Sub New()
        MyBase.New()
        Name = "Frm_BackupDataBase"
        Text = UiText.T("النسخة الاحتياطية")
        ClientSize = New Size(760, 470)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        RightToLeft = If(ModernRtl.IsArabic, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = ModernRtl.IsArabic

        _auto.Text = UiText.T("نسخة احتياطية تلقائية عند الخروج من البرنامج")
        _auto.AutoSize = True
        ' A spin-only HH:mm picker, because only the time of day is kept; SaveSettings stores
        ' _time.Value.TimeOfDay and ignores the date.
        _time.Format = DateTimePickerFormat.Custom
        _time.CustomFormat = "HH:mm"
        _time.ShowUpDown = True
        ' Copies kept range 1 to 365; OnLoad clamps DailyBackup.KeepCount into it before
        ' assigning, e.g. a stored 0 shows as 1 and 500 as 365.
        _keep.Minimum = 1
        _keep.Maximum = 365
        _status.AutoSize = False
        _status.ForeColor = ModernTheme.TextSecondary

        ' Three columns: a 190-pixel caption, a field that takes the remaining width, and a
        ' 44-pixel slot for the optional browse button.
        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .Padding = New Padding(16), .AutoScroll = True}
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 190))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 44))
        AddRow(layout, "", _auto, Nothing)
        AddRow(layout, UiText.T("مسار ملف النسخة (على الخادم)"), _path, Nothing)
        AddRow(layout, UiText.T("مسار خارجي"), _external, BrowseButton(_external))
        AddRow(layout, UiText.T("الموقع المحدَّث"), _refreshed, BrowseButton(_refreshed))
        AddRow(layout, UiText.T("مجلد النسخ اليومية لهذا الجهاز"), _folder, BrowseButton(_folder))
        AddRow(layout, UiText.T("وقت النسخة اليومية"), _time, Nothing)
        AddRow(layout, UiText.T("عدد النسخ المحفوظة"), _keep, Nothing)
        ' The status row comes after the seven AddRow rows, so RowStyles.Count - 1 is its index,
        ' 7; it spans all three columns.
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 70))
        layout.Controls.Add(_status, 0, layout.RowStyles.Count - 1)
        layout.SetColumnSpan(_status, 3)
        _status.Dock = DockStyle.Fill

        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 48, .Padding = New Padding(12, 8, 12, 8)}
        Dim save As New Button With {.Text = UiText.T("حفظ الإعدادات"), .Size = New Size(140, 32)}
        _backupNow.Text = UiText.T("نسخة احتياطية الآن")
        _backupNow.Size = New Size(160, 32)
        Dim close As New Button With {.Text = UiText.T("إغلاق"), .Size = New Size(100, 32)}
        AddHandler save.Click, Sub() SaveSettings()
        AddHandler _backupNow.Click, Sub() BackupNow()
        AddHandler close.Click, Sub() Me.Close()
        bar.Controls.AddRange({save, _backupNow, close})

        ' lbl_Error comes from the base form; sending it to the back docks it first at the very
        ' bottom, the button bar then docks above it, and the front layout fills what is left.
        Controls.Add(layout)
        Controls.Add(bar)
        lbl_Error.SendToBack()
        layout.BringToFront()
    End Sub

    ''' <summary>
    ''' Appends a 38-pixel row and takes its index from the RowStyles count, so row styles and
    ''' controls must be added together in this order; extra is optional and goes to column 2.
    ''' </summary>
    Private Shared Sub AddRow(host As TableLayoutPanel, caption As String, field As Control, extra As Control)
        host.RowStyles.Add(New RowStyle(SizeType.Absolute, 38))
        Dim row = host.RowStyles.Count - 1
        host.Controls.Add(New Label With {.Text = caption, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}, 0, row)
        field.Dock = DockStyle.Fill
        host.Controls.Add(field, 1, row)
        If extra IsNot Nothing Then host.Controls.Add(extra, 2, row)
    End Sub

    ''' <summary>
    ''' The dialog opens at the text box's current path and writes back only on OK, so cancelling
    ''' leaves the text unchanged.
    ''' </summary>
    Private Function BrowseButton(target As TextBox) As Button
        Dim b As New Button With {.Text = "…", .Dock = DockStyle.Fill}
        AddHandler b.Click, Sub()
                                Using dlg As New FolderBrowserDialog With {.SelectedPath = target.Text}
                                    If dlg.ShowDialog(Me) = DialogResult.OK Then target.Text = dlg.SelectedPath
                                End Using
                            End Sub
        Return b
    End Function

    ''' <summary>
    ''' The stored settings are read inside a Try; if that fails the error is logged and shown, but
    ''' the daily-backup fields below are still filled from DailyBackup.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Try
            Dim dt = New DA_BackupDataBase().GetBackup()
            If dt.Rows.Count > 0 Then
                Dim r = dt.Rows(0)
                ' The ID column is optional; without it _id stays -1, so the next save inserts.
                If dt.Columns.Contains("ID") AndAlso Not IsDBNull(r("ID")) Then _id = Convert.ToInt32(r("ID"))
                ' A null AutomaticBackup reads as unchecked.
                _auto.Checked = Not IsDBNull(r("AutomaticBackup")) AndAlso Convert.ToBoolean(r("AutomaticBackup"))
                _path.Text = FieldText(r, "BathBackup")
                _external.Text = FieldText(r, "ExternalBath")
                _refreshed.Text = FieldText(r, "RefreshedLocation")
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Name, "LoadSettings", ex)
            ShowResult(UiText.T("تعذّرت قراءة إعدادات النسخ: ") & ex.Message, False)
        End Try
        _folder.Text = DailyBackup.Folder
        ' Today's date plus the stored time of day; only the time part is displayed.
        _time.Value = Date.Today.Add(DailyBackup.DailyTime)
        _keep.Value = Math.Max(_keep.Minimum, Math.Min(_keep.Maximum, DailyBackup.KeepCount))
        _status.Text = DailyBackup.StatusText()
    End Sub

    ''' <summary>
    ''' A missing column and a database null both give an empty string.
    ''' </summary>
    Private Shared Function FieldText(r As DataRow, column As String) As String
        If Not r.Table.Columns.Contains(column) OrElse IsDBNull(r(column)) Then Return ""
        Return Convert.ToString(r(column))
    End Function

    Private Sub SaveSettings()
        ' Edit permission is checked by this form's name before anything is written; on refusal
        ' nothing changes.
        If Not AppPermissions.CanEdit(Name) Then
            ShowResult(UiText.T("لا تملك صلاحية الحفظ في هذه الشاشة."), False)
            Return
        End If
        Try
            ' Paths are trimmed before storing; an empty box is stored as an empty string.
            Dim br As New BR_BackupDataBase With {.ID = _id, .AutomaticBackup = _auto.Checked, .BathBackup = _path.Text.Trim(),
                                                  .ExternalBath = _external.Text.Trim(), .RefreshedLocation = _refreshed.Text.Trim()}
            Dim da As New DA_BackupDataBase()
            ' An id above zero means a stored row exists and is updated; otherwise the inserted
            ' row's id is kept for later saves.
            If _id > 0 Then
                da._Update(br)
            Else
                _id = da._Insert(br)
            End If
            ' Reached only when the database save did not throw; if it did, the daily-backup
            ' settings keep their old values.
            DailyBackup.Folder = _folder.Text
            DailyBackup.DailyTime = _time.Value.TimeOfDay
            DailyBackup.KeepCount = CInt(_keep.Value)
            ShowResult(UiText.T("حُفظت إعدادات النسخ الاحتياطي."), True)
        Catch ex As Exception
            PublicFunctions.Log_Error(Name, "SaveSettings", ex)
            ShowResult(UiText.T("تعذّر الحفظ: ") & ex.Message, False)
        End Try
    End Sub

    'Runs off the UI thread; the result and the refreshed status come back here.
    Private Sub BackupNow()
        ' In diagnostic mode no backup is started.
        If GeneralApp.Connection.IsDiagnosticMode Then
            ShowResult(UiText.T("لا نسخ احتياطي في وضع التشخيص."), False)
            Return
        End If
        ' Disabled before the thread starts so a second click cannot start another backup; only
        ' the UI-thread callback enables it again.
        _backupNow.Enabled = False
        UseWaitCursor = True
        ShowResult(UiText.T("جارٍ أخذ النسخة الاحتياطية…"), True)
        ' DailyBackup.Run blocks, so it runs on a background thread that does not keep the process
        ' alive; its result is captured and passed to BeginInvoke.
        Dim worker As New Thread(Sub()
                                     Dim r = DailyBackup.Run("manual")
                                     ' If the form closed meanwhile there is no handle for
                                     ' BeginInvoke, so the result is dropped.
                                     If IsDisposed OrElse Not IsHandleCreated Then Return
                                     BeginInvoke(New Action(Sub()
                                                                _backupNow.Enabled = True
                                                                UseWaitCursor = False
                                                                ' On success the message names the file and its size
                                                                ' as formatted by DailyBackup.FormatSize; on failure
                                                                ' the result's own message is shown in red.
                                                                ShowResult(If(r.Ok, UiText.T("تمّت النسخة: ") & r.File & "  (" & DailyBackup.FormatSize(r.SizeBytes) & ")", r.Message), r.Ok)
                                                                _status.Text = DailyBackup.StatusText()
                                                            End Sub))
                                 End Sub) With {.IsBackground = True, .Name = "ManualBackup"}
        worker.Start()
    End Sub

    ''' <summary>
    ''' Reports on the base form's lbl_Error status line, green when ok is True and red otherwise.
    ''' </summary>
    Private Sub ShowResult(message As String, ok As Boolean)
        lbl_Error.ForeColor = If(ok, ModernTheme.Success, ModernTheme.Danger)
        lbl_Error.Text = message
    End Sub

End Class
