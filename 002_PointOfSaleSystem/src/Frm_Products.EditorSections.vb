Imports System.ComponentModel
Imports System.Transactions
Imports DA_POS

Partial Public Class Frm_Products
    Inherits Frm_Design


    Private Sub EmbedEditor(ByVal f As Form)
        ' Embeds an editor form into a section. It:
        '   1. Builds a toolbar row with the editor's "clear all" button,
        '      the "add by barcode" textbox, search, Min/Max and Calc.
        '   2. Replaces the grid's image delete column with an inline
        '      vector trash icon.
        '   3. Docks the grid in Fill beneath the toolbar and hides the
        '      editor's original controls.
        Dim find As Func(Of String, Control) = Function(controlName As String) f.Controls.Find(controlName, True).FirstOrDefault()
        Dim grid = TryCast(find("gv_data"), DataGridView)
        ' Without a gv_data grid the editor is left untouched and no toolbar is built.
        If grid Is Nothing Then Exit Sub


        ' Toolbar: one row of toolbar-style icon buttons, all at the same size.
        Dim tools As FlowLayoutPanel = NewFlow()
        tools.Dock = DockStyle.Top
        tools.Height = 40
        Dim deleteAllBtn = TryCast(find("Btn_Delete"), Button)
        If deleteAllBtn IsNot Nothing Then
            AddEditorIcon(tools, deleteAllBtn, LineIcons.Kind.ClearAll, UiText.T("حذف جميع الأصناف"))
            tools.Controls.Add(NewDivider())
            ' Disable "clear all" when nothing is listed.
            Dim syncDelete = New System.Action(Sub()
                                                   ' Needs at least two rows; a grid showing a single
                                                   ' row keeps "clear all" disabled.
                                                   deleteAllBtn.Enabled = grid.Rows.Count > 1
                                                   _tips.SetToolTip(deleteAllBtn, UiText.T("حذف جميع الأصناف"))
                                               End Sub)
            ' Rows added, rows removed and rebinding all re-check the state; the direct call below
            ' sets it before any of these events fire.
            AddHandler grid.RowsAdded, Sub(s, e) syncDelete()
            AddHandler grid.RowsRemoved, Sub(s, e) syncDelete()
            AddHandler grid.DataBindingComplete, Sub(s, e) syncDelete()
            syncDelete()
        End If

        Dim barcode = find("Txt_Barcode")
        If barcode IsNot Nothing Then
            Dim caption As New Label With {.Text = UiText.T("أضف صنفاً بالباركود")}
            StyleCaption(caption)
            caption.Anchor = AnchorStyles.None
            caption.Margin = New Padding(4, 11, 4, 0)
            tools.Controls.Add(caption)
            StyleField(barcode)
            barcode.Anchor = AnchorStyles.None
            barcode.Width = 220
            barcode.Margin = New Padding(4, 7, 4, 0)
            tools.Controls.Add(barcode)
        End If
        AddEditorIcon(tools, TryCast(find("Btn_Search"), Button), LineIcons.Kind.Search, UiText.T("بحث عن صنف لإضافته"))
        For Each pair In New String()() {New String() {"Label2", "Txt_Max"}, New String() {"Label1", "txt_Min"}}
            Dim cap = find(pair(0))
            Dim fld = find(pair(1))
            If cap Is Nothing OrElse fld Is Nothing Then Continue For
            StyleCaption(cap)
            cap.Anchor = AnchorStyles.None
            cap.Margin = New Padding(16, 11, 4, 0)
            StyleField(fld)
            fld.Anchor = AnchorStyles.None
            fld.Width = 80
            fld.Margin = New Padding(4, 7, 4, 0)
            tools.Controls.Add(cap)
            tools.Controls.Add(fld)
        Next
        AddEditorIcon(tools, TryCast(find("Btn_Calc"), Button), LineIcons.Kind.Calculator, UiText.T("احتساب معامل التحويل (الكبرى ÷ الصغرى)"))

        ' Style the grid and move it into a host panel beneath the toolbar;
        ' Fill lets the grid resize with the section.
        ModernSkin.SkinGrid(grid)
        grid.Dock = DockStyle.Fill
        grid.BorderStyle = BorderStyle.None
        grid.RowTemplate.Height = 30
        grid.ColumnHeadersHeight = 34
        ' The delete column is assumed to be the first column. If that column is not an image
        ' column, TryCast returns Nothing and the grid keeps its own column.
        StyleDeleteColumn(grid, TryCast(If(grid.Columns.Count > 0, grid.Columns(0), Nothing),
                                        DataGridViewImageColumn), UiText.T("حذف هذا الصنف"))
        Dim host As New Panel With {.Dock = DockStyle.Fill, .BackColor = ModernTheme.Surface,
                                    .Padding = New Padding(0)}
        host.Controls.Add(grid)
        ' Docking runs from the last-added control backwards, so tools takes the top strip first
        ' and the grid fills what is left. Swapping these two lines would put the grid under the
        ' toolbar.
        host.Controls.Add(tools)

        ' The snapshot hides only the controls still directly on the form. The toolbar controls
        ' were already moved into tools above, so they leave f.Controls and stay visible. Host is
        ' added afterwards and is never hidden.
        For Each c As Control In f.Controls.Cast(Of Control).ToList()
            c.Visible = False
        Next
        f.BackColor = ModernTheme.Surface
        f.Padding = New Padding(0)
        f.Controls.Add(host)
        host.BringToFront()

        AddHandler f.Load, AddressOf OnEditorLoad
    End Sub

    Private Sub AddEditorIcon(ByVal tools As FlowLayoutPanel, ByVal btn As Button, ByVal kind As LineIcons.Kind, ByVal tip As String)
        ' A vector icon as a standalone toolbar button, sized to StatusHeight
        ' so every element on the row shares the same height.
        If btn Is Nothing Then Exit Sub
        btn.AccessibleName = tip
        btn.Text = String.Empty
        btn.Dock = DockStyle.None
        btn.AutoSize = False
        ' StatusHeight on both sides keeps the icons square and level with the fields on the row.
        btn.Size = New Size(StatusHeight, StatusHeight)
        btn.Margin = New Padding(4, 4, 2, 0)
        btn.BackgroundImage = Nothing
        ' Trash / clear-all icons take the Delete action's tint; all others
        ' use the theme's primary text color.
        Dim tint As System.Drawing.Color = ModernTheme.TextPrimary
        Select Case kind
            Case LineIcons.Kind.Trash, LineIcons.Kind.ClearAll
                ' The delete colour is blended with the text colour at 0.15 so that the clear-all
                ' icon matches the trash tint.
                tint = ModernTheme.Mix(ButtonIcons.ColorOf(ButtonIcons.Action.Delete), ModernTheme.TextPrimary, 0.15F)
        End Select
        btn.Image = LineIcons.Get_(kind, 18, tint)
        btn.ImageAlign = ContentAlignment.MiddleCenter
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.BackColor = ModernTheme.Surface
        btn.FlatAppearance.BorderSize = 0
        btn.FlatAppearance.MouseOverBackColor = ModernTheme.SurfaceAlt
        btn.Cursor = Cursors.Hand
        btn.Visible = True
        ButtonIcons.Keep(btn)
        _tips.SetToolTip(btn, tip)
        tools.Controls.Add(btn)
    End Sub

    Private Sub StyleDeleteColumn(ByVal grid As DataGridView, ByVal col As DataGridViewImageColumn, ByVal tip As String)
        ' Re-style the grid's delete column to draw a Line-Icons trash inline
        ' at a narrow width, as the last displayed column.
        If col Is Nothing Then Exit Sub
        col.Image = LineIcons.Get_(LineIcons.Kind.Trash, 16, ButtonIcons.ColorOf(ButtonIcons.Action.Delete))
        col.ImageLayout = DataGridViewImageCellLayout.Normal
        col.HeaderText = String.Empty
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        col.Width = 34
        col.MinimumWidth = 34
        col.Resizable = DataGridViewTriState.False
        col.SortMode = DataGridViewColumnSortMode.NotSortable
        col.DefaultCellStyle.NullValue = Nothing
        ' Only the display position moves to the end; col.Index stays the same, which is why the
        ' handlers below compare against col.Index.
        col.DisplayIndex = grid.Columns.Count - 1
        col.ToolTipText = tip
        AddHandler grid.CellToolTipTextNeeded, New DataGridViewCellToolTipTextNeededEventHandler(Sub(s, e)
                                                                                                     If e.ColumnIndex = col.Index Then e.ToolTipText = tip
                                                                                                 End Sub)
        AddHandler grid.CellFormatting, New DataGridViewCellFormattingEventHandler(Sub(s, e)
                                                                                       ' NullValue is cleared above, so an empty cell shows
                                                                                       ' the trash icon through this handler rather than a
                                                                                       ' default image.
                                                                                       If e.ColumnIndex = col.Index AndAlso e.Value Is Nothing Then e.Value = col.Image
                                                                                   End Sub)
        grid.ShowCellToolTips = True
    End Sub

    Private Sub MakeSideIcon(ByVal btn As Button, ByVal kind As LineIcons.Kind, ByVal tip As String)
        ' Replace a side-bar button's text with a white vector icon.
        If btn Is Nothing Then Exit Sub
        btn.AccessibleName = tip
        btn.Text = String.Empty
        btn.Image = LineIcons.Get_(kind, 18, System.Drawing.Color.White)
        btn.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        ButtonIcons.Keep(btn)
        _tips.SetToolTip(btn, tip)
    End Sub

#Region "Section wiring"

    Private Sub RefreshSectionCounts()
        ' Count rows for each editor's section and show a badge on its
        ' accordion header.
        Dim barcode As String = Txt_ProductBarcode.Text.Trim
        Dim related As Integer = 0
        Dim treeLevels As Integer = 0
        ' A new item (ID -1) or an empty barcode leaves both counts at 0. A read failure stores
        ' -1, which ShowCount passes on to the badge.
        If ID <> -1 AndAlso barcode.Length > 0 Then
            Try
                DA_RelatedUnits.SectionCounts(barcode, related, treeLevels)
            Catch ex As Exception
                Log_Error(Me.Name, "RefreshSectionCounts", ex)
                related = -1
                treeLevels = -1
            End Try
        End If
        _savedCounts("sec_related") = related
        _savedCounts("sec_trees") = treeLevels
        Try
            ' Alternatives are counted whenever a barcode is present, including on a new item.
            _savedCounts("sec_alternatives") = If(barcode = "", 0, DA_ProductAlternatives.List(barcode).Rows.Count)
        Catch ex As Exception
            _savedCounts("sec_alternatives") = -1
        End Try
        For Each s In _editors.Keys
            ShowCount(s)
        Next
    End Sub

    Private Sub ShowCount(ByVal s As CollapsibleSection)
        ' An unusable trigger shows -1 whatever the counts are.
        If Not IsUsable(_editors(s).Trigger) Then
            s.Count = -1
            Exit Sub
        End If
        ' A loaded editor grid reflects unsaved edits, so it takes precedence over the counts read
        ' from the database.
        Dim grid As DataGridView = LiveGrid(s)
        If grid IsNot Nothing Then
            s.Count = CountRows(grid)
        Else
            Dim saved As Integer = -1
            s.Count = If(_savedCounts.TryGetValue(s.Name, saved), saved, -1)
        End If
    End Sub

    Private Function LiveGrid(ByVal s As CollapsibleSection) As DataGridView
        Dim f As Form = TryCast(s.Content, Form)
        If f Is Nothing OrElse f.IsDisposed Then Return Nothing
        Return TryCast(f.Controls.Find("gv_data", True).FirstOrDefault, DataGridView)
    End Function

    Private Sub RefreshEditors()
        ' The expanded section hosts its editor; collapsed sections drop
        ' content that was loaded for a different item.
        Dim itemCode As String = Txt_ProductBarcode.Text.Trim
        For Each s In _editors.Keys
            If s.Expanded Then
                HostEditor(s)
            ElseIf s.Content IsNot Nothing AndAlso s.ContentKey <> itemCode Then
                s.ClearContent()
            End If
        Next
    End Sub

#End Region

#Region "Expand/collapse & section memory"

    Private Shared ReadOnly Property SectionStatePath As String
        Get
            ' This file is per Windows user and is not tied to an item, so every item opens on the
            ' same section.
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                   "DeepPOS", "layouts", SectionStateFile)
        End Get
    End Property

    Private Sub RestoreLastSection()
        ' Open the last visible section the cashier used (shared across all
        ' items); fall back to the extra section.
        If _accordion Is Nothing Then Exit Sub
        Dim remembered As String = Nothing
        Try
            If IO.File.Exists(SectionStatePath) Then remembered = IO.File.ReadAllText(SectionStatePath).Trim
        Catch ex As Exception
            Log_Error(Me.Name, "RestoreLastSection", ex)
        End Try
        ' "-" is what SaveLastSection writes when no section is active.
        If remembered = "-" Then Exit Sub ' the user collapsed everything last time
        Dim target As CollapsibleSection = _accordion.VisibleSections.
            FirstOrDefault(Function(s) s.Name = remembered)
        ' A name that is no longer visible, a missing file or an unreadable file all fall back to
        ' the extra section.
        If target Is Nothing Then target = _secExtra
        If target IsNot Nothing Then target.Expanded = True
    End Sub

    Private Sub SaveLastSection()
        Try
            Dim cur As CollapsibleSection = _accordion.Active
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(SectionStatePath))
            ' CreateDirectory does nothing when the folder already exists. A null _accordion
            ' throws here and is only logged.
            IO.File.WriteAllText(SectionStatePath, If(cur IsNot Nothing, cur.Name, "-"))
        Catch ex As Exception
            Log_Error(Me.Name, "SaveLastSection", ex)
        End Try
    End Sub

#End Region

#Region "Keyboard shortcuts"

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If _accordion IsNot Nothing Then
            ' Modifiers are compared for exact equality, so Ctrl+Shift+F or Alt+Shift+1 do not
            ' match.
            Dim mods As Keys = keyData And Keys.Modifiers
            Dim key As Keys = keyData And Keys.KeyCode

            ' Alt+1..9: open that visible section.
            If mods = Keys.Alt AndAlso key >= Keys.D1 AndAlso key <= Keys.D9 Then
                Dim sections = _accordion.VisibleSections
                ' Keys.D1 to Keys.D9 are consecutive, so Alt+1 gives index 0 and Alt+9 gives index
                ' 8.
                Dim idx As Integer = CInt(key - Keys.D1)
                ' Both statements belong to the single-line If, so the key is consumed only when
                ' that section exists. Alt+9 with five sections falls through to the base handler.
                If idx < sections.Count Then sections(idx).Expanded = True : Return True
            End If

            If mods = Keys.Control Then
                ' Ctrl+L toggles the item tree; Ctrl+F opens it and focuses
                ' the fast search box.
                If _treeToggle IsNot Nothing AndAlso _treeToggle.Visible Then
                    If key = Keys.L Then SetTreeOpen(Not _treeOpen) : Return True
                    ' There is no Return here; the key falls through so that Ctrl+F also focuses
                    ' the search box below.
                    If key = Keys.F AndAlso Not _treeOpen Then SetTreeOpen(True)
                End If
                If key = Keys.F AndAlso Txt_FastSearch IsNot Nothing AndAlso Txt_FastSearch.CanFocus Then
                    Txt_FastSearch.Focus() : Txt_FastSearch.SelectAll() : Return True
                End If

                ' Ctrl+I / Ctrl+E / Ctrl+W: press the matching action button
                ' when it is visible and enabled.
                Dim hinted As Button = Nothing
                Select Case key
                    Case Keys.I : hinted = Btn_Excel
                    Case Keys.E : hinted = Btn_ExportToExcel
                    Case Keys.W : hinted = Btn_Scales
                End Select
                If hinted IsNot Nothing AndAlso hinted.Visible AndAlso hinted.Enabled Then
                    hinted.PerformClick() : Return True
                End If

            End If
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

#End Region

#Region "Barcode TabPage2"

    Private Sub BuildBarcodeContent()
        ' The barcode tool: data entry grouped top-down in a table, the
        ' "fields to print" line, the printing options and the print
        ' buttons, with the label preview in a column beside them.
        If TabPage2 Is Nothing Then Exit Sub
        ' Runs before PictureBox1 is moved into the preview panel, while the labels and the box
        ' are still in the same coordinate space.
        NestPreviewLabels()
        Dim host As TableLayoutPanel = NewTable(1, 5)
        host.Dock = DockStyle.Fill
        host.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        host.RowStyles.Add(New RowStyle(SizeType.Absolute, 68))  ' entry grid
        host.RowStyles.Add(New RowStyle(SizeType.Absolute, 34))  ' "fields to print"
        host.RowStyles.Add(New RowStyle(SizeType.Absolute, 40))  ' options line
        host.RowStyles.Add(New RowStyle(SizeType.Absolute, 44))  ' print buttons
        ' The four fixed rows take 68+34+40+44 = 186 pixels; this last row takes the remaining
        ' height as filler.
        host.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        host.Controls.Add(BuildBarcodeData(), 0, 0)
        host.Controls.Add(BuildBarcodeChecks(), 0, 1)
        host.Controls.Add(BuildBarcodeOptions(), 0, 2)
        host.Controls.Add(BuildBarcodeButtons(), 0, 3)
        host.TabIndex = 0
        ' The label preview rides on the right of the page.
        Dim pv As New Panel()
        Me._tab2Preview = pv
        pv.Dock = DockStyle.Fill
        pv.BackColor = Color.Transparent
        pv.TabIndex = 1
        If PictureBox1 IsNot Nothing Then
            PictureBox1.Dock = DockStyle.None
            PictureBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            PictureBox1.Size = New Size(300, 170)
            PictureBox1.Location = New Point(12, 4)
            pv.Controls.Add(PictureBox1)
        End If
        _tab2Root = NewTable(2, 1)
        _tab2Root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' 330 pixels holds the 300-wide preview placed at x=12, leaving 18 pixels on the right.
        _tab2Root.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 330))
        _tab2Root.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        _tab2Root.Controls.Add(host, 0, 0)
        _tab2Root.Controls.Add(pv, 1, 0)
        OrderBarcodeTab()
    End Sub

    Private Sub OrderBarcodeTab()
        ' Linear keyboard order for the barcode tool: data fields top-down,
        ' then the print checks, options and print buttons.
        Dim ordered() As Control = {txt_Code, txt_ItemName, CB_Company, txt_Company,
            CB_Tel, txt_Tel, CB_ItemName, CB_Barcode, CB_Code, CB_Price,
            RB_PrintBarcode, RB_PrintRF, NumericUpDown1,
            Btn_PrintBarcodee, Btn_View, Button1}
        Dim order As Integer = 0
        For Each c As Control In ordered
            If c Is Nothing Then Continue For
            c.TabStop = True
            c.TabIndex = order
            ' A container takes the lowest index of the fields it holds, so keyboard order between
            ' containers follows their first field. Nothing entries are skipped and do not use up
            ' an index.
            If c.Parent IsNot Nothing Then c.Parent.TabIndex = Math.Min(c.Parent.TabIndex, order)
            order += 1
        Next
    End Sub

    Private Sub NestPreviewLabels()
        ' Move the preview's barcode/text labels onto the PictureBox at
        ' their label-relative positions, the way a printed label holds
        ' its fields.
        If PictureBox1 Is Nothing Then Exit Sub
        Dim lbls() As Label = {lbl_Company, lbl_barcode, lbl_Code,
            lbl_ItemName, lbl_Price, lbl_Tell}
        Dim origin As Point = PictureBox1.Location
        For Each l As Label In lbls
            If l Is Nothing OrElse l.Parent Is Nothing Then Continue For
            ' The offset is taken before the label is reparented. For example, a label at (40,30)
            ' with the box at (12,4) lands at (28,26) inside the box.
            Dim at As New Point(l.Left - origin.X, l.Top - origin.Y)
            l.Parent.Controls.Remove(l)
            PictureBox1.Controls.Add(l)
            l.Location = at
            l.BackColor = Color.Transparent
        Next
        ' The label body sits on the page surface with a single-line border.
        PictureBox1.BackColor = ModernTheme.Surface
        PictureBox1.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Function BuildBarcodeData() As Control
        ' Two label/field pairs per row: code, item name, company, phone.
        Dim tbl As TableLayoutPanel = NewTable(4, 2)
        tbl.Dock = DockStyle.Fill
        tbl.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tbl.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        tbl.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tbl.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        tbl.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        tbl.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        Dim i As Integer = 0
        PlacePair(tbl, 0, 0, Label20, txt_Code, i)
        PlacePair(tbl, 1, 0, Label19, txt_ItemName, i)
        PlacePair(tbl, 0, 1, CB_Company, txt_Company, i)
        PlacePair(tbl, 1, 1, CB_Tel, txt_Tel, i)
        Return tbl
    End Function

    Private Function BuildBarcodeChecks() As Control
        ' "Fields to print" on one line below the data-entry grid
        ' (CB_ItemName/Barcode/Code/Price + the QR option).
        Dim fields As FlowLayoutPanel = NewFlow()
        For Each c As CheckBox In {CB_ItemName, CB_Barcode, CB_Code, CB_Price, _cbQr}
            If c Is Nothing Then Continue For
            c.Dock = DockStyle.None
            c.AutoSize = True
            c.BackColor = Color.Transparent
            c.ForeColor = ModernTheme.TextPrimary
            c.Font = ModernTheme.GetFont(9.75F, FontStyle.Regular)
            c.Margin = New Padding(12, 7, 20, 0)
            fields.Controls.Add(c)
        Next
        Return fields
    End Function

    Private Function BuildBarcodeOptions() As Control
        ' Printing options: the two print-mode radios beside the
        ' count-to-print field and the busy bar - everything on ONE line.
        Dim line As FlowLayoutPanel = NewFlow()
        For Each rb As RadioButton In {RB_PrintBarcode, RB_PrintRF}
            If rb Is Nothing Then Continue For
            rb.Dock = DockStyle.None
            rb.AutoSize = True
            rb.BackColor = Color.Transparent
            rb.ForeColor = ModernTheme.TextPrimary
            rb.Font = ModernTheme.GetFont(9.75F, FontStyle.Regular)
            rb.Margin = New Padding(12, 9, 20, 0)
            line.Controls.Add(rb)
        Next
        If Label18 IsNot Nothing Then
            Label18.AutoSize = True
            Label18.BackColor = Color.Transparent
            Label18.ForeColor = ModernTheme.TextSecondary
            Label18.Margin = New Padding(20, 11, 8, 0)
            line.Controls.Add(Label18)
        End If
        If NumericUpDown1 IsNot Nothing Then
            NumericUpDown1.Dock = DockStyle.None
            NumericUpDown1.Width = 100
            NumericUpDown1.Margin = New Padding(0, 7, 20, 0)
            NumericUpDown1.BorderStyle = BorderStyle.FixedSingle
            NumericUpDown1.Font = ModernTheme.GetFont(10, FontStyle.Regular)
            line.Controls.Add(NumericUpDown1)
        End If
        If ProgressBar1 IsNot Nothing Then
            ProgressBar1.Dock = DockStyle.None
            ProgressBar1.Size = New Size(180, 10)
            ProgressBar1.Margin = New Padding(0, 15, 8, 0)
            line.Controls.Add(ProgressBar1)
        End If
        Return line
    End Function

    Private Function BuildBarcodeButtons() As Control
        ' The print buttons in one row; each is at least 130 wide, or its
        ' text width plus ExitReserve.
        Dim row As FlowLayoutPanel = NewFlow()
        row.Padding = New Padding(0, 4, 0, 0)
        For Each b As Button In {Btn_PrintBarcodee, Btn_View, Button1}
            If b Is Nothing Then Continue For
            b.Dock = DockStyle.None
            b.AutoSize = False
            b.Font = ModernTheme.GetFont(10, FontStyle.Bold)
            b.Height = 36
            ' For example, text measuring 90 pixels gives max(130, 90 + ExitReserve).
            b.Width = Math.Max(130, TextRenderer.MeasureText(b.Text, b.Font).Width + ExitReserve)
            b.Margin = New Padding(10, 0, 0, 0)
            MakeSecondary(b)
            row.Controls.Add(b)
        Next
        MakePrimary(Btn_PrintBarcodee)
        ' The font is set again after MakePrimary so the print button ends up with the same bold
        ' 10pt font as the rest of the row.
        If Btn_PrintBarcodee IsNot Nothing Then Btn_PrintBarcodee.Font = ModernTheme.GetFont(10, FontStyle.Bold)
        Return row
    End Function

#End Region

    Private Shared Function CleanCaption(ByVal value As String) As String
        ' Strips the Arabic tatweel and the & mnemonic markers. A null value returns an empty
        ' string.
        Return If(value, String.Empty).Replace("ـ", "").Replace("&", "").Trim()
    End Function

    Private Shared Function NewTable(ByVal columns As Integer, ByVal rows As Integer) As TableLayoutPanel
        Dim t As New TableLayoutPanel With {.ColumnCount = columns, .RowCount = rows}
        ' The styles are cleared so that each caller's ColumnStyles and RowStyles map one-to-one
        ' onto the columns and rows.
        t.ColumnStyles.Clear()
        t.RowStyles.Clear()
        t.BackColor = Color.Transparent
        t.Margin = New Padding(0)
        t.Padding = New Padding(0)
        ModernTheme.EnableDoubleBuffer(t)
        Return t
    End Function

    Private Shared Function NewFlow() As FlowLayoutPanel
        ' With WrapContents False every toolbar stays on one line; anything that does not fit is
        ' clipped rather than wrapped.
        Return New FlowLayoutPanel With {.Dock = DockStyle.Fill,
            .FlowDirection = FlowDirection.LeftToRight, .WrapContents = False,
            .BackColor = Color.Transparent, .Margin = New Padding(0)}
    End Function

    ''' <summary>
    ''' Depth-first search that covers nested containers; the root control itself is never included.
    ''' </summary>
    Private Shared Function FindAll(Of T As Control)(ByVal root As Control) As System.Collections.Generic.List(Of T)
        Dim list As New System.Collections.Generic.List(Of T)()
        For Each c As Control In root.Controls
            Dim match = TryCast(c, T)
            If match IsNot Nothing Then list.Add(match)
            list.AddRange(FindAll(Of T)(c))
        Next
        Return list
    End Function

    Private Sub ArrangeDockOrder()
        ' Dock order: the split container first, then the error label,
        ' then the toolbar.
        SetChildIndexSafe(SplitContainer1, 0)
        SetChildIndexSafe(lbl_Error, 1)
        SetChildIndexSafe(_toolBar, 2)
    End Sub

    Private Shared Sub SetChildIndexSafe(ByVal ctl As Control, ByVal index As Integer)
        If ctl Is Nothing OrElse ctl.Parent Is Nothing Then Exit Sub
        ' The index is clamped to the child count, so a parent with fewer children does not throw.
        ctl.Parent.Controls.SetChildIndex(ctl, Math.Min(index, ctl.Parent.Controls.Count - 1))
    End Sub

    ''' <summary>
    ''' Inside the scope, stock-count postings only queue; they are sent after the scope has been
    ''' disposed, so they go out only for data that was committed. A failed save returns False with
    ''' nothing posted, because the Finally block empties the queue.
    ''' </summary>
    Private Function RunSave(ByVal work As System.Action) As Boolean
        ' Runs the save inside a transaction so a failure leaves no
        ' half-saved item. When distributed transactions are unavailable
        ' (MSDTC), the same work runs again without the scope. Stock-count
        ' postings are queued during the save and sent after it.
        Dim keptID As Integer = ID
        _deferredPosts.Clear()
        _deferPosting = True
        _saveStage = SaveStage.Basic
        Try
            Try
                Dim opts As New TransactionOptions With {
                    .IsolationLevel = System.Transactions.IsolationLevel.ReadCommitted,
                    .Timeout = TimeSpan.FromMinutes(2)}
                Using scope As New TransactionScope(TransactionScopeOption.Required, opts)
                    work.Invoke()
                    ' Without Complete, disposing the scope rolls back everything work did. Work
                    ' that runs past the two-minute timeout aborts the scope as well.
                    scope.Complete()
                End Using
            Catch ex As Exception When IsDistributedFailure(ex)
                ' No DTC available: plain commits, no atomicity guarantee.
                Log_Error(Me.Name, "RunSave/DTC fallback", ex)
                ' The first attempt may have set ID before it rolled back, so the retry starts
                ' from the ID the save began with.
                ID = keptID
                ' Postings queued by the rolled-back attempt are dropped here; keeping them would
                ' post each document twice once the retry queues it again.
                _deferredPosts.Clear()
                ' Reset so that a failure in the retry is logged with the stage it reached, not
                ' the stage the first attempt reached.
                _saveStage = SaveStage.Basic
                work.Invoke()
            End Try
            For Each doc As Integer In _deferredPosts
                AccountingPosting.Post("STOCK_COUNT", doc, 0)
            Next
            Return True
        Catch ex As Exception
            ' Restore the ID the save started with.
            ID = keptID
            Log_Error(Me.Name, "RunSave/" & _saveStage.ToString(), ex)
            ShowSaveFailure(ex)
            Return False
        Finally
            ' From here on PostStockCount posts immediately again.
            _deferPosting = False
            _deferredPosts.Clear()
        End Try
    End Function

    Private Shared Function IsDistributedFailure(ByVal ex As Exception) As Boolean
        ' True when the failure chain is the no-DTC network error (or any
        ' other MSDTC/distributed-transaction fault); false for ordinary
        ' errors like duplicate-key or FK violations.
        Dim e = ex
        ' Walks the whole InnerException chain, because the DTC fault is often wrapped in a
        ' provider exception. Any match sends RunSave into its retry without a transaction;
        ' anything else reaches the outer Catch.
        While e IsNot Nothing
            If TypeOf e Is TransactionManagerCommunicationException Then Return True
            Dim m As String = If(e.Message, "")
            If m.IndexOf("MSDTC", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
               m.IndexOf("distributed transaction", StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
            e = e.InnerException
        End While
        Return False
    End Function

    Private Sub PostStockCount(ByVal doc As Integer)
        ' Inside RunSave the posting is queued until the save finishes;
        ' elsewhere it posts right away.
        If _deferPosting Then
            _deferredPosts.Add(doc)
        Else
            AccountingPosting.Post("STOCK_COUNT", doc, 0)
        End If
    End Sub

End Class
