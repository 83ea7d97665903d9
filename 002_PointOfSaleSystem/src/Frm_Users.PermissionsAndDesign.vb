' Group permission editor: a Screen x Action grid of check boxes. Only the
' screens and actions the editor holds himself can be changed. Saving writes
' one row per screen shown here and carries the other saved screens along.
Partial Public Class Frm_Users
    Inherits Frm_Design

    ' The group whose rules the grid and _permSaved hold, or Nothing when none is loaded.
    Private _permShownGroup As Integer?

    Private Sub LoadPermissions()
        If _permLoading OrElse _
            _permGroup.SelectedValue Is Nothing Then Exit Sub

        ' An unconvertible selection leaves the grid as it was.
        Dim groupId As Integer
        Try
            groupId = Convert.ToInt32(_permGroup.SelectedValue)
        Catch
            Exit Sub
        End Try

        ' Read first so a bad query cannot blank the grid; the old rules stay visible.
        Dim saved As DataTable = Nothing
        Try
            saved = New DA_POS.DA_ScreenPermissions().List(groupId)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "LoadPermissions", ex)
            _permShownGroup = Nothing
            MessageBox.Show(UiText.T("تعذّر قراءة الصلاحيات.") & vbCrLf & ex.Message, _
                            UiText.T("تنبيه"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        ' Set before clearing and filling, so each cell write is not treated as a user edit by
        ' OnPermissionChanged.
        _permLoading = True
        _permGrid.Rows.Clear()
        ' Kept for RestoreLockedCells and for the carry-along in SavePermissions. It must belong
        ' to the group that is saved.
        _permSaved = saved
        _permShownGroup = groupId

        ' Only screens this user may open can be reconfigured. A screen the
        ' editor is denied is hidden outright, so its own settings cannot be
        ' changed from here.
        For Each screen As AppScreens.Entry In AppScreens.All()
            ' A hidden screen has no grid row. Its saved rule survives only because
            ' SavePermissions copies it from _permSaved.
            If Not EditorHolds(screen.Key, ColView) Then Continue For

            Dim index As Integer = _permGrid.Rows.Add()
            Dim row As DataGridViewRow = _permGrid.Rows(index)
            row.Cells(ColCategory).Value = screen.Category
            row.Cells(ColScreen).Value = screen.DisplayName

            ' A screen without a stored rule shows every flag allowed:
            ' no rule = the system default = allowed.
            row.Cells(ColKey).Value = screen.Key
            Dim rule = FindSavedRule(saved, screen.Key)
            row.Cells(ColView).Value = RuleFlag(rule, "CanView")
            row.Cells(ColAdd).Value = RuleFlag(rule, "CanAdd")
            row.Cells(ColEdit).Value = RuleFlag(rule, "CanEdit")
            row.Cells(ColDelete).Value = RuleFlag(rule, "CanDelete")
            row.Cells(ColPrint).Value = RuleFlag(rule, "CanPrint")

            ' Actions the editor does not itself hold cannot be changed.
            For Each column In PermissionColumns()
                If Not EditorHolds(screen.Key, column) Then
                    ' Locked cells still show the saved value, and RestoreLockedCells keeps them
                    ' there.
                    row.Cells(column).ReadOnly = True
                    row.Cells(column).Style.ForeColor = ModernTheme.TextSecondary
                End If
            Next
        Next
        ' Cleared before shading. RestoreLockedCells sets and restores the flag itself.
        _permLoading = False
        ' Shade every row that is not fully allowed.
        ApplyRowShading()
    End Sub

    ''' <summary>
    ''' The saved rule of one screen, or Nothing when it was never saved.
    ''' </summary>
    Private Shared Function FindSavedRule(ByVal saved As DataTable, ByVal key As String) As DataRow
        If saved Is Nothing Then Return Nothing
        For Each rule As DataRow In saved.Rows
            ' The first matching row wins when a key is stored twice.
            If String.Equals(Convert.ToString(rule("ScreenKey")).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                Return rule
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads one saved flag. A missing rule, column or value is the system
    ''' default, seen as allowed.
    ''' </summary>
    Private Shared Function RuleFlag(ByVal rule As DataRow, ByVal column As String) As Boolean
        ' A missing rule reads as allowed here, while BoolOf reads a missing cell value as denied.
        If rule Is Nothing Then Return True
        If Not rule.Table.Columns.Contains(column) Then Return True
        If IsDBNull(rule(column)) Then Return True
        Return Convert.ToBoolean(rule(column))
    End Function

    Private Sub OnPermissionChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Programmatic writes set _permLoading and end here. Only the View column reacts.
        If _permLoading OrElse e.RowIndex < 0 Then Exit Sub
        If _permGrid.Columns(e.ColumnIndex).Name <> ColView Then Exit Sub

        Dim row As DataGridViewRow = _permGrid.Rows(e.RowIndex)
        ' A denied screen must keep every action off too.
        If BoolOf(row.Cells(ColView).Value) Then Exit Sub

        _permLoading = True
        For Each column In {ColAdd, ColEdit, ColDelete, ColPrint}
            row.Cells(column).Value = False
        Next
        _permLoading = False
        ApplyRowShading()
    End Sub

    ''' <summary>
    ''' Clicking an action header ticks or unticks that action for every screen.
    ''' </summary>
    Private Sub OnColumnHeaderClicked(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        If e.ColumnIndex < 0 Then Exit Sub

        Dim column As String = _permGrid.Columns(e.ColumnIndex).Name
        If Not IsPermissionColumn(column) Then Exit Sub
        ' An empty grid changes nothing.
        If _permGrid.Rows.Count = 0 Then Exit Sub

        ' Untick only when every screen is already allowed; otherwise tick all.
        Dim allAllowed As Boolean = True
        For Each row As DataGridViewRow In _permGrid.Rows
            If row.IsNewRow Then Continue For
            If row.Cells(column).ReadOnly Then Continue For
            If Not BoolOf(row.Cells(column).Value) Then
                allAllowed = False
                Exit For
            End If
        Next
        SetColumn(column, Not allAllowed)
    End Sub

    ''' <summary>
    ''' Double-clicking a screen's name ticks or unticks every action for that screen.
    ''' </summary>
    Private Sub OnRowLabelDoubleClicked(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        Dim column As String = _permGrid.Columns(e.ColumnIndex).Name
        ' Only the category and screen name cells toggle the row. Double-clicking a check box does
        ' nothing here.
        If column <> ColScreen AndAlso column <> ColCategory Then Exit Sub

        Dim row As DataGridViewRow = _permGrid.Rows(e.RowIndex)
        Dim allAllowed As Boolean = True
        For Each key In PermissionColumns()
            If row.Cells(key).ReadOnly Then Continue For
            If Not BoolOf(row.Cells(key).Value) Then
                allAllowed = False
                Exit For
            End If
        Next
        SetRow(row, Not allAllowed)
    End Sub

    Private Sub SetColumn(ByVal column As String, ByVal allowed As Boolean)
        _permLoading = True
        For Each row As DataGridViewRow In _permGrid.Rows
            If row.IsNewRow Then Continue For
            row.Cells(column).Value = allowed
            ' View off clears the actions, and an action on turns View on. The same column can
            ' never leave a row with an action but no view.
            If column = ColView AndAlso Not allowed Then
                ' A denied screen disables every action.
                For Each other In PermissionColumns()
                    If other <> ColView Then row.Cells(other).Value = False
                Next
            ElseIf column <> ColView AndAlso allowed Then
                ' Any action needs the view.
                row.Cells(ColView).Value = True
            End If
        Next
        _permLoading = False
        ApplyRowShading()
    End Sub

    ''' <summary>
    ''' Sets View together with the actions, so the row stays consistent either way.
    ''' </summary>
    Private Sub SetRow(ByVal row As DataGridViewRow, ByVal allowed As Boolean)
        If row Is Nothing OrElse row.IsNewRow Then Exit Sub
        _permLoading = True
        For Each column In PermissionColumns()
            row.Cells(column).Value = allowed
        Next
        _permLoading = False
        ApplyRowShading()
    End Sub

    ''' <summary>The savable action columns.</summary>
    Private Shared Function PermissionColumns() As String()
        Return {ColView, ColAdd, ColEdit, ColDelete, ColPrint}
    End Function

    Private Shared Function IsPermissionColumn(ByVal name As String) As Boolean
        For Each column In PermissionColumns()
            If column = name Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Lightly shades every row holding at least one action that is not allowed.
    ''' </summary>
    Private Sub ApplyRowShading()
        ' Locked cells are put back to their saved values before shading. SetColumn, SetRow,
        ' SetAll and OnPermissionChanged write every cell, locked ones too, so every bulk write
        ' has to end here. Otherwise a locked action would be saved with a value the editor cannot
        ' grant.
        RestoreLockedCells()
        For Each row As DataGridViewRow In _permGrid.Rows
            If row.IsNewRow Then Continue For
            Dim tinted As Boolean = False
            For Each column In PermissionColumns()
                If Not BoolOf(row.Cells(column).Value) Then tinted = True : Exit For
            Next
            row.DefaultCellStyle.BackColor = If(tinted, _
                ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Warning, 0.12F), _
                Color.White)
        Next
    End Sub

    ''' <summary>Ticks (or unticks) every action for every screen.</summary>
    Private Sub SetAll(ByVal allowed As Boolean)
        _permLoading = True
        For Each row As DataGridViewRow In _permGrid.Rows
            If row.IsNewRow Then Continue For
            For Each column In PermissionColumns()
                row.Cells(column).Value = allowed
            Next
        Next
        _permLoading = False
        ApplyRowShading()
    End Sub

    ''' <summary>
    ''' Does the editor hold this rule himself? A viewer of rank 0 or an
    ''' unrestricted user always does. A system action is held only when it
    ''' was granted; a screen action follows the editor's own rights.
    ''' </summary>
    Private Function EditorHolds(ByVal key As String, ByVal column As String) As Boolean
        ' Rank 0 or unrestricted holds every flag. An action key answers the same for all five
        ' columns, because only the grant counts.
        If ViewerRank = 0 OrElse AppPermissions.IsUnrestricted Then Return True
        If Array.IndexOf(AppPermissions.ActionKeys, key) >= 0 Then
            Return AppPermissions.IsGranted(key)
        End If
        Select Case column
            Case ColView : Return AppPermissions.CanView(key)
            Case ColAdd : Return AppPermissions.CanAdd(key)
            Case ColEdit : Return AppPermissions.CanEdit(key)
            Case ColDelete : Return AppPermissions.CanDelete(key)
            Case ColPrint : Return AppPermissions.CanPrint(key)
        End Select
        ' A column name outside the five is never held.
        Return False
    End Function

    ''' <summary>Rebuilds every locked checkbox from the saved rules.</summary>
    Private Sub RestoreLockedCells()
        ' This is a repaint, not a user edit: it must not announce itself as one.
        Dim wasLoading As Boolean = _permLoading
        _permLoading = True
        For Each row As DataGridViewRow In _permGrid.Rows
            If row.IsNewRow Then Continue For
            Dim savedRule As DataRow = Nothing
            For Each column In PermissionColumns()
                If Not row.Cells(column).ReadOnly Then Continue For
                ' Looked up once per row, and only when the row has a locked cell.
                If savedRule Is Nothing Then
                    savedRule = FindSavedRule(_permSaved, Convert.ToString(row.Cells(ColKey).Value))
                End If
                row.Cells(column).Value = RuleFlag(savedRule, ColumnRuleName(column))
            Next
        Next
        _permLoading = wasLoading
    End Sub

    ''' <summary>
    ''' Any name outside PermissionColumns falls to CanPrint, so pass only those names.
    ''' </summary>
    Private Shared Function ColumnRuleName(ByVal column As String) As String
        Select Case column
            Case ColView : Return "CanView"
            Case ColAdd : Return "CanAdd"
            Case ColEdit : Return "CanEdit"
            Case ColDelete : Return "CanDelete"
            Case Else : Return "CanPrint"
        End Select
    End Function

    ''' <summary>
    ''' Writes one rule per screen shown here and carries every other saved
    ''' screen along.
    ''' </summary>
    Private Sub SavePermissions()
        If _permGroup.SelectedValue Is Nothing Then
            MessageBox.Show(UiText.T("اختر مجموعة مستخدمين أوّلاً."), _
                            UiText.T("تنبيه"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            Dim groupId As Integer = Convert.ToInt32(_permGroup.SelectedValue)
            ' Refused before any rule is built, so nothing is written for that group.
            If Not GuardGroupEdit(groupId) Then Exit Sub
            ' The grid must hold the selected group's own rules.
            If Not _permShownGroup.HasValue OrElse _permShownGroup.Value <> groupId Then
                MessageBox.Show(UiText.T("تعذّر قراءة الصلاحيات."), _
                                UiText.T("تنبيه"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim rules As DataTable = DA_POS.DA_ScreenPermissions.CreateRowsTable()
            For Each row As DataGridViewRow In _permGrid.Rows
                If row.IsNewRow Then Continue For
                rules.Rows.Add(Convert.ToString(row.Cells(ColKey).Value), _
                        BoolOf(row.Cells(ColView).Value), BoolOf(row.Cells(ColAdd).Value), _
                        BoolOf(row.Cells(ColEdit).Value), BoolOf(row.Cells(ColDelete).Value), _
                        BoolOf(row.Cells(ColPrint).Value))
            Next

            ' Saved screens that are not shown here are carried along:
            ' Save deletes what is not given again.
            If _permSaved IsNot Nothing Then
                Dim shown As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                For Each row As DataGridViewRow In _permGrid.Rows
                    If Not row.IsNewRow Then shown.Add(Convert.ToString(row.Cells(ColKey).Value))
                Next
                For Each rule As DataRow In _permSaved.Rows
                    Dim screenKey As String = Convert.ToString(rule("ScreenKey")).Trim()
                    If shown.Contains(screenKey) Then Continue For
                    rules.Rows.Add(screenKey, RuleFlag(rule, "CanView"), RuleFlag(rule, "CanAdd"), _
                                   RuleFlag(rule, "CanEdit"), RuleFlag(rule, "CanDelete"), RuleFlag(rule, "CanPrint"))
                Next
            End If

            Dim persistence As New DA_POS.DA_ScreenPermissions()
            persistence.Save(groupId, rules)

            ' Reload the signed-in user's own permissions.
            AppPermissions.LoadForUser(AppSession.UserID)

            MessageBox.Show(UiText.T("حُفظت صلاحيات المجموعة.") & vbCrLf & vbCrLf _
                         & UiText.T("المستخدمون المفتوحة جلساتهم الآن يرونها بعد إعادة تسجيل الدخول."), _
                            UiText.T("تم الحفظ"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "SavePermissions", ex.ToString)
            MessageBox.Show(UiText.T("تعذّر حفظ الصلاحيات.") & vbCrLf & ex.Message, _
                            UiText.T("خطأ"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing, DBNull or a value that does not convert all count as not allowed.
    ''' </summary>
    Private Shared Function BoolOf(ByVal value As Object) As Boolean
        If value Is Nothing OrElse IsDBNull(value) Then Return False
        Try
            Return Convert.ToBoolean(value)
        Catch
            Return False
        End Try
    End Function

#Region " ===== Modern design (UI / design layer — functional code untouched) ===== "

    Friend Sub ApplyModernDesign()
        If _usersDesignApplied Then Return
        ' Set before the work, so a failure part way is logged once and not retried on every call.
        _usersDesignApplied = True

        Try
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))
            Me.SuspendLayout()
            Me.AutoScaleMode = AutoScaleMode.None

            BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)
            ModernSkin.Apply(Me)
            ModernLayout.HideRulerPanels(Me)
            ModernLayout.StatusBar(lbl_Error, 30)

            BuildHeader()
            StyleTabs()
            BuildUserTab()
            StylePermissionTab()
            Me.ResumeLayout(True)
            ' Runs after ResumeLayout so the header has its final size. Example: a 56 high header
            ' and a 32 high button put the button at y = 12.
            LayoutHeader()
            ' The lambda reads _ID when it is called, not once here.
            CrudBar.Attach(Me, ToolStrip1, Function() _ID <> -1, Txt_UserName, True, True)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ' ─── header ─────────────────────────────────────────────────────────
    Private Sub BuildHeader()
        _header = New ModernPanel With {.Dock = DockStyle.Top, _
                                        .Height = HeaderHeight, _
                                        .BackColor = ModernTheme.Surface, _
                                        .EdgeColor = ModernTheme.Border, _
                                        .EdgeSide = DockStyle.Bottom}
        Label12.Dock = DockStyle.None
        Label12.AutoSize = True
        Label12.BackColor = Color.Transparent
        Label12.ForeColor = ModernTheme.TextPrimary
        Label12.Font = ModernTheme.GetFont(14.0F, FontStyle.Bold)
        _header.Controls.Add(Label12)
        Btn_CloseSol.Dock = DockStyle.None
        Btn_CloseSol.Size = New Size(42, 32)
        Btn_CloseSol.FlatStyle = FlatStyle.Flat
        Btn_CloseSol.FlatAppearance.BorderSize = 0
        Btn_CloseSol.Cursor = Cursors.Hand
        _header.Controls.Add(Btn_CloseSol)
        Me.Controls.Add(_header)
        ' In WinForms the last child docks first, so the header takes the top edge ahead of the
        ' other docked controls.
        ModernLayout.SetChildIndexSafe(_header, Me.Controls.Count - 1)
        AddHandler _header.Resize, Sub() LayoutHeader()
    End Sub

    Private Sub LayoutHeader()
        If _header Is Nothing Then Return
        Dim inner As Integer = _header.ClientSize.Height
        Label12.Location = New Point(_header.ClientSize.Width - Label12.Width - 24, _
                                     (inner - Label12.Height) \ 2)
        Btn_CloseSol.Location = New Point(18, (inner - Btn_CloseSol.Height) \ 2)
        _header.Invalidate()
    End Sub

    ' ─── tabs ────────────────────────────────────────────────────────────
    Private Sub StyleTabs()
        If TabControl1 Is Nothing Then Return
        ModernSkinCards.MakeFlatTabs(TabControl1)
        For Each page As TabPage In TabControl1.TabPages
            page.BackColor = ModernTheme.Canvas
            page.UseVisualStyleBackColor = False
            page.Padding = New Padding(12, 10, 12, 10)
        Next
    End Sub

    ' ─── the users page: tree card and form card side by side ──────────
    Private Sub BuildUserTab()
        _body = ModernLayout.Table(2, 1)
        _body.Dock = DockStyle.Fill
        _body.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 290))
        _body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        _body.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        BuildTreeCard()
        BuildFormCard()
        _body.Controls.Add(_treeCard, 0, 0)
        _body.Controls.Add(_formCard, 1, 0)
        TabPage1.Controls.Add(_body)
        ' At index 0 the body docks last and fills what the other docked controls leave.
        ModernLayout.SetChildIndexSafe(_body, 0)
        AddHandler _body.Resize, Sub() ApplyUserFormMode()

        GroupBox3.Visible = False
    End Sub

    Private Sub BuildTreeCard()
        _treeCard = New ModernCard With {.Dock = DockStyle.Fill, _
                                         .Margin = New Padding(6, 0, 0, 0), _
                                         .Padding = New Padding(10)}
        ' Move the tree into the card and hide its old container.
        Dim oldHome As Control = TV_Users.Parent
        _treeCard.Controls.Add(TV_Users)
        If oldHome IsNot Nothing Then oldHome.Visible = False
        TV_Users.Dock = DockStyle.Fill
        TV_Users.BorderStyle = BorderStyle.None
        TV_Users.BackColor = ModernTheme.Surface
        TV_Users.ForeColor = ModernTheme.TextPrimary
        TV_Users.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        TV_Users.ItemHeight = 26
        TV_Users.Indent = 20
        TV_Users.ShowLines = False
        TV_Users.HideSelection = False
        TV_Users.FullRowSelect = True
        ModernTheme.EnableDoubleBuffer(TV_Users)
    End Sub

    ''' <summary>Fills a column grid with the pairs in place, column major.</summary>
    Private Sub PlaceUserPairs(ByVal grid As TableLayoutPanel, ByVal columns As Integer)
        ' Column major: 5 pairs in 2 columns gives 3 rows. Pair 3 lands in column 1, row 0. The
        ' columns value must be at least 1.
        Dim rows As Integer = CInt(Math.Ceiling(_userPairs.Count / columns))
        For i As Integer = 0 To _userPairs.Count - 1
            ModernLayout.Place(grid, i \ rows, i Mod rows, _userPairs(i).Key, _userPairs(i).Value)
            ' A nested table brings each of its non-button children to the
            ' standard height; any other field is brought there itself.
            Dim field As Control = _userPairs(i).Value
            If TypeOf field Is TableLayoutPanel Then
                For Each cell As Control In field.Controls
                    If Not TypeOf cell Is ButtonBase Then ModernLayout.StandardHeight(cell)
                Next
            Else
                ModernLayout.StandardHeight(field)
            End If
        Next
    End Sub

    Private Sub ApplyUserFormMode()
        If _userGrid Is Nothing OrElse _body Is Nothing OrElse _body.Width <= 0 Then Return
        ' Example: a width of 1050 gives a 220 tree column. That leaves 830 ≥ 560, so the form
        ' uses two columns. Below 740 the form goes to one column.
        Dim wantColumn As Single = If(_body.ClientSize.Width < 1000, 180,
            If(_body.ClientSize.Width < 1100, 220, 290))
        If Panel12 IsNot Nothing Then Panel12.Width = If(_body.ClientSize.Width < 1000, 150, MediaWidth)
        ' Replaced only on change, because a new style can raise Resize again and loop.
        If _body.ColumnStyles(0).Width <> wantColumn Then _body.ColumnStyles(0) = _
            New ColumnStyle(SizeType.Absolute, wantColumn)
        Dim narrow As Boolean = (_body.ClientSize.Width - wantColumn) < 560
        ' The grid is rebuilt only when the mode flips. The first call always builds because
        ' _userNarrow starts empty.
        If _userNarrow.HasValue AndAlso _userNarrow.Value = narrow Then Return
        _userNarrow = narrow

        Dim columns As Integer = If(narrow, 1, 2)
        Dim rows As Integer = CInt(Math.Ceiling(_userPairs.Count / columns))
        Dim host As Control = _userGrid.Parent
        If host Is Nothing Then Return
        host.SuspendLayout()
        Try
            Dim vertical As TableLayoutPanel = ModernLayout.FieldGrid(columns, rows, 40, False)
            vertical.Dock = DockStyle.Top
            ' Example: 5 pairs in 2 columns make 3 rows, so the height is 120.
            vertical.Height = rows * 40
            ' Removed before Dispose. Disposing a container also disposes its children, and these
            ' controls are reused.
            For Each pair In _userPairs
                _userGrid.Controls.Remove(pair.Key)
                _userGrid.Controls.Remove(pair.Value)
            Next
            PlaceUserPairs(vertical, columns)

            ' The old child index is kept so docking order and position do not change.
            Dim index As Integer = host.Controls.GetChildIndex(_userGrid)
            host.Controls.Remove(_userGrid)
            _userGrid.Dispose()
            _userGrid = vertical
            host.Controls.Add(vertical)
            host.Controls.SetChildIndex(vertical, index)
        Finally
            host.ResumeLayout(True)
        End Try
    End Sub

#End Region


End Class
