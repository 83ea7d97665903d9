' Journal-entry editor that builds its own header, two toolbars, a line grid, a totals bar and an
' inline account picker, then loads a saved journal or starts a blank one once the form is shown.
' Every line edit lands in the _lines DataTable behind the grid; its change events keep debit and
' credit exclusive on each row and refresh the totals, while Enter, F4 and Ctrl keys drive an
' account → note → amount entry path. Save packs the non-empty rows into a numbered lines table,
' validates it, and sends it to DA_Accounting.ManualSave. Edits carry the loaded edit count, and
' new entries carry a per-entry Guid. After a successful save the form reloads the journal. Shared
' fields such as _locked, _baseline, _saving and _syncing gate editing, unsaved-change detection
' and re-entrant row updates across all of these paths.
Partial Public Class Frm_JournalEntry

    ''' <summary>
    ''' Permission key passed to AppPermissions by Save (view plus add or edit) and by
    ''' ReverseJournal (delete).
    ''' </summary>
    Private Const ScreenKey As String = "Frm_JournalEntry"

    ''' <summary>
    ''' These names serve as both grid column names and _lines column names. ColNote, ColDebit and
    ''' ColCredit also index the line rows returned by JournalGet and TemplateGet, so renaming one
    ''' breaks loading. ColNum exists only in the grid and is filled in CellFormatting.
    ''' </summary>
    Private Const ColNum As String = "Num"
    Private Const ColAccount As String = "Account"
    Private Const ColNote As String = "Note"
    Private Const ColDebit As String = "Debit"
    Private Const ColCredit As String = "Credit"

    ' ============================================================================
    '                          صفحة قيود اليومية
    '    يختار فيها المستخدم الحسابات من مُختار الحسابات (صفوف متتابعة بـ Enter)،
    '    ويُدقَّق كل قيد بموازنة صارمة (المدين = الدائن) قبل الحفظ.
    ' ============================================================================

    Private ReadOnly _da As New DA_POS.DA_Accounting
    ''' <summary>
    ''' Bound directly as the grid's DataSource with sorting disabled on every column, so grid row i
    ''' and _lines.Rows(i) are the same line; CurrentRowIndex, OnAccountPicked and Validate_ all
    ''' rely on that match.
    ''' </summary>
    Private ReadOnly _lines As New DataTable

#Region "Fields"

    ' ----------------------------------------------------------------------------
    '        حالة القيد الظاهر. _journalId = فارغ ⇒ جديد. _editCount للتحرير
    ' المتزامن. _locked يحمل سبب القفل فيصير القيد «للعرض فقط».
    ' _token = الحارس من تكرار الإرسال في القيود الجديدة (يُجدَّد لكل قيد جديد).
    ' ----------------------------------------------------------------------------

    Private _journalId As Long?
    ''' <summary>
    ''' EditCount of the loaded journal; Save hands it back to ManualSave on edits, and it is reset
    ''' to zero for new and copied entries.
    ''' </summary>
    Private _editCount As Integer
    ''' <summary>
    ''' Nothing means editable; any other value is the lock reason, shown in the status line and in
    ''' Save's refusal, and most editing methods return early while it is set.
    ''' </summary>
    Private _locked As String
    ''' <summary>
    ''' Sent to ManualSave only for new entries. It survives failed saves except SQL errors numbered
    ''' 50000 or above, so retrying the same new entry resends the same Guid.
    ''' </summary>
    Private _token As Guid = Guid.NewGuid()
    ''' <summary>
    ''' Snapshot taken at the last load or new entry; IsDirty compares against it, and CopyAsNew
    ''' empties it so the copy always reads as changed.
    ''' </summary>
    Private _baseline As String = String.Empty
    ''' <summary>
    ''' True only while ManualSave runs; it blocks a second Save and silences the unsaved-changes
    ''' prompt.
    ''' </summary>
    Private _saving As Boolean
    ''' <summary>
    ''' Set while OnLineChanged writes its own corrections and while LoadJournal fills rows, so
    ''' those writes skip the debit/credit rule and the posted totals refresh.
    ''' </summary>
    Private _syncing As Boolean

    ' الأرصدة المُعروضة تحت اسم الحساب تُحمَّل كسولاً لكل حساب يُختار.
    Private ReadOnly _balances As New Dictionary(Of Integer, Decimal)

    ''' <summary>
    ''' Used for amount formats, the row numbers, the edit timestamp, the Snapshot text and for
    ''' parsing search terms, so none of them follow the user's regional settings.
    ''' </summary>
    Private Shared ReadOnly Inv As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture

#End Region

#Region "Construction"

    ''' <summary>
    ''' Loading waits for Shown, so FocusCell and the picker placement act on a grid that is already
    ''' on screen. A missing journalId starts a blank entry.
    ''' </summary>
    Public Sub New(Optional ByVal journalId As Long? = Nothing)
        BuildUi()
        ModernRtl.ApplyArabicLogic(Me)
        AddHandler Me.Shown, Sub() If journalId.HasValue Then LoadJournal(journalId.Value) Else StartNew()
    End Sub

    ''' <summary>
    ''' Creates and wires every control. Nothing here loads data; the totals bar shows an empty,
    ''' balanced entry until Shown runs.
    ''' </summary>
    Private Sub BuildUi()
        Me.Text = UiText.T("إدخال القيود")
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Size = New Size(1180, 720)
        Me.MinimumSize = New Size(980, 560)
        Me.BackColor = ModernTheme.Canvas
        Me.Font = ModernTheme.BodyFont
        ' Any language other than English lays the form out right-to-left.
        Dim isAr As Boolean = PublicVariables.LanguageID <> Languages.English
        Me.RightToLeft = If(isAr, RightToLeft.Yes, RightToLeft.No)
        Me.RightToLeftLayout = isAr

        ' ----------------------------------------------------------------------------
        ' شريط الرأس: رقم القيد، التاريخ، البيان العام، وسطر الحالة (آليّ/يدوي + من أنشأ
        ' وعدد التعديلات).
        ' ----------------------------------------------------------------------------
        _no.AutoSize = True : _no.Font = ModernTheme.HeadingFont : _no.Margin = New Padding(0, 6, 18, 0)
        ' Fixed year-month-day display, the same order Snapshot writes the date in.
        _date.Format = DateTimePickerFormat.Custom : _date.CustomFormat = "yyyy-MM-dd" : _date.Width = 120
        _desc.Width = 420
        _state.AutoSize = True : _state.ForeColor = ModernTheme.TextSecondary : _state.Margin = New Padding(12, 9, 0, 0)
        ' Bar places the controls left to right in the given order (mirrored in right-to-left
        ' layout) without wrapping.
        Dim topBar = Bar(_no, Cap(UiText.T("التاريخ:")), _date, Cap(UiText.T("البيان العام:")), _desc, _state)
        topBar.Height = 46 : topBar.BackColor = ModernTheme.Surface : topBar.Padding = New Padding(60, 8, 60, 0)

        ' ----------------------------------------------------------------------------
        ' شريط الأزرار الأوّل: جديد/حفظ/نسخ/قالب/إلغاء (عكس) وسجلّ التعديلات.
        ' _reverse و_history يُعطَّلان في القيد الجديد (SetLocked)، و_reverse في القيد
        ' المعكوس أو العاكس (LoadJournal).
        ' ----------------------------------------------------------------------------

        Style(_save, UiText.T("حفظ (Ctrl+S)"), True) : AddHandler _save.Click, Sub() Save()
        ' The order of these three items matters: Find treats index 0 as journal number, 1 as date
        ' and any other index as amount.
        _findBy.DropDownStyle = ComboBoxStyle.DropDownList
        _findBy.Items.AddRange(New Object() {"رقم القيد", "التاريخ", "المبلغ"})
        _findBy.SelectedIndex = 0 : _findBy.Width = 100 : _findText.Width = 120

        ' Both buttons start disabled and are enabled later by SetLocked and LoadJournal, once a
        ' saved journal is on screen.
        Style(_reverse, UiText.T("إلغاء القيد (عكس)…"), False) : AddHandler _reverse.Click, Sub() ReverseJournal()
        Style(_history, UiText.T("سجلّ التعديلات"), False) : AddHandler _history.Click, Sub() ShowHistory()
        ' The New button and Ctrl+N both go through ConfirmDiscard, so unsaved lines are never
        ' dropped without a Yes.
        Dim crudBar = Bar(Btn(UiText.T("جديد (Ctrl+N)"), Sub() If ConfirmDiscard() Then StartNew()),
                          _save,
                          Btn(UiText.T("نسخ كقيد جديد"), Sub() CopyAsNew()),
                          Btn(UiText.T("من قالب…"), Sub() FromTemplate()),
                          Btn(UiText.T("حفظ كقالب…"), Sub() SaveTemplate()),
                          _reverse, _history)

        ' ----------------------------------------------------------------------------
        ' شريط الأزرار الثاني: التنقّل بين القيود وبحثٌ برقم القيد أو تاريخه أو مبلغه.
        ' ----------------------------------------------------------------------------

        Dim navBar = Bar(Btn("⏮", Sub() Navigate("FIRST")), Btn(UiText.T("◀ السابق"), Sub() Navigate("PREV")),
                         Btn(UiText.T("التالي ▶"), Sub() Navigate("NEXT")), Btn("⏭", Sub() Navigate("LAST")),
                         Cap(UiText.T("بحث بـ")), _findBy, _findText, Btn(UiText.T("بحث"), Sub() Find()))

        ' ----------------------------------------------------------------------------
        ' الشبكة: عمود الحساب للقراءة فقط ويُملأ من مُختار الحسابات. المبالغ بتنسيق
        ' #,##0.000 وبالثقافة الثابتة.
        ' _lines هو الجدول المصدر المكتوب للشبكة مباشرة، ومنه تُدار إضافة الأسطر وحذفها.
        ' ----------------------------------------------------------------------------

        _lines.Columns.Add("AccountID", GetType(Integer))
        ' Holds only the "code — name" display text. The key lives in AccountID, which has no grid
        ' column because AutoGenerateColumns is off.
        _lines.Columns.Add(ColAccount, GetType(String))
        _lines.Columns.Add(ColNote, GetType(String))
        _lines.Columns.Add(ColDebit, GetType(Decimal))
        _lines.Columns.Add(ColCredit, GetType(Decimal))
        ' ColumnChanged drives the debit/credit exclusivity rule; RowDeleted keeps the totals bar
        ' current when a row is deleted.
        AddHandler _lines.ColumnChanged, AddressOf OnLineChanged
        AddHandler _lines.RowDeleted, Sub() UpdateTotals()

        _grid.Dock = DockStyle.Fill
        ' With user add and delete disabled, rows appear only through AddRow, NextRow and
        ' FocusCell, and disappear only through DeleteLine (Ctrl+Del).
        _grid.AutoGenerateColumns = False : _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False : _grid.AllowUserToResizeRows = False
        _grid.RowHeadersVisible = False : _grid.SelectionMode = DataGridViewSelectionMode.CellSelect
        ' Typing starts an edit in the note and amount columns; the account column is read-only,
        ' so OnGridKeyPress turns keystrokes there into a picker search instead.
        _grid.MultiSelect = False : _grid.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        _grid.BackgroundColor = ModernTheme.Surface : _grid.BorderStyle = BorderStyle.None
        _grid.RowTemplate.Height = 30
        ' A skinning failure is ignored and the grid keeps the default look set above.
        Try : ModernSkin.SkinGrid(_grid) : Catch ex As Exception : End Try

        ' No DataPropertyName: the number is not stored in _lines and is painted by the
        ' CellFormatting handler.
        _grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = ColNum, .HeaderText = "#", .Width = 40, .ReadOnly = True, .SortMode = DataGridViewColumnSortMode.NotSortable})
        _grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = ColAccount, .DataPropertyName = ColAccount,
            .HeaderText = UiText.T("الحساب"), .Width = 340, .ReadOnly = True, .SortMode = DataGridViewColumnSortMode.NotSortable})
        _grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = ColNote, .DataPropertyName = ColNote,
            .HeaderText = UiText.T("البيان"), .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .SortMode = DataGridViewColumnSortMode.NotSortable})
        For Each c In {ColDebit, ColCredit}
            Dim col As New DataGridViewTextBoxColumn With {.Name = c, .DataPropertyName = c, .HeaderText = If(c = ColDebit, UiText.T("مدين"), UiText.T("دائن")), .Width = 140, .SortMode = DataGridViewColumnSortMode.NotSortable}
            ' With the invariant culture, an amount of 1234.5 shows as 1,234.500, whatever the
            ' user's regional settings.
            col.DefaultCellStyle.Format = "#,##0.000" : col.DefaultCellStyle.FormatProvider = Inv
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            _grid.Columns.Add(col)
        Next
        _grid.DataSource = _lines     ' _lines هو الجدول المصدر المباشر للشبكة
        AddHandler _grid.CellFormatting, Sub(s, e)
                                             ' The number is recomputed at every paint from the
                                             ' row index, so after a deletion rows renumber at
                                             ' once, e.g. the third row shows 3.
                                             If e.RowIndex >= 0 AndAlso _grid.Columns(e.ColumnIndex).Name = ColNum Then _
                                                 e.Value = (e.RowIndex + 1).ToString(Inv)
                                         End Sub
        ' CellClick arrives after the clicked cell has become current, so ShowPicker places the
        ' picker over that row; it does nothing on a locked journal.
        AddHandler _grid.CellClick, Sub(s, e) If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso
                    _grid.Columns(e.ColumnIndex).Name = ColAccount Then ShowPicker(Nothing)
        AddHandler _grid.KeyPress, AddressOf OnGridKeyPress
        ' Every move of the current cell refreshes the balance line for the account of the row it
        ' lands on.
        AddHandler _grid.CurrentCellChanged, Sub() ShowAccountInfo()

        ' ----------------------------------------------------------------------------
        '   التمرير يُخفي مُختار الحسابات؛ وكذلك الحفظ والتحميل والقيد الجديد، كلّها
        ' عبر HidePicker.
        ' ----------------------------------------------------------------------------
        AddHandler _grid.Scroll, Sub() HidePicker()
        ' Text that cannot become a Decimal is rejected here with a message, instead of the grid's
        ' exception dialog. An emptied amount is blank, as .NET stores it; Mono's grid parses the empty
        ' text as a number and fails, so its edit is dropped and the amount cleared.
        AddHandler _grid.DataError, Sub(s, e)
                                        ' Suppresses the grid's own exception dialog for any
                                        ' conversion failure.
                                        e.ThrowException = False
                                        If _grid.IsCurrentCellInEditMode AndAlso _grid.EditingControl.Text.Trim() = "" Then _grid.CancelEdit() : _grid.CurrentCell.Value = DBNull.Value : Return
                                        ' Row numbers in the warning are 1-based, matching the #
                                        ' column.
                                        Toast.Warn(Me, UiText.T("السطر ") & (e.RowIndex + 1) & UiText.T(": المبلغ رقم موجب."))
                                    End Sub

        ' ----------------------------------------------------------------------------
        '   — مُختار الحسابات (حسابات مرحَّلة فقط)
        ' عند الاختيار: الحساب يُثبَّت في الصفّ الحالي والتركيز ينتقل إلى حقل البيان،
        ' وتُعرض تحت الشبكة معلومة رصيده الحالي (_accInfo).
        ' ----------------------------------------------------------------------------

        _picker.Kind = DA_POS.DA_Lookup.Kinds.Accounts : _picker.Options.PostableOnly = True
        ' The picker stays hidden until ShowPicker positions it over an account cell.
        _picker.Placeholder = UiText.T("رمز الحساب أو اسمه (F4)") : _picker.Visible = False
        ' Selection writes the account into the current row through OnAccountPicked.
        AddHandler _picker.ItemSelected, Sub(s, e) OnAccountPicked(e)
        ' The check is posted so it runs after focus has settled. Moving into the picker's own
        ' popup or its inner controls therefore does not hide it.
        AddHandler _picker.Leave, Sub() SafeUI.Post(Me, Sub()
                                                            If Not _picker.ContainsFocus AndAlso Not _picker.IsPopupOpen Then HidePicker()
                                                        End Sub)
        ' As a child of the grid, the picker's Bounds are in grid coordinates, which is what
        ' GetCellDisplayRectangle returns in ShowPicker.
        _grid.Controls.Add(_picker)

        ' The three labels are rewritten by UpdateTotals after every amount change.
        For Each l In {_sumDebit, _sumCredit, _diff}
            l.AutoSize = True : l.Font = ModernTheme.BodyBoldFont : l.Margin = New Padding(0, 8, 22, 0)
        Next
        ' Enabled only while the entry is unbalanced and editable; UpdateTotals and SetLocked
        ' maintain that.
        Style(_fillDiff, UiText.T("ضع الفرق في سطر جديد"), False) : AddHandler _fillDiff.Click, Sub() FillDifference()
        Dim totalsBar = Bar(_sumDebit, _sumCredit, _diff, _fillDiff) : totalsBar.BackColor = ModernTheme.SurfaceAlt : totalsBar.Dock = DockStyle.Bottom

        ' Shows the balance of the current row's account, or an error message, through
        ' ShowAccountInfo.
        _accInfo.Dock = DockStyle.Bottom : _accInfo.Height = 28 : _accInfo.Padding = New Padding(12, 6, 12, 0)
        _accInfo.ForeColor = ModernTheme.TextSecondary
        Dim hint As New Label With {.Dock = DockStyle.Bottom, .Height = 24, .Padding = New Padding(12, 4, 12, 0),
            .ForeColor = ModernTheme.TextSecondary, .Font = ModernTheme.CaptionFont,
            .Text = UiText.T("Enter: الحقل التالي (سطر جديد بعد الدائن)   ·   Ctrl+Del: حذف السطر   ·   F4: بحث متقدّم عن الحساب   ·   Ctrl+S: حفظ   ·   Esc: خروج")}

        ' Docking is laid out from the last-added control back. topBar therefore sits topmost,
        ' followed by crudBar and navBar, and totalsBar sits at the very bottom with the hint and
        ' _accInfo stacked above it. The grid, added first, fills whatever space remains.
        Me.Controls.Add(_grid) : Me.Controls.Add(_accInfo) : Me.Controls.Add(hint)
        Me.Controls.Add(totalsBar) : Me.Controls.Add(navBar) : Me.Controls.Add(crudBar) : Me.Controls.Add(topBar)
        ' The exit button asks UnsavedPrompt first; a Nothing result means it closes without
        ' asking.
        ScreenChrome.AddExitButton(Me, AddressOf UnsavedPrompt)

        ' With no rows yet, both sums are zero, the bar reads balanced and the fill-difference
        ' button is disabled.
        Me.KeyPreview = True : UpdateTotals()
    End Sub

    ''' <summary>
    ''' A top-docked, non-wrapping flow panel; the totals bar overrides Dock to Bottom after
    ''' creation.
    ''' </summary>
    Private Shared Function Bar(ByVal ParamArray items As Control()) As FlowLayoutPanel
        Dim panel = New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 42, .Padding = New Padding(8, 6, 8, 0), .WrapContents = False}
        panel.Controls.AddRange(items) : Return panel
    End Function

    ''' <summary>
    ''' The handler is wrapped in a lambda so any Action can serve as a Click handler.
    ''' </summary>
    Private Shared Function Btn(ByVal caption As String, ByVal handler As Action) As Button
        Dim b As New Button
        Style(b, caption, False) : AddHandler b.Click, Sub() handler()
        Return b
    End Function

    ''' <summary>
    ''' Only the Save button is styled as primary, with the accent fill, white text and no border.
    ''' </summary>
    Private Shared Sub Style(ByVal b As Button, ByVal caption As String, ByVal primary As Boolean)
        b.Text = caption : b.AutoSize = True : b.MinimumSize = New Size(44, 30)
        b.FlatStyle = FlatStyle.Flat : b.Margin = New Padding(0, 0, 6, 0)
        If primary Then
            b.BackColor = ModernTheme.Accent : b.ForeColor = Color.White : b.FlatAppearance.BorderSize = 0
        End If
    End Sub

    ''' <summary>
    ''' The top margin of 9 roughly aligns the caption with neighbouring inputs in a 42-high bar.
    ''' </summary>
    Private Shared Function Cap(ByVal caption As String) As Label
        Return New Label With {.Text = caption, .AutoSize = True, .Margin = New Padding(6, 9, 4, 0)}
    End Function

    ' ----------------------------------------------------------------------------
    '      مفاتيح اختصار الشاشة، و F4 لفتح البحث المتقدّم في مُختار الحسابات.
    ' ----------------------------------------------------------------------------
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' A case that returns True consumes the key. F4, Escape and Enter fall through to the base
        ' handling when their conditions are not met.
        Select Case keyData
            Case Keys.Control Or Keys.S : Save() : Return True
            ' Returns True even when the user declines to discard, so Ctrl+N never reaches other
            ' handlers.
            Case Keys.Control Or Keys.N : If ConfirmDiscard() Then StartNew()
                Return True
            Case Keys.Control Or Keys.Delete : DeleteLine() : Return True
            Case Keys.F4
                ' F4 acts only on the account column of an editable entry; it shows the picker if
                ' needed and then opens its advanced search dialog.
                If _grid.CurrentCell IsNot Nothing AndAlso _grid.Columns(_grid.CurrentCell.ColumnIndex).Name = ColAccount AndAlso _locked Is Nothing Then
                    If Not _picker.Visible Then ShowPicker(Nothing)
                    _picker.OpenDialog() : Return True
                End If
            Case Keys.Escape
                ' While the picker's popup is open, Escape is left to the base handling. Only a
                ' visible picker with its popup closed is hidden here, with focus returned to the
                ' grid.
                If _picker.Visible AndAlso Not _picker.IsPopupOpen Then
                    HidePicker() : _grid.Focus() : Return True
                End If
            Case Keys.Enter
                ' Enter in the search box runs the search instead of moving between fields.
                If _findText.Focused Then Find() : Return True
                ' ----------------------------------------------------------------------------
                ' تسلسل Enter: التاريخ ← البيان العام ← حساب السطر الأوّل في الشبكة.
                ' ----------------------------------------------------------------------------
                If _date.Focused Then _desc.Focus() : Return True
                If _desc.Focused Then FocusCell(0, ColAccount) : Return True
                ' The picker is a child of the grid, so _grid.ContainsFocus is also true inside
                ' the picker; the second test separates grid navigation from Enter in the picker.
                If _grid.ContainsFocus AndAlso Not _picker.ContainsFocus Then MoveNext() : Return True
                ' Enter في مُختار الحسابات وفيه صفّ مختار يُخفيه ويَنتقل إلى البيان.
                If _picker.ContainsFocus AndAlso _picker.SelectedRow IsNot Nothing Then
                    ' Moves to the note cell of the row that just received an account.
                    HidePicker() : FocusCell(CurrentRowIndex(), ColNote) : Return True
                End If
        End Select
        ' Keys not handled above keep their normal behaviour.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ' ----------------------------------------------------------------------------
    '    سير الإدخال: الحساب ← البيان ← المدين، وإن كان فيه مبلغ فالسطر التالي،
    ' وإلا الدائن ثم السطر التالي.
    ' ----------------------------------------------------------------------------

    Friend Sub MoveNext()
        ' With no current cell, entry begins at the first row's account.
        If _grid.CurrentCell Is Nothing Then FocusCell(0, ColAccount) : Return
        ' Committing the edit first writes a freshly typed amount into _lines, so the debit check
        ' below sees it.
        If _grid.IsCurrentCellInEditMode Then _grid.EndEdit()
        Dim r As Integer = _grid.CurrentCell.RowIndex
        Select Case _grid.Columns(_grid.CurrentCell.ColumnIndex).Name
            Case ColNum : FocusCell(r, ColAccount)
            Case ColAccount : FocusCell(r, ColNote)
            Case ColNote : FocusCell(r, ColDebit)
            ' Example: a debit of 100 jumps to the next row's account; an empty debit moves on to
            ' the credit cell of the same row.
            Case ColDebit : If Amount(_lines.Rows(r), ColDebit) > 0 Then NextRow(r) Else FocusCell(r, ColCredit)
            ' Covers the credit column, the only column left, always moving to the next row.
            Case Else : NextRow(r)
        End Select
    End Sub

    Private Sub NextRow(ByVal r As Integer)
        If _locked IsNot Nothing Then
            ' ----------------------------------------------------------------------------
            '   القيد المقفل للعرض فقط: لا يُنشأ فيه سطر جديد، ونتوقف عند آخر سطر.
            ' ----------------------------------------------------------------------------
            If r + 1 < _lines.Rows.Count Then FocusCell(r + 1, ColAccount)
            Return
        End If
        ' A new row is added only from the last row, and only if that row has an account or an
        ' amount. Enter on an empty last row therefore stays put instead of piling up blank rows.
        If r >= _lines.Rows.Count - 1 Then
            If RowEmpty(_lines.Rows(r)) Then Return
            AddRow()
        End If
        FocusCell(r + 1, ColAccount)
    End Sub

    ''' <summary>
    ''' Guarantees a row to land on (except on a locked journal) and clamps the index, so callers
    ''' may pass any row number.
    ''' </summary>
    Private Sub FocusCell(ByVal row As Integer, ByVal column As String)
        If _lines.Rows.Count = 0 Then
            If _locked IsNot Nothing Then Return
            AddRow()
        End If
        ' Example with 3 rows: row 5 clamps to 2 and row -1 to 0.
        row = Math.Max(0, Math.Min(row, _lines.Rows.Count - 1))
        _grid.Focus() : _grid.CurrentCell = _grid.Rows(row).Cells(column)
        If _locked IsNot Nothing Then Return
        ' The account column opens the picker rather than a text edit; other columns start editing
        ' at once with their text selected.
        If column = ColAccount Then ShowPicker(Nothing) Else _grid.BeginEdit(True)
    End Sub

    ' حرف أو رقم يُكتب على عمود الحساب يفتح مُختار الحسابات ويبدأ به البحث.
    Private Sub OnGridKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Ignored on a locked entry or when no cell is current.
        If _locked IsNot Nothing OrElse _grid.CurrentCell Is Nothing Then Return
        If _grid.Columns(_grid.CurrentCell.ColumnIndex).Name <> ColAccount Then Return
        ' The typed character becomes the first character of the picker search; marking it handled
        ' keeps the grid from processing it.
        If Char.IsLetterOrDigit(e.KeyChar) Then ShowPicker(e.KeyChar.ToString()) : e.Handled = True
    End Sub

    ''' <summary>
    ''' Returns 0 when no cell is current, so callers still check the index against
    ''' _lines.Rows.Count.
    ''' </summary>
    Private Function CurrentRowIndex() As Integer
        Return If(_grid.CurrentCell Is Nothing, 0, _grid.CurrentCell.RowIndex)
    End Function

    ''' <summary>
    ''' Places the picker over the current row's account cell; typed, when not Nothing, seeds the
    ''' search text.
    ''' </summary>
    Friend Sub ShowPicker(ByVal typed As String)
        If _locked IsNot Nothing OrElse _grid.CurrentCell Is Nothing Then Return
        Dim r = _grid.CurrentCell.RowIndex
        Dim area = _grid.GetCellDisplayRectangle(_grid.Columns(ColAccount).Index, r, False)
        ' Width and height are floored at 300 and 28 so the picker stays usable over a narrow or
        ' partly visible cell.
        _picker.Bounds = New Rectangle(area.X, area.Y, Math.Max(area.Width, 300), Math.Max(area.Height, 28))
        ' Clear drops any earlier search, so each opening starts fresh unless a character was
        ' typed.
        _picker.Clear() : _picker.Visible = True : _picker.BringToFront() : _picker.Input.Focus()
        ' The caret goes to the end so further keystrokes append to the seed character.
        If typed IsNot Nothing Then _picker.Text = typed : _picker.Input.SelectionStart = _picker.Input.TextLength
    End Sub

    ''' <summary>
    ''' Only hides; the current cell and any chosen account stay as they were.
    ''' </summary>
    Private Sub HidePicker()
        If Not _picker.Visible Then Return
        _picker.Visible = False
    End Sub

    ''' <summary>
    ''' Applies to the current grid row; a stale index beyond the table is ignored.
    ''' </summary>
    Private Sub OnAccountPicked(ByVal e As LookupSelectedEventArgs)
        Dim row = CurrentRowIndex()
        If row >= _lines.Rows.Count Then Return
        ' Only AccountID and the display text change, so OnLineChanged returns at its column check
        ' and the amounts are untouched. The display text uses the same "code — name" form as
        ' LoadJournal.
        With _lines.Rows(row) : .Item("AccountID") = e.Id : .Item(ColAccount) = e.Code & " — " & e.Name : End With
        HidePicker() : ShowAccountInfo()
        ' The focus move is posted so it runs after the picker's selection event has finished.
        SafeUI.Post(Me, Sub() FocusCell(row, ColNote))
    End Sub

    ''' <summary>
    ''' Rows without an account clear the line; otherwise the balance comes from the _balances
    ''' cache.
    ''' </summary>
    Private Sub ShowAccountInfo()
        Dim row = CurrentRowIndex()
        If row >= _lines.Rows.Count OrElse IsDBNull(_lines.Rows(row)("AccountID")) Then _accInfo.Text = String.Empty : Return
        Dim id As Integer = Convert.ToInt32(_lines.Rows(row)("AccountID"))
        Try
            ' One AccountBalance call per account until _balances is cleared after a save or a
            ' reversal; a failure puts its message in the label instead.
            If Not _balances.ContainsKey(id) Then _balances(id) = _da.AccountBalance(id, AppSession.UserID)
            Dim b As Decimal = _balances(id)
            ' Sign picks the wording: a balance of -250 shows 250 with the credit suffix, a
            ' positive balance the debit suffix, and zero neither.
            _accInfo.Text = UiText.T("رصيد «") & Convert.ToString(_lines.Rows(row)(ColAccount)) & UiText.T("» الآن: ") _
                          & A4Document.Amount(Math.Abs(b)) & If(b > 0, UiText.T(" مدين"), If(b < 0, UiText.T(" دائن"), ""))
        Catch ex As Exception
            _accInfo.Text = ex.Message
        End Try
    End Sub

#End Region

#Region "Lines"

    ''' <summary>
    ''' Each new row copies the note of the last row, so a run of lines repeats the same text until
    ''' the user changes it.
    ''' </summary>
    Friend Sub AddRow()
        Dim row = _lines.NewRow()
        If _lines.Rows.Count > 0 Then row(ColNote) = _lines.Rows(_lines.Rows.Count - 1)(ColNote)
        _lines.Rows.Add(row)
    End Sub

    Friend Sub DeleteLine()
        ' Ignored on a locked entry, with no current cell, or with no rows.
        If _locked IsNot Nothing OrElse _grid.CurrentCell Is Nothing OrElse _lines.Rows.Count = 0 Then Return
        HidePicker()
        Dim r = _grid.CurrentCell.RowIndex
        ' The pending edit is cancelled so its text is not committed into a row that is being
        ' removed.
        If _grid.IsCurrentCellInEditMode Then _grid.CancelEdit()
        ' At least one row always remains, so FocusCell and the picker have a row to work on.
        _lines.Rows.RemoveAt(r) : If _lines.Rows.Count = 0 Then AddRow()
        ' The cursor stays at the same position, or on the new last row when the removed row was
        ' the last.
        _grid.CurrentCell = _grid.Rows(Math.Min(r, _lines.Rows.Count - 1)).Cells(ColAccount)
        UpdateTotals()
    End Sub

    Private Sub OnLineChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
        ' AndAlso binds tighter than OrElse, so this reads: return if syncing, or if the column is
        ' neither debit nor credit.
        If _syncing OrElse e.Column.ColumnName <> ColDebit AndAlso e.Column.ColumnName <> ColCredit Then Return
        _syncing = True
        Try
            ' ----------------------------------------------------------------------------
            '  المدين والدائن لا يجتمعان في سطر: مبلغ موجب في أحدهما يمسح الآخر،
            ' ومبلغ صفر أو سالب يُمسح من حقله.
            ' ----------------------------------------------------------------------------
            Dim other = If(e.Column.ColumnName = ColDebit, ColCredit, ColDebit)
            ' Example: typing 50 in the credit of a row whose debit is 30 clears the debit; typing
            ' 0 or -5 clears the cell that was typed into. _syncing keeps these writes from
            ' re-entering the handler.
            If Not IsDBNull(e.ProposedValue) AndAlso CDec(e.ProposedValue) > 0 Then
                e.Row(other) = DBNull.Value
            ElseIf Not IsDBNull(e.ProposedValue) AndAlso CDec(e.ProposedValue) <= 0 Then
                e.Row(e.Column) = DBNull.Value
            End If
        Finally
            _syncing = False
        End Try
        ' Posted so the totals are computed after the change, and any clearing above, are in the
        ' row.
        SafeUI.Post(Me, Sub() UpdateTotals())
    End Sub

    ''' <summary>
    ''' A blank amount counts as zero, so partial rows still total correctly.
    ''' </summary>
    Private Shared Function Amount(ByVal row As DataRow, ByVal column As String) As Decimal
        Return If(IsDBNull(row(column)), 0D, CDec(row(column)))
    End Function

    ''' <summary>
    ''' The note is ignored: a row holding only a note counts as empty, and validation, BuildLines
    ''' and Snapshot skip it.
    ''' </summary>
    Private Shared Function RowEmpty(ByVal row As DataRow) As Boolean
        Return IsDBNull(row("AccountID")) AndAlso Amount(row, ColDebit) = 0 AndAlso Amount(row, ColCredit) = 0
    End Function

    ''' <summary>
    ''' Returns {debit, credit}; rows without an account still count, so the bar reflects every
    ''' typed amount.
    ''' </summary>
    Private Function Totals() As Decimal()
        Dim d As Decimal = 0 : Dim c As Decimal = 0
        For Each row As DataRow In _lines.Rows
            If row.RowState = DataRowState.Deleted Then Continue For
            d += Amount(row, ColDebit) : c += Amount(row, ColCredit)
        Next
        Return New Decimal() {d, c}
    End Function

    ' شريط الإجماليّات: الفرق بالأحمر ما دام القيد غير متوازن.

    Private Sub UpdateTotals()
        Dim t = Totals()
        _sumDebit.Text = UiText.T("مجموع المدين: ") & A4Document.Amount(t(0))
        _sumCredit.Text = UiText.T("مجموع الدائن: ") & A4Document.Amount(t(1))
        Dim diff = t(0) - t(1)
        ' Example: debit 150 and credit 100 give a difference of 50, labelled as debit larger and
        ' shown in the danger colour; equal sums show balanced in the success colour.
        _diff.Text = If(diff = 0, UiText.T("متوازن ✓"), UiText.T("الفرق: ") & A4Document.Amount(Math.Abs(diff)) & If(diff > 0, UiText.T(" (المدين أكبر)"), UiText.T(" (الدائن أكبر)")))
        _diff.ForeColor = If(diff = 0, ModernTheme.Success, ModernTheme.Danger)
        ' Disabled when balanced or locked, the same cases in which FillDifference would do
        ' nothing.
        _fillDiff.Enabled = diff <> 0 AndAlso _locked Is Nothing
    End Sub

    ' «ضع الفرق في سطر جديد» — أسهل وسيلة لقيد التسوية: يُكتب الناقص تحت المجموع
    ' في عمود المدين إن كان الدائن أكبر، أو عكسه.

    Friend Sub FillDifference()
        If _locked IsNot Nothing Then Return
        ' Commits a half-typed amount so the difference below includes it.
        If _grid.IsCurrentCellInEditMode Then _grid.EndEdit()
        Dim t = Totals()
        Dim diff = t(0) - t(1)
        If diff = 0 Then Return
        Dim row As DataRow = If(_lines.Rows.Count > 0, _lines.Rows(_lines.Rows.Count - 1), Nothing)
        ' The last row is reused only when it has no amount, even if it already has an account;
        ' otherwise a new row is added, which copies the previous note.
        If row Is Nothing OrElse Amount(row, ColDebit) <> 0 OrElse Amount(row, ColCredit) <> 0 Then AddRow() : row = _lines.Rows(_lines.Rows.Count - 1)
        ' Example: debit 150 and credit 100 put 50 in the credit column; the reverse case puts the
        ' amount in debit, which balances the entry.
        row(If(diff > 0, ColCredit, ColDebit)) = Math.Abs(diff)
        UpdateTotals()
        ' With no account yet, focus goes to the account column to choose one; otherwise to the
        ' note.
        FocusCell(_lines.Rows.Count - 1, If(IsDBNull(row("AccountID")), ColAccount, ColNote))
    End Sub

#End Region

#Region "Navigation and Lifecycle"

    ' ----------------------------------------------------------------------------
    ' قيد جديد، تحميل قيد محفوظ، وقفل القيد للعرض فقط، مع كشف التغييرات غير المحفوظة.
    ' ----------------------------------------------------------------------------
    Friend Sub StartNew()
        HidePicker()
        ' A new Guid here makes every fresh entry a separate submission for ManualSave.
        _journalId = Nothing : _editCount = 0 : _token = Guid.NewGuid()
        ' As in LoadJournal, the current cell is let go first, its edit dropped: clearing the rows under
        ' a cell being edited left Mono's grid without rows, and FocusCell then failed (index out of range).
        _grid.CancelEdit() : _grid.CurrentCell = Nothing
        _lines.Rows.Clear()
        ' Exactly one blank row, ready for the first account.
        _date.Value = Date.Today : _desc.Clear() : AddRow()
        ' Clears any lock from the journal shown before; with _journalId now empty, reverse and
        ' history are disabled.
        SetLocked(Nothing)
        _no.Text = UiText.T("قيد جديد") : _state.Text = UiText.T("يدوي")
        ' Empty rows are left out of Snapshot, so the baseline is the date and description alone
        ' and the form stays clean until real data is typed.
        _baseline = Snapshot()
        UpdateTotals() : FocusCell(0, ColAccount)
    End Sub

    Friend Sub LoadJournal(ByVal id As Long)
        HidePicker()
        Dim ds As DataSet
        ' On failure only the picker has been hidden, so the journal that was on screen stays as
        ' it was.
        Try : ds = _da.JournalGet(id, AppSession.UserID) : Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return : End Try
        ' Table 0 is the header row and table 1 the lines, in the order they are added to the
        ' grid.
        Dim h = ds.Tables(0).Rows(0)
        _journalId = id : _editCount = Convert.ToInt32(h("EditCount")) : _date.Value = CDate(h("JournalDate"))
        _desc.Text = If(IsDBNull(h("Description")), "", Convert.ToString(h("Description")))
        ' With the flag set, loaded amounts go into the table as stored, without the per-cell
        ' clearing or a posted total for every cell.
        ' The current cell is let go first: clearing the rows under a current cell past the first row
        ' (after a save from the second line) made Mono's grid fail with an index out of range.
        _grid.CurrentCell = Nothing
        _syncing = True : _lines.Rows.Clear()
        For Each l As DataRow In ds.Tables(1).Rows
            Dim row = _lines.NewRow()
            row("AccountID") = l("AccountID") : row(ColAccount) = Convert.ToString(l("Code")) & " — " & Convert.ToString(l("NameAr"))
            ' Zero amounts become blank, so only the side actually used shows, matching the rule
            ' OnLineChanged enforces while typing.
            row(ColNote) = l(ColNote) : row(ColDebit) = If(CDec(l(ColDebit)) > 0, l(ColDebit), DBNull.Value)
            row(ColCredit) = If(CDec(l(ColCredit)) > 0, l(ColCredit), DBNull.Value) : _lines.Rows.Add(row)
        Next
        _syncing = False
        _no.Text = UiText.T("قيد رقم ") & Convert.ToString(h("JournalNo"))
        Dim states As New List(Of String)
        ' MANUAL journals read as manual; any other source shows its type and source ID as an
        ' automatic entry.
        states.Add(If(Convert.ToString(h("SourceType")) = "MANUAL", UiText.T("يدوي"), UiText.T("آلي: ") & Convert.ToString(h("SourceType")) & " " & Convert.ToString(h("SourceID"))))
        states.Add(UiText.T("أنشأه ") & Convert.ToString(h("CreatedByName")))
        ' Edit details appear only once the journal has been edited at least once.
        If CInt(h("EditCount")) > 0 Then states.Add(UiText.T("عُدِّل ") & h("EditCount").ToString() & UiText.T(" مرّة، آخرها ") & Convert.ToString(h("EditedByName")) & " " & CDate(h("EditedAt")).ToString("yyyy-MM-dd HH:mm", Inv))
        _state.Text = String.Join("   ·   ", states)
        ' SetLocked appends the lock reason to _state.Text, so it must run after the status text
        ' is built.
        SetLocked(If(IsDBNull(h("Locked")), Nothing, Convert.ToString(h("Locked"))))
        ' Must follow SetLocked, which enables reverse for any saved journal. Here it is narrowed
        ' so a journal already reversed, or one that is itself a reversal, cannot be reversed
        ' again.
        _reverse.Enabled = IsDBNull(h("ReversedByJournalID")) AndAlso IsDBNull(h("ReversesJournalID"))
        _history.Enabled = True
        ' The baseline is taken from the freshly loaded rows, so the reloaded journal starts
        ' clean.
        _baseline = Snapshot() : UpdateTotals()
        ' The current cell is set directly rather than through FocusCell, so loading opens neither
        ' the picker nor an edit.
        If _lines.Rows.Count > 0 Then _grid.CurrentCell = _grid.Rows(0).Cells(ColAccount)
    End Sub

    ''' <summary>
    ''' Nothing makes the entry editable; a reason makes it view-only and shows the reason in the
    ''' status line.
    ''' </summary>
    Private Sub SetLocked(ByVal reason As String)
        _locked = reason : Dim editable = reason Is Nothing
        _grid.ReadOnly = Not editable : _date.Enabled = editable : _desc.ReadOnly = Not editable
        _save.Enabled = editable : _fillDiff.Enabled = editable
        If Not editable Then _state.Text &= "   ·   🔒 " & reason
        _state.ForeColor = If(editable, ModernTheme.TextSecondary, ModernTheme.Warning)
        ' Reverse and history follow only whether a saved journal is shown; LoadJournal narrows
        ' reverse further.
        _reverse.Enabled = _journalId.HasValue : _history.Enabled = _journalId.HasValue
        If editable Then
            ' After the grid leaves read-only mode, # and Account are marked read-only again, so
            ' accounts still change only through the picker.
            For Each c In {ColNum, ColAccount}
                _grid.Columns(c).ReadOnly = True
            Next
        End If
    End Sub

    Private Function Snapshot() As String
        ' لقطة لكشف التغيير فقط (لا مساواة قيم): ترتيب الأسطر يَدخل فيها متعمَّداً —
        ' تغيير الترتيب يُعد تعديلاً يَستوجب التسجيل.
        Dim s As New System.Text.StringBuilder
        ' The text has the form date|description| followed by one "account,note,debit,credit;"
        ' entry for each non-empty row, with amounts written in the invariant culture.
        s.Append(_date.Value.ToString("yyyy-MM-dd", Inv)).Append("|"c).Append(_desc.Text.Trim()).Append("|"c)
        For Each row As DataRow In _lines.Rows
            ' Blank or note-only rows are skipped, so adding or removing an empty line never
            ' counts as a change.
            If row.RowState = DataRowState.Deleted OrElse RowEmpty(row) Then Continue For
            s.Append(Convert.ToString(row("AccountID"))).Append(","c).Append(Convert.ToString(row(ColNote))).Append(","c).Append(Amount(row, ColDebit).ToString(Inv)).Append(","c).Append(Amount(row, ColCredit).ToString(Inv)).Append(";"c)
        Next
        Return s.ToString()
    End Function

    Friend ReadOnly Property IsDirty As Boolean
        Get
            ' A locked entry is never dirty, so closing or navigating away from it never prompts.
            Return _locked Is Nothing AndAlso Snapshot() <> _baseline
        End Get
    End Property

    Private Function UnsavedPrompt() As String
        ' _saving: لا سؤال أثناء الحفظ.
        If _saving OrElse Not IsDirty Then Return Nothing
        Return UiText.T("في القيد تغييرات لم تُحفظ. الخروج دون حفظها؟")
    End Function

    Private Function ConfirmDiscard() As Boolean
        If Not IsDirty Then Return True
        ' The default button is No, so a stray Enter keeps the unsaved changes.
        Return MessageBox.Show(UiText.T("في القيد تغييرات لم تُحفظ. تجاهلها؟"), Me.Text,
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes
    End Function

#End Region

#Region "Save"

    ' ----------------------------------------------------------------------------
    '       التدقيق: حساب ومبلغ لكل سطر غير فارغ، سطران على الأقل، وموازنة صارمة.
    ' ----------------------------------------------------------------------------
    Private Function Validate_(ByVal lines As DataTable) As Boolean
        ' Shows the message, then moves the current cell to the offending row and column; -1 means
        ' there is no single row to point at.
        Dim fail As Action(Of Integer, String, String) = Sub(rowIndex, column, message)
                                                             MessageBox.Show(message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                             If rowIndex >= 0 AndAlso rowIndex < _lines.Rows.Count Then _
                                                                 _grid.CurrentCell = _grid.Rows(rowIndex).Cells(column)
                                                         End Sub
        ' Walks the grid table rather than the built lines, so the row numbers in messages are
        ' 1-based grid positions, empty rows included.
        For i = 0 To _lines.Rows.Count - 1
            Dim row = _lines.Rows(i)
            If RowEmpty(row) Then Continue For
            If IsDBNull(row("AccountID")) Then
                fail(i, ColAccount, UiText.T("السطر ") & (i + 1) & UiText.T(": اختر الحساب.")) : Return False
            End If
            If Amount(row, ColDebit) = 0 AndAlso Amount(row, ColCredit) = 0 Then
                fail(i, ColDebit, UiText.T("السطر ") & (i + 1) & UiText.T(": اكتب المبلغ في المدين أو الدائن.")) : Return False
            End If
        Next
        ' Counts the built lines, i.e. non-empty rows only: two grid rows where one is blank fail
        ' here.
        If lines.Rows.Count < 2 Then fail(-1, ColAccount, UiText.T("القيد يحتاج سطرين على الأقل.")) : Return False
        Dim t = Totals()
        ' Exact decimal equality with no tolerance; any difference, however small, blocks the
        ' save.
        If t(0) <> t(1) Then
            fail(-1, ColAccount, UiText.T("القيد غير متوازن: الفرق ") & A4Document.Amount(Math.Abs(t(0) - t(1))) &
                                 "." & vbCrLf & UiText.T("«ضع الفرق في سطر جديد» يكمله.")) : Return False
        End If
        Return True
    End Function

    Private Function BuildLines() As DataTable
        ' Rows are added positionally, so the argument order below must match the column order
        ' NewLinesTable defines.
        Dim t = DA_POS.DA_Accounting.NewLinesTable() : Dim no = 0
        For Each row As DataRow In _lines.Rows
            If row.RowState = DataRowState.Deleted OrElse RowEmpty(row) Then Continue For
            no += 1
            t.Rows.Add(no, If(IsDBNull(row("AccountID")), 0, row("AccountID")), Amount(row, ColDebit), Amount(row, ColCredit),
                       If(String.IsNullOrWhiteSpace(Convert.ToString(row(ColNote))), DirectCast(DBNull.Value, Object), Convert.ToString(row(ColNote)).Trim()))
        Next
        Return t
    End Function

    ''' <summary>
    ''' Returns ManualSave's result text, "UNCHANGED" for an edit with nothing changed, or Nothing
    ''' when the save is refused, cancelled or fails.
    ''' </summary>
    Friend Function Save() As String
        ' _saving: حماية من تكرار الحفظ.
        If _saving Then Return Nothing
        ' A locked entry is refused with its lock reason before anything else is checked.
        If _locked IsNot Nothing Then MessageBox.Show(UiText.T("لا يُعدَّل: ") & _locked, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return Nothing
        ' Commits the cell being edited so its value reaches _lines before the dirty check and
        ' BuildLines.
        If _grid.IsCurrentCellInEditMode Then _grid.EndEdit()
        HidePicker()
        Dim isEdit = _journalId.HasValue
        ' تعديل بلا تغيير لا يُحفظ.
        If isEdit AndAlso Not IsDirty Then Toast.Warn(Me, UiText.T("لا تغييرات للحفظ.")) : Return "UNCHANGED"
        ' بوابة الصلاحيات: العرض، ثم الإضافة أو التعديل.
        If Not AppPermissions.CanView(ScreenKey) OrElse
           Not (If(isEdit, AppPermissions.CanEdit(ScreenKey), AppPermissions.CanAdd(ScreenKey))) Then
            MessageBox.Show(If(isEdit, UiText.T("لا صلاحية لك بتعديل القيود."), UiText.T("لا صلاحية لك بإضافة القيود.")), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return Nothing
        End If
        ' The lines are built before validation because Validate_ checks their count.
        Dim lines = BuildLines()
        If Not Validate_(lines) Then Return Nothing
        If isEdit Then
            ' ----------------------------------------------------------------------------
            ' تعديل قيد محفوظ يحتاج تأكيداً، ويُسجَّل باسم المستخدم مع ما كان قبله.
            ' ----------------------------------------------------------------------------
            If MessageBox.Show(UiText.T("حفظ التعديل على ") & _no.Text & UiText.T("؟") & vbCrLf &
                   UiText.T("يُسجَّل التعديل باسمك ومعه ما كان قبله."),
                   Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return Nothing
        End If

        ' Disabling the button and setting _saving block a second submission while ManualSave
        ' runs.
        _saving = True : _save.Enabled = False : Me.Cursor = Cursors.WaitCursor
        Try
            ' An edit sends the loaded edit count and no token; a new entry sends no count and the
            ' current _token.
            Dim r = _da.ManualSave(_journalId, If(isEdit, _editCount, New Integer?), If(isEdit, New Guid?, _token),
                                    _date.Value, _desc.Text, lines, AppSession.UserID)
            Dim result = Convert.ToString(r("Result")) : Dim id = Convert.ToInt64(r("JournalID"))
            ' The save changes account balances, so every cached balance is dropped.
            _balances.Clear()
            ' ----------------------------------------------------------------------------
            ' يُعاد تحميل القيد من قاعدة البيانات بعد الحفظ.
            ' ----------------------------------------------------------------------------
            _saving = False
            ' The reload takes the number, edit count, status and baseline from the database,
            ' leaving the form clean; the toast below reads the reloaded journal number.
            LoadJournal(id)
            Toast.Success(Me, If(result = "UPDATED", UiText.T("حُفظ التعديل على "), UiText.T("حُفظ ")) & _no.Text)
            Return result
        Catch ex As Exception
            ' SQL Server error numbers of 50000 and above are user-defined errors raised by server
            ' code; only those renew the token, so the next attempt is sent as a fresh submission.
            Dim sqlEx = TryCast(ex, System.Data.SqlClient.SqlException)
            If sqlEx IsNot Nothing AndAlso sqlEx.Number >= 50000 Then _token = Guid.NewGuid()      ' خطأ قاعدة عمل → رمز إرسال جديد.
            PublicFunctions.Log_Error(Me.Text, "Save", ex) : MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' A message that starts with the line-number prefix points to a numbered line in the
            ' saved batch.
            Dim m = System.Text.RegularExpressions.Regex.Match(ex.Message, "^السطر (\d+)")
            If m.Success Then
                ' ----------------------------------------------------------------------------
                ' رقم السطر في رسالة الخطأ يعدّ الأسطر غير الفارغة: ننتقل إلى السطر المقابل
                ' في الشبكة.
                ' ----------------------------------------------------------------------------
                Dim n = Integer.Parse(m.Groups(1).Value, Inv) - 1
                Dim vr As Integer = -1, cnt = 0
                For i = 0 To _lines.Rows.Count - 1
                    If RowEmpty(_lines.Rows(i)) Then Continue For
                    If cnt = n Then vr = i : Exit For
                    cnt += 1
                Next
                If vr >= 0 Then _grid.CurrentCell = _grid.Rows(vr).Cells(ColAccount)
            End If
            Return Nothing
        Finally
            ' Save is re-enabled only when the entry is unlocked, since the reload above may have
            ' locked it.
            _saving = False : _save.Enabled = _locked Is Nothing : Me.Cursor = Cursors.Default
        End Try
    End Function

#End Region

#Region "Navigate and Find"

    ''' <summary>
    ''' FIRST and LAST pass no current ID; PREV and NEXT pass the current one, which is empty on a
    ''' new entry.
    ''' </summary>
    Friend Sub Navigate(ByVal direction As String)
        If Not ConfirmDiscard() Then Return
        Try
            Dim id = _da.JournalNav(If(direction = "FIRST" OrElse direction = "LAST", CType(Nothing, Long?), _journalId),
                                   direction, AppSession.UserID)
            ' No result leaves the current entry in place and shows which end was reached.
            If id.HasValue Then
                LoadJournal(id.Value)
            Else : Toast.Warn(Me, If(direction = "NEXT", UiText.T("لا قيد بعده."), If(direction = "PREV", UiText.T("لا قيد قبله."), UiText.T("لا قيود."))))
            End If
        Catch ex As Exception : MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : End Try
    End Sub

    Private Sub Find()
        ' An empty search term does nothing.
        Dim term = _findText.Text.Trim() : If term.Length = 0 Then Return
        Dim found As DataTable, jid As Long
        Try
            ' The index follows the item order set in BuildUi: 0 journal number, 1 date, anything
            ' else amount.
            Select Case _findBy.SelectedIndex
                Case 0
                    ' Accepts only a whole number; a FormatException carries the hint to the
                    ' message box in the Catch.
                    Dim no As Integer : If Not Integer.TryParse(term, System.Globalization.NumberStyles.Integer, Inv, no) Then Throw New FormatException(UiText.T("رقم القيد عدد صحيح."))
                    found = _da.JournalFind("NO", no, Nothing, Nothing, AppSession.UserID)
                Case 1
                    ' Year-first forms with dashes or slashes, and day-first forms with single- or
                    ' double-digit day and month, are accepted.
                    Dim d As Date : If Not Date.TryParseExact(term, {"yyyy-MM-dd", "yyyy/MM/dd", "d/M/yyyy", "d-M-yyyy"}, Inv, System.Globalization.DateTimeStyles.None, d) Then Throw New FormatException(UiText.T("التاريخ مثل 2026-03-15."))
                    found = _da.JournalFind("DATE", Nothing, d, Nothing, AppSession.UserID)
                Case Else
                    ' Thousands commas are stripped before parsing, so "1,250.5" searches for
                    ' 1250.5.
                    Dim a As Decimal : If Not Decimal.TryParse(term.Replace(",", ""), System.Globalization.NumberStyles.Number, Inv, a) Then Throw New FormatException(UiText.T("المبلغ رقم."))
                    found = _da.JournalFind("AMOUNT", Nothing, Nothing, a, AppSession.UserID)
            End Select
        Catch ex As Exception : MessageBox.Show(ex.Message, term, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return : End Try
        If found.Rows.Count = 0 Then Toast.Warn(Me, UiText.T("لا قيد يطابق «") & term & "».") : Return
        ' A single match loads directly; several open PickFrom, whose 0 result means the user
        ' closed it without choosing.
        jid = If(found.Rows.Count = 1, Convert.ToInt64(found.Rows(0)("JournalID")), PickFrom(found))
        ' The unsaved-changes question comes only after a journal has been chosen.
        If jid > 0 AndAlso ConfirmDiscard() Then LoadJournal(jid)
    End Sub

    ''' <summary>
    ''' Shows the matches in a modal grid and returns the chosen JournalID, or 0 when closed without
    ''' a choice.
    ''' </summary>
    Private Function PickFrom(ByVal found As DataTable) As Long
        Using frm As New Form With {.Text = UiText.T("اختر القيد (") & found.Rows.Count & ")", .Size = New Size(760, 420),
                                    .StartPosition = FormStartPosition.CenterParent, .RightToLeft = Me.RightToLeft,
                                    .RightToLeftLayout = Me.RightToLeftLayout, .KeyPreview = True, .ShowInTaskbar = False}
            Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                .MultiSelect = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .DataSource = found}
            ' Stays 0 unless take runs on a current row.
            Dim js As Long = 0
            Dim take As Action = Sub()
                                     If grid.CurrentRow Is Nothing Then Return
                                     js = Convert.ToInt64(grid.CurrentRow.Cells("JournalID").Value) : frm.Close()
                                 End Sub
            AddHandler grid.CellDoubleClick, Sub(s, e) take()
            AddHandler frm.KeyDown, Sub(s, e)
                                        ' Enter takes the current row through the form's KeyDown,
                                        ' which KeyPreview routes here before the grid sees it.
                                        If e.KeyCode = Keys.Enter Then take() : e.Handled = True
                                        If e.KeyCode = Keys.Escape Then frm.Close()
                                    End Sub
            AddHandler grid.DataBindingComplete, Sub()
                                                     ' The ID is hidden once binding has created the
                                                     ' columns, but take still reads it from the row's
                                                     ' cells.
                                                     If grid.Columns.Contains("JournalID") Then grid.Columns("JournalID").Visible = False
                                                 End Sub
            frm.Controls.Add(grid) : frm.ShowDialog(Me) : Return js
        End Using
    End Function

#End Region

#Region "Copy, Templates, Reverse, History"

    ''' <summary>
    ''' Keeps the rows and description but detaches them from the saved journal, so the next save
    ''' creates a new journal.
    ''' </summary>
    Friend Sub CopyAsNew()
        If _lines.Rows.Count = 0 Then Return
        _journalId = Nothing : _editCount = 0 : _token = Guid.NewGuid()
        _date.Value = Date.Today : _no.Text = UiText.T("قيد جديد (منسوخ)") : _state.Text = UiText.T("يدوي")
        ' SetLocked(Nothing) also makes a copy of a locked journal editable, and with no journal
        ' ID, reverse and history are disabled.
        SetLocked(Nothing) : _baseline = String.Empty   ' لقطة فارغة: القيد المنسوخ يُعدّ متغيّراً.
        UpdateTotals() : FocusCell(0, ColAccount)
    End Sub

    Private Sub SaveTemplate()
        Dim lines = BuildLines()
        ' Needs at least one non-empty line, and every such line must have an account; BuildLines
        ' sends a missing account as 0.
        If lines.Rows.Count = 0 OrElse lines.AsEnumerable().Any(Function(r) Convert.ToInt32(r("AccountID")) = 0) Then
            MessageBox.Show(UiText.T("القالب يحتاج أسطراً بحساباتها."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        End If
        ' The description is the default name; an empty or cancelled input abandons the save.
        Dim name = InputBox(UiText.T("اسم القالب (اسم موجود يُستبدل قالبه):") & vbCrLf &
                UiText.T("المبالغ تُحفظ معه؛ امسحها قبل الحفظ لقالب تُكتب مبالغه كل مرّة."), UiText.T("حفظ كقالب"), _desc.Text.Trim())
        If String.IsNullOrWhiteSpace(name) Then Return
        Try
            _da.TemplateSave(name.Trim(), _desc.Text.Trim(), lines, AppSession.UserID)
            Toast.Success(Me, UiText.T("حُفظ القالب «") & name.Trim() & "»")
        Catch ex As Exception : MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : End Try
    End Sub

    Private Sub FromTemplate()
        If _locked IsNot Nothing Then
            ' A locked journal cannot take template lines, so after confirmation it is replaced by
            ' a new entry first.
            If Not ConfirmDiscard() Then Return
            StartNew()              ' القيد المقفل يُستبدل بقيد جديد قبل القالب.
        End If
        Dim templates As DataTable
        Try : templates = _da.TemplateList() : Catch ex As Exception : MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Return : End Try
        If templates.Rows.Count = 0 Then
            MessageBox.Show(UiText.T("لا قوالب بعد. اكتب قيداً ثم «حفظ كقالب…»."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        End If
        ' Stays 0 unless the user picks a template with the Use button, a double-click or Enter.
        Dim pickedId As Integer = 0
        Using frm As New Form With {.Text = UiText.T("القوالب"), .Size = New Size(640, 380),
                                    .StartPosition = FormStartPosition.CenterParent, .RightToLeft = Me.RightToLeft,
                                    .RightToLeftLayout = Me.RightToLeftLayout, .KeyPreview = True, .ShowInTaskbar = False}
            Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                .MultiSelect = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .DataSource = templates}
            Dim btns = New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 44, .Padding = New Padding(8)}
            Dim useIt As New Button With {.Text = UiText.T("استخدام"), .AutoSize = True}
            Dim delIt As New Button With {.Text = UiText.T("حذف القالب"), .AutoSize = True}
            Dim take As Action = Sub()
                                     If grid.CurrentRow Is Nothing Then Return
                                     pickedId = Convert.ToInt32(grid.CurrentRow.Cells("TemplateID").Value) : frm.Close()
                                 End Sub
            AddHandler useIt.Click, Sub() take()
            ' Double-click and Enter both route through the Use button, so all three share take.
            AddHandler grid.CellDoubleClick, Sub() useIt.PerformClick()
            AddHandler delIt.Click, Sub()
                                        If grid.CurrentRow Is Nothing Then Return
                                        If MessageBox.Show(frm, UiText.T("حذف القالب «") & Convert.ToString(grid.CurrentRow.Cells("Name").Value) & UiText.T("»؟"), Me.Text,
                                                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
                                        Try
                                            _da.TemplateDelete(Convert.ToInt32(grid.CurrentRow.Cells("TemplateID").Value), AppSession.UserID)
                                            ' The list is reloaded after a deletion so the removed
                                            ' template disappears from the dialog.
                                            grid.DataSource = _da.TemplateList()
                                        Catch ex As Exception : MessageBox.Show(frm, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : End Try
                                    End Sub
            AddHandler frm.KeyDown, Sub(s, e)
                                        If e.KeyCode = Keys.Enter Then useIt.PerformClick() : e.Handled = True
                                        If e.KeyCode = Keys.Escape Then frm.Close()
                                    End Sub
            AddHandler grid.DataBindingComplete, Sub()
                                                     If grid.Columns.Contains("TemplateID") Then grid.Columns("TemplateID").Visible = False
                                                 End Sub
            btns.Controls.AddRange({useIt, delIt}) : frm.Controls.Add(grid) : frm.Controls.Add(btns) : frm.ShowDialog(Me)
        End Using
        ' Closing without a pick leaves the entry untouched.
        If pickedId = 0 Then Return
        ApplyTemplate(pickedId)
    End Sub

    Friend Sub ApplyTemplate(ByVal templateId As Integer)
        ' An unknown template ID returns without touching the lines.
        Dim ds = _da.TemplateGet(templateId, AppSession.UserID) : If ds.Tables(0).Rows.Count = 0 Then Return
        Dim h = ds.Tables(0).Rows(0)
        ' The replace question is asked only when the entry already has a non-empty line.
        If _lines.AsEnumerable().Any(Function(r) Not RowEmpty(r)) AndAlso
           MessageBox.Show(UiText.T("استبدال أسطر القيد بأسطر القالب؟"), Me.Text,
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        _lines.Rows.Clear()
        For Each l As DataRow In ds.Tables(1).Rows
            Dim row = _lines.NewRow()
            ' Lines are built the same way as in LoadJournal: "code — name" text, and blank
            ' instead of zero on the unused amount side.
            row("AccountID") = l("AccountID") : row(ColAccount) = Convert.ToString(l("Code")) & " — " & Convert.ToString(l("NameAr"))
            row(ColNote) = l(ColNote) : row(ColDebit) = If(CDec(l(ColDebit)) > 0, l(ColDebit), DBNull.Value)
            row(ColCredit) = If(CDec(l(ColCredit)) > 0, l(ColCredit), DBNull.Value) : _lines.Rows.Add(row)
        Next
        ' The template description fills the general description only when it is empty, so text
        ' the user typed is kept.
        If _desc.Text.Trim().Length = 0 AndAlso Not IsDBNull(h("Description")) Then _desc.Text = Convert.ToString(h("Description"))
        ' Hidden counts template lines on accounts this user cannot see; they are left out and the
        ' user is told how many.
        If Convert.ToInt32(h("Hidden")) > 0 Then MessageBox.Show(h("Hidden").ToString() & UiText.T(" سطر في القالب على حسابات لا تراها — لم يُنقل."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Focus goes to the first debit cell so the amounts can be typed in straight away.
        UpdateTotals() : FocusCell(0, ColDebit)
    End Sub

    Private Sub ReverseJournal()
        ' Applies only to a saved journal; reversal needs the delete permission.
        If Not _journalId.HasValue Then Return
        If Not AppPermissions.CanDelete(ScreenKey) Then _
            MessageBox.Show(UiText.T("لا صلاحية لك بإلغاء القيود."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        Dim reason = InputBox(UiText.T("سبب إلغاء ") & _no.Text & ":" & vbCrLf &
            UiText.T("يُنشأ قيد عكس بتاريخ اليوم، والأصل يبقى كما هو في السجلّ."), UiText.T("إلغاء القيد"), "")
        ' A blank or cancelled reason stops the reversal.
        If String.IsNullOrWhiteSpace(reason) Then Return
        Try
            ' The reversal creates a separate journal whose ID appears in the toast; the original
            ' is then reloaded, and its reverse button is disabled once it is marked as reversed.
            Dim revId = _da.Reverse(_journalId.Value, reason.Trim(), AppSession.UserID)
            _balances.Clear() : LoadJournal(_journalId.Value)
            Toast.Success(Me, UiText.T("أُلغي القيد بالعكس (") & revId & ")")
        Catch ex As Exception : MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : End Try
    End Sub

    Private Sub ShowHistory()
        ' History exists only for a saved journal.
        If Not _journalId.HasValue Then Return
        Dim log As DataTable
        Try : log = _da.JournalHistory(_journalId.Value, AppSession.UserID) : Catch ex As Exception : MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Return : End Try
        Using frm As New Form With {.Text = UiText.T("سجلّ ") & _no.Text, .Size = New Size(900, 380),
                                    .StartPosition = FormStartPosition.CenterParent, .RightToLeft = Me.RightToLeft,
                                    .RightToLeftLayout = Me.RightToLeftLayout, .KeyPreview = True, .ShowInTaskbar = False}
            Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .DataSource = log}
            ' Hides the Action code column and gives the remaining known columns readable headers,
            ' with extra width for the details.
            AddHandler grid.DataBindingComplete, Sub()
                                                     If grid.Columns.Contains("Action") Then grid.Columns("Action").Visible = False
                                                     If grid.Columns.Contains("AtTime") Then
                                                         grid.Columns("AtTime").HeaderText = "الوقت"
                                                         grid.Columns("AtTime").DefaultCellStyle.Format = "yyyy-MM-dd HH:mm"
                                                     End If
                                                     If grid.Columns.Contains("ActionName") Then grid.Columns("ActionName").HeaderText = "العملية"
                                                     If grid.Columns.Contains("UserName") Then grid.Columns("UserName").HeaderText = "المستخدم"
                                                     If grid.Columns.Contains("Details") Then
                                                         grid.Columns("Details").HeaderText = "التفاصيل"
                                                         grid.Columns("Details").FillWeight = 300
                                                     End If
                                                 End Sub
            AddHandler frm.KeyDown, Sub(s, e) If e.KeyCode = Keys.Escape Then frm.Close()
            frm.Controls.Add(grid) : frm.ShowDialog(Me)
        End Using
    End Sub

#End Region
End Class
