' Runs one editor window for every purchase document type, picking its fields and buttons from the
' type given to the constructor and from the current status. The Load handler fills the lookup
' lists first, then either reads a saved document into the header fields and item grid or starts a
' blank draft. Grid edits recompute each line total and the grand total. Saving sends header
' values and grid lines to the data layer. Workflow actions, conversions and receipt posting call
' the data layer, then RefreshChrome rebuilds the button bar. A text snapshot taken after each
' load or save lets the exit button warn about unsaved edits.
Imports SELNOLOR
Imports DA_POS
Imports PointOfSale_System.AppPermissions

''' <summary>
''' المحرّر الموحّد لمستندات الشراء (طلب الشراء، طلب عرض الأسعار، عرض المورّد،
''' أمر الشراء، إذن الاستلام).
'''
''' الشاشة واحدة ونوع المستند يُمرَّر عند فتحها؛ الحقول والأزرار تتبع النوع
''' والحالة (راجع PurchaseWorkflow و PurchaseDocTypeInfo).
''' أزرار التحويل تظهر في كل مستند يولّد غيره، واعتماد الاستلام يُدخل الكميات
''' إلى المخزون.
''' </summary>
Public Class Frm_PurchaseRequest
    Inherits Form

    ''' <summary>
    ''' Fixed for the life of the form. It selects the window title, the supplier and terms fields,
    ''' the conversion targets, and the type ID sent with every data-layer call.
    ''' </summary>
    Private ReadOnly DocType As PurchaseDocType
    ''' <summary>
    ''' -1 (or any value ≤ 0) means the document has not been saved yet. Save, conversion and
    ''' workflow calls replace or test this value, and every button that needs a stored record
    ''' checks it is above zero.
    ''' </summary>
    Private _invoiceId As Integer = -1
    Private _status As DocStatus = DocStatus.Draft
    ''' <summary>
    ''' True only while LoadDocument is filling the grid, so that OnCellEdited does not recompute
    ''' totals against half-written rows.
    ''' </summary>
    Private _loadingData As Boolean = False

    ' --- عناصر الواجهة (مولَّدة برمجياً) -------------------------------
    Private ReadOnly _header As New DocumentHeaderPanel
    Private ReadOnly _timeline As New DocumentTimelinePanel
    Private ReadOnly _grid As New DataGridView
    Private ReadOnly _txtBarcode As New TextBox
    Private ReadOnly _cmbBranch As New ComboBox
    Private ReadOnly _cmbStore As New ComboBox
    Private ReadOnly _cmbSupplier As New ComboBox
    Private ReadOnly _cmbPriority As New ComboBox
    Private ReadOnly _txtDepartment As New TextBox
    Private ReadOnly _dtRequired As New DateTimePicker
    Private ReadOnly _txtNote As New TextBox
    Private ReadOnly _txtPaymentTerms As New TextBox
    Private ReadOnly _txtDeliveryTerms As New TextBox
    Private ReadOnly _dtExpected As New DateTimePicker
    Private ReadOnly _lblTotal As New Label
    Private ReadOnly _actions As New FlowLayoutPanel

    ''' <summary>
    ''' Product list used to look up barcodes. It stays Nothing if loading failed; ProductExists
    ''' then rejects every barcode and FillFromBarcode leaves rows untouched.
    ''' </summary>
    Private _products As DataTable = Nothing
    ''' <summary>نسخة عن حقول المستند وقت آخر حفظ/تحميل — لكشف التغييرات قبل الخروج.</summary>
    Private _savedSnapshot As String = Nothing
    ''' <summary>
    ''' The grid's editing combo for the store column, captured in OnStoreEditorShowing so the
    ''' DataError handler can commit the pick by ID.
    ''' </summary>
    Private _storeEditor As ComboBox

    Public Sub New(Optional invoiceId As Integer = -1,
                   Optional docType As PurchaseDocType = PurchaseDocType.PurchaseRequest)
        ' The saved setting value 1 selects Arabic and anything else selects English. This has to
        ' happen before BuildUi, which reads LanguageID to set the layout direction.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If

        Me.DocType = docType
        _invoiceId = invoiceId

        ' The controls are built here in the constructor. Lookups and document data wait for the
        ' Load event, because the combos need their data sources before SetCombo can select
        ' anything.
        BuildUi()

        ' الاتجاه من PublicVariables.LanguageID — راجع ModernRtl.
        ModernRtl.ApplyArabicLogic(Me)

        ' Load fires before Shown, so the first StartNew or LoadDocument runs while _savedSnapshot
        ' is still Nothing and skips refreshing it. The Shown handler then records the first
        ' snapshot.
        AddHandler Load, Sub()
                             LoadLookups()
                             If _invoiceId > 0 Then
                                 LoadDocument()
                             Else
                                 StartNew()
                             End If
                         End Sub
    End Sub

    Private Sub BuildUi()
        Me.Text = PurchaseDocTypeInfo.Label(Me.DocType)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.WindowState = FormWindowState.Maximized
        Me.MinimumSize = New Size(1180, 720)
        Me.BackColor = ModernTheme.Canvas

        ' Mirrors the whole form for Arabic. RightToLeftLayout also flips the docking of the
        ' footer label and the column order of the body table.
        Dim rtl As Boolean = PublicVariables.LanguageID = Languages.Arabic
        Me.RightToLeft = If(rtl, RightToLeft.Yes, RightToLeft.No)
        Me.RightToLeftLayout = rtl

        _header.Dock = DockStyle.Top

        ' --- شريط الأزرار والإجمالي في الأسفل ----------------------------
        Dim footer As New Panel With {
            .Dock = DockStyle.Bottom, .Height = 72, .BackColor = ModernTheme.Surface
        }
        ' The actions panel fills whatever width is left after the 300-pixel total label. It is
        ' added to the footer before the label, so the right-docked label takes its edge first.
        _actions.Dock = DockStyle.Fill
        _actions.Padding = New Padding(16, 15, 16, 15)
        _actions.RightToLeft = Me.RightToLeft
        _actions.WrapContents = False
        _lblTotal.Dock = DockStyle.Right
        _lblTotal.Width = 300
        _lblTotal.TextAlign = ContentAlignment.MiddleCenter
        _lblTotal.Font = ModernTheme.GetFont(15, FontStyle.Bold)
        _lblTotal.ForeColor = ModernTheme.TextPrimary
        _lblTotal.Text = UiText.T("الإجمالي: 0.00")
        footer.Controls.Add(_actions)
        footer.Controls.Add(_lblTotal)

        ' --- الجسم ثلاثة أعمدة: حقول / أصناف / مسار ---------------------
        Dim body As New TableLayoutPanel With {
            .Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 1,
            .BackColor = ModernTheme.Canvas, .Padding = New Padding(12)
        }
        ' Left column holds the 300-pixel field card, middle column stretches for the item grid,
        ' right column holds the 280-pixel timeline.
        body.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 300))
        body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        body.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 280))
        body.Controls.Add(BuildHeaderFields(), 0, 0)
        body.Controls.Add(BuildItems(), 1, 0)
        body.Controls.Add(BuildTimeline(), 2, 0)

        ' The fill-docked body is added first, which places it on top of the z-order. Docking
        ' handles it last, so the header and footer claim their edges before the body fills the
        ' rest.
        Me.Controls.Add(body)
        Me.Controls.Add(footer)
        Me.Controls.Add(_header)

        ' --- زر الخروج --------------------------------------------------
        ' إن وُجد تغيير لم يُحفظ نسأل، لأن زر «خروج» لا يعني حفظ.
        ScreenChrome.AddExitButton(Me, AddressOf UnsavedPrompt)

        ' --- لقطة أولى بعد ظهور الشاشة بالبيانات -------------------------
        AddHandler Me.Shown, Sub() _savedSnapshot = Snapshot()
    End Sub

    ''' <summary>تحوّل الحقول إلى نص واحد — لا يهمّ ترتيبه ولا لغته، المهم أن يختلف إن اختلف شيء.</summary>
    Private Function Snapshot() As String
        ' Mixes header values with every grid line's barcode, description, quantity, price and
        ' store. Control-character separators keep neighbouring fields from running together, so
        ' "1"+"23" and "12"+"3" give different strings.
        Dim sb As New System.Text.StringBuilder
        For Each part In {ComboValue(_cmbBranch), ComboValue(_cmbStore), ComboValue(_cmbSupplier),
                           _cmbPriority.SelectedIndex, _txtDepartment.Text.Trim(),
                           _dtRequired.Value.Date, _txtNote.Text.Trim()}
            sb.Append(Convert.ToString(part)).Append(ChrW(31))
        Next
        For Each row As DataGridViewRow In _grid.Rows
            ' Never true with AllowUserToAddRows off, but it keeps the loop correct if that
            ' setting ever changes.
            If row.IsNewRow Then Continue For
            For Each name As String In {"Col_Barcode", "Col_Desc", "Col_Qty", "Col_Price", "Col_Store"}
                sb.Append(Convert.ToString(row.Cells(name).Value)).Append(ChrW(31))
            Next
            sb.Append(ChrW(30))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Nothing لو لا شيء يُخشى فقدانه (لا لقطة بعد أو المستند غير قابل للتعديل)؛ رسالة لو كان هناك تغيير لم يُحفظ.</summary>
    Private Function UnsavedPrompt() As String
        ' Nothing before the first Shown snapshot, or when the status no longer allows edits, so
        ' read-only documents close without asking.
        If _savedSnapshot Is Nothing OrElse Not PurchaseWorkflow.CanEdit(DocType, _status) Then Return Nothing
        ' نقارن لا نعلّم ذاتياً: CellValueChanged يُطلق بمجرّد القراءة الأولى
        ' للمستند، فكل علامة ذاتية تجعل كل فتح يبدو فيه تغيير.
        If Snapshot() = _savedSnapshot Then Return Nothing
        Return UiText.T("في المستند تغييرات لم تُحفظ. الخروج دون حفظها؟")
    End Function

#Region "الحقول العلوية (يسار)"
    ''' <summary>
    ''' Lays out the left-column fields top to bottom with absolute positions inside a scrolling
    ''' panel. The running y value is threaded through AddField.
    ''' </summary>
    Private Function BuildHeaderFields() As Control
        Dim card As New ModernCard With {.Dock = DockStyle.Fill, .Margin = New Padding(0, 0, 10, 0)}
        Dim body As New Panel With {
            .Dock = DockStyle.Fill, .Padding = New Padding(16), .BackColor = Color.Transparent,
            .AutoScroll = True
        }
        card.Controls.Add(body)

        ' Starting offset. Each AddField call moves y down 56 pixels: 8, 64, 120 and so on.
        Dim y As Integer = 8
        y = AddField(body, UiText.T("الفرع"), _cmbBranch, y)
        y = AddField(body, UiText.T("المستودع"), _cmbStore, y)
        y = AddField(body, UiText.T("القسم الطالب"), _txtDepartment, y)
        y = AddField(body, UiText.T("الأولوية"), _cmbPriority, y)
        y = AddField(body, UiText.T("التاريخ المطلوب"), _dtRequired, y)

        ' أمر الشراء والعرض موجّهان إلى مورّد بعينه، فالمورّد إلزامي هناك.
        ' طلب الشراء داخلي: قد يقترح المستخدم مورّداً أو يتركه.
        Dim subjectDoc As Boolean = DocType = PurchaseDocType.PurchaseOrder OrElse
                                    DocType = PurchaseDocType.SupplierQuotation
        ' The caption marks the supplier as required exactly in the cases where Validate_ enforces
        ' it.
        y = AddField(body, If(subjectDoc, UiText.T("المورّد *"),
                              UiText.T("المورّد المقترح (اختياري)")), _cmbSupplier, y)

        ' شروط الدفع والتسليم لأمر الشراء وعرض المورّد فقط.
        If DocType = PurchaseDocType.PurchaseOrder OrElse
           DocType = PurchaseDocType.SupplierQuotation Then
            y = AddField(body, UiText.T("شروط الدفع"), _txtPaymentTerms, y)
            y = AddField(body, UiText.T("شروط التسليم"), _txtDeliveryTerms, y)
            y = AddField(body, UiText.T("تاريخ التسليم المتوقّع"), _dtExpected, y)
            _dtExpected.Format = DateTimePickerFormat.Short
            ' Defaults the expected delivery date to two weeks from today. The value is sent only
            ' for the two types that show the field.
            _dtExpected.Value = DateTime.Today.AddDays(14)
        End If

        ' The note label and box are placed by hand instead of through AddField, because the box
        ' needs a 90-pixel multiline height rather than the fixed 26.
        Dim lblNote As New Label With {
            .Text = UiText.T("ملاحظات"), .Font = ModernTheme.CaptionFont,
            .ForeColor = ModernTheme.TextSecondary, .AutoSize = False,
            .Size = New Size(250, 18), .Location = New Point(0, y)
        }
        body.Controls.Add(lblNote)
        _txtNote.Multiline = True
        _txtNote.Font = ModernTheme.BodyFont
        _txtNote.BorderStyle = BorderStyle.FixedSingle
        _txtNote.Size = New Size(250, 90)
        _txtNote.Location = New Point(0, y + 20)
        _txtNote.ScrollBars = ScrollBars.Vertical
        body.Controls.Add(_txtNote)

        _cmbPriority.DropDownStyle = ComboBoxStyle.DropDownList
        ' Four levels. The selected index (0–3) is saved as Priority 1–4. For example, the third
        ' item, index 2, is stored as 3, and LoadDocument maps it back with p - 1.
        _cmbPriority.Items.AddRange({"منخفضة", "عادية", "عالية", "عاجلة"})
        _cmbPriority.SelectedIndex = 1
        _cmbBranch.DropDownStyle = ComboBoxStyle.DropDownList
        _cmbStore.DropDownStyle = ComboBoxStyle.DropDownList
        _cmbSupplier.DropDownStyle = ComboBoxStyle.DropDownList
        _dtRequired.Format = DateTimePickerFormat.Short
        ' A new request asks for delivery in seven days unless the user changes it. StartNew
        ' resets to the same offset.
        _dtRequired.Value = DateTime.Today.AddDays(7)
        Return card
    End Function

    ''' <summary>
    ''' Puts an 18-pixel caption at y and a 250×26 field 20 pixels below it. It returns y + 56,
    ''' leaving a 10-pixel gap before the next caption.
    ''' </summary>
    Private Function AddField(host As Control, caption As String,
                              field As Control, y As Integer) As Integer
        Dim lbl As New Label With {
            .Text = caption, .Font = ModernTheme.CaptionFont,
            .ForeColor = ModernTheme.TextSecondary, .AutoSize = False,
            .Size = New Size(250, 18), .Location = New Point(0, y)
        }
        host.Controls.Add(lbl)
        field.Font = ModernTheme.BodyFont
        field.Size = New Size(250, 26)
        field.Location = New Point(0, y + 20)
        host.Controls.Add(field)
        Return y + 56
    End Function
#End Region

#Region "جدول الأصناف (الوسط)"
    ''' <summary>
    ''' Builds the centre card: a barcode entry bar with line commands above the item grid. The grid
    ''' is added to the card before the top bar so the bar docks first.
    ''' </summary>
    Private Function BuildItems() As Control
        Dim card As New ModernCard With {.Dock = DockStyle.Fill, .Margin = New Padding(0, 0, 10, 0)}

        ' --- شريط الباركود + الأوامر --------------------------------------
        Dim bar As New FlowLayoutPanel With {
            .Dock = DockStyle.Top, .Height = 46, .BackColor = Color.Transparent,
            .WrapContents = False, .Padding = New Padding(12, 8, 12, 0)
        }
        Dim lblB As New Label With {
            .Text = UiText.T("الباركود:"), .AutoSize = False, .Size = New Size(62, 30),
            .Font = ModernTheme.CaptionFont, .ForeColor = ModernTheme.TextSecondary,
            .TextAlign = ContentAlignment.MiddleCenter, .Margin = New Padding(0, 0, 4, 0)
        }
        _txtBarcode.Font = ModernTheme.BodyFont
        _txtBarcode.Size = New Size(190, 30)
        _txtBarcode.Margin = New Padding(0, 0, 10, 0)
        _txtBarcode.BorderStyle = BorderStyle.FixedSingle
        ' Enter in this box adds or merges a product. Other keys type normally.
        AddHandler _txtBarcode.KeyDown, AddressOf OnBarcodeKeyDown
        ModernSkinCards.MakeSearchBox(_txtBarcode, UiText.T("امسح أو اكتب الباركود ثم Enter"))

        Dim btnSearch = SmallButton(UiText.T("🔍 بحث عن صنف   F4"), ModernTheme.Accent, True)
        btnSearch.Width = 160
        AddHandler btnSearch.Click, Sub() AddProductsFromSearch()
        Dim btnAdd = SmallButton(UiText.T("سطر فارغ"), ModernTheme.Info, False)
        AddHandler btnAdd.Click, Sub() AddRow()
        Dim btnDup = SmallButton(UiText.T("تكرار السطر"), ModernTheme.Info, False)
        AddHandler btnDup.Click, Sub() DuplicateRow()
        Dim btnDel = SmallButton(UiText.T("حذف السطر"), ModernTheme.Danger, False)
        AddHandler btnDel.Click, Sub() DeleteRow()
        For Each b In {btnSearch, btnAdd, btnDup, btnDel}
            b.Margin = New Padding(0, 0, 10, 0)
        Next
        bar.Controls.AddRange({lblB, _txtBarcode, btnSearch, btnAdd, btnDup, btnDel})

        ' --- الشبكة ------------------------------------------------------
        _grid.Dock = DockStyle.Fill
        ' Rows come only from AddRow, DuplicateRow, AddOrMergeProduct and LoadDocument, never from
        ' a trailing blank row or the Delete key.
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.MultiSelect = False
        _grid.SelectionMode = DataGridViewSelectionMode.CellSelect
        ' Editing starts on a keystroke or F2. A plain click only selects the cell, which keeps
        ' barcode scans from landing in a cell by accident.
        _grid.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ModernSkin.SkinGrid(_grid)
        _grid.RowTemplate.Height = 34
        BuildColumns()
        ' CellEndEdit, not CellValueChanged, drives product lookup and totals, so work happens
        ' once per finished edit instead of on every change.
        AddHandler _grid.CellEndEdit, AddressOf OnCellEdited
        AddHandler _grid.CellValueChanged, AddressOf OnCellValueChanged
        AddHandler _grid.CellFormatting, AddressOf OnStoreCellFormatting
        AddHandler _grid.EditingControlShowing, AddressOf OnStoreEditorShowing
        ' عمود المستودع قد يأخذ قيمة غير موجودة في الـ DataSource.
        ' الاحتياط: تجاهل خلية مشكوك فيها بدل إيقاف التطبيق.
        AddHandler _grid.DataError, Sub(s, e)
                                        ' Stops the grid from raising its error dialog for a value
                                        ' the store column cannot display. The store pick is then
                                        ' committed by ID, and the edit is cancelled once it has
                                        ' been stored.
                                        e.ThrowException = False
                                        ' Mono commits the picked store's name, which the cell refuses: its ID goes in instead.
                                        If CommitComboPick(_grid, _storeEditor, e.RowIndex, e.ColumnIndex, _grid.Columns("Col_Store")) Then _grid.CancelEdit()
                                    End Sub

        Dim gridHost As New Panel With {
            .Dock = DockStyle.Fill, .Padding = New Padding(10),
            .BackColor = Color.Transparent
        }
        gridHost.Controls.Add(_grid)

        card.Controls.Add(gridHost)
        card.Controls.Add(bar)
        Return card
    End Function

    ''' <summary>
    ''' Column order here sets the grid layout. Every other method reaches cells by these Name
    ''' values, so renaming one means updating all the lookups by name.
    ''' </summary>
    Private Sub BuildColumns()
        _grid.Columns.Clear()

        Dim cBarcode = New DataGridViewTextBoxColumn With {
            .Name = "Col_Barcode", .HeaderText = UiText.T("الباركود"), .FillWeight = 14
        }
        ' Read-only and shaded: filled only from the product list by FillFromBarcode.
        Dim cProduct = New DataGridViewTextBoxColumn With {
            .Name = "Col_Product", .HeaderText = UiText.T("الصنف"), .FillWeight = 26, .ReadOnly = True
        }
        cProduct.DefaultCellStyle.BackColor = ModernTheme.SurfaceAlt
        cProduct.DefaultCellStyle.ForeColor = ModernTheme.TextPrimary
        Dim cDesc = New DataGridViewTextBoxColumn With {
            .Name = "Col_Desc", .HeaderText = UiText.T("الوصف"), .FillWeight = 20
        }
        Dim cQty = New DataGridViewTextBoxColumn With {
            .Name = "Col_Qty", .HeaderText = UiText.T("الكمية"), .FillWeight = 10
        }
        cQty.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Dim cPrice = New DataGridViewTextBoxColumn With {
            .Name = "Col_Price", .HeaderText = UiText.T("السعر المتوقّع"), .FillWeight = 13
        }
        cPrice.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Read-only: written only by RecalculateRow or loaded from the stored line, and summed by
        ' GrandTotal.
        Dim cTotal = New DataGridViewTextBoxColumn With {
            .Name = "Col_Total", .HeaderText = UiText.T("الإجمالي"), .FillWeight = 13, .ReadOnly = True
        }
        cTotal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        cTotal.DefaultCellStyle.BackColor = ModernTheme.SurfaceAlt
        cTotal.DefaultCellStyle.Font = ModernTheme.BodyBoldFont
        ' مستودع السطر اختياري.
        Dim cStore = New DataGridViewComboBoxColumn With {
            .Name = "Col_Store", .HeaderText = UiText.T("المستودع"), .FillWeight = 14,
            .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing, .FlatStyle = FlatStyle.Flat
        }

        _grid.Columns.AddRange({cBarcode, cProduct, cDesc, cQty, cPrice, cTotal, cStore})
    End Sub

    ''' <summary>
    ''' Compact 110×30 button for the grid bar. A filled button uses the tone as background with
    ''' white text; otherwise the tone colours the text over the surface colour.
    ''' </summary>
    Private Function SmallButton(text As String, tone As Color, filled As Boolean) As Button
        Dim b As New Button With {
            .Text = text, .Size = New Size(110, 30), .FlatStyle = FlatStyle.Flat,
            .Font = ModernTheme.CaptionFont, .Cursor = Cursors.Hand
        }
        If filled Then
            b.BackColor = tone : b.ForeColor = Color.White : b.FlatAppearance.BorderSize = 0
        Else
            b.BackColor = ModernTheme.Surface : b.ForeColor = tone
            b.FlatAppearance.BorderColor = ModernTheme.Border
        End If
        Return b
    End Function

    Private Function BuildTimeline() As Control
        Dim card As New ModernCard With {.Dock = DockStyle.Fill}
        Dim lbl As New Label With {
            .Text = UiText.T("مسار المستند"), .Dock = DockStyle.Top, .Height = 40,
            .Font = ModernTheme.HeadingFont, .ForeColor = ModernTheme.TextPrimary,
            .TextAlign = ContentAlignment.MiddleCenter, .BackColor = Color.Transparent
        }
        _timeline.Dock = DockStyle.Fill
        _timeline.BackColor = Color.Transparent
        ' هامش داخلي حول المسار.
        Dim pad As New Panel With {
            .Dock = DockStyle.Fill, .Padding = New Padding(8), .BackColor = Color.Transparent
        }
        pad.Controls.Add(_timeline)
        card.Controls.Add(pad)
        card.Controls.Add(lbl)
        Return card
    End Function

#End Region

#Region "الإعداد والتحميل"
    ''' <summary>
    ''' Each lookup loads in its own Try. A failed source leaves just its combo empty and is logged,
    ''' and the remaining lookups still load.
    ''' </summary>
    Private Sub LoadLookups()
        ' كل مصدر في كتلته — وإلا فشل الأول أسقط ما بعده فتظهر الشاشة فارغة
        Try
            Dim t = New DA_POS.DA_Branches().SelectAll
            _cmbBranch.ValueMember = "ID" : _cmbBranch.DisplayMember = "ArName"
            _cmbBranch.DataSource = t
            AppSession.ApplyBranchScope(_cmbBranch)
        Catch ex As Exception
            Log_Error(Me.Text, "Branches", ex)
        End Try

        Try
            Dim t = New DA_POS.DA_Store().SelectAll
            _cmbStore.ValueMember = "ID" : _cmbStore.DisplayMember = "ArName"
            _cmbStore.DataSource = t
            AppSession.ApplyStoreScope(_cmbStore)

            Dim colStore = TryCast(_grid.Columns("Col_Store"), DataGridViewComboBoxColumn)
            If colStore IsNot Nothing Then
                ' The store column gets its own copy of the store table, independent of the header
                ' combo's list. Its IDs match the header combo's, so AddRow can seed a line from
                ' the header store.
                colStore.DataSource = t.Copy
                colStore.ValueMember = "ID" : colStore.DisplayMember = "ArName"
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Stores", ex)
        End Try

        Try
            SupplierCombo.Bind(_cmbSupplier, False)
        Catch ex As Exception
            Log_Error(Me.Text, "Suppliers", ex)
        End Try

        Try
            ' Read once per window and used for every barcode check. Products added elsewhere
            ' after the window opens are not found until it is reopened.
            _products = New DA_POS.DA_Products().GetAllProductsForSearch()
        Catch ex As Exception
            Log_Error(Me.Text, "Products", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to an unsaved draft with one seeded line. It runs on first open and when
    ''' LoadDocument finds no record. The supplier, branch and store selections stay as they were.
    ''' </summary>
    Private Sub StartNew()
        _invoiceId = -1
        _status = DocStatus.Draft
        _grid.Rows.Clear()
        AddRow()
        _txtDepartment.Text = String.Empty
        _txtNote.Text = String.Empty
        _dtRequired.Value = DateTime.Today.AddDays(7)
        RefreshChrome()
        ' بعد RefreshChrome — اللقطة تعكس المستند الجديد كما يظهر.
        If _savedSnapshot IsNot Nothing Then _savedSnapshot = Snapshot()
    End Sub

    Private Sub LoadDocument()
        Try
            ' The first table holds the header row and the second, if present, the lines. An empty
            ' first table is treated as a missing document.
            Dim ds = New DA_POS.DA_PurchaseDocument().Load(_invoiceId, CInt(DocType))
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                Toast.Error(Me, UiText.T("المستند غير موجود.")) : StartNew() : Return
            End If

            _loadingData = True
            Dim r = ds.Tables(0).Rows(0)
            _status = CType(Convert.ToInt32(r("DocStatus")), DocStatus)
            SetCombo(_cmbBranch, r("BranchID"))
            SetCombo(_cmbStore, r("StoreID"))
            SetCombo(_cmbSupplier, r("SupplierID"))
            _txtDepartment.Text = SafeText(r("DepartmentName"))
            _txtNote.Text = SafeText(r("Note"))
            If Not IsDBNull(r("Priority")) Then
                Dim p = Convert.ToInt32(r("Priority"))
                ' Values outside 1–4 leave the priority combo at its current index instead of
                ' failing.
                If p >= 1 AndAlso p <= 4 Then _cmbPriority.SelectedIndex = p - 1
            End If
            If Not IsDBNull(r("RequiredDate")) Then _dtRequired.Value = Convert.ToDateTime(r("RequiredDate"))

            _grid.Rows.Clear()
            If ds.Tables.Count > 1 Then
                For Each l As DataRow In ds.Tables(1).Rows
                    Dim i = _grid.Rows.Add()
                    _grid.Rows(i).Cells("Col_Barcode").Value = SafeText(l("ProductBarcode"))
                    _grid.Rows(i).Cells("Col_Desc").Value = SafeText(l("ProductsDesc"))
                    ' Called after the barcode and stored description are set, so the product name
                    ' fills in while the saved description, not being empty, is kept.
                    FillFromBarcode(i)
                    _grid.Rows(i).Cells("Col_Qty").Value = SafeNum(l("Qty"))
                    _grid.Rows(i).Cells("Col_Price").Value = SafeNum(l("UnitPrice"))
                    ' The stored total is shown as saved, not recomputed from quantity and price.
                    _grid.Rows(i).Cells("Col_Total").Value = SafeNum(l("Total"))
                    If Not IsDBNull(l("LineStoreID")) Then _grid.Rows(i).Cells("Col_Store").Value = Convert.ToInt32(l("LineStoreID"))
                Next
            End If
            ' Cleared before RefreshChrome, so later user edits trigger recalculation again.
            _loadingData = False

            RefreshChrome()
            ' Runs after the grid is filled, since it matches preview rows to grid rows by
            ' barcode.
            ApplyReceiptContext()
            LoadTimeline()
            ' بعد رسم الشريط — وإلا المقارنة بنسخة ناقصة والخروج تالياً يولّد تحذيراً كاذباً
            If _savedSnapshot IsNot Nothing Then _savedSnapshot = Snapshot()
        Catch ex As Exception
            ' Clears the flag on failure too; otherwise the grid would stop recomputing totals for
            ' the rest of the session.
            _loadingData = False
            Log_Error(Me.Text, "LoadDocument", ex)
            Toast.Error(Me, UiText.T("تعذّر تحميل المستند."))
        End Try
    End Sub

    ''' <summary>
    ''' Brings the header banner, field enabling, grid lock, total label and button bar in line with
    ''' the current _invoiceId and _status. Call it after any change to either value.
    ''' </summary>
    Private Sub RefreshChrome()
        _header.DocumentType = PurchaseDocTypeInfo.Label(DocType)
        _header.DocumentNumber = If(_invoiceId > 0,
            PurchaseDocTypeInfo.FormatNumber(DocType, _invoiceId), UiText.T("جديد"))
        _header.Status = _status
        _header.PartyLabel = UiText.T("القسم")
        _header.PartyName = _txtDepartment.Text
        _header.DateText = DateTime.Today.ToString("yyyy/MM/dd")
        _header.AmountLabel = UiText.T("القيمة التقديرية")
        _header.AmountText = GrandTotal().ToString("N2")

        ' One rule from PurchaseWorkflow decides whether the document can change. The grid's
        ' ReadOnly flag set here is what AddRow, DuplicateRow, DeleteRow and the barcode paths
        ' check.
        Dim editable = PurchaseWorkflow.CanEdit(DocType, _status)
        For Each c As Control In {_cmbBranch, _cmbStore, _cmbSupplier, _cmbPriority,
                                  _txtDepartment, _dtRequired, _txtNote}
            c.Enabled = editable
        Next
        _grid.ReadOnly = Not editable

        _lblTotal.Text = UiText.T("الإجمالي: ") + GrandTotal().ToString("N2")
        BuildActionButtons(editable)
    End Sub

    ''' <summary>أزرار المستند: حفظ / إجراءات المسار / تحويل / طباعة — راجع PurchaseWorkflow.</summary>
    Private Sub BuildActionButtons(editable As Boolean)
        ' Rebuilt from scratch each time, so buttons from the previous status do not linger.
        _actions.Controls.Clear()
        Dim scrKey As String = ScreenKeyOf(Me)
        ' الجديد يُحفظ بصلاحية الإضافة، والمحفوظ يُحدَّث بصلاحية التعديل.
        Dim canSave As Boolean = If(_invoiceId > 0, CanEdit(scrKey), CanAdd(scrKey))

        If editable AndAlso canSave Then
            Dim btnSave = ActionButton(UiText.T("حفظ"), ModernTheme.Accent, True)
            AddHandler btnSave.Click, Sub() SaveDocument(True)
            _actions.Controls.Add(btnSave)
        End If

        ' من لا يملك الاعتماد في المستند المعلّق لا يرى زرّي الاعتماد والرفض.
        Dim canApprove As Boolean = True
        ' The server is asked only for a saved document awaiting approval. In every other state
        ' canApprove stays True and the workflow list alone decides which buttons appear.
        If _invoiceId > 0 AndAlso _status = DocStatus.PendingApproval Then
            canApprove = New DA_POS.DA_PurchaseWorkflow().CanUserApprove(
                _invoiceId, CInt(DocType), AppSession.UserID)
        End If

        For Each a As PurchaseAction In PurchaseWorkflow.AvailableActions(DocType, _status)
            ' Workflow actions need a stored record, so an unsaved draft shows none of them.
            If _invoiceId <= 0 Then Exit For
            If Not canApprove AndAlso (a = PurchaseAction.Approve OrElse a = PurchaseAction.Reject) Then Continue For
            ' The loop value is copied into a local so each button's handler keeps its own action.
            Dim act = a
            Dim b = ActionButton(PurchaseWorkflow.ActionLabel(act),
                PurchaseWorkflow.ActionTone(act), act = PurchaseAction.Submit)
            AddHandler b.Click, Sub() PerformAction(act)
            _actions.Controls.Add(b)
        Next

        ' التحويل: بعد الاعتماد أو الإرسال أو الاستلام الجزئي (لباقي الأمر)، وطلب العرض والعرض ما لم يُلغيا أو يُرفضا.
        Dim doneState = _invoiceId > 0 AndAlso
            (_status = DocStatus.Approved OrElse _status = DocStatus.Sent OrElse _status = DocStatus.PartiallyReceived OrElse
             ((DocType = PurchaseDocType.Rfq OrElse DocType = PurchaseDocType.SupplierQuotation) AndAlso
              _status <> DocStatus.Cancelled AndAlso _status <> DocStatus.Rejected))
        If doneState Then
            For Each target In PurchaseDocTypeInfo.ConvertsTo(DocType)
                Dim dst = target
                Dim label = UiText.T("تحويل إلى ") & PurchaseDocTypeInfo.Label(dst)
                Dim b = ActionButton(label, ModernTheme.Success, False)
                b.Width = 190
                AddHandler b.Click, Sub() ConvertTo(dst)
                _actions.Controls.Add(b)
            Next
        End If

        ' مقارنة العروض الواردة على طلب عرض الأسعار.
        If DocType = PurchaseDocType.Rfq AndAlso _invoiceId > 0 Then
            Dim b = ActionButton(UiText.T("مقارنة العروض"), ModernTheme.Info, True)
            b.Width = 160
            ' After the comparison window closes, the RFQ is reloaded to pick up any changes made
            ' from it.
            AddHandler b.Click, Sub()
                                    Using f As New Frm_QuotationComparison(_invoiceId)
                                        ShowGuarded(f, Me)
                                    End Using
                                    LoadDocument()
                                End Sub
            _actions.Controls.Add(b)
        End If

        ' The post-receipt button is hidden once the receipt is completed, so posting is offered
        ' only until it succeeds.
        If DocType = PurchaseDocType.GoodsReceipt AndAlso _invoiceId > 0 AndAlso Not _status = DocStatus.Completed Then
            Dim b = ActionButton(UiText.T("اعتماد الاستلام وإدخاله للمخزون"), ModernTheme.Success, True)
            b.Width = 240
            AddHandler b.Click, Sub() PostReceipt()
            _actions.Controls.Add(b)
        End If

        ' طباعة المستند — لأي مستند محفوظ.
        If _invoiceId > 0 AndAlso CanPrint(scrKey) Then
            Dim btnPrint = ActionButton(UiText.T("🖨 طباعة"), ModernTheme.Info, False)
            btnPrint.Width = 120
            AddHandler btnPrint.Click,
                Sub() PurchaseDocumentReport.Show(Me, _invoiceId, DocType, _status)
            _actions.Controls.Add(btnPrint)
        End If
    End Sub

    ''' <summary>
    ''' Larger 140×40 version of SmallButton for the footer, with a 10-pixel gap after each button.
    ''' </summary>
    Private Function ActionButton(text As String, tone As Color, filled As Boolean) As Button
        Dim b As New Button With {
            .Text = text, .Size = New Size(140, 40), .Margin = New Padding(0, 0, 10, 0),
            .FlatStyle = FlatStyle.Flat, .Font = ModernTheme.GetFont(10, FontStyle.Bold),
            .Cursor = Cursors.Hand
        }
        If filled Then
            b.BackColor = tone : b.ForeColor = Color.White : b.FlatAppearance.BorderSize = 0
        Else
            b.BackColor = ModernTheme.Surface : b.ForeColor = tone
            b.FlatAppearance.BorderColor = ModernTheme.BorderStrong
        End If
        Return b
    End Function
#End Region

#Region "سطور الجدول"
    Private Sub AddRow()
        ' Adding is blocked when the grid is locked. AddOrMergeProduct calls this too and reads
        ' the last row afterward.
        If _grid.ReadOnly Then Exit Sub
        Dim i = _grid.Rows.Add()
        ' Seeded as Double: Mono's grid parses a typed quantity or price with the type of the cell's
        ' current value, and an Integer seed refused "3.25".
        _grid.Rows(i).Cells("Col_Qty").Value = 1.0
        _grid.Rows(i).Cells("Col_Price").Value = 0.0
        _grid.Rows(i).Cells("Col_Total").Value = 0
        ' A new line starts with the header store, if one is selected. A value that does not
        ' convert to an integer leaves the line's store empty.
        If _cmbStore.SelectedValue IsNot Nothing Then
            Try : _grid.Rows(i).Cells("Col_Store").Value = Convert.ToInt32(_cmbStore.SelectedValue) : Catch : End Try
        End If
        ' Puts the cursor on the barcode cell so the user can type or scan straight into the new
        ' line.
        _grid.CurrentCell = _grid.Rows(i).Cells("Col_Barcode")
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Handled at form level so F4 opens product search whatever control has focus, including a
        ' grid cell.
        If keyData = Keys.F4 Then
            AddProductsFromSearch()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub OnBarcodeKeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' Marks Enter as handled and suppresses the key press, so the box does not beep and no
        ' default button fires.
        e.Handled = True
        e.SuppressKeyPress = True
        Dim bc As String = _txtBarcode.Text.Trim()
        If bc.Length = 0 Then Exit Sub

        If _grid.ReadOnly Then
            Toast.Warn(Me, UiText.T("المستند غير قابل للتعديل في حالته الحالية.")) : _txtBarcode.SelectAll() : Exit Sub
        End If

        If Not ProductExists(bc) Then
            Toast.Warn(Me, UiText.T("لا يوجد صنف بالباركود «") & bc & "».") : _txtBarcode.SelectAll() : Exit Sub
        End If

        ' AddOrMergeProduct returns True when it fills a new line and False when it raises an
        ' existing line's quantity, so "merged" here is True for a new line.
        Dim merged = AddOrMergeProduct(bc)
        RecalculateTotals()
        _txtBarcode.Clear()
        _txtBarcode.Focus()
        If Not merged Then Toast.Info(Me, UiText.T("الصنف موجود — زادت كميته."))
    End Sub

    ''' <summary>هل الباركود يقابل صنفاً معروفاً؟</summary>
    Private Function ProductExists(barcode As String) As Boolean
        If _products Is Nothing Then Return False
        ' Single quotes are doubled for the DataTable filter syntax. For example, a barcode O'1
        ' becomes the filter Barcode = 'O''1'.
        Return _products.Select("Barcode = '" & barcode.Replace("'", "''") & "'").Length > 0
    End Function

    ''' <summary>
    ''' فتح شاشة البحث عن الأصناف وإدخال كل ما اختاره المستخدم دفعة واحدة.
    ''' </summary>
    Private Sub AddProductsFromSearch()
        If _grid.ReadOnly Then
            Toast.Warn(Me, UiText.T("المستند غير قابل للتعديل في حالته الحالية.")) : Exit Sub
        End If

        Dim barcodes As New List(Of String)
        Try
            Dim s = New Frm_SearchProducts(True, "-1") With {.IsPurcahse = True}
            s.ShowDialog(Me)
            ' Cancelling the search dialog exits without changing the grid.
            If s.DialogResult <> DialogResult.OK Then Exit Sub

            ' اختيار متعدد عبر الجدول، وإلا الباركود المفرد.
            If s.DtSearchItems IsNot Nothing AndAlso s.DtSearchItems.Rows.Count > 0 Then
                For Each dr As DataRow In s.DtSearchItems.Rows
                    barcodes.Add(SafeText(dr("ProductBarcode")).Trim())
                Next
            ElseIf Not String.IsNullOrWhiteSpace(s.ProductBarcode) Then
                barcodes.Add(s.ProductBarcode.Trim())
            End If
        Catch ex As Exception
            Log_Error(Text, "AddProductsFromSearch", ex.ToString())
            Toast.Error(Me, UiText.T("تعذّر فتح شاشة البحث عن الأصناف.")) : Exit Sub
        End Try

        Dim added = 0, merged = 0
        For Each bc In barcodes
            If bc.Length = 0 Then Continue For
            ' Blank barcodes from the search result are skipped. Each remaining barcode adds one
            ' line or adds one to an existing line's quantity.
            If AddOrMergeProduct(bc) Then added += 1 Else merged += 1
        Next
        RecalculateTotals()

        ' لا رسالة إن لم يُضَف شيء.
        If added = 0 AndAlso merged = 0 Then Exit Sub
        If merged > 0 Then
            Toast.Success(Me, UiText.T("أُضيف ") & added.ToString() &
                          UiText.T(" صنفاً، وزادت كمية ") & merged.ToString() & UiText.T(" صنفاً مكرّراً."))
        Else
            Toast.Success(Me, UiText.T("أُضيف ") & added.ToString() & UiText.T(" صنفاً."))
        End If
    End Sub

    ''' <summary>يُضيف صنفاً بالباركود، أو يزيد كمية السطر الموجود — مشترك لمسار
    ''' المسح ومسار البحث ليظل للسلوكين منطق واحد.</summary>
    Private Function AddOrMergeProduct(barcode As String) As Boolean
        ' لو الصنف مسجّل أصلاً فالإضافة تزيد الكمية لا تكرّر السطر
        For Each r As DataGridViewRow In _grid.Rows
            If r.IsNewRow Then Continue For
            ' The comparison ignores case and trims the cell, so "ab12" scanned onto a line
            ' holding "AB12 " adds one to that line instead of adding a second.
            If String.Equals(SafeText(r.Cells("Col_Barcode").Value).Trim(), barcode, StringComparison.OrdinalIgnoreCase) Then
                r.Cells("Col_Qty").Value = ToNum(r.Cells("Col_Qty").Value) + 1
                RecalculateRow(r.Index)
                _grid.CurrentCell = r.Cells("Col_Qty")
                Return False
            End If
        Next

        ' ضع في أول سطر فارغ إن وجد، وإلا أضف سطراً جديداً
        Dim target As Integer = -1
        For Each r As DataGridViewRow In _grid.Rows
            If r.IsNewRow Then Continue For
            If SafeText(r.Cells("Col_Barcode").Value).Trim().Length = 0 Then target = r.Index : Exit For
        Next
        ' With no blank line, a new one is appended and the last row index is used as the target.
        If target < 0 Then AddRow() : target = _grid.Rows.Count - 1

        _grid.Rows(target).Cells("Col_Barcode").Value = barcode
        FillFromBarcode(target)
        ' A reused blank line may hold zero or a negative quantity. It is raised to 1 so the added
        ' product counts toward validation.
        If ToNum(_grid.Rows(target).Cells("Col_Qty").Value) <= 0 Then _grid.Rows(target).Cells("Col_Qty").Value = 1.0
        RecalculateRow(target)
        _grid.CurrentCell = _grid.Rows(target).Cells("Col_Qty")
        Return True
    End Function

    ''' <summary>
    ''' Copies every column of the current line, including its total and store, into a new last row,
    ''' then moves the cursor to its quantity.
    ''' </summary>
    Private Sub DuplicateRow()
        If _grid.ReadOnly OrElse _grid.CurrentRow Is Nothing Then Exit Sub
        Dim src = _grid.CurrentRow
        Dim i = _grid.Rows.Add()
        For Each c As DataGridViewColumn In _grid.Columns
            _grid.Rows(i).Cells(c.Name).Value = src.Cells(c.Name).Value
        Next
        _grid.CurrentCell = _grid.Rows(i).Cells("Col_Qty")
        RecalculateTotals()
    End Sub

    Private Sub DeleteRow()
        If _grid.ReadOnly OrElse _grid.CurrentRow Is Nothing Then Exit Sub
        ' At least one line always stays, so the grid never ends up empty.
        If _grid.Rows.Count <= 1 Then
            Toast.Warn(Me, UiText.T("لا يمكن حذف السطر الأخير.")) : Exit Sub
        End If
        _grid.Rows.Remove(_grid.CurrentRow)
        RecalculateTotals()
    End Sub

    Private Sub OnCellEdited(sender As Object, e As DataGridViewCellEventArgs)
        ' Ignores header-row events and any edit fired while a document is loading.
        If e.RowIndex < 0 OrElse _loadingData Then Exit Sub
        ' Only a barcode edit triggers a product lookup. Every edit then recomputes the line total
        ' and the grand total.
        If _grid.Columns(e.ColumnIndex).Name = "Col_Barcode" Then FillFromBarcode(e.RowIndex)
        RecalculateRow(e.RowIndex)
        RecalculateTotals()
    End Sub

    Private Sub OnCellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 OrElse _loadingData Then Exit Sub
    End Sub

    ' The store column shows the store's name from its own list.
    Private Sub OnStoreCellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        Dim column = TryCast(_grid.Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
        ' Only the store column is formatted; other columns keep the grid's default text.
        If column IsNot Nothing AndAlso column.Name = "Col_Store" Then ShowListText(e, TryCast(column.DataSource, DataTable), "ArName")
    End Sub

    ' The store list opens on the line's store.
    Private Sub OnStoreEditorShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
        _storeEditor = ComboEditorOnCell(_grid, e, _grid.Columns("Col_Store"))
    End Sub

    Private Sub FillFromBarcode(rowIndex As Integer)
        If _products Is Nothing Then Exit Sub
        ' An empty barcode leaves the product and description cells as they are.
        Dim bc As String = SafeText(_grid.Rows(rowIndex).Cells("Col_Barcode").Value).Trim()
        If bc.Length = 0 Then Exit Sub
        Dim rows = _products.Select("Barcode = '" & bc.Replace("'", "''") & "'")
        ' An unknown barcode keeps the row but marks the product column. Validate_ still accepts
        ' it, since it checks only that a barcode is present.
        If rows.Length = 0 Then _grid.Rows(rowIndex).Cells("Col_Product").Value = UiText.T("؟ غير معروف") : Exit Sub
        Dim name As String = SafeText(rows(0)("ProductName"))
        _grid.Rows(rowIndex).Cells("Col_Product").Value = name
        ' Fills the description only when it is empty, so a description the user typed or one
        ' stored with the line survives a barcode change.
        If SafeText(_grid.Rows(rowIndex).Cells("Col_Desc").Value).Length = 0 Then
            _grid.Rows(rowIndex).Cells("Col_Desc").Value = name
        End If
    End Sub
#End Region

#Region "الحسابات"
    Private Sub RecalculateRow(rowIndex As Integer)
        ' Non-numeric or empty cells count as zero, so a line with a bad price totals 0 instead of
        ' failing.
        Dim q = ToNum(_grid.Rows(rowIndex).Cells("Col_Qty").Value)
        Dim p = ToNum(_grid.Rows(rowIndex).Cells("Col_Price").Value)
        ' Rounded to 3 places, the dinar's fils (1.5 × 3.25 = 4.875 stays whole), with Math.Round's
        ' default midpoint-to-even rule: 0.25 × 0.25 = 0.0625 gives 0.062.
        _grid.Rows(rowIndex).Cells("Col_Total").Value = Math.Round(q * p, 3)
    End Sub

    ''' <summary>
    ''' Both places show two decimals, while line totals keep three, so lines totalling 4.875
    ''' display as a two-place figure.
    ''' </summary>
    Private Sub RecalculateTotals()
        _lblTotal.Text = UiText.T("الإجمالي: ") + GrandTotal().ToString("N2")
        _header.AmountText = GrandTotal().ToString("N2")
    End Sub

    ''' <summary>
    ''' Sums the stored line totals instead of recomputing quantity times price, so a total loaded
    ''' from the database counts as saved.
    ''' </summary>
    Private Function GrandTotal() As Double
        Dim t As Double = 0
        For Each r As DataGridViewRow In _grid.Rows
            If r.IsNewRow Then Continue For
            t += ToNum(r.Cells("Col_Total").Value)
        Next
        Return t
    End Function
#End Region

#Region "الحفظ"
    ''' <summary>
    ''' announce controls the success toast. PerformAction passes False so a Submit shows only its
    ''' own result message.
    ''' </summary>
    Private Function SaveDocument(announce As Boolean) As Boolean
        If Not Validate_() Then Return False
        Try
            Dim linesTbl = DA_POS.DA_PurchaseDocument.CreateLinesTable()
            Dim idx As Integer = 0
            For Each r As DataGridViewRow In _grid.Rows
                If r.IsNewRow Then Continue For
                Dim bc As String = SafeText(r.Cells("Col_Barcode").Value).Trim()
                Dim q As Double = ToNum(r.Cells("Col_Qty").Value)
                ' A line is left out only when its barcode is blank and its quantity is zero or
                ' less. Any other line is sent as is.
                If bc.Length = 0 AndAlso q <= 0 Then Continue For
                idx += 1
                Dim lr = linesTbl.NewRow()
                lr("IndexRow") = idx
                lr("ProductBarcode") = bc
                lr("ProductsDesc") = SafeText(r.Cells("Col_Desc").Value)
                lr("Qty") = q
                lr("UnitPrice") = ToNum(r.Cells("Col_Price").Value)
                lr("Total") = ToNum(r.Cells("Col_Total").Value)
                If r.Cells("Col_Store").Value IsNot Nothing Then
                    Try : lr("LineStoreID") = Convert.ToInt32(r.Cells("Col_Store").Value) : Catch : End Try
                End If
                ' Every line carries the header's required date. There is no per-line date field
                ' in the grid.
                lr("LineRequiredDate") = _dtRequired.Value.Date
                linesTbl.Rows.Add(lr)
            Next

            Dim d As New Dictionary(Of String, Object)
            ' DBNull asks the data layer to insert a new document. An existing ID updates it in
            ' place, and either way the returned ID is used from here on.
            d("InvoiceID") = If(_invoiceId > 0, CType(_invoiceId, Object), DBNull.Value)
            d("TypeID") = CInt(DocType)
            d("InvoiceDate") = DateTime.Today
            d("BranchID") = ComboValue(_cmbBranch)
            d("StoreID") = ComboValue(_cmbStore)
            d("SupplierID") = ComboValue(_cmbSupplier)
            d("UserID") = AppSession.UserID
            d("RequesterUserID") = AppSession.UserID
            d("DepartmentName") = _txtDepartment.Text.Trim()
            ' Converts the 0-based combo index to the stored 1–4 scale that LoadDocument reads
            ' back.
            d("Priority") = _cmbPriority.SelectedIndex + 1
            d("RequiredDate") = _dtRequired.Value.Date
            d("Note") = _txtNote.Text.Trim()
            ' شروط الدفع والتسليم تُحفظ لأمر الشراء وعرض المورّد فقط؛ الباقي يتركها خاوية
            If DocType = PurchaseDocType.PurchaseOrder OrElse
               DocType = PurchaseDocType.SupplierQuotation Then
                d("PaymentTerms") = _txtPaymentTerms.Text.Trim()
                d("DeliveryTerms") = _txtDeliveryTerms.Text.Trim()
                d("ExpectedDeliveryDate") = _dtExpected.Value.Date
            End If

            Dim newId = New DA_POS.DA_PurchaseDocument().Save(d, linesTbl)
            If newId <= 0 Then
                Toast.Error(Me, UiText.T("تعذّر حفظ الطلب.")) : Return False
            End If

            ' The new ID must be set before RefreshChrome so the header number and the
            ' saved-document buttons appear.
            _invoiceId = newId
            RefreshChrome()
            ' بعد RefreshChrome — اللقطة يجب أن ترى المستند كما هو الآن
            _savedSnapshot = Snapshot()
            If announce Then Toast.Success(Me, UiText.T("تم حفظ الطلب ") & PurchaseDocTypeInfo.FormatNumber(DocType, newId))
            Return True
        Catch ex As Exception
            Log_Error(Me.Text, "SaveDocument", ex)
            MessageBox.Show(ex.Message, UiText.T("تعذّر الحفظ"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks run in order and stop at the first failure, focusing the field at fault: department,
    ''' then supplier for order or quotation types, then at least one line with a barcode and
    ''' quantity above zero.
    ''' </summary>
    Private Function Validate_() As Boolean
        If _txtDepartment.Text.Trim().Length = 0 Then
            Toast.Warn(Me, UiText.T("أدخل القسم الطالب.")) : _txtDepartment.Focus() : Return False
        End If
        If (DocType = PurchaseDocType.PurchaseOrder OrElse DocType = PurchaseDocType.SupplierQuotation) AndAlso
           _cmbSupplier.SelectedIndex < 0 Then
            ' الالتزام لا يُبرَم مع جهة مجهولة
            Toast.Warn(Me, If(DocType = PurchaseDocType.PurchaseOrder,
                UiText.T("اختر المورّد — أمر الشراء التزام تجاه جهة بعينها."),
                UiText.T("اختر المورّد — كل عرض يخصّ مورّداً بعينه."))) : _cmbSupplier.Focus() : Return False
        End If
        Dim hasItem As Boolean = False
        For Each r As DataGridViewRow In _grid.Rows
            If r.IsNewRow Then Continue For
            If ToNum(r.Cells("Col_Qty").Value) > 0 AndAlso SafeText(r.Cells("Col_Barcode").Value).Trim().Length > 0 Then hasItem = True : Exit For
        Next
        If Not hasItem Then
            Toast.Warn(Me, UiText.T("أضف صنفاً واحداً على الأقل بكمية أكبر من صفر.")) : Return False
        End If
        Return True
    End Function
#End Region

#Region "دورة الحياة"
    ''' <summary>
    ''' Runs one workflow step. Submit saves first, actions that need or suggest a note collect it
    ''' in a dialog, and the data layer performs the step. The local status is then set from the
    ''' action without reloading the document.
    ''' </summary>
    Private Sub PerformAction(action As PurchaseAction)
        ' الإرسال يحفظ الوضع القائم أولاً
        If action = PurchaseAction.Submit AndAlso Not SaveDocument(False) Then Return

        Dim note As String = String.Empty
        If PurchaseWorkflow.RequiresReason(action) OrElse
           PurchaseWorkflow.SuggestsComment(action) Then
            Using reasonForm As New Frm_ApprovalReason(action, _invoiceId, CInt(DocType), GrandTotal().ToString("N2"))
                ' Closing the reason dialog without OK abandons the action.
                If reasonForm.ShowDialog(Me) <> DialogResult.OK Then Return
                note = reasonForm.Reason
            End Using
        End If

        Dim wf As New SELNOLOR.BR_PurchaseWorkflow() With {
            .InvoiceID = _invoiceId, .TypeID = CInt(DocType), .ActionID = CInt(action),
            .UserID = AppSession.UserID, .Comment = note
        }
        Dim msg As String = String.Empty
        ' msg receives the data layer's explanation, which is shown as is when the step is
        ' refused.
        If Not New DA_POS.DA_PurchaseWorkflow().Perform(wf, msg) Then
            MessageBox.Show(msg, UiText.T("تعذّر التنفيذ"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' The new status is taken from the action's expected result, not read back from the
        ' database.
        _status = PurchaseWorkflow.ResultingStatus(action)
        RefreshChrome()
        LoadTimeline()
        Toast.Success(Me, PurchaseWorkflow.ActionLabel(action) & UiText.T(" — تم"))
    End Sub

    ''' <summary>
    ''' Makes a follow-on document from the remaining quantities of this one, then opens it for
    ''' editing.
    ''' </summary>
    Private Sub ConvertTo(target As PurchaseDocType)
        Dim supplier As Object = ComboValue(_cmbSupplier)
        ' أمر الشراء يحتاج مورّداً
        If target = PurchaseDocType.PurchaseOrder AndAlso IsDBNull(supplier) Then
            Toast.Warn(Me, UiText.T("اختر المورّد أولاً ثم أعد التحويل.")) : _cmbSupplier.Enabled = True : _cmbSupplier.Focus() : Return
        End If
        If MessageBox.Show(UiText.T("سيُنشأ ") & PurchaseDocTypeInfo.Label(target) &
                           UiText.T(" بالكميات المتبقّية من هذا المستند.") & vbCrLf & vbCrLf &
                           UiText.T("هل تريد المتابعة؟"),
                           UiText.T("تأكيد التحويل"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

        Try
            Dim newId = New DA_POS.DA_PurchaseDocument().ConvertDocument(_invoiceId, CInt(DocType), CInt(target), AppSession.UserID, supplier, Nothing, Nothing, Nothing)
            If newId <= 0 Then
                Toast.Error(Me, UiText.T("تعذّر التحويل.")) : Return
            End If

            Toast.Success(Me, UiText.T("أُنشئ ") & PurchaseDocTypeInfo.FormatNumber(target, newId))
            ' Reloaded right away so this document's status and buttons reflect the conversion
            ' before the new document opens.
            LoadDocument()

            Using f As New Frm_PurchaseRequest(newId, target)
                ShowGuarded(f, Me)
            End Using
            ' Reloaded again after the new document's window closes, to pick up anything done
            ' there.
            LoadDocument()
        Catch ex As Exception
            Log_Error(Me.Text, "ConvertTo", ex)
            MessageBox.Show(ex.Message, UiText.T("تعذّر التحويل"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Sends this receipt to the data layer to post its quantities into stock. The user confirms
    ''' first, because posting has no undo button.
    ''' </summary>
    Private Sub PostReceipt()
        If _invoiceId <= 0 Then Exit Sub
        If MessageBox.Show(UiText.T("ستُضاف الكميات المذكورة إلى المخزون فوراً.") & vbCrLf & vbCrLf &
                           UiText.T("لا يمكن التراجع عن هذه الخطوة بزرّ — تصحيحها يحتاج مرتجعاً أو تسوية جرد.") &
                           vbCrLf & vbCrLf & UiText.T("هل الكميات صحيحة؟"), UiText.T("اعتماد الاستلام"),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then Exit Sub
        Try
            Dim d As New DA_POS.DA_PurchaseDocument()
            d.ReceiptPost(_invoiceId, AppSession.UserID)
            ' Marked Completed locally, which hides the post button on the RefreshChrome that
            ' follows.
            _status = DocStatus.Completed
            RefreshChrome()
            LoadTimeline()
            Toast.Success(Me, UiText.T("تم إدخال البضاعة إلى المخزون."))
        Catch ex As Exception
            Log_Error(Me.Text, "PostReceipt", ex)
            MessageBox.Show(ex.Message, UiText.T("تعذّر الاعتماد"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
#End Region

#Region "المسار"
    ''' <summary>
    ''' إظهار كمية المطلوب/المستلم سابقاً/المتبقّي من أمر الشراء قبل اعتماد
    ''' الاستلام (راجع DA_PurchaseDocument.ReceiptPreview).
    ''' لا يُطبَّق خارج أذونات الاستلام.
    ''' </summary>
    Private Sub ApplyReceiptContext()
        ' Applies only to saved goods receipts. Any other document type returns immediately.
        If DocType <> PurchaseDocType.GoodsReceipt OrElse _invoiceId <= 0 Then Exit Sub
        Try
            Dim tbl = New DA_POS.DA_PurchaseDocument().ReceiptPreview(_invoiceId)
            If tbl Is Nothing OrElse tbl.Rows.Count = 0 Then Exit Sub

            ' The context column is added once per window. Later reloads refill it without
            ' duplicating the column.
            If Not _grid.Columns.Contains("Col_Context") Then
                Dim c = New DataGridViewTextBoxColumn With {
                    .Name = "Col_Context", .HeaderText = UiText.T("المطلوب / المستلم سابقاً / المتبقّي"),
                    .FillWeight = 22, .ReadOnly = True
                }
                c.DefaultCellStyle.BackColor = ModernTheme.SurfaceAlt
                c.DefaultCellStyle.ForeColor = ModernTheme.TextSecondary
                c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                _grid.Columns.Add(c)
            End If

            For Each r As DataGridViewRow In _grid.Rows
                If r.IsNewRow Then Continue For
                Dim bc As String = SafeText(r.Cells("Col_Barcode").Value).Trim()
                If bc.Length = 0 Then Continue For
                Dim hits = tbl.Select("ProductBarcode = '" & bc.Replace("'", "''") & "'")
                If hits.Length = 0 Then Continue For
                Dim ordered = SafeNum(hits(0)("OrderedQty"))
                Dim before = SafeNum(hits(0)("ReceivedBefore"))
                ' Example: ordered 10, received before 4, so 6 remain, shown as "10  /  4  /  6".
                Dim rest = ordered - before
                r.Cells("Col_Context").Value = ordered.ToString("0.##") & "  /  " &
                                               before.ToString("0.##") & "  /  " & rest.ToString("0.##")
                ' تجاوز المتبقّي إنذار لا منع — قد تكون الكمية الزائدة مقصودة،
                ' لكن يجب أن يرى المستخدم الانحراف.
                If SafeNum(r.Cells("Col_Qty").Value) > rest AndAlso rest >= 0 Then
                    r.Cells("Col_Qty").Style.ForeColor = ModernTheme.Danger
                    r.Cells("Col_Qty").Style.Font = ModernTheme.BodyBoldFont
                    r.Cells("Col_Qty").ToolTipText = UiText.T("الكمية تتجاوز المتبقّي من أمر الشراء")
                End If
            Next
        Catch ex As Exception
            Log_Error(Me.Text, "ApplyReceiptContext", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unsaved documents draw the timeline from type and status alone. Saved ones fetch history on
    ''' a background thread so the window stays responsive.
    ''' </summary>
    Private Sub LoadTimeline()
        If _invoiceId <= 0 Then
            _timeline.SetSteps(PurchaseWorkflow.BuildTimeline(DocType, _status, Nothing))
            Exit Sub
        End If
        ' ID and status are copied before the thread starts, so later changes to the fields do not
        ' alter what this request draws.
        Dim id = _invoiceId, st = _status
        Dim th As New Threading.Thread(Sub()
                                           Dim tbl As DataTable = Nothing
                                           Try
                                               ' A failed fetch leaves tbl Nothing, and the
                                               ' timeline is then built the same way as for an
                                               ' unsaved document.
                                               tbl = New DA_POS.DA_PurchaseWorkflow().GetTimeline(id, CInt(DocType))
                                           Catch
                                           End Try
                                           Try
                                               ' Invoke moves the update onto the UI thread. The
                                               ' surrounding Try drops the update if the window has
                                               ' already closed.
                                               Invoke(New Action(
                                                   Sub() _timeline.SetSteps(
                                                       PurchaseWorkflow.BuildTimeline(DocType, st, tbl))))
                                           Catch
                                           End Try
                                       End Sub)
        ' A background thread does not keep the application alive after the window and main thread
        ' end.
        th.IsBackground = True
        th.Start()
    End Sub
#End Region

#Region "أدوات"
    Private Shared Function SafeText(value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return String.Empty
        Return Convert.ToString(value)
    End Function

    Private Shared Function SafeNum(value As Object) As Double
        If value Is Nothing OrElse IsDBNull(value) Then Return 0
        Try : Return Convert.ToDouble(value) : Catch : Return 0 : End Try
    End Function

    ''' <summary>
    ''' Same result as SafeNum. The grid code calls this name.
    ''' </summary>
    Private Shared Function ToNum(value As Object) As Double
        Return SafeNum(value)
    End Function

    ''' <summary>
    ''' Returns DBNull when nothing is selected or the value is not integral, so the dictionary sent
    ''' to Save always holds an integer or DBNull.
    ''' </summary>
    Private Shared Function ComboValue(combo As ComboBox) As Object
        If combo.SelectedValue Is Nothing Then Return DBNull.Value
        Try : Return Convert.ToInt32(combo.SelectedValue) : Catch : Return DBNull.Value : End Try
    End Function

    Private Shared Sub SetCombo(combo As ComboBox, value As Object)
        ' A null database value clears the selection. A value that will not convert leaves the
        ' current selection unchanged.
        If value Is Nothing OrElse IsDBNull(value) Then combo.SelectedIndex = -1 : Exit Sub
        Try : combo.SelectedValue = Convert.ToInt32(value) : Catch : End Try
    End Sub
#End Region
End Class
