''' <summary>
''' Quantity / tiered offers ("العروض") — rule builder. A rule has one name,
''' one target (which items/group it touches), a list of price tiers and some
''' matching filters (date, branch, store, priority).
''' </summary>
Public Class Frm_QuantityOffers

    ' Tier types exactly as they appear in the grid's ComboBox column; their
    ' position + 1 is the code saved to the DB / understood by OfferEngine.
    Private Shared ReadOnly TierTypes() As String = OfferEngine.TierTypeNames

    ''' <summary>
    ''' This list is kept index for index with _items.Items: the code at position i belongs to the
    ''' displayed line at position i. RemoveSelectedItems and PickItems depend on that pairing, so
    ''' add or remove in both lists together.
    ''' </summary>
    Private ReadOnly _itemCodes As New List(Of String)()

    Private _ruleId As Integer?
    ''' <summary>
    ''' The result of SP_Offer_List. Table 0 holds the offers, table 1 the tiers, and table 2, when
    ''' present, the items; ShowSelected reads all three.
    ''' </summary>
    Private _data As DataSet

    ''' <summary>
    ''' The form builds all of its controls here, but it reads no data until Load, when LoadAll
    ''' fills the lookups and the offer list.
    ''' </summary>
    Public Sub New()
        Text = UiText.T("العروض")
        WindowState = FormWindowState.Maximized
        MinimumSize = New Size(1000, 600)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        RightToLeft = RightToLeft.Yes
        RightToLeftLayout = True
        BuildUi()
        ScreenChrome.AddExitButton(Me, Nothing)
        ' LoadAll is registered after BuildUi, so it runs after the splitter-fit Load handler that
        ' BuildUi adds.
        AddHandler Load, Sub() LoadAll()
    End Sub

    Private Sub BuildUi()
        Dim split As New SplitContainer() With {.Dock = DockStyle.Fill, .SplitterDistance = 420, .FixedPanel = FixedPanel.Panel1, .Panel1MinSize = 320}
        Controls.Add(split)
        ' Fit the list/form width once the form has real layout — SplitterDistance
        ' is silently ignored before the parent has a size. Stops once the
        ' operator drags the splitter.
        Dim widthApplied As Boolean = False
        Dim splitFit As Action = Sub()
                                     Try
                                         If widthApplied OrElse split.Width <= 0 Then Return
                                         ' For example, a split width of 1000 gives Min(420, 400)
                                         ' = 400, and a width of 800 gives 200, which is raised to
                                         ' Panel1MinSize = 320. The empty Catch absorbs a distance
                                         ' the container rejects while it is still tiny.
                                         split.SplitterDistance = Math.Max(split.Panel1MinSize, Math.Min(420, split.Width - 600))
                                     Catch
                                     End Try
                                 End Sub
        AddHandler Load, Sub() splitFit()
        AddHandler split.SizeChanged, Sub() splitFit()
        ' Only a drag sets this flag, so every resize before the first drag fits the splitter
        ' again.
        AddHandler split.SplitterMoving, Sub() widthApplied = True

        ' ---- Left: the list of offers. New / delete both live at its TOP, so
        '      they stay in reach however long the list grows. --------------------
        StyleGrid(_list)
        _list.ReadOnly = True
        _list.Dock = DockStyle.Fill
        AddHandler _list.SelectionChanged, Sub() ShowSelected()
        Dim listButtons As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 46,
                                                       .Padding = New Padding(6, 8, 6, 0)}
        listButtons.Controls.Add(Btn(UiText.T("عرض جديد"), Sub() NewRule(), True))
        listButtons.Controls.Add(Btn(UiText.T("حذف العرض"), Sub() DeleteRule(), False))
        split.Panel1.Controls.Add(_list)
        split.Panel1.Controls.Add(listButtons)

        ' ---- Right: the offer editor. The form fields lay out on a two-pair
        '      grid (label beside its field): 6 pair-rows of data + 1 hint row. ---
        Dim fields As New TableLayoutPanel() With {.Dock = DockStyle.Top, .Height = 248,
                                                   .ColumnCount = 4, .Padding = New Padding(10, 10, 10, 0)}
        fields.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))            ' label
        fields.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))        ' field
        fields.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))            ' label
        fields.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))        ' field
        For r As Integer = 1 To 6
            fields.RowStyles.Add(New RowStyle(SizeType.Absolute, 38))
        Next

        ' whose lines get picked: by name, a ready-made group, or everything.
        _target.DropDownStyle = ComboBoxStyle.DropDownList
        ' The order of these entries is the saved target code, index + 1: 1 items, 2 group, 3 all.
        ' TargetOf, ShowSelected and SaveRule all rely on that order.
        _target.Items.AddRange(New Object() {UiText.T("أصناف (واحد أو أكثر)"), UiText.T("مجموعة أصناف"), UiText.T("كل الأصناف")})
        AddHandler _target.SelectedIndexChanged, Sub()
                                                     _itemsPanel.Visible = (_target.SelectedIndex = 0)
                                                     _group.Visible = (_target.SelectedIndex = 1)
                                                     _targetNote.Visible = Not (_target.SelectedIndex = 1)
                                                     _targetNote.Text = If(_target.SelectedIndex = 0, UiText.T("الأصناف في القائمة أسفل"), UiText.T("كل أصناف المحلّ"))
                                                 End Sub
        ' typing a name, barcode or number and pressing Enter adds the item and
        ' clears the box for the next one.
        _item.Kind = DA_POS.DA_Lookup.Kinds.Items
        _item.Placeholder = UiText.T("اسم الصنف أو الباركود أو الرقم ثم Enter")
        AddHandler _item.ItemSelected, Sub(s, e)
                                           AddItem(Convert.ToString(e.Row("Code")), Convert.ToString(e.Row("Name")))
                                           _item.Clear()
                                       End Sub
        ' how quantity sums toward the tiers: per item vs over the whole offer.
        _qtyMode.DropDownStyle = ComboBoxStyle.DropDownList
        ' Index + 1 is the saved QtyMode. The list view marks QtyMode = 2 as pooled.
        _qtyMode.Items.AddRange(New Object() {UiText.T("منفردة"), UiText.T("مجمّعة")})
        ' where the free pieces come from: the same item, or the offer's items
        ' (cheapest first) — only meaningful when quantities are pooled.
        _freeFrom.DropDownStyle = ComboBoxStyle.DropDownList
        ' Index + 1 is the saved FreeFrom. It is saved even while the box is disabled.
        _freeFrom.Items.AddRange(New Object() {UiText.T("من الصنف نفسه"), UiText.T("من أصناف العرض (الأرخص أولاً)")})
        AddHandler _qtyMode.SelectedIndexChanged, Sub()
                                                      _freeFrom.Enabled = (_qtyMode.SelectedIndex = 1)
                                                      ShowQtyHint()
                                                  End Sub
        AddHandler _freeFrom.SelectedIndexChanged, Sub() ShowQtyHint()
        _qtyHint.AutoSize = True
        _qtyHint.ForeColor = ModernTheme.TextSecondary
        _qtyHint.Margin = New Padding(10, 0, 10, 6)
        _qtyHint.TextAlign = ContentAlignment.MiddleRight
        _group.DropDownStyle = ComboBoxStyle.DropDownList
        For Each dt In New DateTimePicker() {_from, _to}
            dt.Format = DateTimePickerFormat.Custom
            dt.CustomFormat = "dd/MM/yyyy HH:mm"
        Next
        _branch.DropDownStyle = ComboBoxStyle.DropDownList
        _store.DropDownStyle = ComboBoxStyle.DropDownList
        _priority.Minimum = 0
        _priority.Maximum = 1000
        _scope.DropDownStyle = ComboBoxStyle.DropDownList
        ' Index + 1 is the saved PercentScope; ShowSelected subtracts 1 to map it back.
        _scope.Items.AddRange(New Object() {UiText.T("على الكمية كلّها"), UiText.T("على ما فوق بداية الشريحة")})
        ' checkbox caption
        _active.Text = UiText.T("فعّال")

        ' the group field only shows for "group" targets; otherwise it steps
        ' aside for the note naming the offer's items.
        Dim ctl As New Panel() With {.Dock = DockStyle.Fill, .Height = 32}
        _group.Dock = DockStyle.Fill
        _targetNote.Dock = DockStyle.Fill
        _targetNote.TextAlign = ContentAlignment.MiddleRight
        _targetNote.AutoEllipsis = True
        _targetNote.ForeColor = ModernTheme.TextSecondary
        ctl.Controls.Add(_group)
        ctl.Controls.Add(_targetNote)
        Place(fields, 0, 0, UiText.T("اسم العرض"), _name)
        Place(fields, 1, 0, UiText.T("على"), _target)
        Place(fields, 0, 1, UiText.T("المجموعة"), ctl)
        Place(fields, 1, 1, UiText.T("الأولوية (الأعلى يُطبَّق)"), _priority)
        Place(fields, 0, 2, UiText.T("من"), _from)
        Place(fields, 1, 2, UiText.T("إلى"), _to)
        Place(fields, 0, 3, UiText.T("الفرع"), _branch)
        Place(fields, 1, 3, UiText.T("المستودع"), _store)
        Place(fields, 0, 4, UiText.T("حساب الكمية"), _qtyMode)
        Place(fields, 1, 4, UiText.T("الحبة المجانية"), _freeFrom)
        Place(fields, 0, 5, UiText.T("النسبة تُحسب"), _scope)
        Place(fields, 1, 5, "", _active)
        ' the hint row spans all four columns and sums those choices up in
        ' plain words.
        fields.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        ' Row index 6 is the seventh row, the AutoSize row added just above after the six fixed
        ' 38-pixel rows.
        fields.Controls.Add(_qtyHint, 0, 6)
        fields.SetColumnSpan(_qtyHint, 4)

        ' the grid takes its natural height; the hint wraps within its width.
        fields.AutoSize = True
        fields.AutoSizeMode = AutoSizeMode.GrowAndShrink
        ' A maximum height of 0 leaves the height free, so the hint wraps at the grid's inner
        ' width, never narrower than 200, and grows downward.
        AddHandler fields.SizeChanged, Sub() _qtyHint.MaximumSize = New Size(Math.Max(200, fields.ClientSize.Width - fields.Padding.Horizontal - 24), 0)

        ' the picked items as a removable list: the multi-pick button opens a
        ' picker that returns many codes; Delete or the remove buttons take
        ' some off.
        _itemsPanel = New Panel() With {.Dock = DockStyle.Top, .Height = 124,
                                        .Padding = New Padding(10, 4, 10, 4)}
        Dim pickStrip As New TableLayoutPanel() With {.Dock = DockStyle.Top, .Height = 36, .ColumnCount = 4}
        pickStrip.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        For c As Integer = 1 To 3
            pickStrip.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Next
        _item.Dock = DockStyle.Fill
        _item.Margin = New Padding(0, 2, 6, 2)
        pickStrip.Controls.Add(_item, 0, 0)
        pickStrip.Controls.Add(Btn(UiText.T("اختيار متعدّد…"), Sub() PickItems(), False), 1, 0)
        pickStrip.Controls.Add(Btn(UiText.T("إزالة المحدَّد"), Sub() RemoveSelectedItems(), False), 2, 0)
        pickStrip.Controls.Add(Btn(UiText.T("إزالة الكل"), Sub() SetItems(Nothing, Nothing), False), 3, 0)
        _items.Dock = DockStyle.Fill
        ' Extended selection lets RemoveSelectedItems and the Delete key take several lines at
        ' once.
        _items.SelectionMode = SelectionMode.MultiExtended
        _items.IntegralHeight = False
        AddHandler _items.KeyDown, Sub(s, e)
                                       If e.KeyCode = Keys.Delete Then RemoveSelectedItems()
                                   End Sub
        _itemsPanel.Controls.Add(_items)
        _itemsPanel.Controls.Add(pickStrip)

        ' the tier grid fills the editor and shows as many price rows as fit.
        StyleGrid(_tiers)
        _tiers.Dock = DockStyle.Fill
        _tiers.AllowUserToAddRows = True
        _tiers.AllowUserToDeleteRows = True
        _tiers.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "FromQty", .HeaderText = UiText.T("من كمية")})
        _tiers.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "ToQty", .HeaderText = UiText.T("إلى كمية (فارغ = فما فوق)")})
        Dim typeCol As New DataGridViewComboBoxColumn() With {.Name = "TierType", .HeaderText = UiText.T("النوع"), .FlatStyle = FlatStyle.Flat}
        ' Each tier's type code is its position in TierTypes + 1. TiersText and ShowSelected both
        ' map through this array, so the cells hold the names, not the codes.
        typeCol.Items.AddRange(CType(TierTypes, Object()))
        _tiers.Columns.Add(typeCol)
        _tiers.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "Value", .HeaderText = UiText.T("القيمة")})
        AddHandler _tiers.CellEndEdit, Sub() UpdatePreview()
        AddHandler _tiers.UserDeletedRow, Sub() UpdatePreview()
        ' Swallowing DataError keeps a combo cell whose value is not in the list from raising the
        ' grid's default error dialog.
        AddHandler _tiers.DataError, Sub(s, e) e.ThrowException = False

        ' note for the tier grid — shown only while the grid has focus; it sits
        ' just above the grid's top so the table keeps every row.
        Dim help As New Label() With {.Visible = False, .AutoSize = False,
                                      .Padding = New Padding(10, 6, 10, 6),
                                      .ForeColor = ModernTheme.TextSecondary,
                                      .BackColor = ModernTheme.Surface,
                                      .BorderStyle = BorderStyle.FixedSingle,
                                      .Text = UiText.T("مثال شرائح: 1–2 سعر الحبة بالسعر العادي، 3–5 خصم 5%، 6 فما فوق خصم 10%.") &
                                              vbCrLf & UiText.T("«حبات مجانية»: عند كل [من كمية] حبة، [القيمة] منها مجاناً — اشترِ 3 خذ 1 = من 4، القيمة 1.") &
                                              vbCrLf & UiText.T("«X حبة بسعر»: كل [من كمية] حبة بسعر [القيمة] معاً، والباقي بالسعر العادي — 3 بسعر 1 = من 3، القيمة 1.") &
                                              vbCrLf & UiText.T("الحبة المجانية تُباع بكميتها وتُخصم قيمتها: تنقص من المخزون وتُرحَّل كلفتها.")}

        _preview.Dock = DockStyle.Fill
        _preview.Padding = New Padding(10, 0, 10, 0)
        _preview.TextAlign = ContentAlignment.MiddleRight
        _preview.AutoEllipsis = True
        _preview.Font = ModernTheme.GetFont(9.75F, FontStyle.Bold)

        ' the save bar stays at the bottom of the editor, with the live preview
        ' beside its buttons.
        Dim saveBar As New Panel() With {.Dock = DockStyle.Bottom, .Height = 48,
                                         .Padding = New Padding(6, 6, 6, 6)}
        Dim saveButtons As New FlowLayoutPanel() With {.Dock = DockStyle.Right, .AutoSize = True, .WrapContents = False}
        saveButtons.Controls.Add(Btn(UiText.T("حفظ العرض"), Sub() SaveRule(), True))
        saveButtons.Controls.Add(Btn(UiText.T("تحديث"), Sub() LoadAll(), False))
        saveBar.Controls.Add(_preview)
        saveBar.Controls.Add(saveButtons)

        ' in z-order: the tier grid fills the rest; the item strip, the fields
        ' and the save bar dock around it; the note is added last and brought
        ' forward whenever it shows.
        split.Panel2.Controls.Add(_tiers)
        split.Panel2.Controls.Add(_itemsPanel)
        split.Panel2.Controls.Add(fields)
        ' This is saveBar, the parent saveButtons was added to.
        split.Panel2.Controls.Add(saveButtons.Parent)
        _itemsPanel.BringToFront()
        _tiers.BringToFront()
        ' The note is not docked, so it takes no space from the layout and only floats over the
        ' fields while visible.
        split.Panel2.Controls.Add(help)

        ' size the note to its wrapped text at the tier grid's width and park it
        ' flush above the grid's top-left corner.
        Dim helpFit As Action = Sub()
                                    Dim hw As Integer = Math.Max(200, _tiers.Width)
                                    ' The height of the wrapped text plus padding, plus 2 for the
                                    ' single border.
                                    Dim hh As Integer = TextRenderer.MeasureText(help.Text, help.Font,
                                                                                 New Size(hw - help.Padding.Horizontal, 0),
                                                                                 TextFormatFlags.WordBreak).Height +
                                                        help.Padding.Vertical + 2
                                    ' The height is capped at _tiers.Top, so the note never rises
                                    ' past the panel's top. For example, a grid top of 400 with
                                    ' 110 needed places the note from 290 to 400, while a grid top
                                    ' of 80 clips it to 80.
                                    help.Bounds = New Rectangle(_tiers.Left, Math.Max(0, _tiers.Top - hh),
                                                                hw, Math.Min(hh, _tiers.Top))
                                End Sub
        AddHandler _tiers.Enter, Sub()
                                     helpFit()
                                     help.Visible = True
                                     help.BringToFront()
                                 End Sub
        AddHandler _tiers.Leave, Sub() help.Visible = False
        AddHandler _tiers.Resize, Sub()
                                      If help.Visible Then helpFit()
                                  End Sub
    End Sub

    ' Add an item to the rule's item list (trimmed, no duplicates,
    ' case-insensitive). The shown line carries the NAME when the caller has
    ' it, while the code is what gets kept in _itemCodes.
    Private Sub AddItem(code As String, name As String)
        code = If(code, "").Trim()
        ' The duplicate check uses a case-insensitive comparer, so "ab1" is refused when "AB1" is
        ' already listed. A blank or Nothing code adds nothing.
        If code.Length = 0 OrElse _itemCodes.Contains(code, StringComparer.OrdinalIgnoreCase) Then Return
        _itemCodes.Add(code)
        ' With no name, the line shows the bare code; otherwise it reads "name   (code)".
        _items.Items.Add(If(String.IsNullOrWhiteSpace(name), code, name & "   (" & code & ")"))
    End Sub

    ' Codes and names come as parallel lists; the picked-items list zips them
    ' back. Nothing / nothing empties the list.
    Private Sub SetItems(codes As IList(Of String), names As IList(Of String))
        _itemCodes.Clear()
        _items.Items.Clear()
        If codes Is Nothing Then Return
        For i = 0 To codes.Count - 1
            ' When there are fewer names than codes, the extra codes get code-only lines. AddItem
            ' still drops blanks and duplicates, so the list can end up shorter than codes.
            AddItem(codes(i), If(names IsNot Nothing AndAlso i < names.Count, names(i), Nothing))
        Next
    End Sub

    Private Sub RemoveSelectedItems()
        ' The loop walks backwards so each RemoveAt leaves the indexes not yet visited unchanged.
        ' Both lists lose the same index, which keeps them parallel.
        For i = _items.Items.Count - 1 To 0 Step -1
            If _items.GetSelected(i) Then
                _items.Items.RemoveAt(i)
                _itemCodes.RemoveAt(i)
            End If
        Next
    End Sub

    ' Opens the multi-item picker with the items already on the rule and
    ' replaces the list with what comes back.
    Private Sub PickItems()
        Using picker As New MultiItemPicker(_itemCodes)
            If picker.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim display As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            ' The old labels are captured by code before SetItems below clears both lists.
            For i = 0 To _itemCodes.Count - 1
                display(_itemCodes(i)) = Convert.ToString(_items.Items(i))
            Next
            Dim picked As List(Of String) = picker.PickedCodes
            Dim names As List(Of String) = picker.PickedNames
            SetItems(Nothing, Nothing)
            For i = 0 To picked.Count - 1
                Dim nm As String = If(i < names.Count, names(i), Nothing)
                ' reuse the old label when the name carries no new information
                ' (an item typed as just a code comes back keeping its code).
                If String.Equals(nm, picked(i), StringComparison.OrdinalIgnoreCase) AndAlso display.ContainsKey(picked(i)) Then
                    ' This path skips AddItem, so neither the trim nor the duplicate check applies
                    ' to these codes.
                    _itemCodes.Add(picked(i))
                    _items.Items.Add(display(picked(i)))
                Else
                    AddItem(picked(i), nm)
                End If
            Next
        End Using
    End Sub

    Private Shared Sub StyleGrid(g As DataGridView)
        g.RowHeadersVisible = False
        g.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        g.MultiSelect = False
        g.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        g.BackgroundColor = ModernTheme.Surface
        g.BorderStyle = BorderStyle.None
        ' A skin failure leaves the grid with the plain styling set above.
        Try : ModernSkin.SkinGrid(g) : Catch : End Try
    End Sub

    ' keep the quantity-mode hint in step with the two choices it sums up.
    Private Sub ShowQtyHint()
        Dim mode As String = If(_qtyMode.SelectedIndex = 1,
                                UiText.T("مجمّعة: كميات أصناف العرض تُجمع"),
                                UiText.T("منفردة: كل صنف يُحسب وحده"))
        ' The free-piece part appears only for pooled mode, the same condition that enables
        ' _freeFrom.
        Dim freePart As String = If(_qtyMode.SelectedIndex = 1,
                                    UiText.T("الحبة المجانية") & ": " &
                                    If(_freeFrom.SelectedIndex = 1,
                                       UiText.T("من أصناف العرض (الأرخص أولاً)"),
                                       UiText.T("من الصنف نفسه")),
                                    "")
        _qtyHint.Text = UiText.T("حساب الكمية") & " — " & mode &
                        If(freePart = "", "", "   ·   " & freePart)
    End Sub

    ' One settings grid — two field pairs a row, label beside its field.
    Private Shared Sub Place(grid As TableLayoutPanel, pair As Integer, row As Integer, caption As String, ctl As Control)
        ' An empty caption leaves the label cell empty; the active checkbox carries its own text.
        If caption.Length > 0 Then
            grid.Controls.Add(New Label() With {.Text = caption, .AutoSize = True,
                                                .Anchor = AnchorStyles.Right, .Margin = New Padding(10, 9, 6, 0)},
                                      pair * 2, row)
        End If
        ctl.Dock = DockStyle.Fill
        ctl.Margin = New Padding(0, 4, 8, 4)
        ' Pair 0 fills columns 0 and 1, and pair 1 fills columns 2 and 3.
        grid.Controls.Add(ctl, pair * 2 + 1, row)
    End Sub

    Private Shared Function Btn(text As String, click As Action, primary As Boolean) As Button
        Dim b As New Button() With {.Text = text, .AutoSize = True, .MinimumSize = New Size(110, 36), .Margin = New Padding(4, 0, 4, 0)}
        If primary Then ModernLayout.Accent(b) Else ModernLayout.Secondary(b)
        AddHandler b.Click, Sub() click()
        Return b
    End Function

    ' Runs a stored procedure and returns its result sets as a DataSet.
    Private Function Run(proc As String, fill As Action(Of SqlClient.SqlCommand)) As DataSet
        Using con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr),
              cmd As New SqlClient.SqlCommand(proc, con)
            ' The adapter opens and closes the connection itself. Each result set becomes its own
            ' table, in order: Tables(0), Tables(1), and so on.
            cmd.CommandType = CommandType.StoredProcedure
            If fill IsNot Nothing Then fill(cmd)
            Dim ds As New DataSet()
            Using da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(ds)
            End Using
            Return ds
        End Using
    End Function

    Private Sub LoadAll()
        Try
            ' The combos bind to copies of the lookup tables; branch and store
            ' get an "all" row at the top.
            Dim groupsTable As DataTable = New DA_POS.DA_GroupItems().SelectAll().Copy()
            _group.DisplayMember = "ArName"
            _group.ValueMember = "ID"
            _group.DataSource = groupsTable
            BindOptional(_branch, New DA_POS.DA_Branches().SelectAll(), UiText.T("كل الفروع"))
            BindOptional(_store, New DA_POS.DA_Store().SelectAll(), UiText.T("كل المستودعات"))

            _data = Run("SP_Offer_List", Nothing)
            Dim tbl = _data.Tables(0)
            ' These two display columns are added only when the procedure does not already return
            ' them. They are filled below for every row.
            If Not tbl.Columns.Contains("Target") Then tbl.Columns.Add("Target", GetType(String))
            If Not tbl.Columns.Contains("Period") Then tbl.Columns.Add("Period", GetType(String))
            ' 1 items / 2 group / 3 all (see TargetOf). Several items get a count
            ' with the first name attached rather than the first name alone.
            For Each r As DataRow In tbl.Rows
                Select Case TargetOf(r)
                    Case 2
                        r("Target") = UiText.T("مجموعة: ") & Convert.ToString(r("GroupName"))
                    Case 3
                        r("Target") = UiText.T("كل الأصناف")
                    Case Else
                        ' Without an ItemCount column, the count defaults to 1, so only the first
                        ' name is shown.
                        Dim more As Integer = If(tbl.Columns.Contains("ItemCount"),
                                                 Convert.ToInt32(r("ItemCount")), 1)
                        Dim first As String = If(tbl.Columns.Contains("FirstItemName"),
                                                 Convert.ToString(r("FirstItemName")), "")
                        ' pooled quantities are marked right in the list next to
                        ' what the offer covers.
                        r("Target") = If(more > 1, CStr(more) & UiText.T(" أصناف: ") & first & "…", first) &
                                      If(tbl.Columns.Contains("QtyMode") AndAlso Convert.ToInt32(r("QtyMode")) = 2,
                                         UiText.T(" (مجمّع)"), "")
                End Select
                r("Period") = Convert.ToDateTime(r("StartDate")).ToString("dd/MM/yyyy") & " — " &
                              Convert.ToDateTime(r("EndDate")).ToString("dd/MM/yyyy")
            Next
            _list.DataSource = tbl
            For Each col As DataGridViewColumn In _list.Columns
                ' Only these five columns are shown. RuleID, GroupID and the rest stay in the
                ' bound rows for ShowSelected to read.
                col.Visible = {"Name", "Target", "Period", "Priority", "IsActive"}.Contains(col.Name)
            Next
            If _list.Columns.Contains("Name") Then _list.Columns("Name").HeaderText = "اسم العرض"
            If _list.Columns.Contains("Target") Then _list.Columns("Target").HeaderText = "على"
            If _list.Columns.Contains("Period") Then _list.Columns("Period").HeaderText = "الفترة"
            If _list.Columns.Contains("Priority") Then _list.Columns("Priority").HeaderText = "الأولوية"
            If _list.Columns.Contains("IsActive") Then _list.Columns("IsActive").HeaderText = "فعّال"

            If tbl.Rows.Count = 0 Then NewRule() ' first use: start a blank offer
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "LoadAll", ex)
            MessageBox.Show(UiText.T("تعذّر تحميل العروض:") & vbCrLf & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Shared Sub BindOptional(combo As ComboBox, source As DataTable, allText As String)
        Dim t As DataTable = source.Copy()
        ' The display column is ArName, else StoreName, else the second column. The table must
        ' have an ID column to receive the -1 row.
        Dim nameCol As String = If(t.Columns.Contains("ArName"), "ArName",
                               If(t.Columns.Contains("StoreName"), "StoreName",
                                  t.Columns(1).ColumnName))
        Dim r As DataRow = t.NewRow()
        ' -1 marks the "all" row. ShowSelected selects it for a NULL branch or store, and
        ' OptionalId turns it back into DBNull.
        r("ID") = -1
        r(nameCol) = allText
        t.Rows.InsertAt(r, 0)
        combo.DisplayMember = nameCol
        combo.ValueMember = "ID"
        combo.DataSource = t
    End Sub

    Private Sub NewRule()
        _ruleId = Nothing
        _name.Text = ""
        _target.SelectedIndex = 0
        _item.Clear()
        SetItems(Nothing, Nothing)
        _qtyMode.SelectedIndex = 0
        _freeFrom.SelectedIndex = 0
        _freeFrom.Enabled = False
        _from.Value = Date.Today
        ' The default window runs from today at 00:00 to 23:59 on the day before the same date
        ' next month.
        _to.Value = Date.Today.AddMonths(1).AddMinutes(-1)
        If _branch.Items.Count > 0 Then _branch.SelectedIndex = 0
        If _store.Items.Count > 0 Then _store.SelectedIndex = 0
        _priority.Value = 0
        _scope.SelectedIndex = 0
        _active.Checked = True
        _tiers.Rows.Clear()
        UpdatePreview()
        _name.Focus()
    End Sub

    Private Sub ShowSelected()
        ' CurrentRow can be Nothing while the grid is being rebound; nothing is loaded then.
        Dim drv = TryCast(If(_list.CurrentRow Is Nothing, Nothing, _list.CurrentRow.DataBoundItem), DataRowView)
        If drv Is Nothing Then Return
        Dim r = drv.Row
        _ruleId = Convert.ToInt32(r("RuleID"))
        _name.Text = Convert.ToString(r("Name"))
        Dim target = TargetOf(r)
        ' The target code is 1-based and the combo index is 0-based.
        _target.SelectedIndex = target - 1
        If target = 2 Then _group.SelectedValue = r("GroupID")

        ' The item list is read straight off the list's third result set, so a
        ' row click needs no round trip of its own.
        Dim codes As New List(Of String)
        Dim names As New List(Of String)
        If _data.Tables.Count > 2 Then
            For Each ir As DataRow In _data.Tables(2).Select("RuleID = " & CStr(_ruleId.Value))
                codes.Add(Convert.ToString(ir("Barcode")))
                names.Add(Convert.ToString(ir("ItemName")))
            Next
        End If
        SetItems(codes, names)
        _item.Clear()

        ' When the QtyMode or FreeFrom column is missing, the code defaults to 1, which is index
        ' 0.
        _qtyMode.SelectedIndex = (If(r.Table.Columns.Contains("QtyMode"), Convert.ToInt32(r("QtyMode")), 1) - 1)
        _freeFrom.SelectedIndex = (If(r.Table.Columns.Contains("FreeFrom"), Convert.ToInt32(r("FreeFrom")), 1) - 1)
        _freeFrom.Enabled = (_qtyMode.SelectedIndex = 1)
        _from.Value = Convert.ToDateTime(r("StartDate"))
        _to.Value = Convert.ToDateTime(r("EndDate"))
        ' A NULL branch or store selects the -1 "all" row inserted by BindOptional.
        _branch.SelectedValue = If(IsDBNull(r("BranchID")), -1, r("BranchID"))
        _store.SelectedValue = If(IsDBNull(r("StoreID")), -1, r("StoreID"))
        ' The priority is clamped to the control's 0–1000 range, because NumericUpDown.Value
        ' throws outside Minimum and Maximum.
        _priority.Value = Math.Max(0, Math.Min(1000, Convert.ToInt32(r("Priority"))))
        _scope.SelectedIndex = Convert.ToInt32(r("PercentScope")) - 1
        _active.Checked = Convert.ToBoolean(r("IsActive"))

        _tiers.Rows.Clear()
        ' Tiers are reloaded in FromQty order, whatever order they were saved in.
        For Each tr As DataRow In _data.Tables(1).Select("RuleID = " & CStr(_ruleId.Value), "FromQty")
            _tiers.Rows.Add(
                Convert.ToDecimal(tr("FromQty")).ToString("0.###"),
                If(IsDBNull(tr("ToQty")), "", Convert.ToDecimal(tr("ToQty")).ToString("0.###")),
                TierTypes(Convert.ToInt32(tr("TierType")) - 1),
                Convert.ToDecimal(tr("Value")).ToString("0.###"))
        Next
        UpdatePreview()
    End Sub

    ' Compiles the tier grid into ONE semicolon-separated string (from|to|type|value
    ' per tier), or returns Nothing with a message in 'problem'. An empty To
    ' means open-ended.
    Private Function TiersText(ByRef problem As String) As String
        Dim tiers As New List(Of String)
        Dim inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        For Each gr As DataGridViewRow In _tiers.Rows
            ' The grid's blank new-entry row is never a tier.
            If gr.IsNewRow Then Continue For
            Dim fromT As String = DateTimeText.NormalizeDigits(Convert.ToString(gr.Cells("FromQty").Value)).Trim()
            Dim toT As String = DateTimeText.NormalizeDigits(Convert.ToString(gr.Cells("ToQty").Value)).Trim()
            Dim valT As String = DateTimeText.NormalizeDigits(Convert.ToString(gr.Cells("Value").Value)).Trim()
            ' A missing or unknown type gives IndexOf = -1, so the code is 0, which is rejected
            ' below.
            Dim tierType As Integer = Array.IndexOf(TierTypes, Convert.ToString(gr.Cells("TierType").Value)) + 1
            ' A row with no from, to or value is skipped even when a type is chosen.
            If fromT.Length = 0 AndAlso toT.Length = 0 AndAlso valT.Length = 0 Then Continue For
            Dim fromQty As Decimal, toQty As Decimal, val As Decimal
            ' From must be above zero, To may be empty, and Value must be zero or more.
            If Not Decimal.TryParse(fromT, Globalization.NumberStyles.Number, inv, fromQty) OrElse fromQty <= 0 Then
                problem = "الشريحة " & CStr(gr.Index + 1) & UiText.T(": «من كمية» رقم أكبر من صفر.") : Return Nothing
            End If
            If toT.Length > 0 AndAlso Not Decimal.TryParse(toT, Globalization.NumberStyles.Number, inv, toQty) Then
                problem = "الشريحة " & CStr(gr.Index + 1) & UiText.T(": «إلى كمية» رقم أو فارغ.") : Return Nothing
            End If
            If tierType <= 0 Then problem = "الشريحة " & CStr(gr.Index + 1) & UiText.T(": اختر النوع.") : Return Nothing
            If Not Decimal.TryParse(valT, Globalization.NumberStyles.Number, inv, val) OrElse val < 0 Then
                problem = "الشريحة " & CStr(gr.Index + 1) & UiText.T(": القيمة رقم.") : Return Nothing
            End If
            ' Numbers are written in invariant culture so UpdatePreview can parse them back the
            ' same way. For example, from 3, no To, type 1 and value 5 give "3||1|5"; tiers are
            ' joined by ";".
            tiers.Add(String.Join("|", New String() {fromQty.ToString(inv), If(toT.Length = 0, "", toQty.ToString(inv)), tierType.ToString(inv), val.ToString(inv)}))
        Next
        ' With no tiers, this returns "" rather than Nothing. SaveRule accepts "", while
        ' UpdatePreview treats it as nothing to preview.
        Return String.Join(";", tiers)
    End Function

    Private Sub SaveRule()
        Dim problem As String = Nothing
        Dim tierData As String = TiersText(problem)
        If tierData Is Nothing Then
            MessageBox.Show(problem, Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        End If
        Dim target As Integer = _target.SelectedIndex + 1 ' 1 item / 2 group / 3 all
        Dim groupId As Integer? = Nothing
        ' an item still sitting in the box is as good as one picked — commit it.
        If target = 1 AndAlso _item.Text.Trim().Length > 0 Then
            AddItem(_item.Text.Trim(), Nothing)
            _item.Clear()
        End If
        If target = 1 AndAlso _itemCodes.Count = 0 Then
            MessageBox.Show(UiText.T("أضف صنفاً واحداً على الأقل."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        End If
        ' With no group selected, groupId stays Nothing and is sent as DBNull.
        If target = 2 AndAlso _group.SelectedValue IsNot Nothing Then
            groupId = PublicFunctions.ToInt(_group.SelectedValue, 0)
        End If

        Try
            Dim ds = Run("SP_Offer_Save", Sub(c)
                                              c.Parameters.AddWithValue("@RuleID", If(_ruleId.HasValue, CObj(_ruleId.Value), DBNull.Value))
                                              c.Parameters.AddWithValue("@Name", _name.Text.Trim())
                                              c.Parameters.AddWithValue("@TargetType", target)
                                              ' The item codes go comma-joined, and they are sent
                                              ' whatever the target is.
                                              c.Parameters.AddWithValue("@Items", String.Join(",", _itemCodes))
                                              c.Parameters.AddWithValue("@GroupID", If(groupId.HasValue, CObj(groupId.Value), DBNull.Value))
                                              c.Parameters.AddWithValue("@QtyMode", _qtyMode.SelectedIndex + 1)
                                              c.Parameters.AddWithValue("@FreeFrom", _freeFrom.SelectedIndex + 1)
                                              ' The dates are typed explicitly as DateTime2;
                                              ' AddWithValue would infer DateTime from a Date
                                              ' value.
                                              c.Parameters.Add("@StartDate", SqlDbType.DateTime2).Value = _from.Value
                                              c.Parameters.Add("@EndDate", SqlDbType.DateTime2).Value = _to.Value
                                              c.Parameters.AddWithValue("@BranchID", OptionalId(_branch))
                                              c.Parameters.AddWithValue("@StoreID", OptionalId(_store))
                                              c.Parameters.AddWithValue("@Priority", CInt(_priority.Value))
                                              c.Parameters.AddWithValue("@PercentScope", _scope.SelectedIndex + 1)
                                              c.Parameters.AddWithValue("@IsActive", _active.Checked)
                                              c.Parameters.AddWithValue("@Tiers", tierData)
                                              c.Parameters.AddWithValue("@UserID", AppSession.UserID)
                                          End Sub)
            ' The first cell of the first result set is the saved offer's ID.
            _ruleId = Convert.ToInt32(ds.Tables(0).Rows(0)(0))
            ' every other till refreshes within a minute (OfferEngine cache)
            OfferEngine.NotifyChanged()
            Toast.Success(Me, UiText.T("حُفظ العرض — طُبِّق على شاشة البيع (وعلى الأجهزة الأخرى خلال دقيقة)."))
            ' The ID is kept in a local because LoadAll rebinds the list, and the selection change
            ' runs ShowSelected, which can overwrite _ruleId.
            Dim savedId As Integer = _ruleId.Value
            LoadAll()
            For Each gr As DataGridViewRow In _list.Rows
                Dim dv = TryCast(gr.DataBoundItem, DataRowView)
                If dv IsNot Nothing AndAlso Convert.ToInt32(dv("RuleID")) = savedId Then
                    ' CurrentCell must be a visible cell, so the first visible column is used.
                    _list.CurrentCell = gr.Cells(_list.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible).Index)
                    Exit For
                End If
            Next
        Catch ex As SqlClient.SqlException
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "SaveRule", ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ' An offer's targeting, whatever the table version: the TargetType column
    ' when present, else the older AllItems bit, else group when a GroupID is set.
    Private Shared Function TargetOf(r As DataRow) As Integer
        ' The precedence is TargetType, then a true AllItems, then group when GroupID is not NULL,
        ' else items.
        If r.Table.Columns.Contains("TargetType") AndAlso Not IsDBNull(r("TargetType")) Then Return Convert.ToInt32(r("TargetType"))
        If r.Table.Columns.Contains("AllItems") AndAlso Not IsDBNull(r("AllItems")) AndAlso Convert.ToBoolean(r("AllItems")) Then Return 3
        Return If(IsDBNull(r("GroupID")), 1, 2)
    End Function

    Private Shared Function OptionalId(combo As ComboBox) As Object
        Dim id As Integer
        ' Nothing, non-numeric and non-positive values, including the -1 "all" row, all become
        ' DBNull.
        If combo.SelectedValue Is Nothing OrElse Not Integer.TryParse(Convert.ToString(combo.SelectedValue), id) OrElse id <= 0 Then
            Return DBNull.Value
        End If
        Return id
    End Function

    Private Sub DeleteRule()
        If Not _ruleId.HasValue Then Return
        If MessageBox.Show(UiText.T("حذف العرض «") & _name.Text & UiText.T("» وشرائحه؟ الفواتير السابقة تبقى بخصمها كما بيعت."),
                           Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        Try
            Dim ruleId As Integer = _ruleId.Value
            Run("SP_Offer_Delete", Sub(c) c.Parameters.AddWithValue("@RuleID", ruleId))
            OfferEngine.NotifyChanged()
            LoadAll()
            ' LoadAll's rebinding can select another offer; NewRule leaves the editor blank with
            ' no ID, so a later save cannot overwrite that offer.
            NewRule()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub UpdatePreview()
        Dim problem As String = Nothing
        Dim tierData As String = TiersText(problem)
        ' A tier error shows the problem text; no tiers at all shows the prompt to add one.
        If String.IsNullOrEmpty(tierData) Then
            _preview.Text = If(problem, UiText.T("أضف شريحة لترى المعاينة."))
            _preview.ForeColor = ModernTheme.TextSecondary : Return
        End If
        ' The rule is keyed by barcode "X" and evaluated for "X" below, so it always applies. When
        ' no scope is selected, index -1 gives 0, which is raised to 1.
        Dim rule As New OfferEngine.Rule() With {.RuleID = 1, .Name = "معاينة",
                                                 .Barcode = "X",
                                                 .PercentScope = Math.Max(1, _scope.SelectedIndex + 1)}
        For Each part As String In tierData.Split(";"c)
            Dim p = part.Split("|"c)
            ' An empty second field means an open-ended tier with no ToQty.
            rule.Tiers.Add(New OfferEngine.Tier() With {.FromQty = Decimal.Parse(p(0), Globalization.CultureInfo.InvariantCulture),
                                                        .ToQty = If(p(1).Length = 0, CType(Nothing, Decimal?), Decimal.Parse(p(1), Globalization.CultureInfo.InvariantCulture)),
                                                        .TierType = Integer.Parse(p(2), Globalization.CultureInfo.InvariantCulture),
                                                        .Value = Decimal.Parse(p(3), Globalization.CultureInfo.InvariantCulture)})
        Next
        ' Price 1, 3, 4, 6 and 10 pieces at a unit price of 1, each as one line
        ' of the same item, and show what the customer pays.
        Dim samples As New List(Of String)
        For Each q As Decimal In New Decimal() {1, 3, 4, 6, 10}
            Dim res = OfferEngine.Evaluate({rule}, "X", Nothing, q, 1)
            ' A Nothing result means no discount. The amount paid is q minus the discount; for
            ' example, 10 pieces with a discount of 2 shows 8.
            samples.Add(q.ToString("0") & UiText.T(" حبة ← ") & (q - If(res Is Nothing, 0D, res.Discount)).ToString("0.###"))
        Next
        _preview.ForeColor = ModernTheme.TextPrimary
        _preview.Text = UiText.T("معاينة بسعر حبة 1: ") & String.Join("   ·   ", samples)
    End Sub

End Class
