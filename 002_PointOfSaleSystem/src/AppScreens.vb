''' <summary>
''' Canonical registry of every user-facing screen in the application.
''' Keys are mostly form class names, plus a few sub-permission keys.
''' Categories and names are provided in both Arabic and English.
''' </summary>
Public NotInheritable Class AppScreens

    ''' <summary>
    ''' Immutable record for one screen or permission key. All() passes Category and NameAr through
    ''' UiText.T once, when the list is built. NameEn is stored as the literal given, so only the
    ''' Arabic side depends on UiText.
    ''' </summary>
    Public NotInheritable Class Entry
        ''' <summary>
        ''' Used as the lookup identity: Find compares it ordinal and case-insensitively. Each
        ''' Launchers value matches one of these keys, so keep the two tables in step when a key is
        ''' renamed.
        ''' </summary>
        Public ReadOnly Key As String
        Public ReadOnly Category As String
        Public ReadOnly NameAr As String
        Public ReadOnly NameEn As String

        Public Sub New(key As String, category As String, nameAr As String, nameEn As String)
            Me.Key = key
            Me.Category = category
            Me.NameAr = nameAr
            Me.NameEn = nameEn
        End Sub

        ''' <summary>Name in the active UI language (LanguageID 2 = English, else Arabic).</summary>
        Public ReadOnly Property DisplayName As String
            Get
                ' Re-evaluated on every read, so switching LanguageID at runtime changes which
                ' stored name comes back without rebuilding the list. The Arabic text is whatever
                ' UiText.T returned when All() first ran.
                Return If(PublicVariables.LanguageID = Languages.English, NameEn, NameAr)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Private constructor blocks instantiation, so all access goes through the shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Lazily built cache. It stays Nothing until the first All() call and then holds the same list
    ''' instance for the life of the process.
    ''' </summary>
    Private Shared _all As List(Of Entry) = Nothing
    ''' <summary>
    ''' Lazily built launcher-to-key map, filled by Launchers() on first use and reused afterwards.
    ''' </summary>
    Private Shared _launchers As Dictionary(Of String, String) = Nothing

    ''' <summary>
    ''' Returns the cached list itself, not a copy, so a caller that adds or removes entries changes
    ''' what every later All() and Find call sees. Entries appear in insertion order, grouped by
    ''' category as added below.
    ''' </summary>
    Public Shared Function All() As List(Of Entry)
        ' Only the first call pays for building the roughly eighty entries and their UiText.T
        ' lookups; later calls skip straight to the return.
        If _all Is Nothing Then
            Dim l As New List(Of Entry)()
            ' --- Sales ---
            l.Add(New Entry("Frm_SalesPOS", UiText.T("المبيعات"), UiText.T("نقطة البيع"), "Point of Sale"))
            l.Add(New Entry("Frm_Sales", UiText.T("المبيعات"), UiText.T("المبيعات"), "Sales"))
            l.Add(New Entry("Frm_InvoiceDetails", UiText.T("المبيعات"), UiText.T("تفاصيل الفاتورة"), "Invoice Details"))
            l.Add(New Entry("Frm_HoldInvoice", UiText.T("المبيعات"), UiText.T("الانتظار"), "Hold"))
            l.Add(New Entry("Frm_BeginCash", UiText.T("المبيعات"), UiText.T("بداية الصندوق"), "Opening Cash"))
            l.Add(New Entry("Frm_CloseCash", UiText.T("المبيعات"), UiText.T("إقفال الصندوق"), "Closing Cash"))
            l.Add(New Entry("Frm_ReceiptVoucher", UiText.T("المبيعات"), UiText.T("سند قبض"), "Receipt Voucher"))
            ' Keys without the Frm_ prefix are not forms but finer-grained permissions kept in the
            ' same registry. They carry a category and display names like screens so they can be
            ' listed and granted together.
            l.Add(New Entry("Sale_PriceLevels", UiText.T("المبيعات"), UiText.T("إظهار الأسعار 1 و2 و3 واختيارها"), "Show and Choose Price Levels 1, 2, 3"))
            l.Add(New Entry("Sale_CloseOtherShifts", UiText.T("المبيعات"), UiText.T("إقفال ورديات المستخدمين الآخرين في الفرع"), "Close Other Users' Shifts"))
            ' --- Purchases & Procurement ---
            l.Add(New Entry("Frm_Procurement", UiText.T("المشتريات"), UiText.T("مساحة عمل المشتريات"), "Procurement Workspace"))
            l.Add(New Entry("Frm_Purchase", UiText.T("المشتريات"), UiText.T("فاتورة المشتريات"), "Purchase Invoice"))
            l.Add(New Entry("Frm_PurchaseRequest", UiText.T("المشتريات"), UiText.T("مستندات دورة المشتريات"), "Procurement Documents"))
            l.Add(New Entry("Frm_QuotationComparison", UiText.T("المشتريات"), UiText.T("مقارنة عروض الأسعار"), "Quotation Comparison"))
            l.Add(New Entry("Frm_MyApprovals", UiText.T("المشتريات"), UiText.T("الموافقات"), "Approvals"))
            l.Add(New Entry("Frm_ApprovalRules", UiText.T("المشتريات"), UiText.T("قواعد الموافقة"), "Approval Rules"))
            l.Add(New Entry("Frm_ProcurementReports", UiText.T("المشتريات"), UiText.T("تقارير المشتريات التحليلية"), "Procurement Analytics"))
            l.Add(New Entry("Frm_PaymentVoucher", UiText.T("المشتريات"), UiText.T("سند صرف"), "Payment Voucher"))
            ' --- Inventory & Stock ---
            l.Add(New Entry("Frm_Products", UiText.T("المخزون"), UiText.T("المواد"), "Products"))
            l.Add(New Entry("Frm_ItemsGroup", UiText.T("المخزون"), UiText.T("مجموعات المواد"), "Product Groups"))
            l.Add(New Entry("Frm_Jard", UiText.T("المخزون"), UiText.T("الجرد"), "Stocktake"))
            l.Add(New Entry("Frm_StockTransfer", UiText.T("المخزون"), UiText.T("تحويل بين المستودعات"), "Stock Transfer"))
            ' Branch transfer send and receive are separate permission keys, both in the inventory
            ' category, alongside the Frm_StockTransfer form.
            l.Add(New Entry("Stock_BranchTransferSend", UiText.T("المخزون"), UiText.T("إرسال تحويل بين الفروع"), "Send Inter-branch Transfer"))
            l.Add(New Entry("Stock_BranchTransferReceive", UiText.T("المخزون"), UiText.T("استلام تحويل (أو رفضه)"), "Receive Inter-branch Transfer"))
            l.Add(New Entry("Frm_ItemMovementReport", UiText.T("المخزون"), UiText.T("تقرير حركة المادة"), "Item Movement Report"))
            l.Add(New Entry("Frm_StockIntegrity", UiText.T("المخزون"), UiText.T("فحص سلامة المخزون"), "Stock Integrity Check"))
            l.Add(New Entry("Frm_RelatedUnits", UiText.T("المخزون"), UiText.T("الوحدات المرتبطة"), "Related Units"))
            l.Add(New Entry("Frm_Alternative", UiText.T("المخزون"), UiText.T("البدائل"), "Alternatives"))
            l.Add(New Entry("Frm_ProductsOptions", UiText.T("المخزون"), UiText.T("خيارات المواد"), "Product Options"))
            l.Add(New Entry("Frm_Store", UiText.T("المخزون"), UiText.T("المستودعات"), "Warehouses"))
            ' --- Customers & Suppliers ---
            l.Add(New Entry("Frm_Customers", UiText.T("العملاء والموردون"), UiText.T("العملاء"), "Customers"))
            l.Add(New Entry("Frm_CustomersGroups", UiText.T("العملاء والموردون"), UiText.T("مجموعات العملاء"), "Customer Groups"))
            l.Add(New Entry("Frm_Suppliers", UiText.T("العملاء والموردون"), UiText.T("الموردون"), "Suppliers"))
            l.Add(New Entry("Frm_SuppliersGroup", UiText.T("العملاء والموردون"), UiText.T("مجموعات الموردين"), "Supplier Groups"))
            ' --- Expenses & Accounting ---
            l.Add(New Entry("Frm_Expense", UiText.T("المصاريف والحسابات"), UiText.T("تعريف المصاريف"), "Expense Types"))
            l.Add(New Entry("Frm_AddExpense", UiText.T("المصاريف والحسابات"), UiText.T("إدخال المصاريف"), "Expense Entry"))
            l.Add(New Entry("Frm_ExpenseReports", UiText.T("المصاريف والحسابات"), UiText.T("تقارير المصاريف"), "Expense Reports"))
            l.Add(New Entry("Frm_AccConfigrations", UiText.T("المصاريف والحسابات"), UiText.T("إعدادات الحسابات"), "Accounting Setup"))
            l.Add(New Entry("Frm_Accounting", UiText.T("المصاريف والحسابات"), UiText.T("المحاسبة الداخلية"), "Internal Accounting"))
            l.Add(New Entry("Frm_AccountPermissions", UiText.T("المصاريف والحسابات"), UiText.T("صلاحيات الحسابات"), "Account Permissions"))
            l.Add(New Entry("Frm_JournalEntry", UiText.T("المصاريف والحسابات"), UiText.T("إدخال القيود"), "Journal Entry"))
            ' --- Settings & Users ---
            l.Add(New Entry("Frm_HoldTables", UiText.T("الإعدادات والمستخدمون"), UiText.T("الانتظار"), "Hold"))
            ' --- Human Resources ---
            l.Add(New Entry("Frm_HR_Employees", UiText.T("الموارد البشرية"), UiText.T("الموظفون"), "Employees"))
            l.Add(New Entry("Frm_HR_MasterData", UiText.T("الموارد البشرية"), UiText.T("الأقسام والمسمّيات والورديات وأنواع الإجازات"), "HR Master Data"))
            l.Add(New Entry("Frm_HR_Attendance", UiText.T("الموارد البشرية"), UiText.T("الحضور والانصراف"), "Attendance"))
            l.Add(New Entry("Frm_HR_Leaves", UiText.T("الموارد البشرية"), UiText.T("الإجازات"), "Leaves"))
            l.Add(New Entry("Frm_HR_Advances", UiText.T("الموارد البشرية"), UiText.T("السلف والقروض"), "Advances & Loans"))
            l.Add(New Entry("Frm_HR_Payroll", UiText.T("الموارد البشرية"), UiText.T("مسيّر الرواتب"), "Payroll"))
            l.Add(New Entry("Frm_HR_Settings", UiText.T("الموارد البشرية"), UiText.T("إعدادات الموارد البشرية وربط الحسابات"), "HR Settings"))
            l.Add(New Entry("Frm_HR_Reports", UiText.T("الموارد البشرية"), UiText.T("تقارير الموارد البشرية"), "HR Reports"))
            ' --- HR sub-permissions ---
            l.Add(New Entry("HR_AttendanceEdit", UiText.T("الموارد البشرية"), UiText.T("تعديل الحضور يدوياً (يوم مسجَّل)"), "Edit Attendance Manually"))
            l.Add(New Entry("HR_LeaveApprove", UiText.T("الموارد البشرية"), UiText.T("اعتماد الإجازات"), "Approve Leaves"))
            l.Add(New Entry("HR_PayrollApprove", UiText.T("الموارد البشرية"), UiText.T("اعتماد الرواتب وإعادة فتحها"), "Approve Payroll"))
            l.Add(New Entry("HR_Post", UiText.T("الموارد البشرية"), UiText.T("ترحيل الرواتب والسلف محاسبياً"), "Post Payroll & Advances"))
            l.Add(New Entry("HR_AdvanceManage", UiText.T("الموارد البشرية"), UiText.T("تأجيل أقساط السلف وتعديلها والسداد المبكر"), "Postpone/Edit Installments & Early Repayment"))
            ' --- Reports ---
            l.Add(New Entry("Frm_SalesRep", UiText.T("التقارير"), UiText.T("تقارير المبيعات"), "Sales Reports"))
            l.Add(New Entry("Frm_BranchCompare", UiText.T("التقارير"), UiText.T("مقارنة الفروع"), "Branch Comparison"))
            l.Add(New Entry("Frm_PurchaseRep", UiText.T("التقارير"), UiText.T("تقارير المشتريات"), "Purchase Reports"))
            l.Add(New Entry("Frm_CustAccountStatement", UiText.T("التقارير"), UiText.T("كشف حساب العميل"), "Customer Statement"))
            l.Add(New Entry("Frm_ReportScreen", UiText.T("التقارير"), UiText.T("شاشة التقارير"), "Reports Screen"))
            ' --- Offers ---
            l.Add(New Entry("Frm_QuantityOffers", UiText.T("العروض"), UiText.T("العروض"), "Offers"))
            ' --- Settings ---
            l.Add(New Entry("Frm_Users", UiText.T("الإعدادات"), UiText.T("المستخدمون والصلاحيات"), "Users & Permissions"))
            ' Two more non-form permission keys, both filed under the settings category.
            l.Add(New Entry("Device_ChangeBranch", UiText.T("الإعدادات"), UiText.T("تغيير فرع الجهاز من شاشة الدخول"), "Change Device Branch"))
            l.Add(New Entry("Users_SetPin", UiText.T("الإعدادات"), UiText.T("تعيين رمز الدخول السريع (PIN) للمستخدمين"), "Set Users' Quick Login PIN"))
            l.Add(New Entry("Frm_UserGroup", UiText.T("الإعدادات"), UiText.T("مجموعات المستخدمين"), "User Groups"))
            l.Add(New Entry("Frm_EmployeesWork", UiText.T("الإعدادات"), UiText.T("دوام الموظفين"), "Employee Shifts"))
            l.Add(New Entry("Frm_ShiftWork", UiText.T("الإعدادات"), UiText.T("الورديات"), "Shifts"))
            l.Add(New Entry("Frm_Company", UiText.T("الإعدادات"), UiText.T("بيانات الشركة"), "Company"))
            l.Add(New Entry("Frm_Branches", UiText.T("الإعدادات"), UiText.T("الفروع"), "Branches"))
            l.Add(New Entry("Frm_Points", UiText.T("الإعدادات"), UiText.T("نقاط البيع"), "POS Points"))
            l.Add(New Entry("Frm_Coins", UiText.T("الإعدادات"), UiText.T("العملات"), "Currencies"))
            l.Add(New Entry("Frm_PaymentMethods", UiText.T("الإعدادات"), UiText.T("طرق الدفع"), "Payment Methods"))
            l.Add(New Entry("Frm_Tax", UiText.T("الإعدادات"), UiText.T("الضرائب"), "Taxes"))
            l.Add(New Entry("Frm_UnitsNew", UiText.T("الإعدادات"), UiText.T("الوحدات"), "Units"))
            l.Add(New Entry("Frm_SystemSettings", UiText.T("الإعدادات"), UiText.T("إعدادات النظام"), "System Settings"))
            l.Add(New Entry("Frm_SaleSettings", UiText.T("الإعدادات"), UiText.T("إعدادات البيع"), "Sales Settings"))
            l.Add(New Entry("Frm_ScaleSettings", UiText.T("الإعدادات"), UiText.T("إعدادات الميزان"), "Scale Settings"))
            l.Add(New Entry("Frm_BackupDataBase", UiText.T("الإعدادات"), UiText.T("النسخة الاحتياطية"), "Backup"))
            l.Add(New Entry("Frm_DatabaseConnection", UiText.T("الإعدادات"), UiText.T("اتصال قاعدة البيانات"), "Database Connection"))
            ' --- Salon ---
            l.Add(New Entry("Frm_Appointment", UiText.T("الصالون"), UiText.T("المواعيد"), "Appointments"))
            l.Add(New Entry("Frm_AppointmentSettings", UiText.T("الصالون"), UiText.T("إعدادات المواعيد"), "Appointment Settings"))
            l.Add(New Entry("Frm_DefStandardOperations", UiText.T("الصالون"), UiText.T("العمليات القياسية"), "Standard Operations"))
            l.Add(New Entry("Frm_TabletSales", UiText.T("الصالون"), UiText.T("مبيعات التابلت"), "Tablet Sales"))
            ' --- Delivery ---
            l.Add(New Entry("Frm_Drivers", UiText.T("التوصيل"), UiText.T("السائقون"), "Drivers"))
            l.Add(New Entry("Frm_Dispatch", UiText.T("التوصيل"), UiText.T("الإرساليات"), "Dispatch"))
            l.Add(New Entry("Frm_CloseDriver", UiText.T("التوصيل"), UiText.T("إقفال السائق"), "Driver Closing"))
            ' The field is assigned only after the whole list is filled, so a partly built list is
            ' never cached. If a UiText.T call throws, _all stays Nothing and the next All() call
            ' starts over.
            _all = l
        End If
        Return _all
    End Function

    ''' <summary>
    ''' Maps the button/menu names used by the main-chrome gate (btn_*,
    ''' mnu_*, Sub_*) to the actual screen key they live behind.
    ''' </summary>
    Public Shared Function LauncherScreenKey(launcherName As String) As String
        ' Null, empty or whitespace-only names give String.Empty rather than Nothing, so callers
        ' can test the result with IsNullOrEmpty.
        If String.IsNullOrWhiteSpace(launcherName) Then Return String.Empty
        Dim k As String = Nothing
        ' The name is trimmed and matched case-insensitively through the dictionary comparer. For
        ' example, " BTN_SALES " finds "btn_Sales" and returns "Frm_SalesPOS".
        If Launchers().TryGetValue(launcherName.Trim(), k) Then Return k
        ' Unknown names also return String.Empty, indistinguishable from a blank input.
        Return String.Empty
    End Function

    Private Shared Function Launchers() As Dictionary(Of String, String)
        ' Returns the cached map once built, so the entries below are added only on the first
        ' call.
        If _launchers IsNot Nothing Then Return _launchers
        ' OrdinalIgnoreCase makes launcher lookups case-insensitive, matching how Find treats
        ' screen keys.
        Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' Main toolbar
        d("btn_Sales") = "Frm_SalesPOS"
        d("btn_Purchases") = "Frm_Purchase"
        d("btn_Products") = "Frm_Products"
        d("btn_Suppliers") = "Frm_Suppliers"
        d("btn_Customers") = "Frm_Customers"
        d("btn_Users") = "Frm_Users"
        d("btn_Reports") = "Frm_ReportScreen"
        ' Ribbon
        d("Sub_Sale") = "Frm_SalesPOS"
        d("Sub_Purchase") = "Frm_Purchase"
        d("Sub_Items") = "Frm_Products"
        d("Sub_ItemsGroup") = "Frm_ItemsGroup"
        d("Sub_Units") = "Frm_UnitsNew"
        d("Sub_Tax") = "Frm_Tax"
        d("Sub_Company") = "Frm_Company"
        d("Sub_Branches") = "Frm_Branches"
        d("Sub_ProgramSetting") = "Frm_SystemSettings"
        d("Sub_Users") = "Frm_UserGroup"
        d("Sub_CustAndSupp") = "Frm_Users"
        ' Taskbar
        d("Button1") = "Frm_QuantityOffers"
        d("Button2") = "Frm_SystemSettings"
        ' Mnu items (code-behind gate names `mnu_X` -> actual screen `X`)
        d("mnu_Procurement") = "Frm_Procurement"
        d("mnu_ItemMovementReport") = "Frm_ItemMovementReport"
        d("mnu_StockTransfer") = "Frm_StockTransfer"
        d("mnu_StockIntegrity") = "Frm_StockIntegrity"
        d("mnu_Accounting") = "Frm_Accounting"
        d("mnu_Frm_HoldTables") = "Frm_HoldTables"
        ' Generates the eight HR launcher names by prefixing each key. For example,
        ' "Frm_HR_Payroll" becomes the launcher "mnu_Frm_HR_Payroll", which maps back to
        ' "Frm_HR_Payroll".
        For Each hrKey In New String() {"Frm_HR_Employees", "Frm_HR_MasterData", "Frm_HR_Attendance", "Frm_HR_Leaves", "Frm_HR_Advances", "Frm_HR_Payroll", "Frm_HR_Settings", "Frm_HR_Reports"}
            d("mnu_" & hrKey) = hrKey
        Next
        ' Designer-generated menu item names are mapped directly, so each key must equal the
        ' control's Name property apart from letter case.
        d("ToolStripMenuItem22") = "Frm_Suppliers"
        d("ToolStripMenuItem21") = "Frm_SuppliersGroup"
        d("ToolStripMenuItem19") = "Frm_Customers"
        d("ToolStripMenuItem18") = "Frm_CustomersGroups"
        d("ToolStripMenuItem1") = "Frm_Points"
        d("ToolStripMenuItem4") = "Frm_ShiftWork"
        ' Menu items with Arabic control names are matched by their exact character sequence. Only
        ' the ordinal case-insensitive comparer applies, with no other normalisation, so a single
        ' differing character makes the lookup return String.Empty.
        d("تقاريرالمبيعاتToolStripMenuItem") = "Frm_SalesRep"
        d("تقاريرالمشترياتToolStripMenuItem") = "Frm_PurchaseRep"
        d("العروضToolStripMenuItem") = "Frm_QuantityOffers"
        d("دوامالموظفينToolStripMenuItem") = "Frm_EmployeesWork"
        d("المستودعToolStripMenuItem") = "Frm_Store"
        d("بدايةالصندوقToolStripMenuItem") = "Frm_BeginCash"
        d("سندقبضToolStripMenuItem") = "Frm_ReceiptVoucher"
        d("سندصرفToolStripMenuItem") = "Frm_PaymentVoucher"
        d("العملاتToolStripMenuItem") = "Frm_Coins"
        d("تعريفالمصاريفToolStripMenuItem") = "Frm_Expense"
        d("ادخالالمصاريفToolStripMenuItem") = "Frm_AddExpense"
        d("التقاريرToolStripMenuItem") = "Frm_ExpenseReports"
        d("النسخةالاحتياطيةToolStripMenuItem") = "Frm_BackupDataBase"
        d("نظامالجردToolStripMenuItem") = "Frm_Jard"
        d("اعداداتالميزانToolStripMenuItem") = "Frm_ScaleSettings"
        d("كشفحسابعميلToolStripMenuItem") = "Frm_CustAccountStatement"
        d("اعداداتالمواعيدToolStripMenuItem") = "Frm_AppointmentSettings"
        d("الاضافاتToolStripMenuItem") = "Frm_ProductsOptions"
        d("المهامالاساسToolStripMenuItem") = "Frm_DefStandardOperations"
        ' Cached only after every mapping is added, mirroring All(), so a failure part-way leaves
        ' the field Nothing for a later retry.
        _launchers = d
        Return _launchers
    End Function

    ''' <summary>
    ''' Linear scan over All(), returning the first entry whose key matches ordinal and
    ''' case-insensitively. For example, "frm_sales" returns the "Frm_Sales" entry. Calling this
    ''' triggers the lazy build of the list if it has not happened yet.
    ''' </summary>
    Public Shared Function Find(key As String) As Entry
        ' Blank or null keys return Nothing without building or scanning the list.
        If String.IsNullOrWhiteSpace(key) Then Return Nothing
        For Each e In All()
            If String.Equals(e.Key, key, StringComparison.OrdinalIgnoreCase) Then Return e
        Next
        ' Nothing means the key is not registered. DisplayName relies on this to fall back to the
        ' raw key.
        Return Nothing
    End Function

    ''' <summary>
    ''' Resolves a key to its name in the current UI language, using the Entry property so language
    ''' is checked at call time. For example, with English active, "frm_sales" gives "Sales".
    ''' </summary>
    Public Shared Function DisplayName(key As String) As String
        Dim e = Find(key)
        ' Unregistered keys come back unchanged, so DisplayName("Frm_Unknown") returns
        ' "Frm_Unknown", and a null key returns Nothing.
        Return If(e Is Nothing, key, e.DisplayName)
    End Function
End Class
