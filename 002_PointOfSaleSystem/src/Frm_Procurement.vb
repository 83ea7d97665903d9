' Hosts the procurement module in one window: a left sidebar of permission-filtered entries drives
' a content panel that swaps between a dashboard, document lists and other screens. The sidebar
' buttons call SelectNav, which restyles them and hands the key to ShowSection. ShowSection
' disposes whatever list was mounted and builds a fresh one, except the single dashboard panel,
' which is kept in a field and re-added. List builders pass their grid and empty-state panel into
' the Load and Open helpers so each reload or edit refreshes that same view. The dashboard figures
' are fetched on a background thread and applied on the UI thread through Me.Invoke, guarded by
' the _loading flag.
Imports System.Threading

Public Class Frm_Procurement
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LanguageID is set before BuildShell, which reads the language to choose right-to-left
    ''' layout; any stored setting other than 1 gives English. The dashboard query is deferred to
    ''' Load so the window handle exists by the time the worker thread calls Me.Invoke.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then : LanguageID = Languages.Arabic : Else : LanguageID = Languages.English : End If
        BuildShell()
        BuildDashboard()
        ModernRtl.ApplyArabicLogic(Me)
        AddHandler Me.Load, Sub() LoadDashboard()
    End Sub

#Region "Shell and navigation"

    ''' <summary>
    ''' _nav is the sidebar; _navList stacks its rows; _content receives the mounted section.
    ''' _navButtons holds only entry buttons, not separator labels, so SelectNav can restyle every
    ''' entry.
    ''' </summary>
    Private ReadOnly _nav As System.Windows.Forms.Panel = New System.Windows.Forms.Panel()
    Private ReadOnly _navList As System.Windows.Forms.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
    Private ReadOnly _content As System.Windows.Forms.Panel = New System.Windows.Forms.Panel()
    Private ReadOnly _navButtons As List(Of System.Windows.Forms.Button) = New List(Of System.Windows.Forms.Button)()

    ''' <summary>
    ''' The Fill control is added to each container before its docked sibling. WinForms then lays
    ''' out the Left and Top sibling first and gives the Fill control the rest. Swapping the Add
    ''' calls would let the Fill control cover the sidebar or the title label.
    ''' </summary>
    Private Sub BuildShell()
        Me.Text = UiText.T("المشتريات")
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MinimumSize = New System.Drawing.Size(1100, 700)
        Me.BackColor = ModernTheme.Canvas

        ' RightToLeftLayout mirrors the whole form for Arabic, so the Left-docked sidebar appears
        ' on the right side of the screen.
        Dim arabic As Boolean = PublicVariables.LanguageID = Languages.Arabic
        Me.RightToLeft = If(arabic, System.Windows.Forms.RightToLeft.Yes, System.Windows.Forms.RightToLeft.No)
        Me.RightToLeftLayout = arabic

        _nav.Dock = System.Windows.Forms.DockStyle.Left
        _nav.Width = 232
        _nav.BackColor = ModernTheme.SidebarTop
        _nav.Padding = New System.Windows.Forms.Padding(0, 16, 0, 0)

        _navList.Dock = System.Windows.Forms.DockStyle.Fill
        _navList.BackColor = ModernTheme.SidebarTop
        ' A single 100% column makes every entry span the full 232-pixel sidebar width.
        _navList.ColumnCount = 1
        _navList.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddRows
        _navList.AutoScroll = True
        _navList.Margin = New System.Windows.Forms.Padding(0)
        _navList.Padding = New System.Windows.Forms.Padding(0)
        _navList.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(
            System.Windows.Forms.SizeType.Percent, 100.0F))
        ' The list copies the form's direction here, and each separator and button copies it again
        ' when it is created.
        _navList.RightToLeft = Me.RightToLeft

        Dim topLabel As New System.Windows.Forms.Label() With {
            .Text = UiText.T("المشتريات"),
            .Font = ModernTheme.GetFont(14, System.Drawing.FontStyle.Bold),
            .ForeColor = ModernTheme.TextOnDark,
            .AutoSize = False,
            .Height = 52,
            .Dock = System.Windows.Forms.DockStyle.Top,
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        }

        _nav.Controls.Add(_navList)
        _nav.Controls.Add(topLabel)

        _content.Dock = System.Windows.Forms.DockStyle.Fill
        _content.BackColor = ModernTheme.Canvas
        _content.Padding = New System.Windows.Forms.Padding(20)
        Me.Controls.Add(_content)
        Me.Controls.Add(_nav)

        ScreenChrome.AddExitButton(Me, Nothing)

        ' Entries are added in display order, each adding one absolute row. AddNav may skip an
        ' entry, but "dashboard" has no screen key, so it is always present. Separators are added
        ' unconditionally, even if every entry under them is hidden.
        AddNav("dashboard", UiText.T("لوحة المعلومات"), "◈")
        AddNav("approvals", UiText.T("موافقاتي"), "✓")
        AddSeparator(UiText.T("دورة المشتريات"))
        AddNav("requests", UiText.T("١ · طلبات الشراء"), "☰")
        AddNav("rfq", UiText.T("٢ · طلب عروض أسعار"), "➤")
        AddNav("quotations", UiText.T("٣ · عروض الموردين"), "✉")
        AddNav("comparison", UiText.T("٤ · المقارنة والترسية"), "⚖")
        AddNav("orders", UiText.T("٥ · أوامر الشراء"), "▣")
        AddNav("receipts", UiText.T("٦ · استلام البضاعة"), "⇩")
        AddNav("invoices", UiText.T("٧ · فاتورة المشتريات"), "▦")
        AddSeparator(UiText.T("بيانات وإعدادات"))
        AddNav("suppliers", UiText.T("الموردون"), "◎")
        AddNav("reports", UiText.T("التقارير"), "▤")
        AddNav("settings", UiText.T("الإعدادات"), "⚙")

        Dim spacer As New System.Windows.Forms.Panel() With {
            .Dock = System.Windows.Forms.DockStyle.Fill,
            .BackColor = System.Drawing.Color.Transparent,
            .Margin = New System.Windows.Forms.Padding(0)
        }
        ' Mono's AutoScroll leaves Dock=Fill children out of the scroll height, so the absolute rows
        ' summed here give the list its scroll height; otherwise the last entries can't be reached.
        _navList.AutoScrollMinSize = New System.Drawing.Size(0, CInt(_navList.RowStyles.Cast(Of System.Windows.Forms.RowStyle)().Sum(Function(r) r.Height)))
        ' The trailing 100% row and its spacer absorb leftover height, so the absolute rows keep
        ' their fixed sizes packed at the top.
        _navList.RowStyles.Add(New System.Windows.Forms.RowStyle(
            System.Windows.Forms.SizeType.Percent, 100.0F))
        _navList.Controls.Add(spacer)

        ' This mounts _dashboard into _content before BuildDashboard has filled it. The
        ' constructor then populates the same panel instance, so nothing needs remounting.
        SelectNav("dashboard")
    End Sub

    ''' <summary>
    ''' Each separator takes a 34-pixel row. The label fills it with bottom alignment and 5 pixels
    ''' of bottom padding, so the caption sits just above the entries it heads.
    ''' </summary>
    Private Sub AddSeparator(ByVal caption As String)
        Dim divider = New System.Windows.Forms.Label()
        divider.Text = caption
        divider.Dock = System.Windows.Forms.DockStyle.Fill
        divider.Margin = New System.Windows.Forms.Padding(0)
        divider.Font = ModernTheme.GetFont(8.25F, System.Drawing.FontStyle.Bold)
        divider.ForeColor = ModernTheme.TextOnDarkMuted
        divider.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        divider.RightToLeft = Me.RightToLeft
        divider.Padding = New System.Windows.Forms.Padding(14, 0, 14, 5)
        _navList.RowStyles.Add(New System.Windows.Forms.RowStyle(
            System.Windows.Forms.SizeType.Absolute, 34))
        _navList.Controls.Add(divider)
    End Sub

    ''' <summary>
    ''' Maps a navigation key to the screen key used for permission checks.
    ''' </summary>
    Private Shared Function NavScreenKey(ByVal key As String) As String
        Select Case key.ToLowerInvariant()
            Case "approvals" : Return "Frm_MyApprovals"
            Case "comparison" : Return "Frm_QuotationComparison"
            Case "invoices" : Return "Frm_Purchase"
            Case "suppliers" : Return "Frm_Suppliers"
            Case "reports" : Return "Frm_ProcurementReports"
            Case "settings" : Return "Frm_ApprovalRules"
            Case "requests", "rfq", "quotations", "orders", "receipts" : Return "Frm_PurchaseRequest"
        End Select
        Return String.Empty
    End Function

    Private Sub AddNav(ByVal key As String, ByVal caption As String, ByVal glyph As String)
        ' Role-based visibility: a sidebar entry is rendered only if the user
        ' has view permission on the target screen.
        Dim screenKey = Frm_Procurement.NavScreenKey(key)
        ' An empty screen key skips the check, so only mapped keys can be hidden.
        If screenKey.Length > 0 AndAlso Not AppPermissions.CanView(screenKey) Then Return

        Dim btn = New System.Windows.Forms.Button()
        btn.Tag = key
        ' The leading spaces and the glyph form a left-aligned icon column inside the flat,
        ' borderless button.
        btn.Text = "   " & glyph & "    " & caption
        btn.Dock = System.Windows.Forms.DockStyle.Fill
        btn.Margin = New System.Windows.Forms.Padding(0)
        btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        btn.FlatAppearance.BorderSize = 0
        btn.BackColor = System.Drawing.Color.Transparent
        btn.ForeColor = ModernTheme.TextOnDarkMuted
        btn.Font = ModernTheme.BodyFont
        btn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        btn.RightToLeft = Me.RightToLeft
        btn.Cursor = System.Windows.Forms.Cursors.Hand
        btn.TabStop = True
        ' Each lambda captures its own key and button. A click always goes through SelectNav, so
        ' highlighting and mounting stay in step.
        AddHandler btn.Click, Sub() SelectNav(key)
        ' Hover only brightens the text of unselected buttons. IsSelected stops hover and leave
        ' from replacing the white text of the highlighted entry.
        AddHandler btn.MouseEnter, Sub()
                                       If Not IsSelected(btn) Then btn.ForeColor = ModernTheme.TextOnDark
                                   End Sub
        AddHandler btn.MouseLeave, Sub()
                                       If Not IsSelected(btn) Then btn.ForeColor = ModernTheme.TextOnDarkMuted
                                   End Sub
        _navButtons.Add(btn)
        _navList.RowStyles.Add(New System.Windows.Forms.RowStyle(
            System.Windows.Forms.SizeType.Absolute, 46))
        _navList.Controls.Add(btn)
    End Sub

    ''' <summary>
    ''' Selection is inferred from BackColor, so this holds only while SelectNav is the one place
    ''' that gives a button a non-transparent background.
    ''' </summary>
    Private Function IsSelected(ByVal btn As System.Windows.Forms.Button) As Boolean
        Return btn.BackColor <> System.Drawing.Color.Transparent
    End Function

    ''' <summary>
    ''' Every button is restyled on each call, so at most one keeps the accent colour. A key with no
    ''' button, for example one hidden by permission, leaves all buttons unhighlighted but is still
    ''' passed to ShowSection.
    ''' </summary>
    Private Sub SelectNav(ByVal key As String)
        For Each btn In _navButtons
            Dim selected As Boolean = String.Equals(Convert.ToString(btn.Tag), key,
                                                    StringComparison.OrdinalIgnoreCase)
            btn.BackColor = If(selected, ModernTheme.Accent, System.Drawing.Color.Transparent)
            btn.ForeColor = If(selected, System.Drawing.Color.White, ModernTheme.TextOnDarkMuted)
            btn.Font = If(selected, ModernTheme.BodyBoldFont, ModernTheme.BodyFont)
        Next
        ShowSection(key)
    End Sub

#End Region

#Region "Content sections"

    ''' <summary>
    ''' Created once, filled by BuildDashboard and never disposed by ShowSection, so its tiles and
    ''' charts survive navigation.
    ''' </summary>
    Private ReadOnly _dashboard As System.Windows.Forms.Panel = New System.Windows.Forms.Panel()

    ''' <summary>
    ''' Keys that open a separate screen end by calling SelectNav("dashboard"). That call re-enters
    ''' this method and remounts the dashboard. For approvals this happens before any clearing. For
    ''' settings, reports and suppliers the content has already been cleared, and the recursive call
    ''' refills it with the dashboard.
    ''' </summary>
    Private Sub ShowSection(ByVal key As String)
        If String.Equals(key, "approvals", StringComparison.OrdinalIgnoreCase) Then
            AppPermissions.ShowGuarded(New Frm_MyApprovals(), Me)
            ' The shell stays mounted underneath; return the highlight to the
            ' dashboard since nothing new was mounted in the content area.
            SelectNav("dashboard")
            Return
        End If

        ' Clear removes controls without disposing them, so lists built earlier are disposed here.
        ' _dashboard is kept in a field and re-added, while lists are rebuilt from scratch on each visit.
        Dim previous(_content.Controls.Count - 1) As System.Windows.Forms.Control
        _content.Controls.CopyTo(previous, 0)
        _content.Controls.Clear()
        ' Disposing the old host also disposes its child grid, table and empty-state panel. Their
        ' lambdas then stop firing for a view that is no longer shown.
        For Each old As System.Windows.Forms.Control In previous
            If old IsNot _dashboard Then old.Dispose()
        Next

        If String.Equals(key, "dashboard", StringComparison.OrdinalIgnoreCase) Then
            _content.Controls.Add(_dashboard)
            ' BringToFront puts the dashboard at the top of the z-order inside _content.
            _dashboard.BringToFront()
            Return
        End If

        ' Document lists (request, rfq, quotation, order, receipt).
        If String.Equals(key, "requests", StringComparison.OrdinalIgnoreCase) Then
            _content.Controls.Add(BuildDocumentList(PurchaseDocType.PurchaseRequest)) : Return
        ElseIf String.Equals(key, "orders", StringComparison.OrdinalIgnoreCase) Then
            _content.Controls.Add(BuildDocumentList(PurchaseDocType.PurchaseOrder)) : Return
        ElseIf String.Equals(key, "receipts", StringComparison.OrdinalIgnoreCase) Then
            _content.Controls.Add(BuildDocumentList(PurchaseDocType.GoodsReceipt)) : Return
        ElseIf String.Equals(key, "rfq", StringComparison.OrdinalIgnoreCase) Then
            _content.Controls.Add(BuildDocumentList(PurchaseDocType.Rfq)) : Return
        ElseIf String.Equals(key, "quotations", StringComparison.OrdinalIgnoreCase) Then
            _content.Controls.Add(BuildDocumentList(PurchaseDocType.SupplierQuotation)) : Return
        End If

        If String.Equals(key, "comparison", StringComparison.OrdinalIgnoreCase) Then
            _content.Controls.Add(BuildComparisonPicker()) : Return
        ElseIf String.Equals(key, "invoices", StringComparison.OrdinalIgnoreCase) Then
            _content.Controls.Add(BuildInvoiceList()) : Return
        ElseIf String.Equals(key, "settings", StringComparison.OrdinalIgnoreCase) Then
            AppPermissions.ShowGuarded(New Frm_ApprovalRules(), Me)
            SelectNav("dashboard") : Return
        ElseIf String.Equals(key, "reports", StringComparison.OrdinalIgnoreCase) Then
            AppPermissions.ShowGuarded(New Frm_ProcurementReports(), Me)
            SelectNav("dashboard") : Return
        ElseIf String.Equals(key, "suppliers", StringComparison.OrdinalIgnoreCase) Then
            ' A failure while constructing or showing the suppliers screen is logged and reported
            ' with a toast. The highlight still returns to the dashboard afterwards.
            Try
                Dim screen As New Frm_Suppliers()
                ShowLegacyScreen(screen, UiText.T("الموردون"))
            Catch ex As Exception
                PublicFunctions.Log_Error(Me.Text, "OpenSuppliers", ex)
                Toast.Error(Me, UiText.T("تعذّر فتح شاشة الموردين."))
            End Try
            SelectNav("dashboard")
            Return
        End If

        ' Every key registered in BuildShell has a branch above, so this fallback only runs for a
        ' key with no matching case.
        _content.Controls.Add(BuildPlaceholder(key))
    End Sub

#End Region

#Region "Document lists (purchase order cycle)"

    ''' <summary>
    ''' The host stacks an action row (Top), the shared table panel (Fill) and a hidden empty-state
    ''' panel. All handlers close over the same grid and emptyState, so new, open and refresh
    ''' actions reload this exact view. grid.Tag is set to the table before the first load, so
    ''' LoadDocuments binds through the panel.
    ''' </summary>
    Private Function BuildDocumentList(ByVal docType As PurchaseDocType) As System.Windows.Forms.Control
        Dim host = New System.Windows.Forms.Panel() With {
            .Dock = System.Windows.Forms.DockStyle.Fill,
            .BackColor = System.Drawing.Color.Transparent
        }

        ' Action row: new-document button plus a row activation handler that
        ' reopens the document.
        Dim actions = New System.Windows.Forms.Panel() With {
            .Dock = System.Windows.Forms.DockStyle.Top,
            .Height = 54,
            .BackColor = System.Drawing.Color.Transparent
        }
        ' The caption joins the type's label to a suffix. The button sits at the left of the
        ' action row.
        Dim newButton = New System.Windows.Forms.Button() With {
            .Text = PurchaseDocTypeInfo.Label(docType) & UiText.T(" جديد"),
            .Size = New System.Drawing.Size(160, 38),
            .Location = New System.Drawing.Point(0, 8),
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat,
            .BackColor = ModernTheme.Accent,
            .ForeColor = System.Drawing.Color.White,
            .Font = ModernTheme.GetFont(10, System.Drawing.FontStyle.Bold),
            .Cursor = System.Windows.Forms.Cursors.Hand
        }
        newButton.FlatAppearance.BorderSize = 0

        ' The shared data-table panel renders the document grid with its filters.
        Dim table As New DataTablePanel()
        ' The key appends the integer value of the document type, so each list type keeps its own
        ' stored table state under a separate key.
        table.StorageKey = "procurement_" & CInt(docType).ToString()
        table.SetFilterFields(BuildFilterFields(docType))
        Dim grid As System.Windows.Forms.DataGridView = table.Grid
        Dim emptyState As New EmptyStatePanel()
        ' Requests, RFQs and supplier quotations all fall to Case Else and share the request glyph
        ' and description.
        Select Case docType
            Case PurchaseDocType.PurchaseOrder
                emptyState.Glyph = "▣"
                emptyState.Description = UiText.T("أوامر الشراء تُنشأ عادةً بتحويل طلب شراء معتمد، ويمكن إنشاؤها مباشرةً أيضاً.")
            Case PurchaseDocType.GoodsReceipt
                emptyState.Glyph = "⇩"
                emptyState.Description = UiText.T("سندات الاستلام تُنشأ من أمر شراء معتمد — افتح الأمر واضغط «تحويل إلى سند استلام».")
            Case Else
                emptyState.Glyph = "☰"
                emptyState.Description = UiText.T("ابدأ بإنشاء طلب شراء — يمرّ بدورة الموافقة ثم يتحوّل إلى أمر شراء.")
        End Select
        emptyState.Title = UiText.T("لا توجد ") & PurchaseDocTypeInfo.Label(docType) & UiText.T(" بعد")
        ' Receipt lists get neither a create button nor an empty-state action. Every other type
        ' gets both, and both open a new document.
        emptyState.ActionText = If(docType = PurchaseDocType.GoodsReceipt, String.Empty,
                                   UiText.T("إنشاء ") & PurchaseDocTypeInfo.Label(docType))
        newButton.Visible = docType <> PurchaseDocType.GoodsReceipt
        emptyState.Visible = False

        ' An id of -1 asks the document screen for a new document of this type. The list is
        ' reloaded once it returns.
        AddHandler newButton.Click, Sub() OpenDocument(-1, docType, grid, emptyState)
        AddHandler emptyState.ActionClicked, Sub() OpenDocument(-1, docType, grid, emptyState)
        AddHandler table.RefreshRequested, Sub() LoadDocuments(docType, grid, emptyState)
        ' The row comes from the table panel's own data, so the raw "InvoiceID" column is read
        ' here, not the grid cell. A conversion failure is logged and the click is ignored.
        AddHandler table.RowActivated,
            Sub(s As Object, row As DataRow)
                Try
                    OpenDocument(Convert.ToInt32(row("InvoiceID")), docType, grid, emptyState)
                Catch ex As Exception
                    PublicFunctions.Log_Error(Me.Text, "OpenFromList", ex)
                End Try
            End Sub

        ' Cell formatting: status chip text with semantic tone, totals with
        ' two decimals and a human date format.
        AddHandler grid.CellFormatting,
            Sub(s As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
                If e.RowIndex < 0 OrElse e.Value Is Nothing OrElse IsDBNull(e.Value) Then Return
                Select Case grid.Columns(e.ColumnIndex).Name
                    Case "Col_DocStatus"
                        Try
                            ' The stored integer is cast to DocStatus, and its glyph, label and
                            ' colour come from DocStatusInfo.
                            Dim st = CType(Convert.ToInt32(e.Value), DocStatus)
                            e.Value = DocStatusInfo.Glyph(st) & "  " & DocStatusInfo.Label(st)
                            e.CellStyle.ForeColor = DocStatusInfo.Tone(st)
                            e.CellStyle.Font = ModernTheme.BodyBoldFont
                            e.FormattingApplied = True
                        Catch
                        End Try
                    Case "Col_TotalValue"
                        Try
                            e.Value = Convert.ToDouble(e.Value).ToString("N2")
                            e.CellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                            e.FormattingApplied = True
                        Catch
                        End Try
                    Case "Col_InvoiceDate", "Col_RequiredDate"
                        Try
                            e.Value = Convert.ToDateTime(e.Value).ToString("yyyy/MM/dd")
                            e.FormattingApplied = True
                        Catch
                        End Try
                End Select
            End Sub

        actions.Controls.Add(newButton)

        ' Only the order list gets this button, placed at x = 170: the 160-pixel new button plus a
        ' 10-pixel gap.
        If docType = PurchaseDocType.PurchaseOrder Then
            Dim invoiceButton = New System.Windows.Forms.Button() With {
                .Text = UiText.T("فوترة الأمر المحدّد"),
                .Size = New System.Drawing.Size(170, 38),
                .Location = New System.Drawing.Point(170, 8),
                .FlatStyle = System.Windows.Forms.FlatStyle.Flat,
                .BackColor = ModernTheme.Surface,
                .ForeColor = ModernTheme.Accent,
                .Font = ModernTheme.GetFont(10, System.Drawing.FontStyle.Bold),
                .Cursor = System.Windows.Forms.Cursors.Hand
            }
            invoiceButton.FlatAppearance.BorderColor = ModernTheme.Accent
            AddHandler invoiceButton.Click,
                Sub()
                    ' CurrentRow is Nothing when the grid has no rows or no current cell, so the
                    ' user is warned and nothing opens.
                    If grid.CurrentRow Is Nothing Then
                        Toast.Warn(Me, UiText.T("اختر أمر شراء أوّلاً."))
                        Return
                    End If
                    Try
                        ' The order id goes in as purchaseOrderId with invoiceId -1, asking for a
                        ' new invoice preselected to that order. Grid and empty panel are passed
                        ' as Nothing, so OpenPurchaseInvoice skips LoadInvoices, and the order
                        ' list is reloaded here instead.
                        OpenPurchaseInvoice(-1, Convert.ToInt32(grid.CurrentRow.Cells("Col_InvoiceID").Value), Nothing, Nothing)
                        LoadDocuments(docType, grid, emptyState)
                    Catch ex As Exception
                        PublicFunctions.Log_Error(Me.Text, "InvoiceFromOrder", ex)
                    End Try
                End Sub
            actions.Controls.Add(invoiceButton)
        End If

        ' The Fill table is added first so the Top action row is laid out before it. The
        ' empty-state panel occupies the same area and is brought to the front when shown.
        host.Controls.Add(table)
        host.Controls.Add(emptyState)
        host.Controls.Add(actions)

        grid.Tag = table
        LoadDocuments(docType, grid, emptyState)
        Return host
    End Function

    ''' <summary>
    ''' Filter fields for a document list. Order, receipt and quotation lists
    ''' filter by supplier; the other lists filter by department and requester.
    ''' </summary>
    Private Shared Function BuildFilterFields(ByVal docType As PurchaseDocType) As List(Of FilterField)
        Dim fields As New List(Of FilterField)()

        Dim statusChoices As New Dictionary(Of Object, String)
        For Each st In {DocStatus.Draft, DocStatus.PendingApproval, DocStatus.Approved,
                        DocStatus.Rejected, DocStatus.Cancelled, DocStatus.Completed,
                        DocStatus.Sent, DocStatus.PartiallyReceived, DocStatus.FullyReceived}
            statusChoices(CInt(st)) = DocStatusInfo.Label(st)
        Next
        fields.Add(New FilterField("DocStatus", UiText.T("الحالة"), FilterField.FieldKind.Choice) With {.Choices = statusChoices})
        fields.Add(New FilterField("InvoiceDate", UiText.T("من تاريخ"), FilterField.FieldKind.Date))

        Dim supplierScoped As Boolean = (docType = PurchaseDocType.PurchaseOrder OrElse
                                         docType = PurchaseDocType.GoodsReceipt OrElse
                                         docType = PurchaseDocType.SupplierQuotation)
        If supplierScoped Then
            fields.Add(New FilterField("SupplierName", UiText.T("المورّد"), FilterField.FieldKind.Text))
        Else
            fields.Add(New FilterField("DepartmentName", UiText.T("القسم"), FilterField.FieldKind.Text))
            fields.Add(New FilterField("RequesterName", UiText.T("الطالب"), FilterField.FieldKind.Text))
        End If

        fields.Add(New FilterField("BranchName", UiText.T("الفرع"), FilterField.FieldKind.Text))
        Return fields
    End Function

    ''' <summary>
    ''' This lists RFQs in a plain DataGridView whose Tag is not a DataTablePanel, so LoadDocuments
    ''' binds it directly and toggles the grid itself. The column layout is the non-order one, with
    ''' department and requester.
    ''' </summary>
    Private Function BuildComparisonPicker() As System.Windows.Forms.Control
        Dim host = New System.Windows.Forms.Panel() With {
            .Dock = System.Windows.Forms.DockStyle.Fill,
            .BackColor = System.Drawing.Color.Transparent
        }
        Dim grid As New System.Windows.Forms.DataGridView() With {
            .Dock = System.Windows.Forms.DockStyle.Fill,
            .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False,
            .ReadOnly = True,
            .MultiSelect = False,
            .RowHeadersVisible = False,
            .SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect,
            .AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        }
        ModernSkin.SkinGrid(grid)
        grid.RowTemplate.Height = 38

        Dim intro As New System.Windows.Forms.Label() With {
            .Dock = System.Windows.Forms.DockStyle.Top,
            .Height = 46,
            .Text = UiText.T("اختر طلب عروض بالنقر المزدوج لعرض مقارنة أسعار مورديه"),
            .Font = ModernTheme.BodyFont,
            .ForeColor = ModernTheme.TextSecondary,
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        }

        Dim emptyState As New EmptyStatePanel()
        emptyState.Glyph = "⚖"
        emptyState.Title = UiText.T("لا توجد طلبات عروض أسعار")
        emptyState.Description = UiText.T("أنشئ طلب عروض من قسم «طلبات عروض الأسعار»، ثم سجّل عروض الموردين عليه.")
        emptyState.ActionText = ""
        emptyState.Visible = False

        AddHandler grid.CellDoubleClick,
            Sub(s As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
                ' Header double-clicks give RowIndex -1 and are ignored.
                If e.RowIndex < 0 Then Return
                Try
                    ' The row's id is the RFQ passed to the comparison screen. The RFQ list is
                    ' reloaded once ShowGuarded returns, so status changes appear.
                    Dim rfqId = Convert.ToInt32(grid.Rows(e.RowIndex).Cells("Col_InvoiceID").Value)
                    AppPermissions.ShowGuarded(New Frm_QuotationComparison(rfqId), Me)
                    LoadDocuments(PurchaseDocType.Rfq, grid, emptyState)
                Catch ex As Exception
                    PublicFunctions.Log_Error(Me.Text, "OpenComparison", ex)
                End Try
            End Sub

        host.Controls.Add(grid)
        host.Controls.Add(emptyState)
        host.Controls.Add(intro)
        LoadDocuments(PurchaseDocType.Rfq, grid, emptyState)
        Return host
    End Function

#End Region

#Region "Purchase invoice list"

    ''' <summary>
    ''' A FlowLayoutPanel places the new button and the hint side by side, with a 10-pixel right
    ''' margin between them. Double-click opens an existing invoice, and the button or empty action
    ''' opens a blank one. Each path reloads the list through OpenPurchaseInvoice.
    ''' </summary>
    Private Function BuildInvoiceList() As System.Windows.Forms.Control
        Dim host = New System.Windows.Forms.Panel() With {
            .Dock = System.Windows.Forms.DockStyle.Fill,
            .BackColor = System.Drawing.Color.Transparent
        }
        Dim actions = New System.Windows.Forms.FlowLayoutPanel() With {
            .Dock = System.Windows.Forms.DockStyle.Top,
            .Height = 54,
            .BackColor = System.Drawing.Color.Transparent,
            .WrapContents = False,
            .Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
        }
        Dim newButton = New System.Windows.Forms.Button() With {
            .Text = UiText.T("فاتورة مشتريات جديدة"),
            .Size = New System.Drawing.Size(190, 38),
            .Margin = New System.Windows.Forms.Padding(0, 0, 10, 0),
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat,
            .BackColor = ModernTheme.Accent,
            .ForeColor = System.Drawing.Color.White,
            .Font = ModernTheme.GetFont(10, System.Drawing.FontStyle.Bold),
            .Cursor = System.Windows.Forms.Cursors.Hand
        }
        newButton.FlatAppearance.BorderSize = 0
        Dim hint As New System.Windows.Forms.Label() With {
            .Text = UiText.T("انقر نقرتين على فاتورة لفتحها  •  الفاتورة تُربط بأمر الشراء من داخل الشاشة"),
            .Font = ModernTheme.CaptionFont,
            .ForeColor = ModernTheme.TextSecondary,
            .AutoSize = False,
            .Size = New System.Drawing.Size(520, 38),
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        }
        actions.Controls.AddRange(New System.Windows.Forms.Control() {newButton, hint})

        Dim grid As New System.Windows.Forms.DataGridView() With {
            .Dock = System.Windows.Forms.DockStyle.Fill,
            .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False,
            .ReadOnly = True,
            .MultiSelect = False,
            .RowHeadersVisible = False,
            .SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect,
            .AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        }
        ModernSkin.SkinGrid(grid)
        grid.RowTemplate.Height = 36

        Dim emptyState As New EmptyStatePanel()
        emptyState.Glyph = "▦"
        emptyState.Title = UiText.T("لا توجد فواتير مشتريات بعد")
        emptyState.Description = UiText.T("الفاتورة آخر خطوة في الدورة — تُنشأ بعد استلام البضاعة، وتُربط بأمر الشراء لتحديث الكميات المفوترة.")
        emptyState.ActionText = UiText.T("فتح شاشة المشتريات")
        emptyState.Visible = False

        ' Both ids are -1: a new invoice with no purchase order preselected.
        AddHandler newButton.Click, Sub() OpenPurchaseInvoice(-1, -1, grid, emptyState)
        AddHandler emptyState.ActionClicked, Sub() OpenPurchaseInvoice(-1, -1, grid, emptyState)
        AddHandler grid.CellDoubleClick,
            Sub(s As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
                If e.RowIndex < 0 Then Return
                Try
                    ' The clicked row's id becomes invoiceId with no order, so the screen preloads
                    ' that invoice.
                    OpenPurchaseInvoice(Convert.ToInt32(grid.Rows(e.RowIndex).Cells("Col_InvoiceID").Value), -1, grid, emptyState)
                Catch ex As Exception
                    PublicFunctions.Log_Error(Me.Text, "OpenInvoiceFromList", ex)
                End Try
            End Sub
        AddHandler grid.CellFormatting,
            Sub(s As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
                If e.RowIndex < 0 OrElse e.Value Is Nothing OrElse IsDBNull(e.Value) Then Return
                Select Case grid.Columns(e.ColumnIndex).Name
                    Case "Col_TotalValue"
                        Try
                            e.Value = Convert.ToDouble(e.Value).ToString("N2")
                            e.CellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                            e.FormattingApplied = True
                        Catch
                        End Try
                    Case "Col_InvoiceDate"
                        Try
                            e.Value = Convert.ToDateTime(e.Value).ToString("yyyy/MM/dd")
                            e.FormattingApplied = True
                        Catch
                        End Try
                End Select
            End Sub

        host.Controls.Add(grid)
        host.Controls.Add(emptyState)
        host.Controls.Add(actions)
        LoadInvoices(grid, emptyState)
        Return host
    End Function

    ''' <summary>
    ''' The data-access List call receives the literal 1 here, where LoadDocuments passes the
    ''' document type's value. Columns are cleared and rebuilt on every load with
    ''' AutoGenerateColumns off, so only these six columns appear regardless of what the query
    ''' returns. On failure the exception message itself is shown in the empty panel.
    ''' </summary>
    Private Sub LoadInvoices(ByVal grid As System.Windows.Forms.DataGridView, ByVal empty As EmptyStatePanel)
        Try
            Dim dt As DataTable = (New DA_POS.DA_PurchaseDocument()).List(1, AppSession.BranchFilter)
            grid.AutoGenerateColumns = False
            grid.Columns.Clear()
            AddListColumn(grid, "InvoiceID", UiText.T("الرقم"), 10)
            AddListColumn(grid, "InvoiceDate", UiText.T("التاريخ"), 15)
            AddListColumn(grid, "SupplierName", UiText.T("المورّد"), 26)
            AddListColumn(grid, "BranchName", UiText.T("الفرع"), 16)
            AddListColumn(grid, "RequesterName", UiText.T("المستخدم"), 18)
            AddListColumn(grid, "TotalValue", UiText.T("القيمة"), 15)
            grid.DataSource = dt
            ' A Nothing table and an empty table are treated alike: the grid is hidden and the
            ' empty state shown.
            Dim hasRows = dt IsNot Nothing AndAlso dt.Rows.Count > 0
            grid.Visible = hasRows
            empty.Visible = Not hasRows
            If Not hasRows Then empty.BringToFront()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "LoadInvoices", ex)
            grid.Visible = False
            empty.Title = UiText.T("تعذّر تحميل الفواتير")
            empty.Description = ex.Message
            empty.Visible = True
            empty.BringToFront()
        End Try
    End Sub

    ''' <summary>
    ''' Preload properties are set before GuardOpen. If the guard refuses, the unshown screen is
    ''' disposed. Permissions are applied once now and again on Shown, after the screen's own load
    ''' handlers have run, so they take effect over the screen's state at that point. The list is
    ''' reloaded even when opening failed, as long as a grid was supplied.
    ''' </summary>
    Private Sub OpenPurchaseInvoice(ByVal invoiceId As Integer, ByVal purchaseOrderId As Integer,
                                    ByVal grid As System.Windows.Forms.DataGridView,
                                    ByVal empty As EmptyStatePanel)
        Try
            Dim screen As New Frm_Purchase()
            screen.PreloadInvoiceID = invoiceId
            screen.PreselectPurchaseOrderID = purchaseOrderId
            If Not AppPermissions.GuardOpen(screen) Then
                screen.Dispose()
                Return
            End If
            AppPermissions.Apply(screen)
            AddHandler screen.Shown, Sub() AppPermissions.Apply(screen)
            ' Any positive id produces a caption with the formatted purchase number. -1 produces
            ' the "new invoice" caption.
            ShowLegacyScreen(screen, If(invoiceId > 0,
                                        UiText.T("فاتورة مشتريات — ") & PurchaseDocTypeInfo.FormatNumber(PurchaseDocType.Purchase, invoiceId),
                                        UiText.T("فاتورة مشتريات جديدة")))
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "OpenPurchaseInvoice", ex.ToString())
            Toast.Error(Me, UiText.T("تعذّر فتح شاشة المشتريات."))
        End Try
        If grid IsNot Nothing Then LoadInvoices(grid, empty)
    End Sub

    ''' <summary>
    ''' An id of -1 opens a new document of docType. Any other value reopens that document.
    ''' </summary>
    Private Sub OpenDocument(ByVal invoiceId As Integer, ByVal docType As PurchaseDocType,
                             ByVal grid As System.Windows.Forms.DataGridView,
                             ByVal empty As EmptyStatePanel)
        ' The list is refreshed afterwards so it shows the document's current state.
        AppPermissions.ShowGuarded(New Frm_PurchaseRequest(invoiceId, docType), Me)
        LoadDocuments(docType, grid, empty)
    End Sub

    ''' <summary>
    ''' The layout depends on type: orders show supplier, and all others show department and
    ''' requester. Fill weights are relative. In the order list they sum to 82, so the supplier
    ''' column gets 20/82, about 24% of the width. Columns are rebuilt on every call.
    ''' </summary>
    Private Sub LoadDocuments(ByVal docType As PurchaseDocType,
                              ByVal grid As System.Windows.Forms.DataGridView,
                              ByVal empty As EmptyStatePanel)
        Try
            Dim dt As DataTable = (New DA_POS.DA_PurchaseDocument()).List(CInt(docType), AppSession.BranchFilter)
            grid.AutoGenerateColumns = False
            grid.Columns.Clear()
            AddListColumn(grid, "InvoiceID", UiText.T("الرقم"), 8)
            AddListColumn(grid, "DocStatus", UiText.T("الحالة"), 18)
            AddListColumn(grid, "InvoiceDate", UiText.T("التاريخ"), 12)
            If docType = PurchaseDocType.PurchaseOrder Then
                AddListColumn(grid, "SupplierName", UiText.T("المورّد"), 20)
            Else
                AddListColumn(grid, "DepartmentName", UiText.T("القسم"), 16)
                AddListColumn(grid, "RequesterName", UiText.T("الطالب"), 14)
            End If
            AddListColumn(grid, "RequiredDate", UiText.T("مطلوب في"), 12)
            AddListColumn(grid, "TotalValue", UiText.T("القيمة"), 12)
            ' The shared table panel owns binding when present; otherwise the
            ' grid binds directly.
            Dim tablePanel = TryCast(grid.Tag, DataTablePanel)
            If tablePanel IsNot Nothing Then
                tablePanel.Bind(dt)
            Else
                grid.DataSource = dt
            End If
            Dim hasRows = dt IsNot Nothing AndAlso dt.Rows.Count > 0
            If tablePanel IsNot Nothing Then
                tablePanel.Visible = hasRows
            Else
                grid.Visible = hasRows
            End If
            empty.Visible = Not hasRows
            If Not hasRows Then empty.BringToFront()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "LoadDocuments", ex)
            Dim tablePanel = TryCast(grid.Tag, DataTablePanel)
            If tablePanel IsNot Nothing Then
                tablePanel.Visible = False
            Else
                grid.Visible = False
            End If
            empty.Title = UiText.T("تعذّر تحميل الطلبات")
            empty.Description = UiText.T("تحقّق من تنفيذ ترحيلات المشتريات على قاعدة البيانات.")
            empty.Visible = True
            empty.BringToFront()
        End Try
    End Sub

    ''' <summary>
    ''' Every column is named "Col_" plus its field, for example "InvoiceID" becomes
    ''' "Col_InvoiceID". The formatting handlers and row readers above look columns up by those
    ''' names. DataPropertyName keeps the raw field for binding.
    ''' </summary>
    Private Shared Sub AddListColumn(ByVal grid As System.Windows.Forms.DataGridView,
                                     ByVal field As String, ByVal header As String, ByVal weight As Integer)
        Dim col As New System.Windows.Forms.DataGridViewTextBoxColumn()
        col.Name = "Col_" & field
        col.DataPropertyName = field
        col.HeaderText = header
        col.FillWeight = weight
        grid.Columns.Add(col)
    End Sub

    ''' <summary>
    ''' The Select Case here is case-sensitive, unlike the other key comparisons. Only the invoices
    ''' case wires an action. Any other key, including "settings", gets the final Else text.
    ''' </summary>
    Private Function BuildPlaceholder(ByVal key As String) As System.Windows.Forms.Control
        Dim empty = New EmptyStatePanel()
        empty.Glyph = "◔"
        Select Case key
            Case "requests"
                empty.Title = UiText.T("شاشة طلبات الشراء قيد الإنشاء")
                empty.Description = UiText.T("دورة الموافقات جاهزة وتعمل. تبقّى بناء شاشة الإدخال بالبنود والتحرير المباشر.")
            Case "rfq"
                empty.Title = UiText.T("طلبات عروض الأسعار")
                empty.Description = UiText.T("تُبنى بعد شاشة طلب الشراء — يُحوَّل الطلب المعتمد إلى طلب عروض بنقرة.")
            Case "quotations"
                empty.Title = UiText.T("عروض الموردين")
                empty.Description = UiText.T("استقبال عروض الموردين وتسجيل أسعارهم ومدد التسليم.")
            Case "comparison"
                empty.Title = UiText.T("مقارنة العروض")
                empty.Description = UiText.T("مصفوفة تقارن أسعار الموردين لكل صنف وتُبرز الأقل سعراً والأسرع تسليماً.")
            Case "orders"
                empty.Title = UiText.T("أوامر الشراء")
                empty.Description = UiText.T("أوامر الشراء تمرّ بدورة الموافقات نفسها الجاهزة الآن.")
            Case "receipts"
                empty.Title = UiText.T("سندات الاستلام")
                empty.Description = UiText.T("تسجيل المستلم من كل أمر شراء، مع إظهار المطلوب والمتبقّي قبل الإدخال.")
            Case "invoices"
                empty.Title = UiText.T("فواتير المشتريات")
                empty.Description = UiText.T("شاشة الشراء الحالية تعمل كما هي. سيُضاف إليها ربط أمر الشراء وتتبّع الكميات.")
                empty.ActionText = UiText.T("فتح شاشة الشراء الحالية")
                AddHandler empty.ActionClicked, Sub() OpenClassicPurchase()
            Case "suppliers"
                empty.Title = UiText.T("الموردون")
                empty.Description = UiText.T("ملفّ المورّد بشروط الدفع والتسليم وتاريخ التعامل.")
            Case "reports"
                empty.Title = UiText.T("تقارير المشتريات")
                empty.Description = UiText.T("تقرير المشتريات الحالي يعمل من قائمة التقارير.")
            Case Else
                empty.Title = UiText.T("إعدادات المشتريات")
                empty.Description = UiText.T("قواعد الموافقة وسقوف المبالغ لكل مستوى اعتماد.")
        End Select
        Return empty
    End Function

    ''' <summary>
    ''' Shows an existing screen with the given caption through the permission guard.
    ''' </summary>
    Private Sub ShowLegacyScreen(ByVal target As System.Windows.Forms.Form, ByVal caption As String)
        target.Text = caption
        AppPermissions.ShowGuarded(target, Me)
    End Sub

    ''' <summary>
    ''' Opens the purchase screen with no preloaded invoice or order, and afterwards refreshes no
    ''' list.
    ''' </summary>
    Private Sub OpenClassicPurchase()
        Try
            Dim screen As New Frm_Purchase()
            ShowLegacyScreen(screen, UiText.T("فاتورة مشتريات"))
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "OpenClassicPurchase", ex)
            Toast.Error(Me, UiText.T("تعذّر فتح شاشة الشراء."))
        End Try
    End Sub

#End Region

#Region "Dashboard"

    ''' <summary>
    ''' _tiles is keyed case-insensitively by the names passed to AddTile. ApplyKpis and ApplyTrend
    ''' index it directly, so each key they use must be added in BuildDashboard. The skeleton and
    ''' error panels cover the dashboard while loading or after a failure.
    ''' </summary>
    Private ReadOnly _kpiRow As System.Windows.Forms.FlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
    Private ReadOnly _chartTrend As ModernChart = New ModernChart()
    Private ReadOnly _chartSuppliers As ModernChart = New ModernChart()
    Private ReadOnly _skeleton As SkeletonPanel = New SkeletonPanel()
    Private ReadOnly _error As ErrorStatePanel = New ErrorStatePanel()
    Private ReadOnly _tiles As Dictionary(Of String, KpiTile) = New Dictionary(Of String, KpiTile)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' chartGrid (Fill) is added before _kpiRow (Top), so the tiles take the top band and the
    ''' charts take the rest. The 290-pixel band fits two rows of 128-pixel tiles with 14-pixel
    ''' bottom margins (2 × 142 = 284). The skeleton and error panels are added last and hidden
    ''' until brought to the front.
    ''' </summary>
    Private Sub BuildDashboard()
        _dashboard.Dock = System.Windows.Forms.DockStyle.Fill
        _dashboard.BackColor = ModernTheme.Canvas

        _kpiRow.Dock = System.Windows.Forms.DockStyle.Top
        _kpiRow.Height = 290
        _kpiRow.BackColor = System.Drawing.Color.Transparent
        _kpiRow.WrapContents = True
        _kpiRow.AutoScroll = False
        _kpiRow.RightToLeft = Me.RightToLeft

        ' Tile order mirrors the buyer's working life: value of purchases →
        ' demand in → demand out → goods in → money out of the door.
        AddTile("purchases", UiText.T("إجمالي المشتريات"), "₪", ModernTheme.Info, True)
        AddTile("awaiting", UiText.T("بانتظار الموافقة"), "◔", ModernTheme.Warning, False)
        AddTile("requests", UiText.T("طلبات شراء مسوّدة"), "☰", ModernTheme.Info, True)
        AddTile("orders", UiText.T("أوامر شراء مفتوحة"), "▣", ModernTheme.Info, True)
        AddTile("overdue", UiText.T("أوامر متأخرة"), "!", ModernTheme.Danger, False)
        AddTile("rfq", UiText.T("طلبات عروض مفتوحة"), "➤", ModernTheme.Info, True)
        AddTile("quotations", UiText.T("عروض بانتظار المراجعة"), "✉", ModernTheme.Warning, False)
        AddTile("unpaid", UiText.T("فواتير غير مدفوعة"), "▦", ModernTheme.Danger, False)

        ' Charts side by side below the tiles.
        Dim chartGrid As New System.Windows.Forms.TableLayoutPanel()
        chartGrid.Dock = System.Windows.Forms.DockStyle.Fill
        chartGrid.ColumnCount = 2
        chartGrid.RowCount = 1
        chartGrid.BackColor = System.Drawing.Color.Transparent
        chartGrid.Padding = New System.Windows.Forms.Padding(0, 12, 0, 0)
        ' The trend chart gets 60% of the width and the supplier chart 40%. Each host pads 10
        ' pixels on its inner side, leaving a 20-pixel gap between them.
        chartGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0F))
        chartGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0F))

        _chartTrend.Title = UiText.T("اتجاه المشتريات — 12 شهراً")
        _chartTrend.Tone = ModernTheme.Info
        _chartTrend.Dock = System.Windows.Forms.DockStyle.Fill
        _chartTrend.EmptyText = UiText.T("لا توجد مشتريات مسجّلة بعد")
        _chartSuppliers.Title = UiText.T("أعلى الموردين")
        _chartSuppliers.Tone = ModernTheme.Success
        _chartSuppliers.Dock = System.Windows.Forms.DockStyle.Fill
        _chartSuppliers.EmptyText = UiText.T("لا توجد بيانات موردين")

        Dim trendHost As New System.Windows.Forms.Panel() With {
            .Dock = System.Windows.Forms.DockStyle.Fill, .Padding = New System.Windows.Forms.Padding(0, 0, 10, 0),
            .BackColor = System.Drawing.Color.Transparent}
        trendHost.Controls.Add(_chartTrend)
        Dim supplierHost As New System.Windows.Forms.Panel() With {
            .Dock = System.Windows.Forms.DockStyle.Fill, .Padding = New System.Windows.Forms.Padding(10, 0, 0, 0),
            .BackColor = System.Drawing.Color.Transparent}
        supplierHost.Controls.Add(_chartSuppliers)

        chartGrid.Controls.Add(trendHost, 0, 0)
        chartGrid.Controls.Add(supplierHost, 1, 0)

        _dashboard.Controls.Add(chartGrid)
        _dashboard.Controls.Add(_kpiRow)

        _skeleton.Rows = 6
        _skeleton.Visible = False
        _error.Visible = False
        _dashboard.Controls.Add(_skeleton)
        _dashboard.Controls.Add(_error)

        ' Retry re-runs the full load, and the _loading flag keeps repeated clicks from starting
        ' overlapping workers.
        AddHandler _error.RetryClicked, Sub() LoadDashboard()
    End Sub

    ''' <summary>
    ''' Each tile is 268 × 128 with 14-pixel right and bottom margins, so the flow panel wraps tiles
    ''' in 282-pixel steps. Registering the tile in _tiles lets ApplyKpis find it by key later.
    ''' </summary>
    Private Sub AddTile(ByVal key As String, ByVal caption As String, ByVal glyph As String,
                        ByVal tone As System.Drawing.Color, ByVal higherIsBetter As Boolean)
        Dim tile As New KpiTile()
        tile.Caption = caption
        tile.Glyph = glyph
        tile.Tone = tone
        tile.HigherIsBetter = higherIsBetter
        tile.Width = 268
        tile.Height = 128
        tile.Margin = New System.Windows.Forms.Padding(0, 0, 14, 14)
        _tiles(key) = tile
        _kpiRow.Controls.Add(tile)
    End Sub

    ''' <summary>
    ''' Set on the UI thread when a load starts and cleared only in OnDashboardLoaded, so at most
    ''' one worker is in flight.
    ''' </summary>
    Private _loading As Boolean = False

    Private Sub LoadDashboard()
        If _loading Then Return
        _loading = True
        _skeleton.Visible = True
        _skeleton.BringToFront()
        _error.Visible = False
        ' The branch filter is read on the UI thread before the worker starts, so the query uses
        ' the branch in effect when the load began.
        Dim branch = AppSession.BranchFilter
        Dim worker = New Thread(New ThreadStart(
            Sub()
                Dim data As DataSet = Nothing
                Dim failure As String = Nothing
                Try
                    Dim da = New DA_POS.DA_ProcurementDashboard()
                    ' Exceptions are captured as a message, not rethrown, so the worker always
                    ' reaches the Invoke below with either data or a failure text.
                    data = da.Load(Nothing, Nothing, branch)
                Catch ex As Exception
                    failure = ex.Message
                End Try
                Try
                    ' Invoke runs OnDashboardLoaded on the UI thread. It fails if the form has
                    ' been closed or disposed first, and that exception is swallowed so the
                    ' background thread ends quietly.
                    Me.Invoke(New Action(Sub() OnDashboardLoaded(data, failure)))
                Catch
                End Try
            End Sub))
        ' A background thread does not keep the process alive if the app exits mid-query.
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub OnDashboardLoaded(ByVal data As DataSet, ByVal failure As String)
        _loading = False
        _skeleton.Visible = False
        ' A failure message, a Nothing result or a DataSet with no tables all show the error
        ' panel. The detail is the failure text, or a fallback when only the data was missing.
        If failure IsNot Nothing OrElse data Is Nothing OrElse data.Tables.Count = 0 Then
            _error.Visible = True
            _error.BringToFront()
            _error.ShowError(UiText.T("تعذّر تحميل لوحة المعلومات. تحقّق من تنفيذ ترحيلات المشتريات على قاعدة البيانات."),
                             If(failure, UiText.T("لا توجد بيانات")), Me.Text)
            Return
        End If
        Try
            ' Table 0 holds KPIs, table 1 the monthly trend and table 2 the top suppliers. The
            ' last two are optional. An exception part-way through is logged, and whatever was
            ' applied before it stays on screen.
            ApplyKpis(data.Tables(0))
            If data.Tables.Count > 1 Then ApplyTrend(data.Tables(1))
            If data.Tables.Count > 2 Then ApplySuppliers(data.Tables(2))
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "OnDashboardLoaded", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first row is read, and columns that are missing or null read as 0 through Num. With
    ''' TotalPurchases 1200 and TotalPurchasesPrev 1000, the tile shows "1,200" and a change of
    ''' +20%. A previous value of 0 yields no percentage.
    ''' </summary>
    Private Sub ApplyKpis(ByVal table As DataTable)
        If table Is Nothing OrElse table.Rows.Count = 0 Then Return
        Dim row = table.Rows(0)
        Dim purchaseValue = Num(row, "TotalPurchases")
        Dim previousValue = Num(row, "TotalPurchasesPrev")

        With _tiles("purchases")
            .Value = purchaseValue.ToString("N0")
            .ChangePercent = Percent(purchaseValue, previousValue)
            .Comparison = UiText.T("مقابل ") & previousValue.ToString("N0") & UiText.T(" في الفترة السابقة")
        End With
        With _tiles("awaiting")
            .Value = Num(row, "AwaitingApproval").ToString("N0")
            Dim oldest = Num(row, "OldestPendingDays")
            ' An oldest-pending age of 0 or less, including a missing column, shows the no-overdue
            ' text instead of a day count.
            .Comparison = If(oldest > 0, UiText.T("أقدمها منذ ") & oldest.ToString("N0") & UiText.T(" يوم"), UiText.T("لا يوجد متأخر"))
        End With
        _tiles("requests").Value = Num(row, "PendingRequests").ToString("N0")
        _tiles("orders").Value = Num(row, "OpenPurchaseOrders").ToString("N0")
        _tiles("overdue").Value = Num(row, "OverduePurchaseOrders").ToString("N0")
        _tiles("rfq").Value = Num(row, "OpenRfqs").ToString("N0")
        _tiles("quotations").Value = Num(row, "QuotationsToReview").ToString("N0")
        With _tiles("unpaid")
            .Value = Num(row, "UnpaidInvoicesCount").ToString("N0")
            .Comparison = UiText.T("بقيمة ") & Num(row, "UnpaidInvoicesValue").ToString("N0")
        End With
    End Sub

    ''' <summary>
    ''' Each row yields one chart point, and its amount is also collected for the purchases tile's
    ''' trend. The trend is replaced only when at least two points exist, so with zero or one row
    ''' the tile keeps any earlier trend. Null month labels become "".
    ''' </summary>
    Private Sub ApplyTrend(ByVal table As DataTable)
        Dim points As New List(Of ChartPoint)()
        Dim series As New List(Of Double)()
        For Each row As DataRow In table.Rows
            Dim label = If(IsDBNull(row("MonthLabel")), "", Convert.ToString(row("MonthLabel")))
            Dim amount = Num(row, "Amount")
            points.Add(New ChartPoint(label, amount))
            series.Add(amount)
        Next
        _chartTrend.SetPoints(points)
        If series.Count >= 2 Then _tiles("purchases").Trend = series.ToArray()
    End Sub

    Private Sub ApplySuppliers(ByVal table As DataTable)
        Dim points As New List(Of ChartPoint)()
        For Each row As DataRow In table.Rows
            ' A null supplier name is shown as "—", so the bar still appears.
            points.Add(New ChartPoint(If(IsDBNull(row("SupplierName")), "—", Convert.ToString(row("SupplierName"))), Num(row, "Amount")))
        Next
        _chartSuppliers.SetPoints(points)
    End Sub

    ''' <summary>
    ''' Returns 0.0 when the column is absent, the value is DBNull or conversion fails. A query that
    ''' omits a KPI column therefore shows 0, not an error.
    ''' </summary>
    Private Shared Function Num(ByVal row As DataRow, ByVal [column] As String) As Double
        Try
            If Not row.Table.Columns.Contains([column]) Then Return 0.0
            If IsDBNull(row([column])) Then Return 0.0
            Return Convert.ToDouble(row([column]))
        Catch
            Return 0.0
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when the previous value is 0 or negative, which avoids dividing by zero.
    ''' Otherwise it gives the relative change in percent: current 1500 and previous 1200 give 300 /
    ''' 1200 × 100 = 25.0.
    ''' </summary>
    Private Shared Function Percent(ByVal current As Double, ByVal previous As Double) As Double?
        If previous <= 0 Then Return Nothing
        Return (current - previous) / previous * 100.0
    End Function

#End Region

End Class
