' Builds a customer account statement screen: filters for dates, customer, payment type and branch
' all feed FillMasterInvoice, which queries invoices, prunes the rows in memory, binds gv_data and
' fills four total labels. Binding gv_data raises DataSourceChanged, which loads the selected
' customer's receipt vouchers into gv_DetailsInvoice through SearchDetails before the totals code
' reads that grid. The totals are first summed from the grids, then replaced by the
' CustomerStatement summary row whenever one comes back. Printing goes through PrintStatementA4,
' which turns the ledger into a running-balance table and falls back to a Crystal report when no
' ledger is returned. Load order matters because SelectedBranch reads the branch combo that
' BuildBranchFilter creates.
Imports SELNOLOR
Imports DA_POS
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine

Public Class Frm_CustAccountStatement


    Dim Obj_BR_MasterInvoice As BR_MasterInvoice
    Dim Obj_DA_MasterInvoice As DA_MasterInvoice

    Dim Obj_BR_DetailsInvoice As BR_DetailsInvoice
    Dim Obj_DA_DetailsInvoice As DA_DetailsInvoice
    Dim RowIndex As Integer = 0
    Dim regularFont, strikeFont As Font

    ''' <summary>
    ''' Set on the first FillCustomers call so that ComboSearch.Attach runs only once, even if the
    ''' customer list is reloaded later.
    ''' </summary>
    Private _customerSearch As Boolean
    Private _byMethod As Label      ' lazily-created "by payment method" strip under the grid
    Private ReadOnly _tips As New ToolTip()   ' real per-control hover tooltips

    ''' <summary>
    ''' The language is resolved before ChangeLayoutForm and InitializeComponent run, so both
    ''' already see LanguageID set. A setting value of 1 selects Arabic, and any other value selects
    ''' English.
    ''' </summary>
    Sub New()

        ' Language Setting 
        If CDbl(My.Settings.LanguagID) = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        ' Change Form Direction 
        ChangeLayoutForm()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Theme and text colours are stored in the settings as ARGB integers. Grid headers take the
    ''' theme colours, while row headers and cells are forced to black so they stay readable on any
    ''' theme.
    ''' </summary>
    Public Sub FillColor()
        Dim ColorTheme As Color = Color.FromArgb(My.Settings.Item("SystemColor"))
        Dim ColorText As Color = Color.FromArgb(My.Settings.Item("TextColor"))

        Label2.BackColor = ColorTheme

        Button2.BackColor = ColorTheme
        Button3.BackColor = ColorTheme
        Button4.BackColor = ColorTheme
        btn_Keyboard.BackColor = ColorTheme

        SplitContainer1.BackColor = ColorTheme
        btn_Keyboard.ForeColor = ColorText

        Label2.ForeColor = ColorText
        Button2.ForeColor = ColorText
        Button3.ForeColor = ColorText
        Button4.ForeColor = ColorText

        gv_data.ColumnHeadersDefaultCellStyle.BackColor = ColorTheme
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = ColorText
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black

        gv_DetailsInvoice.ColumnHeadersDefaultCellStyle.BackColor = ColorTheme
        gv_DetailsInvoice.ColumnHeadersDefaultCellStyle.ForeColor = ColorText
        gv_DetailsInvoice.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_DetailsInvoice.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Private Sub Frm_CustAccountStatement_Load(sender As Object, e As EventArgs) Handles Me.Load

        ReportBar.Attach(Me, Button5, Button2)
        ' The default range runs from midnight on 1 January of the current year up to the current
        ' moment.
        Dtp_FromDate.Value = New Date(Date.Now.Year, 1, 1, 0, 0, 0)
        Dtp_ToDate.Value = Now

        ' Keep "المسترجع المدين" (debit returns) visually distinct:
        ' strike-through + red.
        regularFont = gv_data.Font
        ' The strike-through font is derived from the grid font so that the returns total matches
        ' the grid's size and family.
        strikeFont = New Font(gv_data.Font, FontStyle.Strikeout)
        lbl_TotalDebitReturn.Font = strikeFont
        lbl_TotalDebitReturn.ForeColor = Color.Red
        lbl_TotalDebitReturn.BackColor = Color.FromArgb(&HFF, &HF0, &HF0)
        SplitContainer1.BorderStyle = BorderStyle.FixedSingle
        SplitContainer1.SplitterWidth = 6
        SplitContainer1.SplitterDistance = 500  ' default view: invoice list wide

        ' ArrangeTotals moves the total labels and Button4 into a new TableLayoutPanel. This has
        ' to happen before FillColor and the fills, which only touch those controls by reference.
        ArrangeTotals()

        FillColor()
        Button5.Visible = True
        Button5.BringToFront()
        ' BuildBranchFilter must run before the final FillMasterInvoice call. Until _branch
        ' exists, SelectedBranch falls back to the session branch.
        BuildBranchFilter()
        FillCustomers()
        FillPaymentType()
        ' Earlier ValueChanged and SelectedIndexChanged events can already have refilled the grid.
        ' This last call settles the view once all the filters exist.
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_Customers.SelectedValue, "00:00:00", "23:59:00")
    End Sub
    ''' <summary>
    ''' Prepends an "All" row with id -1 to the payment types and then preselects Credit. Both the
    ''' binding and the preselection can raise SelectedIndexChanged, and each one reruns
    ''' FillMasterInvoice.
    ''' </summary>
    Public Sub FillPaymentType()
        Dim Obj_DA_Customers As New DA_Customers
        Dim dt As DataTable = Obj_DA_Customers.GetPaymentType()
        Dim All As DataRow = dt.NewRow
        If LanguageID = Languages.Arabic Then
            All("PaymentType") = UiText.T("الكل")
        Else
            All("PaymentType") = "All"
        End If
        All("Pymnt_Type_ID") = "-1"


        dt.Rows.InsertAt(All, 0)
        If dt.Rows.Count > 0 Then
            Cmb_PayType.DisplayMember = "PaymentType"
            Cmb_PayType.ValueMember = "Pymnt_Type_ID"
            Cmb_PayType.DataSource = dt

            Cmb_PayType.SelectedValue = PaymentType.Credit
        Else
            Cmb_PayType.DataSource = Nothing
        End If
    End Sub
    Public Sub FillCustomers()
        Try
            ' The translated "all" caption is passed to the query so that the list can include an
            ' all-customers entry. PrintStatementA4 treats -1 as the all-customers id.
            Dim dt As DataTable = DA_MasterInvoice.StatementCustomers(UiText.T("الكل"))
            If dt.Rows.Count > 0 Then
                Cmb_Customers.ValueMember = "CustomerID"
                Cmb_Customers.DisplayMember = "CustomerName"
                Cmb_Customers.DataSource = dt
            End If
            ' One finder: searchable name / phone dropdown.
            If Not _customerSearch Then
                _customerSearch = True
                ' The lambda is the refill callback used after a search pick. Name and phone are
                ' the searchable fields, and CustomerID is the key.
                ComboSearch.Attach(Cmb_Customers,
                    Sub() FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value,
                        Cmb_Customers.SelectedValue, "00:00:00", "23:59:00"),
                    "CustomerName", "Phone", "CustomerID")
            End If
        Catch ex As Exception : Log_Error(Text, "FillCustomers", ex) : End Try
    End Sub

    ''' <summary>One extra line under the grid: the selected customer's sales
    ''' split by payment method (دفعة/كاش/فيزا/شبكة…) — purely informational.</summary>
    Private Sub ShowCustomerMethods(fromDate As Date, toDate As Date, customerId As Integer)
        Try
            ' The label is built lazily on first use and docked to the bottom of the grid's
            ' parent. If the grid has no parent, the text is still set but the label is never
            ' added to the form.
            If _byMethod Is Nothing Then
                _byMethod = New Label With {
                    .Name = "lbl_CustByMethod", .Dock = DockStyle.Bottom, .Height = 30,
                    .AutoSize = False, .AutoEllipsis = True,
                    .TextAlign = ContentAlignment.MiddleRight,
                    .Padding = New Padding(10, 0, 10, 0),
                    .Font = ModernTheme.GetFont(10.5F, FontStyle.Bold),
                    .ForeColor = ModernTheme.TextPrimary, .BackColor = ModernTheme.AccentSoft,
                    .RightToLeft = RightToLeft.Yes}
                If gv_data.Parent IsNot Nothing Then gv_data.Parent.Controls.Add(_byMethod)
            End If
            Dim byMethod = DA_PaymentMethods.ByMethodForCustomer(fromDate, toDate, customerId)
            Dim parts As New List(Of String)
            For Each r As DataRow In byMethod.Rows
                ' The English name is used only in English mode and only when NameEn is not null.
                ' Otherwise the Arabic name is shown.
                Dim nm = If(LanguageID = Languages.English AndAlso Not IsDBNull(r("NameEn")),
                            Convert.ToString(r("NameEn")), Convert.ToString(r("NameAr")))
                ' Each method becomes its name, its amount to three decimals and its invoice count
                ' in brackets. For example, an amount of 150 over 3 invoices gives "… 150.000
                ' (3)".
                parts.Add(nm & " " & Convert.ToDecimal(r("Amount")).ToString("N3") _
                          & " (" & Convert.ToInt32(r("Invoices")) & ")")
            Next
            _byMethod.Text = If(parts.Count = 0, String.Empty,
                                UiText.T("حسب طريقة الدفع:   ") & String.Join("   |   ", parts))
            ' The strip hides itself when the customer has no sales in the range.
            _byMethod.Visible = parts.Count > 0
        Catch ex As Exception : Log_Error(Name, "ShowCustomerMethods", ex) : End Try
    End Sub

    ''' <summary>
    ''' CustomerName receives the customer ID (Cmb_Customers.SelectedValue) and is assigned to
    ''' CustomerID, with -1 as the default. Any exception is caught and logged under "FillGV", which
    ''' leaves the grid and labels as they were.
    ''' </summary>
    Public Sub FillMasterInvoice(FromDate As Object, ToDate As Object, Optional CustomerName As Object = -1, Optional FromTime As Object = "00:00:00", Optional ToTime As Object = "23:59:00")
        Dim Obj_BR_Search = New BR_MasterInvoice
        Dim Obj_DA_MasterInvoice As New DA_MasterInvoice
        Dim TotalSales As Double = 0
        Dim Cashed As Double = 0

        Try

            Obj_BR_Search.FromDate = DateTimeText.Combine(FromDate, CStr(FromTime))
            Obj_BR_Search.ToDate = DateTimeText.CombineEnd(ToDate, CStr(ToTime))
            Obj_BR_Search.CustomerID = CustomerName

            ' Payment-method filter. Cmb_PayType values are PaymentType ids
            ' (1=Cash, 2=Credit, 3=Visa): credit invoices by default;
            ' "الكل" shows all.
            Dim filterPay As Integer = ToInt(Cmb_PayType.SelectedValue, -1)
            Dim varColumn As String = Nothing
            Select Case filterPay
                Case 1 : varColumn = "Cash"
                Case 2 : varColumn = "Credit"
                Case 3 : varColumn = "Visa"
            End Select
            ' For ids 1 to 3, the query is sent with PayTypeID -1 so it returns every type, and
            ' the pruning loop below does the filtering. Any other id, including -1, goes to the
            ' query unchanged and no local pruning runs.
            Obj_BR_Search.PayTypeID = If(varColumn IsNot Nothing, -1, filterPay)
            Dim ds = Obj_DA_MasterInvoice.GetInvoiceBySearchCustID(Obj_BR_Search)
            ' PayTypeID is filtred in user request because when PayTypeID=4 is mean this invoice paing On parts and have (Cash - Debit - Credit)

            If varColumn IsNot Nothing AndAlso ds.Columns.Contains("PayTypeID") Then
                ' The loop walks backwards so that RemoveAt never shifts a row that has not been
                ' visited yet.
                For index As Integer = ds.Rows.Count - 1 To 0 Step -1
                    Dim PayTypeID_Result As Integer = ToInt(ds.Rows(index)("PayTypeID"), 1)
                    ' A row is kept if its type equals the filter, or if it is type 4 with a
                    ' positive amount in the matching column. For example, with the Visa filter
                    ' (3), a type-4 invoice with Visa 20 is kept and one with Visa 0 is dropped.
                    ' An unreadable PayTypeID is passed 1 as its fallback.
                    Dim AcceptInvoice As Boolean = PayTypeID_Result = filterPay OrElse
                                                   (PayTypeID_Result = 4 AndAlso ds.Columns.Contains(varColumn) AndAlso ToDouble(ds.Rows(index)(varColumn), 0) > 0)

                    If Not AcceptInvoice Then
                        ds.Rows.RemoveAt(index)
                    End If
                Next

                ds.AcceptChanges()
            End If

            ' Branch filter: keep only the rows of the chosen branch;
            ' otherwise apply the document scope.
            If SelectedBranch() > 0 AndAlso ds.Columns.Contains("BranchID") Then
                For index As Integer = ds.Rows.Count - 1 To 0 Step -1
                    If ToInt(ds.Rows(index)("BranchID"), 0) <> SelectedBranch() Then
                        ds.Rows.RemoveAt(index)
                    End If
                Next

                ds.AcceptChanges()
            ElseIf ds.Columns.Contains("BranchID") Then
                DocScope.FilterRows(ds, "BranchID")
            End If

            ' Only the designer-defined columns are shown, so a column added to the query must
            ' also be added to the grid to appear.
            gv_data.AutoGenerateColumns = False
            ' This assignment raises DataSourceChanged, which reloads gv_DetailsInvoice through
            ' SearchDetails. The Cashed sum below therefore reads vouchers that were fetched for
            ' the current filters.
            gv_data.DataSource = ds

            ' Per-payment-method split of the selected customer's sales.
            ShowCustomerMethods(Obj_BR_Search.FromDate, Obj_BR_Search.ToDate, ToInt(CustomerName, -1))
            Dim dt As DataTable
            ' Return Value 
            Obj_DA_MasterInvoice = New DA_MasterInvoice
            dt = Obj_DA_MasterInvoice.GetReturnValue(Obj_BR_Search)
            ' Shows 0.000 when the query returns no row or a null ReturnValue.
            lbl_TotalDebitReturn.Text = Format(If(dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)("ReturnValue")), dt.Rows(0)("ReturnValue"), 0), "N3")

            ' These interim totals come from the grids. For example, sales 1000, vouchers 300 and
            ' returns 50 give a wanted amount of 650.000. They stay on screen only when
            ' CustomerStatement returns no row.
            If gv_data.Rows.Count > 0 Then
                For i = 0 To gv_data.Rows.Count - 1
                    TotalSales += IIf(IsDBNull(gv_data.Rows(i).Cells("Col_TotalValue").Value), 0,
                                                    gv_data.Rows(i).Cells("Col_TotalValue").Value)
                Next
                If gv_data.Rows.Count > 0 Then
                    For i = 0 To gv_DetailsInvoice.Rows.Count - 1
                        Cashed += IIf(IsDBNull(gv_DetailsInvoice.Rows(i).Cells("Col_TotalVoucher").Value), 0,
                                      gv_DetailsInvoice.Rows(i).Cells("Col_TotalVoucher").Value)
                    Next
                End If

                lbl_TotalCreditSales.Text = TotalSales.ToString("N3")
                lbl_Cashed.Text = Cashed.ToString("N3")
                lbl_WantedAmount.Text = (TotalSales - Cashed - ToDouble(lbl_TotalDebitReturn.Text, 0)).ToString("N3")
            End If

            ' Re-point the aggregate totals above at the customer account
            ' (opening-aware); the opening balance goes into the tooltip.
            Dim sm = DA_MasterInvoice.CustomerStatement(Obj_BR_Search.FromDate,
                Obj_BR_Search.ToDate, ToInt(CustomerName, -1), 3, SelectedBranch())
            If sm IsNot Nothing AndAlso sm.Rows.Count > 0 Then
                Dim s = sm.Rows(0)
                lbl_TotalCreditSales.Text = Convert.ToDecimal(s("Sales")).ToString("N3")
                lbl_TotalDebitReturn.Text = Convert.ToDecimal(s("Returns")).ToString("N3")
                lbl_Cashed.Text = Convert.ToDecimal(s("Receipts")).ToString("N3")
                lbl_WantedAmount.Text = Convert.ToDecimal(s("Balance")).ToString("N3")
                _tips.SetToolTip(lbl_WantedAmount,
                    UiText.T("الرصيد الافتتاحي") & "  " & Convert.ToDecimal(s("Opening")).ToString("N3") & vbCrLf &
                    UiText.T("+ المبيعات − المقبوضات − المرتجعات"))
            ElseIf gv_data.Rows.Count = 0 Then
                lbl_TotalCreditSales.Text = "0.000"
                lbl_TotalDebitReturn.Text = "0.000"
                lbl_Cashed.Text = "0.000"
                lbl_WantedAmount.Text = "0.000"
            End If
        Catch ex As Exception : Log_Error(Text, "FillGV", ex) : End Try
    End Sub

    ''' <summary>
    ''' Both date pickers share this handler, so every change to either date runs a fresh query. The
    ''' handler can also fire when Load assigns the default dates, before the other filters are
    ''' built.
    ''' </summary>
    Private Sub Dtp_FromDate_ValueChanged(sender As Object, e As EventArgs) Handles Dtp_FromDate.ValueChanged, Dtp_ToDate.ValueChanged
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_Customers.SelectedValue, "00:00:00", "23:59:00")
    End Sub

    Private Sub Cmb_Customers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Customers.SelectedIndexChanged
        ' Returns early while ComboSearch is busy, since its own callback triggers the refill. It
        ' also returns when nothing is selected, so a bind or clear does not query with an empty
        ' customer.
        If ComboSearch.Busy(Cmb_Customers) OrElse Cmb_Customers.SelectedIndex < 0 Then Return
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_Customers.SelectedValue, "00:00:00", "23:59:00")
    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Try
            If gv_data.Rows.Count > 0 Then
                If e.RowIndex <> -1 Then
                    ' Loads the vouchers for the clicked row's customer. This differs from
                    ' DataSourceChanged, which uses the combo's customer.
                    SearchDetails(gv_data.Rows(e.RowIndex).Cells("Col_CustomerID").Value, Dtp_FromDate.Value, Dtp_ToDate.Value)
                End If
            Else

            End If
        Catch ex As Exception : Log_Error(Text, "gv_Data_CellClick", ex) : End Try
    End Sub
    ''' <summary>
    ''' The parameters are untyped and passed through as objects. The receipt vouchers are read for
    ''' the customer and range, then pruned to the chosen branch. Unlike the master grid, there is
    ''' no DocScope fallback when no branch is chosen.
    ''' </summary>
    Public Sub SearchDetails(CustID, FromDat, ToDate)
        Dim Obj_BR_ReceiptVouchers As New BR_ReceiptVouchers
        Dim Obj_DA_ReceiptVouchers As New DA_ReceiptVouchers
        Try

            Obj_BR_ReceiptVouchers.CustomerID = CustID
            Obj_BR_ReceiptVouchers.FromDate = DateTimeText.Combine(FromDat, "00:00:00")
            Obj_BR_ReceiptVouchers.ToDate = DateTimeText.CombineEnd(ToDate, "23:59")

            Dim Detaldt As DataTable = Obj_DA_ReceiptVouchers.SelectAllReceiptByCustID(Obj_BR_ReceiptVouchers)
            gv_DetailsInvoice.AutoGenerateColumns = False

            ' Same branch gate as the master grid: keep only the receipt
            ' vouchers (سند قبض) of the chosen branch.
            If SelectedBranch() > 0 AndAlso Detaldt.Columns.Contains("ID") Then
                ' The allowed receipt IDs are fetched once, then each voucher row is checked
                ' against that set while walking backwards so removals stay safe.
                Dim keepIds = DA_MasterInvoice.ReceiptIdsInBranch(SelectedBranch())
                For index As Integer = Detaldt.Rows.Count - 1 To 0 Step -1
                    If Not keepIds.Contains(ToInt(Detaldt.Rows(index)("ID"), 0)) Then
                        Detaldt.Rows.RemoveAt(index)
                    End If
                Next

                Detaldt.AcceptChanges()
            End If

            gv_DetailsInvoice.DataSource = Detaldt

        Catch ex As Exception : Log_Error(Text, "Search", ex) : End Try
    End Sub
    ''' <summary>
    ''' Every rebind of the master grid refreshes the voucher grid for the customer picked in the
    ''' list. An empty master grid leaves it as it was.
    ''' </summary>
    Private Sub gv_data_DataSourceChanged(sender As Object, e As EventArgs) Handles gv_data.DataSourceChanged
        If gv_data.Rows.Count > 0 Then
            ' Uses the combo's customer rather than a clicked row, so in all-customers mode the
            ' vouchers follow the combo value.
            SearchDetails(Cmb_Customers.SelectedValue, Dtp_FromDate.Value, Dtp_ToDate.Value)
        Else

        End If
    End Sub

    ''' <summary>Rebuild the 4 aggregate totals under the grid as a 2-row grid of
    ''' caption / amount pairs, with the print button in the last column. Values
    ''' stay in the existing labels so every existing assignment keeps working.</summary>
    Private Sub ArrangeTotals()
        Try
            ' The six columns are caption, amount, caption, amount, a stretching spacer, and a
            ' fixed-width column for the print button.
            Dim grid As New TableLayoutPanel With {
                .Dock = DockStyle.Fill, .ColumnCount = 6, .RowCount = 2, .Margin = New Padding(0)}
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))          ' caption
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130))     ' amount
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))          ' caption
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130))     ' amount
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))     ' spacer
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120))     ' print button
            grid.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
            grid.RowStyles.Add(New RowStyle(SizeType.Percent, 50))

            Dim place = Sub(cap As Control, value As Control, col As Integer, row As Integer)
                            ' Labels were positioned absolutely — reset them
                            ' before placing them into the grid.
                            GroupBox2.Controls.Remove(cap)
                            GroupBox2.Controls.Remove(value)
                            cap.Anchor = AnchorStyles.Right
                            cap.AutoSize = True
                            cap.Margin = New Padding(12, 0, 6, 0)
                            value.Anchor = AnchorStyles.Left Or AnchorStyles.Right
                            value.Margin = New Padding(0, 2, 6, 2)
                            grid.Controls.Add(cap, col, row)
                            grid.Controls.Add(value, col + 1, row)
                        End Sub
            ' Sales and receipts fill the first pair of columns, while returns and the wanted
            ' amount fill the second.
            place.Invoke(Label21, lbl_TotalCreditSales, 0, 0)
            place.Invoke(Label5, lbl_Cashed, 0, 1)
            place.Invoke(Label6, lbl_TotalDebitReturn, 2, 0)
            place.Invoke(Label7, lbl_WantedAmount, 2, 1)

            ' Move the print button into the grid's last column beside the totals.
            GroupBox2.Controls.Remove(Button4)
            Button4.Dock = DockStyle.Fill
            Button4.Margin = New Padding(6, 4, 6, 4)
            grid.Controls.Add(Button4, 5, 0)
            ' The print button spans both rows, so it is as tall as the whole totals block.
            grid.SetRowSpan(Button4, 2)

            GroupBox2.Controls.Add(grid)
            grid.BringToFront()

            ' Button2 keeps its click handler but shrinks to 1x1 at the top-left corner.
            Button2.Text = String.Empty
            Button2.TabStop = False
            Button2.Dock = DockStyle.None
            Button2.MinimumSize = New Drawing.Size(1, 1)
            Button2.Size = New Drawing.Size(1, 1)
            Button2.Location = New Point(0, 0)
            Button2.Visible = True

            ModernLayout.StatusBar(lbl_Error, 30)
        Catch ex As Exception : Log_Error(Name, "ArrangeTotals", ex) : End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        PrintStatementA4()
    End Sub

    ''' <summary>A branch filter added under the date controls.</summary>
    Private _branch As ComboBox
    Private Sub BuildBranchFilter()
        Try
            ' Add to PayType's own panel (absolute coords are parent-relative).
            Dim host As Control = Cmb_PayType.Parent
            _branch = New ComboBox With {
                .Name = "Cmb_StatementBranch",
                .DropDownStyle = ComboBoxStyle.DropDownList,
                .Width = 150,
                .Font = Cmb_PayType.Font,
                .RightToLeft = Cmb_PayType.RightToLeft}
            Dim cap As New Label With {
                .Text = UiText.T("الفرع"), .AutoSize = True,
                .Font = Label16.Font, .ForeColor = Label16.ForeColor,
                .BackColor = Color.Transparent}

            ' Restricts the table to the current branch when DocScope runs in CurrentBranch mode.
            Dim bt = AppSession.ReportBranchTable(DocScope.Mode = DocScope.ScopeMode.CurrentBranch)
            _branch.DisplayMember = "Name"
            _branch.ValueMember = "ID"
            _branch.DataSource = bt

            ' The default is the app's branch filter, or the session branch when that is not
            ' positive. It is applied only if that ID exists in the table, because an absent value
            ' cannot be selected.
            Dim defBranch As Integer = AppSession.GetDefaultBranchFilter()
            If defBranch <= 0 Then defBranch = DocScope.SessionBranch
            If defBranch > 0 AndAlso bt.Select("ID = " & defBranch).Length > 0 Then
                _branch.SelectedValue = defBranch
            End If
            ' With only one branch available, the combo is locked because there is nothing to
            ' choose.
            _branch.Enabled = bt.Rows.Count > 1

            host.Controls.Add(_branch)
            host.Controls.Add(cap)

            'Layout: branch goes under the dates (same left column); the caption
            'right-aligns to the label column. Stretch the panel down if needed.
            _branch.Width = Dtp_FromDate.Width
            ' The vertical gap copies the spacing between the customer combo and the from-date
            ' picker, with a minimum of 6. For example, a combo bottom of 40 and a picker top of
            ' 50 give a gap of 10, so a picker bottom of 75 puts the branch combo at 85.
            _branch.Location = New Point(Dtp_FromDate.Left, Dtp_FromDate.Bottom + Math.Max(6, Dtp_FromDate.Top - Cmb_Customers.Bottom))
            cap.Location = New Point(Label15.Right - cap.PreferredWidth, _branch.Top + Math.Max(0, (_branch.Height - cap.PreferredHeight) \ 2))
            _branch.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            cap.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            ' If the combo plus an 8-pixel margin runs past the host's client area, the host grows
            ' by exactly that overflow.
            Dim grow As Integer = _branch.Bottom + 8 - host.ClientSize.Height
            If grow > 0 Then host.Height += grow

            ' SelectionChangeCommitted fires only for user picks, so the programmatic
            ' SelectedValue above does not trigger a refill while the filter is being built.
            AddHandler _branch.SelectionChangeCommitted, Sub() FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_Customers.SelectedValue, "00:00:00", "23:59:00")
        Catch ex As Exception : Log_Error(Name, "BuildBranchFilter", ex) : End Try
    End Sub

    ''' <summary>
    ''' Before the filter exists, or when nothing is selected, this returns the session branch if it
    ''' is positive and -1 otherwise. A chosen branch the session cannot see is replaced by the
    ''' session branch. Any result of zero or below means no single-branch filter.
    ''' </summary>
    Private Function SelectedBranch() As Integer
        If _branch Is Nothing OrElse _branch.SelectedValue Is Nothing Then
            Return If(DocScope.SessionBranch > 0, DocScope.SessionBranch, -1)
        End If
        Dim id As Integer = ToInt(_branch.SelectedValue, -1)
        Return If(AppSession.CanSeeBranch(id), id, DocScope.SessionBranch)
    End Function

    Private Sub PrintStatementA4()
        Try
            Dim cust As Integer = ToInt(Cmb_Customers.SelectedValue, -1)
            Dim [from] As DateTime = DateTimeText.Combine(Dtp_FromDate.Value, "00:00:00")
            Dim toD As DateTime = DateTimeText.CombineEnd(Dtp_ToDate.Value, "23:59")

            ' Customer ledger: opening balance, then sales / returns / receipts
            ' with a running balance, filtered by the selected branch.
            Dim st = DA_MasterInvoice.CustomerStatement([from], toD, cust, 0, SelectedBranch())
            ' No ledger available: fall back to the plain report.
            If st Is Nothing Then
                ' The fallback report takes its dates and customer straight from the controls and
                ' applies no branch filter.
                GetInvoiceBySearchCustIDRpt(Dtp_FromDate.Value, Dtp_ToDate.Value)
                Return
            End If

            ' Resolve customer names for the "all customers" case.
            Dim names As New Dictionary(Of Integer, String)()
            ' The ID-to-name map comes from the customer combo's own table, so only customers
            ' listed there get a name on all-customer lines.
            Dim custDt = TryCast(Cmb_Customers.DataSource, DataTable)
            If custDt IsNot Nothing Then
                For Each r As DataRow In custDt.Rows
                    names(ToInt(r(Cmb_Customers.ValueMember), 0)) = Convert.ToString(r(Cmb_Customers.DisplayMember))
                Next
            End If

            ' DocType selects the caption by index, clamped to 0 through 3. Opening is 0, sale 1,
            ' return 2 and receipt 3, so for example a DocType of 7 prints as a receipt and a
            ' negative one as an opening.
            Dim types = {UiText.T("رصيد افتتاحي"), UiText.T("فاتورة مبيعات"), UiText.T("مرتجع مبيعات"), UiText.T("سند قبض")}
            Dim rows As New List(Of String())()
            Dim running As Decimal = 0, sumDebit As Decimal = 0, sumCredit As Decimal = 0
            For Each r As DataRow In st.Rows
                Dim docType As Integer = Convert.ToInt32(r("DocType"))
                Dim dr = Convert.ToDecimal(r("Debit"))
                Dim cr = Convert.ToDecimal(r("Credit"))
                ' The running balance includes the opening row, but the debit and credit sums skip
                ' it. For example, an opening of 100 debit, a sale of 500 debit and a receipt of
                ' 200 credit give balances of 100, 600 and 400, with totals of 500 and 200.
                running += dr - cr
                If docType > 0 Then            ' ledger movement, not the opening
                    sumDebit += dr
                    sumCredit += cr
                End If
                Dim who As String = ""
                ' The customer column is filled only in all-customers mode and only for movement
                ' rows. An unknown ID leaves it empty.
                If cust = -1 AndAlso docType > 0 Then names.TryGetValue(ToInt(r("CustomerID"), 0), who)
                rows.Add({If(IsDBNull(r("DocDate")), "", CDate(r("DocDate")).ToString("yyyy/MM/dd HH:mm")),
                          types(Math.Max(0, Math.Min(3, docType))),
                          If(IsDBNull(r("DocNo")), "", Convert.ToString(r("DocNo"))),
                          who, dr.ToString("N3"), cr.ToString("N3"), running.ToString("N3")})
            Next
            ' The closing row repeats the final running balance next to the movement totals.
            rows.Add({"", UiText.T("الإجمالي"), "", "", sumDebit.ToString("N3"), sumCredit.ToString("N3"), running.ToString("N3")})

            Dim title As String = UiText.T("كشف حساب عميل") & If(cust = -1, "", "  —  " & Cmb_Customers.Text)
            ' The branch part of the subtitle is added only when the branch filter was built.
            Dim [sub] As String = UiText.T("من") & " " & Dtp_FromDate.Value.ToString("yyyy/MM/dd") & "  " & UiText.T("إلى") & " " & Dtp_ToDate.Value.ToString("yyyy/MM/dd") & If(_branch IsNot Nothing, "   ·   " & UiText.T("الفرع") & ": " & _branch.Text, "")
            ' The seven headers line up with the seven cells of every row added above.
            CrystalTable.Show(Me, title, [sub],
                New String() {UiText.T("التاريخ"), UiText.T("البيان"), UiText.T("رقم المستند"), UiText.T("العميل"), UiText.T("مدين"), UiText.T("دائن"), UiText.T("الرصيد")}, rows)
        Catch ex As Exception : Log_Error(Name, "PrintStatementA4", ex) : End Try
    End Sub
    ''' <summary>
    ''' The fromDate and ToDate parameters are only written into each row for display. The query
    ''' itself uses the raw picker values and the combo's customer.
    ''' </summary>
    Public Sub GetInvoiceBySearchCustIDRpt(fromDate, ToDate)
        Obj_DA_MasterInvoice = New DA_MasterInvoice
        Obj_BR_MasterInvoice = New BR_MasterInvoice


        Obj_BR_MasterInvoice.FromDate = Dtp_FromDate.Value
        Obj_BR_MasterInvoice.ToDate = Dtp_ToDate.Value
        Obj_BR_MasterInvoice.CustomerID = Cmb_Customers.SelectedValue

        Dim ds As DataSet = Obj_DA_MasterInvoice.GetInvoiceBySearchCustIDRpt(Obj_BR_MasterInvoice)

        ' When the query returns no rows, no report window opens at all.
        If ds.Tables(0).Rows.Count > 0 Then
            Dim Obj_DS_Sales As New DS_Sales
            Dim objReport
            Dim Frm As Frm_Reports
            For i = 0 To ds.Tables(0).Rows.Count - 1
                ' Each source row is copied column by column into a new InvByCust row, so the two
                ' schemas must share these column names.
                Dim invoiceRow As DataRow = Obj_DS_Sales.Tables("InvByCust").Rows.Add()

                invoiceRow("InvoiceID") = ds.Tables(0).Rows(i)("InvoiceID")
                invoiceRow("InvoiceDate") = ds.Tables(0).Rows(i)("InvoiceDate")
                invoiceRow("InvoiceTime") = ds.Tables(0).Rows(i)("InvoiceTime")
                invoiceRow("PrintNo") = ds.Tables(0).Rows(i)("PrintNo")
                invoiceRow("UserID") = ds.Tables(0).Rows(i)("UserID")
                invoiceRow("PointNo") = ds.Tables(0).Rows(i)("PointNo")
                invoiceRow("CompanyID") = ds.Tables(0).Rows(i)("CompanyID")
                invoiceRow("BranchID") = ds.Tables(0).Rows(i)("BranchID")
                invoiceRow("StoreID") = ds.Tables(0).Rows(i)("StoreID")
                invoiceRow("CustomerID") = ds.Tables(0).Rows(i)("CustomerID")
                invoiceRow("Year") = ds.Tables(0).Rows(i)("Year")
                invoiceRow("PayTypeID") = ds.Tables(0).Rows(i)("PayTypeID")
                invoiceRow("TotalValue") = ds.Tables(0).Rows(i)("TotalValue")

                invoiceRow("PayValue") = ds.Tables(0).Rows(i)("PayValue")
                invoiceRow("PointValue") = ds.Tables(0).Rows(i)("PointValue")
                invoiceRow("TotalTax") = ds.Tables(0).Rows(i)("TotalTax")
                invoiceRow("TotalDiscount") = ds.Tables(0).Rows(i)("TotalDiscount")
                invoiceRow("Recycle") = ds.Tables(0).Rows(i)("Recycle")
                invoiceRow("InvoiceType") = ds.Tables(0).Rows(i)("InvoiceType")

                invoiceRow("Cash") = ds.Tables(0).Rows(i)("Cash")
                invoiceRow("Visa") = ds.Tables(0).Rows(i)("Visa")
                invoiceRow("Credit") = ds.Tables(0).Rows(i)("Credit")

                invoiceRow("UserName") = ds.Tables(0).Rows(i)("UserName")
                invoiceRow("CustomerName") = ds.Tables(0).Rows(i)("CustomerName")
                invoiceRow("PayName") = ds.Tables(0).Rows(i)("PayName")
                invoiceRow("CoinType") = ds.Tables(0).Rows(i)("CoinType")

                invoiceRow("fromDate") = fromDate
                invoiceRow("ToDate") = ToDate


            Next
            ' The filled dataset feeds CR_CreditStatment, which is shown in a maximized, non-modal
            ' report window.
            objReport = New CR_CreditStatment
            objReport.SetDataSource(Obj_DS_Sales)
            Frm = New Frm_Reports
            Frm.CRV_Print.ReportSource = objReport
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        PrintStatementA4()
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub


    Private Sub gv_data_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellDoubleClick
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Dim FrmDetails As New Frm_InvoiceDetails
        ' Uses CurrentRow rather than e.RowIndex. After a click the two normally point to the same
        ' row.
        FrmDetails.IDDetails = gv_data.CurrentRow.Cells("Col_InvoiceID").Value
        FrmDetails.Show()
    End Sub

    Private Sub btn_Keyboard_Click(sender As Object, e As EventArgs) Handles btn_Keyboard.Click
        ' Hides the on-screen keyboard and then shows it again, so the button always brings up a
        ' fresh instance.
        Keyboard_Hide()
        Keyboard_Show()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Reruns the query with the current filters without changing any of them.
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_Customers.SelectedValue, "00:00:00", "23:59:00")
    End Sub

    Private Sub Cmb_PayType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_PayType.SelectedIndexChanged
        ' Also fires while FillPaymentType binds the list and preselects Credit, which adds more
        ' refills during Load.
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_Customers.SelectedValue, "00:00:00", "23:59:00")
    End Sub

End Class
