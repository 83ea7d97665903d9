' Restyles the products form at runtime and re-parents its existing controls instead of recreating
' them. ApplyModernDesign runs the builders once, in a fixed order. The toolbar gathers the
' heading, the action strip and three icon buttons into one flow, with the exit button pinned
' outside it. The left split panel holds a search host above a card that contains the tree. The
' right panel holds a card of key fields above an accordion whose sections replace the old tabs
' and group boxes. The shared tooltip `_tips` must exist before any builder that sets a tooltip
' runs.
Partial Public Class Frm_Products
    Inherits Frm_Design

    ''' <summary>Apply the modern design and behaviour to this form.</summary>
    Friend Sub ApplyModernDesign()
        ' The flag is set before the Try, so a second call, or a retry after a failure partway
        ' through, returns at once and never adds the panels twice.
        If _productsDesignApplied Then Return
        _productsDesignApplied = True
        Try
            ' The accent is loaded first because every builder below reads theme colours such as
            ' Accent and AccentSoft, which depend on it.
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))
            ' SuspendLayout pairs with ResumeLayout(True) further down, so the docking of all the
            ' added panels is computed once. RestoreLastSection and ApplyFit run only after layout
            ' has resumed.
            SuspendLayout()
            ' With auto-scaling off, the fixed pixel sizes used below (36×36 icons, the 42×34 exit
            ' button, 44 px rows) stay exactly as written.
            AutoScaleMode = AutoScaleMode.None
            BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)

            ' This must be created before ModernSkin.Apply and the builders, because AddToolIcon,
            ' BuildTreeSearch and BuildBarcodeCell all call _tips.SetToolTip.
            _tips = New ToolTip With {.ShowAlways = True}

            ModernSkin.Apply(Me)              ' buttons + icons + tooltips
            HideRulerPanels()
            BuildToolbar()
            BuildStatusBar()
            StyleSplit()
            BuildBarcodeContent()
            BuildDetailsArea()
            ArrangeDockOrder()
            ResumeLayout(True)
            RestoreLastSection()
            ' The resize and shown handlers are attached only after the whole layout has been
            ' built. ApplyFit then runs the fitting once directly for the initial size.
            AddHandler Resize, AddressOf OnFormResize
            AddHandler Shown, AddressOf OnFormShown
            ApplyFit()
        Catch ex As Exception
            ' On failure the form stays partly styled, and because the guard flag is already set
            ' it is not rebuilt.
            PublicFunctions.Log_Error(Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ''' <summary>Hide the designer's thin ruler panels (3 px or less).</summary>
    Private Sub HideRulerPanels()
        ' This runs before any builder, so the panels created later are never swept, even the
        ' short ones such as the 8 px spacer. Only panels 3 px tall or less are hidden; taller
        ' ones are left as they are.
        For Each p As Panel In FindAll(Of Panel)(Me)
            If p.Height <= 3 Then p.Visible = False
        Next
    End Sub

    ' ═══════════════ 1. TOOLBAR ═══════════════
    Private Sub BuildToolbar()
        ' The left padding of ExitReserve keeps the flow clear of Button2, which sits at x = 10
        ' with a width of 42.
        _toolBar = New ModernPanel With {
            .Dock = DockStyle.Top, .Height = BarHeight,
            .BackColor = ModernTheme.Surface,
            .EdgeColor = ModernTheme.Border, .EdgeSide = DockStyle.Bottom,
            .Padding = New Padding(ExitReserve, 4, 14, 4)   ' keep left clear for Exit
        }

        ' WrapContents = False keeps every tool on one line; anything past the right edge is
        ' clipped rather than wrapped.
        _toolFlow = New FlowLayoutPanel With {
            .Dock = DockStyle.Fill, .FlowDirection = FlowDirection.LeftToRight,
            .WrapContents = False, .BackColor = Color.Transparent, .Margin = New Padding(0)
        }

        ' Heading — plain text leading the toolbar.
        Label21.Dock = DockStyle.None : Label21.AutoSize = True
        ' Label21 is moved into the flow; AutoSize lets its width follow the heading text.
        Label21.BackColor = Color.Transparent
        Label21.ForeColor = ModernTheme.TextPrimary
        Label21.Font = ModernTheme.GetFont(12.0!, FontStyle.Bold)
        Label21.Margin = New Padding(4, 8, 14, 0)
        _toolFlow.Controls.Add(Label21)

        ' 2. The old action strip, laid out horizontally.
        BuildActionStrip()
        ' The same null test as in BuildActionStrip, so a missing strip is skipped in both places.
        ' The divider is added either way.
        If ToolStrip1 IsNot Nothing Then _toolFlow.Controls.Add(ToolStrip1)
        _toolFlow.Controls.Add(NewDivider())

        ' 3. Three icon buttons; their captions move into the tooltips.
        AddToolIcon(Btn_Scales, LineIcons.Kind.Scales, CleanCaption(Btn_Scales.Text), "Ctrl+W")
        ' This button's caption is a fixed string rather than CleanCaption of the button's own
        ' text.
        AddToolIcon(Btn_Excel, LineIcons.Kind.Import, "استيراد من إكسل", "Ctrl+I")
        AddToolIcon(Btn_ExportToExcel, LineIcons.Kind.Export, CleanCaption(Btn_ExportToExcel.Text), "Ctrl+E")

        ' The flow is added before Button2, so Button2 needs BringToFront to sit above it.
        _toolBar.Controls.Add(_toolFlow)
        AddHandler _toolBar.Resize, AddressOf OnToolBarResize

        ' Exit pinned to the left edge of the bar, outside the toolbar flow so
        ' enabling/disabling the icon buttons can never reposition it.
        Button2.Dock = DockStyle.None
        ' Height 34 at y = 6 keeps the exit button inside the bar. The top-left anchor keeps it at
        ' the left edge when the form widens.
        Button2.Size = New Size(42, 34)
        Button2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        Button2.Location = New Point(10, 6)
        Button2.FlatStyle = FlatStyle.Flat
        Button2.FlatAppearance.BorderSize = 0
        Button2.Cursor = Cursors.Hand
        ' Added last so it paints above the toolbar panel.
        _toolBar.Controls.Add(Button2)
        ' BringToFront moves Button2 to index 0 in the bar's controls, so it paints above the
        ' Fill-docked flow that covers the same area.
        Button2.BringToFront()
        ' The toolbar's final stacking against the other docked bars is settled later by
        ' ArrangeDockOrder.
        Controls.Add(_toolBar)

        Lbl_SearchInfo.Visible = False
        GroupBox5.Visible = False
        GroupBox8.Visible = False
    End Sub

    ''' <summary>Turn the old toolbar into a horizontal action strip: image and
    ''' text side by side on every button, "-" labels hidden.</summary>
    Private Sub BuildActionStrip()
        ' Callers also test ToolStrip1 for Nothing; this guard keeps the method safe on its own.
        If ToolStrip1 Is Nothing Then Return
        ToolStrip1.Dock = DockStyle.None
        ' Dock None with AutoSize lets the strip take the width of its items, so it can sit inline
        ' in the flow panel.
        ToolStrip1.AutoSize = True
        ToolStrip1.Margin = New Padding(0, 1, 0, 0)
        ToolStrip1.BackColor = ModernTheme.Surface
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New Size(22, 22)
        ToolStrip1.Padding = New Padding(0)
        ' RightToLeft.Yes lays the items out from the right, matching the right-aligned text
        ' elsewhere on the form.
        ToolStrip1.RightToLeft = RightToLeft.Yes
        ToolStrip1.Font = ModernTheme.GetFont(9.75F, FontStyle.Bold)
        ToolStrip1.Renderer = New ToolStripProfessionalRenderer With {.RoundedEdges = False}

        ' Only ToolStripButton items are restyled. Among other items, only labels whose text is
        ' exactly "-" are hidden; real ToolStripSeparator items and any other types keep their
        ' current look.
        For Each item As ToolStripItem In ToolStrip1.Items
            Dim btn As ToolStripButton = TryCast(item, ToolStripButton)
            If btn IsNot Nothing Then
                btn.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                btn.TextImageRelation = TextImageRelation.ImageBeforeText
                btn.ImageAlign = ContentAlignment.MiddleCenter
                btn.Padding = New Padding(8, 3, 8, 3)
                btn.Margin = New Padding(2, 1, 2, 1)
                btn.AutoSize = True
                btn.ForeColor = ModernTheme.TextPrimary
            Else
                Dim sep As ToolStripLabel = TryCast(item, ToolStripLabel)
                If sep IsNot Nothing AndAlso sep.Text = "-" Then sep.Visible = False
            End If
        Next
    End Sub

    ''' <summary>Restyle one toolbar button as a flat icon button: a line glyph
    ''' in the theme's primary ink, the caption in its accessible name and
    ''' tooltip, the shortcut in the tooltip.</summary>
    Private Sub AddToolIcon(btn As Button, icon As LineIcons.Kind,
                            tip As String, shortcut As String)
        ' Callers pass designer buttons that may be absent; a missing one is skipped and no slot
        ' is added to the flow.
        If btn Is Nothing Then Return
        ' The caption survives in AccessibleName and in the tooltip because the visible text is
        ' cleared next. For example, tip "Export" with shortcut "Ctrl+E" gives the tooltip "Export
        ' (Ctrl+E)".
        btn.AccessibleName = tip
        btn.Text = String.Empty

        btn.Dock = DockStyle.None
        btn.AutoSize = False
        btn.Size = New Size(36, 36)
        btn.Margin = New Padding(2, 2, 2, 0)
        ' A 20 px glyph centred in a 36 px square leaves 8 px of hover fill on each side.
        btn.Image = LineIcons.Get_(icon, 20, ModernTheme.TextPrimary)
        btn.ImageAlign = ContentAlignment.MiddleCenter
        btn.BackgroundImage = Nothing
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.BackColor = ModernTheme.Surface
        btn.FlatAppearance.BorderSize = 0
        btn.FlatAppearance.MouseOverBackColor = ModernTheme.SurfaceAlt
        btn.FlatAppearance.MouseDownBackColor = ModernTheme.AccentSoft
        btn.Cursor = Cursors.Hand
        _tips.SetToolTip(btn, tip & "  (" & shortcut & ")")

        ' Buttons are appended, so their order in the flow, after the divider, is the order of the
        ' AddToolIcon calls.
        _toolFlow.Controls.Add(btn)
    End Sub

    ''' <summary>Small vertical rule between toolbar groups.</summary>
    Private Shared Function NewDivider() As Control
        ' A 1 px wide, 26 px tall rule; the top margin of 7 centres it roughly against the 36 px
        ' icon buttons.
        Return New Panel With {.Size = New Size(1, 26),
                               .Margin = New Padding(10, 7, 10, 0),
                               .BackColor = ModernTheme.Border}
    End Function

    ''' <summary>Secondary-button look: surface fill, strong border, accent wash
    ''' on hover.</summary>
    Private Sub MakeSecondary(btn As Button)
        ' There is no null guard here; both callers check the button before calling.
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.BackColor = ModernTheme.Surface
        btn.ForeColor = ModernTheme.TextPrimary
        btn.FlatAppearance.BorderSize = 1
        btn.FlatAppearance.BorderColor = ModernTheme.BorderStrong
        btn.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        ' The pressed colour blends Surface with Accent using a factor of 0.22, which makes it
        ' stronger than the AccentSoft hover wash.
        btn.FlatAppearance.MouseDownBackColor = ModernTheme.Mix(
            ModernTheme.Surface, ModernTheme.Accent, 0.22F)
        btn.Cursor = Cursors.Hand
    End Sub

    ''' <summary>Primary-button look: accent fill with white text while enabled,
    ''' a muted look while disabled.  The EnabledChanged hook keeps the colours
    ''' in step, so callers never touch them.</summary>
    Private Sub MakePrimary(btn As Button)
        ' Guards against absent designer buttons before any property is touched.
        If btn Is Nothing Then Return
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.Font = ModernTheme.GetFont(9.75F, FontStyle.Bold)
        btn.FlatAppearance.BorderSize = 0
        btn.FlatAppearance.MouseOverBackColor = ModernTheme.AccentHover
        btn.FlatAppearance.MouseDownBackColor = ModernTheme.AccentPressed
        btn.Cursor = Cursors.Hand
        ' Called once now because EnabledChanged fires only on later changes; without this call, a
        ' button that starts disabled would keep its old colours.
        SyncPrimaryState(btn)
        ' The lambda captures btn, and the handler is never removed, so it lives as long as the
        ' button does.
        AddHandler btn.EnabledChanged, Sub(sender As Object, e As EventArgs) SyncPrimaryState(btn)
    End Sub

    ''' <summary>Enabled → accent fill, white text; disabled → muted fill and
    ''' text.</summary>
    Private Shared Sub SyncPrimaryState(btn As Button)
        ' Only the fill and text colours change here. The hover and pressed colours set in
        ' MakePrimary stay in place.
        If btn.Enabled Then
            btn.BackColor = ModernTheme.Accent
            btn.ForeColor = Color.White
        Else
            btn.BackColor = ModernTheme.Border
            btn.ForeColor = ModernTheme.TextSecondary
        End If
    End Sub

    ' ═══════════════ 6. STATUS BAR ═══════════════
    Private Sub BuildStatusBar()
        ' lbl_Error becomes the bottom status bar; its dock position relative to the other bars is
        ' fixed in ArrangeDockOrder.
        If lbl_Error Is Nothing Then Return
        lbl_Error.Dock = DockStyle.Bottom
        lbl_Error.Height = StatusHeight
        lbl_Error.AutoSize = False
        lbl_Error.BackColor = ModernTheme.Surface
        lbl_Error.Padding = New Padding(24, 0, 24, 0)
        ' Right alignment with 24 px side padding keeps the message off the edge in this
        ' right-to-left layout.
        lbl_Error.TextAlign = ContentAlignment.MiddleRight
        lbl_Error.Font = ModernTheme.GetFont(9.75F, FontStyle.Bold)
    End Sub

    ' ═══════════════ 2. + 3. LEFT PANEL & TREE ═══════════════
    Private Sub StyleSplit()
        ' The minimum sizes of 190 and 420 px stop the splitter from collapsing either the tree or
        ' the detail side.
        If SplitContainer1 IsNot Nothing Then
            SplitContainer1.BorderStyle = BorderStyle.None
            SplitContainer1.BackColor = ModernTheme.Canvas
            SplitContainer1.SplitterWidth = 6
            SplitContainer1.Panel1MinSize = 190
            SplitContainer1.Panel2MinSize = 420
            SplitContainer1.Panel1.BackColor = ModernTheme.Canvas
            SplitContainer1.Panel1.Padding = New Padding(0, 8, 8, 8)
            SplitContainer1.Panel2.BackColor = ModernTheme.Canvas
            SplitContainer1.Panel2.Padding = New Padding(8, 8, 4, 8)
        End If
        ' Without a tree, neither the card nor the search host is built.
        If TV_Data Is Nothing Then Return

        ' The card fills Panel1. BuildTreeSearch adds its search host to Panel1 after the card, so
        ' docking handles the later-added, Top-docked host first, and the Fill card takes the
        ' height left below it.
        _treeCard = New ModernCard With {.Dock = DockStyle.Fill,
                                         .Padding = New Padding(8, 10, 8, 10)}
        SplitContainer1.Panel1.Controls.Add(_treeCard)

        ' Search box + expand/collapse all — above the tree.
        BuildTreeSearch()

        ' The tree is re-parented into the card, while the search host sits outside the card in
        ' Panel1.
        _treeCard.Controls.Add(TV_Data)          ' tree fills the card
        TV_Data.Dock = DockStyle.Fill
        TV_Data.BorderStyle = BorderStyle.None
        TV_Data.BackColor = ModernTheme.Surface
        TV_Data.ForeColor = ModernTheme.TextPrimary
        TV_Data.Font = ModernTheme.GetFont(10.0!, FontStyle.Regular)
        TV_Data.LineColor = ModernTheme.BorderStrong
        TV_Data.ItemHeight = 28
        TV_Data.Indent = 20
        ' ShowLines is turned off because the TreeView ignores FullRowSelect while lines are
        ' shown. Rows 28 px high then highlight across the full width.
        TV_Data.ShowLines = False
        ' HideSelection = False keeps the current product highlighted while focus is in the detail
        ' fields.
        TV_Data.HideSelection = False
        TV_Data.FullRowSelect = True
        ModernTheme.EnableDoubleBuffer(TV_Data)
    End Sub

    ''' <summary>Search box + expand/collapse-all and advanced-search buttons,
    ''' docked above the tree.</summary>
    Private Sub BuildTreeSearch()
        ' The 50 px height minus 10 px of bottom padding leaves a 40 px band in which
        ' LayoutTreeSearch centres the box and the buttons.
        _searchHost = New ModernPanel With {
            .Dock = DockStyle.Top, .Height = 50,
            .BackColor = ModernTheme.Canvas, .Padding = New Padding(0, 0, 0, 10)}

        ' Dock None is needed because LayoutTreeSearch positions and sizes the box by hand.
        Txt_FastSearch.Dock = DockStyle.None
        Txt_FastSearch.TextAlign = HorizontalAlignment.Right
        _searchHost.Controls.Add(Txt_FastSearch)

        If Btn_Exp IsNot Nothing Then
            Btn_Exp.Dock = DockStyle.None
            Btn_Exp.AutoSize = False
            ' Both side buttons are square and sized by StatusHeight, which also sets the status
            ' bar's height.
            Btn_Exp.Size = New Size(StatusHeight, StatusHeight)
            Btn_Exp.Margin = New Padding(0)
            Btn_Exp.Font = ModernTheme.GetFont(12.0!, FontStyle.Bold)
            Btn_Exp.TextAlign = ContentAlignment.MiddleCenter
            MakeSecondary(Btn_Exp)
            _searchHost.Controls.Add(Btn_Exp)
            _tips.SetToolTip(Btn_Exp, UiText.T("توسيع / طيّ كل المجموعات"))
        End If

        If Btn_Search IsNot Nothing Then
            Btn_Search.AccessibleName = UiText.T("بحث متقدّم عن صنف")
            ' The caption is kept only in AccessibleName and the tooltip, since the button shows
            ' just the 18 px glyph.
            Btn_Search.Text = String.Empty
            Btn_Search.Dock = DockStyle.None
            Btn_Search.AutoSize = False
            Btn_Search.Size = New Size(StatusHeight, StatusHeight)
            Btn_Search.Margin = New Padding(0)
            Btn_Search.BackgroundImage = Nothing
            Btn_Search.Image = LineIcons.Get_(LineIcons.Kind.SearchDetails, 18,
                                              ModernTheme.TextPrimary)
            Btn_Search.ImageAlign = ContentAlignment.MiddleCenter
            MakeSecondary(Btn_Search)
            ButtonIcons.Keep(Btn_Search)
            _searchHost.Controls.Add(Btn_Search)
            _tips.SetToolTip(Btn_Search, UiText.T("بحث متقدّم عن صنف"))
        End If

        ' Enter opens the first matching product, running any pending search first.
        AddHandler Txt_FastSearch.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                               ' Only Enter is acted on. Handled and
                                               ' SuppressKeyPress stop the TextBox from processing
                                               ' the keystroke itself.
                                               If e.KeyCode <> Keys.Enter Then Return
                                               e.Handled = True
                                               e.SuppressKeyPress = True
                                               OpenFirstSearchResult()
                                           End Sub
        SplitContainer1.Panel1.Controls.Add(_searchHost)
        ' Applied after the box has been added to the host, with a placeholder string passed
        ' through UiText.T.
        ModernSkinCards.MakeSearchBox(Txt_FastSearch, UiText.T("ابحث بالاسم أو الباركود…"))

        ' The layout is run once now and again on every resize of the host.
        AddHandler _searchHost.Resize, AddressOf OnSearchHostResize
        LayoutTreeSearch()
    End Sub

    ''' <summary>
    ''' Lays out the search row from the left: each permitted button takes its width plus 6 px, and
    ''' the box fills what is left, with ExitReserve as its minimum width.
    ''' </summary>
    Private Sub LayoutTreeSearch()
        If _searchHost Is Nothing Then Return
        ' y is the usable height above the bottom padding; for example 50 − 10 = 40, so a 30 px
        ' button gets a top of (40 − 30) \ 2 = 5.
        Dim y As Integer = _searchHost.ClientSize.Height - _searchHost.Padding.Bottom
        Dim x As Integer = 6
        For Each b As Button In {Btn_Exp, Btn_Search}
            ' Only buttons the user may use take a slot.
            If b Is Nothing OrElse Not AppPermissions.IsControlAllowed(b.Name, Me) Then Continue For
            b.Location = New Point(x, (y - b.Height) \ 2)
            x += b.Width + 6
        Next
        ' btnW is the total width of the buttons plus 2 px when at least one button was placed.
        ' For example, two 30 px buttons move x from 6 to 42 to 78, giving btnW = 72 + 2 = 74;
        ' with no buttons, btnW = 0.
        Dim btnW As Integer = x - 6 + If(x > 6, 2, 0)
        ' The 58 px taken off the width is the fixed margin around the box. For example, a client
        ' width of 300 with btnW = 74 gives 300 − 58 − 74 = 168 px.
        Dim w As Integer = _searchHost.ClientSize.Width - 12 - 12 - 34 - btnW
        If w < ExitReserve Then w = ExitReserve
        Txt_FastSearch.Width = w
        ' The box starts 18 px past the buttons; with btnW = 74 it sits at x = 92.
        Txt_FastSearch.Location = New Point(18 + btnW, (y - Txt_FastSearch.Height) \ 2)
        _searchHost.Invalidate()
    End Sub

    ''' <summary>Enter in the fast search: fire any pending debounced lookup now
    ''' and select the first match in the tree.</summary>
    Private Sub OpenFirstSearchResult()
        Dim term As String = Txt_FastSearch.Text.Trim()
        ' An empty or whitespace-only term does nothing, and no node is selected.
        If term.Length = 0 Then Return
        ' If the debounce timer is still pending, it is stopped and the search runs now with the
        ' trimmed term. Otherwise the tree is used as it stands.
        If searchTimer IsNot Nothing AndAlso searchTimer.Enabled Then
            searchTimer.Stop()
            PerformAdvancedSearch(term)
        End If
        ' Top-level nodes are treated as groups and are never selected themselves. The first child
        ' of the first non-empty group is chosen; if every group is empty, the selection is left
        ' unchanged.
        For Each group As TreeNode In TV_Data.Nodes
            If group.Nodes.Count = 0 Then Continue For
            ' Setting SelectedNode in code raises BeforeSelect with TreeViewAction.Unknown, so the
            ' ConfirmLeave prompt in BuildDetailsArea is not shown on this path.
            TV_Data.SelectedNode = group.Nodes(0)
            TV_Data.Focus()
            Exit For
        Next
    End Sub

    ' ═══════════════ 4 + 5. DETAILS AREA & PROGRESS STRIP ═══════════════
    ''' <summary>The detail tabs become accordion sections:
    ''' Extra Data · Stores · Related Units · Flavors · Alternatives ·
    ''' Barcode Printing.</summary>
    Private Sub BuildDetailsArea()
        Dim detailPanel As Control = SplitContainer1.Panel2

        ' The tabs are replaced by the accordion sections.
        If TabControl1 IsNot Nothing Then TabControl1.Visible = False

        ' The strip has to exist before the docking block below, which adds _strip to the detail
        ' panel.
        BuildStrip()

        ' The accordion's minimum height of 300 keeps the sections usable when the panel is short.
        _accordion = New AccordionPanel With {.Dock = DockStyle.Fill, .TabIndex = 1, .MinimumSize = New Size(0, 300)}
        ' ── 1. Extra data ──
        _secExtra = NewSection("sec_extra", UiText.T("بيانات إضافية"), LineIcons.Kind.Details)
        _secExtra.Hint = UiText.T("المورد · الضريبة · الأسعار · التكلفة · الطلب")
        _extraGrid = BuildExtraGrid()
        _secExtra.SetContent(_extraGrid)
        ' One row is left out of the height. For example, a grid of 6 rows gives 5 × ExtraRow + 2.
        _secExtra.ContentHeight = (_extraGrid.RowCount - 1) * ExtraRow + 2

        ' ── 2. Stores ──
        _secStores = NewSection("sec_stores", UiText.T("المستودعات"), LineIcons.Kind.Stores)
        BuildStoreContent()
        ' The callback shows gv_MultiStore when it receives True and hides it when it receives
        ' False.
        BindToTrigger(_secStores, Btn_Store, UiText.T("اختر صنفاً لعرض أرصدته في المستودعات"),
                      Sub(ok) If gv_MultiStore IsNot Nothing Then gv_MultiStore.Visible = ok)

        ' ── 3–5. the item editors ── each opens as a section.
        AddEditorSection("sec_related", UiText.T("ربط الوحدات"), LineIcons.Kind.Link,
                         Btn_RelatedUnit, AddressOf NewRelatedUnitsEditor,
                         Sub(child) AcceptRelatedUnits(DirectCast(child, Frm_RelatedUnits),
                                                       Btn_RelatedUnit, EventArgs.Empty))
        ' Each editor section gets its trigger button, a factory for the child form and an accept
        ' callback. The callback casts the child to its concrete form type and passes the trigger
        ' button as sender, matching the button-handler signature; a child of another type would
        ' make DirectCast throw.
        AddEditorSection("sec_flavors", UiText.T("النكهات"), LineIcons.Kind.Flavor,
                         Btn_AddFlavor, AddressOf NewFlavorEditor,
                         Sub(child) AcceptFlavor(DirectCast(child, Frm_Flavor),
                                                 Btn_AddFlavor, EventArgs.Empty))
        AddEditorSection("sec_alternatives", UiText.T("المواد البديلة"), LineIcons.Kind.Swap,
                         Btn_Alternative, AddressOf NewAlternativeEditor,
                         Sub(child) AcceptAlternative(DirectCast(child, Frm_Alternative),
                                                      Btn_Alternative, EventArgs.Empty))

        ' ── Last. Barcode printing ── the unchanged layout, relocated into
        ' section content.
        If _tab2Root IsNot Nothing Then
            ' The barcode section exists only when _tab2Root is set; ApplyModernDesign calls
            ' BuildBarcodeContent before this method.
            _secBarcode = NewSection("sec_barcode", UiText.T("طباعة الباركود"), LineIcons.Kind.Barcode)
            _secBarcode.SetContent(_tab2Root)
            _secBarcode.ContentHeight = BarcodeContentHeight
        End If

        AddHandler _accordion.ActiveChanged, AddressOf OnAccordionActiveChanged
        AddHandler _accordion.ParentChanged, AddressOf OnAccordionParentChanged
        ' The minimum height of 560 is applied here only if the accordion already has a scrollable
        ' parent; ParentChanged is hooked just above to react when it is parented.
        If TypeOf _accordion.Parent Is ScrollableControl Then ScreenFit.SetMinHeight(DirectCast(_accordion.Parent, ScrollableControl), 560)

        ' A small canvas spacer separates the strip from the accordion.
        Dim gap As New Panel With {.Dock = DockStyle.Top, .Height = 8, .BackColor = ModernTheme.Canvas}
        ' Docking handles controls from the highest child index down. With the strip at 2, the gap
        ' at 1 and the accordion at 0, the strip takes the top, the 8 px gap goes under it, and
        ' the Fill accordion takes the rest.
        detailPanel.Controls.Add(_accordion)
        detailPanel.Controls.Add(gap)
        detailPanel.Controls.Add(_strip)
        detailPanel.Controls.SetChildIndex(_accordion, 0)
        detailPanel.Controls.SetChildIndex(gap, 1)
        detailPanel.Controls.SetChildIndex(_strip, 2)

        ' This hook keeps Cmb_ScaleKey's visibility in step with the checkbox after the initial
        ' state set in BuildBarcodeCell.
        AddHandler CB_IsScale.CheckedChanged, AddressOf OnScaleCheckChanged

        ' Selecting a different product asks for confirmation when edits are pending.
        AddHandler TV_Data.BeforeSelect,
            Sub(sender As Object, e As TreeViewCancelEventArgs)
                ' Only user selections (mouse or keyboard) ask for confirmation; a False answer
                ' from ConfirmLeave cancels the move. Selections made in code pass with Action
                ' Unknown.
                If e.Action <> TreeViewAction.Unknown AndAlso Not ConfirmLeave() Then e.Cancel = True
            End Sub

        ' The timer is created stopped, since a Timer starts disabled; it is driven through
        ' OnKeyFieldChanged, which is hooked to barcode edits.
        _staleTimer = New Timer With {.Interval = 350}
        AddHandler _staleTimer.Tick, AddressOf OnStaleTimerTick
        AddHandler Txt_ProductBarcode.TextChanged, AddressOf OnKeyFieldChanged
        AddHandler Me.Disposed, AddressOf OnFormDisposed

        ' The flat detail screen has replaced the old groups.
        For Each gb As GroupBox In {GroupBox1, GroupBox2, GroupBox3, GroupBox4, GroupBox6, GroupBox7, GroupBox9}
            ' Each group box is null-checked because any of them may be absent.
            If gb IsNot Nothing Then gb.Visible = False
        Next
    End Sub

    ''' <summary>
    ''' The key becomes the section's Name, and sections join the accordion in the order of the
    ''' calls, so the call order in BuildDetailsArea sets the on-screen order.
    ''' </summary>
    Private Function NewSection(key As String, title As String, icon As LineIcons.Kind) As CollapsibleSection
        Dim sec As New CollapsibleSection(title) With {
            .Name = key, .Icon = LineIcons.Get_(icon, 16, ModernTheme.TextSecondary)}
        _accordion.AddSection(sec)
        Return sec
    End Function

    Private Sub BuildStrip()
        ' Mark the required fields.
        MarkRequired(New Control() {Label14, Label1, Label16, Label9, Label2, Label15, Label12})

        ' Each loop pass adds an auto-sized label column and a percent field column, giving four
        ' columns in which the two fields split the spare width 50/50.
        _stripGrid = NewTable(4, 3)
        _stripGrid.Dock = DockStyle.Fill
        For Each w As Single In {50.0!, 50.0!}      ' mirrors the classic 50/50 split
            _stripGrid.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))    ' label
            _stripGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, w))  ' field
        Next
        ' Three rows of 44 px give the 132 px that the strip's height is built from further down.
        For i = 0 To 2
            _stripGrid.RowStyles.Add(New RowStyle(SizeType.Absolute, 44.0!))
        Next

        ' idx carries the tab order through the PlacePair calls and is advanced by hand for the
        ' third row.
        Dim idx = 0
        PlacePair(_stripGrid, 0, 0, Label14, WithSideButton(Cmb_ProductsGroup, Btn_addGroup, 30, Nothing, 0), idx)
        MakeSideIcon(Btn_addGroup, LineIcons.Kind.FolderAdd, UiText.T("إضافة مجموعة أصناف"))

        ' Barcode field with its generate button and scale controls.
        Dim barcodeCell = BuildBarcodeCell()
        PlacePair(_stripGrid, 1, 0, Label1, barcodeCell, idx)
        MakeSideIcon(Btn_Barcode, LineIcons.Kind.Barcode, UiText.T("إنشاء باركود تلقائي"))
        PlacePair(_stripGrid, 0, 1, Label16, Txt_ProductNameAr, idx)
        PlacePair(_stripGrid, 1, 1, Label17, Txt_ProductNameEn, idx)

        ' Third row: units · price · cost, then the checks cell.
        Dim thirdRow As TableLayoutPanel = NewTable(7, 1)
        _thirdRow = thirdRow
        thirdRow.Dock = DockStyle.Fill
        For Each p As Single In {33.33!, 33.33!, 33.33!}             ' units · price · cost
            thirdRow.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            thirdRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, p))
        Next
        thirdRow.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))        ' flow cell (col 6)
        thirdRow.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        thirdRow.TabIndex = idx : idx += 1
        ' j is a separate tab counter, since these controls are ordered inside thirdRow rather
        ' than in the main grid.
        Dim j = 0
        PlacePair(thirdRow, 0, 0, Label9, Cmb_Units, j)
        PlacePair(thirdRow, 1, 0, Label2, Txt_SellPrice, j)
        PlacePair(thirdRow, 2, 0, Label11, Txt_Cost, j)
        ' The checks cell holds the Is-Active checkbox.
        Dim checksFlow = New FlowLayoutPanel()
        _checksFlow = checksFlow
        checksFlow.Dock = DockStyle.Fill
        checksFlow.Margin = New Padding(0)
        checksFlow.FlowDirection = FlowDirection.LeftToRight
        checksFlow.WrapContents = False
        checksFlow.BackColor = Color.Transparent
        checksFlow.AutoSize = True
        ' The final setting is Dock None with Anchor None, which centres the auto-sized flow
        ' inside its cell instead of stretching it; the earlier Fill value does not last.
        checksFlow.Dock = DockStyle.None
        checksFlow.Anchor = AnchorStyles.None
        checksFlow.TabIndex = j
        If CB_IsActive IsNot Nothing Then
            StyleStripCheck(CB_IsActive)
            CB_IsActive.Margin = New Padding(14, 0, 6, 0)
            checksFlow.Controls.Add(CB_IsActive)
        End If
        thirdRow.Controls.Add(checksFlow, 6, 0)
        _stripGrid.Controls.Add(thirdRow, 0, 2)
        ' The span of 4 lets the units, price and cost row run across both label/field pairs of
        ' the grid.
        _stripGrid.SetColumnSpan(thirdRow, 4)

        BuildMediaPane()
        BuildCodesPane()

        _strip = New ModernCard With {.Dock = DockStyle.Top, .CornerRadius = 8,
                                      .Padding = New Padding(12, 6, 12, 6)}
        ' With 6 px padding top and bottom, the height is 132 + 12 + 2 = 146 px.
        _strip.Height = 132 + _strip.Padding.Vertical + 2
        _strip.TabIndex = 0
        _strip.Controls.Add(_stripGrid)
        _strip.Controls.Add(_codesPane)
        _strip.Controls.Add(_mediaPane)
        ' BringToFront gives the grid index 0, so as the Fill control it is laid out after the two
        ' panes and takes the space they leave.
        _stripGrid.BringToFront()
    End Sub

    ''' <summary>Builds the Barcode field cell: barcode box, generate button,
    ''' Is-Scale checkbox and scale-key picker in one strip cell.  The parts
    ''' keep their names, so the existing barcode and scale logic is
    ''' untouched.</summary>
    ''' <returns>The cell control, for PlacePair.</returns>
    Private Function BuildBarcodeCell() As Control
        ' The barcode box takes all spare width; the 38 px column holds the 30 px generate button,
        ' and the last two columns size to the checkbox and the picker.
        Dim cell As TableLayoutPanel = NewTable(4, 1)
        _barcodeCell = cell
        cell.Dock = DockStyle.Fill
        cell.Margin = New Padding(0)
        cell.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        cell.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 38.0!))
        cell.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        cell.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        cell.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))

        ' TabIndex is set on whatever AsField returns, so the tab order applies to that cell
        ' control.
        Dim barcodeBox As Control = AsField(Txt_ProductBarcode)
        cell.Controls.Add(barcodeBox, 0, 0)
        barcodeBox.TabIndex = 0
        StyleSideButton(Btn_Barcode, 30)
        cell.Controls.Add(Btn_Barcode, 1, 0)
        Btn_Barcode.TabIndex = 1
        If CB_IsScale IsNot Nothing Then
            StyleStripCheck(CB_IsScale)
            CB_IsScale.Anchor = AnchorStyles.None
            CB_IsScale.Margin = New Padding(6, 0, 4, 0)
            cell.Controls.Add(CB_IsScale, 2, 0)
            CB_IsScale.TabIndex = 2
        End If
        ' The scale key: a compact picker, shown while Is-Scale is checked.
        If Cmb_ScaleKey IsNot Nothing Then
            StyleField(Cmb_ScaleKey)
            Cmb_ScaleKey.Anchor = AnchorStyles.None
            Cmb_ScaleKey.Width = 64
            Cmb_ScaleKey.Margin = New Padding(2, 0, 4, 0)
            Cmb_ScaleKey.AccessibleName = UiText.T("رمز الميزان")
            _tips.SetToolTip(Cmb_ScaleKey, UiText.T("رمز الميزان"))
            cell.Controls.Add(Cmb_ScaleKey, 3, 0)
            Cmb_ScaleKey.TabIndex = 3
            ' The initial visibility follows CB_IsScale, and the picker stays hidden when the
            ' checkbox is absent.
            Cmb_ScaleKey.Visible = CB_IsScale IsNot Nothing AndAlso CB_IsScale.Checked
        End If
        ' The scale key's caption is dropped; the picker carries a tooltip instead.
        If lbl_ScaleKey IsNot Nothing Then
            If lbl_ScaleKey.Parent IsNot Nothing Then
                ' The caption is removed from its old parent as well as hidden, so it can no
                ' longer take space or a tab stop there.
                lbl_ScaleKey.Parent.Controls.Remove(lbl_ScaleKey)
            End If
            lbl_ScaleKey.Visible = False
        End If

        Return cell
    End Function

End Class
