' Runs a purchase-invoice report screen: it reads the filter controls, fills a BR_MasterPurchase
' criteria object, and asks DA_MasterPurchase for matching invoices, which are shown in gv_data
' with count, value and cost totals. The constructor sets the language and calls
' ApplyModernDesign, which hides the designer filter box behind a compact filter panel, puts the
' invoice and detail grids side by side in a splitter, and builds the totals band. Load fills the
' lookup combos and runs the first search. Most filter change events rerun FillMasterInvoice with
' the same argument list. Binding gv_data raises DataSourceChanged, which loads the first
' invoice's lines into gv_DetailsInvoice.
Imports SELNOLOR
Imports DA_POS


Public Class Frm_PurchaseRep
    ''' <summary>
    ''' Set once ApplyModernDesign starts, so the filter panel, splitter and totals band are built
    ''' at most once per form instance.
    ''' </summary>
    Private _purDesignApplied As Boolean
    ''' <summary>
    ''' The four multi-select wrappers are created in BuildPurchaseFilters; when that method returns
    ''' early they stay Nothing and ApplyFilterLists sends empty lists.
    ''' </summary>
    Private _fUsers As MultiFilter
    Private _fSuppliers As MultiFilter
    Private _fBranches As MultiFilter
    Private _fStores As MultiFilter
    ''' <summary>
    ''' Compact filter panel that takes the place of GroupBox1; built in BuildPurchaseFilters and
    ''' attached in ApplyModernDesign.
    ''' </summary>
    Private _filters As CompactFilters
    Private _split As SplitContainer
    ''' <summary>
    ''' Becomes True after the user drags the splitter; from then on ApplyInvoicesShare no longer
    ''' moves it on resize.
    ''' </summary>
    Private _splitUserMoved As Boolean
    ''' <summary>
    ''' True only while ApplyInvoicesShare assigns SplitterDistance, so the SplitterMoved event
    ''' raised by that assignment is not taken for a user drag.
    ''' </summary>
    Private _splitSetting As Boolean
    ''' <summary>
    ''' Fraction of the splitter's width given to the invoices grid; a 1000 px wide splitter puts
    ''' the splitter at 600.
    ''' </summary>
    Private Const InvoicesShare As Double = 0.6
    Dim Obj_BR_MasterPurchase As BR_AccConfigrations
    Dim Obj_DA_MasterPurchase As DA_MasterPurchase
    Dim Obj_BR_DetailsPurchase As BR_DetailsPurchase
    Dim Obj_DA_DetailsPurchase As DA_DetailsPurchase
    Dim RowIndex As Integer = 0
    ''' <summary>
    ''' Builds a four-column summary (section, item, document count, total) from the DataTable
    ''' currently bound to gv_data and shows it through CrystalTable with the date range as
    ''' subtitle. When no table or no rows are bound, the report is still shown with an empty row
    ''' list. Errors are logged, not raised.
    ''' </summary>
    Private Sub PrintSummaryA4(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim dt As DataTable = TryCast(gv_data.DataSource, DataTable)
            Dim rows As New List(Of String())()
            If (Not dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
                ' إجمالي صافي الفواتير + مقسّماً حسب النوع (البند = النوع)
                Dim notDeleted = dt.Rows.Cast(Of DataRow)().Where(Function(r) r.RowState <> DataRowState.Deleted).ToList()
                ' A missing TotalValue column or a DBNull value counts as 0, so such a row still
                ' adds to document counts but not to sums.
                Dim totalVal = Function(r As DataRow) If(dt.Columns.Contains("TotalValue") AndAlso Not IsDBNull(r("TotalValue")), Convert.ToDecimal(r("TotalValue")), 0D)
                ' A missing PurchaseTypeID column or a DBNull value falls back to type 1.
                Dim typeOf_ = Function(r As DataRow) If(dt.Columns.Contains("PurchaseTypeID") AndAlso Not IsDBNull(r("PurchaseTypeID")), Convert.ToInt32(r("PurchaseTypeID")), 1)
                ' دالة مشتركة لإنشاء مجموعات: (العنوان, مفتاح المجموعة, اسم البند للمستند)
                Dim addGroup = Sub(caption As String, keyOf As Func(Of DataRow, String))
                                   ' One output row per group, ordered ascending by key; a blank
                                   ' key is shown as a dash. Example: three rows for supplier A
                                   ' with 10.5, 2 and 0.25 give {caption, "A", "3", "12.750"}. N3
                                   ' follows the current culture's separators.
                                   For Each g In notDeleted.GroupBy(keyOf).OrderBy(Function(x) x.Key)
                                       rows.Add(New String() {caption, If(String.IsNullOrWhiteSpace(g.Key), "—", g.Key), g.Count().ToString(), g.Sum(Function(r) totalVal(r)).ToString("N3")})
                                   Next
                               End Sub
                ' «حسب النوع» بكل أنواع الفواتير
                addGroup(UiText.T("حسب النوع"), Function(r) PurchaseDocTypeInfo.Label(CType(typeOf_(r), PurchaseDocType)))
                ' اختيارية حسب الأعمدة المتاحة
                If dt.Columns.Contains("SupplierName") Then addGroup(UiText.T("حسب المورد"), Function(r) Convert.ToString(r("SupplierName")))
                ' The supplier and payment-terms sections appear only when the result has those
                ' columns. Convert.ToString turns DBNull into an empty string, so those rows land
                ' in the dash group.
                If dt.Columns.Contains("PaymentTerms") Then addGroup(UiText.T("حسب شروط الدفع"), Function(r) Convert.ToString(r("PaymentTerms")))
                ' إجمالي المشتريات − المرتجعات
                Dim grossPur = notDeleted.Where(Function(r) typeOf_(r) = PurchaseDocType.Purchase).Sum(Function(r) totalVal(r))
                ' Only purchase and purchase-return types enter the net figure. Rows of any other
                ' type are still counted on the next line. Example: purchases 1000, returns 150
                ' and one other row of 40 give 850.000 with the full row count.
                Dim grossRet = notDeleted.Where(Function(r) typeOf_(r) = PurchaseDocType.PurchaseReturn).Sum(Function(r) totalVal(r))
                rows.Add(New String() {UiText.T("الإجمالي"), UiText.T("المشتريات − المرتجعات"), notDeleted.Count.ToString(), (grossPur - grossRet).ToString("N3")})
            End If
            ' Called even when rows is empty.
            CrystalTable.Show(Me,
                UiText.T("تقرير المشتريات الإجمالي"),
                UiText.T("من") & " " & Dtp_FromDate.Value.ToString("yyyy/MM/dd") & "  " & UiText.T("إلى") & " " & Dtp_ToDate.Value.ToString("yyyy/MM/dd"),
                {UiText.T("القسم"), UiText.T("البند"), UiText.T("عدد المستندات"), UiText.T("الإجمالي")}, rows)
        Catch ex As Exception
            ' Any failure while grouping or showing the report ends here.
            PublicFunctions.Log_Error(Me.Name, "PrintSummaryA4", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each multi-select list onto the criteria object, using an empty string for a filter
    ''' that was never built. FillMasterInvoice calls it after setting the single-value IDs.
    ''' </summary>
    Private Sub ApplyFilterLists(ByVal f As BR_MasterPurchase)
        f.UsersList = If(_fUsers Is Nothing, "", _fUsers.ListValue)
        f.SuppliersList = If(_fSuppliers Is Nothing, "", _fSuppliers.ListValue)
        f.BranchesList = If(_fBranches Is Nothing, "", _fBranches.ListValue)
        f.StoresList = If(_fStores Is Nothing, "", _fStores.ListValue)
    End Sub

    ''' <summary>
    ''' The order matters: filters, split and totals must exist before the report bar and the
    ''' compact filter panel are attached. The flag is set before the Try, so a run that throws is
    ''' not retried.
    ''' </summary>
    Friend Sub ApplyModernDesign()
        If _purDesignApplied Then Return
        _purDesignApplied = True
        Try
            ' The accent colour comes from the SystemColor setting read as a string.
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))
            Me.SuspendLayout()
            ModernLayout.HideRulerPanels(Me)
            BuildPurchaseFilters()
            BuildGridSplit()
            BuildPurTotals()
            ' The report bar is attached next to the search button; the menu added below hangs off
            ' it.
            ReportBar.Attach(Me, Btn_SearchInvoice, Nothing)
            Dim miSumA4 As New Button With {.Name = "Btn_PurchaseSummaryA4", .Text = UiText.T("تقرير إجمالي A4")}
            AddHandler miSumA4.Click, AddressOf PrintSummaryA4
            ' AddMenu takes a list of buttons; a lone button made a failing cast that ended the
            ' screen's layout here.
            ReportBar.AddMenu(Me, UiText.T("تقارير وطباعة"), {miSumA4})
            ' The report bar is found by name, searching nested controls; FirstOrDefault gives
            ' Nothing when it is absent.
            _filters.Attach(Me, Btn_SearchInvoice, GroupBox3, GroupBox2, Me.Controls.Find("ReportBar", True).FirstOrDefault())
            If lbl_Error IsNot Nothing Then
                ' Becomes a 30 px status bar. Sending it to the back of the z-order makes it dock
                ' before its siblings, so it keeps the outer edge.
                ModernLayout.StatusBar(lbl_Error, 30)
                lbl_Error.SendToBack()
            End If
            ' Resumes the layout suspended above and runs one layout pass over all the moved and
            ' added controls.
            Me.ResumeLayout(True)
        Catch ex As Exception
            ' A failure part-way leaves whatever was built so far.
            PublicFunctions.Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the user, supplier, branch and store combos in multi-select filters, adds a
    ''' code-picker button beside the barcode box, and passes caption/editor pairs plus the two tax
    ''' radios to CompactFilters. The new panel takes GroupBox1's z-order position in the same
    ''' parent, and GroupBox1 is hidden, so docking order around it does not change.
    ''' </summary>
    Private Sub BuildPurchaseFilters()
        If GroupBox1 Is Nothing Then Return
        _fUsers = New MultiFilter(Cmb_Users, UiText.T("اختيار المستخدمين"), UiText.T("مستخدم"))
        _fSuppliers = New MultiFilter(Cmb_Suppliers, UiText.T("اختيار الموردين"), UiText.T("مورد"))
        _fBranches = New MultiFilter(Cmb_Branch, UiText.T("اختيار الفروع"), UiText.T("فرع"))
        _fStores = New MultiFilter(Cmb_Warehouse, UiText.T("اختيار المستودعات"), UiText.T("مستودع"))
        For Each f As MultiFilter In {_fUsers, _fSuppliers, _fBranches, _fStores}
            ' Each multi-select change calls the search-button handler directly, so it runs the
            ' same search as a click.
            AddHandler f.Changed, Sub() Btn_SearchInvoice_Click(Btn_SearchInvoice, EventArgs.Empty)
        Next
        If btn_Keyboard IsNot Nothing Then
            btn_Keyboard.Text = String.Empty
            ModernLayout.Secondary(btn_Keyboard)
        End If
        ' Gives the caption paired with the supplier invoice number box below.
        If Label17 IsNot Nothing Then Label17.Text = "فاتورة المورد"
        Dim btnPick As New Button With {.Text = "…", .Cursor = Cursors.Hand}
        Dim tipP As New ToolTip
        tipP.SetToolTip(btnPick, UiText.T("اختيار أصناف…"))
        ModernLayout.Secondary(btnPick)
        AddHandler btnPick.Click, Sub()
                                      ' Seeds the picker with the codes already typed, split on
                                      ' ',' and on ChrW(&H60C), with empty entries dropped.
                                      Dim cur() As String = Txt_Barcode.Text.Split(New Char() {","c, ChrW(&H60C)}, StringSplitOptions.RemoveEmptyEntries)
                                      Using p As New MultiItemPicker(cur)
                                          ' A cancelled dialog leaves both text boxes as they
                                          ' were.
                                          If p.ShowDialog(Me) <> DialogResult.OK Then Return
                                          ' Codes are joined back with plain commas. Setting the
                                          ' text raises TextChanged, which runs a new search.
                                          Txt_Barcode.Text = String.Join(",", p.PickedCodes)
                                          ' Clearing the product name also raises TextChanged, so
                                          ' a pick with codes can run a second search.
                                          If p.PickedCodes.Count > 0 Then Txt_ProductName.Text = String.Empty
                                      End Using
                                  End Sub
        ' Each pair is a caption label and its editor, given to CompactFilters in this order.
        Dim rows As New List(Of KeyValuePair(Of Control, Control))
        rows.Add(Pair(Label10, Dtp_FromDate))
        rows.Add(Pair(Label1, Dtp_ToDate))
        rows.Add(Pair(Label4, MTxt_FromTime))
        rows.Add(Pair(Label5, MTxt_ToTime))
        ' The multi-select's button sits beside its combo, so the combo and the wider selection
        ' share one row.
        rows.Add(Pair(Label11, ModernLayout.WithSideButton(Cmb_Suppliers, _fSuppliers.Button, 28)))
        rows.Add(Pair(Label18, Cmb_Traans))
        rows.Add(Pair(Label8, ModernLayout.WithSideButton(Cmb_Users, _fUsers.Button, 28)))
        rows.Add(Pair(Label3, ModernLayout.WithSideButton(Cmb_Branch, _fBranches.Button, 28)))
        rows.Add(Pair(Label2, Cmb_PointNo))
        rows.Add(Pair(Label12, ModernLayout.WithSideButton(Cmb_Warehouse, _fStores.Button, 28)))
        rows.Add(Pair(Label14, Cmb_ProductsGroup))
        rows.Add(Pair(Label13, ModernLayout.WithSideButton(Txt_ProductName, btn_Keyboard, 34)))
        rows.Add(Pair(Label9, ModernLayout.WithSideButton(Txt_Barcode, btnPick, 34)))
        rows.Add(Pair(Label7, Txt_FromInvoice))
        rows.Add(Pair(Label6, Txt_ToInvoice))
        rows.Add(Pair(Label17, Txt_SuppIUnvoiceNo))
        rows.Add(Pair(Label15, Cmb_GroupID))
        ' The two tax radios are stacked into one extra element for the panel.
        _filters = New CompactFilters(rows,
            CompactFilters.StackedRadios(RB_InvoiceWithoutTax, RB_InvoiceWithTax), 140)
        ' The panel goes into GroupBox1's own parent so it can take GroupBox1's place.
        Dim host As Control = GroupBox1.Parent
        host.Controls.Add(_filters.Panel)
        ' Puts the panel at GroupBox1's index, so it docks in the same turn GroupBox1 did.
        host.Controls.SetChildIndex(_filters.Panel, host.Controls.GetChildIndex(GroupBox1))
        GroupBox1.Visible = False
    End Sub

    Private Shared Function Pair(ByVal cap As Control, ByVal ctl As Control) As KeyValuePair(Of Control, Control)
        Return New KeyValuePair(Of Control, Control)(cap, ctl)
    End Function

    ''' <summary>
    ''' Moves GroupBox7 into Panel1 and GroupBox8 into Panel2 of a SplitContainer that fills
    ''' GroupBox3. A Vertical orientation places the panels side by side. The container starts at
    ''' least 1000 by 400, so the first SplitterDistance (at least 600) and the minimum sizes (280
    ''' and 240 plus an 8 px splitter) fit before the form has its real size.
    ''' </summary>
    Private Sub BuildGridSplit()
        If GroupBox3 Is Nothing OrElse GroupBox7 Is Nothing OrElse GroupBox8 Is Nothing Then Return
        _split = New SplitContainer With {
            .Dock = DockStyle.Fill,
            .Orientation = Orientation.Vertical,
            .SplitterWidth = 8,
            .BorderStyle = BorderStyle.None,
            .BackColor = ModernTheme.Canvas}
        _split.Size = New Size(Math.Max(1000, GroupBox3.ClientSize.Width),
                               Math.Max(400, GroupBox3.ClientSize.Height))
        ' Set before the minimum sizes, while the container still has its enforced starting width.
        _split.SplitterDistance = CInt(_split.Width * InvoicesShare)
        _split.Panel1MinSize = 280
        _split.Panel2MinSize = 240
        _split.Panel1.Padding = New Padding(0, 6, 0, 6)
        _split.Panel2.Padding = New Padding(0, 6, 0, 6)
        ' Both group boxes are taken out of GroupBox3 before being re-added inside the panels.
        GroupBox3.Controls.Remove(GroupBox7)
        GroupBox3.Controls.Remove(GroupBox8)
        GroupBox7.Dock = DockStyle.Fill
        GroupBox8.Dock = DockStyle.Fill
        _split.Panel1.Controls.Add(GroupBox7)
        _split.Panel2.Controls.Add(GroupBox8)
        GroupBox3.Controls.Add(_split)
        ' Front of the z-order docks last, so the Fill splitter gets the space left after
        ' GroupBox3's other docked children.
        ModernLayout.SetChildIndexSafe(_split, 0)
        For Each g As DataGridView In {gv_data, gv_DetailsInvoice}
            If g Is Nothing Then Continue For
            ' A skinning failure is swallowed so that the row height, resizing and double
            ' buffering below still apply.
            Try
                ModernSkin.SkinGrid(g)
            Catch
            End Try
            g.RowTemplate.Height = 30
            g.AllowUserToResizeColumns = True
            ModernTheme.EnableDoubleBuffer(g)
        Next
        ' SplitterMoved also fires when code sets SplitterDistance; the _splitSetting check keeps
        ' those moves from counting as user drags.
        AddHandler _split.SplitterMoved, Sub() If Not _splitSetting Then _splitUserMoved = True
        ' Resize and Shown keep the invoice share in step with the form's real size until the user
        ' drags the splitter.
        AddHandler _split.Resize, Sub() ApplyInvoicesShare()
        AddHandler Me.Shown, Sub() ApplyInvoicesShare()
    End Sub

    ''' <summary>
    ''' Puts the splitter at InvoicesShare of the width, clamped between Panel1MinSize and the width
    ''' less Panel2MinSize and the splitter. Width 900: minimum 280, maximum 900-240-8=652, share
    ''' 540, so 540. Width 1200: 720. Width 500: maximum 252 is not above 280, so nothing changes.
    ''' </summary>
    Private Sub ApplyInvoicesShare()
        If _split Is Nothing OrElse _splitUserMoved OrElse _split.Width <= 0 Then Return
        Dim minDistance As Integer = _split.Panel1MinSize,
            maxDistance As Integer = _split.Width - _split.Panel2MinSize - _split.SplitterWidth
        If maxDistance <= minDistance Then Return
        _splitSetting = True
        Try
            Try
                ' An InvalidOperationException from this assignment is swallowed, and Finally
                ' clears _splitSetting either way.
                _split.SplitterDistance = Math.Max(minDistance, Math.Min(maxDistance,
                    CInt(_split.Width * InvoicesShare)))
            Catch ex As InvalidOperationException
            End Try
        Finally
            _splitSetting = False
        End Try
    End Sub

    ''' <summary>
    ''' Docks GroupBox2 as a 96 px bottom band holding a one-row table. The first three columns
    ''' split what remains after a fixed 150 px fourth column in the ratio 30:30:22. The
    ''' total-value, total-cost and count tiles go in the first three columns, and the exit button
    ''' goes in the fourth.
    ''' </summary>
    Private Sub BuildPurTotals()
        If GroupBox2 Is Nothing Then Return
        ModernLayout.NormalizeCardBand(GroupBox2)
        GroupBox2.Dock = DockStyle.Bottom
        GroupBox2.Height = 96
        GroupBox2.Padding = New Padding(10, 8, 10, 8)
        Dim host As TableLayoutPanel = ModernLayout.Table(4, 1)
        host.Dock = DockStyle.Fill
        host.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 30))
        host.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 30))
        host.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 22))
        host.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
        host.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        ' Each tile uses the designer's caption and value labels, coloured with its own theme
        ' tone.
        host.Controls.Add(TotalTile(Label23, lbl_TotalInv, ModernTheme.Accent), 0, 0)
        host.Controls.Add(TotalTile(Label21, lbl_TotalCost, ModernTheme.TextPrimary), 1, 0)
        host.Controls.Add(TotalTile(Label19, Lbl_InvCont, ModernTheme.Info), 2, 0)
        If Btn_Exit IsNot Nothing Then
            Btn_Exit.Dock = DockStyle.Fill
            Btn_Exit.Margin = New Padding(6, 10, 4, 10)
            Btn_Exit.Font = ModernTheme.GetFont(10, FontStyle.Bold)
            ModernLayout.Secondary(Btn_Exit)
            host.Controls.Add(Btn_Exit, 3, 0)
        End If
        GroupBox2.Controls.Add(host)
        ' Brought to the front so the Fill table docks after any other children of GroupBox2.
        ModernLayout.SetChildIndexSafe(host, 0)
    End Sub

    ''' <summary>
    ''' Reuses existing labels. The value fills the tile in a large bold font, and the caption docks
    ''' at the top in a small font. The tile background mixes 7% of the tone into the surface
    ''' colour.
    ''' </summary>
    Private Shared Function TotalTile(ByVal caption As Label, ByVal value As Label, ByVal tone As Color) As Control
        Dim tile As New Panel With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(4, 2, 4, 2),
            .BackColor = ModernTheme.Mix(ModernTheme.Surface, tone, 0.07F)}
        If value IsNot Nothing Then
            value.Dock = DockStyle.Fill
            value.AutoSize = False
            value.TextAlign = ContentAlignment.MiddleCenter
            value.BackColor = Color.Transparent
            value.ForeColor = tone
            value.Font = ModernTheme.GetFont(18, FontStyle.Bold)
            tile.Controls.Add(value)
        End If
        If caption IsNot Nothing Then
            caption.Dock = DockStyle.Top
            caption.AutoSize = False
            caption.Height = 22
            caption.TextAlign = ContentAlignment.MiddleCenter
            caption.BackColor = Color.Transparent
            caption.ForeColor = ModernTheme.TextSecondary
            caption.Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)
            tile.Controls.Add(caption)
            ' Moving the value label to the front makes it dock last, so the top caption claims
            ' its 22 px first and the value fills what is left.
            If value IsNot Nothing Then ModernLayout.SetChildIndexSafe(value, 0)
        End If
        Return tile
    End Function
    ''' <summary>
    ''' The language must be set before ChangeLayoutForm and InitializeComponent. ApplyModernDesign
    ''' runs last because it works on the designer's controls. A LanguagID setting of 1 selects
    ''' Arabic; any other value selects English.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then PublicVariables.LanguageID = Languages.Arabic Else PublicVariables.LanguageID = Languages.English
        ChangeLayoutForm()
        InitializeComponent()
        ApplyModernDesign()
    End Sub

    ''' <summary>
    ''' The SystemColor and TextColor settings hold ARGB integers as text, parsed with CInt. This
    ''' runs from Load, after the constructor's theming, so these assignments overwrite colours set
    ''' earlier on the same controls.
    ''' </summary>
    Sub FillColor()
        Label16.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Exit.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_SearchInvoice.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        btn_Keyboard.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))

        Label16.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Exit.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_SearchInvoice.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))

        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black

        gv_DetailsInvoice.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        gv_DetailsInvoice.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        gv_DetailsInvoice.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_DetailsInvoice.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Loads users and inserts a placeholder row with ID -1 at position 0, which the combo selects
    ''' first. -1 is also the default FillMasterInvoice uses for these filter parameters. The row
    ''' count check is always true after the insert. Binding DataSource raises SelectedIndexChanged,
    ''' which runs a search.
    ''' </summary>
    Sub FillUsers()
        Dim Obj_DA_Users As New DA_Users
        Try
            Dim dt = DA_Users.GetAllUsers()
            Dim dtrow As DataRow : dtrow = dt.NewRow()
            If LanguageID = Languages.Arabic Then
                dtrow("UserName") = UiText.T("اختر")
            Else
                dtrow("UserName") = "Select"
            End If
            dtrow("ID") = "-1"
            dt.Rows.InsertAt(dtrow, 0)
            If dt.Rows.Count > 0 Then
                Cmb_Users.ValueMember = "ID"
                Cmb_Users.DisplayMember = "UserName"
                Cmb_Users.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsers", ex)
        End Try
    End Sub

    Sub FillBranches()
        Dim Obj_DA_Branches As New DA_Branches
        Try
            ' The table comes from LookupCache under the key Branches, loaded through SelectAll
            ' when needed, with 300 passed as the cache argument. The placeholder row is added to
            ' the table returned.
            Dim dt = LookupCache.GetTable("Branches", Function() Obj_DA_Branches.SelectAll(), 300)
            Dim dtrow As DataRow : dtrow = dt.NewRow()
            If LanguageID = Languages.Arabic Then
                dtrow("ArName") = UiText.T("اختر")
            Else
                dtrow("ArName") = "Select"
            End If
            dtrow("ID") = "-1"
            dt.Rows.InsertAt(dtrow, 0)
            If dt.Rows.Count > 0 Then
                Cmb_Branch.ValueMember = "ID"
                Cmb_Branch.DisplayMember = "ArName"
                Cmb_Branch.DataSource = dt
                ' Branch scoping is applied only after the combo is bound, since it acts on the
                ' bound list.
                AppSession.ApplyBranchScope(Cmb_Branch)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub
    Sub FillWarehouses()
        Dim Obj_DA_Warehouse As New DA_Store
        Try
            Dim dt = LookupCache.GetTable("Stores", Function() Obj_DA_Warehouse.SelectAll(), 300)
            Dim dtrow As DataRow : dtrow = dt.NewRow()
            If LanguageID = Languages.Arabic Then
                dtrow("StoreName") = UiText.T("اختر")
            Else
                dtrow("StoreName") = "Select"
            End If
            dtrow("ID") = "-1"
            dt.Rows.InsertAt(dtrow, 0)
            If dt.Rows.Count > 0 Then
                Cmb_Warehouse.ValueMember = "ID"
                Cmb_Warehouse.DisplayMember = "StoreName"
                Cmb_Warehouse.DataSource = dt
                ' Store scoping follows binding, the same as for branches.
                AppSession.ApplyStoreScope(Cmb_Warehouse)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    Sub FillPoints()
        Dim Obj_DA_Points As New DA_Points
        Try
            Dim dt = LookupCache.GetTable("Points", Function() Obj_DA_Points.GetPOints(), 300)
            Dim dtrow As DataRow : dtrow = dt.NewRow()
            If LanguageID = Languages.Arabic Then
                dtrow("PointName") = UiText.T("اختر")
            Else
                dtrow("PointName") = "Select"
            End If
            dtrow("ID") = "-1"
            dt.Rows.InsertAt(dtrow, 0)
            If dt.Rows.Count > 0 Then
                Cmb_PointNo.ValueMember = "ID"
                Cmb_PointNo.DisplayMember = "PointName"
                Cmb_PointNo.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the document types returned by ClassicScreenTypes, with ID as the value and Name as
    ''' the display. No placeholder row is added here.
    ''' </summary>
    Function CreatDtTrans()
        Dim dtrow As DataTable = PurchaseDocTypeInfo.ToTable(PurchaseDocTypeInfo.ClassicScreenTypes())
        Cmb_Traans.ValueMember = "ID"
        Cmb_Traans.DisplayMember = "Name"
        Cmb_Traans.DataSource = dtrow
        Return dtrow
    End Function

    Sub FillItemsGroup()
        Dim Obj_DA_GroubItems As New DA_GroupItems
        Try
            Dim dt = Obj_DA_GroubItems.GetItemsGroupIsActive()
            Dim dtrow As DataRow : dtrow = dt.NewRow()
            If LanguageID = Languages.Arabic Then
                dtrow("ItemsGroupName") = UiText.T("اختر")
            Else
                dtrow("ItemsGroupName") = "Select"
            End If
            dtrow("ID") = "-1"
            dt.Rows.InsertAt(dtrow, 0)
            If dt.Rows.Count > 0 Then
                Cmb_ProductsGroup.ValueMember = "ID"
                Cmb_ProductsGroup.DisplayMember = "ItemsGroupName"
                Cmb_ProductsGroup.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillItemsGroup", ex)
        End Try
    End Sub

    Sub FillSuppliersGroup()
        Dim Obj_DA_SuppliersGroup As New DA_SuppliersGroup
        Try
            Dim dt = Obj_DA_SuppliersGroup.GetSuppliersGroupIsActive()
            Dim dtrow As DataRow : dtrow = dt.NewRow()
            If LanguageID = Languages.Arabic Then
                dtrow("SuppliersGroupName") = UiText.T("اختر")
            Else
                dtrow("SuppliersGroupName") = "Select"
            End If
            dtrow("ID") = "-1"
            dt.Rows.InsertAt(dtrow, 0)
            If dt.Rows.Count > 0 Then
                Cmb_GroupID.ValueMember = "ID"
                Cmb_GroupID.DisplayMember = "SuppliersGroupName"
                Cmb_GroupID.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    Sub FillSupplier()
        Try
            ' The supplier combo's binding is left to SupplierCombo; failures are logged.
            SupplierCombo.Bind(Cmb_Suppliers, True)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillSupplier", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Colours first, then each lookup combo, then branch scoping across the branch, point, store
    ''' and user combos, then one explicit search with the values now selected. Each bind may
    ''' already have run a search through the SelectedIndexChanged handler.
    ''' </summary>
    Private Sub Frm_PurchaseRep_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        FillColor()
        FillSupplier()
        FillSuppliersGroup()
        CreatDtTrans()
        FillUsers()
        FillBranches()
        FillWarehouses()
        FillPoints()
        FillItemsGroup()
        AppSession.ScopeToBranch(Cmb_Branch, Cmb_PointNo, Cmb_Warehouse, Cmb_Users)
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, MTxt_FromTime.Text, MTxt_ToTime.Text, Txt_Barcode.Text.Trim, Txt_FromInvoice.Text.Trim, Txt_ToInvoice.Text.Trim, Txt_SuppIUnvoiceNo.Text.Trim,
                          Cmb_ProductsGroup.SelectedValue, Cmb_PointNo.SelectedValue, Cmb_Suppliers.SelectedValue, Cmb_Branch.SelectedValue, Cmb_Warehouse.SelectedValue, Cmb_Users.SelectedValue, Txt_ProductName.Text.Trim, Cmb_Traans.SelectedValue, RB_InvoiceWithoutTax.Checked, RB_InvoiceWithTax.Checked)
    End Sub
    ''' <summary>
    ''' Builds the criteria from its arguments and runs the invoice search. It binds the result to
    ''' gv_data and fills the count, value and cost labels. A start later than the end shows a
    ''' warning and returns without touching the grid. The Object parameters are passed on as given,
    ''' apart from Branch.
    ''' </summary>
    Sub FillMasterInvoice(ByVal FromDate As Object, ByVal ToDate As Object, Optional ByVal FromTime As Object = "00:00:00", Optional ByVal ToTime As Object = "23:59:00", _
                          Optional ByVal BarcodeNo As Object = "", Optional ByVal FromInvoice As Object = "", Optional ByVal ToInvoice As Object = "", Optional ByVal SuppInvoiceNumber As Object = "", Optional ByVal GroupItem As Object = -1, Optional ByVal SalePoint As Object = -1, Optional ByVal SupplierName As Object = -1, Optional ByVal Branch As Object = -1, Optional ByVal Store As Object = -1, Optional ByVal CasherName As Object = -1, Optional ByVal ProductName As Object = "", Optional ByVal Transaction As Object = -1, Optional ByVal withoutTaxBills As Object = False, Optional ByVal TaxBills As Object = False)
        Dim Obj_BR_MasterPurchase As New BR_MasterPurchase
        Dim obj_DA_MasterPurchase As New DA_MasterPurchase
        ' The start joins FromDate with FromTime, and the end uses CombineEnd to join ToDate with
        ' ToTime.
        If DateTimeText.Combine(FromDate, CStr(FromTime)) > DateTimeText.CombineEnd(ToDate, CStr(ToTime)) Then
            MessageBox.Show(Me, UiText.T("«من تاريخ/وقت» بعد «إلى تاريخ/وقت». صحّح الفترة ثم اعرض."),
                            Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning,
                            MessageBoxDefaultButton.Button1, UiText.MsgRtl)
            Exit Sub
        End If
        Try
            Obj_BR_MasterPurchase.FromDate = DateTimeText.Combine(FromDate, CStr(FromTime))
            Obj_BR_MasterPurchase.ToDate = DateTimeText.CombineEnd(ToDate, CStr(ToTime))
            Obj_BR_MasterPurchase.PointNo = SalePoint
            Obj_BR_MasterPurchase.SupplierID = SupplierName
            ' Branch is converted with ToInt, using -1 when conversion fails, and then passed
            ' through DocScope.PlainBranch.
            Obj_BR_MasterPurchase.BranchID = DocScope.PlainBranch(ToInt(Branch, -1))
            Obj_BR_MasterPurchase.StoreID = Store
            Obj_BR_MasterPurchase.UserID = CasherName
            ' The multi-select lists go on after the single-value IDs.
            ApplyFilterLists(Obj_BR_MasterPurchase)


            ' Without-tax maps to 1 and with-tax to 2. If neither radio is checked, InvoiceWithTax
            ' keeps the value it has on a new BR_MasterPurchase. Without-tax is tested first.
            If withoutTaxBills = True Then
                Obj_BR_MasterPurchase.InvoiceWithTax = 1

            ElseIf TaxBills = True Then
                Obj_BR_MasterPurchase.InvoiceWithTax = 2

            End If
            Obj_BR_MasterPurchase.BarcodeNo = BarcodeNo
            Obj_BR_MasterPurchase.SupplierInvoiceNumber = SuppInvoiceNumber
            Obj_BR_MasterPurchase.PurchaseTypeID = Transaction
            Obj_BR_MasterPurchase.FromInvoice = FromInvoice
            Obj_BR_MasterPurchase.ToInvoice = ToInvoice
            Obj_BR_MasterPurchase.GroupItem = GroupItem
            Obj_BR_MasterPurchase.ProductName = ProductName
            ' Read straight from the combo rather than from a parameter.
            Obj_BR_MasterPurchase.GroupID = Cmb_GroupID.SelectedValue
            Dim Dt = obj_DA_MasterPurchase.GetInvoiceBySearch(Obj_BR_MasterPurchase)
            ' Assigning DataSource raises DataSourceChanged, which loads the first invoice's
            ' details before the totals below are filled.
            gv_data.DataSource = Dt
            If gv_data.Rows.Count > 0 Then
                Lbl_InvCont.Text = gv_data.Rows.Count
                ' Summing with the view's RowFilter matches the rows the view exposes; the count
                ' comes from the grid's rows.
                lbl_TotalInv.Text = Format(Dt.Compute("SUM(TotalValue)", Dt.DefaultView.RowFilter), "N3")
                ' Cost comes from a second query with the same criteria, read from the first row
                ' of its result.
                Dim dt_CostValue = obj_DA_MasterPurchase.GetCostValue(Obj_BR_MasterPurchase)
                lbl_TotalCost.Text = Format(dt_CostValue.Rows(0).Item("CostVaue"), "N3")
            Else
                ' An empty result sets all three labels to zero text.
                Lbl_InvCont.Text = "0.000"
                lbl_TotalInv.Text = "0.000"
                lbl_TotalCost.Text = "0.000"
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillGV", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Either date picker reruns the search with every current filter.
    ''' </summary>
    Private Sub Dtp_FromDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Dtp_FromDate.ValueChanged, Dtp_ToDate.ValueChanged
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, MTxt_FromTime.Text, MTxt_ToTime.Text, Txt_Barcode.Text.Trim, Txt_FromInvoice.Text.Trim, Txt_ToInvoice.Text.Trim, Txt_SuppIUnvoiceNo.Text.Trim,
                          Cmb_ProductsGroup.SelectedValue, Cmb_PointNo.SelectedValue, Cmb_Suppliers.SelectedValue, Cmb_Branch.SelectedValue, Cmb_Warehouse.SelectedValue, Cmb_Users.SelectedValue, Txt_ProductName.Text.Trim, Cmb_Traans.SelectedValue, RB_InvoiceWithoutTax.Checked, RB_InvoiceWithTax.Checked)
    End Sub

    ''' <summary>
    ''' One handler serves every filter combo, so any change in selection, including one caused by
    ''' binding, runs a full search.
    ''' </summary>
    Private Sub Cmb_ProductsGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Cmb_GroupID.SelectedIndexChanged,
        Cmb_Users.SelectedIndexChanged, Cmb_Warehouse.SelectedIndexChanged, Cmb_ProductsGroup.SelectedIndexChanged, Cmb_PointNo.SelectedIndexChanged _
        , Cmb_Branch.SelectedIndexChanged, Cmb_Traans.SelectedIndexChanged, Cmb_Suppliers.SelectedIndexChanged
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, MTxt_FromTime.Text, MTxt_ToTime.Text, Txt_Barcode.Text.Trim, Txt_FromInvoice.Text.Trim, Txt_ToInvoice.Text.Trim, Txt_SuppIUnvoiceNo.Text.Trim,
                          Cmb_ProductsGroup.SelectedValue, Cmb_PointNo.SelectedValue, Cmb_Suppliers.SelectedValue, Cmb_Branch.SelectedValue, Cmb_Warehouse.SelectedValue, Cmb_Users.SelectedValue, Txt_ProductName.Text.Trim, Cmb_Traans.SelectedValue,
                          RB_InvoiceWithoutTax.Checked, RB_InvoiceWithTax.Checked)
    End Sub
    ''' <summary>
    ''' Fires on every keystroke in these boxes, so each character typed runs a search.
    ''' </summary>
    Private Sub Txt_ProductName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Txt_ToInvoice.TextChanged, Txt_SuppIUnvoiceNo.TextChanged, Txt_ProductName.TextChanged, Txt_FromInvoice.TextChanged, Txt_Barcode.TextChanged
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, MTxt_FromTime.Text, MTxt_ToTime.Text, Txt_Barcode.Text.Trim, Txt_FromInvoice.Text.Trim, Txt_ToInvoice.Text.Trim, Txt_SuppIUnvoiceNo.Text.Trim,
                          Cmb_ProductsGroup.SelectedValue, Cmb_PointNo.SelectedValue, Cmb_Suppliers.SelectedValue, Cmb_Branch.SelectedValue, Cmb_Warehouse.SelectedValue, Cmb_Users.SelectedValue, Txt_ProductName.Text.Trim, Cmb_Traans.SelectedValue,
                          RB_InvoiceWithoutTax.Checked, RB_InvoiceWithTax.Checked)
    End Sub

    ''' <summary>
    ''' Also called directly by each multi-select's Changed event.
    ''' </summary>
    Private Sub Btn_SearchInvoice_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_SearchInvoice.Click
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, MTxt_FromTime.Text, MTxt_ToTime.Text, Txt_Barcode.Text.Trim, Txt_FromInvoice.Text.Trim, Txt_ToInvoice.Text.Trim, Txt_SuppIUnvoiceNo.Text.Trim,
                          Cmb_ProductsGroup.SelectedValue, Cmb_PointNo.SelectedValue, Cmb_Suppliers.SelectedValue, Cmb_Branch.SelectedValue, Cmb_Warehouse.SelectedValue, Cmb_Users.SelectedValue, Txt_ProductName.Text.Trim, Cmb_Traans.SelectedValue,
                          RB_InvoiceWithoutTax.Checked, RB_InvoiceWithTax.Checked)
    End Sub

    ''' <summary>
    ''' Both radios raise CheckedChanged when the selection switches, so one click can run two
    ''' searches.
    ''' </summary>
    Private Sub RB_InvoiceWithoutTax_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RB_InvoiceWithTax.CheckedChanged, RB_InvoiceWithoutTax.CheckedChanged
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, MTxt_FromTime.Text, MTxt_ToTime.Text, Txt_Barcode.Text.Trim, Txt_FromInvoice.Text.Trim, Txt_ToInvoice.Text.Trim, Txt_SuppIUnvoiceNo.Text.Trim,
                          Cmb_ProductsGroup.SelectedValue, Cmb_PointNo.SelectedValue, Cmb_Suppliers.SelectedValue, Cmb_Branch.SelectedValue, Cmb_Warehouse.SelectedValue, Cmb_Users.SelectedValue, Txt_ProductName.Text.Trim, Cmb_Traans.SelectedValue,
                          RB_InvoiceWithoutTax.Checked, RB_InvoiceWithTax.Checked)
    End Sub
    ''' <summary>
    ''' Loads the lines of one invoice into gv_DetailsInvoice. AutoGenerateColumns is off, so only
    ''' the columns defined on the grid are shown. Callers pass 0 or -1 when gv_data has no rows.
    ''' Errors are logged.
    ''' </summary>
    Sub SearchDetails(ByVal InvoiceNo As Object)
        Obj_BR_DetailsPurchase = New BR_DetailsPurchase
        Obj_DA_DetailsPurchase = New DA_DetailsPurchase
        Try
            Obj_BR_DetailsPurchase.SInvoiceID = InvoiceNo
            Dim dt = Obj_DA_DetailsPurchase.SelectBySInvoiceID(Obj_BR_DetailsPurchase)
            gv_DetailsInvoice.AutoGenerateColumns = False
            gv_DetailsInvoice.DataSource = dt
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub

    ''' <summary>
    ''' After every rebind the details follow the first invoice, read from its Col_InvoiceID cell,
    ''' or ID 0 when the result is empty.
    ''' </summary>
    Private Sub gv_data_DataSourceChanged(ByVal sender As Object, ByVal e As EventArgs) Handles gv_data.DataSourceChanged
        If gv_data.Rows.Count > 0 Then
            SearchDetails(gv_data.Rows(0).Cells("Col_InvoiceID").Value)
        Else
            SearchDetails(0)
        End If
    End Sub

    ''' <summary>
    ''' GridGuard filters out clicks that are not on data rows. Otherwise the clicked row's invoice
    ''' ID loads its details, and -1 is sent when the grid is empty.
    ''' </summary>
    Private Sub gv_data_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Try
            If gv_data.Rows.Count > 0 Then
                If Not e.RowIndex = -1 Then
                    SearchDetails(gv_data.Rows(e.RowIndex).Cells("Col_InvoiceID").Value)
                End If
            Else
                SearchDetails(-1)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "gv_Data_CellClick", ex)
        End Try
    End Sub

    Private Sub Btn_Exit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Exit.Click
        Me.Close()
    End Sub

    Private Sub Btn_CloseSol_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hides the on-screen keyboard and then shows it again.
    ''' </summary>
    Private Sub btn_Keyboard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Keyboard.Click
        Keyboard_Hide()
        Keyboard_Show()
    End Sub

End Class
