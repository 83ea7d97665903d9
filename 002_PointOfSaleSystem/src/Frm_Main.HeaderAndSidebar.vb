Partial Public Class Frm_Main
    Inherits Frm_Design

    ' =====================================================================
    ' Modern design layer, built at run time when the main window loads:
    '
    '  - an icon-based sidebar replaces the classic side buttons
    '  - a clean header shows the company logo, name and the current user,
    '    with the keyboard and refresh buttons on its left edge
    '  - the menu strip is restyled to match
    '
    ' The nav labels come from the buttons' own text, then their Tag.
    ' =====================================================================

    ' --- sidebar parts ---

    Private Sub ExplainInventoryMenu()
        Try
            Dim tips As New List(Of Tuple(Of ToolStripItem, String))
            tips.Add(Tuple.Create(CType(Sub_ItemsGroup, ToolStripItem),
                ModernRtl.Says(
                "تصنيف المواد في مجموعات (مواد غذائية، منظّفات…). تظهر المجموعات أزراراً في شاشة البيع وتُستعمل فلتراً في التقارير.",
                "Groups items into categories (food, detergents…). Groups appear as buttons on the sales screen and as a report filter.")))
            tips.Add(Tuple.Create(CType(Sub_Items, ToolStripItem),
                ModernRtl.Says(
                "تعريف المادة: الاسم والباركود والوحدة والأسعار والكلفة، والكمية الافتتاحية في كل مستودع. اختر النوع «مادة مخزّنة» لكل ما يُباع ويُشترى ويُجرد.",
                "Defines an item: name, barcode, unit, prices, cost and opening quantity per warehouse. Use the type ""stock item"" for anything sold, bought and counted.")))
            tips.Add(Tuple.Create(CType(المستودعToolStripMenuItem, ToolStripItem),
                ModernRtl.Says(
                "تعريف المستودعات (الرئيسي، الفرع، المخزن الخلفي…). لكل مادة رصيد مستقلّ في كل مستودع.",
                "Defines warehouses (main, branch, back store…). Each item has its own balance in each warehouse.")))
            tips.Add(Tuple.Create(CType(نظامالجردToolStripMenuItem, ToolStripItem),
                ModernRtl.Says(
                "الجرد: تُدخل الكمية الفعلية التي عددتها لكل مادة، فيحسب البرنامج الفرق عن الرصيد الدفتري ويُرحّله بمستند تسوية.",
                "Stock count: enter the counted quantity of each item; the difference from the book balance is posted as an adjustment document.")))
            tips.Add(Tuple.Create(Men_Stores.DropDownItems("mnu_ItemMovementReport"),
                ModernRtl.Says(
                "كل حركة دخلت أو خرجت للمادة (بيع، شراء، مرتجع، تحويل، جرد، رصيد افتتاحي) مع الرصيد قبل الحركة وبعدها. «نوع الحركة» يعرض نوعاً واحداً فقط.",
                "Every movement in or out of an item (sale, purchase, return, transfer, count, opening balance) with the balance before and after. ""Movement type"" shows one type only.")))
            tips.Add(Tuple.Create(Men_Stores.DropDownItems("mnu_StockTransfer"),
                ModernRtl.Says(
                "نقل كمية من مستودع إلى آخر بمستند واحد: تخرج من المصدر وتدخل الوجهة معاً. لا تظهر في البحث المواد من نوع «خدمة».",
                "Moves a quantity from one warehouse to another in one document: it leaves the source and enters the destination together. Service items are not listed.")))
            tips.Add(Tuple.Create(Men_Stores.DropDownItems("mnu_StockIntegrity"),
                ModernRtl.Says(
                "فحص للقراءة فقط: يقارن رصيد كل مادة بمجموع حركاتها ويُظهر الفروقات والشذوذ (رصيد سالب، مادة بلا حركات…). لا يعدّل شيئاً؛ الإصلاح يكون بالجرد.",
                "Read-only check: compares each item's balance with the sum of its movements and shows differences and anomalies (negative balance, items without movements…). It changes nothing; fix with a stock count.")))
            tips.Add(Tuple.Create(CType(الاضافاتToolStripMenuItem, ToolStripItem),
                ModernRtl.Says(
                "إضافات المادة عند البيع (مثل: حجم، نكهة، إضافة جبنة) بمجموعاتها وأسعارها، تُختار مع المادة في فاتورة البيع.",
                "Item add-ons at sale time (size, flavour, extra cheese) with their groups and prices, chosen with the item on the sales invoice.")))

            Dim sb As New System.Text.StringBuilder()
            For Each tip In tips
                ' A drop-down item looked up by a name that does not exist comes back as Nothing.
                ' It is skipped, so it gets neither a tooltip nor a help entry.
                If tip.Item1 Is Nothing Then Continue For
                tip.Item1.ToolTipText = tip.Item2
                sb.AppendLine("• " & tip.Item1.Text.Trim() & ":")
                sb.AppendLine("   " & tip.Item2)
                sb.AppendLine()
            Next
            ' Turned on so the ToolTipText set above shows when hovering the drop-down's items.
            Men_Stores.DropDown.ShowItemToolTips = True

            Dim helpItem As New ToolStripMenuItem(ModernRtl.Says("ما هذه الخيارات؟ (شرح)", "What are these options?")) With {.Name = "mnu_StoreHelp"}
            ' Built once here. TrimEnd drops the blank line left after the last entry.
            Dim helpText As String = sb.ToString().TrimEnd()
            AddHandler helpItem.Click, Sub() ShowMoneyBox("", helpText, ModernRtl.Says("شرح قسم المستودع", "Stock section explanation"))
            ' Every call appends another separator and help item, so this runs once per window.
            Men_Stores.DropDownItems.Add(New ToolStripSeparator())
            Men_Stores.DropDownItems.Add(helpItem)
        Catch ex As Exception
            Log_Error(Me.Text, "ExplainInventoryMenu", ex)
        End Try
    End Sub

    Private Sub الاضافاتToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles الاضافاتToolStripMenuItem.Click
        ' Closing first drops an open add-ons screen. My.Forms then returns a new instance, so the
        ' screen reopens with fresh state.
        My.Forms.Frm_ProductsOptions.Close()
        MidShowForm(My.Forms.Frm_ProductsOptions)
    End Sub

    ''' <summary>
    ''' Applies the modern design. Safe to call repeatedly; a failure here is
    ''' logged and never breaks the app.
    ''' </summary>
    Friend Sub ApplyModernDesign()
        ' The flag is set before the Try, so any later call returns at once, even if this call
        ' failed partway. The design is never re-attempted, and the Resize handler and header
        ' controls are never added twice.
        If _designApplied Then Return
        _designApplied = True
        Try
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings.Item("SystemColor")))
            SuspendLayout()
            BackColor = ModernTheme.Canvas
            Font = ModernTheme.BodyFont
            ModernTheme.EnableDoubleBuffer(Me)
            ReadBrandInfo()
            StyleMenuStrip()
            BuildHeaderBar()
            BuildStatusBar()
            BuildSidebar()
            SetupContentHost()
            ' Runs after the header, status bar and sidebar have all been added to the form.
            ArrangeDockOrder()
            AddHandler Me.Resize, AddressOf ApplyResponsiveLayout
            ApplyResponsiveLayout()
            ' ResumeLayout(True) performs the pending layout before the dashboard is shown.
            ResumeLayout(True)
            ShowDashboard(False)
        Catch ex As Exception
            Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ''' <summary>Caches the brand identity (company info and user data) used by
    ''' the GDI+-painted header.</summary>
    Private Sub ReadBrandInfo()
        Try
            If dtMainCompanyInfo IsNot Nothing AndAlso dtMainCompanyInfo.Rows.Count > 0 Then
                Dim ci As DataRow = dtMainCompanyInfo.Rows(0)
                ' LanguageID 1 reads ArName, any other value reads EnName. Blank or
                ' whitespace-only values fall through to CompanyName.
                Dim col As String = If(PublicVariables.LanguageID = Languages.Arabic, "ArName", "EnName")
                If ci.Table.Columns.Contains(col) AndAlso Not IsDBNull(ci(col)) Then
                    _brandName = Convert.ToString(ci(col)).Trim()
                End If
                If String.IsNullOrEmpty(_brandName) AndAlso ci.Table.Columns.Contains("CompanyName") AndAlso Not IsDBNull(ci("CompanyName")) Then
                    _brandName = Convert.ToString(ci("CompanyName")).Trim()
                End If
                If ci.Table.Columns.Contains("Logo") AndAlso Not IsDBNull(ci("Logo")) Then
                    ' TryCast leaves _companyLogo as Nothing for anything that is not an Image.
                    ' The header then draws the accent badge with the initial.
                    _companyLogo = TryCast(StreamToImage(ci("Logo"), Me.Name), Image)
                End If
            End If
        Catch ex As Exception
            Log_Error(Me.Name, "ReadBrandInfo:Company", ex)
        End Try

        ' A separate Try, so a failure reading the company still lets the user name load.
        Try
            If dtMainUser IsNot Nothing AndAlso dtMainUser.Rows.Count > 0 Then
                Dim u As DataRow = dtMainUser.Rows(0)
                If u.Table.Columns.Contains("UserName") AndAlso Not IsDBNull(u("UserName")) Then
                    _userChipText = Convert.ToString(u("UserName")).Trim()
                End If
            End If
        Catch ex As Exception
            Log_Error(Me.Name, "ReadBrandInfo:User", ex)
        End Try

        ' Applied after both Try blocks, so the defaults also cover a failed or empty read.
        If String.IsNullOrEmpty(_userChipText) Then _userChipText = PublicVariables.GenUserName
        If String.IsNullOrEmpty(_brandName) Then _brandName = "نقاط البيع"
    End Sub

    ''' <summary>Gives the top menu strip the modern look-and-feel.</summary>
    Private Sub StyleMenuStrip()
        MenuStrip1.Renderer = New ModernMenuRenderer()
        MenuStrip1.BackColor = ModernTheme.Surface
        MenuStrip1.ForeColor = ModernTheme.TextPrimary
        MenuStrip1.Font = ModernTheme.GetFont(10.0!, FontStyle.Regular)
        MenuStrip1.Padding = New Padding(10, 3, 10, 3)
        MenuStrip1.GripStyle = ToolStripGripStyle.Hidden
        MenuStrip1.Dock = DockStyle.Top
        ' Flow layout lets the menu wrap onto extra rows on a narrow window. AutoSize grows its
        ' height to match.
        MenuStrip1.LayoutStyle = ToolStripLayoutStyle.Flow
        MenuStrip1.AutoSize = True
        For Each item As ToolStripItem In MenuStrip1.Items
            ResetMenuItemColors(item)
        Next
        ModernSkin.UnifyMenuFont(MenuStrip1)

        ' The exit button lives on the sidebar now.
        If Men_Exit IsNot Nothing Then Men_Exit.Visible = False
    End Sub

    ''' <summary>Per-item colours, applied recursively to the drop-down items.</summary>
    Private Sub ResetMenuItemColors(ByVal item As ToolStripItem)
        ' Separators and other non-menu items get colours too but have no drop-down, hence the
        ' early Return.
        item.BackColor = Color.Transparent
        item.ForeColor = ModernTheme.TextPrimary
        Dim menu = TryCast(item, ToolStripMenuItem)
        If menu Is Nothing Then Return
        menu.DropDown.BackColor = ModernTheme.Surface
        For Each sub_item As ToolStripItem In menu.DropDownItems
            ResetMenuItemColors(sub_item)
        Next
    End Sub

    ''' <summary>Builds the header bar and places the keyboard and refresh
    ''' buttons on its left edge. The brand block and the user chip are
    ''' painted with GDI+ in HeaderBar_Paint.</summary>
    Private Sub BuildHeaderBar()
        _headerBar = New ModernPanel()
        _headerBar.Dock = DockStyle.Top
        _headerBar.Height = HeaderHeight
        _headerBar.BackColor = ModernTheme.Surface
        _headerBar.EdgeColor = ModernTheme.Border
        _headerBar.EdgeSide = DockStyle.Bottom
        AddHandler _headerBar.Paint, AddressOf HeaderBar_Paint

        _headerActions = New FlowLayoutPanel()
        _headerActions.Dock = DockStyle.Left
        _headerActions.FlowDirection = FlowDirection.LeftToRight
        ' GrowAndShrink keeps _headerActions.Right equal to the buttons' extent, which
        ' HeaderBar_Paint uses to place the user chip.
        _headerActions.AutoSize = True
        _headerActions.AutoSizeMode = AutoSizeMode.GrowAndShrink
        _headerActions.WrapContents = False
        _headerActions.BackColor = Color.Transparent
        ' A top padding of 14 puts the 34-pixel buttons at y 14 to 48, level with the chip painted
        ' at y 15 to 49.
        _headerActions.Padding = New Padding(14, 14, 0, 0)
        _headerBar.Controls.Add(_headerActions)

        ' Only an undocked control is positioned by the FlowLayoutPanel.
        btn_Keyboard.Dock = DockStyle.None
        btn_Keyboard.Size = New Size(38, 34)
        btn_Keyboard.Margin = New Padding(0, 0, 8, 0)
        StyleGhostButton(btn_Keyboard, "⌨", UiText.T("لوحة المفاتيح"))
        _headerActions.Controls.Add(btn_Keyboard)

        _btnRefresh = New Button()
        _btnRefresh.Size = New Size(38, 34)
        _btnRefresh.Margin = New Padding(0, 0, 8, 0)
        StyleGhostButton(_btnRefresh, "↻", UiText.T("تحديث البيانات"))
        ' The refresh button exists only in the modern design.
        AddHandler _btnRefresh.Click, AddressOf Refresh_Click
        _headerActions.Controls.Add(_btnRefresh)

        Controls.Add(_headerBar)
    End Sub

    ''' <summary>Renders a header action as a flat ghost button holding a
    ''' glyph, with a tooltip.</summary>
    Private Sub StyleGhostButton(ByVal btn As Button, ByVal glyph As String, ByVal tip As String)
        btn.Text = glyph
        ' Images are cleared so the glyph text alone is shown.
        btn.Image = Nothing
        btn.BackgroundImage = Nothing
        btn.Font = ModernTheme.GetSymbolFont(12.0!, FontStyle.Regular)
        btn.ForeColor = ModernTheme.TextSecondary
        btn.BackColor = ModernTheme.SurfaceAlt
        btn.FlatStyle = FlatStyle.Flat
        btn.FlatAppearance.BorderSize = 1
        btn.FlatAppearance.BorderColor = ModernTheme.Border
        btn.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        btn.FlatAppearance.MouseDownBackColor = ModernTheme.AccentSoft
        btn.UseVisualStyleBackColor = False
        btn.TextAlign = ContentAlignment.MiddleCenter
        btn.ImageAlign = ContentAlignment.MiddleCenter
        btn.Cursor = Cursors.Hand
        btn.TabStop = False

        Dim tt As New ToolTip()
        tt.SetToolTip(btn, UiText.En(tip))
    End Sub

    ''' <summary>Paints the header: the company logo (or an accent badge with
    ''' the initial) and the company name in bold at the right edge, a quiet
    ''' subtitle beneath, and a rounded user chip (accent avatar disc + name)
    ''' right after the action buttons.</summary>
    Private Sub HeaderBar_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)

        Dim w As Integer = _headerBar.Width

        ' --- brand glyph: rounded badge at the right edge -------------------
        Dim badge As New Rectangle(w - 24 - StatusHeight, 12, StatusHeight, StatusHeight)
        If _companyLogo IsNot Nothing Then
            ModernTheme.FillRounded(g, Color.White, badge, 10)
            ' The clip is saved and restored so the rounded clip applies only to the logo.
            ' Otherwise the title and chip drawn afterwards would be clipped to the badge.
            Dim state As Drawing2D.GraphicsState = g.Save()
            Using clip As Drawing2D.GraphicsPath = ModernTheme.RoundedPath(badge, 10)
                g.SetClip(clip, Drawing2D.CombineMode.Intersect)
                g.DrawImage(_companyLogo, FitInside(_companyLogo, badge))
            End Using
            g.Restore(state)
            ModernTheme.DrawRounded(g, ModernTheme.Border, badge, 10, 1.0!)
        Else
            ModernTheme.FillRounded(g, ModernTheme.Accent, badge, 10)
            Using fNav As Font = ModernTheme.GetFont(16.0!, FontStyle.Bold), br As New SolidBrush(Color.White),
                  sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                ' ReadBrandInfo runs before the header exists and never leaves _brandName empty,
                ' so the dot only shows if that changes.
                Dim initial As String = If(_brandName.Length > 0, _brandName.Substring(0, 1), "•")
                g.DrawString(initial, fNav, br, New RectangleF(badge.X, badge.Y, badge.Width, badge.Height), sf)
            End Using
        End If

        ' --- reserve room for the actions on the left edge
        Dim textRight As Integer = badge.X - 12
        ' The brand block must end before the user chip. This adds the chip's full width, the text
        ' width + 46, matching the chip drawn below. Keep both formulas in step.
        Dim actionsLeft As Integer = If(_headerActions Is Nothing, 14, _headerActions.Right + 6)

        ' measure the user chip so the brand block clears it
        If _userChipText.Length > 0 Then
            Using fChipMeasure As Font = ModernTheme.GetFont(9.5!, FontStyle.Bold)
                actionsLeft += CInt(g.MeasureString(_userChipText, fChipMeasure).Width) + 46
            End Using
        End If
        ' Example: width 1000 gives badge X 936 and textRight 924. With actions ending at 100 and
        ' a chip text of 80: actionsLeft = 106 + 126 = 232, and 924 - 232 - 16 = 676, clamped to
        ' 340. The 60 minimum can overlap the chip on a very narrow header.
        Dim brandWidth As Integer = Math.Max(60, Math.Min(340, textRight - actionsLeft - 16))

        ' --- brand name + quiet subtitle ------------------------------------
        Using sf As New StringFormat() With {.Alignment = StringAlignment.Far, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
            Using fTitle As Font = ModernTheme.GetFont(12.5!, FontStyle.Bold), br As New SolidBrush(ModernTheme.TextPrimary)
                g.DrawString(_brandName, fTitle, br, New RectangleF(textRight - brandWidth, 13, brandWidth, 22), sf)
            End Using
            Using fSub As Font = ModernTheme.CaptionFont, br As New SolidBrush(ModernTheme.TextSecondary)
                g.DrawString(_brandSubtitle, fSub, br, New RectangleF(textRight - brandWidth, 36, brandWidth, 18), sf)
            End Using
        End Using

        ' --- user chip ---------------------------------------------------------
        ' An accent avatar disc with the initial, then the bold user name,
        ' right after the action buttons.
        If _userChipText.Length > 0 Then
            ' Must equal the actionsLeft start used above for the brand block to clear the chip.
            Dim chipLeft As Integer = If(_headerActions Is Nothing, 14, _headerActions.Right + 6)
            Using fChip As Font = ModernTheme.GetFont(9.5!, FontStyle.Bold)
                Dim ts As SizeF = g.MeasureString(_userChipText, fChip)
                ' Width = 4 margin + 26 avatar + 4 gap + text + 12 right padding. Height 34 with
                ' radius 17 makes pill-shaped ends.
                Dim chip As New Rectangle(chipLeft, 15, CInt(ts.Width) + 46, 34)
                ModernTheme.FillRounded(g, ModernTheme.SurfaceAlt, chip, 17)
                ModernTheme.DrawRounded(g, ModernTheme.Border, chip, 17, 1.0!)

                Dim avatar As New Rectangle(chip.X + 4, chip.Y + 4, 26, 26)
                Using dot As New SolidBrush(ModernTheme.Accent)
                    g.FillEllipse(dot, avatar)
                End Using
                Using fInit As Font = ModernTheme.GetFont(9.5!, FontStyle.Bold),
                      br As New SolidBrush(Color.White),
                      sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                    g.DrawString(_userChipText.Substring(0, 1), fInit, br, New RectangleF(avatar.X, avatar.Y, avatar.Width, avatar.Height), sf)
                End Using

                Using br As New SolidBrush(ModernTheme.TextPrimary),
                      sf As New StringFormat() With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                    ' Text starts at 34, after the avatar. Its box is chip.Width - 40 = text width
                    ' + 6 wide, and it must not wrap.
                    g.DrawString(_userChipText, fChip, br, New RectangleF(chip.X + 34, chip.Y, chip.Width - StatusHeight, chip.Height), sf)
                End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Replaces the classic side strip with a modern navigation sidebar: a
    ''' brand block, a caption, a "Home" item followed by the existing section
    ''' buttons, and the exit button pinned in a footer. Every existing button
    ''' is re-used as a nav item, so its click handler keeps working.
    ''' </summary>
    Private Sub BuildSidebar()
        ' header, sidebar and status bar share a single tone
        Dim sidebarBg As Color = ModernTheme.SidebarTop

        ' --- side strip container -------------------------------------------
        Panel2.Dock = DockStyle.Right
        Panel2.Width = SidebarWidth
        Panel2.BackColor = sidebarBg
        Panel2.BackgroundImage = Nothing
        Panel2.Padding = New Padding(0)
        ModernTheme.EnableDoubleBuffer(Panel2)

        ' Captured before Clear. Controls.Clear only detaches the children, so Button3 and the
        ' section buttons can be re-parented below.
        Dim exitBtn As Button = Button3
        Panel2.Controls.Clear()

        ' --- nav area fills the rest of the strip ----------------------------
        _sidebarNav = New Panel()
        _sidebarNav.Dock = DockStyle.Fill
        _sidebarNav.BackColor = sidebarBg
        _sidebarNav.Padding = New Padding(0, 4, 0, 4)
        ' Scrolling is off because FitNavItems shrinks the rows to fit instead.
        _sidebarNav.AutoScroll = False
        ModernTheme.EnableDoubleBuffer(_sidebarNav)

        ' --- footer at the bottom, with a thin divider on top ----------------
        Dim footer As New ModernPanel()
        footer.Dock = DockStyle.Bottom
        footer.Height = 72
        footer.BackColor = sidebarBg
        footer.Padding = New Padding(0, 4, 0, 4)
        _sidebarFooter = footer
        footer.EdgeColor = ModernTheme.Tint(sidebarBg, 0.14!)
        footer.EdgeSide = DockStyle.Top

        ' --- exit ------------------------------------------------------------
        exitBtn.Dock = DockStyle.Top
        footer.Controls.Add(exitBtn)
        _navItems.Add(New ModernNavItem(exitBtn, ReadNavLabel(exitBtn, "خروج"), NavIcons.GetIcon("exit", 26, Nothing), sidebarBg, True))

        ' --- caption below the brand block -----------------------------------
        Dim caption As New Label()
        caption.Dock = DockStyle.Top
        caption.Height = StatusHeight
        caption.Text = UiText.T("القائمة الرئيسية")
        caption.Font = ModernTheme.GetFont(8.5!, FontStyle.Bold)
        caption.ForeColor = ModernTheme.TextOnDarkMuted
        caption.BackColor = sidebarBg
        caption.TextAlign = ContentAlignment.MiddleRight
        caption.Padding = New Padding(0, 0, 20, 0)
        _sidebarCaption = caption

        ' --- nav buttons (Home + the existing section buttons) --------------
        _btnHome = New Button()
        _btnHome.Dock = DockStyle.Top
        AddHandler _btnHome.Click, AddressOf Home_Click
        ' Home is the only nav item created here instead of re-used.
        Dim homeItem As New ModernNavItem(_btnHome, UiText.T("الرئيسية"), NavIcons.GetIcon("home", 26, Nothing), sidebarBg, False)
        _navItems.Add(homeItem)

        ' docked to the top, so the last one added shows first
        AddNavButton(Button2, UiText.T("الاعدادات"), "settings", sidebarBg)
        AddNavButton(btn_Reports, UiText.T("التقارير"), "reports", sidebarBg)
        AddNavButton(btn_Users, UiText.T("المستخدمين"), "users", sidebarBg)
        AddNavButton(Button1, UiText.T("العروض"), "offers", sidebarBg)
        AddNavButton(btn_Suppliers, UiText.T("الموردين"), "suppliers", sidebarBg)
        AddNavButton(btn_Customers, UiText.T("العملاء"), "customers", sidebarBg)
        AddNavButton(btn_Purchases, UiText.T("الشراء"), "purchases", sidebarBg)
        AddNavButton(btn_Products, UiText.T("المواد"), "products", sidebarBg)
        AddNavButton(btn_Sales, UiText.T("البيع"), "sales", sidebarBg)

        _sidebarNav.Controls.Add(_btnHome)

        ' --- brand block at the top + add everything to the strip ------------
        _sidebarBrand = New SidebarBrand() With {.Dock = DockStyle.Top,
                                                 .Height = 124,
                                                 .BackColor = sidebarBg,
                                                 .Edition = Licensing.DeploymentProfile.EditionDisplayName}
        ' The same docking rule applies here. The Fill nav panel goes in first so it takes only
        ' what is left after the footer, caption and brand block. The brand block goes in last so
        ' it is topmost, with the caption under it.
        Panel2.Controls.Add(_sidebarNav)
        Panel2.Controls.Add(footer)
        Panel2.Controls.Add(caption)
        Panel2.Controls.Add(_sidebarBrand)
        ' FitNavItems takes no parameters; VB's relaxed delegate conversion lets it stand in for
        ' the EventHandler.
        AddHandler _sidebarNav.Resize, AddressOf FitNavItems

        ' selection feedback for every nav item
        For Each it As ModernNavItem In _navItems
            AddHandler it.Button.Click, AddressOf NavButton_Click
        Next
    End Sub

    ''' <summary>Scales the sidebar's buttons so that they share the strip's
    ''' height evenly (between 36 and 52 pixels each), the exit button in the
    ''' footer included.</summary>
    Private Sub FitNavItems()
        ' Re-entrancy guard. Resizing the footer changes the Fill-docked nav panel's height, which
        ' raises Resize and calls back in here. The guard ends that loop, and Finally always
        ' clears it, early Returns included.
        If _fittingNav Then Return
        Try
            ' Return here still runs Finally.
            If _sidebarNav Is Nothing OrElse _sidebarNav.Controls.Count = 0 Then Return
            _fittingNav = True
            ' The footer's inner height is added back because the footer is resized to one row
            ' below. Its space is therefore shared out like the nav panel's. Example: nav client
            ' 600, padding 8, footer 72 with padding 8 gives 592 + 64 = 656. With 10 nav buttons
            ' plus the exit row, 656 \ 11 = 59, which is clamped to 52.
            Dim footerInner As Integer = If(_sidebarFooter IsNot Nothing, _sidebarFooter.Height - _sidebarFooter.Padding.Vertical, 0)
            Dim rows As Integer = _sidebarNav.Controls.Count + If(_sidebarFooter IsNot Nothing, 1, 0)
            Dim availHeight As Integer = _sidebarNav.ClientSize.Height - _sidebarNav.Padding.Vertical + footerInner
            ' Zero or negative space, as when the window is minimised, leaves every height
            ' unchanged.
            If availHeight <= 0 Then Return
            ' The 36 minimum means the rows can outgrow the panel on a short window. With
            ' AutoScroll off, the lowest items are then cut off rather than scrolled.
            Dim itemHeight As Integer = Math.Max(36, Math.Min(52, availHeight \ rows))
            ' one uniform height for every row, the footer's exit button too
            If _sidebarFooter IsNot Nothing Then
                For Each foot As Control In _sidebarFooter.Controls
                    If foot.Height <> itemHeight Then foot.Height = itemHeight
                Next
                Dim footerHeight As Integer = itemHeight + _sidebarFooter.Padding.Vertical
                If _sidebarFooter.Height <> footerHeight Then _sidebarFooter.Height = footerHeight
            End If
            For Each it As Control In _sidebarNav.Controls
                If it.Height <> itemHeight Then it.Height = itemHeight
            Next
        Catch ex As Exception
            Log_Error(Me.Name, "FitNavItems", ex)
        Finally
            _fittingNav = False
        End Try
    End Sub

    ''' <summary>Adds an existing button to the sidebar as a nav item; its own
    ''' click handler keeps working.</summary>
    Private Sub AddNavButton(ByVal btn As Button, ByVal fallbackLabel As String, ByVal iconName As String, ByVal backdrop As Color)
        btn.Dock = DockStyle.Top
        _navItems.Add(New ModernNavItem(btn, ReadNavLabel(btn, fallbackLabel), NavIcons.GetIcon(iconName, 26, Nothing), backdrop, False))
        _sidebarNav.Controls.Add(btn)
    End Sub

    ''' <summary>Nav item label: the button's text, else its Tag, else the
    ''' fallback.</summary>
    Private Function ReadNavLabel(ByVal btn As Button, ByVal fallback As String) As String
        ' Text that is only whitespace falls through to the Tag.
        If Not String.IsNullOrEmpty(btn.Text) AndAlso btn.Text.Trim().Length > 0 Then Return btn.Text.Trim()
        ' Convert.ToString turns a missing Tag into an empty string, which falls through to the
        ' fallback.
        Dim tagText As String = Convert.ToString(btn.Tag)
        If Not String.IsNullOrEmpty(tagText) AndAlso tagText.Trim().Length > 0 Then Return tagText.Trim()
        Return fallback
    End Function

    ''' <summary>Instant selection feedback; the buttons' own click handlers do
    ''' the navigation. Exit never becomes the selected item.</summary>
    Private Sub NavButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim clicked = TryCast(sender, Button)
        If clicked Is Nothing Then Return
        For Each it As ModernNavItem In _navItems
            ' Clicking exit sets every item inactive, so no item stays highlighted. Any other
            ' click leaves exactly the clicked item active.
            it.IsActive = (it.Button Is clicked) AndAlso Not (clicked Is Button3)
        Next
    End Sub

End Class
