' Extends the purchase invoice form with a purchase-order panel and a modern visual skin. On load
' the panel is built inside GB_Items and filled with open orders; on first show, an invoice given
' by PreloadInvoiceID is loaded and an order given by PreselectPurchaseOrderID is selected.
' Choosing an order fetches its progress rows, shows ordered, received, invoiced and remaining
' quantities in a grid, and refills the invoice lines with what is still left to invoice. After a
' save, LinkInvoiceToSelectedOrder ties the saved invoice to that order and reloads the list. The
' _poLoading flag stops list rebinding from triggering a refill, and _purchaseDesignApplied keeps
' the skin from being applied twice.
Partial Public Class Frm_Purchase
    Inherits PointOfSale_System.Frm_Design


    ''' <summary>
    ''' The panel is built before the list is filled because LoadOpenPurchaseOrders binds into
    ''' _poCombo and may hide _poPanel. Any failure hides the panel, so the invoice form still works
    ''' without order support.
    ''' </summary>
    Private Sub Procurement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            BuildPurchaseOrderPanel()
            LoadOpenPurchaseOrders()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Procurement_Load", ex)
            _poPanel.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Shown fires after Load, so the panel and order list already exist here. The invoice is
    ''' loaded first and the order is selected second, because selecting an order may replace the
    ''' lines the invoice just loaded.
    ''' </summary>
    Private Sub Procurement_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            If PreloadInvoiceID > 0 Then LoadExistingInvoice(PreloadInvoiceID)
            If PreselectPurchaseOrderID > 0 Then SelectPurchaseOrder(PreselectPurchaseOrderID)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Procurement_Shown", ex.ToString())
            MessageBox.Show(UiText.T("تعذّر تحميل الفاتورة.") & vbCrLf & ex.Message, UiText.T("خطأ"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' The combo is bound to a DataTable, so each item is a DataRowView whose "ID" is compared with
    ''' poId. If the panel was hidden (no open orders, or the build failed), nothing is searched. If
    ''' the order is not in the open list, only the hint turns to a warning, and the selection stays
    ''' as it was.
    ''' </summary>
    Private Sub SelectPurchaseOrder(poId As Integer)
        If Not _poPanel.Visible Then Exit Sub
        For i As Integer = 0 To _poCombo.Items.Count - 1
            Dim rowView = TryCast(_poCombo.Items(i), DataRowView)
            If rowView Is Nothing Then Continue For
            If Convert.ToInt32(rowView("ID")) = poId Then
                _poCombo.SelectedIndex = i
                Exit Sub
            End If
        Next
        _poHint.ForeColor = ModernTheme.Warning
        _poHint.Text = UiText.T("أمر الشراء المطلوب ليس ضمن الأوامر المفتوحة للفوترة")
    End Sub

    ''' <summary>
    ''' Fills the header controls from the stored invoice header, reloads its lines through Search
    ''' keyed by the invoice number, recomputes totals, and switches the form into update mode with
    ''' the delete button shown. A missing invoice only shows a warning and leaves the form
    ''' unchanged.
    ''' </summary>
    Private Sub LoadExistingInvoice(invoiceId As Integer)
        Dim row As DataRow = FindInvoiceRow(invoiceId)
        If row Is Nothing Then
            MessageBox.Show(UiText.T("تعذّر العثور على الفاتورة رقم ") & invoiceId.ToString() & ".", UiText.T("تنبيه"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' SafeInt turns DBNull or unconvertible values into -1, so a bad column never throws here.
        Cmb_PointNo.SelectedValue = SafeInt(row("PointNo"))
        Cmb_Supplier.SelectedValue = SafeInt(row("SupplierID"))
        Cmb_Users.SelectedValue = SafeInt(row("UserID"))
        Cmb_Branch.SelectedValue = SafeInt(row("BranchID"))
        Cmb_Warehouse.SelectedValue = SafeInt(row("StoreID"))
        Cmb_CurrancyID.SelectedValue = SafeInt(row("CurrancyID"))

        ' A null date leaves the picker's current value in place rather than failing.
        If Not IsDBNull(row("InvoiceDate")) Then Dtp_Date.Value = Convert.ToDateTime(row("InvoiceDate"))
        Txt_SupplierInvoiceNumber.Text = If(IsDBNull(row("SupplierInvoiceNumber")), "", Convert.ToString(row("SupplierInvoiceNumber")))
        Lbl_ٍSupplierInvoiceNo.Text = invoiceId.ToString()

        ' The label must hold the id before Search runs, since Search receives its trimmed text.
        Search(Lbl_ٍSupplierInvoiceNo.Text.Trim())
        SumTotal()

        If SafeInt(row("InvoiceWithTax")) = 1 Then
            RB_InvoiceWithoutTax.Checked = True
        Else
            RB_InvoiceWithTax.Checked = True
        End If

        btn_DeleteInvoice.Visible = True
        IsUpdate = True
    End Sub

    ''' <summary>
    ''' Returns the first header row, or Nothing when the data layer returns no table or an empty
    ''' one.
    ''' </summary>
    Private Function FindInvoiceRow(invoiceId As Integer) As DataRow
        Dim da As New DA_POS.DA_MasterPurchase()
        Dim dt As DataTable = da.GetInvoiceHeader(invoiceId, 1)
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

    ''' <summary>
    ''' Returns -1 for Nothing, DBNull or any value Convert.ToInt32 rejects. For example, "abc"
    ''' gives -1 and 7.0 gives 7.
    ''' </summary>
    Private Shared Function SafeInt(value As Object) As Integer
        If value Is Nothing OrElse IsDBNull(value) Then Return -1
        Try
            Return Convert.ToInt32(value)
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' The panel starts with height 0, so it takes no space until ShowProgress sets its height to
    ''' 240. Child order matters for docking: the grid is added before barHost, so barHost (higher
    ''' index) docks first at the top and the grid fills what remains.
    ''' </summary>
    Private Sub BuildPurchaseOrderPanel()
        _poPanel.Dock = DockStyle.Bottom
        _poPanel.Height = 0
        _poPanel.BackColor = ModernTheme.Surface
        _poPanel.Visible = True

        Dim barHost As New Panel() With {
            .Dock = DockStyle.Top, .Height = 44, .BackColor = ModernTheme.SurfaceAlt}
        Dim poLbl As New Label() With {
            .Text = UiText.T("أمر الشراء:"), .Font = ModernTheme.BodyBoldFont,
            .ForeColor = ModernTheme.TextPrimary, .AutoSize = False,
            .Size = New Size(90, 26), .Location = New Point(12, 10), .TextAlign = ContentAlignment.MiddleRight}
        _poCombo.DropDownStyle = ComboBoxStyle.DropDownList
        _poCombo.Font = ModernTheme.BodyFont
        _poCombo.Size = New Size(340, 26)
        _poCombo.Location = New Point(108, 9)
        ' The handler is attached once here. Later rebinding is kept from reacting by the
        ' _poLoading flag.
        AddHandler _poCombo.SelectedIndexChanged, AddressOf OnPurchaseOrderSelected
        _poHint.Text = UiText.T("اختر أمر شراء لتعبئة البنود تلقائياً ومعرفة المتبقّي")
        _poHint.Font = ModernTheme.CaptionFont
        _poHint.ForeColor = ModernTheme.TextSecondary
        _poHint.AutoSize = False
        _poHint.Size = New Size(420, 26)
        _poHint.Location = New Point(460, 10)
        _poHint.TextAlign = ContentAlignment.MiddleRight

        barHost.Controls.AddRange(New Control() {poLbl, _poCombo, _poHint})

        _poGrid.Dock = DockStyle.Fill
        _poGrid.AllowUserToAddRows = False
        _poGrid.AllowUserToDeleteRows = False
        _poGrid.ReadOnly = True
        _poGrid.MultiSelect = False
        _poGrid.RowHeadersVisible = False
        _poGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ModernSkin.SkinGrid(_poGrid)
        _poGrid.RowTemplate.Height = 30

        _poPanel.Controls.Add(_poGrid)
        _poPanel.Controls.Add(barHost)
        ' At the foot of the items side: added last there, it docks before the item tiles, which fill
        ' the rest. On the form it docked after the lines box (Fill) and covered the invoice's lines.
        GB_Items.Controls.Add(_poPanel)
        ModernRtl.Apply(_poPanel, PublicVariables.LanguageID = Languages.Arabic)
    End Sub

    ''' <summary>
    ''' Builds a two-column (ID, Caption) table with a "no order" entry (ID -1) first, then one
    ''' entry per listed document whose DocStatus is 2, 6, 7 or 8. A null DocStatus counts as 0 and
    ''' is skipped.
    ''' </summary>
    Private Sub LoadOpenPurchaseOrders()
        Dim da As New DA_POS.DA_PurchaseDocument()
        Dim open As DataTable = da.List(6, AppSession.BranchFilter)

        Dim dt As New DataTable()
        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("Caption", GetType(String))
        dt.Rows.Add(-1, UiText.T("— بلا أمر شراء —"))
        If open IsNot Nothing Then
            For Each row As DataRow In open.Rows
                Dim st As Integer = 0
                If Not IsDBNull(row("DocStatus")) Then st = Convert.ToInt32(row("DocStatus"))
                If Not (st = 2 OrElse st = 6 OrElse
                   st = 7 OrElse st = 8) Then Continue For
                Dim invoiceId As Integer = Convert.ToInt32(row("InvoiceID"))
                Dim supName As String = If(IsDBNull(row("SupplierName")), "", Convert.ToString(row("SupplierName")))
                Dim total As Double = If(IsDBNull(row("TotalValue")), 0, Convert.ToDouble(row("TotalValue")))
                ' The caption joins the formatted order number, supplier, total and status label
                ' with bullets. The total uses N2, so 1234.5 shows as 1,234.50 under an English
                ' culture.
                dt.Rows.Add(invoiceId, PurchaseDocTypeInfo.FormatNumber(PurchaseDocType.PurchaseOrder, invoiceId) _
                            & "   •   " & supName & "   •   " & total.ToString("N2") _
                            & "   •   " & DocStatusInfo.Label(CType(st, DocStatus)))
            Next
        End If

        ' Setting DataSource and SelectFirst raise SelectedIndexChanged; the flag makes
        ' OnPurchaseOrderSelected ignore those events, so rebinding never triggers a line refill
        ' or its overwrite prompt.
        _poLoading = True
        _poCombo.ValueMember = "ID"
        _poCombo.DisplayMember = "Caption"
        _poCombo.DataSource = dt
        SafeUI.SelectFirst(_poCombo)
        _poLoading = False

        ' Only the "no order" entry means nothing can be invoiced, so the panel is hidden.
        ' SelectPurchaseOrder then exits early.
        If dt.Rows.Count <= 1 Then _poPanel.Visible = False
    End Sub

    ''' <summary>
    ''' Selecting the "no order" entry (ID -1) collapses the panel back to height 0. A real order
    ''' loads its progress, shows it, then refills the invoice lines from the same table. An
    ''' unreadable SelectedValue is ignored silently.
    ''' </summary>
    Private Sub OnPurchaseOrderSelected(sender As Object, e As EventArgs)
        If _poLoading Then Exit Sub
        Dim poId As Integer = -1
        Try
            If _poCombo.SelectedValue IsNot Nothing Then poId = Convert.ToInt32(_poCombo.SelectedValue)
        Catch ex As Exception
            Exit Sub
        End Try

        If poId <= 0 Then
            _poPanel.Height = 0
            Exit Sub
        End If

        Try
            Dim dao As New DA_POS.DA_PurchaseDocument()
            Dim progress As DataTable = dao.Progress(poId, 6)
            ShowProgress(progress)
            FillInvoiceLines(progress)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "OnPurchaseOrderSelected", ex)
            MessageBox.Show(UiText.T("تعذّر قراءة بنود أمر الشراء.") & vbCrLf & ex.Message, UiText.T("تنبيه"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Columns are defined by hand with AutoGenerateColumns off, so only these six fields appear,
    ''' whatever else the progress table carries. Fill weights 16/30/13/13/13/15 split the width.
    ''' </summary>
    Private Sub ShowProgress(progress As DataTable)
        _poGrid.DataSource = Nothing
        _poGrid.Columns.Clear()
        _poGrid.AutoGenerateColumns = False

        AddProgressColumn("ProductBarcode", UiText.T("الباركود"), 16)
        AddProgressColumn("ProductName", UiText.T("الصنف"), 30)
        AddProgressColumn("OrderedQty", UiText.T("المطلوب"), 13)
        AddProgressColumn("ReceivedQty", UiText.T("المستلم"), 13)
        AddProgressColumn("InvoicedQty", UiText.T("المفوتر"), 13)
        AddProgressColumn("Remaining", UiText.T("المتبقّي"), 15)

        ' When the data layer gives no Remaining, it is computed as ordered minus invoiced. For
        ' example, 10 ordered and 4 invoiced gives 6, and received quantity plays no part. This
        ' must happen before binding so the Remaining column finds its data.
        If Not progress.Columns.Contains("Remaining") Then
            progress.Columns.Add("Remaining", GetType(Double))
            For Each r As DataRow In progress.Rows
                Dim orderedQty As Double = SafeDouble(r("OrderedQty"))
                Dim invoicedQty As Double = SafeDouble(r("InvoicedQty"))
                r("Remaining") = orderedQty - invoicedQty
            Next
        End If
        _poGrid.DataSource = progress
        ' Raising the height reveals the grid that BuildPurchaseOrderPanel left at height 0.
        _poPanel.Height = 240
    End Sub

    ''' <summary>
    ''' Column names are prefixed "PoCol_" to keep them apart from the invoice grid's "Col_" names.
    ''' The Remaining column alone gets bold, info-coloured text on an alternate background.
    ''' </summary>
    Private Sub AddProgressColumn(field As String, header As String, weight As Integer)
        Dim col As New DataGridViewTextBoxColumn()
        col.Name = "PoCol_" & field
        col.DataPropertyName = field
        col.HeaderText = header
        col.FillWeight = weight
        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        If field = "Remaining" Then
            col.DefaultCellStyle.Font = ModernTheme.BodyBoldFont
            col.DefaultCellStyle.ForeColor = ModernTheme.Info
            col.DefaultCellStyle.BackColor = ModernTheme.SurfaceAlt
        End If
        _poGrid.Columns.Add(col)
    End Sub

    ''' <summary>
    ''' Lines already holding a barcode trigger a Yes/No prompt; any answer but Yes leaves the
    ''' invoice untouched. Rows marked IsNewRow are ignored when checking for content.
    ''' </summary>
    Private Sub FillInvoiceLines(progress As DataTable)
        If progress Is Nothing OrElse progress.Rows.Count = 0 Then Exit Sub

        Dim hasContent As Boolean = False
        For Each r As DataGridViewRow In gv_data.Rows
            If r.IsNewRow Then Continue For
            If Not IsNothing(r.Cells("Col_ProductBarcode").Value) AndAlso
               Convert.ToString(r.Cells("Col_ProductBarcode").Value).Trim().Length > 0 Then
                hasContent = True
                Exit For
            End If
        Next

        If hasContent Then
            If MessageBox.Show(UiText.T("سيُستبدل محتوى الفاتورة ببنود أمر الشراء. هل تريد المتابعة؟"), UiText.T("تأكيد"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        End If

        Try
            ' The grid is cleared and rebuilt, skipping order lines with nothing left. For
            ' example, 5 ordered and 5 invoiced gives 0, so that line is skipped.
            gv_data.Rows.Clear()
            For Each r As DataRow In progress.Rows
                Dim ordered As Double = SafeDouble(r("OrderedQty"))
                Dim invoiced As Double = SafeDouble(r("InvoicedQty"))
                Dim remaining As Double = ordered - invoiced
                If remaining <= 0 Then Continue For

                ' The line is added as a scanned item is (its tax, group, line number and expiry, which
                ' the save needs), then takes the order's remaining quantity and price.
                FillData(Convert.ToString(r("ProductBarcode")), False)
                ' The check relies on FillData having put the new line at index 0. If that row's
                ' barcode differs (product not found, for instance), the order line is skipped
                ' instead of overwriting another line.
                If gv_data.Rows.Count = 0 OrElse Convert.ToString(gv_data.Rows(0).Cells("Col_ProductBarcode").Value) <> Convert.ToString(r("ProductBarcode")) Then Continue For
                Dim rowIdx As Integer = 0
                gv_data.Rows(rowIdx).Cells("Col_Qty").Value = remaining
                gv_data.Rows(rowIdx).Cells("Col_ItemCost").Value = SafeDouble(r("UnitPrice"))
                ' The line total is rounded to two places. For example, 2.5 × 1.333 = 3.3325,
                ' which becomes 3.33.
                gv_data.Rows(rowIdx).Cells("Col_Total").Value = Math.Round(remaining * SafeDouble(r("UnitPrice")), 2)
            Next
            SumTotal()

            _poHint.ForeColor = ModernTheme.Success
            _poHint.Text = UiText.T("تمّت تعبئة ") & gv_data.Rows.Count.ToString() & UiText.T(" صنفاً بالكميات المتبقّية")
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillInvoiceLines", ex)
            _poHint.ForeColor = ModernTheme.Danger
            _poHint.Text = UiText.T("تعذّرت تعبئة البنود تلقائياً — أدخلها يدوياً")
        End Try
    End Sub

    ''' <summary>
    ''' Runs with the saved invoice's number; it does nothing when no real order is selected or the
    ''' number is not a positive integer. Appending String.Empty turns Nothing into "", so Trim
    ''' cannot throw. Exceptions are only logged, and the user sees nothing.
    ''' </summary>
    Private Sub LinkInvoiceToSelectedOrder(savedNumber As String)
        Try
            If _poCombo Is Nothing OrElse _poCombo.SelectedValue Is Nothing Then Exit Sub
            Dim poId As Integer = Convert.ToInt32(_poCombo.SelectedValue)
            If poId <= 0 Then Exit Sub

            Dim newInvoiceId As Integer
            If Not Integer.TryParse((savedNumber & String.Empty).Trim(), newInvoiceId) Then Exit Sub
            If newInvoiceId <= 0 Then Exit Sub

            Dim dao As New DA_POS.DA_PurchaseDocument()
            Dim res As DataTable = dao.LinkInvoice(newInvoiceId, poId, AppSession.UserID)
            ' Only a first result row with Linked = 1 counts as success. Then the list is
            ' reloaded, which resets the combo to its first entry under _poLoading, so no refill
            ' follows.
            If res IsNot Nothing AndAlso res.Rows.Count > 0 AndAlso
               Not IsDBNull(res.Rows(0)("Linked")) AndAlso
               Convert.ToInt32(res.Rows(0)("Linked")) = 1 Then
                _poHint.ForeColor = ModernTheme.Success
                _poHint.Text = UiText.T("رُبطت الفاتورة بأمر الشراء وحُدّثت الكميات المفوترة")
                LoadOpenPurchaseOrders()
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "LinkInvoiceToSelectedOrder", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors SafeInt but returns 0, so a missing quantity or price counts as zero in the
    ''' remaining and total sums.
    ''' </summary>
    Private Shared Function SafeDouble(value As Object) As Double
        If value Is Nothing OrElse IsDBNull(value) Then Return 0
        Try
            Return Convert.ToDouble(value)
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The resource manager over Frm_SalesPOS's resources is created on first use and kept in a
    ''' shared field for every form instance. A missing key, a non-image value or any error gives
    ''' Nothing.
    ''' </summary>
    Private Shared Function SalesImage(ByVal key As String) As Image
        Try
            If _salesResources Is Nothing Then
                _salesResources = New System.ComponentModel.ComponentResourceManager(GetType(Frm_SalesPOS))
            End If
            Return TryCast(_salesResources.GetObject(key), Image)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Puts the sales-screen image in the button background, zoomed, and clears its text and
    ''' foreground image. If no image is found, the button is still flat-styled.
    ''' </summary>
    Private Sub IconFromSales(ByVal b As Button, ByVal salesKey As String)
        If b Is Nothing Then Exit Sub
        b.Text = String.Empty
        b.Image = Nothing
        Dim img As Image = SalesImage(salesKey)
        If img IsNot Nothing Then
            b.BackgroundImage = img
            b.BackgroundImageLayout = ImageLayout.Zoom
        End If
        b.FlatStyle = FlatStyle.Flat
        b.FlatAppearance.BorderSize = 1
        b.FlatAppearance.BorderColor = ModernTheme.Border
        b.BackColor = ModernTheme.Surface
        b.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        b.FlatAppearance.MouseDownBackColor = ModernTheme.AccentSoft
        b.Cursor = Cursors.Hand
        ' Removing before adding keeps repeated calls from stacking duplicate handlers;
        ' RemoveHandler on an unregistered delegate does nothing.
        RemoveHandler b.Enter, AddressOf Icon_Focus
        RemoveHandler b.MouseEnter, AddressOf Icon_Focus
        RemoveHandler b.Leave, AddressOf Icon_Blur
        RemoveHandler b.MouseLeave, AddressOf Icon_Blur
        AddHandler b.Enter, AddressOf Icon_Focus
        AddHandler b.MouseEnter, AddressOf Icon_Focus
        AddHandler b.Leave, AddressOf Icon_Blur
        AddHandler b.MouseLeave, AddressOf Icon_Blur
    End Sub

    ''' <summary>
    ''' Focus or hover gives a 2px accent border. Icon_Blur restores the 1px border set in
    ''' IconFromSales.
    ''' </summary>
    Private Sub Icon_Focus(ByVal sender As Object, ByVal e As EventArgs)
        Dim b As Button = TryCast(sender, Button)
        If b Is Nothing Then Exit Sub
        b.FlatAppearance.BorderSize = 2
        b.FlatAppearance.BorderColor = ModernTheme.Accent
    End Sub

    Private Sub Icon_Blur(ByVal sender As Object, ByVal e As EventArgs)
        Dim b As Button = TryCast(sender, Button)
        If b Is Nothing Then Exit Sub
        b.FlatAppearance.BorderSize = 1
        b.FlatAppearance.BorderColor = ModernTheme.Border
    End Sub

    Private Sub Modern_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyPurchaseModernDesign()
    End Sub

    ''' <summary>
    ''' The flag is set before the work starts, so even a partial failure is not retried on a later
    ''' call. The styling steps run in this fixed order inside one suspended layout pass, and errors
    ''' are logged under the form's Name.
    ''' </summary>
    Friend Sub ApplyPurchaseModernDesign()
        If _purchaseDesignApplied Then Exit Sub
        _purchaseDesignApplied = True

        Try
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))
            Me.SuspendLayout()

            Me.BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)
            ModernSkin.Apply(Me)

            StyleContainers()
            StyleGrid()
            StyleTotals()
            StyleItemPanels()
            StyleButtons()
            StyleCalcPad()
            StyleHeaders()
            RelayoutLikeSales()
            BuildHeaderGrid()

            Me.ResumeLayout(True)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ApplyPurchaseModernDesign", ex)
        End Try
    End Sub

    Private Sub StyleContainers()
        Dim boxes() As GroupBox = {GroupBox1, GroupBox2, GroupBox3, GroupBox4,
                                   GB_Items, Gb_Calc, GB_ShortCut}
        For Each gb As GroupBox In boxes
            If gb Is Nothing Then Continue For
            gb.BackColor = ModernTheme.Surface
            gb.ForeColor = ModernTheme.TextSecondary
            gb.Font = ModernTheme.BodyFont
        Next
    End Sub

    ''' <summary>
    ''' The large total gets a dark sidebar background. A caption label is added beside it only when
    ''' it fills its parent.
    ''' </summary>
    Private Sub StyleTotals()
        If Lbl_Total IsNot Nothing Then
            Lbl_Total.BorderStyle = BorderStyle.None
            Lbl_Total.Font = ModernTheme.GetFont(28.0!, FontStyle.Bold)
            Lbl_Total.BackColor = ModernTheme.SidebarTop
            Lbl_Total.ForeColor = Color.White
            Dim totalParent As Control = Lbl_Total.Parent
            If totalParent IsNot Nothing AndAlso Lbl_Total.Dock = DockStyle.Fill Then
                Dim tag As New Label()
                tag.Text = If(PublicVariables.LanguageID = Languages.English, "Total", UiText.T("الإجمالي"))
                tag.Dock = If(Me.RightToLeft = RightToLeft.Yes, DockStyle.Right, DockStyle.Left)
                tag.Width = 96
                tag.TextAlign = ContentAlignment.MiddleCenter
                tag.BackColor = ModernTheme.SidebarTop
                tag.ForeColor = ModernTheme.TextOnDarkMuted
                tag.Font = ModernTheme.GetFont(11.0!, FontStyle.Bold)
                totalParent.Controls.Add(tag)
                ' Giving the caption a higher child index than the filling total makes it dock
                ' first, taking the right edge in right-to-left layout or the left edge otherwise,
                ' while the total fills the rest.
                totalParent.Controls.SetChildIndex(tag, totalParent.Controls.GetChildIndex(Lbl_Total) + 1)
            End If
        End If
        HighlightValue(lbl_ValTotal, ModernTheme.Accent)
        HighlightValue(lbl_ValChange, ModernTheme.Success)

        Dim chips() As Label = {Lbl_Discount, Lbl_Tax, Lbl_ProductsNo}
        For Each chip As Label In chips
            If chip Is Nothing Then Continue For
            chip.BorderStyle = BorderStyle.None
            chip.TextAlign = ContentAlignment.MiddleCenter
            chip.BackColor = ModernTheme.AccentSoft
            chip.ForeColor = ModernTheme.Accent
            chip.Font = ModernTheme.GetFont(13.0!, FontStyle.Bold)
        Next
        Dim captions() As Label = {lbl_TxtTotal, lbl_TxtChange}
        For Each cap As Label In captions
            If cap Is Nothing Then Continue For
            cap.ForeColor = If(IsOnDarkBackground(cap), ModernTheme.TextOnDarkMuted, ModernTheme.TextSecondary)
        Next
    End Sub

    ''' <summary>
    ''' On a dark background the tone is passed through ModernTheme.Tint with 0.55 and the label
    ''' keeps its own back colour. On a light one the tone is used as is and the back colour is made
    ''' transparent.
    ''' </summary>
    Private Sub HighlightValue(lbl As Label, tone As Color)
        If lbl Is Nothing Then Exit Sub
        If IsOnDarkBackground(lbl) Then
            lbl.ForeColor = ModernTheme.Tint(tone, 0.55!)
        Else
            lbl.ForeColor = tone
            lbl.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' A back colour with alpha below 32 is treated as see-through, so the parent's colour is
    ''' judged instead. Luminance under 0.45 counts as dark.
    ''' </summary>
    Private Function IsOnDarkBackground(lbl As Label) As Boolean
        Dim ambient As Color = lbl.BackColor
        If ambient.A < 32 AndAlso lbl.Parent IsNot Nothing Then ambient = lbl.Parent.BackColor
        Return ModernTheme.Luminance(ambient) < 0.45!
    End Function

    Private Sub StyleItemPanels()
        Dim panes() As FlowLayoutPanel = {Pnl_GroupItems, Pnl_Items}
        For Each fp As FlowLayoutPanel In panes
            If fp Is Nothing Then Continue For
            fp.BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(fp)
            AddHandler fp.ControlAdded, AddressOf ItemPanel_ControlAdded
            AddHandler fp.Resize, AddressOf ItemPanel_Resize
        Next
    End Sub

    ''' <summary>
    ''' Every button added to either pane is styled as a card. The second argument is True only for
    ''' the group pane, and both use Pnl_GroupItems_Click.
    ''' </summary>
    Private Sub ItemPanel_ControlAdded(sender As Object, e As ControlEventArgs)
        Dim b As Button = TryCast(e.Control, Button)
        If b Is Nothing Then Exit Sub
        SaleCards.StyleSurface(b)
        SaleCards.Style(b, sender Is Pnl_GroupItems, AddressOf Pnl_GroupItems_Click)
    End Sub

    Private Sub ItemPanel_Resize(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' The form's client width less 12, so a 1024-pixel client gives 1012.
    ''' </summary>
    Private Function ItemsPaneTotal() As Integer
        Return ClientSize.Width - 12
    End Function

End Class
