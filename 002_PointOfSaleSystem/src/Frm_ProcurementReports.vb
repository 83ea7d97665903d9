' Shows four procurement reports in one grid, picked with tab buttons and filtered by a date range
' and the session branch. A tab click, the Show button, the table's refresh request and the form's
' Load event all go through LoadReport. LoadReport shows a skeleton and runs the query on a
' background thread, then marshals the result back to OnLoaded on the UI thread. OnLoaded shows an
' error panel, an empty panel or the table, rebuilding the columns for the report type.
' OnCellFormatting reads each column's Tag as its format and colours some columns. `_current` and
' `_loading` carry the state shared between the click handlers and the load callback.
Option Explicit On

Imports System.Windows.Forms

''' <summary>
''' Procurement analytics: supplier performance, open orders,
''' approval cycle and purchases-by-item.
''' </summary>
Public Class Frm_ProcurementReports
    Inherits Form

    ''' <summary>
    ''' `_table`, `_skeleton` and `_empty` share the body panel, and LoadReport and OnLoaded switch
    ''' between them with Visible and BringToFront.
    ''' </summary>
    Private ReadOnly _table As New DataTablePanel()
    Private ReadOnly _tabs As New FlowLayoutPanel()
    Private ReadOnly _from As New DateTimePicker()
    Private ReadOnly _to As New DateTimePicker()
    Private ReadOnly _empty As New EmptyStatePanel()
    Private ReadOnly _skeleton As New SkeletonPanel()
    ''' <summary>
    ''' Keyed by report type and case-insensitive, matching the OrdinalIgnoreCase checks in
    ''' HighlightTabs and OnLoaded.
    ''' </summary>
    Private ReadOnly _buttons As New Dictionary(Of String, Button)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Report key of the selected tab. The default equals the first key added in BuildUi, so that
    ''' tab starts highlighted and loads first. Only the four keys handled in BuildColumns produce
    ''' columns.
    ''' </summary>
    Private _current As String = "SupplierPerformance"
    ''' <summary>
    ''' True from the start of LoadReport until OnLoaded runs. Both run on the UI thread, so the
    ''' flag is only touched there.
    ''' </summary>
    Private _loading As Boolean = False

    Public Sub New()
        ' The language is set before BuildUi because BuildUi reads LanguageID to choose the
        ' right-to-left layout.
        If My.Settings.LanguagID = Global_ZALDAFEN.enuLanguage.Arabic Then
            LanguageID = Global_ZALDAFEN.enuLanguage.Arabic
        Else
            LanguageID = Global_ZALDAFEN.enuLanguage.English
        End If
        BuildUi()
        ModernRtl.ApplyArabicLogic(Me)
        ' The first load waits for the Load event, when the window handle exists, which the
        ' worker's Invoke call needs.
        AddHandler MyBase.Load, AddressOf Me.LoadReport
    End Sub

    Private Sub BuildUi()
        Me.Text = UiText.T("تقارير المشتريات")
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.WindowState = FormWindowState.Maximized
        Me.MinimumSize = New Size(1080, 660)
        Me.BackColor = ModernTheme.Canvas

        Dim rtl = (LanguageID = Global_ZALDAFEN.enuLanguage.Arabic)
        Me.RightToLeft = If(rtl, RightToLeft.Yes, RightToLeft.No)
        Me.RightToLeftLayout = rtl

        ' The height of 112 fits the 44-pixel tab row, the 40-pixel filter rail and 20 pixels of
        ' vertical padding.
        Dim strip As New Panel() With {.Dock = DockStyle.Top, .Height = 112, .BackColor = ModernTheme.Surface, .Padding = New Padding(16, 12, 16, 8)}

        ' With wrapping off and AutoScroll on, the tabs stay on one row and scroll sideways when
        ' the form is narrow.
        _tabs.Dock = DockStyle.Top : _tabs.Height = 44 : _tabs.WrapContents = False : _tabs.AutoScroll = True
        _tabs.Margin = New Padding(0) : _tabs.Padding = New Padding(0)
        ' Call order fixes the button order. Each call also re-runs the highlight so the default
        ' tab is styled from the start.
        AddTab("SupplierPerformance", UiText.T("أداء الموردين"))
        AddTab("OpenOrders", UiText.T("أوامر لم تصل بعد"))
        AddTab("ApprovalCycle", UiText.T("زمن دورة الموافقة"))
        AddTab("ByItem", UiText.T("المشتريات حسب الصنف"))

        ' filter rail
        Dim rail As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 40, .WrapContents = False, .BackColor = Color.Transparent,
                                                .Padding = New Padding(0, 8, 0, 0), .Margin = New Padding(0)}
        Dim lblFrom As New Label() With {.Text = UiText.T("من"), .Font = ModernTheme.CaptionFont, .ForeColor = ModernTheme.TextSecondary, .AutoSize = False, .Size = New Size(34, 26), .Margin = New Padding(0, 2, 4, 0), .TextAlign = ContentAlignment.MiddleCenter}
        _from.Format = DateTimePickerFormat.[Short] : _from.Size = New Size(140, 26) : _from.Margin = New Padding(0, 2, 14, 0)
        ' The range defaults to the last twelve months. LoadReport uses only the date part of both
        ' pickers.
        _from.Value = DateTime.Today.AddMonths(-12)
        Dim lblTo As New Label() With {.Text = UiText.T("إلى"), .Font = ModernTheme.CaptionFont, .ForeColor = ModernTheme.TextSecondary, .AutoSize = False, .Size = New Size(34, 26), .Margin = New Padding(0, 2, 4, 0), .TextAlign = ContentAlignment.MiddleCenter}
        _to.Format = DateTimePickerFormat.[Short] : _to.Size = New Size(140, 26) : _to.Margin = New Padding(0, 2, 18, 0)
        _to.Value = DateTime.Today
        Dim btnGo As New Button() With {.Text = UiText.T("عرض"), .Size = New Size(96, 28), .Margin = New Padding(0, 1, 0, 0), .FlatStyle = FlatStyle.Flat,
                                        .BackColor = ModernTheme.Accent, .ForeColor = Color.White, .Font = ModernTheme.CaptionFont, .Cursor = Cursors.Hand}
        btnGo.FlatAppearance.BorderSize = 0
        ' Show runs the current tab's report with the picked dates. While a load is running, a
        ' Show click on the same tab is dropped, because OnLoaded restarts only when the tab
        ' differs.
        AddHandler btnGo.Click, AddressOf Me.LoadReport
        rail.Controls.AddRange(New Control() {lblFrom, _from, lblTo, _to, btnGo})
        strip.Controls.Add(rail)
        ' Top-docked controls added later dock first, so `_tabs` sits above the rail even though
        ' it is added after it.
        strip.Controls.Add(_tabs)

        Dim body As New Panel() With {.Dock = DockStyle.Fill, .Padding = New Padding(12), .BackColor = ModernTheme.Canvas}
        _skeleton.Rows = 8 : _skeleton.Visible = False
        ' OnLoaded overwrites Title and Description on failure, so the no-data path sets both
        ' again.
        _empty.Glyph = "▤" : _empty.Title = UiText.T("لا توجد بيانات في هذه الفترة") : _empty.Description = UiText.T("وسّع نطاق التاريخ أو تأكّد من وجود مستندات مشتريات.") : _empty.ActionText = "" : _empty.Visible = False
        body.Controls.Add(_table)
        body.Controls.Add(_skeleton)
        body.Controls.Add(_empty)
        ' A refresh from the table passes the same in-progress guard as the other triggers.
        AddHandler _table.RefreshRequested, AddressOf Me.LoadReport
        Me.Controls.Add(body)
        ' Added last so it docks first at the top, leaving `body` to fill the rest of the form.
        Me.Controls.Add(strip)
        ScreenChrome.AddExitButton(Me, Nothing)
    End Sub

    Private Sub AddTab(ByVal key As String, ByVal caption As String)
        Dim b As New Button() With {.Text = caption, .Size = New Size(180, 36), .Margin = New Padding(0, 0, 8, 0), .FlatStyle = FlatStyle.Flat, .Font = ModernTheme.BodyFont, .Cursor = Cursors.Hand}
        b.FlatAppearance.BorderColor = ModernTheme.Border
        ' The lambda captures this call's `key`, so each button selects its own report before
        ' highlighting and loading.
        AddHandler b.Click, Sub()
                                _current = key
                                HighlightTabs()
                                LoadReport()
                            End Sub
        _buttons(key) = b
        _tabs.Controls.Add(b)
        HighlightTabs()
    End Sub

    ''' <summary>
    ''' The active tab gets the accent background, white text and bold font. Every other button is
    ''' reset to the plain style.
    ''' </summary>
    Private Sub HighlightTabs()
        For Each kv In _buttons
            Dim active = String.Equals(kv.Key, _current, StringComparison.OrdinalIgnoreCase)
            kv.Value.BackColor = If(active, ModernTheme.Accent, ModernTheme.Surface)
            kv.Value.ForeColor = If(active, Color.White, ModernTheme.TextPrimary)
            kv.Value.Font = If(active, ModernTheme.BodyBoldFont, ModernTheme.BodyFont)
        Next
    End Sub

    ' ----- data -----

    Private Sub LoadReport()
        ' A request made while a load is still running is dropped, not queued. A tab click has
        ' already changed _current, so OnLoaded starts the load for the new tab when this one ends.
        If _loading Then Return
        ' The flag is set before any await point, so the guard takes effect for every later
        ' trigger until OnLoaded clears it.
        _loading = True
        _skeleton.Visible = True : _skeleton.BringToFront()
        _empty.Visible = False
        _table.Visible = False
        ' The tab, dates and branch are copied on the UI thread before the thread starts. The
        ' worker then never reads controls, and a later tab change cannot alter this request.
        Dim type = _current
        Dim fromD = _from.Value.Date, toD = _to.Value.Date, branch = AppSession.BranchFilter
        Dim worker As New System.Threading.Thread(Sub()
                                                      ' Any query exception becomes a message string, so
                                                      ' OnLoaded handles success and failure in one place.
                                                      Dim rs As DataTable = Nothing, failure As String = Nothing
                                                      Try
                                                          rs = New DA_POS.DA_ProcurementReports().Run(type, fromD, toD, branch)
                                                      Catch ex As Exception
                                                          failure = ex.Message
                                                      End Try
                                                      Try
                                                          ' Invoke blocks the worker until OnLoaded finishes
                                                          ' on the UI thread. If Invoke itself throws, the
                                                          ' thread ends and nothing is updated.
                                                          Invoke(CType(Sub() OnLoaded(type, rs, failure), Action))
                                                      Catch
                                                      End Try
                                                  End Sub)
        ' A background thread does not keep the process alive if the app closes mid-query.
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub OnLoaded(ByVal type As String, ByVal data As DataTable, ByVal failure As String)
        ' The flag is cleared first so the reload below gets past the guard in LoadReport.
        _loading = False
        ' Example: OpenOrders is clicked while SupplierPerformance is loading. The
        ' SupplierPerformance result is discarded and an OpenOrders load starts, with the skeleton
        ' left showing.
        If Not String.Equals(type, _current, StringComparison.OrdinalIgnoreCase) Then
            LoadReport()
            Return
        End If
        _skeleton.Visible = False
        If failure IsNot Nothing Then
            ' The exception message becomes the panel description and is logged with the report
            ' type.
            _empty.Title = UiText.T("تعذّر تحميل التقرير") : _empty.Description = failure : _empty.Visible = True : _empty.BringToFront()
            PublicFunctions.Log_Error(Me.Text, "LoadReport:" & type, failure)
            Return
        End If
        ' A null table and a zero-row table both show the empty panel, with the default texts
        ' restored.
        If data Is Nothing OrElse data.Rows.Count = 0 Then
            _empty.Title = UiText.T("لا توجد بيانات في هذه الفترة") : _empty.Description = UiText.T("وسّع نطاق التاريخ أو تأكّد من وجود مستندات مشتريات.") : _empty.Visible = True : _empty.BringToFront()
            Return
        End If
        ' Columns are rebuilt before Bind because AutoGenerateColumns is off, so only
        ' DataPropertyName links fields to columns.
        BuildColumns(type)
        ' Each report type gets its own key.
        _table.StorageKey = "procrep_" & type
        _table.Bind(data)
        _table.Visible = True : _table.BringToFront()
    End Sub

    Private Sub BuildColumns(ByVal type As String)
        Dim grid = _table.Grid
        grid.AutoGenerateColumns = False
        ' Columns are cleared on every load, so each report shows only its own columns.
        grid.Columns.Clear()
        Select Case type
            Case "SupplierPerformance"
                Col(grid, "SupplierName", UiText.T("المورّد"), 22)
                Col(grid, "Orders", UiText.T("عدد الأوامر"), 11)
                Col(grid, "TotalValue", UiText.T("إجمالي القيمة"), 15, "N2")
                Col(grid, "OnTimeRate", UiText.T("الالتزام بالموعد %"), 14, "N1")
                Col(grid, "AvgDelayDays", UiText.T("متوسّط التأخير (يوم)"), 14, "N1")
                Col(grid, "OpenOrders", UiText.T("أوامر مفتوحة"), 12)
                Col(grid, "OverdueOrders", UiText.T("متأخرة"), 12)
            Case "OpenOrders"
                Col(grid, "InvoiceID", UiText.T("رقم الأمر"), 10)
                Col(grid, "InvoiceDate", UiText.T("التاريخ"), 12, "date")
                Col(grid, "SupplierName", UiText.T("المورّد"), 20)
                Col(grid, "BranchName", UiText.T("الفرع"), 13)
                Col(grid, "TotalValue", UiText.T("القيمة"), 13, "N2")
                Col(grid, "ExpectedDeliveryDate", UiText.T("التسليم المتوقّع"), 14, "date")
                Col(grid, "DaysLate", UiText.T("أيام التأخير"), 11)
                Col(grid, "ReceivedPercent", UiText.T("المستلم %"), 11, "N1")
            Case "ApprovalCycle"
                Col(grid, "DocTypeName", UiText.T("نوع المستند"), 20)
                Col(grid, "Submitted", UiText.T("أُرسل للموافقة"), 15)
                Col(grid, "Approved", UiText.T("معتمد"), 12)
                Col(grid, "Rejected", UiText.T("مرفوض"), 12)
                Col(grid, "StillPending", UiText.T("ما زال معلّقاً"), 15)
                Col(grid, "AvgHoursToDecision", UiText.T("متوسّط ساعات البتّ"), 16, "N1")
                Col(grid, "MaxHoursToDecision", UiText.T("أطول انتظار (ساعة)"), 16)
            Case "ByItem"
                Col(grid, "ProductBarcode", UiText.T("الباركود"), 14)
                Col(grid, "ProductName", UiText.T("الصنف"), 26)
                Col(grid, "TotalQty", UiText.T("الكمية"), 12, "N2")
                Col(grid, "TotalValue", UiText.T("إجمالي القيمة"), 16, "N2")
                Col(grid, "AvgPrice", UiText.T("متوسّط السعر"), 14, "N2")
                Col(grid, "LastPrice", UiText.T("آخر سعر"), 12, "N2")
                Col(grid, "Invoices", UiText.T("عدد الفواتير"), 12)
        End Select
        ' Removing before adding keeps exactly one subscription, though BuildColumns runs on every
        ' successful load.
        RemoveHandler grid.CellFormatting, AddressOf OnCellFormatting
        AddHandler grid.CellFormatting, AddressOf OnCellFormatting
    End Sub

    ''' <summary>
    ''' The column name `Col_` plus the field is what OnCellFormatting switches on. Tag holds `""`,
    ''' `"date"` or a numeric format. `weight` is a relative FillWeight, not pixels.
    ''' </summary>
    Private Shared Sub Col(ByVal grid As DataGridView, ByVal field As String, ByVal header As String, ByVal weight As Integer, Optional ByVal format As String = "")
        Dim c As New DataGridViewTextBoxColumn()
        c.Name = "Col_" & field : c.DataPropertyName = field
        c.HeaderText = header : c.FillWeight = weight
        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        c.Tag = format
        grid.Columns.Add(c)
    End Sub

    Private Sub OnCellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
        Dim grid = DirectCast(sender, DataGridView)
        ' Negative indexes are header cells, so they are left alone.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        Dim col = grid.Columns(e.ColumnIndex)
        Dim fmt = Convert.ToString(col.Tag)
        ' Null and DBNull show a grey dash and skip the colour rules.
        If e.Value Is Nothing OrElse IsDBNull(e.Value) Then
            e.Value = "—" : e.CellStyle.ForeColor = ModernTheme.TextSecondary : e.FormattingApplied = True
            Return
        End If
        ' A value that fails conversion keeps its raw display. For example, 1234.5 with N2 shows
        ' as 1,234.50 with the culture's separators.
        Try
            If fmt = "date" Then
                e.Value = Convert.ToDateTime(e.Value).ToString("yyyy/MM/dd") : e.FormattingApplied = True
            ElseIf fmt.Length > 0 Then
                e.Value = Convert.ToDouble(e.Value).ToString(fmt) : e.FormattingApplied = True
            End If
        Catch ex As Exception
        End Try
        Select Case col.Name
            Case "Col_OnTimeRate"
                Try
                    ' The bound value is read from the row rather than from `e.Value`, which may
                    ' already be a formatted string. For example, 90 and above is Success, 85 is
                    ' Warning, and 69.9 is Danger.
                    Dim r = Convert.ToDouble(grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    e.CellStyle.ForeColor = If(r >= 90, ModernTheme.Success, If(r >= 70, ModernTheme.Warning, ModernTheme.Danger))
                    e.CellStyle.Font = ModernTheme.BodyBoldFont
                Catch ex As Exception
                End Try
            Case "Col_OverdueOrders", "Col_DaysLate"
                Try
                    ' Any positive count or delay turns red and bold, while zero keeps the default
                    ' style.
                    If Convert.ToDouble(grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) > 0 Then
                        e.CellStyle.ForeColor = ModernTheme.Danger : e.CellStyle.Font = ModernTheme.BodyBoldFont
                    End If
                Catch ex As Exception
                End Try
            Case "Col_StillPending"
                Try
                    ' Any positive pending count is shown in bold warning colour.
                    If Convert.ToDouble(grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) > 0 Then
                        e.CellStyle.ForeColor = ModernTheme.Warning : e.CellStyle.Font = ModernTheme.BodyBoldFont
                    End If
                Catch ex As Exception
                End Try
        End Select
    End Sub

End Class
