' Builds printable A4Report objects for four accounting printouts: the chart of accounts, the
' journal listing, the trial balance and an account ledger. Chart and Journals load their own data
' through DA_POS.DA_Accounting, while TrialBalance and Ledger format a DataSet the caller has
' already loaded. Each builder prepares a DataTable, declares columns with relative widths and
' flags, adds one or more row blocks, and appends summary notes. The shared helpers Period and
' TypeName supply the date-range subtitle and the account-type label. TrialBalance and Ledger
' return Nothing when their permission row forbids printing, so callers must handle that result.
Imports PointOfSale_System.A4Document

Public NotInheritable Class AccountingPrint
    ''' <summary>
    ''' Invariant culture keeps the yyyy-MM-dd dates, counts and DataTable filter values independent
    ''' of the user's regional settings.
    ''' </summary>
    Private Shared ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Joins both dates, each formatted in invariant culture and passed through Ltr, with
    ''' translated connector words. Journals, TrialBalance and Ledger use the result as their
    ''' subtitle.
    ''' </summary>
    Private Shared Function Period(fromDate As Date, toDate As Date) As String
        Return UiText.T("الفترة من ") & Ltr(fromDate.ToString("yyyy-MM-dd", Inv)) & UiText.T(" إلى ") & Ltr(toDate.ToString("yyyy-MM-dd", Inv))
    End Function

    Private Shared Function TypeName(value As Object) As String
        If IsDBNull(value) Then Return String.Empty
        Dim t = Convert.ToInt32(value)
        ' AccType is a 1-based index into AccountTreePanel.TypeNames, and an out-of-range code
        ' prints as the bare number. For example, if TypeNames held five entries, 3 gives
        ' TypeNames(2) while 9 gives "9".
        Return If(t >= 1 AndAlso t <= AccountTreePanel.TypeNames.Length, AccountTreePanel.TypeNames(t - 1), t.ToString(Inv))
    End Function

    ' =================================================================
    ' دليل الحسابات
    ' =================================================================
    Public Shared Function Chart(userId As Integer, Optional branches As String = Nothing) As A4Report
        ' The returned rows carry AccountID, ParentID, Code, CanPrint, HasChildren, IsPostable,
        ' AccType, EffectiveNature and Balance, all of which are read below.
        Dim tree = New DA_POS.DA_Accounting().Tree(userId, branches)

        ' نبني جدولاً مسطحاً بنفس الترتيب الهرمي الذي تعرضه الشجرة،
        ' مع إزاحة اسم الحساب بحسب العمق وإظهار الرقم فقط للحساب الفعلي.
        Dim dt As New DataTable()
        For Each col In {"Code", "NameAr", "TypeName", "NatureName", "KindName"}
            dt.Columns.Add(col, GetType(String))
        Next
        ' Depth and IsParent are never declared with AddColumn. The name column reads them through
        ' IndentField and BoldField.
        dt.Columns.Add("Balance", GetType(Decimal))
        dt.Columns.Add("Depth", GetType(Integer))
        dt.Columns.Add("IsParent", GetType(Boolean))

        ' A null ParentID is keyed as 0, so rowsByParent(0) holds the roots. A lookup returns an
        ' empty sequence for a missing key, so leaves need no special check.
        Dim rowsByParent = tree.AsEnumerable().ToLookup(Function(r) If(IsDBNull(r("ParentID")), 0, Convert.ToInt32(r("ParentID"))))
        ' A null CanPrint counts as not printable.
        Dim canPrint As Func(Of DataRow, Boolean) = Function(r) Not IsDBNull(r("CanPrint")) AndAlso Convert.ToBoolean(r("CanPrint"))
        Dim includeCache As New Dictionary(Of Integer, Boolean)()
        Dim includeNode As Func(Of DataRow, Boolean) = Nothing
        ' This is a post-order walk: a node is kept if it is printable itself or any descendant
        ' is. That way, non-printable ancestors of a printable account still appear as headings.
        ' Every child is visited without short-circuiting, so every node reachable from a root
        ' gets a cache entry. For example, with A containing B containing C, where only C is
        ' printable, C, B and A all become True.
        includeNode = Function(node)
                          Dim id = Convert.ToInt32(node("AccountID"))
                          Dim include = canPrint(node)
                          For Each child In rowsByParent(id)
                              If includeNode(child) Then include = True
                          Next
                          includeCache(id) = include
                          Return include
                      End Function
        For Each root In rowsByParent(0)
            includeNode(root)
        Next

        Dim addNode As Action(Of Integer, Integer) = Nothing
        addNode = Sub(parentId As Integer, depth As Integer)
                      ' Siblings are sorted by Code using ordinal comparison, which is
                      ' character-wise, so "10" sorts before "9". Each row is followed immediately
                      ' by its subtree, which reproduces the depth-first order of the tree.
                      For Each r In rowsByParent(parentId).OrderBy(Function(x) Convert.ToString(x("Code")), StringComparer.Ordinal)
                          Dim id = Convert.ToInt32(r("AccountID"))
                          ' addNode walks the same root-down paths that filled includeCache, so
                          ' this indexer finds every id it looks up.
                          If Not includeCache(id) Then Continue For
                          ' An account with no children that is not postable still counts as a
                          ' main account and prints in bold.
                          Dim isParent = Convert.ToBoolean(r("HasChildren")) OrElse Not Convert.ToBoolean(r("IsPostable"))
                          Dim canPrintNode = canPrint(r)
                          dt.Rows.Add(r("Code"), r("NameAr"), TypeName(r("AccType")),
                                      If(Convert.ToString(r("EffectiveNature")) = "C", UiText.T("دائن"), UiText.T("مدين")),
                                      If(isParent, UiText.T("رئيسي"), UiText.T("نهائي")),
                                      If(Not canPrintNode OrElse IsDBNull(r("Balance")), DBNull.Value, CObj(Convert.ToDecimal(r("Balance")))),
                                      depth, isParent)
                          addNode(id, depth + 1)
                      Next
                  End Sub
        addNode(0, 0)

        Dim rep = New A4Report() With {
            .Key = "ACC_CHART", .Title = UiText.T("دليل الحسابات"), .GrandTotals = False,
            .Subtitle = UiText.T("كما في ") & Ltr(Date.Today.ToString("yyyy-MM-dd", Inv))}
        ' The Boolean flags follow one pattern across this file. The first is set on every amount
        ' column, the second on most of them, and the third only on debit and credit movement
        ' columns.
        rep.AddColumn("Code", UiText.T("الرمز"), 1.4F, False, False, False, Nothing)
        Dim nameCol = rep.AddColumn("NameAr", UiText.T("اسم الحساب"), 4.0F, False, False, False, Nothing)
        nameCol.IndentField = "Depth"
        nameCol.BoldField = "IsParent"
        rep.AddColumn("TypeName", UiText.T("النوع"), 1.3F, False, False, False, Nothing)
        rep.AddColumn("NatureName", UiText.T("الطبيعة"), 0.9F, False, False, False, Nothing)
        rep.AddColumn("KindName", UiText.T("رئيسي/نهائي"), 1.3F, False, False, False, Nothing)
        rep.AddColumn("Balance", UiText.T("الرصيد"), 1.6F, True, False, False, Nothing)
        ' All rows go into a single untitled block, whereas Journals adds one titled block per
        ' journal with True as the last argument.
        rep.AddBlock(Nothing, dt.AsEnumerable(), False)
        ' The count includes ancestor rows kept only as structure.
        rep.Notes.Add(UiText.T("عدد الحسابات: ") & dt.Rows.Count.ToString("#,0", Inv) & UiText.T("   ·   الرصيد مدين − دائن"))
        Return rep
    End Function

    ' =================================================================
    ' القيود اليومية
    ' =================================================================
    Public Shared Function Journals(fromDate As Date, toDate As Date, sourceType As String, userId As Integer,
                                    sourceNames As IDictionary(Of String, String), Optional branches As String = Nothing) As A4Report
        ' Table 0 holds one header row per journal. Table 1 holds the lines, keyed by JournalID
        ' and ordered by LineNum.
        Dim ds = New DA_POS.DA_Accounting().JournalsPrint(fromDate, toDate, sourceType, userId, branches)
        Dim lines As DataTable = ds.Tables(1)

        Dim rep = New A4Report() With {
            .Key = "ACC_JOURNALS", .Title = UiText.T("القيود اليومية"),
            .Subtitle = Period(fromDate, toDate) &
                (If(String.IsNullOrEmpty(sourceType), "",
                    UiText.T("   ·   المصدر: ") & If(sourceNames.ContainsKey(sourceType), sourceNames(sourceType), sourceType)))}
        rep.AddColumn("Code", UiText.T("الرمز"), 1.3F, False, False, False, Nothing)
        rep.AddColumn("NameAr", UiText.T("الحساب"), 3.2F, False, False, False, Nothing)
        rep.AddColumn("Note", UiText.T("البيان"), 3.0F, False, False, False, Nothing)
        rep.AddColumn("Debit", UiText.T("مدين"), 1.6F, True, True, True, Nothing)
        rep.AddColumn("Credit", UiText.T("دائن"), 1.6F, True, True, True, Nothing)

        Dim hidden As Integer = 0
        For Each h As DataRow In ds.Tables(0).Rows
            Dim journalId As Long = Convert.ToInt64(h("JournalID"))
            Dim st As String = Convert.ToString(h("SourceType"))
            ' The heading joins the journal number, date and source name, plus the SourceID and
            ' description when they are not null.
            Dim t As String = UiText.T("قيد ") & Convert.ToString(h("JournalNo")) & "   ·   " & Ltr(CDate(h("JournalDate")).ToString("yyyy-MM-dd", Inv)) &
                "   ·   " & If(sourceNames.ContainsKey(st), sourceNames(st), st) &
                If(IsDBNull(h("SourceID")), "", " " & Convert.ToString(h("SourceID"))) &
                If(IsDBNull(h("Description")), "", "   ·   " & Convert.ToString(h("Description")))
            Dim hid As Integer = Convert.ToInt32(h("HiddenLines"))
            ' HiddenLines lines are absent from the lines table. The heading reports how many were
            ' withheld so the reader knows the block is partial.
            If hid > 0 Then t &= "   ·   " & hid.ToString(Inv) & UiText.T(" سطر لا تُطبع")
            hidden += hid
            ' journalId is formatted invariantly so the filter expression parses. A journal with
            ' no visible lines still gets a titled, empty block.
            rep.AddBlock(t, lines.Select("JournalID = " & journalId.ToString(Inv), "LineNum"), True)
        Next

        ' When any lines were withheld, the footer gives their total and warns that some journal
        ' totals may not balance, because those amounts are missing.
        rep.Notes.Add(UiText.T("عدد القيود: ") & ds.Tables(0).Rows.Count.ToString("#,0", Inv) &
            If(hidden > 0, UiText.T("   ·   أسطر لا تملك طباعتها لم تُطبع (") & hidden.ToString(Inv) & UiText.T(")، فقد لا تتوازن مجاميع بعض القيود"), ""))
        Return rep
    End Function

    ' =================================================================
    ' ميزان المراجعة
    ' =================================================================
    Public Shared Function TrialBalance(ds As DataSet, fromDate As Date, toDate As Date) As A4Report
        ' Table 1 is optional. Without it the report prints and gets no balance note.
        Dim tot As DataRow = If(ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0, ds.Tables(1).Rows(0), Nothing)
        If tot IsNot Nothing AndAlso Not Convert.ToBoolean(tot("CanPrint")) Then Return Nothing

        ' Working on a copy lets the TypeName column be added without altering the caller's
        ' DataSet.
        Dim dt = ds.Tables(0).Copy()
        If Not dt.Columns.Contains("TypeName") Then dt.Columns.Add("TypeName", GetType(String))
        For Each r As DataRow In dt.Rows
            r("TypeName") = TypeName(r("AccType"))
        Next

        Dim g = New A4Report() With {
            .Key = "ACC_TRIAL", .Title = UiText.T("ميزان المراجعة"), .Landscape = True, .Subtitle = Period(fromDate, toDate)}
        g.AddColumn("Code", UiText.T("الرمز"), 1.3F, False, False, False, Nothing)
        g.AddColumn("NameAr", UiText.T("الحساب"), 3.6F, False, False, False, Nothing)
        g.AddColumn("TypeName", UiText.T("النوع"), 1.3F, False, False, False, Nothing)
        g.AddColumn("Opening", UiText.T("رصيد أول المدة"), 1.7F, True, True, False, Nothing)
        g.AddColumn("PeriodDebit", UiText.T("مدين الفترة"), 1.7F, True, True, True, Nothing)
        g.AddColumn("PeriodCredit", UiText.T("دائن الفترة"), 1.7F, True, True, True, Nothing)
        g.AddColumn("Closing", UiText.T("الرصيد الختامي"), 1.7F, True, True, False, Nothing)
        g.AddBlock(Nothing, dt.AsEnumerable(), False)

        If tot IsNot Nothing Then
            Dim td = Convert.ToDecimal(tot("TotalDebit")), tc = Convert.ToDecimal(tot("TotalCredit"))
            ' Restricted takes precedence, so no balanced/unbalanced verdict is printed for a
            ' partial account set. For example, TotalDebit 1500 and TotalCredit 1200 print a
            ' difference of 300 through Amount.
            g.Notes.Add(If(Convert.ToBoolean(tot("Restricted")), UiText.T("للحسابات المسموحة لك فقط"),
                If(td = tc, UiText.T("الميزان متوازن"), UiText.T("الميزان غير متوازن: الفرق ") & Amount(td - tc))))
        End If

        Return g
    End Function

    ' =================================================================
    ' كشف حساب
    ' =================================================================
    Public Shared Function Ledger(ds As DataSet, accountLabel As String, fromDate As Date, toDate As Date,
                                  sourceNames As IDictionary(Of String, String)) As A4Report
        Dim info As DataRow = If(ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0, ds.Tables(1).Rows(0), Nothing)
        ' CanPrint is honoured only when that column exists and is not null. Otherwise the ledger
        ' prints.
        If info IsNot Nothing AndAlso info.Table.Columns.Contains("CanPrint") AndAlso Not IsDBNull(info("CanPrint")) AndAlso Not Convert.ToBoolean(info("CanPrint")) Then Return Nothing
        ' A missing info row or a null Opening gives an opening balance of 0.
        Dim opening As Decimal = If(info IsNot Nothing AndAlso Not IsDBNull(info("Opening")), Convert.ToDecimal(info("Opening")), 0D)

        ' نبني جدولاً بأعمدة الكشف نفسها، نضيف له سطر رصيد أول المدة ثم
        ' سطور الكشف مع اسم المصدر.
        Dim dt = ds.Tables(0).Clone()   ' قالب فارغ بأعمدة الكشف نفسها
        If Not dt.Columns.Contains("SourceName") Then dt.Columns.Add("SourceName", GetType(String))

        ' This synthetic first row sets only Description and Balance, so its date, journal, debit
        ' and credit cells stay empty.
        Dim opRow = dt.NewRow()
        opRow("Description") = UiText.T("رصيد أول المدة")
        opRow("Balance") = opening
        dt.Rows.Add(opRow)

        For Each r As DataRow In ds.Tables(0).Rows
            Dim copy = dt.NewRow()
            ' Values are copied by column name because dt has the extra SourceName column. The
            ' clone otherwise shares the source schema.
            For Each col As DataColumn In ds.Tables(0).Columns
                copy(col.ColumnName) = r(col)
            Next
            Dim t As String = Convert.ToString(r("SourceType"))
            copy("SourceName") = If(sourceNames.ContainsKey(t), sourceNames(t), t)
            dt.Rows.Add(copy)
        Next

        ' The closing figure is the running Balance of the last statement row, so rows must arrive
        ' in posting order. For example, opening 100 with rows ending at 150 and then 90 gives 90.
        ' With no movements, the opening balance is used.
        Dim closing As Decimal = If(ds.Tables(0).Rows.Count > 0,
            Convert.ToDecimal(ds.Tables(0).Rows(ds.Tables(0).Rows.Count - 1)("Balance")), opening)

        Dim g = New A4Report() With {
            .Key = "ACC_LEDGER", .Title = UiText.T("كشف حساب"), .Subtitle = accountLabel & "   ·   " & Period(fromDate, toDate)}
        g.AddColumn("JournalDate", UiText.T("التاريخ"), 1.2F, False, False, False, Nothing)
        g.AddColumn("JournalNo", UiText.T("القيد"), 0.8F, False, False, False, Nothing)
        g.AddColumn("SourceName", UiText.T("المصدر"), 1.3F, False, False, False, Nothing)
        g.AddColumn("Description", UiText.T("البيان"), 3.4F, False, False, False, Nothing)
        g.AddColumn("Debit", UiText.T("مدين"), 1.5F, True, True, True, Nothing)
        g.AddColumn("Credit", UiText.T("دائن"), 1.5F, True, True, True, Nothing)
        g.AddColumn("Balance", UiText.T("الرصيد"), 1.6F, True, False, False, Nothing)
        g.AddBlock(Nothing, dt.AsEnumerable(), False)
        ' The note restates the closing balance as debit minus credit, formatted through Amount.
        g.Notes.Add(UiText.T("الرصيد في نهاية الفترة: ") & Amount(closing) & UiText.T("   (مدين − دائن)"))
        Return g
    End Function

End Class
