' Drives the sales-report form's startup: it applies language and colours, fills every filter
' combo, narrows the filters to the requested shift or to today, and reads the printer and display
' settings. Load fills the combos under the _loadingFilters flag, then calls getShift to pick the
' branch, point, cashier and time range. On a shift-close request, Load runs the invoice query
' itself, calls Button1_Click and closes the form; otherwise Shown defers the first search until
' the window is painted. The user combo is filtered by branch from the cached _usersAll table, and
' EnsureUserListed keeps a cashier from another branch in both tables.
Imports SELNOLOR
Imports DA_POS
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Globalization
Imports System.Net.Http
Imports System.Reflection
Imports Newtonsoft.Json
Imports SharpCompress
Imports System.IO.Ports
Imports System.Drawing.Printing
Partial Public Class Frm_SalesRep
    Inherits Frm_Design

    ''' <summary>
    ''' A LanguagID setting of 1 selects Arabic and any other value selects English. This happens
    ''' before ChangeLayoutForm and InitializeComponent run, and FillColor comes after
    ''' InitializeComponent because it styles controls that InitializeComponent creates.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()
        FillColor()
        ApplyModernDesign()
    End Sub
    Dim RowIndex As Integer = 0
    ''' <summary>
    ''' When True, Load runs the search, calls Button1_Click and closes the form, and Shown skips
    ''' its deferred search.
    ''' </summary>
    Property IsCashClose As Boolean = False
    ''' <summary>
    ''' Each setting is looked up by its numeric key in the table returned for argument 1. The
    ''' cashier printer name and the copy count go through CashierPrinter helpers before they are
    ''' stored.
    ''' </summary>
    Public Sub FillSetting()
        Dim DT_Settings As DataTable
        Dim prg As New DA_POS.DA_ProgramSettings
        DT_Settings = prg.SelectAll(1)
        IsCashPrinter = Selectby(DT_Settings, 5)
        CashPrinterName = CashierPrinter.Effective(Selectby(DT_Settings, 6))
        A4Invoice = Selectby(DT_Settings, 15)
        IsKitchenbySetting = Selectby(DT_Settings, 3)
        KitchenPrinterName = Selectby(DT_Settings, 4)
        IsDistrbuteOrderbyGroup = Selectby(DT_Settings, 1)
        RoundQty = Selectby(DT_Settings, 7)
        DisplayActive = Selectby(DT_Settings, 8)
        DisplayX = Selectby(DT_Settings, 9)
        DisplayY = Selectby(DT_Settings, 10)
        SalesEnterActive = Selectby(DT_Settings, 13)
        IsResturant = Selectby(DT_Settings, 11)
        CountCopy = CashierPrinter.EffectiveCopies(Selectby(DT_Settings, 16))
        DefaultTaxInclusive = Selectby(DT_Settings, 17)
    End Sub
    Public Sub FillColor()
        ' Both colours are kept in the settings as ARGB integers. Buttons take the system colour
        ' as background and the text colour as foreground, while grid cells stay black on the
        ' default background.
        Dim systemColor As Color = Color.FromArgb(My.Settings("SystemColor"))
        Dim TextColor As Color = Color.FromArgb(My.Settings("TextColor"))
        Label19.BackColor = systemColor
        Btn_Exit.BackColor = systemColor
        Btn_SearchInvoice.BackColor = systemColor
        Btn_Voucher.BackColor = systemColor
        Btn_SalesTax.BackColor = systemColor
        Btn_SearchInv.BackColor = systemColor
        Button1.BackColor = systemColor
        Btn_SalesRep.BackColor = systemColor
        Btn_RetSalesRep.BackColor = systemColor
        btn_PrintInv.BackColor = systemColor
        btn_Keyboard.BackColor = systemColor
        Button2.BackColor = systemColor
        Button3.BackColor = systemColor
        Btn_CloseSol.BackColor = systemColor
        SplitContainer1.BackColor = systemColor
        Btn_Clean.BackColor = systemColor
        Btn_CloseSol.ForeColor = TextColor
        btn_Keyboard.ForeColor = TextColor
        btn_PrintInv.ForeColor = TextColor
        Label19.ForeColor = TextColor
        Btn_Exit.ForeColor = TextColor
        Btn_SearchInvoice.ForeColor = TextColor
        Btn_Voucher.ForeColor = TextColor
        Btn_SalesTax.ForeColor = TextColor
        Btn_SearchInv.ForeColor = TextColor
        Button1.ForeColor = TextColor
        Btn_SalesRep.ForeColor = TextColor
        Btn_RetSalesRep.ForeColor = TextColor
        Button2.ForeColor = TextColor
        Button3.ForeColor = TextColor
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = systemColor
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = TextColor
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
        gv_DetailsInvoice.ColumnHeadersDefaultCellStyle.BackColor = systemColor
        gv_DetailsInvoice.ColumnHeadersDefaultCellStyle.ForeColor = TextColor
        gv_DetailsInvoice.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_DetailsInvoice.DefaultCellStyle.ForeColor = Color.Black

    End Sub

    Public Sub Frm_SalesRep_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Populate the combos without firing change events mid-way.
        SuspendLayout()
        _loadingFilters = True
        ' Branches are filled before users because FillUsers filters the user list by the branch
        ' that is selected at that moment.
        FillBranches()
        FillWarehouses()
        FillPoints()
        FillCustomers()
        FillItemsGroup()
        FillCustomersGroup()
        FillPaymentType()
        FillUsers()
        FillDelivery()
        ' Default the branch/warehouse/point for the current user.
        AppSession.ScopeToBranch(Cmb_Branch, Cmb_PointNo, Cmb_Warehouse, Nothing)
        ' The flag is cleared only after ScopeToBranch, so the default selections also land
        ' without firing the filter handlers.
        _loadingFilters = False

        ' Runs after the combos are bound, because it selects values in them and can override the
        ' branch defaults chosen above.
        getShift()

        ' Cache the grid fonts used for the strike-outs.
        regularFont = gv_data.Font
        ' Derived from the grid's own font, so struck-through rows keep the same family and size.
        strikeFont = New Font(gv_data.Font, FontStyle.Strikeout)

        SetupRepostMenu()

        ' The grid search runs once the window has been shown; a shift-close
        ' request keeps its own initial search.
        If IsCashClose Then
            ' The shift-close path queries synchronously here with every current filter, because
            ' Shown does not search for it.
            FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, MTxt_FromTime.Text, MTxt_ToTime.Text, Txt_Barcode.Text.Trim, Txt_FromInvoice.Text.Trim, Txt_ToInvoice.Text.Trim, Cmb_ProductsGroup.SelectedValue, Cmb_PointNo.SelectedValue, Cmb_Customers.SelectedValue, Cmb_Branch.SelectedValue, Cmb_Warehouse.SelectedValue, Cmb_Users.SelectedValue, Txt_ProductName.Text.Trim, Cmb_PayType.SelectedValue, RB_SalesBills.Checked, RB_SalesBack.Checked, False, -1)
        End If

        FillSetting()

        ' Make returned / cancelled totals readable: struck-through and coloured
        lbl_TotalRetInv.Font = New Font(lbl_TotalRetInv.Font, lbl_TotalRetInv.Font.Style Or FontStyle.Strikeout)
        lbl_TotalRetInv.ForeColor = Color.Red
        lbl_TotalRetInv.BackColor = Color.FromArgb(255, 240, 240)

        lbl_VoidTotal.Font = New Font(lbl_VoidTotal.Font, lbl_VoidTotal.Font.Style Or FontStyle.Strikeout)
        lbl_VoidTotal.ForeColor = Color.DarkViolet
        lbl_VoidTotal.BackColor = Color.FromArgb(245, 235, 250)
        ' Enable double buffering
        Dim dgvType As Type = gv_data.GetType()
        ' DoubleBuffered is not public on DataGridView, so it is set through reflection with the
        ' NonPublic flag to reduce flicker when the grid repaints.
        Dim pi As PropertyInfo = dgvType.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
        pi.SetValue(gv_data, True, Nothing)

        If IsCashClose = True Then
            Button1_Click(sender, e)
            Close()
        End If
        ResumeLayout()
    End Sub

    ' The initial invoice-grid query is deferred to immediately after the window
    ' has been shown, so the screen appears right away.
    Private Sub Frm_SalesRep_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Skips the search on the shift-close path, after the first load, or when the form is
        ' already disposed.
        If IsCashClose OrElse _initialLoaded OrElse IsDisposed Then Return
        ' BeginInvoke queues the query until after the Shown handler returns, so the window paints
        ' first. The checks are repeated inside because the form can be disposed or already loaded
        ' by the time the callback runs.
        BeginInvoke(New MethodInvoker(Sub()
                                          If _initialLoaded OrElse IsDisposed Then Return
                                          _initialLoaded = True
                                          Dim sw As Stopwatch = Stopwatch.StartNew()
                                          Cursor = Cursors.WaitCursor
                                          Try
                                              ' The cursor is reset in Finally even if the search
                                              ' throws. In that case the exception skips the trace
                                              ' line, so only successful loads are timed.
                                              Btn_SearchInv_Click(Btn_SearchInv, EventArgs.Empty)
                                          Finally
                                              Cursor = Cursors.Default
                                          End Try
                                          CrashLog.Trace("SalesRep: initial data " & sw.ElapsedMilliseconds & " ms, " & gv_data.Rows.Count & " invoices")
                                      End Sub))
    End Sub
    ''' <summary>
    ''' Set by the caller before the form is shown. A value of zero or Nothing means "not given",
    ''' and getShift leaves that filter alone.
    ''' </summary>
    Property CashUserID As Integer = 0
    Property SessionPoint As Integer = 0
    Property SessionFrom As DateTime?
    Property SessionTo As DateTime?
    Property SessionBranch As Integer = 0
    Sub getShift()

        ' The session filters are applied once, guarded by _sessionApplied. _loadingFilters is
        ' saved and restored in Finally so that a nested call keeps the caller's state.
        If SessionFrom IsNot Nothing AndAlso SessionTo IsNot Nothing AndAlso Not _sessionApplied Then
            _sessionApplied = True
            Dim prevLoading As Boolean = _loadingFilters
            _loadingFilters = True
            Try
                If SessionBranch > 0 Then SafeSelect(Cmb_Branch, SessionBranch)
                If SessionPoint > 0 Then SafeSelect(Cmb_PointNo, SessionPoint)
                If CashUserID > 0 Then
                    EnsureUserListed(CashUserID)
                    SafeSelect(Cmb_Users, CashUserID)
                End If
            Finally
                _loadingFilters = prevLoading
            End Try
        End If

        ' The cashier may belong to another branch and be missing from the list,
        ' so force him into it.
        If CashUserID > 0 Then
            EnsureUserListed(CashUserID)
            SafeSelect(Cmb_Users, CashUserID)
        End If

        ' Data range: the session range when given, otherwise today.
        If SessionFrom IsNot Nothing AndAlso SessionTo IsNot Nothing Then
            Dtp_FromDate.Value = SessionFrom.Value.Date
            Dtp_ToDate.Value = SessionTo.Value.Date
            ' Seconds are dropped. For example, a session starting at 08:15:40 shows "08:15" with
            ' date-only pickers.
            MTxt_FromTime.Text = SessionFrom.Value.ToString("HH:mm")
            MTxt_ToTime.Text = SessionTo.Value.ToString("HH:mm")
        Else
            Dim rng As DateTimeText.DayRange = DateTimeText.GetTodayRange(Nothing)
            SetRange(rng.From, rng.LastSecond)
        End If
    End Sub

    ''' <summary>
    ''' A reversed range is collapsed to a single instant at fromAt.
    ''' </summary>
    Private Sub SetRange(fromAt As Date, toAt As Date)
        If toAt < fromAt Then toAt = fromAt
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        Dtp_FromDate.Value = fromAt.Date
        Dtp_ToDate.Value = toAt.Date
        ' The invariant culture is used because ":" in a format string is the culture's time
        ' separator. This keeps the masked text as "HH:mm".
        MTxt_FromTime.Text = fromAt.ToString("HH:mm", inv)
        MTxt_ToTime.Text = toAt.ToString("HH:mm", inv)
    End Sub

    ' At-or-during shift: handles shifts that wrap past midnight.

    Private Shared Function InShift(now As TimeSpan, startAt As TimeSpan, endAt As TimeSpan) As Boolean
        ' The end time is extended by 59 seconds, so the whole last minute counts. For
        ' 08:00–16:00, 16:00:59 is inside and 16:01 is outside. For a wrapping 22:00–06:00 shift,
        ' 23:30 and 06:00:30 are inside and 12:00 is outside.
        If startAt <= endAt Then
            Return now >= startAt AndAlso now <= endAt.Add(TimeSpan.FromSeconds(59))
        End If
        Return now >= startAt OrElse now <= endAt.Add(TimeSpan.FromSeconds(59))
    End Function

    ''' <summary>
    ''' Returns the most recent non-null BeginAt among this user's open sessions. It returns Nothing
    ''' for a non-positive id, for an empty result, or after logging a query error.
    ''' </summary>
    Private Shared Function OpenSessionStart(userId As Integer) As Date?
        If userId <= 0 Then Return Nothing
        Try
            Dim t As DataTable = DA_POS.DA_BeginCash.OpenSessions(-1, -1, userId)
            Dim latest As Date? = Nothing
            For Each r As DataRow In t.Rows
                If IsDBNull(r("BeginAt")) Then Continue For
                Dim o As Date = Convert.ToDateTime(r("BeginAt"))
                If latest Is Nothing OrElse o > latest Then latest = o
            Next
            Return latest
        Catch ex As Exception
            Log_Error("Frm_SalesRep", "OpenSessionStart", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Conversion is tried in order: TimeSpan, then Date, then the text as a TimeSpan, then the
    ''' text as a date. For example, "19:30" parses directly, while "7:30 PM" fails as a TimeSpan
    ''' and becomes 19:30 through Date.TryParse. Null or unparseable values return the fallback.
    ''' </summary>
    Private Shared Function ShiftTime(value As Object, fallback As TimeSpan) As TimeSpan
        If value Is Nothing OrElse IsDBNull(value) Then Return fallback
        If TypeOf value Is TimeSpan Then Return DirectCast(value, TimeSpan)
        If TypeOf value Is Date Then Return DirectCast(value, Date).TimeOfDay
        Dim s As String = Convert.ToString(value).Trim()
        Dim ts As TimeSpan
        If TimeSpan.TryParse(s, CultureInfo.InvariantCulture, ts) Then Return ts
        Dim d As Date
        If Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d.TimeOfDay
        Return fallback
    End Function

    Sub FillCustomersGroup()
        Dim groupsDA As New DA_POS.DA_CustomersGroups
        Dim groupsTable As DataTable
        Try
            groupsTable = groupsDA.GetCustomerGroupIsActive()
            ' A placeholder row with ID -1 is inserted at index 0, so the combo opens on "no
            ' group". The Arabic label passes through UiText.T.
            Dim NewRow As DataRow = groupsTable.NewRow
            If LanguageID = Languages.Arabic Then
                NewRow("CustomerGroupName") = UiText.T("اختر")
            Else
                NewRow("CustomerGroupName") = "Select"
            End If
            NewRow("ID") = "-1"
            groupsTable.Rows.InsertAt(NewRow, 0)
            If groupsTable.Rows.Count > 0 Then
                Cmb_GroupID.ValueMember = "ID"
                Cmb_GroupID.DisplayMember = "CustomerGroupName"
                Cmb_GroupID.DataSource = groupsTable
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub


    ' Full unfiltered user list, kept next to the combo so the Branch change
    ' event can re-filter it instantly without a database round-trip.

    Private Sub FilterUsersByBranch()
        ' Does nothing until FillUsers has cached the full list, so branch changes made while
        ' combos are still loading are ignored.
        If _usersAll Is Nothing Then Return
        Try
            Dim branchId As Integer = -1
            ' SelectedValue can be a DataRowView while the combo is still binding. That case and a
            ' missing value are both treated as "no branch", and any non-positive branch is passed
            ' on as -1.
            If Cmb_Branch.SelectedValue IsNot Nothing AndAlso
               Not TypeOf Cmb_Branch.SelectedValue Is DataRowView Then
                branchId = ToInt(Cmb_Branch.SelectedValue, -1)
            End If

            Dim allowed As HashSet(Of Integer) = DA_POS.DA_Users.BranchUserIds(If(branchId > 0, branchId, -1))

            ' Build the filtered user list from the cached full list (no round-trip).
            Dim filtered As DataTable = _usersAll.Clone()
            For Each r As DataRow In _usersAll.Rows
                Dim uid As Integer = ToInt(r("ID"), -1)
                ' keep the "select" placeholder and users assigned to this branch
                If uid = -1 OrElse allowed.Contains(uid) Then filtered.ImportRow(r)
            Next

            ' The previous user stays selected only if that user is still in the filtered list.
            ' Otherwise the combo keeps whatever the new binding selected.
            Dim keepValue = Cmb_Users.SelectedValue
            Dim prevLoading As Boolean = _loadingFilters
            _loadingFilters = True
            Cmb_Users.DataSource = filtered
            If keepValue IsNot Nothing AndAlso Not TypeOf keepValue Is DataRowView Then
                If filtered.Select("ID = " & ToInt(keepValue, -1)).Length > 0 Then
                    Cmb_Users.SelectedValue = keepValue
                End If
            End If
            _loadingFilters = prevLoading

        Catch ex As Exception
            Log_Error(Me.Text, "FilterUsersByBranch", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns early when the combo is not bound to a DataTable or already lists the user. A user
    ''' without a display name appears as "#" plus the id, for example "#42".
    ''' </summary>
    Private Sub EnsureUserListed(userId As Integer)
        Try
            Dim dt As DataTable = TryCast(Cmb_Users.DataSource, DataTable)
            If dt Is Nothing OrElse dt.Select("ID = " & userId).Length > 0 Then Return
            Dim uname As String = DA_POS.DA_Users.DisplayName(userId)
            Dim nr As DataRow = dt.NewRow
            nr("ID") = userId
            nr("UserName") = If(String.IsNullOrEmpty(uname), "#" & userId, uname)
            dt.Rows.Add(nr)
            ' Keep the cached full list in sync so later branch filtering retains
            ' the foreign-branch user (otherwise the refresh would drop it).
            If _usersAll IsNot Nothing AndAlso Not ReferenceEquals(_usersAll, dt) AndAlso
               _usersAll.Select("ID = " & userId).Length = 0 Then
                _usersAll.ImportRow(nr)
            End If
        Catch ex As Exception
            Log_Error(Me.Name, "EnsureUserListed", ex)
        End Try
    End Sub

    Private Sub Cmb_Branch_UsersFollow(sender As Object, e As EventArgs) Handles Cmb_Branch.SelectedIndexChanged
        ' Unlike the combo fills, this handler does not check _loadingFilters. It re-filters on
        ' every branch change once the cache exists.
        If _usersAll IsNot Nothing Then FilterUsersByBranch()
    End Sub

    Sub FillUsers()
        Dim usersDA As New DA_POS.DA_Users
        Dim usersTable As DataTable
        Try
            usersTable = DA_POS.DA_Users.GetUsersWithUserType(0, True)
            Dim NewRow As DataRow = usersTable.NewRow
            If LanguageID = Languages.Arabic Then
                NewRow("UserName") = UiText.T("اختر")
            Else
                NewRow("UserName") = "Select"
            End If
            NewRow("ID") = "-1"
            usersTable.Rows.InsertAt(NewRow, 0)
            If usersTable.Rows.Count > 0 Then
                Cmb_Users.ValueMember = "ID"
                Cmb_Users.DisplayMember = "UserName"
                ' _usersAll must be set before FilterUsersByBranch is called, because that method
                ' returns immediately while the cache is Nothing. The combo is then rebound to the
                ' filtered copy.
                Cmb_Users.DataSource = usersTable
                _usersAll = usersTable
                FilterUsersByBranch()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillUsers", ex)
        End Try
    End Sub


End Class
