' ── Accounts for a brand-new branch ─────────────────────────────────────
' Creates the first staff of a new branch: a branch manager and a cashier,
' each copied from the template user of its role (rank 1 / rank 3) with the
' name and password typed here.  Names may be edited; a row left empty is
' skipped, and users can always be added later from the users screen.
Public Class BranchUsersDialog
    Inherits Form

    ''' <summary>
    ''' Id of the branch that every inserted user is assigned to, through BranchID.
    ''' </summary>
    Private ReadOnly _branchId As Integer
    ''' <summary>
    ''' The rows are kept in the order AddRow was called, and Save_Click walks them in that order.
    ''' Once a row's name box is disabled, that row's user has already been inserted.
    ''' </summary>
    Private ReadOnly _rows As New List(Of Tuple(Of Integer, TextBox, TextBox)) ' rank, nameBox, passBox
    Private ReadOnly _status As New Label() With {.Dock = DockStyle.Bottom, .Height = 26,
        .ForeColor = ModernTheme.Danger, .TextAlign = ContentAlignment.MiddleCenter}
    ''' <summary>
    ''' Set only when a save finishes. It counts the rows inserted on this click and on earlier
    ''' ones, so it stays 0 when the dialog is skipped or an error leaves it open.
    ''' </summary>
    Public ReadOnly Property Created As Integer

    Public Sub New(branchId As Integer, branchName As String)
        _branchId = branchId
        Text = UiText.T("مستخدمو الفرع الجديد")
        Font = ModernTheme.BodyFont
        BackColor = ModernTheme.Canvas
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        ' Every language except English gets right-to-left text, and mirrored layout is turned on
        ' only in that case.
        RightToLeft = If(PublicVariables.LanguageID = Languages.English, RightToLeft.No, RightToLeft.Yes)
        RightToLeftLayout = (RightToLeft = RightToLeft.Yes)
        ClientSize = New Size(560, 270)

        Dim info As New Label() With {.Dock = DockStyle.Top, .Height = 54,
            .Padding = New Padding(12, 8, 12, 0),
            .Text = UiText.T("أُنشئ مستودع ونقطة بيع للفرع «") & branchName &
                UiText.T("». أنشئ مستخدميه الآن: اكتب كلمة مرور لكل مستخدم (يمكن تعديل الاسم)، أو تخطَّ وأضفهم لاحقاً من المستخدمين.")}

        ' three-row grid: header, then role | name | password
        Dim grid As New TableLayoutPanel() With {.Dock = DockStyle.Top, .Height = 120,
            .ColumnCount = 3, .Padding = New Padding(12, 4, 12, 0)}
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 55))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 45))
        grid.Controls.Add(Head(""), 0, 0)
        grid.Controls.Add(Head(UiText.T("اسم المستخدم")), 1, 0)
        grid.Controls.Add(Head(UiText.T("كلمة المرور")), 2, 0)
        ' Grid row 1 is the manager with rank 1, and grid row 2 is the cashier with rank 3. The
        ' rank is the key later used to find the template user and to index the templates
        ' dictionary.
        AddRow(grid, 1, 1, UiText.T("مدير الفرع"), UiText.T("مدير ") & branchName)
        AddRow(grid, 2, 3, UiText.T("كاشير"), UiText.T("كاشير ") & branchName)

        Dim bar As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 48,
            .Padding = New Padding(10, 6, 10, 6), .FlowDirection = FlowDirection.LeftToRight}
        Dim save As New Button() With {.Text = UiText.T("إنشاء المستخدمين"), .Width = 150, .Height = 34}
        Dim skip As New Button() With {.Text = UiText.T("تخطٍّ"), .Width = 100, .Height = 34,
            .DialogResult = DialogResult.Cancel}
        ModernLayout.Accent(save) : ModernLayout.Secondary(skip)
        AddHandler save.Click, AddressOf Save_Click
        bar.Controls.Add(save) : bar.Controls.Add(skip)
        ' Esc and the Skip button both close the dialog with Cancel without running Save_Click.
        CancelButton = skip

        ' Docked controls added later are laid out first. As a result info sits at the very top
        ' with the grid under it, and bar is at the bottom with the status label just above it.
        Controls.Add(grid)
        Controls.Add(info)
        Controls.Add(_status)
        Controls.Add(bar)
        ScreenChrome.AddExitButton(Me, Nothing)
    End Sub

    Private Shared Function Head(text As String) As Label
        Return New Label() With {.Text = text, .Dock = DockStyle.Fill, .Font = ModernTheme.CaptionFont,
            .ForeColor = ModernTheme.TextSecondary, .TextAlign = ContentAlignment.BottomRight}
    End Function

    Private Sub AddRow(grid As TableLayoutPanel, row As Integer, rank As Integer, role As String, name As String)
        Dim roleLbl = New Label() With {.Text = role, .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleRight, .Font = ModernTheme.BodyBoldFont}
        ' Only the suggested name is cut to 50 characters. For example, a 60-character default
        ' keeps its first 50, while text the user types is not limited here.
        Dim nameBox = New TextBox() With {.Text = If(name.Length > 50, name.Substring(0, 50), name),
            .Dock = DockStyle.Fill, .Margin = New Padding(4, 6, 4, 6)}
        Dim passBox = New TextBox() With {.UseSystemPasswordChar = True, .Dock = DockStyle.Fill,
            .Margin = New Padding(4, 6, 4, 6)}
        grid.Controls.Add(roleLbl, 0, row)
        grid.Controls.Add(nameBox, 1, row)
        grid.Controls.Add(passBox, 2, row)
        _rows.Add(Tuple.Create(rank, nameBox, passBox))
    End Sub

    Private Sub Save_Click(sender As Object, e As EventArgs)
        ' Clears the message left by an earlier click so that only this attempt's error can show.
        _status.Text = String.Empty
        Dim made = 0
        Try
            ' validate everything first so a bad password can't half-create
            For Each r In _rows
                ' The name is trimmed but the password is not, so spaces count toward the
                ' four-character minimum.
                Dim nm = r.Item2.Text.Trim() : Dim pwd = r.Item3.Text
                If nm.Length = 0 AndAlso pwd.Length = 0 Then Continue For
                ' For example, name "x" with password "abc" has length 3, which is less than 4.
                ' The save stops with nothing inserted and focus moves to that password box.
                If nm.Length = 0 OrElse pwd.Length < 4 Then
                    _status.Text = UiText.T("لكل مستخدم اسم وكلمة مرور من 4 خانات على الأقل (أو اتركهما فارغين لتخطّيه).")
                    r.Item3.Focus() : Return
                End If
            Next
            ' resolve the template rows up front too, so a missing template
            ' aborts before any insert
            Dim templates As New Dictionary(Of Integer, DataRow)()
            For Each r In _rows
                ' After validation, a blank name here means the row was fully empty, so it needs
                ' no template.
                If r.Item2.Text.Trim().Length = 0 Then Continue For
                Dim t = DA_POS.DA_Users.RoleTemplate(r.Item1)
                If t Is Nothing Then
                    _status.Text = UiText.T("لا يوجد مستخدم بهذا الدور لنسخ مجموعته — أضفه من شاشة المستخدمين.")
                    Return
                End If
                ' This runs before any insert, so anything it throws reaches the Catch blocks with
                ' nothing written.
                DA_POS.DA_Users.AssertEdit(0, PublicFunctions.ToInt(t("UserGroup"), -1), False)
                templates(r.Item1) = t
            Next
            For Each r In _rows
                Dim nm = r.Item2.Text.Trim() : Dim pwd = r.Item3.Text
                If nm.Length = 0 Then Continue For
                ' A disabled row was already inserted by an earlier click; count it, don't insert again.
                If Not r.Item2.Enabled Then made += 1 : Continue For
                Dim t As DataRow = templates(r.Item1)
                Dim grp = PublicFunctions.ToInt(t("UserGroup"), -1)
                ' the new user takes the template's group, language, shift,
                ' type and colours
                Dim u As New SELNOLOR.BR_Users() With {
                    .UserName = nm, .UserFullName = nm, .UserPass = PublicFunctions.EncryptXl(pwd),
                    .CardNo = PublicFunctions.EncryptXl(String.Empty), .UserGroup = grp,
                    .IsActive = True, .UserLanguage = PublicFunctions.ToInt(t("UserLanguage"), 1),
                    .ShiftWorkID = PublicFunctions.ToInt(t("ShiftWorkID"), -1),
                    .UserType = PublicFunctions.ToInt(t("UserType"), 0),
                    .Color = ModernTheme.NormalizeSystemColor(Convert.ToString(t("Color"))),
                    .TextColor = ModernTheme.NormalizeTextColor(Convert.ToString(t("TextColor"))),
                    .HiredDate = Date.Today, .HoldID = String.Empty,
                    .UserImg = New Byte() {}, .BranchID = _branchId}
                ' A returned id of zero or less is treated as a failed insert.
                Dim newId = New DA_POS.DA_Users().Insert(u)
                If newId <= 0 Then
                    ' fail loud: the catch below shows the message instead of
                    ' silently skipping the user
                    Throw New InvalidOperationException(UiText.T("لم تُرجع القاعدة رقم المستخدم «") & nm & "».")
                End If
                ' The log records ids, branch, rank and the acting user, but never the password.
                CrashLog.Trace("Branch user added: id=" & newId & " branch=" & _branchId & " rank=" & r.Item1 & " by=" & AppSession.UserID)
                r.Item2.Enabled = False : r.Item3.Enabled = False
                made += 1
            Next
            ' The read-only property is written through its backing field.
            _Created = made
            DialogResult = DialogResult.OK : Close()
        Catch ex As SqlClient.SqlException
            _status.Text = ex.Message
        Catch ex As Exception
            ' Every other failure, including a zero id from Insert, goes to the shared error
            ' display and the dialog also stays open.
            PublicFunctions.ShowError(Text, "BranchUsersDialog.Save", ex, UiText.T("إنشاء مستخدمي الفرع"))
        End Try
    End Sub
End Class
