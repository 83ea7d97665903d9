Imports System.Data
Imports System.Data.SqlClient
Imports GeneralApp

Public Class DA_Accounting

    ''' <summary>تنفيذ إجراء ويُرجع أول صف من نتيجته (لإجراءات الترحيل المفردة)</summary>
    Public Function PostDocument(ByVal sourceType As String, ByVal sourceId As Int64, ByVal branchId As Int32, ByVal userId As Int32) As DataRow
        ' Returns the first row of the first result set. If the procedure returns no rows, Rows(0)
        ' throws instead of returning Nothing. The user id is passed as given, so 0 reaches the
        ' procedure as 0 rather than NULL as it would through UserParam.
        Return Run("SP_Acc_PostDocument", Sub(cmd)
                                              cmd.Parameters.AddWithValue("@SourceType", sourceType)
                                              cmd.Parameters.AddWithValue("@SourceID", sourceId)
                                              cmd.Parameters.AddWithValue("@BranchID", branchId)
                                              cmd.Parameters.AddWithValue("@UserID", userId)
                                          End Sub).Tables(0).Rows(0)
    End Function

    'إلغاء مستند + كل قيوده — تتولّى الداتابيز كل شيء
    Public Function ReverseSource(ByVal sourceType As String, ByVal sourceId As Int64, ByVal branchId As Int32, ByVal userId As Int32) As String
        Dim ds = Run("SP_Acc_ReverseSource", Sub(cmd)
                                                 cmd.Parameters.AddWithValue("@SourceType", sourceType)
                                                 cmd.Parameters.AddWithValue("@SourceID", sourceId)
                                                 cmd.Parameters.AddWithValue("@BranchID", branchId)
                                                 cmd.Parameters.AddWithValue("@UserID", userId)
                                             End Sub)
        ' Reads the Result column of the first row. Convert.ToString turns a NULL there into an
        ' empty string rather than Nothing.
        Return Convert.ToString(ds.Tables(0).Rows(0)("Result"))
    End Function

    'بطاقة نظرة الإعدادات
    Public Function Overview(Optional ByVal userId As Integer? = Nothing) As DataSet
        ' A missing user id, or one of zero or less, is sent as NULL through UserParam. All result
        ' sets are returned, so the caller picks tables by index.
        Return Run("SP_Acc_Overview", Sub(cmd)
                                          cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                      End Sub)
    End Function

    ''' <summary>وضع المحاسبة داخلي/خارجي</summary>
    Public Function Mode() As String
        Using con As New SqlConnection(Connection.ConStr)
            ' The CASE guards against the function not existing. Without it, a database lacking
            ' dbo.FN_Acc_Mode would raise an error; with it, the query yields the literal
            ' External.
            Using cmd As New SqlCommand("SELECT CASE WHEN OBJECT_ID(N'dbo.FN_Acc_Mode') IS NULL THEN N'External' ELSE dbo.FN_Acc_Mode() END", con)
                con.Open()
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    Public Sub SetMode(ByVal mode As String, ByVal userId As Int32)
        ' The result set is ignored; only an exception from Run signals failure.
        Run("SP_Acc_SetMode", Sub(cmd)
                                  cmd.Parameters.AddWithValue("@Mode", mode)
                                  cmd.Parameters.AddWithValue("@UserID", userId)
                              End Sub)
    End Sub

    Public Function SeedTemplate(ByVal year As Int32, ByVal userId As Int32) As DataRow
        ' Expects at least one row back and returns the first, with the same Rows(0) behaviour as
        ' PostDocument.
        Return Run("SP_Acc_SeedTemplate", Sub(cmd)
                                              cmd.Parameters.AddWithValue("@Year", year)
                                              cmd.Parameters.AddWithValue("@UserID", userId)
                                          End Sub).Tables(0).Rows(0)
    End Function

    Public Sub SetMap(ByVal mapKey As String, ByVal accountId As Int32?, ByVal userId As Int32)
        Run("SP_Acc_SetMap", Sub(cmd)
                                 cmd.Parameters.AddWithValue("@MapKey", mapKey)
                                 ' A Nothing account id is sent as DBNull, so the procedure
                                 ' receives a NULL mapping for that key rather than a zero id.
                                 cmd.Parameters.AddWithValue("@AccountID", If(accountId IsNot Nothing, CType(accountId, Object), DBNull.Value))
                                 cmd.Parameters.AddWithValue("@UserID", userId)
                             End Sub)
    End Sub

    ''' <summary>إضافة/تعديل حساب — يُرجع معرّف الحساب</summary>
    Public Function SaveAccount(ByVal accountId As Int32?, ByVal code As String, ByVal nameAr As String,
                                ByVal nameEn As String, ByVal parentCode As String, ByVal accType As Byte,
                                ByVal isPostable As Boolean, ByVal isActive As Boolean, ByVal userId As Int32) As Int32
        ' A Nothing accountId goes to the procedure as NULL, and the id is read back from the
        ' AccountID column, so the same call covers both the insert and the update case.
        Dim ds = Run("SP_Acc_SaveAccount", Sub(cmd)
                                               cmd.Parameters.AddWithValue("@AccountID", If(accountId IsNot Nothing, CType(accountId, Object), DBNull.Value))
                                               cmd.Parameters.AddWithValue("@Code", code)
                                               cmd.Parameters.AddWithValue("@NameAr", nameAr)
                                               ' A blank or whitespace English name becomes NULL,
                                               ' but a non-blank one is sent untrimmed. The parent
                                               ' code on the next line is trimmed, so " 11 "
                                               ' arrives as "11".
                                               cmd.Parameters.AddWithValue("@NameEn", If(String.IsNullOrWhiteSpace(nameEn), CType(DBNull.Value, Object), nameEn))
                                               cmd.Parameters.AddWithValue("@ParentCode", If(String.IsNullOrWhiteSpace(parentCode), CType(DBNull.Value, Object), parentCode.Trim()))
                                               cmd.Parameters.AddWithValue("@AccType", accType)
                                               cmd.Parameters.AddWithValue("@IsPostable", isPostable)
                                               cmd.Parameters.AddWithValue("@IsActive", isActive)
                                               cmd.Parameters.AddWithValue("@UserID", userId)
                                           End Sub)
        ' Convert.ToInt32 throws if AccountID comes back NULL, so a saved account must always
        ' return its id.
        Return Convert.ToInt32(ds.Tables(0).Rows(0)("AccountID"))
    End Function

    Public Function Journals(ByVal fromDate As DateTime, ByVal toDate As DateTime,
                             Optional ByVal sourceType As String = Nothing, Optional ByVal sourceId As Int64? = Nothing,
                             Optional ByVal userId As Int32? = Nothing,
                             Optional ByVal branches As String = Nothing) As DataSet
        ' The dates are sent as SQL date values with the time stripped. A toDate of 10:30 on a
        ' given day is sent as that day, which keeps the whole day within the range.
        Dim ds = Run("SP_Acc_Journals", Sub(cmd)
                                            cmd.Parameters.Add("@FromDate", SqlDbType.Date).Value = fromDate.Date
                                            cmd.Parameters.Add("@ToDate", SqlDbType.Date).Value = toDate.Date
                                            ' String.IsNullOrEmpty is used here, so a single space
                                            ' is still sent as a filter value, unlike fields
                                            ' checked with IsNullOrWhiteSpace.
                                            cmd.Parameters.AddWithValue("@SourceType", If(String.IsNullOrEmpty(sourceType), CType(DBNull.Value, Object), sourceType))
                                            cmd.Parameters.AddWithValue("@SourceID", If(sourceId IsNot Nothing, CType(sourceId, Object), DBNull.Value))
                                            cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                            ' AddBranches is called even when branches is Nothing.
                                            ' In that case ScopeBranches falls back to every
                                            ' accessible branch, or adds no parameter at all when
                                            ' DocScope.Accessible is Nothing.
                                            AddBranches(cmd, branches)
                                        End Sub)
        ' The extra DocScope filtering on the returned DataSet runs only when the caller gave no
        ' branch list, after the procedure has already received the scoped list from AddBranches.
        If branches Is Nothing Then DocScope.FilterJournals(ds)
        Return ds
    End Function

    '================================================================
    'حصر التقارير على الفروع
    'القاعدة: فلتر الفرع اختياري — لا يُختار صراحةً ⇒ تُمرَّر جميع
    'الفروع المتاحة للمستخدم.
    '================================================================

    ''' <summary>
    ''' حصر قائمة الفروع: الواردة ∩ المتاحة للمستخدم. فارغة/غير ذلك
    ''' ⇒ جميع المتاحة.
    ''' </summary>
    Public Shared Function ScopeBranches(ByVal branches As String) As String
        ' Collects accepted branch ids in input order, before duplicates are removed at the end.
        Dim kept As New List(Of Integer)
        ' A Nothing input is treated as an empty string, giving a single empty part that fails to
        ' parse, so it ends up in the same fallback as an empty selection.
        For Each part In If(branches, "").Split(","c)
            Dim id As Integer
            ' A part is kept only if it parses as an integer, is positive, and is accessible. When
            ' DocScope.Accessible is Nothing, any positive id passes. Example with Accessible
            ' {3,7} and input "3, 5,x,0": 3 is kept, 5 is not accessible, x fails to parse, and 0
            ' is not positive, giving "3".
            If Integer.TryParse(part.Trim(), id) AndAlso id > 0 AndAlso
               (DocScope.Accessible Is Nothing OrElse DocScope.Accessible.Contains(id)) Then
                kept.Add(id)
            End If
        Next
        ' If nothing survived, every accessible branch is used. With Accessible {3,7}, an input of
        ' "9" returns "3,7". With Accessible Nothing, an empty result stays empty.
        If kept.Count = 0 AndAlso DocScope.Accessible IsNot Nothing Then
            kept.AddRange(DocScope.Accessible)   'اختيار فارغ ⇒ جميع المتاحة
        End If
        ' Duplicates are dropped, so "3,3" becomes "3". An empty list joins to an empty string,
        ' which AddBranches treats as "no branch parameter".
        Return String.Join(",", kept.Distinct())
    End Function

    Private Shared Sub AddBranches(ByVal cmd As SqlCommand, ByVal branches As String)
        ' When ScopeBranches returns an empty string, @Branches is not added at all, so the
        ' procedure sees no branch parameter rather than an empty list.
        Dim scoped = ScopeBranches(branches)
        If scoped <> "" Then cmd.Parameters.AddWithValue("@Branches", scoped)
    End Sub

    ''' <summary>تدقيق/إصلاح ترحيل المستندات للقيود</summary>
    Public Function AuditSourcePostings(ByVal fromDate As DateTime, ByVal toDate As DateTime,
                                        ByVal fix As Boolean, ByVal userId As Int32) As DataTable
        Return Run("SP_Acc_AuditSourcePostings", Sub(cmd)
                                                     ' Run has already set a 120-second timeout before
                                                     ' calling this lambda, so this assignment overrides
                                                     ' it to 600 seconds for this procedure only.
                                                     cmd.CommandTimeout = 600
                                                     cmd.Parameters.Add("@FromDate", SqlDbType.Date).Value = fromDate.Date
                                                     cmd.Parameters.Add("@ToDate", SqlDbType.Date).Value = toDate.Date
                                                     ' The same procedure both reports and repairs
                                                     ' postings; the fix flag chooses which. Only the
                                                     ' first result table is returned.
                                                     cmd.Parameters.AddWithValue("@Fix", fix)
                                                     cmd.Parameters.AddWithValue("@UserID", userId)
                                                 End Sub).Tables(0)
    End Function

    Public Function TrialBalance(ByVal fromDate As DateTime, ByVal toDate As DateTime, Optional ByVal userId As Int32? = Nothing,
                                 Optional ByVal branches As String = Nothing) As DataSet
        ' Unlike Tree, this always calls AddBranches, so a Nothing branch list still narrows the
        ' report to the branches the user may access.
        Return Run("SP_Acc_TrialBalance", Sub(cmd)
                                              cmd.Parameters.Add("@FromDate", SqlDbType.Date).Value = fromDate.Date
                                              cmd.Parameters.Add("@ToDate", SqlDbType.Date).Value = toDate.Date
                                              cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                              AddBranches(cmd, branches)
                                          End Sub)
    End Function

    Public Function Ledger(ByVal accountId As Int32, ByVal fromDate As DateTime, ByVal toDate As DateTime,
                           Optional ByVal userId As Int32? = Nothing, Optional ByVal branches As String = Nothing) As DataSet
        ' The account id is required and sent as given, while a missing user id becomes NULL
        ' through UserParam. Branch scoping follows the same rule as TrialBalance.
        Return Run("SP_Acc_Ledger", Sub(cmd)
                                        cmd.Parameters.AddWithValue("@AccountID", accountId)
                                        cmd.Parameters.Add("@FromDate", SqlDbType.Date).Value = fromDate.Date
                                        cmd.Parameters.Add("@ToDate", SqlDbType.Date).Value = toDate.Date
                                        cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                        AddBranches(cmd, branches)
                                    End Sub)
    End Function

    '================================================================
    'طباعة التقارير
    '================================================================
    ''' <summary>
    ''' تقرير اليومية للطباعة.
    ''' </summary>
    Public Function JournalsPrint(ByVal fromDate As DateTime, ByVal toDate As DateTime,
                                  ByVal sourceType As String, ByVal userId As Int32?,
                                  Optional ByVal branches As String = Nothing) As DataSet
        ' Uses the same parameters as Journals except the source id, and it does not apply the
        ' extra DocScope filtering on the result that Journals applies.
        Return Run("SP_Acc_JournalsPrint", Sub(cmd)
                                               cmd.Parameters.Add("@FromDate", SqlDbType.Date).Value = fromDate.Date
                                               cmd.Parameters.Add("@ToDate", SqlDbType.Date).Value = toDate.Date
                                               cmd.Parameters.AddWithValue("@SourceType", If(String.IsNullOrEmpty(sourceType), CType(DBNull.Value, Object), sourceType))
                                               cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                               AddBranches(cmd, branches)
                                           End Sub)
    End Function

    ''' <summary>
    ''' إعدادات الطباعة المحاسبية: طابعة نقطة البيع لكل تقرير محاسبي
    ''' (GET). يُرجع اسم الطابعة ويُمرّر النطاق عبر Scope.
    ''' لا سجل => Nothing (افتراضي النظام).
    ''' </summary>
    Public Function PrinterFor(ByVal pointNo As Int32, ByVal reportKey As String,
                               ByRef scope As String) As String
        ' The Get action shares one procedure with SavePrinter, which passes Set instead.
        Dim dt = Run("SP_Acc_PrintSettings", Sub(cmd)
                                                 cmd.Parameters.AddWithValue("@Action", "Get")
                                                 cmd.Parameters.AddWithValue("@PointNo", pointNo)
                                                 cmd.Parameters.AddWithValue("@ReportKey", reportKey)
                                             End Sub).Tables(0)
        ' Scope is cleared first, so a caller reusing a variable never keeps a stale value when no
        ' setting row exists.
        scope = Nothing
        If dt.Rows.Count = 0 Then Return Nothing
        ' Both columns are read from the first row only. A NULL Scope or PrinterName comes back as
        ' an empty string, not Nothing, so only a missing row yields Nothing.
        scope = Convert.ToString(dt.Rows(0)("Scope"))
        Return Convert.ToString(dt.Rows(0)("PrinterName"))
    End Function

    ''' <summary>إعدادات الطباعة المحاسبية: حفظ (SET).</summary>
    Public Sub SavePrinter(ByVal pointNo As Int32, ByVal reportKey As String,
                           ByVal printerName As String, ByVal userId As Int32)
        ' Sends the printer name as given, with no blank-to-NULL conversion as used elsewhere in
        ' this class.
        Run("SP_Acc_PrintSettings", Sub(cmd)
                                        cmd.Parameters.AddWithValue("@Action", "Set")
                                        cmd.Parameters.AddWithValue("@PointNo", pointNo)
                                        cmd.Parameters.AddWithValue("@ReportKey", reportKey)
                                        cmd.Parameters.AddWithValue("@PrinterName", printerName)
                                        cmd.Parameters.AddWithValue("@UserID", userId)
                                    End Sub)
    End Sub

    ''' <summary>شكل جدول [السطور] المنظَّم (يُعبَّأ ويُترك فارغاً للقوالب)</summary>
    Public Shared Function NewLinesTable() As DataTable
        ' The columns are sent to the table type by position, so their order and types must stay
        ' LineNum, AccountID, Debit, Credit, Note to match dbo.Acc_LineType.
        Dim dt As New DataTable()
        dt.Columns.Add("LineNum", GetType(Integer))
        dt.Columns.Add("AccountID", GetType(Integer))
        dt.Columns.Add("Debit", GetType(Decimal))
        dt.Columns.Add("Credit", GetType(Decimal))
        dt.Columns.Add("Note", GetType(String))
        Return dt
    End Function

    ''' <summary>
    ''' The DataTable is passed as a table-valued parameter named by TypeName. Without the TypeName,
    ''' a Structured parameter cannot be bound to the stored procedure.
    ''' </summary>
    Private Shared Sub AddLines(ByVal cmd As SqlCommand, ByVal lines As DataTable)
        Dim p = cmd.Parameters.Add("@Lines", SqlDbType.Structured)
        p.TypeName = "dbo.Acc_LineType"
        p.Value = lines
    End Sub

    '================================================================
    'القيود اليومية اليدوية
    '================================================================

    ''' <summary>
    ''' حفظ قيد (جديد/تعديل).
    ''' </summary>
    Public Function ManualSave(ByVal journalId As Int64?, ByVal expectedEdit As Int32?, ByVal token As Guid?,
                               ByVal journalDate As DateTime, ByVal description As String,
                               ByVal lines As DataTable, ByVal userId As Int32) As DataRow
        ' A Nothing journalId, expectedEdit or token each goes as NULL. The first row of the
        ' result is returned to the caller as the save outcome.
        Return Run("SP_Acc_ManualSave", Sub(cmd)
                                            cmd.Parameters.AddWithValue("@JournalID", If(journalId IsNot Nothing, CType(journalId, Object), DBNull.Value))
                                            cmd.Parameters.AddWithValue("@ExpectedEdit", If(expectedEdit IsNot Nothing, CType(expectedEdit, Object), DBNull.Value))
                                            ' The token is typed explicitly as UniqueIdentifier,
                                            ' so a NULL value still carries the right SQL type.
                                            cmd.Parameters.Add("@ClientToken", SqlDbType.UniqueIdentifier).Value = If(token IsNot Nothing, CType(token, Object), DBNull.Value)
                                            cmd.Parameters.Add("@JournalDate", SqlDbType.Date).Value = journalDate.Date
                                            ' A blank description becomes NULL, and a non-blank
                                            ' one is trimmed before sending.
                                            cmd.Parameters.AddWithValue("@Description", If(String.IsNullOrWhiteSpace(description), CType(DBNull.Value, Object), description.Trim()))
                                            ' The caller's lines table must have the shape built
                                            ' by NewLinesTable for the structured parameter to
                                            ' bind.
                                            AddLines(cmd, lines)
                                            ' userId is a plain Int32 here but still goes through
                                            ' UserParam, so 0 or a negative value is sent as NULL.
                                            cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                        End Sub).Tables(0).Rows(0)
    End Function

    ''' <summary>قيد واحد للتحميل/المعاينة + السطور المنظّمة</summary>
    Public Function JournalGet(ByVal journalId As Int64, ByVal userId As Int32) As DataSet
        ' Returns every result set, so the caller reads the journal header and its lines from
        ' separate tables by index.
        Return Run("SP_Acc_JournalGet", Sub(cmd)
                                            cmd.Parameters.AddWithValue("@JournalID", journalId)
                                            cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                        End Sub)
    End Function

    ''' <summary>القيد السابق/التالي</summary>
    Public Function JournalNav(ByVal journalId As Int64?, ByVal direction As String, ByVal userId As Int32) As Int64?
        ' A Nothing journalId is sent as NULL, leaving it to the procedure how to navigate from no
        ' current journal.
        Dim dt = Run("SP_Acc_JournalNav", Sub(cmd)
                                              cmd.Parameters.AddWithValue("@JournalID", If(journalId IsNot Nothing, CType(journalId, Object), DBNull.Value))
                                              cmd.Parameters.AddWithValue("@Dir", direction)
                                              cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                          End Sub).Tables(0)
        If dt.Rows.Count = 0 Then Return Nothing   'بلا نتيجة: نبقى على القيد
        ' Reads the first column of the first row by position, so the column's name in the
        ' procedure does not matter here.
        Return Convert.ToInt64(dt.Rows(0)(0))
    End Function

    ''' <summary>
    ''' بحث عن قيد بأحد المحكّات ضمن نطاق اليوميات.
    ''' </summary>
    Public Function JournalFind(ByVal by As String, ByVal no As Int32?, ByVal day As DateTime?,
                                ByVal amount As Decimal?, ByVal userId As Int32) As DataTable
        ' Only the search key named by the by argument is meant to drive the search; the unused
        ' criteria are sent as NULL.
        Return Run("SP_Acc_JournalFind", Sub(cmd)
                                            cmd.Parameters.AddWithValue("@By", by)
                                            cmd.Parameters.AddWithValue("@No", If(no IsNot Nothing, CType(no, Object), DBNull.Value))
                                            ' A given day is reduced to its date part, so a
                                            ' time-of-day never narrows the match.
                                            cmd.Parameters.Add("@Date", SqlDbType.Date).Value = If(day IsNot Nothing, CObj(CDate(day).Date), DBNull.Value)
                                            cmd.Parameters.Add("@Amount", SqlDbType.Decimal).Value = If(amount IsNot Nothing, CObj(amount), DBNull.Value)
                                            ' Precision 19 and scale 3 declare the parameter as
                                            ' decimal(19,3), instead of letting SqlClient infer
                                            ' them from the value.
                                            cmd.Parameters("@Amount").Precision = 19
                                            cmd.Parameters("@Amount").Scale = 3
                                            cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                        End Sub).Tables(0)
    End Function

    ''' <summary>رصيد حساب (0 إن لم يوجد)</summary>
    Public Function AccountBalance(ByVal accountId As Int32, ByVal userId As Int32) As Decimal
        ' Both a missing row and an empty result give 0; a returned row is read from its Balance
        ' column.
        Dim dt = Run("SP_Acc_AccountBalance", Sub(cmd)
                                                  cmd.Parameters.AddWithValue("@AccountID", accountId)
                                                  cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                              End Sub).Tables(0)
        If dt.Rows.Count = 0 Then Return 0D
        Return Convert.ToDecimal(dt.Rows(0)("Balance"))
    End Function

    ''' <summary>تاريخ النسخ لقيد</summary>
    Public Function JournalHistory(ByVal journalId As Int64, ByVal userId As Int32) As DataTable
        ' Only the first result table is returned.
        Return Run("SP_Acc_JournalHistory", Sub(cmd)
                                                cmd.Parameters.AddWithValue("@JournalID", journalId)
                                                cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                            End Sub).Tables(0)
    End Function

    '================================================================
    'قوالب القيود
    '================================================================

    ''' <summary>قوالب القيود المُعرَّفة</summary>
    Public Function TemplateList() As DataTable
        ' Shares one procedure with TemplateGet, TemplateSave and TemplateDelete, each choosing a
        ' branch through @Action. An empty lines table is sent so that @Lines is supplied even
        ' when listing.
        Return Run("SP_Acc_Template", Sub(cmd)
                                          cmd.Parameters.AddWithValue("@Action", "List")
                                          ' NewLinesTable produces zero rows, so the table-valued
                                          ' parameter is present but empty.
                                          AddLines(cmd, NewLinesTable())
                                      End Sub).Tables(0)
    End Function

    ''' <summary>قالب واحد + السطور المنظّمة</summary>
    Public Function TemplateGet(ByVal templateId As Int32, ByVal userId As Int32) As DataSet
        Return Run("SP_Acc_Template", Sub(cmd)
                                          cmd.Parameters.AddWithValue("@Action", "Get")
                                          cmd.Parameters.AddWithValue("@TemplateID", templateId)
                                          AddLines(cmd, NewLinesTable())
                                          cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                      End Sub)
    End Function

    ''' <summary>حفظ قالب ⇒ معرّف القالب</summary>
    Public Function TemplateSave(ByVal name As String, ByVal description As String,
                                 ByVal lines As DataTable, ByVal userId As Int32) As Int32
        ' The new template id is taken from the first column of the first row, by position.
        Return Convert.ToInt32(Run("SP_Acc_Template", Sub(cmd)
                                                          cmd.Parameters.AddWithValue("@Action", "Save")
                                                          cmd.Parameters.AddWithValue("@Name", name)
                                                          ' Only Nothing becomes NULL; an empty or whitespace
                                                          ' description is sent as-is, unlike the
                                                          ' IsNullOrWhiteSpace checks used elsewhere.
                                                          cmd.Parameters.AddWithValue("@Description", If(CObj(description), DBNull.Value))
                                                          AddLines(cmd, lines)
                                                          cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                                      End Sub).Tables(0).Rows(0)(0))
    End Function

    ''' <summary>حذف قالب</summary>
    Public Sub TemplateDelete(ByVal templateId As Int32, ByVal userId As Int32)
        Run("SP_Acc_Template", Sub(cmd)
                                   cmd.Parameters.AddWithValue("@Action", "Delete")
                                   cmd.Parameters.AddWithValue("@TemplateID", templateId)
                                   AddLines(cmd, NewLinesTable())
                                   cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                               End Sub)
    End Sub

    '================================================================
    'الإلغاء بقيد عكسي
    '================================================================

    ''' <summary>إلغاء قيد (عكسي تلقائي) ⇒ JournalID العكسي</summary>
    Public Function Reverse(ByVal journalId As Int64, ByVal reason As String, ByVal userId As Int32) As Int64
        ' The reason becomes NULL when blank. The new reversing journal id is read from the
        ' JournalID column of the first row.
        Dim ds = Run("SP_Acc_Reverse", Sub(cmd)
                                           cmd.Parameters.AddWithValue("@JournalID", journalId)
                                           cmd.Parameters.AddWithValue("@Reason", If(String.IsNullOrWhiteSpace(reason), CType(DBNull.Value, Object), reason))
                                           cmd.Parameters.AddWithValue("@UserID", userId)
                                           ' Permission checking is always requested from this
                                           ' entry point.
                                           cmd.Parameters.AddWithValue("@CheckPermissions", True)
                                       End Sub)
        Return Convert.ToInt64(ds.Tables(0).Rows(0)("JournalID"))
    End Function

    '================================================================
    'صلاحيات الحسابات
    '================================================================

    ''' <summary>أصحاب الصلاحيات: دور/مستخدم.</summary>
    Public Function PermPrincipals() As DataTable
        ' Passes Nothing as the fill action, which Run skips, so the procedure runs with no
        ' parameters.
        Return Run("SP_Acc_Perm_Principals", Nothing).Tables(0)
    End Function

    ''' <summary>
    ''' صلاحيات الحسابات لصاحب.
    ''' </summary>
    Public Function PermGet(ByVal principalType As String, ByVal principalId As Int32) As DataSet
        ' Returns all result sets, so the caller reads the principal's state and per-account rows
        ' from separate tables.
        Return Run("SP_Acc_Perm_Get", Sub(cmd)
                                          cmd.Parameters.AddWithValue("@PrincipalType", principalType)
                                          cmd.Parameters.AddWithValue("@PrincipalID", principalId)
                                      End Sub)
    End Function

    ''' <summary>
    ''' حفظ صلاحيات الحسابات لصاحب (الحالة + الصفوف).
    ''' </summary>
    Public Sub PermSave(ByVal principalType As String, ByVal principalId As Int32, ByVal state As String,
                        ByVal rows As DataTable, ByVal userId As Int32)
        ' The rows table should come from CreatePermRowsTable, since its columns bind by position
        ' to dbo.Acc_PermRowType.
        Run("SP_Acc_Perm_Save", Sub(cmd)
                                    cmd.Parameters.AddWithValue("@PrincipalType", principalType)
                                    cmd.Parameters.AddWithValue("@PrincipalID", principalId)
                                    cmd.Parameters.AddWithValue("@State", state)
                                    ' The structured parameter is built inline here rather than
                                    ' through AddLines, because it uses a different table type.
                                    Dim p = cmd.Parameters.Add("@Rows", SqlDbType.Structured)
                                    p.TypeName = "dbo.Acc_PermRowType"
                                    p.Value = rows
                                    cmd.Parameters.AddWithValue("@UserID", userId)
                                End Sub)
    End Sub

    ''' <summary>شكل جدول [الصفوف] لصلاحيات الحسابات</summary>
    Public Shared Function CreatePermRowsTable() As DataTable
        ' Produces AccountID followed by the five Boolean flags in the order listed below. That
        ' order is the column order sent to the table type.
        Dim dt As New DataTable()
        dt.Columns.Add("AccountID", GetType(Integer))
        For Each c As String In {"CanView", "CanPost", "CanEdit", "CanDelete", "CanPrint"}
            dt.Columns.Add(c, GetType(Boolean))
        Next
        Return dt
    End Function

    ''' <summary>نسخ الصلاحيات من صاحب لصاحب</summary>
    Public Sub PermCopy(ByVal fromType As String, ByVal fromId As Int32,
                        ByVal toType As String, ByVal toId As Int32, ByVal userId As Int32)
        ' Both source and target are named by a type and an id, so permissions can be copied
        ' between different kinds of principal.
        Run("SP_Acc_Perm_Copy", Sub(cmd)
                                    cmd.Parameters.AddWithValue("@FromType", fromType)
                                    cmd.Parameters.AddWithValue("@FromID", fromId)
                                    cmd.Parameters.AddWithValue("@ToType", toType)
                                    cmd.Parameters.AddWithValue("@ToID", toId)
                                    cmd.Parameters.AddWithValue("@UserID", userId)
                                End Sub)
    End Sub

    'معرّف المستخدم أو NULL إن لم يُمرَّر أو كان غير موجب
    Private Shared Function UserParam(ByVal userId As Int32?) As Object
        ' For example, Nothing, 0 and -5 all become DBNull.Value, and 12 stays 12.
        If userId.HasValue AndAlso userId.Value > 0 Then Return userId.Value
        Return DBNull.Value
    End Function

    '================================================================
    'شجرة الحسابات
    '================================================================

    ''' <summary>تحميل شجرة الحسابات</summary>
    Public Function Tree(Optional ByVal userId As Int32? = Nothing,
                         Optional ByVal branches As String = Nothing) As DataTable
        ' A missing user id becomes NULL through UserParam.
        Return Run("SP_Acc_Tree", Sub(cmd)
                                          cmd.Parameters.AddWithValue("@UserID", UserParam(userId))
                                          ' Branch scoping is skipped entirely when branches is
                                          ' Nothing, so the procedure gets no @Branches. This
                                          ' differs from TrialBalance and Ledger, which fall back
                                          ' to all accessible branches.
                                          If branches IsNot Nothing Then AddBranches(cmd, branches)
                                      End Sub).Tables(0)
    End Function

    ''' <summary>الكود التالي لحساب فرعي</summary>
    Public Function NextCode(ByVal parentId As Int32?) As String
        ' A Nothing parentId is sent as NULL. The code is read from the Code column of the first
        ' row, and a NULL there comes back as an empty string.
        Dim ds = Run("SP_Acc_NextCode", Sub(cmd)
                                            cmd.Parameters.AddWithValue("@ParentID", If(parentId IsNot Nothing, CType(parentId, Object), DBNull.Value))
                                        End Sub)
        Return Convert.ToString(ds.Tables(0).Rows(0)("Code"))
    End Function

    ''' <summary>إضافة حساب ⇒ صف الحساب المضاف</summary>
    Public Function AddAccount(ByVal parentId As Int32?, ByVal nameAr As String, ByVal nameEn As String,
                               ByVal code As String, ByVal isGroup As Boolean, ByVal accType As Byte?,
                               ByVal nature As String, ByVal currency As String, ByVal fsGroup As String,
                               ByVal userId As Int32) As DataRow
        ' Returns the first row of the result as the newly added account.
        Return Run("SP_Acc_AddAccount", Sub(cmd)
                                            cmd.Parameters.AddWithValue("@ParentID", If(parentId IsNot Nothing, CType(parentId, Object), DBNull.Value))
                                            ' A Nothing Arabic name is sent as an empty string,
                                            ' not NULL.
                                            cmd.Parameters.AddWithValue("@NameAr", If(nameAr, ""))
                                            cmd.Parameters.AddWithValue("@NameEn", NullIfEmpty(nameEn))
                                            ' A blank code goes as NULL, while a non-blank one is
                                            ' trimmed first.
                                            cmd.Parameters.AddWithValue("@Code", NullIfEmpty(code))
                                            cmd.Parameters.AddWithValue("@IsGroup", isGroup)
                                            cmd.Parameters.AddWithValue("@AccType", If(accType IsNot Nothing, CType(accType, Object), DBNull.Value))
                                            cmd.Parameters.AddWithValue("@Nature", If(nature IsNot Nothing, CType(nature, Object), DBNull.Value))
                                            cmd.Parameters.AddWithValue("@CurrencyCode", If(currency IsNot Nothing, CType(currency, Object), DBNull.Value))
                                            cmd.Parameters.AddWithValue("@FsGroup", If(fsGroup IsNot Nothing, CType(fsGroup, Object), DBNull.Value))
                                            cmd.Parameters.AddWithValue("@UserID", userId)
                                        End Sub).Tables(0).Rows(0)
    End Function

    ''' <summary>تعديل حساب</summary>
    Public Sub UpdateAccount(ByVal accountId As Int32, ByVal nameAr As String, ByVal nameEn As String,
                             ByVal code As String, ByVal accType As Byte, ByVal nature As String,
                             ByVal currency As String, ByVal fsGroup As String, ByVal isGroup As Boolean,
                             ByVal isActive As Boolean, ByVal userId As Int32)
        ' Unlike AddAccount, missing text values here mostly become empty strings rather than
        ' NULL: code, currency and fsGroup. The English name still passes through NullIfEmpty.
        Run("SP_Acc_UpdateAccount", Sub(cmd)
                                        cmd.Parameters.AddWithValue("@AccountID", accountId)
                                        cmd.Parameters.AddWithValue("@NameAr", If(nameAr, ""))
                                        cmd.Parameters.AddWithValue("@NameEn", NullIfEmpty(nameEn))
                                        cmd.Parameters.AddWithValue("@Code", If(code, ""))
                                        cmd.Parameters.AddWithValue("@AccType", accType)
                                        ' An empty or Nothing nature is replaced by the literal
                                        ' "T" before sending.
                                        cmd.Parameters.AddWithValue("@Nature", If(String.IsNullOrEmpty(nature), CType("T", Object), nature))
                                        cmd.Parameters.AddWithValue("@CurrencyCode", If(currency, ""))
                                        cmd.Parameters.AddWithValue("@FsGroup", If(fsGroup, ""))
                                        cmd.Parameters.AddWithValue("@IsGroup", isGroup)
                                        cmd.Parameters.AddWithValue("@IsActive", isActive)
                                        cmd.Parameters.AddWithValue("@UserID", userId)
                                    End Sub)
    End Sub

    ''' <summary>نقل حساب ⇒ هل تحوّل الأب</summary>
    Public Function MoveAccount(ByVal accountId As Int32, ByVal newParentId As Int32?, ByVal userId As Int32) As Boolean
        ' The new parent id may be Nothing, which is sent as NULL.
        Dim ds = Run("SP_Acc_MoveAccount", Sub(cmd)
                                               cmd.Parameters.AddWithValue("@AccountID", accountId)
                                               cmd.Parameters.AddWithValue("@NewParentID", If(newParentId IsNot Nothing, CType(newParentId, Object), DBNull.Value))
                                               cmd.Parameters.AddWithValue("@UserID", userId)
                                           End Sub)
        ' Convert.ToBoolean reads the ParentConverted flag from the first row; a NULL there
        ' throws.
        Return Convert.ToBoolean(ds.Tables(0).Rows(0)("ParentConverted"))
    End Function

    ''' <summary>حذف حساب</summary>
    Public Sub DeleteAccount(ByVal accountId As Int32, ByVal userId As Int32)
        ' Any failure surfaces only as an exception from Run.
        Run("SP_Acc_DeleteAccount", Sub(cmd)
                                        cmd.Parameters.AddWithValue("@AccountID", accountId)
                                        cmd.Parameters.AddWithValue("@UserID", userId)
                                    End Sub)
    End Sub

    ''' <summary>
    ''' Whitespace-only text counts as empty, so "   " becomes DBNull.Value and " A " becomes "A".
    ''' </summary>
    Private Shared Function NullIfEmpty(ByVal s As String) As Object
        If String.IsNullOrWhiteSpace(s) Then Return DBNull.Value
        Return s.Trim()
    End Function

    ''' <summary>إعادة معالجة القيود المعلّقة/الفاشلة</summary>
    Public Function RetryPending(ByVal userId As Int32) As DataRow
        ' Returns the first row of the result, with the same Rows(0) behaviour as PostDocument.
        Return Run("SP_Acc_RetryPending", Sub(cmd)
                                              cmd.Parameters.AddWithValue("@UserID", userId)
                                          End Sub).Tables(0).Rows(0)
    End Function

    ''' <summary>تنفيذ إجراء عام وإرجاع DataSet</summary>
    Private Function Run(ByVal procedure As String, ByVal fill As Action(Of SqlCommand)) As DataSet
        ' Opens no connection itself; the SqlDataAdapter works with the connection as it finds it.
        Dim ds As New DataSet
        Dim con As New SqlConnection(Connection.ConStr)
        Dim cmd As SqlCommand = Nothing
        Dim da As New SqlDataAdapter

        Try
            ' Each call creates a new connection and command, so no state is shared between calls.
            cmd = New SqlCommand(procedure, con)
            cmd.CommandType = CommandType.StoredProcedure
            'مهلة أطول من الافتراضية (30ث) للمسارات الثقيلة
            cmd.CommandTimeout = 120
            ' The 120-second timeout is set before this call, so a fill action can override it, as
            ' AuditSourcePostings does. A Nothing fill leaves the command with no parameters.
            If fill IsNot Nothing Then fill(cmd)

            da.SelectCommand = cmd
            ' Fill loads every result set the procedure returns, as Table, Table1 and so on, which
            ' is why callers index Tables(0).
            da.Fill(ds)

        Catch ex As Exception
            ' The exception is rethrown unchanged, so control leaves before the OpenAndCloseConn
            ' line below runs.
            Throw
        End Try

        ' Runs only on the success path, after the DataSet has been filled.
        Connection.OpenAndCloseConn(con, cmd)
        Return ds
    End Function

End Class
