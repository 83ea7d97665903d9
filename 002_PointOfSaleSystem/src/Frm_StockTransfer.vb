Imports DA_POS

Public Class Frm_StockTransfer
    Inherits Form

    Private ReadOnly _da As New DA_StockLedger

    ' ─── عناصر الواجهة ──────────────────────────────────────────
    Private ReadOnly _from As New ComboBox
    Private ReadOnly _to As New ComboBox
    Private ReadOnly _note As New TextBox
    Private ReadOnly _lookup As New LookupBox
    Private ReadOnly _qty As New NumberBox
    Private ReadOnly _info As New Label
    Private ReadOnly _quick As New CheckBox
    Private ReadOnly _negative As New CheckBox
    Private ReadOnly _grid As New DataGridView
    Private ReadOnly _totals As New Label
    Private ReadOnly _post As New Button

    ' السلة + آخر صنف مختار
    Private ReadOnly _lines As New DataTable
    Private _picked As DataRow
    Private _pickedLinked As DataTable

    Private _branch As Integer = -1
    Private _posting As Boolean
    Private _allowNegative As Boolean
    Private _loadingSetting As Boolean
    ' رمز الترحيل الحالي (يمنع تكرار الترحيل)
    Private _token As Guid = Guid.NewGuid()

    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        BuildUi()
        ModernRtl.ApplyArabicLogic(Me)
        AddHandler Load, Sub() LoadStores()
    End Sub

    Private Sub BuildUi()
        Text = UiText.T("تحويل بين المستودعات")
        StartPosition = FormStartPosition.CenterScreen
        WindowState = FormWindowState.Maximized
        MinimumSize = New Size(760, 460)
        BackColor = ModernTheme.Canvas

        KeyPreview = True

        ' ─── اتجاه الواجهة (RTL للعربية) ───
        Dim isAr = PublicVariables.LanguageID = Languages.Arabic
        Me.RightToLeft = If(isAr, Windows.Forms.RightToLeft.Yes, Windows.Forms.RightToLeft.No)
        Me.RightToLeftLayout = isAr

        ' ─── Lines Table Schema ─────────────────────────────────────
        _lines.Columns.Add("Barcode", GetType(String))
        _lines.Columns.Add("ItemName", GetType(String))
        _lines.Columns.Add("Unit", GetType(String))
        _lines.Columns.Add("Available", GetType(Decimal))
        _lines.Columns.Add("Qty", GetType(Decimal))
        _lines.Columns.Add("UnitCost", GetType(Decimal))
        _lines.Columns.Add("LineCost", GetType(Decimal), "Qty * UnitCost")
        _lines.Columns.Add("Linked", GetType(String))
        _lines.Columns.Add("LinkedBarcodes", GetType(String))
        _lines.PrimaryKey = New DataColumn() {_lines.Columns("Barcode")}
        AddHandler _lines.RowChanged, Sub() UpdateTotals()
        AddHandler _lines.RowDeleted, Sub() UpdateTotals()

        ' ─── Header panel (Options + Entry rows) ─────────────────────
        Dim pnl As New Panel With {.Dock = DockStyle.Top, .Height = 128, .BackColor = ModernTheme.Surface, .Padding = New Padding(14, 10, 14, 4)}
        Dim opts As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 40, .WrapContents = True}
        For Each c In {_from, _to}
            c.DropDownStyle = ComboBoxStyle.DropDownList : c.Font = ModernTheme.BodyFont : c.Width = 220 : c.Margin = New Padding(0, 4, 14, 0)
        Next
        _note.Width = 300 : _note.Font = ModernTheme.BodyFont : _note.Margin = New Padding(0, 4, 14, 0)
        _negative.Text = UiText.T("السماح بتحويل أكثر من المتاح (رصيد سالب)")
        _negative.AutoSize = True : _negative.Margin = New Padding(0, 8, 0, 0)
        AddHandler _negative.CheckedChanged, Sub() OnNegativeChanged()
        opts.Controls.AddRange(New Control() {Cap(UiText.T("من مستودع")), _from, Cap(UiText.T("إلى مستودع")), _to, Cap(UiText.T("ملاحظة")), _note, _negative})
        AddHandler _from.SelectedIndexChanged, Sub() OnStoresChanged()
        AddHandler _to.SelectedIndexChanged, Sub() OnStoresChanged()

        Dim entry As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 42, .WrapContents = True}
        _lookup.Kind = DA_Lookup.Kinds.Product
        _lookup.Options.ProductScope = "STOCK"          ' خدمات وكتالوج غير مرتبطة لا تتحول
        _lookup.StoreIdProvider = Function() As Integer?
                                      If FromStore = 0 Then Return Nothing
                                      Return FromStore
                                  End Function
        _lookup.Placeholder = UiText.T("باركود أو اسم المادة أو الكود (F4 للبحث المتقدّم)")
        _lookup.Width = 420 : _lookup.Margin = New Padding(0, 4, 10, 0)
        AddHandler _lookup.ItemSelected, Sub(s, e) OnItemPicked(e.Row)
        AddHandler _lookup.SelectionCleared, Sub() ClearPicked()

        _qty.DecimalPlaces = 3 : _qty.Minimum = 0.001D : _qty.Maximum = 10000000D
        _qty.Value = 1D : _qty.Width = 110 : _qty.Margin = New Padding(0, 4, 10, 0) : _qty.Font = ModernTheme.BodyFont
        AddHandler _qty.KeyDown, Sub(s, e)
                                     If e.KeyCode = Keys.Enter Then
                                         e.SuppressKeyPress = True
                                         AddPicked()
                                     End If
                                 End Sub
        AddHandler _qty.Enter, Sub() _qty.Select(0, _qty.Text.Length)

        Dim addBtn As New Button With {.Text = UiText.T("إضافة (Enter)"), .AutoSize = True, .MinimumSize = New Size(110, 28),
                                       .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Accent, .ForeColor = Color.White,
                                       .Margin = New Padding(0, 3, 10, 0)}
        addBtn.FlatAppearance.BorderSize = 0
        AddHandler addBtn.Click, Sub() AddPicked()
        _quick.Text = UiText.T("مسح سريع: كمية 1 بلا توقّف")
        _quick.AutoSize = True : _quick.Margin = New Padding(0, 8, 0, 0)
        entry.Controls.AddRange(New Control() {Cap(UiText.T("المادة")), _lookup, Cap(UiText.T("الكمية")), _qty, addBtn, _quick})

        _info.Dock = DockStyle.Top : _info.Height = 30
        _info.Padding = New Padding(6, 6, 6, 0)
        _info.Font = ModernTheme.BodyFont : _info.ForeColor = ModernTheme.TextSecondary
        _info.Text = UiText.T("اختر المادة: تظهر هنا وحدتها والمتاح في المصدر وتكلفتها وما يتحرّك معها. (المواد من نوع «خدمة» لا تظهر في البحث: غيّر نوعها من شاشة المواد إلى «مادة مخزّنة».)")

        pnl.Controls.Add(_info)
        pnl.Controls.Add(entry)
        pnl.Controls.Add(opts)
        ' ارتفاع اللوحة يتبع التفاف الصفّين عند تغيّر العرض
        Dim fitHeader As EventHandler =
            Sub()
                Dim w As Integer = Math.Max(100, pnl.ClientSize.Width - pnl.Padding.Horizontal)
                Dim wOpt As Integer = Math.Max(40, opts.GetPreferredSize(New Size(w, 0)).Height)
                Dim wEntry As Integer = Math.Max(42, entry.GetPreferredSize(New Size(w, 0)).Height)

                If opts.Height <> wOpt Then opts.Height = wOpt
                If entry.Height <> wEntry Then entry.Height = wEntry

                Dim totalH = pnl.Padding.Vertical + wOpt + wEntry + _info.Height
                If pnl.Height <> totalH Then pnl.Height = totalH
            End Sub
        AddHandler pnl.Resize, fitHeader
        fitHeader(pnl, EventArgs.Empty)

        ' ─── السلة + ترحيل ──────────────────────────────────────────
        _grid.Dock = DockStyle.Fill
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.RowHeadersVisible = False
        _grid.AutoGenerateColumns = False
        _grid.BackgroundColor = ModernTheme.Surface
        _grid.BorderStyle = BorderStyle.None
        _grid.Font = ModernTheme.BodyFont
        _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' النقر على خلية الكمية يبدأ التعديل مباشرة.
        _grid.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        Try
            ModernSkin.SkinGrid(_grid)
        Catch ex As Exception
        End Try

        GridCol("Barcode", UiText.T("الباركود"), 140, True)
        GridCol("ItemName", UiText.T("المادة"), 260, True)
        GridCol("Unit", UiText.T("الوحدة"), 80, True)
        GridCol("Available", UiText.T("المتاح في المصدر"), 120, True, "#,0.###")
        GridCol("Qty", UiText.T("الكمية المحوّلة"), 120, False, "#,0.###")         ' يُعدَّل بضغطة
        GridCol("UnitCost", UiText.T("التكلفة"), 90, True, "#,0.00")
        GridCol("LineCost", UiText.T("الإجمالي"), 100, True, "#,0.00")
        GridCol("Linked", UiText.T("يتحرّك معها (وحدات مرتبطة)"), 230, True)

        Dim del As New DataGridViewButtonColumn With {.Name = "Remove", .HeaderText = "", .Text = UiText.T("حذف"),
                                                      .UseColumnTextForButtonValue = True, .Width = 60}
        _grid.Columns.Add(del)
        _grid.DataSource = _lines
        AddHandler _grid.CellContentClick, Sub(s, e)
                                               If e.RowIndex >= 0 AndAlso _grid.Columns(e.ColumnIndex).Name = "Remove" Then RemoveRow(e.RowIndex)
                                           End Sub
        ' Delete يحذف السطر الحالي.
        AddHandler _grid.KeyDown, Sub(s, e)
                                      If e.KeyCode = Keys.Delete AndAlso Not _grid.IsCurrentCellInEditMode AndAlso _grid.CurrentRow IsNot Nothing Then
                                          RemoveRow(_grid.CurrentRow.Index)
                                          e.Handled = True
                                      End If
                                  End Sub
        With _grid.Columns("Qty")
            .HeaderText = UiText.T("الكمية المحوّلة ✎")
            .DefaultCellStyle.BackColor = ModernTheme.AccentSoft
            .DefaultCellStyle.Font = ModernTheme.BodyBoldFont
            .ToolTipText = UiText.T("انقر لتعديل الكمية، ثم Enter")
        End With
        ' النقر (أو النقر المزدوج) في الكمية يفتح تعديلها فوراً.
        AddHandler _grid.CellClick, Sub(s, e)
                                        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso _grid.Columns(e.ColumnIndex).Name = "Qty" Then EditQty(e.RowIndex)
                                    End Sub
        AddHandler _grid.CellDoubleClick, Sub(s, e)
                                              If e.RowIndex >= 0 AndAlso (e.ColumnIndex < 0 OrElse _grid.Columns(e.ColumnIndex).Name <> "Remove") Then EditQty(e.RowIndex)
                                          End Sub
        ' حين تبدأ خلية الكمية بالتحرير: تحديد كل الرقم القديم ليُستبدل بضغطة.
        AddHandler _grid.EditingControlShowing, Sub(s, e)
                                                    Dim box = TryCast(e.Control, TextBox)
                                                    If box IsNot Nothing AndAlso _grid.CurrentCell IsNot Nothing AndAlso _grid.Columns(_grid.CurrentCell.ColumnIndex).Name = "Qty" Then
                                                        SafeUI.Post(box, Sub() box.SelectAll())
                                                    End If
                                                End Sub
        ' تحقّق الإدخال: لا يُقبل إلا رقم أكبر من صفر.
        AddHandler _grid.CellValidating, AddressOf OnQtyValidating
        ' بعد تأكيد التعديل: إعادة حساب «يتحرّك معها» تلقائياً.
        AddHandler _grid.CellValueChanged, AddressOf OnQtyCommitted
        ' تلوين تجاوز الرصيد المتاح.
        AddHandler _grid.CellFormatting, AddressOf OnLineFormatting
        AddHandler _grid.DataError, Sub(s, e) e.ThrowException = False

        Dim gridContainer As New Panel With {.Dock = DockStyle.Fill, .Padding = New Padding(12)}
        gridContainer.Controls.Add(_grid)

        Dim bottom As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 56, .Padding = New Padding(14, 12, 14, 0), .BackColor = ModernTheme.Surface}
        _post.Name = "Btn_Save" : _post.Text = UiText.T("ترحيل التحويل")
        _post.Size = New Size(150, 32) : _post.FlatStyle = FlatStyle.Flat : _post.BackColor = ModernTheme.Accent : _post.ForeColor = Color.White : _post.Font = ModernTheme.BodyBoldFont
        _post.FlatAppearance.BorderSize = 0
        Dim hist As New Button With {.Text = UiText.T("سجلّ التحويلات"), .Size = New Size(140, 32), .FlatStyle = FlatStyle.Flat}
        Dim cross As New Button With {.Text = UiText.T("بين الفروع (الوارد وقيد النقل)"), .AutoSize = True, .MinimumSize = New Size(150, 32), .FlatStyle = FlatStyle.Flat}
        AddHandler cross.Click, Sub() ShowBranchTransfers("INCOMING")
        Dim clr As New Button With {.Text = UiText.T("تفريغ"), .Size = New Size(100, 32), .FlatStyle = FlatStyle.Flat}
        AddHandler _post.Click, Sub() PostTransfer(True)
        AddHandler hist.Click, Sub() ShowHistory()
        AddHandler clr.Click, Sub() ClearAll(True)
        _totals.AutoSize = True : _totals.Margin = New Padding(20, 8, 0, 0) : _totals.ForeColor = ModernTheme.TextSecondary
        bottom.Controls.AddRange(New Control() {_post, hist, cross, clr, _totals})

        Controls.Add(gridContainer)
        Controls.Add(bottom)
        Controls.Add(pnl)
        ScreenChrome.AddExitButton(Me, AddressOf UnsavedPrompt)
        UpdateTotals()
    End Sub

    Private Shared Function Cap(caption As String) As Label
        Return New Label With {.Text = caption, .AutoSize = True, .Font = ModernTheme.CaptionFont, .ForeColor = ModernTheme.TextSecondary,
                               .Margin = New Padding(6, 9, 4, 0)}
    End Function

    Private Sub GridCol(field As String, header As String, colWidth As Integer, readOnly_ As Boolean, Optional format As String = Nothing)
        Dim c As New DataGridViewTextBoxColumn With {.Name = field, .DataPropertyName = field, .HeaderText = header, .Width = colWidth, .ReadOnly = readOnly_}
        If format IsNot Nothing Then
            c.DefaultCellStyle.Format = format
            c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        End If
        If field = "Linked" Then c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        _grid.Columns.Add(c)
    End Sub

    ' ─── تحميل المستودعات ──────────────────────────────────────────────────
    Private Sub LoadStores()
        _branch = AppSession.BranchFilter
        Try
            Dim stores = _da.Lookups(_branch).Tables(0)
            ' اسم الفرع لكل مستودع — يميّز مستودعات الفروع في الشاشات الموحّدة
            LoadBranchNames()
            ' السجلّ الموحّد / درج الفرع: قائمة المصدر لا تعرض إلا مستودعات الفروع
            ' المسموح التحويل منها (فرع المستخدم في درج الفرع، وغير المربوطين «خاصة» فقط).
            If DocScope.Mode <> DocScope.ScopeMode.Legacy Then
                Dim allStores = _da.Lookups(-1).Tables(0)
                Dim scoped = allStores.Rows.Cast(Of DataRow)().
                             Where(Function(r) DocScope.CanTransferFrom(If(IsDBNull(r("BranchID")), 0, Convert.ToInt32(r("BranchID"))))).
                             OrderBy(Function(r) If(Not IsDBNull(r("BranchID")) AndAlso Convert.ToInt32(r("BranchID")) = DocScope.SessionBranch, 0, 1)).
                             ToList()
                If scoped.Count > 0 Then stores = scoped.CopyToDataTable()
            End If

            ' المصدر (من مستودع): المسموح منها فقط
            Dim fromStores = stores.Copy()
            fromStores.Columns.Add("Display", GetType(String))
            Dim srcBranchID = SourceBranchOf(stores)
            For Each r As DataRow In fromStores.Rows
                Dim bID = If(IsDBNull(r("BranchID")), -1, Convert.ToInt32(r("BranchID")))
                r("Display") = Convert.ToString(r("StoreName")) & If(bID <> srcBranchID AndAlso _branchNames.ContainsKey(bID), "  —  " & _branchNames(bID), "")
            Next
            _from.DisplayMember = "Display" : _from.ValueMember = "ID" : _from.DataSource = fromStores
            ' الوجهة: كل المستودعات إن سُمح بالتحويل بين الفروع، وإلا مستودعات المصدر نفسها
            Dim destSrc = If(CanSendInterBranch(), _da.Lookups(-1).Tables(0), stores) ' -1 = كل المستودعات
            Dim destTable = destSrc.Copy()
            destTable.Columns.Add("Display", GetType(String))
            For Each r As DataRow In destTable.Rows
                Dim bID = If(IsDBNull(r("BranchID")), -1, Convert.ToInt32(r("BranchID")))
                ' للوجهات: أضف اسم الفرع إذا لم يكن فرع المصدر
                r("Display") = Convert.ToString(r("StoreName")) & If(bID <> SourceBranchOf(stores) AndAlso _branchNames.ContainsKey(bID), "  —  " & _branchNames(bID), "")
            Next
            _to.DisplayMember = "Display" : _to.ValueMember = "ID" : _to.DataSource = destTable
            If destTable.Rows.Count > 1 Then _to.SelectedIndex = 1
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "LoadStores", ex)
            MessageBox.Show(UiText.T("تعذّر تحميل المستودعات:") & vbCrLf & ex.Message & vbCrLf &
                            UiText.T("هل طُبِّق الترحيل 037؟"), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Try
            _loadingSetting = True
            _allowNegative = _da.AllowNegativeTransfer()
            _negative.Checked = _allowNegative
        Catch ex As Exception
            _negative.Enabled = False
        Finally
            _loadingSetting = False
        End Try
        _negative.Enabled = _negative.Enabled AndAlso AppPermissions.CanEdit("Frm_StockTransfer")
        _lookup.Input.Focus()
    End Sub

    Private ReadOnly Property FromStore() As Integer
        Get
            Return If(_from.SelectedValue IsNot Nothing AndAlso Not TypeOf _from.SelectedValue Is DataRowView, Convert.ToInt32(_from.SelectedValue), 0)
        End Get
    End Property

    Private ReadOnly Property ToStore() As Integer
        Get
            Return If(_to.SelectedValue IsNot Nothing AndAlso Not TypeOf _to.SelectedValue Is DataRowView, Convert.ToInt32(_to.SelectedValue), 0)
        End Get
    End Property

    ' ─── Branch helpers for inter-branch transfers ────────────────────────────
    Private _branchNames As New Dictionary(Of Integer, String)

    Private Sub LoadBranchNames()
        _branchNames.Clear()
        Try
            For Each b As DataRow In DeviceBranchSwitch.Branches().Rows
                _branchNames(Convert.ToInt32(b("ID"))) = Convert.ToString(b("BranchName"))
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "LoadBranchNames", ex)
        End Try
    End Sub

    ' فتح التحويل بين الفروع: لا يُسمح به لمستخدم الفرع إلا إن أُعطي صلاحية
    ' الإرسال (Stock_BranchTransferSend). الاستلام يبقى لمن أُعطي صلاحية
    ' Stock_BranchTransferReceive.
    Public Const SendKey As String = "Stock_BranchTransferSend"
    Public Const ReceiveKey As String = "Stock_BranchTransferReceive"
    Private Shared Function CanSendInterBranch() As Boolean
        Return DocScope.Mode = DocScope.ScopeMode.AllBranches OrElse AppPermissions.IsGranted(SendKey)
    End Function

    Private Function SourceBranchOf(stores As DataTable) As Integer
        If stores.Rows.Count = 0 OrElse IsDBNull(stores.Rows(0)("BranchID")) Then Return -1
        Return Convert.ToInt32(stores.Rows(0)("BranchID"))
    End Function

    Private Shared Function BranchOfItem(combo As ComboBox) As Integer
        Dim drv = TryCast(combo.SelectedItem, DataRowView)
        If drv Is Nothing OrElse IsDBNull(drv("BranchID")) Then Return -1
        Return Convert.ToInt32(drv("BranchID"))
    End Function

    Private ReadOnly Property IsInterBranch() As Boolean
        Get
            Return FromStore <> 0 AndAlso ToStore <> 0 AndAlso BranchOfItem(_from) <> BranchOfItem(_to)
        End Get
    End Property

    Private ReadOnly Property ToBranchName() As String
        Get
            Dim bid = BranchOfItem(_to)
            Return If(_branchNames.ContainsKey(bid), _branchNames(bid), UiText.T("الفرع الآخر"))
        End Get
    End Property

    Private Sub OnStoresChanged()
        If FromStore <> 0 AndAlso FromStore = ToStore Then
            _info.ForeColor = ModernTheme.Danger
            _info.Text = UiText.T("المستودعان متماثلان — اختر وجهة مختلفة.")
        ElseIf IsInterBranch Then
            _info.ForeColor = ModernTheme.Accent
            _info.Text = UiText.T("إرسال إلى ") & ToBranchName & UiText.T(": تُخصم الكمية من المصدر الآن وتبقى «قيد النقل» حتى يستلمها الفرع (أو يرفضها فتعود).")
        ElseIf _picked Is Nothing Then
            _info.ForeColor = ModernTheme.TextSecondary
            _info.Text = UiText.T("اختر المادة: تظهر هنا وحدتها والمتاح في المصدر وتكلفتها وما يتحرّك معها. (المواد من نوع «خدمة» لا تظهر في البحث: غيّر نوعها من شاشة المواد إلى «مادة مخزّنة».)")
        End If
        RefreshAvailable()
    End Sub

    ' تفعيل/إيقاف السماح بتحويل أكثر من المتاح (إعداد للنظام كلّه).
    Private Sub OnNegativeChanged()
        If _loadingSetting Then Return
        Dim allow As Boolean = _negative.Checked
        If allow AndAlso MessageBox.Show(UiText.T("السماح بتحويل أكثر من المتاح يجعل رصيد المصدر سالباً.") & vbCrLf &
                UiText.T("الإعداد للنظام كلّه وكل المستخدمين. متابعة؟"),
                Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
            RevertNegative() : Return
        End If
        Try
            _da.StockSettings("AllowNegativeTransfer", If(allow, "1", "0"), AppSession.UserID)
            _allowNegative = allow
            _grid.Invalidate()
            Toast.Success(Me, If(allow, UiText.T("يُسمح الآن بالرصيد السالب في التحويل"),
                                 UiText.T("لا يُسمح بالرصيد السالب في التحويل")))
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            RevertNegative()
        End Try
    End Sub

    Private Sub RevertNegative()
        _loadingSetting = True
        _negative.Checked = _allowNegative
        _loadingSetting = False
    End Sub

    ' ─── اختيار المادة: يعرض الوحدة + المتاح + ما يتحرّك معها ────────────
    Private Sub OnItemPicked(row As DataRow)
        If FromStore = 0 Then Return
        Dim code = Convert.ToString(row("Code"))
        Dim info As DataSet
        Try
            info = _da.TransferItemInfo(code, FromStore, If(ToStore <> 0, CType(ToStore, Integer?), Nothing))
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try
        If info.Tables(0).Rows.Count = 0 Then Return
        _picked = info.Tables(0).Rows(0)
        _pickedLinked = info.Tables(1)

        If Convert.ToBoolean(_picked("IsService")) Then
            Toast.Warn(Me, "«" & Convert.ToString(_picked("ItemName")) & UiText.T("» خدمة لا تُخزَّن — لا تُحوَّل."))
            ClearPicked() : _lookup.Clear() : Return
        End If

        Dim available As Decimal = Convert.ToDecimal(_picked("Available"))
        _info.ForeColor = If(available <= 0D, ModernTheme.Danger, ModernTheme.TextPrimary)
        _info.Text = UiText.T("الوحدة: ") & Unit(_picked) &
                     UiText.T("   ·   المتاح في «") & _from.Text & "»: " & available.ToString("#,0.###") &
                     UiText.T("   ·   التكلفة: ") & Convert.ToDecimal(_picked("UnitCost")).ToString("#,0.00") &
                     If(_pickedLinked.Rows.Count = 0, "", UiText.T("   ·   يتحرّك معها لكل وحدة: ") & LinkedText(_pickedLinked, 1D))

        If _quick.Checked Then
            AddPicked(1D)
        Else
            _qty.Value = 1D : _qty.Focus()
        End If
    End Sub

    Private Shared Function Unit(r As DataRow) As String
        Dim u = Convert.ToString(r("UnitName"))
        Return If(u.Length = 0, "—", u)
    End Function

    Private Shared Function LinkedText(linked As DataTable, qty As Decimal) As String
        If linked Is Nothing OrElse linked.Rows.Count = 0 Then Return ""
        Return String.Join(UiText.T("، "), linked.Rows.Cast(Of DataRow)().Select(
            Function(l) Math.Round(qty * Convert.ToDecimal(l("Factor")), 3).ToString("#,0.###") & " " &
                        If(Convert.ToString(l("UnitName")).Length > 0, Convert.ToString(l("UnitName")) & " ", "") &
                        "«" & Convert.ToString(l("ItemName")) & "»"))
    End Function

    Private Sub ClearPicked()
        _picked = Nothing : _pickedLinked = Nothing
    End Sub

    ' ─── إضافة المادة المختارة إلى السلة ──────────────────────────────────
    Public Sub AddPicked(Optional qtyOverride As Decimal? = Nothing)
        If _picked Is Nothing Then
            _lookup.Input.Focus()
            Return
        End If
        Dim qty As Decimal = If(qtyOverride.HasValue, qtyOverride.Value, _qty.Value)
        If qty <= 0D Then Return
        Dim code = Convert.ToString(_picked("Barcode"))
        Dim linkedCodes = String.Join("|", _pickedLinked.Rows.Cast(Of DataRow)().Select(Function(l) Convert.ToString(l("Barcode"))))

        ' وحدتان مرتبطتان لا تُحوَّلان معاً: تحويل إحداهما يحرّك الأخرى.
        For Each r As DataRow In _lines.Rows
            Dim existing = Convert.ToString(r("Barcode"))
            If existing = code Then Continue For
            Dim theirLinked = Convert.ToString(r("LinkedBarcodes")).Split("|"c)
            If linkedCodes.Split("|"c).Contains(existing) OrElse theirLinked.Contains(code) Then
                MessageBox.Show("«" & Convert.ToString(_picked("ItemName")) & UiText.T("» و«") & Convert.ToString(r("ItemName")) & UiText.T("» وحدتان مرتبطتان:") & vbCrLf &
                                UiText.T("تحويل إحداهما يحوّل الأخرى تلقائياً (كما في البيع). حوّل واحدة منهما فقط."),
                                Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ClearPicked() : _lookup.Clear() : _lookup.Input.Focus()
                Return
            End If
        Next

        Dim found = _lines.Rows.Find(code)
        If found IsNot Nothing Then
            found("Qty") = CDec(found("Qty")) + qty
            found("Linked") = LinkedText(_pickedLinked, CDec(found("Qty")))
        Else
            _lines.Rows.Add(code, Convert.ToString(_picked("ItemName")), Unit(_picked), Convert.ToDecimal(_picked("Available")),
                            qty, Convert.ToDecimal(_picked("UnitCost")), Nothing, LinkedText(_pickedLinked, qty), linkedCodes)
        End If

        Dim added = _lines.Rows.Find(code)
        Dim index = _lines.Rows.IndexOf(added)
        If index >= 0 AndAlso index < _grid.Rows.Count Then _grid.FirstDisplayedScrollingRowIndex = index
        ClearPicked() : _lookup.Clear()
        _qty.Value = 1D
        _info.ForeColor = ModernTheme.TextSecondary
        _info.Text = UiText.T("أُضيفت «") & Convert.ToString(added("ItemName")) & UiText.T("» — الكمية في السطر ") &
                     CDec(added("Qty")).ToString("#,0.###") & UiText.T(" (انقر عليها لتعديلها). المادة التالية:")
        _lookup.Input.Focus()
    End Sub

    Private Sub RemoveRow(index As Integer)
        If index < 0 OrElse index >= _grid.Rows.Count Then Return
        Dim drv = TryCast(_grid.Rows(index).DataBoundItem, DataRowView)
        If drv IsNot Nothing Then drv.Row.Delete()
        _lines.AcceptChanges()
    End Sub

    ' ─── تصحيح كمية خلية موجودة مباشرة في الشبكة ──────────────────────────
    ' يفتح خلية الكمية للتعديل؛ التحقق (رقم > 0) وإعادة حساب «يتحرّك معها»
    ' يجريان عند تأكيد التعديل.
    Private Sub EditQty(rowIndex As Integer)
        Try
            If rowIndex < 0 OrElse rowIndex >= _grid.Rows.Count Then Return
            _grid.CurrentCell = _grid.Rows(rowIndex).Cells("Qty")
            _grid.BeginEdit(True)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "EditQty", ex)
        End Try
    End Sub

    Private Sub OnQtyValidating(sender As Object, e As DataGridViewCellValidatingEventArgs)
        If e.RowIndex < 0 OrElse _grid.Columns(e.ColumnIndex).Name <> "Qty" Then Return
        Dim v As Decimal
        If Not Decimal.TryParse(Convert.ToString(e.FormattedValue), v) OrElse v <= 0D Then
            e.Cancel = True
            _grid.Rows(e.RowIndex).ErrorText = UiText.T("الكمية رقم أكبر من صفر")
        Else
            _grid.Rows(e.RowIndex).ErrorText = ""
        End If
    End Sub

    Private Sub OnQtyCommitted(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse _grid.Columns(e.ColumnIndex).Name <> "Qty" Then Return
        Dim drv = TryCast(_grid.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If drv Is Nothing OrElse IsDBNull(drv("Qty")) Then Return
        Dim newQty As Decimal = Convert.ToDecimal(drv("Qty"))
        Dim code = Convert.ToString(drv("Barcode"))
        ' إعادة حساب «يتحرّك معها» للكمية الجديدة بعد انتهاء التحرير.
        SafeUI.Post(_grid, Sub()
                               Try
                                   Dim linked = _da.TransferItemInfo(code, FromStore, Nothing).Tables(1)
                                   Dim src = _lines.Rows.Find(code)
                                   If src IsNot Nothing Then src("Linked") = LinkedText(linked, newQty)
                               Catch ex As Exception
                                   PublicFunctions.Log_Error(Name, "OnQtyCommitted", ex)
                               End Try
                           End Sub)
    End Sub

    ' تلوين تجاوز الرصيد: أحمر حين الممنوع، ولون التحذير حين السماح فعّال.
    Private Sub OnLineFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        If e.RowIndex < 0 Then Return
        Dim col = _grid.Columns(e.ColumnIndex).Name
        If col <> "Qty" AndAlso col <> "Available" Then Return
        Dim drv = TryCast(_grid.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If drv Is Nothing OrElse IsDBNull(drv("Qty")) Then Return
        If CDec(drv("Qty")) > CDec(drv("Available")) Then
            e.CellStyle.ForeColor = If(_allowNegative, ModernTheme.Warning, ModernTheme.Danger)
            e.CellStyle.Font = ModernTheme.BodyBoldFont
        End If
    End Sub

    Private Sub RefreshAvailable()
        If _lines.Rows.Count = 0 OrElse FromStore = 0 Then Return
        Try
            For Each r As DataRow In _lines.Rows
                Dim t = _da.TransferItemInfo(Convert.ToString(r("Barcode")), FromStore, Nothing).Tables(0)
                r("Available") = If(t.Rows.Count > 0, CDec(t.Rows(0)("Available")), 0D)
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "RefreshAvailable", ex)
        End Try
    End Sub

    Private Sub UpdateTotals()
        Dim rows = _lines.Rows.Cast(Of DataRow)().Where(Function(r) r.RowState <> DataRowState.Deleted).ToArray()
        Dim totQty As Decimal = rows.Sum(Function(r) If(IsDBNull(r("Qty")), 0D, CDec(r("Qty"))))
        Dim totCost As Decimal = rows.Sum(Function(r) If(IsDBNull(r("LineCost")), 0D, CDec(r("LineCost"))))
        _totals.Text = rows.Length & UiText.T(" مادة   ·   مجموع الكميات ") & totQty.ToString("#,0.###") &
                       UiText.T("   ·   التكلفة ") & totCost.ToString("#,0.00")
    End Sub

    Private Sub ClearAll(ask As Boolean)
        If ask AndAlso _lines.Rows.Count > 0 AndAlso
           MessageBox.Show(UiText.T("تفريغ ") & _lines.Rows.Count & UiText.T(" سطر؟"), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        _lines.Clear() : _note.Clear() : _token = Guid.NewGuid() : ClearPicked() : _lookup.Clear() : _lookup.Input.Focus()
    End Sub

    Public ReadOnly Property Token As Guid
        Get
            Return _token
        End Get
    End Property

    ' ─── الترحيل: مسار تحويل موحّد (خروج + دخول في معاملة واحدة) ────────────
    Public Function PostTransfer(Optional confirm As Boolean = True) As String
        If _posting Then Return Nothing
        _grid.EndEdit()
        If FromStore = 0 OrElse ToStore = 0 OrElse FromStore = ToStore Then
            MessageBox.Show(UiText.T("اختر مستودعين مختلفين."), Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Information) : Return Nothing
        End If
        Dim lines = _lines.Rows.Cast(Of DataRow)().Where(
            Function(r) Not IsDBNull(r("Qty")) AndAlso CDec(r("Qty")) > 0D).ToList()
        If lines.Count = 0 Then
            MessageBox.Show(UiText.T("أضف مادة واحدة على الأقل بكمية أكبر من صفر."), Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Information) : Return Nothing
        End If

        Dim over = lines.Where(Function(r) CDec(r("Qty")) > CDec(r("Available"))).ToList()
        If over.Count > 0 AndAlso Not _allowNegative Then
            MessageBox.Show(UiText.T("الكمية أكبر من المتاح في المصدر لـ ") & over.Count & UiText.T(" مادة (بالأحمر):") & vbCrLf &
                            String.Join(vbCrLf, over.Take(5).Select(Function(r) "  " & Convert.ToString(r("ItemName")) & UiText.T(": المتاح ") & CDec(r("Available")).ToString("#,0.###") & UiText.T("، المطلوب ") & CDec(r("Qty")).ToString("#,0.###"))) & vbCrLf & vbCrLf &
                            UiText.T("صحّح الكمية، أو اجرد المستودع المصدر إن كان رصيده غير صحيح."),
                            Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End If

        ' عدد المواد التي تتحرّك معها وحدات مرتبطة.
        Dim linkedCount = lines.Where(Function(r) Convert.ToString(r("Linked")).Length > 0).Count()
        Dim inter = IsInterBranch
        If inter AndAlso Not CanSendInterBranch() Then
            MessageBox.Show(UiText.T("لا تملك صلاحية «إرسال تحويل بين الفروع»."), Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning) : Return Nothing
        End If
        ' مستخدم الفرع يحوّل من فرعه فقط.
        If Not DocScope.CanTransferFrom(BranchOfItem(_from)) Then
            MessageBox.Show(UiText.T("مستخدم الفرع يحوّل من فرعه فقط."), Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning) : Return Nothing
        End If
        If confirm Then
            If MessageBox.Show(If(inter, UiText.T("إرسال "), UiText.T("تحويل ")) & lines.Count & UiText.T(" مادة من «") & _from.Text & UiText.T("» إلى «") & _to.Text & UiText.T("»؟") &
                    If(linkedCount > 0, vbCrLf & UiText.T("ومعها وحداتها المرتبطة لـ ") & linkedCount & UiText.T(" مادة (العمود الأخير)."), "") &
                    If(over.Count > 0, vbCrLf & UiText.T("تنبيه: ") & over.Count & UiText.T(" مادة سيصير رصيدها في المصدر سالباً."), "") & vbCrLf &
                    If(inter, UiText.T("تُخصم من المصدر الآن وتبقى «قيد النقل» حتى يستلمها ") & ToBranchName & UiText.T("؛ إن رُفضت عادت إلى المصدر."),
                              UiText.T("خروج ودخول معاً في معاملة واحدة، ويمكن عكسه لاحقاً من «سجلّ التحويلات».")),
                    Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return Nothing
        End If

        Dim lineTable = DA_StockLedger.CreateLinesTable()
        For Each r In lines
            lineTable.Rows.Add(r("Barcode"), CDec(r("Qty")), DBNull.Value, r("UnitCost"))
        Next

        _posting = True : _post.Enabled = False : Me.Cursor = Cursors.WaitCursor
        Try
            Dim res = _da.TransferPost(_token, FromStore, ToStore, _note.Text, lineTable, AppSession.UserID, _branch)
            Dim rc = Convert.ToString(res("Result"))
            Dim docId = Convert.ToInt32(res("DocID"))
            If rc = "POSTED" Then
                Toast.Success(Me, UiText.T("رُحِّل التحويل رقم ") & docId)
            ElseIf rc = "SENT" Then
                Toast.Success(Me, UiText.T("أُرسل التحويل رقم ") & docId & UiText.T(" إلى ") & ToBranchName & UiText.T(" — بانتظار الاستلام"))
            ElseIf rc = "ALREADY_POSTED" Then
                MessageBox.Show(UiText.T("هذا التحويل رُحِّل من قبل برقم ") & docId & UiText.T(" — لم يُكرَّر."), Text,
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(UiText.T("التحويل رقم ") & docId & UiText.T(" لم يكتمل. راجعه في «سجلّ التحويلات»."), Text,
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ClearAll(False)
            Return rc
        Catch ex As SqlClient.SqlException When ex.Number >= 50000
            _token = Guid.NewGuid() ' الرفض إرادي ولا أثر له: تحويل جديد
            MessageBox.Show(UiText.T("لم يُرحَّل التحويل — لم يتغيّر أي رصيد.") & vbCrLf & vbCrLf & ex.Message,
                            Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return "REJECTED"
        Catch ex As Exception
            ' انقطع الاتصال بعد تنفيذ الخادم قد يكون نجح: لا ننشئ توكناً جديداً
            ' قبل التأكّد (وإلا قد يُرحَّل بتوكنين مختلفين).
            PublicFunctions.Log_Error(Text, "PostTransfer", ex)
            MessageBox.Show(UiText.T("تعذّر التأكّد من نتيجة الترحيل (الاتصال):") & vbCrLf & ex.Message & vbCrLf & vbCrLf &
                            UiText.T("اضغط «ترحيل التحويل» مرّة أخرى: إن كان قد رُحِّل فلن يُكرَّر."), Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return "UNKNOWN"
        Finally
            _posting = False : _post.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Function

    Private Function UnsavedPrompt() As String
        If _posting OrElse _lines.Rows.Count = 0 Then Return Nothing
        Return _lines.Rows.Count & UiText.T(" سطر لم يُرحَّل. إغلاق الشاشة يتجاهلها — متابعة؟")
    End Function

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData = (Keys.Control Or Keys.S) Then
            PostTransfer() : Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ' ─── سجلّ التحويلات: تقرير + عكس كامل ──────────────────────────────────
    Private Sub ShowHistory()
        Using d As New Form With {.Text = UiText.T("سجلّ التحويلات — آخر 90 يوماً"), .Size = New Size(980, 560),
                                  .StartPosition = FormStartPosition.CenterParent,
                                  .RightToLeft = Me.RightToLeft, .RightToLeftLayout = Me.RightToLeftLayout,
                                  .BackColor = ModernTheme.Canvas}
            Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                               .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                                               .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                                               .BackgroundColor = ModernTheme.Surface, .Font = ModernTheme.BodyFont}
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 50, .Padding = New Padding(12, 10, 12, 0)}
            Dim reverseBtn As New Button With {.Text = UiText.T("عكس التحويل المحدد"), .Size = New Size(170, 30), .FlatStyle = FlatStyle.Flat}
            bar.Controls.Add(reverseBtn)
            d.Controls.Add(grid) : d.Controls.Add(bar)

            Dim reload As Action =
                Sub()
                    Dim t = _da.ListDocs(DocType.TransferWarehouseToWarehouse,
                                         Date.Today.AddDays(-90), Date.Today, _branch)
                    t.Columns.Add("StatusText", GetType(String))
                    For Each r As DataRow In t.Rows
                        Dim statusText As String
                        Select Case Convert.ToInt32(r("Status"))
                            Case DocStatus.Posted
                                statusText = If(IsDBNull(r("ReversedByDocID")),
                                                If(IsDBNull(r("ReversesDocID")), UiText.T("مرحَّل"), UiText.T("مستند عكس")),
                                                UiText.T("مرحَّل — معكوس"))
                            Case DocStatus.Cancelled
                                statusText = UiText.T("ملغى")
                            Case DocStatus.Approved
                                statusText = UiText.T("معتمد")
                            Case Else
                                statusText = UiText.T("مسودة")
                        End Select
                        r("StatusText") = statusText
                    Next
                    grid.DataSource = t
                    Dim headers As New Dictionary(Of String, String) From {
                        {"DocID", UiText.T("رقم")}, {"StatusText", UiText.T("الحالة")}, {"PostedAt", UiText.T("تاريخ الترحيل")},
                        {"StoreName", UiText.T("من")}, {"ToStoreName", UiText.T("إلى")}, {"Lines", UiText.T("عدد الأسطر")}, {"Note", UiText.T("ملاحظة")}}
                    For Each col As DataGridViewColumn In grid.Columns
                        col.Visible = headers.ContainsKey(col.DataPropertyName)
                        If col.Visible Then col.HeaderText = headers(col.DataPropertyName)
                    Next
                End Sub
            AddHandler reverseBtn.Click,
                Sub()
                    If grid.CurrentRow Is Nothing Then Return
                    Dim drv = TryCast(grid.CurrentRow.DataBoundItem, DataRowView)
                    If drv Is Nothing Then Return
                    Dim docID = Convert.ToInt32(drv("DocID"))
                    If MessageBox.Show(UiText.T("عكس التحويل رقم ") & docID & UiText.T("؟ تعود الكميات (ومعها الوحدات المرتبطة) من «") & Convert.ToString(drv("ToStoreName")) & UiText.T("» إلى «") & Convert.ToString(drv("StoreName")) & UiText.T("» بمستند عكس جديد."),
                            d.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
                    Try
                        Dim revId = _da.Reverse(docID, AppSession.UserID, _branch)
                        Toast.Success(d, UiText.T("عُكس التحويل — مستند العكس رقم ") & revId)
                        reload()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, d.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                End Sub
            Try
                reload()
            Catch ex As Exception
                MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End Try
            d.ShowDialog(Me)
        End Using
    End Sub

    ' ─── التحويلات العابرة لحدود الفروع (تسليم فرعي) ────────────────────────
    ' فرع الاستلام: فرع المستخدم إن وُجد، وإلا فلتر الفرع الحالي.
    Public Shared ReadOnly Property ReceivingBranch() As Integer
        Get
            Return If(AppSession.BranchID > 0, AppSession.BranchID, AppSession.BranchFilter)
        End Get
    End Property

    Public Sub ShowBranchTransfers(Optional startMode As String = "INCOMING")
        Using d As New Form With {.Text = UiText.T("التحويلات بين الفروع"), .Size = New Size(1100, 640),
                                  .StartPosition = FormStartPosition.CenterParent,
                                  .RightToLeft = Me.RightToLeft, .RightToLeftLayout = Me.RightToLeftLayout,
                                  .BackColor = ModernTheme.Canvas, .Font = ModernTheme.BodyFont}
            Dim modeBox As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 260,
                                              .Margin = New Padding(0, 6, 10, 0)}
            Dim modes = {"INCOMING", "TRANSIT", "ALL"}
            modeBox.Items.AddRange(New Object() {"الواردة بانتظار استلام فرعي", "قيد النقل (تقرير)",
                                                 "كل التحويلات بين الفروع — آخر 90 يوماً"})
            modeBox.SelectedIndex = Math.Max(0, Array.IndexOf(modes, startMode))
            Dim incoming As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True,
                                                   .AllowUserToAddRows = False, .RowHeadersVisible = False,
                                                   .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                                                   .MultiSelect = False,
                                                   .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                                                   .BackgroundColor = ModernTheme.Surface}
            Dim lines As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True,
                                                .AllowUserToAddRows = False, .RowHeadersVisible = False,
                                                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                                                .BackgroundColor = ModernTheme.Surface}
            For Each g In {incoming, lines}
                Try
                    ModernSkin.SkinGrid(g)
                Catch ex As Exception
                End Try
            Next
            Dim split As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal,
                                                  .SplitterDistance = 300}
            split.Panel1.Controls.Add(incoming) : split.Panel2.Controls.Add(lines)

            Dim recvBtn As New Button With {.Text = UiText.T("استلام"), .Size = New Size(120, 32),
                .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Accent, .ForeColor = Color.White}
            Dim rejectBtn As New Button With {.Text = UiText.T("رفض (إعادة للمصدر)"), .AutoSize = True,
                .MinimumSize = New Size(150, 32), .FlatStyle = FlatStyle.Flat}
            Dim recvHint As New Label With {.AutoSize = True, .Margin = New Padding(16, 12, 0, 0),
                                            .ForeColor = ModernTheme.TextSecondary}
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 46, .Padding = New Padding(12, 6, 12, 0),
                                                 .BackColor = ModernTheme.Surface}
            bar.Controls.AddRange(New Control() {modeBox, recvBtn, rejectBtn, recvHint})
            d.Controls.Add(split) : d.Controls.Add(bar)

            Dim headers = New Dictionary(Of String, String) From {
                {"DocID", UiText.T("رقم")}, {"StateName", UiText.T("الحالة")}, {"SentAt", UiText.T("أُرسل")},
                {"FromBranchName", UiText.T("من فرع")}, {"FromStoreName", UiText.T("من مستودع")},
                {"ToBranchName", UiText.T("إلى فرع")}, {"ToStoreName", UiText.T("إلى مستودع")},
                {"Lines", UiText.T("الأسطر")}, {"TotalQty", UiText.T("الكمية")}, {"TotalCost", UiText.T("الكلفة")},
                {"SentByName", UiText.T("أرسله")}, {"ClosedAt", UiText.T("بُتّ فيه")},
                {"Note", UiText.T("ملاحظة")}, {"CloseNote", UiText.T("سبب الرفض")}}
            Dim lineHeaders = New Dictionary(Of String, String) From {
                {"Barcode", UiText.T("الباركود")}, {"ItemName", UiText.T("المادة")}, {"Qty", UiText.T("الكمية")},
                {"UnitCost", UiText.T("الكلفة")}, {"LineCost", UiText.T("الإجمالي")}, {"Note", ""}}
            ' إظهار الأعمدة المسمّاة فقط بعناوينها، مع تنسيق الأرقام والتواريخ.
            Dim styleGrid As Action(Of DataGridView, Dictionary(Of String, String)) =
                Sub(g As DataGridView, headersMap As Dictionary(Of String, String))
                    For Each col As DataGridViewColumn In g.Columns
                        col.Visible = headersMap.ContainsKey(col.DataPropertyName)
                        If col.Visible Then
                            col.HeaderText = headersMap(col.DataPropertyName)
                            If col.ValueType Is GetType(Decimal) Then col.DefaultCellStyle.Format = "#,0.###"
                            If col.ValueType Is GetType(Decimal) OrElse col.ValueType Is GetType(Integer) OrElse col.ValueType Is GetType(Double) Then
                                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            End If
                            If col.ValueType Is GetType(Date) Then col.DefaultCellStyle.Format = "yyyy-MM-dd HH:mm"
                        End If
                    Next
                End Sub
            Dim canReceive As Boolean = AppPermissions.IsGranted(ReceiveKey)
            ' أسطر التحويل المحدد + تفعيل الاستلام/الرفض إن كان قيد النقل.
            Dim refreshLines As Action =
                Sub()
                    Dim drv = If(incoming.CurrentRow Is Nothing, Nothing, TryCast(incoming.CurrentRow.DataBoundItem, DataRowView))
                    If drv Is Nothing Then
                        lines.DataSource = Nothing
                    Else
                        lines.DataSource = _da.BranchTransferLines(Convert.ToInt32(drv("DocID")))
                        styleGrid(lines, lineHeaders)
                    End If
                    Dim pending = drv IsNot Nothing AndAlso Convert.ToInt32(drv("State")) = 1
                    recvBtn.Enabled = pending AndAlso canReceive
                    rejectBtn.Enabled = pending AndAlso canReceive
                End Sub
            Dim reload As Action =
                Sub()
                    Dim t = _da.BranchTransfers(modes(modeBox.SelectedIndex),
                                                If(modeBox.SelectedIndex = 2, AppSession.BranchFilter, ReceivingBranch))
                    incoming.DataSource = t : styleGrid(incoming, headers)
                    Dim transit = t.Rows.Cast(Of DataRow)().Where(
                                Function(r) Convert.ToInt32(r("State")) = 1).
                                Sum(Function(r) If(IsDBNull(r("TotalCost")), 0D, CDec(r("TotalCost"))))
                    recvHint.Text = t.Rows.Count & UiText.T(" تحويل") &
                        If(transit > 0D, UiText.T("   ·   قيمة ما هو قيد النقل ") & transit.ToString("#,0.00"), "")
                    refreshLines()
                End Sub
            ' استلام/رفض التحويل المحدد (يجلب اسم المصدر/المستودع ليظهر في التأكيد).
            Dim closeTransfer As Action(Of Boolean) =
                Sub(accept)
                    Dim drv = If(incoming.CurrentRow Is Nothing, Nothing, TryCast(incoming.CurrentRow.DataBoundItem, DataRowView))
                    If drv Is Nothing Then Return
                    Dim docId = Convert.ToInt32(drv("DocID"))
                    Dim reason = String.Empty
                    If accept Then
                        If MessageBox.Show(UiText.T("استلام التحويل رقم ") & docId & UiText.T(" إلى «") & Convert.ToString(drv("ToStoreName")) & UiText.T("»؟ تُضاف الكميات بكلفة الإرسال."),
                                           d.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
                    Else
                        reason = InputBox(UiText.T("سبب رفض التحويل رقم ") & docId & UiText.T(" (تعود الكميات إلى «") & Convert.ToString(drv("FromStoreName")) & "»):", d.Text)
                        If reason Is Nothing OrElse reason.Trim.Length = 0 Then Return
                    End If
                    Try
                        _da.CloseBranchTransfer(docId, accept, AppSession.UserID, ReceivingBranch, reason.Trim)
                        Frm_Main.RefreshTransferNotice()
                        Toast.Success(d, If(accept, UiText.T("استُلم التحويل رقم ") & docId, UiText.T("رُفض التحويل رقم ") & docId & UiText.T(" وعادت الكميات إلى المصدر")))
                        reload()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, d.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                End Sub
            AddHandler modeBox.SelectedIndexChanged, Sub() reload()
            AddHandler incoming.SelectionChanged, Sub() refreshLines()
            AddHandler recvBtn.Click, Sub() closeTransfer(True)
            AddHandler rejectBtn.Click, Sub() closeTransfer(False)
            ' التحميل الأول مغلّف: لو فشلت الاستعلامات يظهر الخطأ واضحاً
            ' بدلاً من إغلاق الشاشة بصمت.
            Try
                reload()
            Catch ex As Exception
                MessageBox.Show(UiText.T("تعذّر تحميل التحويلات بين الفروع:") & vbCrLf & ex.Message,
                                Text, MessageBoxButtons.OK, MessageBoxIcon.Warning) : Return
            End Try
            d.ShowDialog(Me)
        End Using
    End Sub

End Class
