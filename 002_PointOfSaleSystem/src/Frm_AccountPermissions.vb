' Edits which parts of the account tree a user or group may see and act on. LoadAll reads the tree
' into _rows and the grid, then binds the principal list. Choosing a principal loads its state and
' per-account rules into _explicit. Edits through SetFlag, ResetSelected, GrantAll or the state
' combo change only _explicit and the state, then ApplyStateUi recomputes every row by walking up
' parents in Effective. _loading silences the event handlers during programmatic fills, and _dirty
' makes switching principal or closing ask before local edits are lost; SaveCurrent and CopyFrom
' reload the list afterwards.
Imports GeneralApp

''' <summary>
''' صلاحيات الحسابات — شاشة الإدارة ("من يرى أي جزء من الدليل").
''' </summary>
Public Class Frm_AccountPermissions
    Inherits Form

    ''' <summary>
    ''' Data access used for the account tree, the principal list and reading, saving and copying
    ''' rights.
    ''' </summary>
    Private ReadOnly _da As New DA_POS.DA_Accounting()
    Private ReadOnly _who As New ComboBox()
    Private ReadOnly _state As New ComboBox()
    Private ReadOnly _grid As New DataGridView()
    Private ReadOnly _info As Label = New Label()
    Private ReadOnly _status As Label = New Label()
    Private ReadOnly _menu As New ContextMenuStrip()
    ''' <summary>
    ''' Rebuilt on every LoadPrincipals with two added columns, Label and Key, where Key is type and
    ''' id joined by a colon, e.g. "U:7"; because the table is replaced, rows held from an older
    ''' table no longer belong to it.
    ''' </summary>
    Private _principals As DataTable
    Private _accounts As DataTable
    ''' <summary>
    ''' AccountID to its tree row; used to walk up parents and as the total account count in the
    ''' status line.
    ''' </summary>
    Private ReadOnly _rows As New Dictionary(Of Integer, DataRow)
    ''' <summary>
    ''' Only accounts with a rule of their own, mapped to five flags in Flags order; an account
    ''' missing here inherits from its nearest ancestor that has one.
    ''' </summary>
    Private ReadOnly _explicit As New Dictionary(Of Integer, Boolean())
    ''' <summary>
    ''' AccountID to its grid row, filled by BuildGrid and walked by Refill.
    ''' </summary>
    Private ReadOnly _gridRow As New Dictionary(Of Integer, DataGridViewRow)
    ''' <summary>
    ''' Principal row whose rights are on screen; Nothing means there is nothing to save, copy into
    ''' or confirm.
    ''' </summary>
    Private _current As DataRow
    Private _dirty As Boolean
    ''' <summary>
    ''' Raised while the code itself fills combos or cells so the handlers on them do nothing.
    ''' </summary>
    Private _loading As Boolean
    ''' <summary>
    ''' Parallel to _state's items, so a selected index maps to a state key; users get INHERIT
    ''' first, so the same state sits at a different index for a user than for a group.
    ''' </summary>
    Private _stateKeys As New List(Of String)

    ''' <summary>
    ''' Index 0 is view; Effective, SetFlag, the saved rows and the grid column names all rely on
    ''' this order.
    ''' </summary>
    Private Shared ReadOnly Flags() As String =
        {"CanView", "CanPost", "CanEdit", "CanDelete", "CanPrint"}
    Private Shared ReadOnly FlagNames() As String =
        {"عرض", "إضافة قيد", "تعديل", "حذف", "طباعة"}

    Public Sub New()
        Text = UiText.T("صلاحيات الحسابات")
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(1100, 720)
        MinimumSize = New Size(860, 520)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        KeyPreview = True
        Dim ar As Boolean = PublicVariables.LanguageID <> Languages.English
        RightToLeft = If(ar, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = ar

        _who.DropDownStyle = ComboBoxStyle.DropDownList
        _who.Width = 320
        _who.Margin = New Padding(0, 4, 12, 0)
        _state.DropDownStyle = ComboBoxStyle.DropDownList
        _state.Width = 330
        _state.Margin = New Padding(0, 4, 12, 0)
        AddHandler _who.SelectedIndexChanged, Sub() OnPrincipalChanged()
        ' A user's change of state counts as an edit, but the refill of the items in
        ' OnPrincipalChanged happens under _loading and is ignored.
        AddHandler _state.SelectedIndexChanged,
            Sub()
                If Not _loading Then
                    _dirty = True
                    ApplyStateUi()
                End If
            End Sub

        ' صفّ تحديد الهدف والحالة
        Dim topBar As New FlowLayoutPanel() With {
            .Dock = DockStyle.Top, .Height = 44, .Padding = New Padding(10, 6, 10, 0),
            .BackColor = ModernTheme.Surface, .WrapContents = False
        }
        topBar.Controls.AddRange(New Control() {
            Cap(UiText.T("لـ:")), _who, Cap(UiText.T("الحالة:")), _state})

        ' صفّ أدوات الجدول — الأفعال الجماعية
        Dim actions As New FlowLayoutPanel() With {
            .Dock = DockStyle.Top, .Height = 42, .Padding = New Padding(10, 4, 10, 0),
            .WrapContents = False
        }
        actions.Controls.AddRange(New Control() {
            Btn(UiText.T("منح الكل"), Sub() GrantAll(True)),
            Btn(UiText.T("منع الكل"), Sub() GrantAll(False)),
            Btn(UiText.T("إرجاع المحدَّد للوراثة"), AddressOf ResetSelected),
            Btn(UiText.T("نسخ من…"), AddressOf CopyFrom)
        })

        _info.Dock = DockStyle.Top
        _info.Height = 40
        _info.Padding = New Padding(12, 4, 12, 0)
        _info.ForeColor = ModernTheme.TextSecondary
        _info.Text =
            UiText.T("علامة على حساب رئيسي تسري على كل فروعه، وعلامة على فرع تستثنيه. بلا «عرض» لا شيء غيره.") & vbCrLf &
            UiText.T("تُطبَّق في الخادم على الشجرة والبحث والقيود وكشف الحساب وميزان المراجعة. الطباعة تمنع التصدير من الشاشة.")

        _grid.Dock = DockStyle.Fill
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.AllowUserToResizeRows = False
        _grid.RowHeadersVisible = False
        _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _grid.BackgroundColor = ModernTheme.Surface
        _grid.BorderStyle = BorderStyle.None
        _grid.Font = ModernTheme.BodyFont
        _grid.RowTemplate.Height = 26
        _grid.EditMode = DataGridViewEditMode.EditOnEnter
        ' A skinning failure is swallowed; the grid keeps its default look.
        Try
            ModernSkin.SkinGrid(_grid)
        Catch ex As Exception
        End Try

        _grid.Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = "Account", .HeaderText = UiText.T("الحساب"), .ReadOnly = True,
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
            .SortMode = DataGridViewColumnSortMode.NotSortable})
        ' Each checkbox column is named after its flag so OnCellChanged can turn a column back
        ' into a flag index.
        For i As Integer = 0 To Flags.Length - 1
            _grid.Columns.Add(New DataGridViewCheckBoxColumn() With {
                .Name = Flags(i), .HeaderText = FlagNames(i), .Width = 82,
                .SortMode = DataGridViewColumnSortMode.NotSortable})
        Next
        _grid.Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = "Source", .HeaderText = UiText.T("المصدر"), .ReadOnly = True,
            .Width = 230, .SortMode = DataGridViewColumnSortMode.NotSortable})

        ' Commits a checkbox edit at once so CellValueChanged fires on the click, not only when
        ' the cell loses focus.
        AddHandler _grid.CurrentCellDirtyStateChanged,
            Sub() If _grid.IsCurrentCellDirty Then _grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        AddHandler _grid.CellValueChanged, AddressOf OnCellChanged
        AddHandler _grid.DataError, Sub(s, e) e.ThrowException = False

        _menu.Items.Add("إرجاع للوراثة (إزالة التخصيص)", Nothing,
            Sub() ResetSelected())
        _grid.ContextMenuStrip = _menu

        _status.Dock = DockStyle.Bottom
        _status.Height = 26
        _status.Padding = New Padding(12, 5, 12, 0)
        _status.ForeColor = ModernTheme.TextSecondary
        _status.BackColor = ModernTheme.SurfaceAlt

        ' شريط الحفظ السفلي
        Dim bottom As New FlowLayoutPanel() With {
            .Dock = DockStyle.Bottom, .Height = 52, .Padding = New Padding(12, 10, 12, 0),
            .BackColor = ModernTheme.Surface}
        Dim btnSave As New Button() With {
            .Text = UiText.T("حفظ"), .Size = New Size(110, 32), .FlatStyle = FlatStyle.Flat,
            .BackColor = ModernTheme.Accent, .ForeColor = Color.White}
        btnSave.FlatAppearance.BorderSize = 0
        AddHandler btnSave.Click, Sub() SaveCurrent()
        bottom.Controls.AddRange(New Control() {btnSave})

        ' The fill grid is added first so it takes what the docked bars leave; later-added
        ' controls dock first, putting the save bar below the status label and the target bar
        ' above the actions row.
        Controls.Add(_grid)
        Controls.Add(_info)
        Controls.Add(actions)
        Controls.Add(topBar)
        Controls.Add(_status)
        Controls.Add(bottom)

        ' زر الخروج
        ScreenChrome.AddExitButton(Me, Nothing)

        ' تطبيق اتجاه العربية
        ModernRtl.ApplyArabicLogic(Me)

        ' Loading waits until the form is shown, so the wait cursor and any error text appear on a
        ' visible screen.
        AddHandler Shown, Sub() LoadAll()
    End Sub

    ' ---------------- تحميل ----------------
    Private Sub LoadAll()
        Try
            Cursor = Cursors.WaitCursor
            ' The tree is loaded before principals because the first principal's refresh needs
            ' _rows and _gridRow filled.
            _accounts = _da.Tree(Nothing, Nothing)
            _rows.Clear()
            ' An AccountID seen twice keeps its last row.
            For Each r As DataRow In _accounts.Rows
                _rows(Convert.ToInt32(r("AccountID"))) = r
            Next
            BuildGrid()
            LoadPrincipals(Nothing)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "LoadAll", ex)
            _status.Text = UiText.T("تعذّر التحميل: ") & ex.Message
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' keep is the Key to reselect after rebinding; Nothing leaves the binding's default pick.
    ''' </summary>
    Private Sub LoadPrincipals(ByVal keep As String)
        ' Assigning DataSource raises SelectedIndexChanged; _loading makes OnPrincipalChanged
        ' ignore it until the list is complete.
        _loading = True
        _principals = _da.PermPrincipals()
        _principals.Columns.Add("Label", GetType(String))
        _principals.Columns.Add("Key", GetType(String))
        For Each r As DataRow In _principals.Rows
            Dim isUser As Boolean = Convert.ToString(r("PrincipalType")) = "U"
            Dim st As String = Convert.ToString(r("State"))
            ' Only restricted principals, and open users, get a marker; an open group gets none.
            Dim stTag As String = If(st = "RESTRICTED", UiText.T("  ●  مقيَّد"),
                                    If(st = "OPEN" AndAlso isUser, UiText.T("  ○  بلا تقييد"), ""))
            ' A user reads like "مستخدم: name  (group)" plus a suspended tag when inactive, then
            ' the state marker; a group shows just its name.
            r("Label") = If(isUser,
                UiText.T("مستخدم: ") & Convert.ToString(r("Name")) &
                    If(IsDBNull(r("GroupName")), "", "  (" & Convert.ToString(r("GroupName")) & ")") &
                    If(Convert.ToBoolean(r("IsActive")), "", UiText.T("  (موقوف)")),
                UiText.T("مجموعة: ") & Convert.ToString(r("Name"))) & stTag
            r("Key") = Convert.ToString(r("PrincipalType")) & ":" & Convert.ToString(r("PrincipalID"))
        Next
        _who.DisplayMember = "Label"
        _who.ValueMember = "Key"
        _who.DataSource = _principals
        _loading = False
        If keep IsNot Nothing Then _who.SelectedValue = keep
        ' Forced so rights are fetched again even when the selection already points to this row,
        ' e.g. after a save.
        OnPrincipalChanged(True)
    End Sub

    ''' <summary>
    ''' Groups accounts by ParentID (a null parent becomes 0), then emits depth-first from 0 so each
    ''' parent row precedes its children; an account whose parent is not in the list is never shown.
    ''' </summary>
    Private Sub BuildGrid()
        _grid.Rows.Clear()
        _gridRow.Clear()
        ' شجرة: كل حساب تحت أبيه، بإزاحة حسب العمق.
        Dim kids As New Dictionary(Of Integer, List(Of DataRow))
        For Each r As DataRow In _accounts.Rows
            Dim p As Integer = If(IsDBNull(r("ParentID")), 0, Convert.ToInt32(r("ParentID")))
            If Not kids.ContainsKey(p) Then kids(p) = New List(Of DataRow)
            kids(p).Add(r)
        Next
        ' Declared as Nothing first so the lambda can call itself through the variable.
        Dim Emit As Action(Of Integer, Integer) = Nothing
        Emit = Sub(parent As Integer, depth As Integer)
                   If Not kids.ContainsKey(parent) Then Return
                   For Each r As DataRow In kids(parent)
                       Dim id As Integer = Convert.ToInt32(r("AccountID"))
                       Dim gi As Integer = _grid.Rows.Add()
                       Dim gr As DataGridViewRow = _grid.Rows(gi)
                       ' The AccountID kept in Tag is what OnCellChanged and ResetSelected read
                       ' back.
                       gr.Tag = id
                       ' Five spaces per level: an account two levels down gets ten leading spaces
                       ' before its code and name.
                       gr.Cells("Account").Value = New String(" "c, depth * 5) &
                           Convert.ToString(r("Code")) & "   " & Convert.ToString(r("NameAr"))
                       If Not Convert.ToBoolean(r("IsPostable")) Then _
                           gr.Cells("Account").Style.Font = ModernTheme.BodyBoldFont
                       If Not Convert.ToBoolean(r("IsActive")) Then _
                           gr.DefaultCellStyle.ForeColor = Color.Gray
                       _gridRow(id) = gr
                       Emit(id, depth + 1)
                   Next
               End Sub
        Emit(0, 0)
    End Sub

    ' ---------------- المحدَّد والحالة ----------------
    Private Function CurrentType() As String
        Return If(_current Is Nothing, Nothing, Convert.ToString(_current("PrincipalType")))
    End Function

    Private Function CurrentId() As Integer
        Return If(_current Is Nothing, 0, Convert.ToInt32(_current("PrincipalID")))
    End Function

    Private Sub OnPrincipalChanged(Optional ByVal force As Boolean = False)
        If _loading Then Return
        Dim sel As DataRowView = TryCast(_who.SelectedItem, DataRowView)
        Dim row As DataRow = If(sel Is Nothing, Nothing, sel.Row)
        ' Re-picking the same row does nothing unless forced.
        If Not force AndAlso row Is _current Then Return
        ' On cancel, the combo is put back on the current principal under _loading so the revert
        ' does not re-enter this method.
        If _dirty AndAlso _current IsNot Nothing AndAlso Not ConfirmLeave() Then
            _loading = True
            _who.SelectedValue = Convert.ToString(_current("Key"))
            _loading = False
            Return
        End If
        ' A save from the prompt rebinds the list, so the new pick is made again from the new rows.
        If row IsNot Nothing AndAlso row.Table IsNot _principals Then
            _who.SelectedValue = Convert.ToString(row("Key"))
            Return
        End If
        _current = row
        If _current Is Nothing Then Return
        Try
            ' Table 0's first row carries the state; table 1 holds one row per explicit rule with
            ' AccountID and a column per flag name.
            Dim ds As DataSet = _da.PermGet(CurrentType(), CurrentId())
            _explicit.Clear()
            For Each ar As DataRow In ds.Tables(1).Rows
                _explicit(Convert.ToInt32(ar("AccountID"))) =
                    Flags.Select(Function(f) Convert.ToBoolean(ar(f))).ToArray()
            Next
            _loading = True
            _stateKeys = New List(Of String)
            _state.Items.Clear()
            ' Only a user can inherit, from its group.
            If CurrentType() = "U" Then
                _stateKeys.Add("INHERIT")
                _state.Items.Add("حسب مجموعته" & _
                    If(IsDBNull(_current("GroupName")), "", " («" & Convert.ToString(_current("GroupName")) & "»)"))
            End If
            _stateKeys.Add("OPEN")
            _state.Items.Add("بلا تقييد: يرى كل الحسابات (كما كان)")
            _stateKeys.Add("RESTRICTED")
            _state.Items.Add("مقيَّد: يرى ما يُمنح هنا فقط")
            ' An unknown state gives -1, which Math.Max turns into the first item: INHERIT for a
            ' user, OPEN for a group.
            _state.SelectedIndex = Math.Max(0, _stateKeys.IndexOf(Convert.ToString(ds.Tables(0).Rows(0)("State"))))
            _loading = False
            ' Cleared only after _loading drops, since the state fill just above is not an edit.
            _dirty = False
            ApplyStateUi()
        Catch ex As Exception
            _loading = False
            ' Without its rights loaded, no principal is current, so nothing on screen is saved to it.
            _current = Nothing
            _status.Text = UiText.T("تعذّر قراءة الصلاحيات: ") & ex.Message
        End Try
    End Sub

    Private Function CurrentState() As String
        ' No selection is treated as open.
        Return If(_state.SelectedIndex < 0, "OPEN", _stateKeys(_state.SelectedIndex))
    End Function

    Private Sub ApplyStateUi()
        Dim restricted As Boolean = CurrentState() = "RESTRICTED"
        ' The grid can be edited only in the restricted state; otherwise it is shown greyed and
        ' fully ticked.
        _grid.Enabled = restricted
        _grid.DefaultCellStyle.ForeColor = If(restricted, ModernTheme.TextPrimary, Color.Gray)
        Refill()
        If Not restricted Then
            _status.Text = If(CurrentState() = "INHERIT", UiText.T("يتبع صلاحيات مجموعته."),
                              UiText.T("يرى كل الحسابات ويعمل عليها — الجدول للعرض فقط."))
        Else
            ' Counts accounts whose effective view is true, e.g. "يرى 12 من 40 حساباً".
            Dim seen As Integer = _rows.Keys.Where(Function(id) Effective(id)(0)).Count()
            _status.Text = UiText.T("يرى ") & seen & UiText.T(" من ") & _rows.Count &
                           UiText.T(" حساباً.") & If(_dirty, UiText.T(" (تغييرات لم تُحفظ)"), "")
        End If
    End Sub

    ''' <summary>الصلاحيات الفعّالة لحساب: أقرب تخصيص صعوداً في الشجرة (أو لا شيء)،
    ''' وكل علم غير «عرض» مشروط بـ«عرض».</summary>
    Private Function Effective(ByVal id As Integer) As Boolean()
        ' Starts at the account itself and climbs parents; the first account with a rule decides
        ' all five flags, each non-view flag ANDed with view, so a stored {False, True, …} yields
        ' all False. The climb stops at 0 or at an id outside _rows.
        Dim cur As Integer = id
        While cur <> 0 AndAlso _rows.ContainsKey(cur)
            If _explicit.ContainsKey(cur) Then
                Dim r As Boolean() = _explicit(cur)
                Return {r(0), r(0) And r(1), r(0) And r(2), r(0) And r(3), r(0) And r(4)}
            End If
            cur = If(IsDBNull(_rows(cur)("ParentID")), 0, Convert.ToInt32(_rows(cur)("ParentID")))
        End While
        ' Five False values: no ancestor has a rule, so nothing is granted.
        Return New Boolean(4) {}
    End Function

    ''' <summary>مصدر القيمة الفعّالة: مخصَّص هنا / موروث من أب / لا شيء.</summary>
    Private Function SourceText(ByVal id As Integer) As String
        ' Walks the same chain as Effective, starting at the parent because the account's own rule
        ' is checked first, so the ancestor named is the one Effective used.
        If _explicit.ContainsKey(id) Then Return UiText.T("مخصَّص لهذا الحساب")
        Dim cur As Integer = If(IsDBNull(_rows(id)("ParentID")), 0, Convert.ToInt32(_rows(id)("ParentID")))
        While cur <> 0 AndAlso _rows.ContainsKey(cur)
            If _explicit.ContainsKey(cur) Then _
                Return UiText.T("موروث من «") & Convert.ToString(_rows(cur)("NameAr")) & "»"
            cur = If(IsDBNull(_rows(cur)("ParentID")), 0, Convert.ToInt32(_rows(cur)("ParentID")))
        End While
        Return UiText.T("لا شيء ممنوح")
    End Function

    Private Sub Refill()
        Dim restricted As Boolean = CurrentState() = "RESTRICTED"
        ' Setting cell values raises CellValueChanged; the guard stops those writes from coming
        ' back as SetFlag calls.
        _loading = True
        Try
            For Each kv As KeyValuePair(Of Integer, DataGridViewRow) In _gridRow
                ' When not restricted every box shows ticked, matching the "sees everything" text.
                Dim v As Boolean() = If(restricted, Effective(kv.Key), {True, True, True, True, True})
                For fi As Integer = 0 To Flags.Length - 1
                    kv.Value.Cells(Flags(fi)).Value = v(fi)
                Next
                kv.Value.Cells("Source").Value = If(restricted, SourceText(kv.Key), "")
                kv.Value.Cells("Source").Style.ForeColor =
                    If(_explicit.ContainsKey(kv.Key), ModernTheme.Accent, ModernTheme.TextSecondary)
            Next
        Finally
            _loading = False
        End Try
    End Sub

    ' ---------------- تحرير ----------------
    Private Sub OnCellChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Header clicks and programmatic writes are ignored; the Account and Source columns give
        ' -1 and are skipped.
        If _loading OrElse e.RowIndex < 0 Then Return
        Dim fi As Integer = Array.IndexOf(Flags, _grid.Columns(e.ColumnIndex).Name)
        If fi < 0 Then Return
        SetFlag(CInt(_grid.Rows(e.RowIndex).Tag), fi,
                Convert.ToBoolean(_grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value))
    End Sub

    ''' <summary>يضبط خانة واحدة ويثبّت هرمية العلم: رفع علم يرفع «عرض»،
    ''' وسحب «عرض» يسحبها كلها.</summary>
    Public Sub SetFlag(ByVal id As Integer, ByVal flag As Integer, ByVal value As Boolean)
        ' Starts from the effective, possibly inherited, values, so touching one box freezes the
        ' inherited rest into a new rule: an account inheriting {T,T,F,F,F} with Delete ticked
        ' stores {T,T,F,T,F}.
        Dim b As Boolean() = CType(Effective(id).Clone(), Boolean())
        b(flag) = value
        ' Unticking view clears every flag; ticking any other flag turns view on.
        If flag = 0 AndAlso Not value Then b = New Boolean(4) {}
        If flag > 0 AndAlso value Then b(0) = True
        _explicit(id) = b
        _dirty = True
        ApplyStateUi()
    End Sub

    Public Sub ResetSelected()
        ' Removing a rule makes the account inherit from its nearest ruled ancestor again; it is
        ' marked dirty even when no row is selected.
        If CurrentState() <> "RESTRICTED" Then Return
        For Each gr As DataGridViewRow In _grid.SelectedRows
            _explicit.Remove(CInt(gr.Tag))
        Next
        _dirty = True
        ApplyStateUi()
    End Sub

    ''' <summary>منح الكل/منع الكل: يمسح التخصيص، ومع المنح يمنح الحسابات الجذرية كاملة.</summary>
    Private Sub GrantAll(ByVal grant As Boolean)
        ' Switching the combo fires its handler, which already marks dirty and refills before the
        ' rules are cleared here.
        If CurrentState() <> "RESTRICTED" Then _state.SelectedIndex = _stateKeys.IndexOf("RESTRICTED")
        _explicit.Clear()
        If grant Then
            ' Granting puts a full rule on each root, so every account below inherits all flags;
            ' denying leaves no rules, so nothing is visible.
            For Each r As DataRow In _accounts.Rows
                If IsDBNull(r("ParentID")) Then _
                    _explicit(Convert.ToInt32(r("AccountID"))) = {True, True, True, True, True}
            Next
        End If
        _dirty = True
        ApplyStateUi()
    End Sub

    ' ---------------- حفظ ----------------
    Public Function SaveCurrent() As Boolean
        If _current Is Nothing Then Return False
        Dim newState As String = CurrentState()
        ' Warns before saving a restricted rule set that leaves the signed-in user, directly or
        ' through their group, seeing no account.
        If newState = "RESTRICTED" AndAlso IsSelf() AndAlso
           Not _rows.Keys.Any(Function(id) Effective(id)(0)) Then
            If MessageBox.Show(UiText.T("أنت تقيّد نفسك بلا أي حساب — لن ترى الدليل بعد الحفظ (هذه الشاشة تبقى متاحة لك).") & vbCrLf &
                               UiText.T("متابعة؟"), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then _
                Return False
        End If
        Dim dt As DataTable = DA_POS.DA_Accounting.CreatePermRowsTable()
        ' Only the restricted state sends rule rows; other states send an empty table.
        If newState = "RESTRICTED" Then
            For Each kv As KeyValuePair(Of Integer, Boolean()) In _explicit
                ' Values are added positionally: the account id, then the flags in Flags order.
                dt.Rows.Add(kv.Key, kv.Value(0), kv.Value(1), kv.Value(2), kv.Value(3), kv.Value(4))
            Next
        End If
        Try
            Cursor = Cursors.WaitCursor
            _da.PermSave(CurrentType(), CurrentId(), newState, dt, AppSession.UserID)
            _dirty = False
            Dim keep As String = Convert.ToString(_current("Key")), who As String = Convert.ToString(_current("Name"))
            ' Cleared before the reload so the forced refresh loads the saved rights without the
            ' dirty prompt; when reached from ConfirmLeave, the caller then reselects from the
            ' rebuilt list.
            _current = Nothing
            LoadPrincipals(keep)
            Toast.Success(Me, UiText.T("حُفظت صلاحيات «") & who & "»")
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

    ' ---------------- النسخ من… ----------------
    Private Function IsSelf() As Boolean
        ' True when the principal is the signed-in user, or is the group recorded for that user in
        ' the principal list.
        If _current Is Nothing Then Return False
        If CurrentType() = "U" Then Return CurrentId() = AppSession.UserID
        Dim selfRow As DataRow = _principals.Rows.Cast(Of DataRow)().
            FirstOrDefault(Function(r) Convert.ToString(r("PrincipalType")) = "U" AndAlso
                           Convert.ToInt32(r("PrincipalID")) = AppSession.UserID)
        Return selfRow IsNot Nothing AndAlso Not IsDBNull(selfRow("GroupID")) AndAlso
               Convert.ToInt32(selfRow("GroupID")) = CurrentId()
    End Function

    Private Sub CopyFrom()
        If _current Is Nothing Then Return
        Using f As New Form()
            f.Text = UiText.T("نسخ الصلاحيات")
            f.StartPosition = FormStartPosition.CenterParent
            f.FormBorderStyle = FormBorderStyle.FixedDialog
            f.MaximizeBox = False
            f.MinimizeBox = False
            f.ShowInTaskbar = False
            f.ClientSize = New Size(480, 150)
            f.RightToLeft = RightToLeft
            f.RightToLeftLayout = RightToLeftLayout
            f.BackColor = ModernTheme.Canvas
            f.Font = Font
            Dim cb As New ComboBox() With {
                .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 440,
                .Location = New Point(20, 46)}
            ' A copy of the list without the current principal, so rights cannot be copied onto
            ' themselves.
            Dim src As DataTable = _principals.Copy()
            For Each r0 As DataRow In src.Select("Key = '" & Convert.ToString(_current("Key")) & "'")
                src.Rows.Remove(r0)
            Next
            cb.DisplayMember = "Label"
            cb.ValueMember = "Key"
            cb.DataSource = src
            Dim ok As New Button() With {.Text = UiText.T("نسخ"), .DialogResult = DialogResult.OK,
                .Size = New Size(100, 30), .Location = New Point(20, 100), .FlatStyle = FlatStyle.Flat}
            Dim cn As New Button() With {.Text = UiText.T("إلغاء"), .DialogResult = DialogResult.Cancel,
                .Size = New Size(100, 30), .Location = New Point(130, 100), .FlatStyle = FlatStyle.Flat}
            f.Controls.AddRange(New Control() {New Label() With {
                .Text = UiText.T("انسخ حالة وقواعد هذا إلى «") & Convert.ToString(_current("Name")) & "»:",
                .AutoSize = True, .Location = New Point(20, 16)}, cb, ok, cn})
            f.AcceptButton = ok
            f.CancelButton = cn
            If f.ShowDialog(Me) <> DialogResult.OK OrElse cb.SelectedValue Is Nothing Then Return
            ' A Key such as "G:3" splits into type "G" and id 3, the source of the copy; the
            ' current principal is the target.
            Dim parts() As String = Convert.ToString(cb.SelectedValue).Split(":"c)
            Try
                _da.PermCopy(parts(0), CInt(parts(1)), CurrentType(), CurrentId(), AppSession.UserID)
                ' Local unsaved edits are dropped without asking; the reload shows the copied
                ' rules.
                _dirty = False
                Dim keep As String = Convert.ToString(_current("Key"))
                _current = Nothing
                LoadPrincipals(keep)
                Toast.Success(Me, UiText.T("نُسخت الصلاحيات"))
            Catch ex As Exception
                MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Yes returns the save result, so a failed or declined save keeps the user on the current
    ''' principal; No discards by clearing the dirty mark; Cancel stays.
    ''' </summary>
    Private Function ConfirmLeave() As Boolean
        Select Case MessageBox.Show(UiText.T("حفظ تغييرات «") & Convert.ToString(_current("Name")) & UiText.T("» قبل الانتقال؟"),
                                    Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes : Return SaveCurrent()
            Case DialogResult.No : _dirty = False : Return True
            Case Else : Return False
        End Select
    End Function

    ''' <summary>
    ''' Closing is cancelled when the unsaved-changes prompt does not let the user leave.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If _dirty AndAlso _current IsNot Nothing AndAlso Not ConfirmLeave() Then
            e.Cancel = True
        End If
        MyBase.OnFormClosing(e)
    End Sub

    ' ---------------- واجهة عامة ----------------
    Public Sub SelectPrincipal(ByVal key As String)
        _who.SelectedValue = key
    End Sub

    Public Sub SetState(ByVal state As String)
        ' A key not offered for this principal, such as INHERIT on a group, gives -1 and clears
        ' the selection, which CurrentState reads as OPEN; the combo's handler marks the change
        ' dirty.
        _state.SelectedIndex = _stateKeys.IndexOf(state)
    End Sub

    Public ReadOnly Property IsDirty As Boolean
        Get
            Return _dirty
        End Get
    End Property

    Private Shared Function Cap(ByVal text As String) As Label
        Return New Label() With {.Text = text, .AutoSize = True,
            .Margin = New Padding(0, 8, 4, 0), .ForeColor = ModernTheme.TextSecondary}
    End Function

    ''' <summary>
    ''' Wraps an Action as a click handler, so lambdas and method references share one button
    ''' builder.
    ''' </summary>
    Private Shared Function Btn(ByVal text As String, ByVal handler As Action) As Button
        Dim b As New Button() With {.Text = text, .AutoSize = True,
            .MinimumSize = New Size(90, 30), .FlatStyle = FlatStyle.Flat,
            .Margin = New Padding(0, 2, 6, 0)}
        AddHandler b.Click, Sub() handler()
        Return b
    End Function
End Class
