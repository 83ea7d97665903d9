Option Strict On
Option Explicit On

''' <summary>قاعدة مشتركة لكل شاشات الموارد البشرية: رأس شاشة، أزرار، جداول، وتقييد الصلاحيات.</summary>
Public Class HrScreen
    Inherits Form

    ' مفاتيح صلاحيات الإجراءات
    Public Const ActLeaveApprove As String = "HR_LeaveApprove"
    Public Const ActPayrollApprove As String = "HR_PayrollApprove"
    Public Const ActPost As String = "HR_Post"
    Public Const ActAttendanceEdit As String = "HR_AttendanceEdit"
    Public Const ActAdvanceManage As String = "HR_AdvanceManage"

    Protected Shared ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    Protected Sub New()
    End Sub

    ''' <summary>يضبط حجم الشاشة وعنوانها وخطها واتجاهها.</summary>
    Protected Sub InitScreen(title As String, width As Integer, height As Integer)
        Me.Text = title
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Size = New Size(width, height)
        ' The minimum size is at most 900x560 but never larger than the requested size. 1200x800
        ' gives 900x560, and 700x500 gives 700x500.
        Me.MinimumSize = New Size(Math.Min(width, 900), Math.Min(height, 560))
        Me.BackColor = ModernTheme.Canvas
        Me.Font = ModernTheme.BodyFont
        ' Any LanguageID other than 2 lays the form out right-to-left.
        Dim rtl As Boolean = PublicVariables.LanguageID <> Languages.English
        Me.RightToLeft = If(rtl, RightToLeft.Yes, RightToLeft.No)
        Me.RightToLeftLayout = rtl
        ' Lets the form see key presses before the focused control does.
        Me.KeyPreview = True
    End Sub

    ''' <summary>يضع عنوان الشاشة وأزرار الإغلاق وتوجيه RTL.</summary>
    ''' <remarks><paramref name="load"/> يُنفَّذ عند ظهور الشاشة ضمن حارسٍ ضد الفشل.
    ''' يجب أن يبقى الحارس دوماً: وإلا استثنى تحميلٌ بفشل قاعدة البيانات (مثلاً إن لم يكتمل
    ''' ترقيم 056) استثناءً غير مُقتنَص داخل معالج Shown فيُغلق البرنامج كله.</remarks>
    Protected Sub FinishScreen(load As Action)
        Dim header As New Label With {
            .Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(60, 10, 60, 0),
            .Text = Me.Text, .Font = ModernTheme.HeadingFont,
            .ForeColor = ModernTheme.TextPrimary, .BackColor = ModernTheme.Surface}
        Me.Controls.Add(header)
        ScreenChrome.AddExitButton(Me, Nothing)
        ModernRtl.ApplyArabicLogic(Me)
        AddHandler Me.Shown,
            Sub()
                ' On a database without the HR upgrade, load is skipped entirely and the screen
                ' stays empty.
                If Not DA_POS.DA_HR.IsInstalled() Then
                    MessageBox.Show(UiText.T("قاعدة البيانات لم تُرقَّ إلى الموارد البشرية بعد (056). أعد تشغيل البرنامج ليُطبَّق التحديث."),
                                    Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' Load runs through Act so a failure is logged and shown rather than escaping the
                ' Shown handler.
                If load IsNot Nothing Then Act("تحميل " & Me.Text, load)
            End Sub
    End Sub

    ''' <summary>مفتاح صلاحيات الشاشة = اسم نوعها.</summary>
    Protected ReadOnly Property ScreenKey As String
        Get
            ' Permissions follow the type name, so renaming a screen class changes its permission
            ' key.
            Return Me.GetType().Name
        End Get
    End Property

    Protected Function CanAdd() As Boolean
        Return AppPermissions.CanAdd(ScreenKey)
    End Function

    Protected Function CanEdit() As Boolean
        Return AppPermissions.CanEdit(ScreenKey)
    End Function

    Protected Function CanDelete() As Boolean
        Return AppPermissions.CanDelete(ScreenKey)
    End Function

    Protected Function CanPrint() As Boolean
        Return AppPermissions.CanPrint(ScreenKey)
    End Function

    ''' <summary>
    ''' Action keys are checked with the view permission of that key.
    ''' </summary>
    Protected Shared Function CanDo(actionKey As String) As Boolean
        Return AppPermissions.CanView(actionKey)
    End Function

    ''' <summary>منع أي إجراء حسم بلا صلاحية صريحة (لا ملاذ ADM هنا).</summary>
    Protected Function Require(allowed As Boolean, what As String) As Boolean
        ' Callers must stop when this returns False; it only shows the warning.
        If Not allowed Then
            MessageBox.Show(UiText.T("لا تملك صلاحية «") & what & UiText.T("» في هذه الشاشة."),
                            Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Return True
    End Function

    ''' <summary>ينفّذ إجراءً مع مؤشر انتظار ومعالجة أخطاء موحّدة.</summary>
    Protected Sub Act(what As String, body As Action)
        Try
            Me.Cursor = Cursors.WaitCursor
            body()
        Catch ex As Exception
            ' Exceptions are not rethrown, so callers cannot tell whether body succeeded. The
            ' cursor is still reset in Finally.
            PublicFunctions.Log_Error(Me.Text, what, ex)
            MessageBox.Show(ex.Message, what, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>تأكيد نعم/لا بنص عربي.</summary>
    Protected Function Confirm(question As String) As Boolean
        ' No is the default button, so pressing Enter does not confirm.
        Return MessageBox.Show(question, Me.Text, MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question, MessageBoxDefaultButton.Button2,
                               UiText.MsgRtl) = DialogResult.Yes
    End Function

    ''' <summary>شبكة عرض موحّدة على النمط الحسابي.</summary>
    Protected Shared Function MakeGrid(Optional editable As Boolean = False) As DataGridView
        Dim grid As New DataGridView With {
            .Dock = DockStyle.Fill, .ReadOnly = Not editable,
            .AllowUserToAddRows = editable, .AllowUserToDeleteRows = editable,
            .RowHeadersVisible = editable,
            .SelectionMode = If(editable, DataGridViewSelectionMode.CellSelect, DataGridViewSelectionMode.FullRowSelect),
            .MultiSelect = False, .BackgroundColor = ModernTheme.Surface,
            .BorderStyle = BorderStyle.None, .Font = ModernTheme.BodyFont,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
            .AutoGenerateColumns = True}
        ' Skinning failures are ignored so the grid is still returned usable.
        Try
            ModernSkin.SkinGrid(grid)
            ModernTheme.EnableDoubleBuffer(grid)
        Catch ex As Exception
        End Try
        AddHandler grid.DataBindingComplete,
            Sub(s, e) ApplyHeads(DirectCast(s, DataGridView))
        AddHandler grid.DataError,
            Sub(s, e)
                ' Suppresses the default DataGridView error dialog in favour of the message below.
                e.ThrowException = False
                MessageBox.Show(UiText.T("قيمة غير صالحة في «") & DirectCast(s, DataGridView).Columns(e.ColumnIndex).HeaderText & "».",
                                UiText.T("إدخال"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Sub
        Return grid
    End Function

    ''' <summary>يطبّق رؤوس الأعمدة العربية المسجّلة في Tag (خاصية العمود → نص) ويرتّب الأعمدة حسب ترتيبها.</summary>
    Protected Shared Sub ApplyHeads(g As DataGridView)
        Dim heads = TryCast(g.Tag, Dictionary(Of String, String))
        If heads Is Nothing Then Exit Sub
        Dim order = heads.Keys.ToList()
        For Each col As DataGridViewColumn In g.Columns
            Dim key = col.DataPropertyName
            ' Any bound column whose DataPropertyName is absent from Tag is hidden, so columns
            ' appear only when listed in Heads.
            col.Visible = heads.ContainsKey(key)
            If Not col.Visible Then Continue For
            col.HeaderText = heads(key)
            ' Clamped so a key whose position in Tag exceeds the column count cannot throw. With 3
            ' columns and a key at index 4, DisplayIndex becomes 2.
            col.DisplayIndex = Math.Min(order.IndexOf(key), g.Columns.Count - 1)
            If col.ValueType Is GetType(Decimal) OrElse col.ValueType Is GetType(Double) Then
                col.DefaultCellStyle.Format = "N3"
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ElseIf col.ValueType Is GetType(Date) OrElse col.ValueType Is GetType(DateTime) Then
                ' Date keys ending in "At" keep the time. "CreatedAt" shows 2024-05-01 14:30,
                ' while "HireDate" shows only the date.
                col.DefaultCellStyle.Format = If(key.EndsWith("At"), "yyyy-MM-dd HH:mm", "yyyy-MM-dd")
            End If
        Next
        ' Under Mono the Fill width was shared among the hidden columns too and is not shared again
        ' when they are hidden, so after a rebind (a save) the shown columns kept a fraction of the
        ' width; a layout pass shares it among them.
        g.PerformLayout()
    End Sub

    ''' <summary>يبني قاموس رؤوس من أزواج (خاصية, نص عربي).</summary>
    Protected Shared Function Heads(ParamArray pairs() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        ' Pairs are read two at a time, and a trailing unpaired element is ignored. A repeated key
        ' keeps the later text. Heads("Name","الاسم","Amount","المبلغ") gives two entries.
        For i As Integer = 0 To pairs.Length - 2 Step 2
            d(pairs(i)) = pairs(i + 1)
        Next
        Return d
    End Function

    ''' <summary>شريط أدوات من عناصر.</summary>
    Protected Shared Function Bar(dock As DockStyle, ParamArray items() As Control) As FlowLayoutPanel
        Dim p As New FlowLayoutPanel With {
            .Dock = dock, .Height = 44, .Padding = New Padding(6, 6, 6, 0),
            .WrapContents = True, .BackColor = ModernTheme.Surface}
        p.Controls.AddRange(items)
        WrapHeight(p, 44)
        Return p
    End Function

    ''' <summary>مع التغليف (WrapContents) يصبح لشريط الأدوات عدة صفوف، لكن ارتفاعه يبقى
    ''' ثابتاً فتختفي الصفوف الزائدة تحت المسار. يراقب تغيّر العرض ويضبط الارتفاع ليستوعب
    ''' عدد الصفوف الفعلي، فتظهر كل عناصر الشريط مهما قلّ العرض.</summary>
    Protected Shared Sub WrapHeight(p As FlowLayoutPanel, minHeight As Integer)
        AddHandler p.SizeChanged,
            Sub()
                ' Skipped while the panel has no width, since no row count can be measured yet.
                If p.Width <= 0 Then Exit Sub
                Dim need = Math.Max(minHeight, p.GetPreferredSize(New Size(p.Width, 0)).Height)
                ' Height is written only when it changes, avoiding a resize on every SizeChanged.
                ' Two wrapped rows needing 82 px raise the height from 44 to 82.
                If need <> p.Height Then p.Height = need
            End Sub
    End Sub


    ''' <summary>زر تشغيل.</summary>
    Protected Shared Function Btn(text As String, handler As Action, Optional primary As Boolean = False) As Button
        Dim b As New Button With {
            .Text = text, .AutoSize = True, .Height = 32,
            .Margin = New Padding(0, 0, 8, 0), .Cursor = Cursors.Hand,
            .Padding = New Padding(8, 0, 8, 0)}
        If primary Then ModernLayout.Accent(b) Else ModernLayout.Secondary(b)
        AddHandler b.Click, Sub() handler()
        Return b
    End Function

    ''' <summary>تسمية تحكم.</summary>
    Protected Shared Function Cap(text As String) As Label
        Return New Label With {
            .Text = text, .AutoSize = True, .Margin = New Padding(0, 9, 6, 0),
            .ForeColor = ModernTheme.TextSecondary}
    End Function

    ''' <summary>منتقي تاريخ.</summary>
    Protected Shared Function MakeDate(value As Date, Optional width As Integer = 120) As DateTimePicker
        Return New DateTimePicker With {
            .Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd",
            .Value = value, .Width = width, .Margin = New Padding(0, 4, 10, 0)}
    End Function

    ''' <summary>حقل عدد.</summary>
    Protected Shared Function MakeNumber(min As Decimal, max As Decimal, value As Decimal,
                                         Optional decimals As Integer = 0, Optional width As Integer = 90) As NumericUpDown
        ' Minimum and Maximum are set before Value, and Value is clamped, because NumericUpDown
        ' throws on an out-of-range Value. min 0, max 100, value 150 gives 100.
        Return New NumberBox With {
            .Minimum = min, .Maximum = max, .DecimalPlaces = decimals,
            .Value = Math.Max(min, Math.Min(max, value)), .Width = width,
            .Margin = New Padding(0, 4, 10, 0), .ThousandsSeparator = (decimals > 0)}
    End Function

    ''' <summary>قائمة منسدلة ثابتة.</summary>
    Protected Shared Function MakeCombo(width As Integer) As ComboBox
        Return New ComboBox With {
            .DropDownStyle = ComboBoxStyle.DropDownList, .Width = width,
            .Margin = New Padding(0, 4, 10, 0)}
    End Function

    ''' <summary>يملأ قائمة منسدلة بـ(ID/خاصية عرض) مع بند فارغ اختياري.</summary>
    Protected Shared Sub BindCombo(combo As ComboBox, table As DataTable, display As String, Optional blank As String = Nothing)
        ' Works on a copy so the caller's table never gains the blank row. The table must have an
        ' "ID" column and the display column.
        Dim t = table.Copy()
        If blank IsNot Nothing Then
            Dim r = t.NewRow()
            ' The blank row's -1 is what ComboId reads back as Nothing.
            r("ID") = -1
            r(display) = blank
            t.Rows.InsertAt(r, 0)
        End If
        combo.DisplayMember = display
        combo.ValueMember = "ID"
        combo.DataSource = t
    End Sub

    ''' <summary>يعيد المُعرِّف المختار أو Nothing.</summary>
    Protected Shared Function ComboId(combo As ComboBox) As Integer?
        ' A DataRowView selected value is treated as no selection, just like Nothing or DBNull.
        If combo.SelectedValue Is Nothing OrElse IsDBNull(combo.SelectedValue) OrElse TypeOf combo.SelectedValue Is DataRowView Then Return Nothing
        Dim v = Convert.ToInt32(combo.SelectedValue, Inv)
        ' Zero and negative IDs come back as Nothing, so the -1 blank or "all" row counts as no
        ' choice.
        Return If(v > 0, v, CType(Nothing, Integer?))
    End Function

    ''' <summary>يعيد صف الشبكة المحدّد أو Nothing.</summary>
    Protected Shared Function SelectedRow(g As DataGridView) As DataRow
        If g.CurrentRow Is Nothing Then Return Nothing
        ' Nothing when there is no current row or the row isn't bound to a DataRowView.
        Dim drv = TryCast(g.CurrentRow.DataBoundItem, DataRowView)
        Return If(drv Is Nothing, Nothing, drv.Row)
    End Function

    ''' <summary>يحوّل قيمة رقمية من DataGridView بأمان.</summary>
    Protected Shared Function Dec(value As Object) As Decimal
        ' Nothing and DBNull read as 0.
        If value Is Nothing OrElse IsDBNull(value) Then Return 0D
        Return Convert.ToDecimal(value, Inv)
    End Function

    ''' <summary>مرشّح فرع موحّد لشاشات ميزة الموارد البشرية. يعيد Nothing إن كان نطاق المستخدم مقفلاً
    ''' بفرع واحد (DocScope.Mode=SingleBranch).</summary>
    Protected Function BranchFilter(onChange As Action) As ComboBox
        ' Returns Nothing for single-branch users, so toolbars must tolerate a missing filter.
        If DA_POS.DocScope.Mode = DA_POS.DocScope.ScopeMode.SingleBranch Then Return Nothing
        Dim c = MakeCombo(170)
        BindCombo(c, AppSession.ReportBranchTable(True), "Name", Nothing)
        AppSession.SelectDefaultBranch(c)
        AddHandler c.SelectionChangeCommitted, Sub() If onChange IsNot Nothing Then onChange()
        Return c
    End Function

    ''' <summary>فلتر الفرع الحالي: -1 = كل الفروع.</summary>
    Protected Shared Function FilterBranch(combo As ComboBox) As Integer
        ' With no combo, as in single-branch scope, the session's own branch filter applies.
        If combo Is Nothing Then Return AppSession.BranchFilter
        Dim v = ComboId(combo)
        ' No selection maps back to -1, meaning all branches.
        Return If(v.HasValue, v.Value, -1)
    End Function


    ''' <summary>يُسقِط العناصر الفارغة من مصفوفة (نمط ملخص الحضور).</summary>
    Protected Shared Function Items(ParamArray controls() As Control) As Control()
        ' Drops Nothing entries, such as the combo BranchFilter omits, before building a toolbar.
        Return controls.Where(Function(x) x IsNot Nothing).ToArray()
    End Function

    ''' <summary>جدول فروع للمرشّحات.</summary>
    Protected Shared Function BranchTable(includeAll As Boolean) As DataTable
        Dim t As New DataTable()
        t.Columns.Add("ID", GetType(Integer))
        t.Columns.Add("Name", GetType(String))
        If includeAll Then t.Rows.Add(-1, UiText.T("كل الفروع"))
        Try
            Dim b = New DA_POS.DA_Branches().SelectAll()
            ' Branch names come from ArName, else BranchName, else the ID's text.
            Dim nameC = If(b.Columns.Contains("ArName"), "ArName", If(b.Columns.Contains("BranchName"), "BranchName", Nothing))
            For Each r As DataRow In b.Rows
                ' Rows with a null ID are skipped.
                If Not IsDBNull(r("ID")) Then t.Rows.Add(Convert.ToInt32(r("ID")), If(nameC Is Nothing, Convert.ToString(r("ID")), Convert.ToString(r(nameC))))
            Next
        Catch ex As Exception
            ' A load failure is logged and the table is returned with only the optional "all
            ' branches" row.
            PublicFunctions.Log_Error("HrScreen", "BranchTable", ex)
        End Try
        Return t
    End Function

End Class
