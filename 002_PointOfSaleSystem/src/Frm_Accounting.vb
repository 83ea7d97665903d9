' Provides an accounting workspace: a summary strip above six tabs for posting setup, chart of
' accounts, journals, trial balance, account ledger and the pending-posting queue. Every tab talks
' to one DA_Accounting instance. LoadOverview refreshes the summary, mapping grid, fiscal-year
' grid and pending grid, and it runs again after nearly every action. Each button body goes
' through Act, which shows a wait cursor and logs and displays any exception instead of letting it
' escape. Callers detect failure by checking whether a variable set inside the body was ever
' assigned. Every grid comes from MakeGrid, and its Tag dictionary (read by ApplyHeads) decides
' which columns appear, their headers and their order.
Imports SELNOLOR
Imports DA_POS

Public Class Frm_Accounting
    Inherits Form

#Region "State / data"

    ''' <summary>
    ''' The single data-access object shared by every tab and action in the form.
    ''' </summary>
    Private ReadOnly _da As New DA_POS.DA_Accounting()
    ''' <summary>
    ''' The last Overview result; LoadOverview reads it by table index (0 summary row, 2 mappings, 3
    ''' fiscal years, 4 pending queue), so the DA must keep that table order.
    ''' </summary>
    Private _overview As DataSet

    Private ReadOnly _summary As New Label()
    Private ReadOnly _tabs As New TabControl()
    ''' <summary>
    ''' Held as a field because LoadOverview rewrites its caption with the current pending count.
    ''' </summary>
    Private ReadOnly _pendingTab As New TabPage(UiText.T("المعلّقة"))

    Private ReadOnly _modeBox As New ComboBox()
    Private ReadOnly _yearBox As New NumberBox()
    ''' <summary>
    ''' Grids are created in field initializers through MakeGrid, so their heading handler is
    ''' attached before the tab builders set their Tag dictionaries.
    ''' </summary>
    Private ReadOnly _mapGrid As DataGridView = MakeGrid()
    Private ReadOnly _mapAccount As New LookupBox()
    Private ReadOnly _yearsGrid As DataGridView = MakeGrid()

    Private ReadOnly _chart As New AccountTreePanel With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' Assigned through Hold while BuildTrialBalance and BuildLedger run; ShowTrialBalance and
    ''' ShowLedger toggle them, so they depend on the constructor having built those tabs first.
    ''' </summary>
    Private _tExport, _lExport As Button
    Private _tPrint, _tPdf, _lPrint, _lPdf As Button
    ''' <summary>
    ''' Copies of the last trial balance and ledger DataSets, taken before display-only columns are
    ''' added, for the print builders.
    ''' </summary>
    Private _tData, _lData As DataSet
    ''' <summary>
    ''' Code and name of the account the ledger was last shown for; used as the printed ledger's
    ''' heading.
    ''' </summary>
    Private _lLabel As String

    ''' <summary>
    ''' Each report tab keeps its own date pickers, defaulting to 1 January of the current year
    ''' through today.
    ''' </summary>
    Private ReadOnly _jFrom As DateTimePicker = MakeDate(New Date(Date.Today.Year, 1, 1))
    Private ReadOnly _jTo As DateTimePicker = MakeDate(Date.Today)
    Private ReadOnly _jSource As New ComboBox()
    Private ReadOnly _jGrid As DataGridView = MakeGrid()
    Private ReadOnly _jLines As DataGridView = MakeGrid()
    Private _journals As DataSet

    Private ReadOnly _tFrom As DateTimePicker = MakeDate(New Date(Date.Today.Year, 1, 1))
    Private ReadOnly _tTo As DateTimePicker = MakeDate(Date.Today)
    Private ReadOnly _tGrid As DataGridView = MakeGrid()
    Private ReadOnly _tTotals As New Label With {.AutoSize = True, .Padding = New Padding(12, 10, 0, 0)}
    ''' <summary>
    ''' One branch combo per tab (trial balance, ledger, journals, chart), so each tab filters
    ''' branches on its own.
    ''' </summary>
    Private ReadOnly _tBranch As ComboBox = MakeBranchCombo()
    Private ReadOnly _lBranch As ComboBox = MakeBranchCombo()
    Private ReadOnly _jBranch As ComboBox = MakeBranchCombo()
    Private ReadOnly _cBranch As ComboBox = MakeBranchCombo()
    ''' <summary>
    ''' MakeMulti copies the combo's Visible flag, and VB runs field initializers in declaration
    ''' order, so these lines must stay after the combos they wrap.
    ''' </summary>
    Private ReadOnly _tMulti As MultiFilter = MakeMulti(_tBranch)
    Private ReadOnly _lMulti As MultiFilter = MakeMulti(_lBranch)
    Private ReadOnly _jMulti As MultiFilter = MakeMulti(_jBranch)
    Private ReadOnly _cMulti As MultiFilter = MakeMulti(_cBranch)

    Private ReadOnly _lAccount As New LookupBox()
    Private ReadOnly _lFrom As DateTimePicker = MakeDate(New Date(Date.Today.Year, 1, 1))
    Private ReadOnly _lTo As DateTimePicker = MakeDate(Date.Today)
    Private ReadOnly _lGrid As DataGridView = MakeGrid()
    Private ReadOnly _lOpening As New Label With {.AutoSize = True, .Padding = New Padding(12, 10, 0, 0)}

    Private ReadOnly _qGrid As DataGridView = MakeGrid()

    ''' <summary>
    ''' ModeKeys and ModeNames are parallel arrays: the mode combo's index selects the key sent to
    ''' SetMode and read back in LoadOverview, so their order must match.
    ''' </summary>
    Private Shared ReadOnly ModeKeys As String() = {"External", "Internal", "None"}
    Private Shared ReadOnly ModeNames As String() =
        {UiText.T("خارجي — الترحيل إلى البرنامج المحاسبي المربوط (كما كان)"),
         UiText.T("داخلي — القيود تُنشأ في هذا البرنامج"),
         UiText.T("بلا ترحيل محاسبي")}
    ''' <summary>
    ''' Indexed by AccType − 1 for account types 1 to 5 in ShowTrialBalance.
    ''' </summary>
    Private Shared ReadOnly TypeNames As String() =
        {"أصول", "خصوم", "حقوق ملكية", "إيرادات", "مصروفات"}
    ''' <summary>
    ''' The source filter combo lists Values after an "all" entry, and SearchJournals/JournalsReport
    ''' map its index back with Keys.ElementAt(index − 1); this works because Keys and Values
    ''' enumerate in matching order.
    ''' </summary>
    Private Shared ReadOnly SourceNames As New Dictionary(Of String, String) From {
        {"SALE", UiText.T("فاتورة بيع")},
        {"SALE_RETURN", UiText.T("مرتجع بيع")},
        {"PURCHASE", UiText.T("فاتورة شراء")},
        {"PURCHASE_RETURN", UiText.T("مرتجع شراء")},
        {"STOCK_COUNT", UiText.T("جرد")},
        {"REVERSAL", UiText.T("قيد عكس")},
        {"HR_PAYROLL", UiText.T("رواتب")},
        {"HR_ADVANCE", UiText.T("سلفة موظف")}}

#End Region

    Public Sub New()
        Text = UiText.T("المحاسبة")
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(1200, 720)
        MinimumSize = New Size(960, 560)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        ' Any language other than English lays the form out right-to-left.
        Dim rtl = (PublicVariables.LanguageID <> Languages.English)
        RightToLeft = If(rtl, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = rtl

        _summary.Dock = DockStyle.Top
        _summary.Height = 40
        _summary.Padding = New Padding(60, 10, 60, 0)
        _summary.Font = ModernTheme.HeadingFont
        _summary.ForeColor = ModernTheme.TextSecondary
        _summary.BackColor = ModernTheme.Surface

        ' Tab order here is the order the user sees.
        _tabs.Dock = DockStyle.Fill
        _tabs.RightToLeftLayout = rtl
        _tabs.TabPages.AddRange(New TabPage() {
            BuildSetup(),
            BuildChart(),
            BuildJournals(),
            BuildTrialBalance(),
            BuildLedger(),
            BuildPending()})

        ' The Fill control is added before the Top label; WinForms docks the last-added control
        ' first, so the summary claims the top edge and the tabs fill the rest.
        Controls.Add(_tabs)
        Controls.Add(_summary)
        ScreenChrome.AddExitButton(Me, Nothing)
        ModernRtl.ApplyArabicLogic(Me)
        ' The overview loads on Shown rather than in the constructor, so a load failure is
        ' reported through Act once the form is visible.
        AddHandler Shown, Sub() Act(UiText.T("تحميل المحاسبة"), AddressOf LoadOverview)
    End Sub

#Region "Tabs"

    Private Function BuildSetup() As TabPage
        Dim tab As New TabPage(UiText.T("الإعداد"))

        _modeBox.DropDownStyle = ComboBoxStyle.DropDownList
        _modeBox.Width = 380
        _modeBox.Items.AddRange(ModeNames)

        ' Year range for SeedTemplate; it defaults to the current year.
        _yearBox.Minimum = 2000
        _yearBox.Maximum = 2100
        _yearBox.Value = Date.Today.Year
        _yearBox.Width = 80

        AccountBox(_mapAccount, 360)

        ' Only these four columns are shown, in this order, with these headers (see ApplyHeads).
        _mapGrid.Tag = New Dictionary(Of String, String) From {
            {"MapKey", UiText.T("المفتاح")},
            {"Description", UiText.T("الاستعمال")},
            {"Code", UiText.T("رمز الحساب")},
            {"NameAr", UiText.T("الحساب المربوط")}}

        _yearsGrid.Tag = New Dictionary(Of String, String) From {
            {"Name", UiText.T("السنة المالية")},
            {"StartDate", UiText.T("من")},
            {"EndDate", UiText.T("إلى")},
            {"IsClosed", UiText.T("مغلقة")}}
        _yearsGrid.Dock = DockStyle.Bottom
        _yearsGrid.Height = 110

        Dim hint As New Label With {
            .Dock = DockStyle.Top, .Height = 28,
            .Padding = New Padding(8, 6, 8, 0), .ForeColor = ModernTheme.TextSecondary,
            .Text = UiText.T("تغيير الوضع لا يعيد ترحيل المستندات السابقة.")}

        ' Docking uses reverse add order. At the bottom, the years grid sits at the edge, then its
        ' caption bar, then the link bar. At the top, the hint comes first, then the mode bar, the
        ' year bar and the mapping caption. The mapping grid fills what remains.
        tab.Controls.Add(_mapGrid)
        tab.Controls.Add(Bar(DockStyle.Bottom,
            Cap(UiText.T("الحساب:")), _mapAccount,
            Btn(UiText.T("ربط المفتاح المحدَّد"), AddressOf LinkMap),
            Btn(UiText.T("فكّ الربط"), AddressOf UnlinkMap)))
        tab.Controls.Add(Bar(DockStyle.Bottom, Cap(UiText.T("السنوات المالية"))))
        tab.Controls.Add(_yearsGrid)
        tab.Controls.Add(Bar(DockStyle.Top,
            Cap(UiText.T("ربط الحسابات: كل مفتاح يحدّد الحساب الذي يُرحَّل إليه ذلك الطرف من القيد"))))
        tab.Controls.Add(Bar(DockStyle.Top,
            Cap(UiText.T("السنة:")), _yearBox,
            Btn(UiText.T("إنشاء دليل الحسابات الافتراضي والسنة المالية"), AddressOf SeedTemplate),
            Btn(UiText.T("صلاحيات الحسابات…"), AddressOf OpenPermissions)))
        tab.Controls.Add(Bar(DockStyle.Top,
            Cap(UiText.T("وضع الترحيل:")), _modeBox,
            Btn(UiText.T("تطبيق الوضع"), AddressOf ApplyMode)))
        tab.Controls.Add(hint)
        Return tab
    End Function

    Private Function BuildChart() As TabPage
        Dim tab As New TabPage(UiText.T("دليل الحسابات"))
        tab.Controls.Add(_chart)
        ' The provider is a lambda, so the tree reads the branch selection current at each reload
        ' rather than at build time.
        _chart.BranchesProvider = Function() AppSession.BranchList(_cBranch, _cMulti)
        ' Both a committed combo choice and a multi-branch change reload the tree.
        Dim reloadChart As Action = Sub() _chart.ReloadTree(Nothing)
        AddHandler _cBranch.SelectionChangeCommitted, Sub() reloadChart()
        AddHandler _cMulti.Changed, Sub() reloadChart()
        tab.Controls.Add(Bar(DockStyle.Top,
            BranchCap(_cBranch), _cBranch, _cMulti.Button,
            Cap(UiText.T("دليل الحسابات بأرصدته على A4:")),
            Btn(UiText.T("طباعة…"), Sub() PrintA4(UiText.T("دليل الحسابات"),
                                                 Function() AccountingPrint.Chart(AppSession.UserID, AppSession.BranchList(_cBranch, _cMulti)), pdf:=False)),
            Btn("PDF", Sub() PrintA4(UiText.T("دليل الحسابات"),
                                     Function() AccountingPrint.Chart(AppSession.UserID, AppSession.BranchList(_cBranch, _cMulti)), pdf:=True))))
        ' Edits made inside the tree can change account and journal counts, so the overview is
        ' reloaded.
        AddHandler _chart.Changed, Sub() Act(UiText.T("تحميل المحاسبة"), AddressOf LoadOverview)
        Return tab
    End Function

    Private Function BuildJournals() As TabPage
        Dim tab As New TabPage(UiText.T("القيود"))

        _jSource.DropDownStyle = ComboBoxStyle.DropDownList
        _jSource.Width = 140
        ' Index 0 means "no source filter"; indexes 1 onward follow SourceNames order.
        _jSource.Items.Add("كل المصادر")
        For Each nameValue As String In SourceNames.Values
            _jSource.Items.Add(nameValue)
        Next
        _jSource.SelectedIndex = 0

        _jGrid.Tag = New Dictionary(Of String, String) From {
            {"JournalNo", UiText.T("رقم القيد")},
            {"JournalDate", UiText.T("التاريخ")},
            {"SourceName", UiText.T("المصدر")},
            {"SourceID", UiText.T("رقم المستند")},
            {"Description", UiText.T("البيان")},
            {"DocValue", UiText.T("قيمة المستند")},
            {"CostValue", UiText.T("التكلفة")},
            {"TotalAmount", UiText.T("إجمالي القيد (مدين)")},
            {"StatusName", UiText.T("الحالة")},
            {"CreatedByName", UiText.T("المستخدم")}}

        _jLines.Tag = New Dictionary(Of String, String) From {
            {"LineNum", "#"},
            {"Code", UiText.T("الرمز")},
            {"NameAr", UiText.T("الحساب")},
            {"Debit", UiText.T("مدين")},
            {"Credit", UiText.T("دائن")},
            {"Note", UiText.T("ملاحظة")}}
        _jLines.Dock = DockStyle.Bottom
        _jLines.Height = 210

        ' Moving through journal headers narrows the lines grid to the selected journal without
        ' querying again.
        AddHandler _jGrid.SelectionChanged, Sub() FilterLines()
        ' RowIndex −1 is the header row; double-clicking it does not open an entry.
        AddHandler _jGrid.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then OpenEntry(selected:=True)

        tab.Controls.Add(_jGrid)
        tab.Controls.Add(_jLines)
        ' Print and PDF call JournalsReport, which queries with the current filters and does not
        ' reuse the grid contents.
        tab.Controls.Add(Bar(DockStyle.Top,
            Btn(UiText.T("قيد جديد…"), Sub() OpenEntry(False)),
            Btn(UiText.T("فتح القيد المحدَّد…"), Sub() OpenEntry(True)),
            Cap(UiText.T("من:")), _jFrom, Cap(UiText.T("إلى:")), _jTo, Cap(UiText.T("المصدر:")), _jSource, BranchCap(_jBranch), _jBranch, _jMulti.Button,
            Btn(UiText.T("عرض"), Sub() Act(UiText.T("القيود"), AddressOf SearchJournals)),
            Btn(UiText.T("عكس القيد المحدَّد"), AddressOf ReverseJournal),
            Btn(UiText.T("فحص تطابق القيود…"), AddressOf AuditPostings),
            Btn(UiText.T("طباعة…"), Sub() PrintA4(UiText.T("القيود"), AddressOf JournalsReport, pdf:=False)),
            Btn("PDF", Sub() PrintA4(UiText.T("القيود"), AddressOf JournalsReport, pdf:=True))))
        Return tab
    End Function

    Private Function BuildTrialBalance() As TabPage
        Dim tab As New TabPage(UiText.T("ميزان المراجعة"))

        _tGrid.Tag = New Dictionary(Of String, String) From {
            {"Code", UiText.T("الرمز")},
            {"NameAr", UiText.T("الحساب")},
            {"TypeName", UiText.T("النوع")},
            {"Opening", UiText.T("رصيد أول المدة")},
            {"PeriodDebit", UiText.T("مدين الفترة")},
            {"PeriodCredit", UiText.T("دائن الفترة")},
            {"Closing", UiText.T("الرصيد الختامي")}}

        tab.Controls.Add(_tGrid)
        tab.Controls.Add(Bar(DockStyle.Bottom, _tTotals,
            Hold(_tExport, Btn(UiText.T("تصدير CSV"), Sub() ExportCsv(TryCast(_tGrid.DataSource, DataTable), UiText.T("ميزان_المراجعة")))),
            Hold(_tPrint, Btn(UiText.T("طباعة…"), Sub() PrintA4(UiText.T("ميزان المراجعة"), AddressOf TrialReport, pdf:=False))),
            Hold(_tPdf, Btn("PDF", Sub() PrintA4(UiText.T("ميزان المراجعة"), AddressOf TrialReport, pdf:=True)))))
        ' Kept in a variable because FilterFold.Attach also receives the show button.
        Dim trialShow = Btn(UiText.T("عرض"), Sub() Act(UiText.T("ميزان المراجعة"), AddressOf ShowTrialBalance))
        Dim trialBar = Bar(DockStyle.Top,
            Cap(UiText.T("من:")), _tFrom, Cap(UiText.T("إلى:")), _tTo,
            BranchCap(_tBranch), _tBranch, _tMulti.Button, trialShow)
        tab.Controls.Add(trialBar)
        FilterFold.Attach(trialBar, tab, trialShow, Nothing)
        Return tab
    End Function

    Private Function BuildLedger() As TabPage
        Dim tab As New TabPage(UiText.T("كشف حساب"))

        AccountBox(_lAccount, 320)

        _lGrid.Tag = New Dictionary(Of String, String) From {
            {"JournalDate", UiText.T("التاريخ")},
            {"JournalNo", UiText.T("رقم القيد")},
            {"SourceName", UiText.T("المصدر")},
            {"SourceID", UiText.T("رقم المستند")},
            {"Description", UiText.T("البيان")},
            {"Debit", UiText.T("مدين")},
            {"Credit", UiText.T("دائن")},
            {"Balance", UiText.T("الرصيد")}}

        tab.Controls.Add(_lGrid)
        tab.Controls.Add(Bar(DockStyle.Bottom, _lOpening,
            Hold(_lExport, Btn(UiText.T("تصدير CSV"), Sub() ExportCsv(TryCast(_lGrid.DataSource, DataTable), UiText.T("كشف_حساب")))),
            Hold(_lPrint, Btn(UiText.T("طباعة…"), Sub() PrintA4(UiText.T("كشف الحساب"), AddressOf LedgerReport, pdf:=False))),
            Hold(_lPdf, Btn("PDF", Sub() PrintA4(UiText.T("كشف الحساب"), AddressOf LedgerReport, pdf:=True)))))
        Dim ledgerShow = Btn(UiText.T("عرض"), Sub() Act(UiText.T("كشف الحساب"), AddressOf ShowLedger))
        Dim ledgerBar = Bar(DockStyle.Top,
            Cap(UiText.T("الحساب:")), _lAccount, Cap(UiText.T("من:")), _lFrom, Cap(UiText.T("إلى:")), _lTo,
            BranchCap(_lBranch), _lBranch, _lMulti.Button, ledgerShow)
        tab.Controls.Add(ledgerBar)
        FilterFold.Attach(ledgerBar, tab, ledgerShow, Nothing)
        Return tab
    End Function

    Private Function BuildPending() As TabPage
        ' Columns not named here, such as SourceType, stay hidden; SourceName is added by
        ' AddSourceName in LoadOverview.
        _qGrid.Tag = New Dictionary(Of String, String) From {
            {"SourceName", UiText.T("المستند")},
            {"SourceID", UiText.T("الرقم")},
            {"SourceBranch", UiText.T("الفرع")},
            {"Attempts", UiText.T("المحاولات")},
            {"LastError", UiText.T("سبب التعذّر")},
            {"FirstAt", UiText.T("أوّل محاولة")},
            {"LastAt", UiText.T("آخر محاولة")}}
        _pendingTab.Controls.Add(_qGrid)
        ' Retry runs over the whole queue, not only the selected row.
        _pendingTab.Controls.Add(Bar(DockStyle.Top,
            Cap(UiText.T("مستندات حُفظت ولم يُنشأ قيدها (ربط ناقص، فترة مغلقة…). أصلح السبب ثم أعد الترحيل.")),
            Btn(UiText.T("إعادة ترحيل المعلّقة"), AddressOf RetryPending)))
        Return _pendingTab
    End Function

#End Region

#Region "Data load"

    Private Sub LoadOverview()
        _overview = _da.Overview(AppSession.UserID)
        ' Expects at least one summary row; an empty table throws here, and the calling Act
        ' reports it.
        Dim s As DataRow = _overview.Tables(0).Rows(0)

        Dim mode = System.Convert.ToString(s("Mode"))
        ' An unknown or empty mode falls back to index 0. For example, "Internal" gives idx 1,
        ' while "Legacy" gives −1, which becomes 0.
        Dim idx = Array.IndexOf(ModeKeys, mode)
        _modeBox.SelectedIndex = If(idx < 0, 0, idx)

        ' The summary shows only the text before the em dash of the mode name; CurrentYear null
        ' shows the "none" text.
        _summary.Text = String.Format(UiText.T("الوضع: {0}   ·   الحسابات: {1}   ·   القيود: {2}   ·   المعلّقة: {3}   ·   مفاتيح غير مربوطة: {4}   ·   السنة الحالية: {5}"),
                                      ModeNames(_modeBox.SelectedIndex).Split("—"c)(0).Trim(),
                                      s("Accounts"), s("Journals"), s("Pending"), s("Unmapped"),
                                      If(IsDBNull(s("CurrentYear")), UiText.T("لا توجد"), System.Convert.ToString(s("CurrentYear"))))
        _pendingTab.Text = UiText.T("المعلّقة (") & System.Convert.ToString(s("Pending")) & ")"

        ' The mapping grid keeps the user's row across reloads, because linking a key calls
        ' LoadOverview right after.
        Keep(_mapGrid, _overview.Tables(2))
        _yearsGrid.DataSource = _overview.Tables(3)

        Dim q = _overview.Tables(4)
        ' Adds the translated SourceName column to the freshly returned queue table before
        ' binding.
        AddSourceName(q)
        _qGrid.DataSource = q
    End Sub

    ' Rebinding moves the current cell back to the first row; put the
    ' user back on the row they had selected.
    Private Shared Sub Keep(grid As DataGridView, table As DataTable)
        ' The row index is remembered before rebinding and reused only if the new table is still
        ' long enough.
        Dim row As Integer = If(grid.CurrentRow Is Nothing, -1, grid.CurrentRow.Index)
        grid.DataSource = table
        If row >= 0 AndAlso row < grid.Rows.Count Then
            Try
                ' First throws when the row has no visible cell; the catch leaves the grid's
                ' default current cell.
                grid.CurrentCell = grid.Rows(row).Cells.Cast(Of DataGridViewCell)() _
                    .First(Function(c) c.Visible)
            Catch ex As Exception
                ' No visible cell on that row — leave the default.
            End Try
        End If
    End Sub

    Private Shared Sub AccountBox(box As LookupBox, width As Integer)
        box.Kind = DA_POS.DA_Lookup.Kinds.Account
        ' Only postable accounts can be picked, both for mapping and for the ledger.
        box.Options.PostableOnly = True
        box.Placeholder = UiText.T("رمز الحساب أو اسمه (F4 للبحث المتقدّم)")
        box.Width = width
        box.Margin = New Padding(0, 4, 10, 0)
    End Sub

    Private Shared Sub AddSourceName(table As DataTable)
        ' Tables without SourceType get no SourceName column at all.
        If Not table.Columns.Contains("SourceType") Then Return
        ' Columns.Add throws on a duplicate name, so each table must be freshly loaded and pass
        ' through here only once.
        table.Columns.Add("SourceName", GetType(String))
        For Each r As DataRow In table.Rows
            Dim key As String = System.Convert.ToString(r("SourceType"))
            ' Known keys get their label; unknown keys show as-is, e.g. "STOCK_COUNT" gets its
            ' label while "XYZ" stays "XYZ".
            r("SourceName") = If(SourceNames.ContainsKey(key), SourceNames(key), key)
        Next
    End Sub

#End Region

#Region "Setup actions"

    Private Sub ApplyMode()
        If _modeBox.SelectedIndex < 0 Then Return
        ' Translates the combo index into the stored key, e.g. index 2 gives "None".
        Dim target As String = ModeKeys(_modeBox.SelectedIndex)
        If MessageBox.Show(UiText.T("تغيير وضع الترحيل إلى:") & vbCrLf & ModeNames(_modeBox.SelectedIndex) & vbCrLf & vbCrLf & UiText.T("يسري على المستندات الجديدة فقط، ولا يعيد ترحيل ما سبق. متابعة؟"),
                           Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        Act(UiText.T("تغيير الوضع"), Sub()
            ' The fiscal-year row count is taken before the change and compared after the reload;
            ' a rise means the DA created a year as part of SetMode.
            Dim yearsBefore As Integer = If(TypeOf _yearsGrid.DataSource Is DataTable, DirectCast(_yearsGrid.DataSource, DataTable).Rows.Count, 0)
            _da.SetMode(target, AppSession.UserID)
            ' The posting cache follows the new mode at once
            AccountingPosting.ForgetMode()
            LoadOverview()
            ' A fiscal year may have been created with the mode — tell the user
            Dim yearsAfter As Integer = If(TypeOf _yearsGrid.DataSource Is DataTable, DirectCast(_yearsGrid.DataSource, DataTable).Rows.Count, 0)
            ' The message names the current year, which assumes any year created during the mode
            ' change is this one.
            Toast.Success(Me, UiText.T("الوضع الآن: ") & ModeNames(_modeBox.SelectedIndex) &
                          If(yearsAfter > yearsBefore, UiText.T(" — أُنشئت سنة مالية ") & Date.Today.Year.ToString() & UiText.T(" تلقائياً"), ""))
        End Sub)
        ' Runs even when the Act above failed, so a rejected SetMode puts the combo back on the
        ' stored mode.
        Act(UiText.T("تحميل المحاسبة"), AddressOf LoadOverview)
    End Sub

    Private Sub SeedTemplate()
        Act(UiText.T("إنشاء الدليل"), Sub()
            ' The result row carries the counts of accounts, fiscal years and still-unmapped keys
            ' shown below.
            Dim r = _da.SeedTemplate(System.Convert.ToInt32(_yearBox.Value), AppSession.UserID)
            LoadOverview()
            MessageBox.Show(String.Format(UiText.T("الحسابات: {0}") & vbCrLf &
                            UiText.T("السنوات المالية: {1}") & vbCrLf &
                            UiText.T("مفاتيح غير مربوطة: {2}") & vbCrLf & vbCrLf &
                            UiText.T("ما كان موجوداً لم يُمسّ. راجع الربط قبل التحويل إلى الوضع الداخلي."),
                                          r("Accounts"), r("Years"), r("UnmappedKeys")),
                Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub)
    End Sub

    Private Function SelectedMapKey() As String
        ' The key is read from the bound DataRowView, not the cell text, so it survives column
        ' hiding or reordering.
        Dim row = If(_mapGrid.CurrentRow Is Nothing, Nothing, TryCast(_mapGrid.CurrentRow.DataBoundItem, DataRowView))
        If row Is Nothing Then
            MessageBox.Show(UiText.T("اختر مفتاحاً من الجدول أولاً."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Nothing tells LinkMap and UnlinkMap to stop; the message has already been shown.
            Return Nothing
        End If
        Return System.Convert.ToString(row("MapKey"))
    End Function

    Private Sub LinkMap()
        Dim key = SelectedMapKey()
        If key Is Nothing Then Return
        If Not _mapAccount.SelectedId.HasValue Then
            MessageBox.Show(UiText.T("اختر الحساب من البحث أولاً."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            _mapAccount.Input.Focus()
            Return
        End If
        ' The account id is read before Act, so the lambda uses the value checked above.
        Dim accountId As Integer = _mapAccount.SelectedId.Value
        Act(UiText.T("الربط"), Sub()
            _da.SetMap(key, accountId, AppSession.UserID)
            LoadOverview()
        End Sub)
    End Sub

    Private Sub UnlinkMap()
        Dim key = SelectedMapKey()
        If key Is Nothing Then Return
        Act(UiText.T("فكّ الربط"), Sub()
            ' Passing Nothing as the account clears the mapping for that key.
            _da.SetMap(key, Nothing, AppSession.UserID)
            LoadOverview()
        End Sub)
    End Sub

#End Region

#Region "Journals"

    Private Sub SearchJournals()
        Dim source As String = Nothing
        ' For example, SelectedIndex 3 gives Keys.ElementAt(2), which is "PURCHASE"; index 0
        ' leaves source Nothing for all sources.
        If _jSource.SelectedIndex > 0 Then source = SourceNames.Keys.ElementAt(_jSource.SelectedIndex - 1)
        _journals = _da.Journals(_jFrom.Value, _jTo.Value, source,
                                 Nothing, AppSession.UserID, AppSession.BranchList(_jBranch, _jMulti))

        ' Table 0 holds journal headers and table 1 holds their lines, linked by JournalID.
        Dim head = _journals.Tables(0)
        AddSourceName(head)
        ' Added on each search; safe only because Journals returns a new DataSet every time.
        head.Columns.Add("StatusName", GetType(String))
        For Each r As DataRow In head.Rows
            Dim status = System.Convert.ToInt32(r("Status"))
            ' Status 3 means reversed. Otherwise a null ReversesJournalID means posted; a value
            ' means "reversal of" that id, e.g. 17.
            Dim statusText As String = If(status = 3, UiText.T("معكوس"),
                If(IsDBNull(r("ReversesJournalID")), UiText.T("مرحَّل"),
                   UiText.T("عكس للقيد ") & System.Convert.ToString(r("ReversesJournalID"))))
            Dim hidden As Integer = System.Convert.ToInt32(r("HiddenLines"))
            ' When the user lacks permission to see some lines, the count is appended, e.g.
            ' HiddenLines 2 adds " · 2" plus the label.
            r("StatusName") = statusText & If(hidden > 0, " · " & System.Convert.ToString(r("HiddenLines")) & UiText.T(" سطر لا تراه"), "")
        Next

        _jGrid.DataSource = head
        ' A DataView over all lines lets FilterLines switch journals by RowFilter without another
        ' query.
        _jLines.DataSource = New DataView(_journals.Tables(1))
        ' Rebinding may not raise SelectionChanged, so the filter is reapplied for the current
        ' row.
        FilterLines()
    End Sub

    Private Function SelectedJournal() As DataRowView
        Return If(_jGrid.CurrentRow Is Nothing, Nothing, TryCast(_jGrid.CurrentRow.DataBoundItem, DataRowView))
    End Function

    Private Sub FilterLines()
        Dim view = TryCast(_jLines.DataSource, DataView)
        If view Is Nothing Then Return
        Dim head = SelectedJournal()
        ' "1 = 0" matches nothing, so no lines show when no header is selected; journal 42 gives
        ' "JournalID = 42".
        view.RowFilter = If(head Is Nothing, "1 = 0", "JournalID = " & System.Convert.ToInt64(head("JournalID")).ToString())
    End Sub

    Private Sub OpenEntry(selected As Boolean)
        ' Nothing opens the entry form for a new journal; a value opens that journal.
        Dim journalId As Long? = Nothing
        If selected Then
            Dim row = SelectedJournal()
            If row Is Nothing Then
                MessageBox.Show(UiText.T("اعرض القيود واختر قيداً أولاً."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            journalId = System.Convert.ToInt64(row("JournalID"))
        End If
        Try
            AppPermissions.ShowGuarded(New Frm_JournalEntry(journalId), Me)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "OpenEntry", ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        ' The journal list is refreshed only if a search has run once; the overview is refreshed
        ' either way, even after an error.
        If _jGrid.DataSource IsNot Nothing Then Act(UiText.T("القيود"), AddressOf SearchJournals)
        Act(UiText.T("تحميل المحاسبة"), AddressOf LoadOverview)
    End Sub

    Private Sub ReverseJournal()
        Dim row = SelectedJournal()
        If row Is Nothing Then
            MessageBox.Show(UiText.T("اعرض القيود واختر قيداً أولاً."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Dim reason = InputBox(UiText.T("سبب عكس القيد ") & System.Convert.ToString(row("JournalNo")) & ":" & vbCrLf & UiText.T("يُنشأ قيد جديد بأطراف معكوسة، والأصل يبقى كما هو."), UiText.T("عكس قيد"))
        ' Cancel and an empty or blank reason all abort without calling the DA.
        If String.IsNullOrWhiteSpace(reason) Then Return
        Dim journalId As Long = System.Convert.ToInt64(row("JournalID"))
        Act(UiText.T("عكس القيد"), Sub()
            ' The DA returns the new reversal's journal number; the list and overview reload so
            ' both journals show with updated status.
            Dim reversalNo As Long = _da.Reverse(journalId, reason.Trim(), AppSession.UserID)
            SearchJournals()
            LoadOverview()
            Toast.Success(Me, UiText.T("أُنشئ قيد العكس (") & reversalNo & ")")
        End Sub)
    End Sub

    ''' <summary>
    ''' Re-checks the sale/return postings in the shown range against
    ''' their source documents and offers to re-post the flagged ones.
    ''' </summary>
    Private Sub AuditPostings()
        ' Stays Nothing if the audit call throws inside Act, which ends the method without a
        ' dialog.
        Dim found As DataTable = Nothing
        Act(UiText.T("فحص تطابق القيود"), Sub()
            ' fix:=False only reports mismatches. The repost button repeats the call over the
            ' same range with fix:=True.
            found = _da.AuditSourcePostings(_jFrom.Value, _jTo.Value, fix:=False, AppSession.UserID)
        End Sub)
        If found Is Nothing Then Return
        If found.Rows.Count = 0 Then
            MessageBox.Show(UiText.T("كل قيود البيع والمرتجع من ") & _jFrom.Value.ToString("yyyy-MM-dd") &
                            UiText.T(" إلى ") & _jTo.Value.ToString("yyyy-MM-dd") &
                            UiText.T(" تطابق مستنداتها."),
                            UiText.T("فحص تطابق القيود"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' The dialog is right-to-left regardless of language and is disposed when the Using block
        ' ends.
        Using dialog As New Form With {
            .Text = UiText.T("قيود لا تطابق مستنداتها (") & found.Rows.Count & ")",
            .Size = New Size(1000, 520), .StartPosition = FormStartPosition.CenterParent,
            .RightToLeft = RightToLeft.Yes, .RightToLeftLayout = True,
            .ShowIcon = False, .MinimizeBox = False}
            Dim grid = MakeGrid()
            grid.Tag = New Dictionary(Of String, String) From {
                {"JournalNo", UiText.T("رقم القيد")},
                {"JournalDate", UiText.T("التاريخ")},
                {"SourceType", UiText.T("المصدر")},
                {"SourceID", UiText.T("رقم المستند")},
                {"PostedValue", UiText.T("المرحَّل")},
                {"ExpectedValue", UiText.T("الصحيح")},
                {"PostedCost", UiText.T("التكلفة المرحّلة")},
                {"ExpectedCost", UiText.T("التكلفة الصحيحة")},
                {"Problem", UiText.T("الملاحظة")}}
            grid.DataSource = found
            Dim repostBtn As New Button With {
                .Text = UiText.T("إعادة ترحيل المخالف (عكس + قيد جديد)"),
                .AutoSize = True, .Dock = DockStyle.Bottom, .Height = 40}
            ModernLayout.Accent(repostBtn)
            ' The confirm dialog defaults to No, because reposting reverses and recreates every
            ' flagged journal.
            AddHandler repostBtn.Click, Sub()
                If MessageBox.Show(dialog, UiText.T("سيُعكس كل قيد مخالف ويُرحَّل من مستنده من جديد (") &
                                   found.Rows.Count & UiText.T(" قيد).") & vbCrLf &
                                   UiText.T("القيود الأصلية تبقى في السجلّ مع قيود عكسها. متابعة؟"),
                                   dialog.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                   MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
                Dim repaired As DataTable = Nothing
                Act(UiText.T("إعادة الترحيل"), Sub()
                    ' Uses the picker values at click time; the dialog is modal, so they still
                    ' match the audit range.
                    repaired = _da.AuditSourcePostings(_jFrom.Value, _jTo.Value, fix:=True, AppSession.UserID)
                End Sub)
                If repaired Is Nothing Then Return
                ' Counts rows whose Result is "REPOSTED"; other rows are reported as not reposted
                ' within the total.
                Dim ok As Integer = Aggregate r As DataRow In repaired.AsEnumerable()
                                    Where System.Convert.ToString(r("Result")) = "REPOSTED" Into Count()
                MessageBox.Show(dialog, UiText.T("أُعيد ترحيل ") & ok & UiText.T(" من ") & repaired.Rows.Count & UiText.T(" قيد."),
                                Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                dialog.Close()
            End Sub
            dialog.Controls.Add(grid)
            dialog.Controls.Add(repostBtn)
            dialog.ShowDialog(Me)
        End Using
        ' Refreshes the journal list after the dialog closes, whether or not anything was
        ' reposted.
        Act(UiText.T("القيود"), AddressOf SearchJournals)
    End Sub

#End Region

#Region "Reports"

    Private Sub ShowTrialBalance()
        Dim ds = _da.TrialBalance(_tFrom.Value, _tTo.Value, AppSession.UserID, AppSession.BranchList(_tBranch, _tMulti))
        ' Copied before TypeName is added, so the printed report receives the table as the DA
        ' returned it.
        _tData = ds.Copy()

        Dim table = ds.Tables(0)
        table.Columns.Add("TypeName", GetType(String))
        For Each r As DataRow In table.Rows
            Dim t As Integer = System.Convert.ToInt32(r("AccType"))
            ' AccType 4 gives TypeNames(3); an out-of-range value such as 7 is shown as "7".
            r("TypeName") = If(t < 1 OrElse t > 5, t.ToString(), TypeNames(t - 1))
        Next
        _tGrid.DataSource = table

        ' If the totals table is missing or empty, the totals label and the button states keep
        ' their previous values.
        If ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 Then
            Dim td As Decimal = System.Convert.ToDecimal(ds.Tables(1).Rows(0)("TotalDebit"))
            Dim tc As Decimal = System.Convert.ToDecimal(ds.Tables(1).Rows(0)("TotalCredit"))
            Dim restricted As Boolean = System.Convert.ToBoolean(ds.Tables(1).Rows(0)("Restricted"))
            ' Export, print and PDF are enabled together from the DA's CanPrint flag.
            _tExport.Enabled = System.Convert.ToBoolean(ds.Tables(1).Rows(0)("CanPrint"))
            _tPrint.Enabled = _tExport.Enabled
            _tPdf.Enabled = _tExport.Enabled
            If restricted Then
                ' Totals cover only the permitted accounts — no balance verdict
                _tTotals.Text = String.Format(UiText.T("مجموع مدين الفترة: {0:N3}   ·   مجموع دائنها: {1:N3}   ·   للحسابات المسموحة لك فقط"), td, tc)
                _tTotals.ForeColor = ModernTheme.TextSecondary
            Else
                ' Exact Decimal comparison; any difference, even 0.001, marks the period
                ' unbalanced in red.
                _tTotals.Text = String.Format(UiText.T("مجموع مدين الفترة: {0:N3}   ·   مجموع دائنها: {1:N3}   ·   {2}"),
                    td, tc, If(td = tc, UiText.T("متوازن"), UiText.T("غير متوازن، راجع الدعم")))
                _tTotals.ForeColor = If(td = tc, ModernTheme.TextSecondary, Color.Firebrick)
            End If
        End If
    End Sub

    Private Sub ShowLedger()
        ' Without a chosen account nothing is queried and the grid keeps its last contents.
        If Not _lAccount.SelectedId.HasValue Then
            MessageBox.Show(UiText.T("اختر الحساب من البحث."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            _lAccount.Input.Focus()
            Return
        End If

        Dim ds = _da.Ledger(_lAccount.SelectedId.Value, _lFrom.Value, _lTo.Value,
                            AppSession.UserID, AppSession.BranchList(_lBranch, _lMulti))
        ' Copy taken before SourceName is added, for LedgerReport.
        _lData = ds.Copy()
        ' SelectedRow must expose a Name column; this label heads the printed ledger.
        _lLabel = _lAccount.SelectedCode & " — " & System.Convert.ToString(_lAccount.SelectedRow("Name"))

        AddSourceName(ds.Tables(0))
        _lGrid.DataSource = ds.Tables(0)

        ' The opening balance is the first cell of table 1; a missing table, no row or null gives
        ' 0.
        Dim opening As Decimal = If(ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 AndAlso Not IsDBNull(ds.Tables(1).Rows(0)(0)),
            System.Convert.ToDecimal(ds.Tables(1).Rows(0)(0)), 0D)
        Dim closing As Decimal = opening
        If ds.Tables(0).Rows.Count > 0 Then
            ' The closing figure is the running Balance of the last row; with no movements it
            ' equals opening. For example, opening 100 and a last Balance of 250 give closing 250.
            closing = System.Convert.ToDecimal(ds.Tables(0).Rows(ds.Tables(0).Rows.Count - 1)("Balance"))
        End If

        ' Enabled unless table 1 holds a non-null CanPrint that is False; a missing table, no row
        ' or null CanPrint leaves the buttons enabled.
        _lExport.Enabled = Not (ds.Tables.Count >= 2 AndAlso ds.Tables(1).Rows.Count <> 0 _
                                AndAlso Not IsDBNull(ds.Tables(1).Rows(0)("CanPrint"))) _
                            OrElse System.Convert.ToBoolean(ds.Tables(1).Rows(0)("CanPrint"))
        _lPrint.Enabled = _lExport.Enabled
        _lPdf.Enabled = _lExport.Enabled
        _lOpening.Text = String.Format(UiText.T("رصيد أول المدة: {0:N3}   ·   الرصيد في نهاية الفترة: {1:N3}   (مدين − دائن)"), opening, closing)
    End Sub

    Private Sub PrintA4(what As String, build As Func(Of A4Report), pdf As Boolean)
        ' The screen-level print permission is checked before any data is built.
        If Not AppPermissions.CanPrint("Frm_Accounting") Then
            MessageBox.Show(UiText.T("لا صلاحية لك على الطباعة في هذه الشاشة."), what, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Dim rep As A4Report = Nothing
        Dim allowed As Boolean = False
        ' allowed becomes True only if build returns without throwing; a thrown error has already
        ' been shown by Act.
        Act(what, Sub()
            rep = build()
            allowed = True
        End Sub)
        If Not allowed Then Return
        ' A builder returning Nothing means the report itself is not permitted for this user.
        If rep Is Nothing Then
            MessageBox.Show(UiText.T("لا صلاحية لك على طباعة هذا التقرير."), what, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' The same built report goes either to PDF export or to the print dialog.
        If pdf Then A4PrintDialog.ExportPdf(Me, rep, Nothing)
        If Not pdf Then A4PrintDialog.ShowFor(Me, rep)
    End Sub

    Private Function JournalsReport() As A4Report
        Dim source As String = Nothing
        ' Same index-to-key mapping as SearchJournals, so the printout follows the current source
        ' filter.
        If _jSource.SelectedIndex > 0 Then source = SourceNames.Keys.ElementAt(_jSource.SelectedIndex - 1)
        Return AccountingPrint.Journals(_jFrom.Value, _jTo.Value, source, AppSession.UserID,
                                        SourceNames, AppSession.BranchList(_jBranch, _jMulti))
    End Function

    Private Function TrialReport() As A4Report
        ' Reruns the on-screen query first, so the printout and the grid reflect the same filters;
        ' an exception here reaches PrintA4's Act.
        ShowTrialBalance()
        Return AccountingPrint.TrialBalance(_tData, _tFrom.Value, _tTo.Value)
    End Function

    Private Function LedgerReport() As A4Report
        ' Throwing lets PrintA4's Act show the message, since ShowLedger alone would return
        ' quietly and leave a stale _lData.
        If Not _lAccount.SelectedId.HasValue Then Throw New InvalidOperationException(UiText.T("اختر الحساب من البحث أولاً."))
        ShowLedger()
        Return AccountingPrint.Ledger(_lData, _lLabel, _lFrom.Value, _lTo.Value, SourceNames)
    End Function

    Private Sub RetryPending()
        Act(UiText.T("إعادة الترحيل"), Sub()
            ' The result row reports how many documents posted and how many remain queued; the
            ' overview reloads to update the tab count.
            Dim r = _da.RetryPending(AppSession.UserID)
            LoadOverview()
            MessageBox.Show(String.Format(UiText.T("رُحِّل: {0}") & vbCrLf & UiText.T("ما زال معلّقاً: {1}"),
                                          r("Posted"), r("StillPending")), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub)
    End Sub

#End Region

#Region "Helpers"

    Private Sub ExportCsv(table As DataTable, name As String)
        If table Is Nothing OrElse table.Rows.Count = 0 Then
            MessageBox.Show(UiText.T("اعرض التقرير أولاً."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' The default file name adds a timestamp, e.g. name_20240101_0930.csv.
        Using dialog As New SaveFileDialog With {.Filter = "ملف CSV|*.csv", .FileName = name & "_" & Date.Now.ToString("yyyyMMdd_HHmm") & ".csv"}
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim sb As New System.Text.StringBuilder()
            ' Headers use the raw column names, not the translated grid headers, and include
            ' columns hidden in the grid.
            sb.AppendLine(String.Join(",", table.Columns.Cast(Of DataColumn)().Select(Function(c) """" & c.ColumnName & """").ToArray()))
            For Each row As DataRow In table.Rows
                ' Values are formatted with the invariant culture, and embedded quotes are
                ' doubled, so a"b becomes "a""b".
                sb.AppendLine(String.Join(",", row.ItemArray.Select(Function(v) """" & System.Convert.ToString(v, Globalization.CultureInfo.InvariantCulture).Replace("""", """""") & """").ToArray()))
            Next
            Act(UiText.T("تصدير CSV"), Sub()
                ' UTF8Encoding(True) writes a byte-order mark so spreadsheet programs read the
                ' Arabic text as UTF-8.
                System.IO.File.WriteAllText(dialog.FileName, sb.ToString(), New System.Text.UTF8Encoding(True))
                Toast.Success(Me, UiText.T("تم التصدير"))
            End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' ByRef stores the button into the field while it is passed inline to Bar, e.g. _tExport
    ''' inside BuildTrialBalance.
    ''' </summary>
    Private Shared Function Hold(ByRef field As Button, b As Button) As Button
        field = b
        Return b
    End Function

    Private Sub OpenPermissions()
        Try
            AppPermissions.ShowGuarded(New Frm_AccountPermissions(), Me)
            ' قد تكون الصلاحيات قد غيّرت ما يرى المستخدم في كل اللسان
            Act(UiText.T("تحميل المحاسبة"), AddressOf LoadOverview)
            ' Outside Act, so a tree reload failure falls into this method's own catch.
            _chart.ReloadTree(Nothing)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "OpenPermissions", ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Exceptions never leave this method; they are logged under the action name and shown, and the
    ''' cursor is always restored.
    ''' </summary>
    Private Sub Act(what As String, body As Action)
        Try
            Cursor = Cursors.WaitCursor
            body()
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, what, ex)
            MessageBox.Show(ex.Message, what, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Shared Function MakeGrid() As DataGridView
        Dim g As New DataGridView() With {
            .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
            .MultiSelect = False, .BackgroundColor = ModernTheme.Surface,
            .BorderStyle = BorderStyle.None, .Font = ModernTheme.BodyFont,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Try
            ' Skinning failures are ignored; the grid still works with its base settings.
            ModernSkin.SkinGrid(g)
        Catch ex As Exception
        End Try
        AddHandler g.DataBindingComplete, Sub(s, e) ApplyHeads(DirectCast(s, DataGridView))
        Return g
    End Function

    ''' <summary>
    ''' Each grid names its visible columns in a Tag dictionary, in
    ''' display order. Columns without an entry stay hidden.
    ''' </summary>
    Private Shared Sub ApplyHeads(g As DataGridView)
        Dim map = TryCast(g.Tag, Dictionary(Of String, String))
        If map Is Nothing Then Return
        ' The dictionary's key order gives the display order.
        Dim order As List(Of String) = map.Keys.ToList()

        For Each col As DataGridViewColumn In g.Columns
            Dim prop As String = col.DataPropertyName
            col.Visible = map.ContainsKey(prop)
            If Not col.Visible Then Continue For
            col.HeaderText = map(prop)
            ' Clamped so a dictionary with more entries than the grid has columns cannot set an
            ' out-of-range DisplayIndex.
            col.DisplayIndex = Math.Min(order.IndexOf(prop), g.Columns.Count - 1)
            If col.ValueType Is GetType(Decimal) Then
                col.DefaultCellStyle.Format = "N3"
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ElseIf col.ValueType Is GetType(DateTime) Then
                ' Columns ending in "At" (FirstAt, LastAt) also show the time; other dates show
                ' the day only.
                col.DefaultCellStyle.Format = If(prop.EndsWith("At"), "yyyy-MM-dd HH:mm", "yyyy-MM-dd")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hidden unless the company actually has more than one branch —
    ''' a single-branch install never sees a filter it cannot use.
    ''' </summary>
    Private Shared Function MakeBranchCombo() As ComboBox
        Dim box As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 170}
        Try
            Dim branches = AppSession.ReportBranchTable(True)
            ' The combo, and through BranchCap and MakeMulti its caption and multi button, shows
            ' only when the branch table has more than two rows.
            box.Visible = branches.Rows.Count > 2
            box.DisplayMember = "Name"
            box.ValueMember = "ID"
            box.DataSource = branches
            AppSession.SelectDefaultBranch(box)
        Catch ex As Exception
            ' On failure the combo is returned empty, and still visible, rather than stopping the
            ' form from opening.
            PublicFunctions.Log_Error("Frm_Accounting", "MakeBranchCombo", ex)
        End Try
        Return box
    End Function

    Private Shared Function MakeMulti(combo As ComboBox) As MultiFilter
        Dim f As New MultiFilter(combo, UiText.T("اختيار الفروع"), UiText.T("فرع"))
        ' Read once at construction; later changes to the combo's visibility do not reach the
        ' button.
        f.Button.Visible = combo.Visible
        f.Button.MinimumSize = New Size(36, 36)
        Return f
    End Function

    Private Shared Function BranchCap(combo As ComboBox) As Label
        Dim l = Cap(ModernRtl.Says("الفرع:", "Branch:"))
        l.Visible = combo.Visible
        Return l
    End Function

    Private Shared Function MakeDate(value As Date) As DateTimePicker
        Return New DateTimePicker() With {
            .Format = DateTimePickerFormat.Custom,
            .CustomFormat = "yyyy-MM-dd",
            .Width = 120,
            .Value = value}
    End Function

    Private Shared Function Bar(dock As DockStyle, ParamArray items As Control()) As FlowLayoutPanel
        ' Auto-sizing with wrapping lets each bar grow to more lines as the window narrows,
        ' pushing the docked grid down.
        Dim f As New FlowLayoutPanel() With {.Dock = dock, .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Padding = New Padding(6, 3, 6, 3), .WrapContents = True}
        f.Controls.AddRange(items)
        Return f
    End Function

    Private Shared Function Btn(text As String, handler As Action) As Button
        Dim b As New Button() With {.Text = text, .AutoSize = True,
            .MinimumSize = New Size(90, 36), .FlatStyle = FlatStyle.Flat}
        ' The click arguments are dropped, so handlers are plain Actions.
        AddHandler b.Click, Sub() handler()
        Return b
    End Function

    Private Shared Function Cap(text As String) As Label
        Return New Label() With {.Text = text, .AutoSize = True, .Padding = New Padding(0, 10, 0, 0)}
    End Function

#End Region

End Class
