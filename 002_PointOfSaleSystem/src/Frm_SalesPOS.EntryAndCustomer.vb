' Builds the sales screen's entry row and lets the cashier pick a customer by typing a name or
' phone instead of using a combo. ArrangeSalesPanels runs the layout once, wrapping each group box
' in a single table and moving the existing controls into columns. ApplyEntryMode then switches
' the entry row between one wide row and two rows as the width changes. The hidden Cmb_Customers
' still holds the chosen customer: ShowCurrentCustomer mirrors its value into the lookup box, and
' the lookup box's events write back into it. SearchCustomers matches typed text against
' normalized keys cached from Dt_Customers.
Imports System.Text

Partial Public Class Frm_SalesPOS
    Inherits Frm_Design

#Region "العميل كبحث مباشر"

#End Region

#Region "تنسيق الواجهة"

    ''' <summary>
    ''' ترتيب ألواح شاشة البيع مرة واحدة: الإدخال والمعلومات والأزرار والرأس والسلة ولوحة الأرقام.
    ''' </summary>
    Private Sub ArrangeSalesPanels()
        ' The flag makes every later call a no-op, so the columns are never added twice and
        ' ShowHoldCount is attached to the button only once.
        If _panelsArranged Then Return
        _panelsArranged = True
        Try
            ' The splitter distance is read before layout and written back afterwards, with a
            ' floor of 108, so the rearrangement cannot move it or shrink it below that.
            Dim dividerPos As Integer = GB_Items.SplitterDistance
            Me.SuspendLayout()

            ArrangeEntryPanel()
            ' الفاتورة بلا تاريخ؛ نُبقي المنتقي مخفياً
            If Dtp_Date IsNot Nothing Then Dtp_Date.Visible = False
            ArrangeInfoPanel()
            ArrangeActionBar()
            ArrangeHeaderBar()
            ArrangeCart()
            StyleKeypad()

            Me.ResumeLayout(True)

            GB_Items.SplitterDistance = Math.Max(dividerPos, 108)
            AddHandler Btn_HoldInvoice.Click, AddressOf ShowHoldCount
        Catch ex As Exception
            ' The catch also resumes layout, so a failure part-way never leaves the form with
            ' layout suspended.
            Me.ResumeLayout(True)
            Log_Error(Name, NameOf(ArrangeSalesPanels), ex)
        End Try
    End Sub

    ''' <summary>اختيار النص العربي أو الإنجليزي حسب اتجاه النموذج.</summary>
    Private Function Says(arabic As String, english As String) As String
        Return If(RightToLeft = Windows.Forms.RightToLeft.Yes, arabic, english)
    End Function

    ''' <summary>
    ''' غطاء داخلي واحد لكل مجموعة: يخفي إطارها ولا يترك إلا سطحاً واحداً.
    ''' </summary>
    Private Shared Function CoverGroup(box As GroupBox) As TableLayoutPanel
        ' The wrapper fills the group's client area and is anchored on all four sides, so it
        ' resizes with the box. BringToFront puts it above the box's original children. Its single
        ' row takes 100% of the height.
        Dim wrapper = New TableLayoutPanel() With {
            .Location = Point.Empty, .Size = box.ClientSize,
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right,
            .BackColor = ModernTheme.Surface, .Padding = New Padding(10, 5, 10, 5),
            .RowCount = 1, .Margin = Padding.Empty
        }
        wrapper.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        box.Controls.Add(wrapper)
        wrapper.BringToFront()
        Return wrapper
    End Function

    Private Shared Sub AddColumn(t As TableLayoutPanel, content As Control, kind As SizeType, size As Single)
        ' ColumnCount is set from the style count so that both stay in step. The content goes into
        ' the new last column of row 0. Nothing passed as content leaves that column empty.
        t.ColumnStyles.Add(New ColumnStyle(kind, size))
        t.ColumnCount = t.ColumnStyles.Count
        If content IsNot Nothing Then t.Controls.Add(content, t.ColumnCount - 1, 0)
    End Sub

    ''' <summary>
    ''' حقل بتسمية صغيرة فوقه داخل لوحة واحدة تملأ عمودها.
    ''' </summary>
    Private Function FieldBlock(caption As Label, field As Control) As Panel
        Dim stage = New Panel() With {
            .Dock = DockStyle.Fill, .Margin = New Padding(5, 0, 5, 0),
            .BackColor = Color.Transparent
        }

        ' Setting Parent to Nothing detaches the control from its designer container before it is
        ' re-hosted. The field is added before the caption, so the top-docked caption takes its 20
        ' pixels first and the fill takes the rest.
        field.Parent = Nothing
        field.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        field.Dock = DockStyle.Fill
        stage.Controls.Add(field)

        caption.Parent = Nothing
        caption.AutoSize = False
        caption.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        caption.Dock = DockStyle.Top
        caption.Height = 20
        caption.Font = ModernTheme.CaptionFont
        caption.ForeColor = ModernTheme.TextSecondary
        caption.BackColor = Color.Transparent
        caption.TextAlign = ContentAlignment.MiddleLeft
        caption.Visible = True
        stage.Controls.Add(caption)
        Return stage
    End Function

    ''' <summary>
    ''' إطار للكومبو بارتفاع الحقول الأخرى؛ تُزال لوحة مستوى السعر القديمة إن كانت حاويته.
    ''' </summary>
    Private Shared Function FramedCombo(combo As ComboBox) As Panel
        Dim frame = New Panel() With {
            .BackColor = ModernTheme.Surface, .BorderStyle = BorderStyle.FixedSingle,
            .Height = FieldHeight, .Padding = New Padding(2, 1, 2, 0)
        }
        ' The old parent is captured before detaching. It is disposed only when it is the panel
        ' named Pnl_PriceLevel, and any other container is left alone.
        Dim oldParent As Control = combo.Parent
        combo.Parent = Nothing
        combo.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        combo.Dock = DockStyle.Fill
        combo.FlatStyle = FlatStyle.Flat
        combo.Font = ModernTheme.GetFont(10.5F, FontStyle.Regular)
        combo.BackColor = ModernTheme.Surface
        frame.Controls.Add(combo)
        If oldParent IsNot Nothing AndAlso oldParent.Name = "Pnl_PriceLevel" Then oldParent.Dispose()
        Return frame
    End Function

    Private Sub ClearComboSelection(sender As Object, e As EventArgs)
        For Each combo As ComboBox In New ComboBox() {Cmb_Warehouse, Cmb_CurrancyID}
            ' Only editable combos have a text selection to clear. Drop-down lists are skipped.
            If combo.DropDownStyle <> ComboBoxStyle.DropDownList Then combo.SelectionLength = 0
        Next
    End Sub

    Private Function FieldCaption(arabic As String, english As String) As Label
        Return New Label() With {.Text = Says(arabic, english)}
    End Function

    ''' <summary>
    ''' حقل واحد بتسميته، ملتصق بأعلى عموده.
    ''' </summary>
    Private Function SingleLine(caption As Label, field As Control) As Panel
        Dim b = FieldBlock(caption, field)
        ' Docking to Top instead of Fill keeps the field at its own height below the caption
        ' rather than stretching it down the column.
        field.Dock = DockStyle.Top
        Return b
    End Function

    Private Shared Sub StyleIconButton(b As Button, icon As LineIcons.Kind)
        ' A missing button is ignored. Otherwise its text and image are dropped and the icon is
        ' drawn as a centered 22-pixel background image.
        If b Is Nothing Then Exit Sub
        b.Parent = Nothing
        b.Text = String.Empty
        b.Image = Nothing
        b.FlatStyle = FlatStyle.Flat
        b.FlatAppearance.BorderSize = 1
        b.FlatAppearance.BorderColor = ModernTheme.Border
        b.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        b.BackColor = ModernTheme.Surface
        b.BackgroundImage = LineIcons.Get_(icon, 22, ModernTheme.Accent)
        b.BackgroundImageLayout = ImageLayout.Center
        b.Cursor = Cursors.Hand
        b.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        b.Dock = DockStyle.None
        b.Size = New Size(42, 40)
        ' The 20-pixel top margin matches the caption height in FieldBlock, so the button lines up
        ' with the fields beside their captions.
        b.Margin = New Padding(0, 20, 0, 0)
    End Sub

    ''' <summary>
    ''' صف الإدخال: الباركود وزر البحث، خانة العميل وزر الإضافة، ثم مستوى السعر
    ''' وزر الفيزا وحالة الترحيل.
    ''' </summary>
    Private Sub ArrangeEntryPanel()
        GroupBox3.Height = PanelHeight

        ' Columns are added in a fixed order: barcode, search button, customer, add-customer
        ' button, then the optional price level, the visa button and the posting state.
        ' ApplyEntryMode depends on the first four keeping these positions.
        Dim wrap = CoverGroup(GroupBox3)

        Txt_Barcode.Font = ModernTheme.GetFont(11.5F, FontStyle.Bold)
        Txt_Barcode.BorderStyle = BorderStyle.FixedSingle
        Txt_Barcode.AutoSize = False
        Txt_Barcode.Height = EntryHeight
        AddColumn(wrap, SingleLine(FieldCaption(UiText.T("الباركود"), "Barcode"), Txt_Barcode),
            SizeType.Absolute, 270)
        ' The height is applied again after the barcode box has been docked inside its block.
        Txt_Barcode.Height = EntryHeight
        StyleIconButton(Btn_addProducts, LineIcons.Kind.Search)
        AddColumn(wrap, Btn_addProducts, SizeType.Absolute, 48)

        ' The customer box searches through SearchCustomers on the locally loaded customers,
        ' starting from one typed character. Pressing Enter with no match hands the text to
        ' AddCustomerFromText.
        _customerBox = New LookupBox With {.Name = "Lkp_Customer", .Kind = DA_POS.DA_Lookup.Kinds.Customers,
            .MinChars = 1,
            .LocalSearch = AddressOf SearchCustomers,
            .NoMatchAction = AddressOf AddCustomerFromText,
            .NoMatchHint = Says("لا يوجد عميل بهذا النصّ — Enter لإضافته", "No match — press Enter to add this customer"),
            .Placeholder = Says("اسم العميل أو هاتفه", "Customer name or phone"),
            .Height = EntryHeight,
            .PopupWidth = 860, .PopupRows = 12, .PopupRowHeight = 40, .PopupFontSize = 12.0F}
        _customerBox.Input.Font = ModernTheme.GetFont(11.0F, FontStyle.Regular)
        _customerBox.Input.AutoSize = False
        AddHandler _customerBox.ItemSelected, AddressOf CustomerBox_Selected
        AddHandler _customerBox.EmptyEnter, AddressOf CustomerBox_Empty
        ' أول نقرة بعد دخول الخانة تحدّد نصها كاملاً للكتابة فوقه
        Dim customerDoubleClick As Boolean = False
        ' Entering the box resets the flag, so only the first mouse-up after entering selects all
        ' the text. Later clicks place the caret normally.
        AddHandler _customerBox.Input.Enter, Sub() customerDoubleClick = False

        AddHandler _customerBox.Input.MouseUp, Sub()
                                                   If customerDoubleClick Then Return
                                                   customerDoubleClick = True
                                                   _customerBox.Input.SelectAll()
                                               End Sub
        AddHandler _customerBox.Input.Leave, AddressOf CustomerBox_Leave
        AddColumn(wrap, SingleLine(FieldCaption(UiText.T("العميل"), "Customer"), _customerBox),
            SizeType.Percent, 100)
        _customerBox.Height = EntryHeight
        StyleIconButton(Btn_AddCustName, LineIcons.Kind.Add)
        AddColumn(wrap, Btn_AddCustName, SizeType.Absolute, 48)
        ' مستوى السعر يظهر فقط مع صلاحية مستويات الأسعار، وإلا تُخفى لوحته
        If _levelCombo IsNot Nothing Then
            If AppPermissions.CanUsePriceLevels Then
                AddColumn(wrap, SingleLine(FieldCaption(UiText.T("مستوى السعر"), "Price level"), FramedCombo(_levelCombo)),
                    SizeType.Absolute, 180)
            Else
                ' Without the permission, the combo's current container is hidden instead of being
                ' moved into the row.
                _levelCombo.Parent.Visible = False
            End If
        End If
        Btn_VisaSure.Parent = Nothing
        Btn_VisaSure.Dock = DockStyle.None

        Btn_VisaSure.Size = New Size(42, 40)

        Btn_VisaSure.Margin = New Padding(0, 20, 6, 0)
        ' The visa button gets an AutoSize column so that it takes exactly its 42-pixel width plus
        ' margins.
        AddColumn(wrap, Btn_VisaSure, SizeType.AutoSize, 0)
        If _lblPostingState IsNot Nothing Then
            _lblPostingState.Parent = Nothing
            _lblPostingState.Margin = New Padding(4, 28, 0, 0)
            AddColumn(wrap, _lblPostingState, SizeType.AutoSize, 0)
        End If
        ' Reading Handle forces the combo's window handle to exist before the combo is hidden. The
        ' value itself is not used.
        Dim customerHandle As IntPtr = Cmb_Customers.Handle
        Cmb_Customers.Visible = False
        ' From here on, every change of the hidden combo's value refreshes what the lookup box
        ' shows.
        AddHandler Cmb_Customers.SelectedValueChanged, AddressOf ShowCurrentCustomer
        ' الخانة تتبع تمكين الكومبو المخفي
        AddHandler Cmb_Customers.EnabledChanged, AddressOf CustomerCombo_EnabledChanged
        ' This copies the initial enabled state; the EnabledChanged handler above keeps them
        ' matched afterwards.
        _customerBox.Enabled = Cmb_Customers.Enabled
        ' احترازياً: حتى لو أُظهر الكومبو مسبقاً، يبقى تنبيه الخطأ داخل الحقل
        ErrorControls.SetIconAlignment(Cmb_Customers, ErrorIconAlignment.MiddleLeft)
        ' The cue banner is a message sent to the window, so it needs a handle. Without one yet,
        ' it is applied when the handle is created.
        If Txt_Barcode.IsHandleCreated Then
            ApplyBarcodeCue()
        Else
            AddHandler Txt_Barcode.HandleCreated, AddressOf ApplyBarcodeCue
        End If

        ' تُحفظ أعمدة لوحة الإدخال وخلاياها ليُعاد ترتيبها في صفين عند ضيق العرض
        _entryTable = wrap
        ' The styles are copied rather than referenced because ApplyEntryMode clears the table's
        ' ColumnStyles. The copies are the only record of the wide layout.
        _entryWideStyles = wrap.ColumnStyles.Cast(Of ColumnStyle)() _
        .Select(Function(s) New ColumnStyle(s.SizeType, s.Width)).ToList()
        _entryCells = New List(Of Control)()
        For i = 0 To wrap.ColumnCount - 1
            ' A column added with no content yields Nothing here. ApplyEntryMode skips such
            ' entries.
            _entryCells.Add(wrap.GetControlFromPosition(i, 0))
        Next
        ' Every resize of the table re-checks the mode (posted, so the group's new height is not
        ' overwritten by the resize still in progress), and the call below sets the first mode.
        AddHandler wrap.Resize, Sub() If wrap.IsHandleCreated Then wrap.BeginInvoke(New MethodInvoker(AddressOf ApplyEntryMode)) Else ApplyEntryMode()
        ApplyEntryMode()
    End Sub

    Private Sub ApplyEntryMode()
        Dim t = _entryTable
        ' Fewer than four cells means the barcode and customer pairs are not all present, so no
        ' mode is applied.
        If t Is Nothing OrElse t.Width <= 0 OrElse _entryCells Is Nothing OrElse _entryCells.Count < 4 Then Return
        Dim narrow As Boolean = t.Width < EntryNarrowBelow
        ' The nullable flag holds the last mode applied. The controls are rebuilt only when the
        ' mode actually changes, not on every resize.
        If _entryNarrow.HasValue AndAlso _entryNarrow.Value = narrow Then Return
        _entryNarrow = narrow
        Dim rowHeight As Integer = PanelHeight

        t.SuspendLayout()
        GroupBox3.SuspendLayout()
        Try
            For Each c As Control In _entryCells
                If c IsNot Nothing Then t.Controls.Remove(c)
            Next
            t.ColumnStyles.Clear()
            t.RowStyles.Clear()

            If narrow Then
                ' Example with all seven cells: the three extras are price level, visa and posting
                ' state, giving five columns. They are sized 100%, 48, 150 (the 180-pixel price
                ' level capped at 150), AutoSize and AutoSize.
                Dim extra = _entryCells.Skip(4).ToList()
                t.ColumnCount = 2 + extra.Count
                t.RowCount = 2
                t.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
                t.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 48))
                For i = 0 To extra.Count - 1
                    Dim st = _entryWideStyles(4 + i)
                    t.ColumnStyles.Add(New ColumnStyle(st.SizeType,
                                       If(st.SizeType = SizeType.Absolute, Math.Min(st.Width, 150), st.Width)))
                Next
                t.RowStyles.Add(New RowStyle(SizeType.Absolute, rowHeight))
                t.RowStyles.Add(New RowStyle(SizeType.Absolute, rowHeight))
                ' Row 0 holds barcode, search and the extras. Row 1 holds the customer box and its
                ' add button.
                If _entryCells(0) IsNot Nothing Then t.Controls.Add(_entryCells(0), 0, 0)
                If _entryCells(1) IsNot Nothing Then t.Controls.Add(_entryCells(1), 1, 0)
                For i = 0 To extra.Count - 1
                    If extra(i) IsNot Nothing Then t.Controls.Add(extra(i), 2 + i, 0)
                Next
                If _entryCells(2) IsNot Nothing Then t.Controls.Add(_entryCells(2), 0, 1)
                If _entryCells(3) IsNot Nothing Then t.Controls.Add(_entryCells(3), 1, 1)
                ' Two fixed rows plus 4 pixels make the group tall enough for both rows.
                GroupBox3.Height = rowHeight * 2 + 4
            Else
                t.ColumnCount = _entryWideStyles.Count
                t.RowCount = 1
                For Each s In _entryWideStyles
                    t.ColumnStyles.Add(New ColumnStyle(s.SizeType, s.Width))
                Next
                t.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
                For i = 0 To _entryCells.Count - 1
                    If _entryCells(i) IsNot Nothing Then t.Controls.Add(_entryCells(i), i, 0)
                Next
                GroupBox3.Height = rowHeight
            End If
        Finally
            ' Both layouts resume in Finally, so an exception while moving controls cannot leave
            ' them suspended.
            t.ResumeLayout(True)
            GroupBox3.ResumeLayout(True)
        End Try
    End Sub

    ''' <summary>
    ''' تقسيم شاشة البيع بين منطقة الأصناف والإجماليات، أو استعادة التقسيم
    ''' المحفوظ ما لم يُطلب الفرض.
    ''' </summary>
    Friend Sub ApplySaleSplit(Optional force As Boolean = False)
        Try
            Dim sc = SplitContainer1
            ' Nothing is done without a container, when the first panel is collapsed, or before
            ' the container has a width.
            If sc Is Nothing OrElse sc.Panel1Collapsed OrElse sc.Width <= 0 Then Return
            ' A split the user saved earlier takes priority unless force is passed.
            If Not force AndAlso TouchSplit.HasSaved(sc) Then
                TouchSplit.ApplySaved(sc, "Frm_SalesPOS.SplitContainer1")
                Return
            End If
            ' The totals width is 45% of the inner width, kept between 440 and 620. The item area
            ' gets the rest, at least the four-button area but never more than the inner width
            ' minus 380.
            Dim inner = sc.ClientSize.Width - sc.SplitterWidth
            Dim buttonsArea = SaleButtons.ItemsAreaFor(4)
            Dim totals = CInt(Math.Max(440, Math.Min(620, inner * 0.45)))
            ' Example: inner 1000 gives totals 450 and 550 left. If ItemsAreaFor(4) returned 700,
            ' barcode becomes 700, then the 620 cap (1000 - 380) wins.
            Dim barcode = Math.Max(buttonsArea, inner - totals)
            barcode = Math.Min(barcode, inner - 380)
            ' A change of 2 pixels or less is skipped, so repeated calls do not nudge the splitter
            ' back and forth.
            If barcode > sc.Panel1MinSize AndAlso Math.Abs(sc.SplitterDistance - barcode) > 2 Then _
            sc.SplitterDistance = barcode
        Catch ex As Exception
            Log_Error(Name, NameOf(ApplySaleSplit), ex)
        End Try
    End Sub

    ''' <summary>نص إرشادي داخل خانة الباركود (EM_SETCUEBANNER).</summary>
    Private Sub ApplyBarcodeCue()
        ' A wParam of 1 keeps the cue text shown even while the box has focus.
        SetCueBanner(Txt_Barcode.Handle, &H1501, New IntPtr(1), Says("امسح أو اكتب الباركود", "Scan or type a barcode"))
    End Sub

#End Region

#Region "حقل العميل: بحث مباشر (Lookup)"

    ''' <summary>
    ''' عرض العميل المختار في الكومبو المخفي داخل الخانة؛ العميل الافتراضي
    ''' يُعرض كنص إرشادي مع تفريغ الخانة.
    ''' </summary>
    Private Sub ShowCurrentCustomer()
        If _customerBox Is Nothing Then Return
        ' One single-row table is reused for every displayed customer. Clearing it first keeps it
        ' at one row at most.
        If _customerRow Is Nothing Then _customerRow = EmptyResults()
        _customerRow.Rows.Clear()
        Dim customerId As Integer = ToInt(Cmb_Customers.SelectedValue, 0)
        ' Mono's GetItemText throws on no selection where .NET gives "" (closing the add form unsaved).
        Dim customerName As String = If(Cmb_Customers.SelectedItem Is Nothing, "", Cmb_Customers.GetItemText(Cmb_Customers.SelectedItem))
        ' Ids of 1 or less are treated as the default customer. The box is emptied and the name
        ' appears only in the placeholder, so typing starts a fresh search.
        If customerId <= 1 Then
            _customerBox.Clear()
            _customerBox.Placeholder = customerName & Says(" — اكتب اسم عميل أو هاتفه للبحث", " — type a customer name or phone")
        Else
            ' A one-row result is built in the lookup's own schema so that SetSelection can show
            ' the customer as if it had been picked from the list.
            Dim row As DataRow = _customerRow.NewRow()
            row("ID") = customerId
            row("Code") = customerId.ToString()
            row("Name") = customerName
            row("TotalRows") = 1
            _customerRow.Rows.Add(row)
            _customerBox.SetSelection(row)
        End If
    End Sub

    Private Sub CustomerBox_Selected(sender As Object, e As LookupSelectedEventArgs)
        ' Setting the same value again would not raise SelectedValueChanged, so the display is
        ' refreshed directly. A new value refreshes through that event instead.
        If ToInt(Cmb_Customers.SelectedValue, 0) = e.Id Then
            ShowCurrentCustomer()
        Else
            Cmb_Customers.SelectedValue = e.Id
        End If
        ' Focus moves to the barcode box through a queued call, after the lookup has finished
        ' handling the selection.
        SafeUI.Post(Me, Sub() Txt_Barcode.Focus())
    End Sub

    Private Sub CustomerBox_Empty(sender As Object, e As EventArgs)
        ' Enter on an empty box falls back to the first customer in the combo, if it has any, then
        ' refreshes and returns to the barcode.
        If Cmb_Customers.Items.Count > 0 Then SafeUI.SelectFirst(Cmb_Customers)
        ShowCurrentCustomer()
        Txt_Barcode.Focus()
    End Sub

    Private Sub CustomerBox_Leave(sender As Object, e As EventArgs)
        ' The check is deferred until focus has settled. If focus has left the box without a row
        ' being chosen, the typed text is replaced by the current customer.
        Me.BeginInvoke(New Action(Sub()
                                      If _customerBox IsNot Nothing AndAlso Not _customerBox.IsDisposed AndAlso
                                         Not _customerBox.ContainsFocus AndAlso _customerBox.SelectedRow Is Nothing Then
                                          ShowCurrentCustomer()
                                      End If
                                  End Sub))
    End Sub

    ''' <summary>جدول نتائج فارغ بأعمدة خانة البحث.</summary>
    Private Shared Function EmptyResults() As DataTable
        ' Search results and the displayed selection share this schema. Qty carries the customer
        ' balance and TotalRows the number of matches.
        Dim table As New DataTable()
        table.Columns.Add("ID", GetType(Integer))
        table.Columns.Add("Code", GetType(String))
        table.Columns.Add("Name", GetType(String))
        table.Columns.Add("Info", GetType(String))
        table.Columns.Add("Qty", GetType(Decimal))
        table.Columns.Add("TotalRows", GetType(Integer))
        Return table
    End Function

    ''' <summary>رتبة المطابقة: 0 للاسم أو الهاتف الكامل، ثم بادئة هاتف، ثم بادئة الاسم، ثم بادئة كلمة في الاسم.</summary>
    Private Shared Function RankOf(k As CustomerKey, whole As String, first As String) As Integer
        ' Spaces are wrapped around the phone list so that only a whole phone number gives rank 0.
        ' Example: first word "ali" against name "ahmad ali" fails ranks 0 to 2 and returns 3.
        If k.Name = whole OrElse (" " & k.Phones & " ").Contains(" " & whole & " ") Then Return 0
        ' Each phone is stored after a leading space, so " " & first matches only the start of a
        ' number. "0501" matches " 0501234567" here.
        If k.Phones.Contains(" " & first) Then Return 1
        If k.Name.StartsWith(first, StringComparison.Ordinal) Then Return 2
        If k.Name.Contains(" " & first) Then Return 3
        Return 4
    End Function

    ''' <summary>تطبيع النص العربي وتحويل الأرقام العربية والفارسية إلى أرقام لاتينية.</summary>
    Private Shared Function SearchKey(text As String) As String
        ' A null text becomes empty before normalizing, so the result is never Nothing.
        Dim key As String = SearchableCombo.NormalizeArabic(If(text, String.Empty))

        Dim b As New StringBuilder(key.Length)
        For Each ch As Char In key
            Dim n As Integer = AscW(ch)
            If n >= &H660 AndAlso n <= &H669 Then
                ' The Arabic-Indic digits U+0660 to U+0669 map onto "0" to "9". For example,
                ' U+0663 gives 48 + 3, which is "3".
                b.Append(ChrW(48 + n - &H660))
            ElseIf n >= &H6F0 AndAlso n <= &H6F9 Then
                b.Append(ChrW(48 + n - &H6F0))
            Else
                b.Append(ch)
            End If
        Next
        Return b.ToString()
    End Function

    Private Sub EnsureCustomerKeys()
        ' The cache is kept while Dt_Customers is the same table object. Assigning a different
        ' table rebuilds it.
        If _customerKeys IsNot Nothing AndAlso Object.ReferenceEquals(_customerSource, Dt_Customers) Then Return
        _customerSource = Dt_Customers
        _customerKeys = New List(Of CustomerKey)()
        If Dt_Customers Is Nothing Then Return

        ' أعمدة الهاتف تُكتشف باسمها
        Dim phoneCols As New List(Of String)()
        For Each col As DataColumn In Dt_Customers.Columns
            ' A column counts as a phone column if its name starts with "Phone" or equals
            ' "Mobile", ignoring case.
            If col.ColumnName.StartsWith("Phone", StringComparison.OrdinalIgnoreCase) _
                OrElse col.ColumnName.Equals("Mobile", StringComparison.OrdinalIgnoreCase) Then _
            phoneCols.Add(col.ColumnName)
        Next
        For Each r As DataRow In Dt_Customers.Rows
            Dim ph As New StringBuilder()
            For Each c As String In phoneCols
                ' Every phone, even an empty one, is written after a space. The resulting string
                ' looks like " 0501 0552".
                ph.Append(" "c).Append(SearchKey(Convert.ToString(r(c))))
            Next
            _customerKeys.Add(New CustomerKey() With {
                .Row = r,
                .Name = SearchKey(Convert.ToString(r("CustName"))),
                .Phones = ph.ToString()})
        Next
    End Sub

    ''' <summary>
    ''' بحث محلي في العملاء المحمّلين بالاسم أو الهاتف؛ القيمة الفارغة (NULL)
    ''' تبقى نصاً فارغاً فلا تصنع مطابقة وهمية.
    ''' </summary>
    Friend Function SearchCustomers(text As String, limit As Integer) As DataTable
        Dim results As DataTable = EmptyResults()
        EnsureCustomerKeys()

        ' Example: "ali 05" splits into "ali" and "05". A customer is kept only if each part
        ' appears somewhere in the normalized name or in the phone string.
        Dim key As String = SearchKey(text).Trim()
        Dim parts As String() = key.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        ' Blank or all-space input returns the empty table without scanning any customers.
        If parts.Length = 0 Then Return results

        ' كل كلمة يجب أن تطابق الاسم أو الهاتف؛ الترتيب بالرتبة ثم بطول الاسم ثم أبجدياً
        Dim matches As New List(Of Tuple(Of Integer, String, CustomerKey))()
        For Each k As CustomerKey In _customerKeys
            Dim keep As Boolean = True
            For Each p As String In parts
                If k.Name.IndexOf(p, StringComparison.Ordinal) < 0 AndAlso _
                   k.Phones.IndexOf(p, StringComparison.Ordinal) < 0 Then
                    keep = False
                    Exit For
                End If
            Next
            ' The rank compares the full query with the first word. Ties are broken by shorter
            ' name, then by ordinal name order.
            If keep Then matches.Add(Tuple.Create(RankOf(k, key, parts(0)), k.Name, k))
        Next

        ' Take(limit) cuts the list to the popup size, while TotalRows still reports the full
        ' count of matches.
        For Each m In matches.OrderBy(Function(h) h.Item1).ThenBy(Function(h) h.Item2.Length).ThenBy(Function(h) h.Item2, StringComparer.Ordinal).Take(limit)
            Dim rw = results.NewRow()
            Dim cid As Integer = Convert.ToInt32(m.Item3.Row("ID"))
            rw("ID") = cid
            rw("Code") = cid.ToString()
            rw("Name") = Convert.ToString(m.Item3.Row("CustName"))
            rw("Info") = m.Item3.Phones.Trim()
            ' The balance fills Qty only when the table has a CustBalance column and the value is
            ' not null. Otherwise Qty stays null.
            If Dt_Customers.Columns.Contains("CustBalance") AndAlso Not IsDBNull(m.Item3.Row("CustBalance")) Then _
            rw("Qty") = Convert.ToDecimal(m.Item3.Row("CustBalance"))
            rw("TotalRows") = matches.Count

            results.Rows.Add(rw)
        Next

        Return results
    End Function

#End Region

End Class
