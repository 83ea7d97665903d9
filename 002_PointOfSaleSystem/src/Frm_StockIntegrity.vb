' Runs a read-only stock integrity check for one branch when the form is first shown and again on
' each re-run. IntegrityCheck returns a DataSet whose first table summarises each check and whose
' second holds the detail rows tagged by CheckName. The top grid binds the summary and the bottom
' grid binds a DataView over the details, filtered to the selected summary row's CheckName each
' time the selection changes. A status label covers the grids during the check and stays up with
' the error text if it fails, and CSV export writes the whole details table regardless of the
' filter.
Imports System.IO
Imports System.Text

Partial Public Class Frm_StockIntegrity
    Inherits Form

    ''' <summary>
    ''' The branch is fixed at construction, so every re-run checks the same branch.
    ''' </summary>
    Private ReadOnly _branch As Integer
    ''' <summary>
    ''' Stays Nothing until the first successful check, and ExportCsv does nothing while it is; a
    ''' failed re-run keeps the previous result here.
    ''' </summary>
    Private _data As DataSet

    Public Sub New(branch As Integer)
        _branch = branch
        Text = UiText.T("فحص سلامة المخزون")
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(1100, 680)
        MinimumSize = New Size(900, 520)
        BackColor = ModernTheme.Canvas
        ' Any language other than English switches the form to right-to-left layout.
        Dim arabic As Boolean = PublicVariables.LanguageID <> Languages.English
        RightToLeft = If(arabic, Windows.Forms.RightToLeft.Yes, Windows.Forms.RightToLeft.No)
        RightToLeftLayout = arabic

        ' --- الشرح
        Dim intro As New Label With {.Dock = DockStyle.Top, .Height = 52,
            .Padding = New Padding(60, 8, 60, 0), .Font = ModernTheme.BodyFont,
            .ForeColor = ModernTheme.TextSecondary, .BackColor = ModernTheme.Surface,
            .Text = UiText.T("يقارن الرصيد الدفتري لكل مادة ومستودع بمجموع حركاتها من المستندات، ويكشف الأرصدة السالبة والأسطر التالفة.") & vbCrLf &
                    UiText.T("الفحص لا يعدّل شيئاً. لتصحيح فرقٍ: جرد فعلي يُرحَّل من شاشة الجرد — فيُسجَّل الفرق بمستند وتاريخ.")}

        ' --- الشبكتان
        For Each g In {_checks, _details}
            g.ReadOnly = True
            g.AllowUserToAddRows = False
            g.RowHeadersVisible = False
            g.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            g.BackgroundColor = ModernTheme.Surface
            g.BorderStyle = BorderStyle.None
            g.Font = ModernTheme.BodyFont
            g.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            ' Skinning errors are swallowed, so a grid still works with the style set above.
            Try : ModernSkin.SkinGrid(g)
            Catch ex As Exception : End Try
        Next
        _checks.Dock = DockStyle.Top
        _checks.Height = 210
        _details.Dock = DockStyle.Fill
        ' SelectionChanged also fires while the summary grid is being bound, which is why
        ' FilterDetails tolerates a missing DataView or row.
        AddHandler _checks.SelectionChanged, AddressOf FilterDetails

        ' --- شارة الحالة (عند الخطأ أو أثناء الفحص)
        _state.Dock = DockStyle.Fill
        _state.TextAlign = ContentAlignment.MiddleCenter
        _state.Font = ModernTheme.HeadingFont
        _state.ForeColor = ModernTheme.TextSecondary
        _state.Text = UiText.T("جارٍ الفحص…")
        Dim mid As New Panel With {.Dock = DockStyle.Fill, .Padding = New Padding(12)}
        mid.Controls.Add(_details)
        mid.Controls.Add(_checks)
        ' The status label is added last and brought to front so it sits over both grids until
        ' hidden.
        mid.Controls.Add(_state)
        _state.BringToFront()

        ' --- الشريط السفلي
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 50,
            .Padding = New Padding(12, 10, 12, 0), .BackColor = ModernTheme.Surface}
        Dim rerun As New Button With {.Text = UiText.T("إعادة الفحص"), .Size = New Size(120, 30), .FlatStyle = FlatStyle.Flat}
        Dim export As New Button With {.Text = UiText.T("تصدير CSV"), .Size = New Size(120, 30), .FlatStyle = FlatStyle.Flat}
        AddHandler rerun.Click, Sub() RunCheck()
        AddHandler export.Click, AddressOf ExportCsv
        bar.Controls.AddRange({rerun, export})

        Controls.Add(mid)
        Controls.Add(bar)
        Controls.Add(intro)
        ScreenChrome.AddExitButton(Me, Nothing)
        ModernRtl.ApplyArabicLogic(Me)

        ' Running on Shown rather than in the constructor lets the window appear with the
        ' "checking" label before the blocking query.
        AddHandler Shown, Sub() RunCheck()
    End Sub

    Private Sub RunCheck()
        Try
            Cursor = Cursors.WaitCursor
            _state.Visible = True
            _state.BringToFront()
            ' Refresh forces the label and cursor to paint before the synchronous IntegrityCheck
            ' call blocks the UI thread.
            Refresh()
            _data = New DA_POS.DA_StockLedger().IntegrityCheck(_branch)
            _checks.DataSource = _data.Tables(0)
            If _checks.Columns.Contains("CheckName") Then _checks.Columns("CheckName").Visible = False
            If _checks.Columns.Contains("CheckNameAr") Then _checks.Columns("CheckNameAr").HeaderText = "الفحص"
            If _checks.Columns.Contains("Issues") Then _checks.Columns("Issues").HeaderText = "عدد المشاكل"
            _details.DataSource = New DataView(_data.Tables(1))
            ' The summary grid is bound before the details view exists, so the filter is applied
            ' again here once the new DataView is in place.
            FilterDetails()
            ' رؤوس عربية لأعمدة التفاصيل
            Dim headerTexts = New Dictionary(Of String, String) From {
                {"CheckName", UiText.T("الفحص")}, {"Barcode", UiText.T("الباركود")},
                {"ItemName", UiText.T("المادة")}, {"StoreID", UiText.T("رقم المستودع")},
                {"StoreName", UiText.T("المستودع")}, {"BookQty", UiText.T("الدفتري")},
                {"LedgerQty", UiText.T("مجموع الحركات")}, {"Diff", UiText.T("الفرق")},
                {"Info", UiText.T("التفسير")}}
            ' Columns are matched by DataPropertyName; any column not in the dictionary keeps its
            ' source column name as header.
            For Each cm As DataGridViewColumn In _details.Columns
                If headerTexts.ContainsKey(cm.DataPropertyName) Then cm.HeaderText = headerTexts(cm.DataPropertyName)
            Next
            _state.Visible = False
            ' The count covers every detail row across all checks, not just the filtered view.
            Dim issues = _data.Tables(1).Rows.Count
            Me.Text = UiText.T("فحص سلامة المخزون") & " — " &
                If(issues = 0, UiText.T("لا مشاكل"), issues.ToString("#,0") & UiText.T(" ملاحظة"))
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "RunCheck", ex)
            ' The label stays visible because hiding it was skipped, so the error text replaces
            ' the grids.
            _state.Text = UiText.T("تعذّر الفحص:") & vbCrLf & ex.Message
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub FilterDetails()
        Dim dv = TryCast(_details.DataSource, DataView) : If dv Is Nothing Then Exit Sub
        If _checks.CurrentRow Is Nothing Then Exit Sub
        Dim r = TryCast(_checks.CurrentRow.DataBoundItem, DataRowView) : If r Is Nothing Then Exit Sub
        ' Single quotes are doubled for the RowFilter expression, so a name a'b becomes 'a''b'.
        dv.RowFilter = "CheckName = '" & Convert.ToString(r("CheckName")).Replace("'", "''") & "'"
    End Sub

    Private Sub ExportCsv()
        If _data Is Nothing Then Exit Sub
        Using dlg As New SaveFileDialog With {.Filter = "ملف CSV|*.csv",
            .FileName = "فحص_المخزون_" & Date.Now.ToString("yyyyMMdd_HHmm") & ".csv"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim sb As New StringBuilder()
            Dim dt = _data.Tables(1)
            sb.AppendLine(String.Join(",", dt.Columns.Cast(Of DataColumn)().Select(Function(c) """" & c.ColumnName & """").ToArray()))
            For Each r As DataRow In dt.Rows
                ' Each value uses invariant formatting and has inner quotes doubled, so ab"c is
                ' written as "ab""c".
                sb.AppendLine(String.Join(",", r.ItemArray.Select(Function(v) """" &
                    Convert.ToString(v, Globalization.CultureInfo.InvariantCulture).Replace("""", """""") & """").ToArray()))
            Next
            ' UTF8Encoding(True) writes a byte-order mark at the start, marking the Arabic text as
            ' UTF-8.
            File.WriteAllText(dlg.FileName, sb.ToString(), New UTF8Encoding(True))
            Toast.Success(Me, UiText.T("تم التصدير"))
        End Using
    End Sub
End Class
