' Builds the main window when it loads: it sets the window's size rules, fills in company and user
' data, adds menus in code and starts a background warm-up of lookup lists. The menu builders run
' in a fixed order, because the HR menu finds its place next to the Accounting item that the
' procurement builder has just inserted. Screens opened from these menus go through
' ShowCodeScreen, which keeps at most one such screen in _codeScreen. Pending approvals are read
' on a background thread; OnApprovalsRead then adds, relabels or removes a right-aligned "My
' approvals (N)" item and shows a toast for each approve or reject decision.
Imports PointOfSale_System.Licensing

Partial Public Class Frm_Main
    Inherits Frm_Design

    'يُبقى مرجعاً لشاشة الكود المعروضة حالياً (لمنع فتح عدة نسخ منها).
    'عنصر المقبض "موافقاتي (N)" — يُنشأ/يُحذف حسب عدد ما بانتظار الموافقة
    'مؤقّت استقصاء دوري لطلبات الموافقة
    'آخر عدد معروف لاكتشاف ظهور طلب جديد ⇒ منبّه داخلي
    'فاصل الاستقصاء (دقيقتان)
    'يُضبط أثناء إغلاق الشاشة السابقة عند فتح شاشة كود جديدة

    Private Sub Frm_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CrashLog.Trace("Main: بدء التحميل")
        Me.Text = DeploymentProfile.EditionDisplayName     'عنوان النافذة حسب الإصدار
        ' Layout is suspended while size limits and menus change, and resumed only after every
        ' builder below has run.
        Me.SuspendLayout()
        ' Size is a structure, so Nothing here is the empty size, which sets no upper limit; only
        ' the 960×600 minimum applies.
        Me.MaximumSize = Nothing
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New Size(960, 600)
        FillCompanyAndUser()         'تعبئة بيانات الشركة والمستخدم
        RefreshCompanyInfo()         'تحديث معلومات الشركة
        StartLiveRefresh()           'بدء التحديث الحي
        btn_Sales.Focus()            'التركيز على زر المبيعات
        btn_Sales.Select()           'تحديد زر المبيعات
        SetToolTipsRecursive()       'تعيين التلميحات
        AddProcurementMenu()         'قوائم المشتريات والمحاسبة والموارد البشرية
        AddInventoryMenu()           'تجميع قائمة المخزن 
        مجموعةالعروضToolStripMenuItem.Visible = False    'إخفاء مجموعة العروض 
        AddSubscriptionMenu()        'قائمة الاشتراك/الترقية
        AddApprovalsMenu()           'قائمة الموافقات ومؤقّت تحديثها
        AddGettingStartedMenu()      'دليل البدء السريع
        ' This runs after every menu builder above, so the items they add already exist when it
        ' runs.
        AppPermissions.ApplyLaunchers(Me)      'تطبيق الصلاحيات على مُشغّلات الشاشات
        ApplySalonMode()             'وضع الصالون
        AddHandler Shown, AddressOf OnMainShown
        Me.ResumeLayout()
        CrashLog.Trace("Main: اكتمل التحميل")
        ' The task is not awaited, so loading ends without waiting for the lookups to fill.
        Task.Run(AddressOf WarmLookups)      'تسخين القوائم المرجعية خلفياً
    End Sub

    'تسخين القوائم المرجعية عند بدء التشغيل بالتوازي، مع تجاهل خطأ أي تحميل منفرد.
    Private Shared Sub WarmLookups()
        Dim pointNo = 0
        ' pointNo stays 0 when Frm_Login.PointNo is not an integer.
        Integer.TryParse(Convert.ToString(Frm_Login.PointNo), pointNo)
        ' Each loader is wrapped in an Action so they can run side by side; SaleCatalog.Warm takes
        ' Frm_Login.PointNumber, not the parsed pointNo.
        Dim loaders As Action() = {
            Sub() DA_POS.DA_General.GetCurrencies(),
            Sub() DA_POS.DA_General.GetBranches(),
            Sub() DA_POS.DA_General.GetTaxes(),
            Sub() DA_POS.DA_General.GetCostCenters(),
            Sub() DA_POS.DA_General.GetPriceTypes(),
            Sub() DA_POS.DA_General.GeTCashRegisters(pointNo),
            Sub() DA_POS.DA_General.GetMoneyTypes(),
            Sub() DA_POS.DA_General.GetCardTypes(),
            Sub() DA_POS.DA_General.GetCheckTypes(),
            Sub() DA_POS.DA_General.GetCategories(),
            Sub() DA_POS.DA_General.GetStores(),
            Sub() DA_POS.DA_Languages.GetAllLanguages(),
            Sub() DA_POS.DA_Discounts.GetAllDiscounts(),
            Sub() DA_POS.DA_Offers.GetAllOffers(),
            Sub() SaleCatalog.Warm(Frm_Login.PointNumber)
        }
        ' At most four loaders run at once; the per-loader Try keeps one failing load from
        ' stopping the rest or throwing out of ForEach.
        Parallel.ForEach(loaders, New ParallelOptions With {.MaxDegreeOfParallelism = 4},
                         Sub(load)
                             Try
                                 load()
                             Catch ex As Exception
                             End Try
                         End Sub)
    End Sub

    'فتح شاشة مصدرة-كود (إدارة/تقارير/HR) داخل حاوية العمل بحجمها الطبيعي (WindowState = Normal).
    '
    'إن كانت النسخة السابقة مفتوحة نحاول إغلاقها أولاً؛ فإن بقيت مفتوحة نُعيد عرضها
    'ضمن Pnl_Main إن لم تكن فيه، وإلا نُنشئ النسخة الجديدة ونعرضها.
    Private Sub ShowCodeScreen(create As Func(Of Form))
        ' The flag is raised around Close, and the Finally block resets it even if Close throws.
        If _codeScreen IsNot Nothing AndAlso Not _codeScreen.IsDisposed Then
            _navigatingScreens = True
            Try
                _codeScreen.Close()
            Finally
                _navigatingScreens = False
            End Try
            ' If the old instance is still alive after Close, it is kept and shown again instead
            ' of being replaced, and it is only moved into Pnl_Main if it is not already there.
            If Not _codeScreen.IsDisposed Then
                If _codeScreen.Parent IsNot Pnl_Main Then MidShowForm(_codeScreen)
                Return
            End If
        End If

        Dim frm = create.Invoke()
        ' A form with no Name gets its type name, for example "Frm_HR_Payroll".
        If String.IsNullOrEmpty(frm.Name) Then frm.Name = frm.[GetType]().Name
        frm.WindowState = FormWindowState.Normal
        ' The new form becomes the tracked instance before it is shown, so the next call can close
        ' it first.
        _codeScreen = frm
        MidShowForm(frm)
    End Sub

    'إدراج شاشات المخزون ضمن قائمة المخازن بعد نظام الجرد
    Private Sub AddInventoryMenu()
        Try
            Dim storesMenu = Men_Stores
            ' IndexOf gives -1 when the stock-count item is missing, so index becomes 0 and falls
            ' back to appending. If the item sits at position 3, the three screens go to 4, 5 and
            ' 6, and the image item goes to 7.
            Dim index = storesMenu.DropDownItems.IndexOf(نظامالجردToolStripMenuItem) + 1
            If Not (index > 0) Then index = storesMenu.DropDownItems.Count
            Dim screens = New List(Of Tuple(Of String, String, Func(Of Form))) From {
                Tuple.Create(Of String, String, Func(Of Form))("mnu_ItemMovementReport", UiText.T("تقرير حركة المادة"), Function() New Frm_ItemMovementReport()),
                Tuple.Create(Of String, String, Func(Of Form))("mnu_StockTransfer", UiText.T("تحويل بين المستودعات"), Function() New Frm_StockTransfer()),
                Tuple.Create(Of String, String, Func(Of Form))("mnu_StockIntegrity", UiText.T("فحص سلامة المخزون"), Function() New Frm_StockIntegrity(AppSession.BranchFilter))
            }
            For Each entry In screens
                ' create is copied to a variable inside the loop, so each click handler keeps its
                ' own factory.
                Dim create = entry.Item3
                Dim caption = entry.Item2
                Dim item = New ToolStripMenuItem(caption) With {.Name = entry.Item1}
                AddHandler item.Click, Sub() ShowCodeScreen(create)
                storesMenu.DropDownItems.Insert(index, item)
                ' Raising index keeps the screens in list order instead of inserting each one in
                ' front of the last.
                index += 1
            Next
            ' This item calls NormalizeImages directly, not ShowCodeScreen, and passes itself as
            ' the argument.
            Dim normalizeItem = New ToolStripMenuItem(UiText.T("توحيد صور المواد والمجموعات")) With {.Name = "mnu_NormalizeImages"}
            AddHandler normalizeItem.Click, Sub() NormalizeImages(normalizeItem)
            storesMenu.DropDownItems.Insert(index, normalizeItem)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "AddInventoryMenu", ex)
        End Try
        ' This sits outside the Try, so it runs even if inserting the items failed.
        ExplainInventoryMenu()
    End Sub

    ''' <summary>
    ''' Adds a right-aligned menu item that opens the getting-started guide; a failure is only
    ''' logged.
    ''' </summary>
    Private Sub AddGettingStartedMenu()
        Try
            Dim item As New ToolStripMenuItem(ModernRtl.Says("دليل البدء", "Getting started"))
            item.Name = "mnu_GettingStarted"
            item.Alignment = ToolStripItemAlignment.Right
            AddHandler item.Click, AddressOf OpenGettingStarted
            MenuStrip1.Items.Add(item)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "AddGettingStartedMenu", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each part has its own Try, so a failure in one is logged under its own name and the parts
    ''' after it still run.
    ''' </summary>
    Private Sub AddProcurementMenu()
        Try
            Dim item As New ToolStripMenuItem(ModernRtl.Says("دورة المشتريات", "Purchase cycle"))
            item.Name = "mnu_Procurement"
            item.ToolTipText = ModernRtl.Says("طلب الشراء ← عروض الأسعار ← أمر الشراء ← الاستلام ← الفاتورة، بموافقاتها", "Purchase request → quotations → purchase order → receipt → invoice, with approvals")
            AddHandler item.Click, AddressOf OpenProcurementCycle
            Men_Purchases.DropDownItems.Add(item)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "AddProcurementMenu", ex)
        End Try

        Try
            Dim accountingItem = New ToolStripMenuItem(ModernRtl.Says("المحاسبة", "Accounting")) With {.Name = "mnu_Accounting"}
            AddHandler accountingItem.Click, AddressOf OpenAccounting
            ' Accounting goes right after Purchases, or at the end if Purchases is not in the
            ' strip.
            Dim index = MenuStrip1.Items.IndexOf(Men_Purchases) + 1
            If Not (index > 0) Then index = MenuStrip1.Items.Count
            MenuStrip1.Items.Insert(index, accountingItem)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "AddAccountingMenu", ex)
        End Try

        ' This must run after the Accounting item is inserted, because AddHrMenu places HR next to
        ' it by key.
        AddHrMenu()

        Try
            If AppOptions.RestaurantMode Then
                Dim holdItem = New ToolStripMenuItem(ModernRtl.Says("الانتظار", "Hold")) With {.Name = "mnu_Frm_HoldTables"}
                AddHandler holdItem.Click, AddressOf OpenHoldTables
                Men_MainInfo.DropDownItems.Add(holdItem)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "AddHoldTablesMenu", ex)
        End Try

        Try
            ' The Exit and Tools menus are removed from the top strip, so only these two items
            ' disappear.
            MenuStrip1.Items.Remove(Men_Exit)
            MenuStrip1.Items.Remove(Men_Tools)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "RemoveExitAndToolsMenu", ex)
        End Try

        ' Training is added last, so it ends up after every other item added to the strip so far.
        AddTrainingMenu()
    End Sub

    Private Sub AddTrainingMenu()
        Try
            Dim trainingMenu = New ToolStripMenuItem(ModernRtl.Says("فيديوهات التدريب", "Training videos")) With {.Name = "Men_Training"}
            Dim cashierItem As New ToolStripMenuItem(ModernRtl.Says("دليل الكاشير", "Cashier guide"))
            AddHandler cashierItem.Click, AddressOf OpenCashierGuide
            Dim managerItem As New ToolStripMenuItem(ModernRtl.Says("دليل الإدارة", "Manager guide"))
            AddHandler managerItem.Click, AddressOf OpenManagerGuide
            trainingMenu.DropDownItems.Add(cashierItem)
            trainingMenu.DropDownItems.Add(managerItem)
            MenuStrip1.Items.Add(trainingMenu)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "AddTrainingMenu", ex)
        End Try
    End Sub

    'قائمة الموارد البشرية بعد قائمة المحاسبة (Nothing = فاصل)
    Private Sub AddHrMenu()
        Try
            Dim hrMenu = New ToolStripMenuItem(ModernRtl.Says("الموارد البشرية", "HR")) With {.Name = "mnu_HR"}
            ' In these tuples Item1 is the caption and Item2 the name suffix, the reverse of the
            ' inventory list; the Nothing entry becomes a separator.
            Dim screens = New List(Of Tuple(Of String, String, Func(Of Form))) From {
                Tuple.Create(Of String, String, Func(Of Form))(UiText.T("الموظفون"), "Frm_HR_Employees", Function() New Frm_HR_Employees()),
                Tuple.Create(Of String, String, Func(Of Form))(UiText.T("الحضور والانصراف"), "Frm_HR_Attendance", Function() New Frm_HR_Attendance()),
                Tuple.Create(Of String, String, Func(Of Form))(UiText.T("الإجازات"), "Frm_HR_Leaves", Function() New Frm_HR_Leaves()),
                Tuple.Create(Of String, String, Func(Of Form))(UiText.T("السلف والقروض"), "Frm_HR_Advances", Function() New Frm_HR_Advances()),
                Tuple.Create(Of String, String, Func(Of Form))(UiText.T("مسيّر الرواتب"), "Frm_HR_Payroll", Function() New Frm_HR_Payroll()),
                Nothing,
                Tuple.Create(Of String, String, Func(Of Form))(UiText.T("الأقسام والمسمّيات والورديات"), "Frm_HR_MasterData", Function() New Frm_HR_MasterData()),
                Tuple.Create(Of String, String, Func(Of Form))(UiText.T("إعدادات الموارد البشرية"), "Frm_HR_Settings", Function() New Frm_HR_Settings()),
                Tuple.Create(Of String, String, Func(Of Form))(UiText.T("تقارير الموارد البشرية"), "Frm_HR_Reports", Function() New Frm_HR_Reports())
            }
            For Each entry In screens
                If entry Is Nothing Then
                    hrMenu.DropDownItems.Add(New ToolStripSeparator())
                Else
                    Dim create = entry.Item3
                    Dim caption = entry.Item1
                    ' The item name is "mnu_" plus the form's name, for example
                    ' "mnu_Frm_HR_Leaves".
                    Dim item = New ToolStripMenuItem(caption) With {.Name = "mnu_" & entry.Item2}
                    AddHandler item.Click, Sub() ShowCodeScreen(create)
                    hrMenu.DropDownItems.Add(item)
                End If
            Next
            ' IndexOfKey gives -1 when no mnu_Accounting item exists, so index becomes 0 and HR is
            ' appended at the end.
            Dim index = MenuStrip1.Items.IndexOfKey("mnu_Accounting") + 1
            If Not (index > 0) Then index = MenuStrip1.Items.Count
            MenuStrip1.Items.Insert(index, hrMenu)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "AddHrMenu", ex)
        End Try
    End Sub

    Private Sub AddApprovalsMenu()
        ' The refresh runs on every call, but the timer is created only once, so repeated calls
        ' add no more timers or handlers.
        RefreshApprovals()
        If _approvalsTimer IsNot Nothing Then Return
        Try
            _approvalsTimer = New System.Windows.Forms.Timer()
            _approvalsTimer.Interval = ApprovalsPollMs
            AddHandler _approvalsTimer.Tick, AddressOf OnApprovalsTimerTick
            _approvalsTimer.Start()
            ' Stopping the timer is tied to FormClosed, so polling does not outlive the window.
            AddHandler FormClosed, AddressOf StopApprovalsTimer
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "AddApprovalsMenu", ex)
        End Try
    End Sub

    'قراءة الموافقات في خيط خلفي للمستخدم الحالي
    Private Sub RefreshApprovals()
        Try
            ' The user and branch are read on the UI thread and captured as locals, so the reader
            ' thread does not read AppSession itself.
            Dim userId = AppSession.UserID
            Dim branchFilter = AppSession.BranchFilter
            ' With no signed-in user (ID 0 or less), nothing is read and the menu is left as it
            ' is.
            If Not (userId > 0) Then Return
            Dim reader As New System.Threading.Thread(Sub() ReadApprovals(userId, branchFilter))
            ' A background thread does not keep the process alive when the application exits.
            reader.IsBackground = True
            reader.Start()
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "RefreshApprovals", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The menu item is updated before the decision toasts are shown; an error in either is logged
    ''' rather than thrown.
    ''' </summary>
    Private Sub OnApprovalsRead(count As Integer, decisions As DataTable)
        Try
            UpdateApprovalsMenuItem(count)
            ShowDecisionToasts(decisions)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "OnApprovalsRead", ex)
        End Try
    End Sub

    Private Sub UpdateApprovalsMenuItem(count As Integer)
        ' Without view rights the method returns before saving the count, so that user gets no
        ' toast and no item.
        If Not AppPermissions.CanView("Frm_MyApprovals") Then Return
        ' The toast fires only when the count rises from a known value of 0 or more. From 2 to 5
        ' gives added = 3 and the plural message; from 0 to 1 gives the singular one. A drop shows
        ' nothing.
        If _lastPendingCount >= 0 AndAlso count > _lastPendingCount Then
            Dim added = count - _lastPendingCount
            Toast.Info(Me, If(added = 1, UiText.T("طلب شراء جديد بانتظار موافقتك."), added.ToString() & UiText.T(" طلبات شراء جديدة بانتظار موافقتك.")))
        End If
        _lastPendingCount = count
        ' At zero the item is removed and cleared, so the next positive count builds a new one.
        If Not (count > 0) Then
            If _approvalsItem IsNot Nothing Then
                MenuStrip1.Items.Remove(_approvalsItem)
                _approvalsItem = Nothing
            End If
        Else
            ' The item is created once and later reused; only its text changes with the count.
            If _approvalsItem Is Nothing Then
                _approvalsItem = New ToolStripMenuItem()
                _approvalsItem.Alignment = ToolStripItemAlignment.Right
                _approvalsItem.ForeColor = ModernTheme.Warning
                _approvalsItem.Font = New Font(MenuStrip1.Font, FontStyle.Bold)
                AddHandler _approvalsItem.Click, AddressOf OpenMyApprovals
                MenuStrip1.Items.Add(_approvalsItem)
            End If
            ' With a count of 4 the text reads "My approvals (4)", or the Arabic form.
            _approvalsItem.Text = ModernRtl.Says("موافقاتي (", "My approvals (") & count.ToString() & ")"
        End If
    End Sub

    'إشعار بقرارات الاعتماد/الرفض ثم تعليمها كمقروءة
    Private Sub ShowDecisionToasts(decisions As DataTable)
        ' A missing or empty table returns early, so no notification object is created.
        If decisions Is Nothing OrElse decisions.Rows.Count = 0 Then Return
        Dim notifications As New DA_POS.DA_PurchaseNotification()
        For Each row As DataRow In decisions.Rows
            ' Each row has its own Try, so a bad row is logged and the others are still shown.
            Try
                Dim invoiceId = Convert.ToInt32(row("InvoiceID"))
                Dim typeId = Convert.ToInt32(row("TypeID"))
                Dim actionId = Convert.ToInt32(row("ActionID"))
                Dim docNumber = PurchaseDocTypeInfo.FormatNumber(CType(typeId, PurchaseDocType), invoiceId)
                ' ActionID 2 gives the success toast; any other value gives the warning toast with
                ' an optional comment.
                If actionId = 2 Then
                    Toast.Success(Me, UiText.T("اعتُمد ") & docNumber & ".")
                Else
                    Dim note = String.Empty
                    ' The comment is used only when the column exists and is not null, and it is
                    ' trimmed: " too high " gives "— too high", and no comment gives a closing
                    ' period.
                    If decisions.Columns.Contains("Comment") AndAlso Not IsDBNull(row("Comment")) Then note = Convert.ToString(row("Comment")).Trim()
                    Toast.Warn(Me, UiText.T("رُفض ") & docNumber & If(note.Length > 0, " — " & note, "."))
                End If
                ' The row is marked read only after its toast is shown; if a conversion fails
                ' first, it stays unread.
                notifications.MarkRead(Convert.ToInt32(row("ID")))
            Catch ex As Exception
                PublicFunctions.Log_Error(Text, "ShowDecisionToasts", ex)
            End Try
        Next
    End Sub

End Class
