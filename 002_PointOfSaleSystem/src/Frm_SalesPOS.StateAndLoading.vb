Imports SELNOLOR
Imports DA_POS
Imports PointOfSale_System.OfferEngine

Partial Public Class Frm_SalesPOS
    Inherits Frm_Design

    '================= PRICE LEVELS ==================

    Private _priceLevel As Integer = 1  ' 1 = الافتراضى, 2..4 = المستويات
    ''' <summary>
    ''' Level prices are looked up by key without regard to case.
    ''' </summary>
    Private _levelPrices As New Dictionary(Of String, Double())(StringComparer.OrdinalIgnoreCase)
    Private _offerRules As New List(Of Rule)()
    '================== bank card configuration =================
    Public config As VisaSettings = VisaSettingsManager.Load()
    '============================================
    Public Property Valcash As Double = 0
    Public Obj_Frm_CustomerDisplay As New Frm_CustomerDisplay
    Public Property Valvisa As Double = 0
    Public Property NonCashMethodID As Integer = 2
    Private _nonCashLines As New List(Of KeyValuePair(Of Integer, Decimal))

    ' payment-lines availability, read once on first use
    Private ReadOnly Property _paymentLinesReady As Boolean
        Get
            ' Only a completed Available() call sets the known flag. If it throws, the flag stays
            ' False and the next access queries again.
            If Not _paymentLinesKnown Then
                _paymentLinesAvailable = DA_PaymentMethods.Available()
                _paymentLinesKnown = True
            End If
            Return _paymentLinesAvailable
        End Get
    End Property
    Public Property Valcredit As Double = 0
    Public Property PaymentType() As Integer = 1
    Public Shared Property holddt As DataTable
    Public Property VarCurrencyValue As Double = 0
    Public Property VarCurrencyDecimalDigit As Integer = 0
    Public Property VarCurrencySymbol As String = "JD"
    Dim RowIndex As Integer = 0

    ''' <summary>
    ''' CurrentDirectory is the process working directory, which is not necessarily the executable's
    ''' folder.
    ''' </summary>
    Dim RunPahe As New IO.DirectoryInfo(
        IO.Path.Combine(System.Environment.CurrentDirectory, ".")
    )

    ' ===== Cache =====
    Dim cachedProductsByBarcode As New Dictionary(Of String, DataTable)
    Dim cachedBarcodeTime As DateTime = DateTime.MinValue
    Dim isProcessingBarcode As Boolean = False
    Dim pendingBarcode As String = ""

    Public IsCheckAppointment As Boolean = False
    Dim holdID As String = "-1"
    Dim CurrancyID As Integer
    Private startTime As TimeSpan

    Dim oklength As Integer = 8
    Public IsUpdate As Boolean = False
    Public VisaRefNo As String = String.Empty
    Public VisaStatus As String = String.Empty
    Public IsCheckVisa As Boolean = False

    ' per-line store selection for the current sale
    Public _storeIsMaster As New Dictionary(Of Integer, Boolean)
    '================================================
    ''===========Scale Items ===============
    Public IsSearchItem As Boolean = False
    Dim IsScaleQty As Boolean = False
    Dim IsScalePrice As Boolean = False
    Public PlusQty As Double = 0
    Dim IsLoop As Boolean = False
    '   Invoice-level discount loaded from a posted sale for edit/return.
    Private _loadedInvoiceDiscount As Double = -1
    '   Set once the cashier touches the Discount box.
    Private _discountScaled As Boolean = False
    '   Returned quantity already posted on a sale, per detail line.
    Private _priorReturned As New Dictionary(Of Integer, Double)

    Public IsNotClear As Boolean = False

    Private IsHoldUsed As Boolean = False  ' للتأكد إذا تم استخدام الهولد أم لا
    Private IsClosing As Boolean
    Private PostingProgressBar As ProgressBar
    Private IsPosting As Boolean  ' متغير لتتبع حالة الترحيل
    Private ProgressLabel As Label  ' للتحكيم بنص تحميل المخزون

    Private ImageCache As New Dictionary(Of String, Image)
    Private GroupImageCache As New Dictionary(Of String, Image) ' الكاش الجديد للمجموعات
    '========================================================
    Private ReadOnly CacheLock As New Object()
    Dim RoundCache As New Dictionary(Of String, Drawing.Region)()
    Private tt As New ToolTip With {
        .ShowAlways = True,
        .AutoPopDelay = 5000,
        .InitialDelay = SystemInformation.MouseHoverTime,
        .ReshowDelay = 100
    }

    Private _ISChecedCredit As Boolean = False
    Private OldSplitterDistance As Integer = 700

    Public CustomerPayType As Integer = 1  ' 0 كاش , 1 كريدت , 2 فيزا
    Public IsAppointment As Boolean = False
    '   Set while the previous day's cash session is still open and must be
    '   settled (held tables closed, cash closed) before a new sale.
    Private _settleStale As Boolean = False
    '   Set while SettleStaleStep runs, so a posted repeat does not re-enter it.
    Private _settling As Boolean = False

    Private isDragging As Boolean = False
    Private baseItemSize As Integer = 120
    Private zoomFactor As Double = 1
    Private isDraggingGroups As Boolean = False
    Private groupZoom As Double = 1
    Private baseGroupButtonHeight As Integer = 50

    Public Sub New()
        ' Any language setting other than 1 selects language 2.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        ' The layout direction is set before InitializeComponent so the controls are created with
        ' it.
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
    End Sub

    Private Sub OpenStage(name As String)
        If _openClock IsNot Nothing Then CrashLog.Trace("Sale open " & name & ": " & _openClock.ElapsedMilliseconds & " ms, " & (GeneralApp.Connection.DataCalls - _openCalls) & " db calls")
    End Sub
    Private Sub Frm_SalesPOS_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        UiFx.SmoothOpen(Me)
        ' The clock and the baseline call count are taken before any read starts. Each OpenStage
        ' trace then reports elapsed time and database calls since load, e.g. 600 ms and 14 calls.
        _openClock = Stopwatch.StartNew()
        _openCalls = GeneralApp.Connection.DataCalls
        ' Every database read this window needs is fired immediately, before
        ' any layout or painting.
        StartLiveReads()
        ' follow catalogue changes while the form is open, and detach on close
        AddHandler LookupCache.SnapshotChanged, AddressOf Catalog_Changed
        ' LookupCache outlives this form. Without the removal, its event would keep the closed
        ' form alive and keep calling into it.
        AddHandler FormClosed, Sub() RemoveHandler LookupCache.SnapshotChanged, AddressOf Catalog_Changed
        ' Freeze redrawing and layout while the form, panels and data settle.
        SendMessage(Me.Handle, WM_SETREDRAW, 0, 0)
        Me.SuspendLayout()

        ' 1. الألوان والتصميم - سريع جداً
        FillColor()
        ApplyModernDesign()

        ' فقط ضبط خصائص GB_Items
        EnableDoubleBuffering(Pnl_Items)
        GB_Items.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        ' Touch-drag resizing for both splits and touch scrolling for all lists
        TouchSplit.Attach(SplitContainer1, "Frm_SalesPOS.SplitContainer1", 260, 360, Sub() ApplySaleSplit(True))
        TouchSplit.Attach(GB_Items, "Frm_SalesPOS.GB_Items", 60, 160, Nothing)
        TouchScroll.AttachAll(Me)

        ' Integer division centres the calculator inside GroupBox2, rounding down by at most one
        ' pixel.
        Gb_Calc.Left = (GroupBox2.ClientSize.Width - Gb_Calc.Width) \ 2
        Gb_Calc.Top = (GroupBox2.ClientSize.Height - Gb_Calc.Height) \ 2

        Pnl_Items.AutoScroll = True
        Me.KeyPreview = True

        ' 2. تأكيد ملء الشاشة
        Me.Location = New Point(0, 0)
        ' Equal minimum and maximum sizes lock the window to the primary screen's working area, so
        ' it cannot be resized.
        Me.Size = Screen.PrimaryScreen.WorkingArea.Size
        Me.MaximumSize = Me.Size
        Me.MinimumSize = Me.Size

        ' 3. اسم المستخدم فقط
        lbl_UserName.Text = PublicVariables.GenUserName

        ' تهيئة الصلاحيات والإعدادات
        ScreenPermissions()   ' one query feeds the permission test and visibility
        FillSetting()

        ' 4. the transfer indicator
        SetupPostingIndicator()

        ' 5. تعديلات العرض
        gv_data.RowTemplate.Height = 50

        ' 6. فواصل الشاشة
        If PublicVariables.IsKitchenbySetting = True OrElse PublicVariables.IsDistrbuteOrderbyGroup = True Then
            SplitContainer1.SplitterDistance = 750
            GB_Items.SplitterDistance = 200
        Else
            SplitContainer1.SplitterDistance = 528
            GB_Items.SplitterDistance = 101
        End If

        SetupPriceLevels()  ' اكتشاف المستويات والتهيئة
        ' Load the quantity offer rules and keep them current while the screen is open.
        SetupQuantityOffers()
        ' rearrange the grid buttons to the screen size
        ArrangeSalesPanels()

        ' recompute the grid/actions split for this screen
        ApplySaleSplit(False)
        ' the split is recomputed on every resize
        AddHandler SplitContainer1.SizeChanged, Sub() ApplySaleSplit(False)

        SetToolTipsRecursive(Nothing)

        ' The print-after-save checkbox mirrors the cash-printer setting and is
        ' locked while that setting holds it.
        Cb_PrintAfterSave.Checked = PublicVariables.IsCashPrinter
        Cb_PrintAfterSave.Enabled = Not PublicVariables.IsCashPrinter

        ' Release the freeze and lay out once.
        Me.ResumeLayout(True)
        ' Redraw is re-enabled only after ResumeLayout, so the first paint shows the final layout
        ' rather than intermediate positions.
        SendMessage(Me.Handle, WM_SETREDRAW, -1, 0)

        ' إخفاء Pnl_DesignGroup بسرعة
        If Not PublicVariables.IsResturant Then
            btn_Move_Click(sender, e)
        End If

        ' A warm catalogue is loaded before the window is shown; otherwise the
        ' data loads once the window is shown.
        If SaleCatalog.IsWarm Then
            LoadSaleData()
            _dataLoaded = True
        End If

        Me.Invalidate(True)
    End Sub
    ' Slow DB fills run only after the window is painted, so the first frame
    ' never waits on a server round trip.
    Private Sub Frm_SalesPOS_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        OpenStage("window")
        If Not _dataLoaded Then
            ' Painting the window before the blocking load keeps the cashier from staring at an
            ' empty frame.
            Me.Update()
            LoadSaleData()
            _dataLoaded = True
        End If
        SafeUI.Post(Me, AddressOf FinishOpening)
    End Sub

    Private Sub FinishOpening()
        ' FinishOpening runs after Shown returns, and the form may already be closed by then.
        If IsDisposed Then Return
        Try
            Txt_Barcode.Focus()

            Dim session = Prefetched(_preSession, Function() DA_BeginCash.CurrentSession(Frm_Login.PointNumber, Frm_Login.SavedUserId))
            ' Without a cash session the sale screen cannot be used, so the form leaves as soon as
            ' none is ensured.
            If Not EnsureCashSession(session) Then LeaveSaleScreen()
        Catch ex As System.Exception
            PublicFunctions.Log_Error(Me.Text, "FinishOpening", ex)
        End Try
    End Sub

    Private Sub StartLiveReads()
        ' The login values are copied on the UI thread before the tasks start. The background
        ' reads then use the values current at load, not whatever the login form holds later.
        Dim loginID = Frm_Login.ID
        Dim loginPoint = Frm_Login.PointNumber
        Dim loginUser = Frm_Login.SavedUserId

        _prePermissions = Task.Run(Function() SaleCatalog.Permissions(loginID))
        _preSettings = Task.Run(Function() New DA_POS.DA_ProgramSettings().SelectAll(1))
        _preMaxId = Task.Run(Function() New DA_POS.DA_MasterInvoice().GetMaxID())
        _preSession = Task.Run(Function() DA_BeginCash.CurrentSession(loginPoint, loginUser))

    End Sub

    ' Start the reference-list reads the screen fills consume.
    Private Sub StartPrefetch()
        _preUsers = SaleCatalog.Users()
        _preCoins = SaleCatalog.Coins()
        _prePoints = SaleCatalog.Point(Frm_Login.PointNumber)
        _preCustomers = SaleCatalog.Customers()
        _preGroups = SaleCatalog.Groups()
        _preAppointment = SaleCatalog.Appointments()
        _preBranches = SaleCatalog.Branches()
        _preStores = SaleCatalog.Stores()

    End Sub

    ' when the shared catalogue is republished, hand the merge to the UI thread
    Private Sub Catalog_Changed(ByVal key As String, ByVal table As DataTable)
        ' The event can be raised off the UI thread. BeginInvoke needs a live handle, so a form
        ' that is closing or not yet shown ignores the change.
        If IsDisposed OrElse Not IsHandleCreated Then Exit Sub
        Try
            BeginInvoke(New System.Action(Sub() ApplyCatalogChange(key, table)))
        Catch ex As InvalidOperationException
            PublicFunctions.Log_Error("Frm_SalesPOS", "Catalog_Changed", ex)
        End Try
    End Sub

    Private Sub ApplyCatalogChange(ByVal key As String, ByVal table As DataTable)
        If IsDisposed Then Exit Sub
        Try
            If key = "Sale.Customers" Then
                ' merge the republished customers into the lookup table in place,
                ' keeping the table object the combo is bound to
                If Dt_Customers Is Nothing Then Exit Sub
                ' The table is copied so that setting its primary key never changes the shared
                ' snapshot other screens read.
                Dim incoming = table.Copy()
                ' Merge matches rows by primary key. Without a key on both tables, the incoming
                ' customers would be appended as duplicates instead of updating rows with the same
                ' ID.
                incoming.PrimaryKey = {incoming.Columns("ID")}
                If Dt_Customers.PrimaryKey.Length = 0 Then Dt_Customers.PrimaryKey = {Dt_Customers.Columns("ID")}
                ' With preserveChanges False, incoming values overwrite local ones. Columns
                ' missing from the bound table are dropped rather than added to the combo's
                ' schema. Under Mono the merge drops the combo's selection, so the customer
                ' chosen (the walk-in on a new sale) is selected again.
                Dim chosen As Object = Cmb_Customers.SelectedValue
                Dt_Customers.Merge(incoming, False, MissingSchemaAction.Ignore)
                SafeUI.SelectValueOrFirst(Cmb_Customers, chosen)
                _customerKeys = Nothing
            ElseIf key = SaleCatalog.GroupsKey Then
                GroupImageCache.Clear()
                ' A completed task in the prefetch slot hands the republished table to the next
                ' Prefetched read, so the rebuild does not query the server.
                _preGroups = Task.FromResult(table)
                CreatDynamicGroup()
                ' keep the shown group's items current
                For Each btn As Button In Pnl_GroupItems.Controls.OfType(Of Button)()
                    ' Re-clicking the button that matches the shown group rebuilds its items from
                    ' the new catalogue. If no button matches, the items stay as they were.
                    If btn.Name = _shownGroup Then GroupCard_Click(btn, EventArgs.Empty)
                Next
            ElseIf _shownGroup IsNot Nothing AndAlso key = SaleCatalog.ItemsKey(_shownGroup) Then
                ' The image cache is cleared under CacheLock, the same lock that guards it
                ' elsewhere, so the rebuilt tiles cannot pick up stale images.
                SyncLock CacheLock : ImageCache.Clear() : End SyncLock
                SelectedItem = Nothing
                CreatDynamicItems(_shownGroup)
            End If
        Catch ex As System.Exception
            PublicFunctions.Log_Error(Me.Text, "ApplyCatalogChange", ex)
        End Try
    End Sub

    ' Takes a pre-started read once; falls back to a live read when none was
    ' started or it failed.
    Private Shared Function Prefetched(Of T)(ByRef pending As Task(Of T), read As Func(Of T)) As T
        ' Takes the pre-started read only once. The slot is cleared before waiting, so a later
        ' call for the same data always reads live, even when this task failed. Any exception from
        ' Result, including the AggregateException a faulted task raises, falls back to the live
        ' read instead of failing the fill.
        Dim started As Task(Of T) = pending
        pending = Nothing
        If started Is Nothing Then
            Prefetched = read()
        Else
            Try
                Prefetched = started.Result
            Catch ex As System.Exception
                Prefetched = read()
            End Try
        End If
    End Function

    Private Sub LoadSaleData()

        Try
            Me.Refresh()
            ' The catalogue reads are started before the fills that consume them. A fill that
            ' finds no started task reads live instead.
            StartPrefetch()
            FillPoints()
            FillUsers()
            FillBranches()
            FillWarehouses()
            Fillcoins()
            IsClear()
            Dim appointments As DataTable = Prefetched(_preAppointment, Function() New DA_POS.DA_AppointmentSettings().SelectAll())
            IsCheckAppointment = appointments IsNot Nothing AndAlso appointments.Rows.Count > 0

            ' start the long-lived workers that refresh the UI in the background
            InitializeBackgroundWorkers()

            ' افتح صفحة العرض إذا كانت مفعلة
            If PublicVariables.DisplayActive Then Obj_Frm_CustomerDisplay.Show()

            ' Hold the groups panel and customer box quiet while they are filled.
            Pnl_GroupItems.SuspendLayout()
            Cmb_Customers.SuspendLayout()

            FillCustomers()

            ' Create the group buttons
            CreatDynamicGroup()
            ' Clicking the first group shows its items at once. With no groups, the item panel
            ' stays empty.
            If Pnl_GroupItems.Controls.Count > 0 Then
                Dim FirstButton As Button = TryCast(Pnl_GroupItems.Controls(0), Button)
                If FirstButton IsNot Nothing Then FirstButton.PerformClick()
            End If

            ' Allow the panel to redraw with its buttons
            Pnl_GroupItems.ResumeLayout(True)
            Cmb_Customers.ResumeLayout(True)

            ClearComboSelection(Nothing, EventArgs.Empty)
            OpenStage("ready")
        Catch ex As System.Exception
            PublicFunctions.Log_Error(Me.Text, "LoadSaleData", ex)
        End Try
    End Sub
    Private Sub Frm_SalesPOS_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        CleanupBackgroundWorkers()
    End Sub

    Public Sub FillColor()
        ' The colour settings hold packed ARGB integers.
        Dim SystemColor = Color.FromArgb(My.Settings("SystemColor"))
        Dim TextColor = Color.FromArgb(My.Settings("TextColor"))
        '''Fill Forms
        lbl_1.BackColor = SystemColor
        lbl_UserName.BackColor = SystemColor
        btn_Move.BackColor = SystemColor
        Btn_Save.BackColor = SystemColor
        Btn_Payments.BackColor = SystemColor
        btn_DeleteInvoice.BackColor = SystemColor
        Btn_SearchInvoice.BackColor = SystemColor
        Btn_Opendrawer.BackColor = SystemColor
        Btn_HoldInvoice.BackColor = SystemColor
        Button2.BackColor = SystemColor
        Cb_Discount.BackColor = SystemColor
        Btn_BackSpace.BackColor = SystemColor
        Btn_Dot.BackColor = SystemColor
        Btn_Zero.BackColor = SystemColor
        Btn_One.BackColor = SystemColor
        Btn_Two.BackColor = SystemColor
        Btn_Three.BackColor = SystemColor
        Btn_Four.BackColor = SystemColor
        Btn_Five.BackColor = SystemColor
        Btn_Six.BackColor = SystemColor
        Btn_Seven.BackColor = SystemColor
        Btn_eight.BackColor = SystemColor
        Btn_nine.BackColor = SystemColor
        lbl_adress.BackColor = SystemColor
        lbl_Phone.BackColor = SystemColor
        lbl_Error.BackColor = SystemColor
        Btn_Settings.BackColor = SystemColor
        btn_Keyboard.BackColor = SystemColor
        Btn_CloseCash.BackColor = SystemColor
        Btn_Expense.BackColor = SystemColor
        lbl_AlarmMsg.BackColor = SystemColor
        GB_Items.BackColor = SystemColor
        SplitContainer1.BackColor = SystemColor
        Btn_Void.BackColor = SystemColor
        Btn_VisaSure.BackColor = SystemColor
        Btn_Void.ForeColor = TextColor
        Btn_VisaSure.ForeColor = TextColor

        ''''Text Color
        lbl_UserName.ForeColor = TextColor
        lbl_1.ForeColor = TextColor
        Btn_Payments.ForeColor = TextColor
        btn_DeleteInvoice.ForeColor = TextColor
        Btn_SearchInvoice.ForeColor = TextColor
        Btn_Opendrawer.ForeColor = TextColor
        Btn_HoldInvoice.ForeColor = TextColor
        Button2.ForeColor = TextColor
        btn_Move.ForeColor = TextColor
        Cb_Discount.ForeColor = TextColor
        Btn_Save.ForeColor = TextColor
        Btn_BackSpace.ForeColor = TextColor
        Btn_Dot.ForeColor = TextColor
        Btn_Zero.ForeColor = TextColor
        Btn_One.ForeColor = TextColor
        Btn_Two.ForeColor = TextColor
        Btn_Three.ForeColor = TextColor
        Btn_Four.ForeColor = TextColor
        Btn_Five.ForeColor = TextColor
        Btn_Six.ForeColor = TextColor
        Btn_Seven.ForeColor = TextColor
        Btn_eight.ForeColor = TextColor
        Btn_nine.ForeColor = TextColor
        lbl_adress.ForeColor = TextColor
        lbl_Phone.ForeColor = TextColor
        btn_Keyboard.ForeColor = TextColor
        Btn_CloseCash.ForeColor = TextColor
        Btn_Expense.ForeColor = TextColor
        lbl_AlarmMsg.ForeColor = TextColor
        lbl_Error.ForeColor = TextColor
        Lbl_ProductsNo.ForeColor = TextColor
        Btn_Settings.ForeColor = TextColor

        ''' Gridview
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = SystemColor
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = TextColor
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Private Sub EnableDoubleBuffering(ByVal ctrl As Control)
        ' DoubleBuffered is protected on Control, so it is set through reflection on the
        ' non-public instance property.
        Dim controlType As Type = GetType(Control)
        Dim pi As System.Reflection.PropertyInfo = controlType.GetProperty(
            "DoubleBuffered",
            System.Reflection.BindingFlags.Instance Or
            System.Reflection.BindingFlags.NonPublic
        )
        If pi IsNot Nothing Then
            pi.SetValue(ctrl, True)
        End If
    End Sub
    Public Sub CoinsDetails()
        Dim DA As New DA_POS.DA_Coins
        Dim BRCoins As New SELNOLOR.BR_Coins
        Try

            ' No selection yields ID 0. When no row comes back, the previous currency values stay
            ' in place.
            BRCoins.ID = PublicFunctions.ToInt(Cmb_CurrancyID.SelectedValue, 0)
            Dim Dt As DataTable = DA.SelectByID(BRCoins)

            If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
                VarCurrencyValue = CDbl(Dt.Rows(0)("ConversionFactor"))
                VarCurrencyDecimalDigit = CInt(Dt.Rows(0)("NumberOfDecimalPlaces"))
                VarCurrencySymbol = CStr(Dt.Rows(0)("CurrencySymbol"))
                ' Re-clicking the first group rebuilds the item tiles after the currency details
                ' change.
                If Pnl_GroupItems.Controls.Count > 0 Then
                    Dim FirstButton As Button = TryCast(Pnl_GroupItems.Controls(0), Button)
                    If FirstButton IsNot Nothing Then FirstButton.PerformClick()
                End If
            End If
        Catch ex As System.Exception
            PublicFunctions.Log_Error("Frm_SalesPOS", "CoinsDetails", ex)
        End Try

    End Sub
    Public Sub ScreenPermissions()
        Try
            Dim BR As New SELNOLOR.BR_Users
            Dim DA As New DA_POS.DA_Users
            BR.ID = Frm_Login.ID
            ' one read, live or from the startup prefetch, feeds both the
            ' single-session test and the per-button visibility
            DtPermissions = Prefetched(_prePermissions, Function() SaleCatalog.Permissions(BR.ID))
            If DtPermissions IsNot Nothing AndAlso DtPermissions.Rows.Count > 0 Then
                ' Only the first row decides visibility. With no rows, both controls keep their
                ' designer visibility.
                RB_SalesBack.Visible = CBool(DtPermissions.Rows(0)("AllowRetrieve"))
                Btn_Opendrawer.Visible = CBool(DtPermissions.Rows(0)("OpenDrawer"))
            End If
        Catch ex As System.Exception
            PublicFunctions.Log_Error(Me.Text, "ScreenPermissions", ex)
        End Try
    End Sub

End Class
