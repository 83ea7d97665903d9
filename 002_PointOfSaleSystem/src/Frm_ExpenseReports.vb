' Runs the expense report screen: one-time layout work builds a filter band (dates, expense type
' and, for multi-branch users, a branch picker), a styled grid and a bottom totals bar. Every
' filter change calls FillReport, which queries DA_AddExpense.GetReport, binds the first result
' table to the grid and sums ExpenseValue into lblTotal. The loaded DataSet is kept in DT and
' reused by the print button. _branch.Visible is the shared switch: it decides the branch filter
' value, whether the branch column shows, and which print path runs.
Imports SELNOLOR
Public Partial Class Frm_ExpenseReports

#Region "عملية تصميم الشاشة"
    '===============================================================
    ' عملية تصميم الشاشة
    '===============================================================

    ' تهيئة تصميم الشاشة
    Private ReadOnly _countValue As New System.Windows.Forms.Label With {.Text = "0"}

    ''' <summary>
    ''' Its Visible flag doubles as the multi-branch switch read by ManyBranches, BranchList,
    ''' BuildExpenseGrid and the print handler.
    ''' </summary>
    Friend ReadOnly _branch As New System.Windows.Forms.ComboBox With {.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .Width = 180}
    ''' <summary>
    ''' Created in BuildBranchFilter; stays Nothing if that method fails first, so readers check it
    ''' before use.
    ''' </summary>
    Friend _branchMulti As MultiFilter
    ''' <summary>
    ''' Bound to the BranchName column of the report table and inserted into the grid by
    ''' BuildExpenseGrid.
    ''' </summary>
    Private ReadOnly _colBranch As New System.Windows.Forms.DataGridViewTextBoxColumn With {.Name = "Col_Branch", .DataPropertyName = "BranchName", .ReadOnly = True}

    ''' <summary>
    ''' True only when BuildBranchFilter saw more than two branch rows and did not fail; the print
    ''' handler uses it to choose the tabular output.
    ''' </summary>
    Friend ReadOnly Property ManyBranches As Boolean
        Get
            Return _branch.Visible
        End Get
    End Property

    Private Sub BuildBranchFilter()
        Try
            Dim branchTable = AppSession.ReportBranchTable(True)
            ' With two rows or fewer the picker stays hidden, so BranchList returns an empty
            ' string and the form acts as a single-branch report.
            _branch.Visible = branchTable.Rows.Count > 2
            _branch.DisplayMember = "Name"
            _branch.ValueMember = "ID"
            _branch.DataSource = branchTable
            ' Preselects the session branch only when that ID exists in the table, otherwise the
            ' combo keeps its default first row.
            If AppSession.BranchID > 0 AndAlso branchTable.Select("ID = " & AppSession.BranchID).Length > 0 Then _branch.SelectedValue = AppSession.BranchID
            ' The multi-select button wraps the same combo, and its visibility follows it.
            _branchMulti = New MultiFilter(_branch, UiText.T("اختيار الفروع"), UiText.T("فرع"))
            _branchMulti.Button.Visible = _branch.Visible
            _branchMulti.Button.Size = New System.Drawing.Size(36, 30)
            ' تغيير تركيبة الفروع يعيد ملء التقرير
            AddHandler _branchMulti.Changed, Sub() FillReport(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_ExpenseID.SelectedValue)
            ' SelectionChangeCommitted is raised only by user choices, so the programmatic
            ' DataSource and SelectedValue assignments above do not trigger a report load.
            AddHandler _branch.SelectionChangeCommitted,
                       Sub() FillReport(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_ExpenseID.SelectedValue)
        Catch ex As Exception
            ' On failure the picker is hidden, so the rest of the form falls back to single-branch
            ' behaviour.
            Log_Error(Name, "BuildBranchFilter", ex)
            _branch.Visible = False
        End Try
    End Sub

    ''' <summary>فرع واحد أو قائمة (MultiFilter) للتقارير.</summary>
    Friend Function BranchList() As String
        ' Precedence: hidden picker gives "", a non-empty multi-selection list wins, else the
        ' single selected ID. Example: value 3 with no list gives "3"; value 0 or a non-numeric
        ' value (ToInt gives -1) gives "".
        If Not _branch.Visible Then Return ""
        Dim s = If(_branchMulti Is Nothing, "", _branchMulti.ListValue)
        If s <> "" Then Return s
        Dim bid = ToInt(_branch.SelectedValue, -1)
        Return If(bid > 0, bid.ToString(), "")
    End Function

    ''' <summary>
    ''' Set on the first call so the controls, handlers and totals bar are built only once.
    ''' </summary>
    Private _expDesignApplied As Boolean

    Friend Sub ApplyModernDesign()
        If _expDesignApplied Then Exit Sub
        _expDesignApplied = True
        Try
            Me.SuspendLayout()
            Me.Text = UiText.T("تقرير المصاريف")
            If Label16 IsNot Nothing Then Label16.Text = UiText.T("تقرير المصاريف")
            ' Filters must be built first because BuildBranchFilter sets _branch.Visible, which
            ' BuildExpenseGrid reads for the branch column.
            BuildExpenseFilters()
            BuildExpenseGrid()
            BuildExpenseTotals()
            Me.ResumeLayout(True)
        Catch ex As Exception
            Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    Private Sub BuildExpenseFilters()
        If GroupBox5 Is Nothing Then Exit Sub
        ModernLayout.NormalizeCardBand(GroupBox5)
        GroupBox5.Dock = DockStyle.Top
        GroupBox5.Height = 86
        GroupBox5.Padding = New Padding(12, 18, 12, 8)
        ' شريحة الإجمالي منتقلة إلى بطاقة البيانات العائمة
        If Label3 IsNot Nothing Then GroupBox5.Controls.Remove(Label3)
        If lblTotal IsNot Nothing Then GroupBox5.Controls.Remove(lblTotal)
        ' شريط الفروع: إدخال قيمة الفرع فقط (تُكمّل بقية الحقول)
        BuildBranchFilter()
        ' Four field columns when the branch picker shows, three otherwise.
        Dim g = ModernLayout.FieldGrid(If(_branch.Visible, 4, 3), 1, 38, True)
        g.Dock = DockStyle.Fill
        ModernLayout.Place(g, 0, 0, Label10, Dtp_FromDate)
        ModernLayout.Place(g, 1, 0, Label1, Dtp_ToDate)
        ModernLayout.Place(g, 2, 0, Label2, Cmb_ExpenseID)
        If _branch.Visible Then
            Dim bp As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoSize = True,
                                                  .WrapContents = False, .Margin = New Padding(0)}
            bp.Controls.Add(_branch)
            bp.Controls.Add(_branchMulti.Button)
            ModernLayout.Place(g, 3, 0, New Label With {.Text = UiText.T("الفرع")}, bp)
        End If
        If Label2 IsNot Nothing Then Label2.ForeColor = ModernTheme.TextPrimary
        GroupBox5.Controls.Add(g)
        ' Index 0 puts the grid at the front of the z-order, so it is docked last and fills the
        ' space left inside the group box.
        ModernLayout.SetChildIndexSafe(g, 0)
    End Sub

    Private Sub BuildExpenseGrid()
        If GroupBox4 Is Nothing OrElse gv_data Is Nothing Then Exit Sub
        GroupBox4.Dock = DockStyle.Fill
        GroupBox4.Text = String.Empty
        GroupBox4.Padding = New Padding(8, 6, 8, 6)
        gv_data.Dock = DockStyle.Fill
        gv_data.AutoGenerateColumns = False
        ' عمود الفرع (يظهر لمستخدمي الفرع المتعدّد)
        _colBranch.HeaderText = UiText.T("الفرع")
        _colBranch.Visible = _branch.Visible
        ' Contains prevents a second insert; Math.Min keeps the index valid when the grid has
        ' fewer than two columns.
        If Not gv_data.Columns.Contains(_colBranch.Name) Then _
            gv_data.Columns.Insert(
                Math.Min(2, gv_data.Columns.Count), _colBranch)
        SetWeight(_colBranch, 16)
        Try
            ' Skinning errors are swallowed; the grid keeps the sizing set below either way.
            ModernSkin.SkinGrid(gv_data)
        Catch
        End Try
        gv_data.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        gv_data.RowTemplate.Height = 32
        gv_data.ColumnHeadersHeight = 40
        gv_data.DefaultCellStyle.Padding = New Padding(8, 3, 8, 3)
        ModernTheme.EnableDoubleBuffer(gv_data)
        ' Fill weights are relative: 28, 16, 16 and 40 plus 16 for the branch column share the
        ' width proportionally, each at least 80 pixels wide.
        SetWeight(Col_ExpenseType, 28) : SetWeight(Col_ExpenseValue, 16)
        SetWeight(Col_DateExpense, 16) : SetWeight(Col_Note, 40)
        If Col_ExpenseValue IsNot Nothing Then
            ' Three decimals match the "N3" format used for lblTotal and the printed rows.
            Col_ExpenseValue.DefaultCellStyle.Format = "N3"
            Col_ExpenseValue.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End If
        If Col_DateExpense IsNot Nothing Then
            Col_DateExpense.DefaultCellStyle.Format = "yyyy-MM-dd"
            Col_DateExpense.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End If
        ' Refreshes the count label after every rebinding done by FillReport.
        AddHandler gv_data.DataBindingComplete, Sub() _countValue.Text = gv_data.Rows.Count.ToString("#,0")
    End Sub

    ''' <summary>
    ''' Ignores Nothing columns so designer columns can be absent without failing.
    ''' </summary>
    Private Shared Sub SetWeight(ByVal c As DataGridViewColumn, ByVal weight As Single)
        If c Is Nothing Then Exit Sub
        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        c.FillWeight = weight
        c.MinimumWidth = 80
    End Sub

    Private Sub BuildExpenseTotals()
        ' ─── شريط الإجماليات السفلي: إجمالي المبلغ (ممتلئ) | عدد السندات ───
        Dim bar As New Panel With {.Dock = DockStyle.Bottom, .Height = 86,
                                   .Padding = New Padding(10, 8, 10, 8), .BackColor = ModernTheme.Canvas}
        ' Only cells 0 and 1 receive tiles; the 35% third column stays empty.
        Dim t As TableLayoutPanel = ModernLayout.Table(3, 1)
        t.Dock = DockStyle.Fill
        t.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 40))
        t.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25))
        t.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 35))
        t.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        If Label3 IsNot Nothing Then Label3.Text = UiText.T("مجموع المصاريف")
        t.Controls.Add(Tile(Label3, lblTotal, ModernTheme.Warning), 0, 0)
        t.Controls.Add(Tile(New Label With {.Text = UiText.T("عدد السندات")}, _countValue, ModernTheme.TextPrimary), 1, 0)
        bar.Controls.Add(t)
        Me.Controls.Add(bar)
        ' The bar goes to index 0 first, then GroupBox4 on top of it, so the Fill-docked group box
        ' is laid out after the bottom bar and takes only the remaining height.
        ModernLayout.SetChildIndexSafe(bar, 0)
        If GroupBox4 IsNot Nothing Then ModernLayout.SetChildIndexSafe(GroupBox4, 0)
    End Sub

    Private Shared Function Tile(ByVal caption As Label, ByVal value As Label,
                                 ByVal tone As Color) As Control
        Dim p As New Panel With {.Dock = DockStyle.Fill, .Margin = New Padding(4, 2, 4, 2),
                                 .BackColor = ModernTheme.Mix(ModernTheme.Surface, tone, 0.08F)}
        If value IsNot Nothing Then
            value.Dock = DockStyle.Fill : value.AutoSize = False
            value.TextAlign = ContentAlignment.MiddleCenter
            value.BackColor = Color.Transparent
            value.ForeColor = tone
            value.Font = ModernTheme.GetFont(18, FontStyle.Bold)
            p.Controls.Add(value)
        End If
        If caption IsNot Nothing Then
            caption.Dock = DockStyle.Top : caption.AutoSize = False : caption.Height = 22
            caption.TextAlign = ContentAlignment.MiddleCenter
            caption.BackColor = Color.Transparent
            caption.ForeColor = ModernTheme.TextSecondary
            caption.Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)
            p.Controls.Add(caption)
            ' Moving the value to index 0 makes the caption dock at the top first and the value
            ' fill the rest below it.
            If value IsNot Nothing Then ModernLayout.SetChildIndexSafe(value, 0)
        End If
        Return p
    End Function
#End Region

    Sub FillColor()
        ' The settings hold an ARGB integer as text. An exception here is logged by the Load
        ' handler, which still loads the types and the first report.
        Label16.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        Btn_SearchInvoice.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        Label16.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        Btn_SearchInvoice.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))

        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        ' Cell text stays black whatever the configured text colour is.
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    Private Sub Frm_ExpenseReports_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Design runs before anything else because it builds the branch picker that BranchList
        ' reads during the first FillReport.
        ApplyModernDesign()
        ReportBar.Attach(Me, Btn_SearchInvoice, Nothing)
        Try
            FillColor()
        Catch ex As Exception
            Log_Error(Me.Name, "FillColor", ex)
        End Try
        Try
            FillExpenseGroup()
            FillReport(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_ExpenseID.SelectedValue)
        Catch ex As Exception
            Log_Error(Me.Name, "Frm_ExpenseReports_Load", ex)
        End Try
    End Sub

    Sub FillExpenseGroup()
        Dim ObjExpenses As New DA_POS.DA_Expenses
        Try
            Dim ExpenseTable = ObjExpenses.GetExpenseIsActive()
            ' An extra row with ID -1 is inserted at position 0, so the combo starts on "All";
            ' FillReport passes -1 on to GetReport.
            Dim NewRow As DataRow = ExpenseTable.NewRow
            If PublicVariables.LanguageID = Languages.Arabic Then
                NewRow("Expense") = UiText.T("الكل")
            Else
                NewRow("Expense") = "All"
            End If
            NewRow("ID") = "-1"
            ExpenseTable.Rows.InsertAt(NewRow, 0)
            If ExpenseTable.Rows.Count > 0 Then
                Cmb_ExpenseID.ValueMember = "ID"
                Cmb_ExpenseID.DisplayMember = "Expense"
                Cmb_ExpenseID.DataSource = ExpenseTable
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillExpenseGroup", ex)
        End Try
    End Sub

    Dim Obj_BR_AddExpense As BR_AddExpense
    Dim Obj_DA_AddExpense As DA_POS.DA_AddExpense

    ''' <summary>
    ''' Expense goes through ToInt with default -1, so a Nothing or non-numeric selection is treated
    ''' like the "All" row.
    ''' </summary>
    Public Sub FillReport(ByVal FromDate As Object, ByVal ToDate As Object, Optional ByVal Expense As Object = -1)
        Dim ObjBR_AddExpense As New BR_AddExpense
        Dim ObjDA_AddExpense As New DA_POS.DA_AddExpense
        Try
            DT = ObjDA_AddExpense.GetReport(FromDate, ToDate, ToInt(Expense, -1), BranchList()) ' فروع متعددة
            ' The table names are set before the DataSet is stored in DT, which Btn_Add_Click
            ' hands to Rpt_Expenses.
            DT.Tables(0).TableName = "ExpenseReport"
            If DT.Tables.Count > 1 Then DT.Tables(1).TableName = "CompanyInfo"
            ' ربط البيانات بالجدول مباشرةً بعد التحميل لتحديث عداد السندات.

            gv_data.DataSource = DT.Tables(0)
            If DT.Tables(0).Rows.Count > 0 Then
                ' The sum uses the view's current RowFilter, which is empty after a fresh bind.
                ' Example: values 12.5 and 7.25 give "19.750".
                lblTotal.Text = Format(DT.Tables(0).Compute("SUM(ExpenseValue)", DT.Tables(0).DefaultView.RowFilter), "N3")
            Else
                lblTotal.Text = "0.000"
            End If
        Catch ex As Exception
            ' On failure DT is cleared along with the grid and total, so the print handler reloads
            ' before printing.
            Log_Error(Me.Text, "FillReport", ex)
            DT = Nothing
            gv_data.DataSource = Nothing
            lblTotal.Text = "0.000"
        End Try
    End Sub
    ''' <summary>
    ''' The last loaded result, shared between FillReport and the print handler.
    ''' </summary>
    Dim DT As DataSet
    ''' <summary>
    ''' Handles both date pickers; any date change reloads the report.
    ''' </summary>
    Private Sub Dtp_FromDate_ValueChanged(sender As Object, e As EventArgs) Handles Dtp_FromDate.ValueChanged, Dtp_ToDate.ValueChanged
        FillReport(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_ExpenseID.SelectedValue)
    End Sub

    Private Sub Cmb_ExpenseID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_ExpenseID.SelectedIndexChanged
        FillReport(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_ExpenseID.SelectedValue)
    End Sub

    Private Sub Btn_SearchInvoice_Click(sender As Object, e As EventArgs) Handles Btn_SearchInvoice.Click
        FillReport(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_ExpenseID.SelectedValue)
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Try
            ' Loads once if no data has been fetched yet or the last load failed.
            If DT Is Nothing OrElse DT.Tables.Count = 0 Then
                FillReport(Dtp_FromDate.Value, Dtp_ToDate.Value, Cmb_ExpenseID.SelectedValue)
            End If
            If DT Is Nothing OrElse DT.Tables.Count = 0 OrElse DT.Tables(0).Rows.Count = 0 Then
                MessageBox.Show(UiText.T("لا توجد مصاريف في هذه الفترة للطباعة."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                Return
            End If
            Dim rep As DataTable = DT.Tables(0)

            ' Multi-branch output: each row becomes strings in the header order type, branch,
            ' value, date, note, followed by a total row that reuses lblTotal's text. The subtitle
            ' shows the date range and the branch list or the selected branch name.
            If ManyBranches Then
                Dim bRows As New List(Of String())
                For Each r As DataRow In rep.Rows
                    bRows.Add({Convert.ToString(r("ExpenseType")), Convert.ToString(r("BranchName")),
                               Convert.ToDouble(r("ExpenseValue")).ToString("N3"),
                               Convert.ToDateTime(r("DateExpense")).ToString("yyyy-MM-dd"),
                               Convert.ToString(r("Note"))})
                Next
                bRows.Add({UiText.T("المجموع"), "", lblTotal.Text, "", ""})
                CrystalTable.Show(Me, UiText.T("تقرير المصاريف"),
                    Dtp_FromDate.Value.ToString("yyyy-MM-dd") & " — " & Dtp_ToDate.Value.ToString("yyyy-MM-dd") &
                    If(_branch.Visible, "   " & UiText.T("الفرع: ") & If(_branchMulti Is Nothing OrElse _branchMulti.ListValue = "", _branch.Text, _branchMulti.ListValue), ""),
                    New String() {UiText.T("نوع المصروف"), UiText.T("الفرع"), UiText.T("القيمة"), UiText.T("التاريخ"), UiText.T("ملاحظات")}, bRows)
                Exit Sub
            End If

            ' Single-branch output adds FDate and TDate columns and fills every row with the
            ' picker dates. The columns stay in DT until the next FillReport replaces it.
            If Not rep.Columns.Contains("FDate") Then rep.Columns.Add("FDate", GetType(Date))
            If Not rep.Columns.Contains("TDate") Then rep.Columns.Add("TDate", GetType(Date))
            For Each r As DataRow In rep.Rows
                r("FDate") = Dtp_FromDate.Value.Date
                r("TDate") = Dtp_ToDate.Value.Date
            Next

            ' The report is held as Object, so SetDataSource is resolved at run time.
            Dim Report As Object = New Rpt_Expenses

            Try
                Report.SetDataSource(DT)
                Using Frm As New Frm_Reports
                    Frm.CRV_Print.ReportSource = Report
                    Frm.WindowState = FormWindowState.Maximized
                    Frm.ShowDialog()
                End Using
            Finally
                ' Disposes the report after the viewer dialog closes, and also when the viewer
                ' throws.
                DirectCast(Report, IDisposable).Dispose()
            End Try
        Catch ex As Exception
            ' Any failure in loading, building or showing the report is logged and shown to the
            ' user instead of escaping the click handler.
            Log_Error(Me.Text, "Btn_Print_Click", ex)
            MessageBox.Show(UiText.T("تعذّرت الطباعة:") & vbCrLf & ex.Message, Me.Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
        End Try
    End Sub

End Class
