' Edits the settings of one point of sale, picked in Cmb_PointNo, as rows of a program-settings
' table keyed by numeric setting IDs. Values are read through DA_ProgramSettings.SelectAll or
' BusinessProfile.ReadSetting and written back through DA_ProgramSettings.Update, AppOptions or
' company-wide DA_POS calls. On Load the form fills the point list, the printer lists and the
' built-in controls, then builds two extra tabs in code: purchase printing and general options.
' The current Cmb_PointNo selection is the shared state: three SelectedIndexChanged handlers
' reload each area when it changes. Each added tab's loader returns early until that tab is
' attached to TabControl1.
Imports SELNOLOR
Imports DA_POS
''' <summary>
''' Load and Cmb_PointNo.SelectedIndexChanged each have three handlers here. The handlers for the
''' two added tabs catch and log their own errors, so a failure in one tab does not stop the rest of
''' the handlers.
''' </summary>
Public Class Frm_SystemSettings

    Dim Obj_BR_ProgramSettings As BR_ProgramSettings
    ''' <summary>
    ''' Replaced by a new instance at the start of each load or save handler and not reused between
    ''' calls.
    ''' </summary>
    Dim Obj_DA_ProgramSettings As DA_ProgramSettings
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        clear(Me)

    End Sub
    ''' <summary>
    ''' Visits the control tree depth-first and sets the text of every TextBox to "". A Control
    ''' never equals the Boolean it is compared with, so the condition holds for each child and the
    ''' recursion descends into every container.
    ''' </summary>
    Public Sub clear(ByVal con As Control)
        For Each c1 As Control In con.Controls
            If TypeOf (c1) Is TextBox Then
                c1.text = ""
            End If
            If Not c1.Equals(Me.HasChildren) Then
                clear(c1)
            End If
        Next
    End Sub
    ''' <summary>
    ''' The SystemColor and TextColor settings hold text that is converted to an Integer ARGB value.
    ''' All four controls take their background from SystemColor and their text colour from
    ''' TextColor.
    ''' </summary>
    Public Sub FillColor()
        Btn_SaveInv.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString())
        Btn_BackInv.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString())
        Label5.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString())
        Btn_VisaConn.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString())

        Btn_SaveInv.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString())
        Btn_BackInv.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString())
        Label5.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString())
        Btn_VisaConn.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString())
    End Sub
    ''' <summary>
    ''' FillPoints runs before FillSettings because FillSettings reads the rows for
    ''' Cmb_PointNo.SelectedValue. The printer lists are filled first so the names loaded into the
    ''' printer combos can match existing entries.
    ''' </summary>
    Private Sub Frm_SystemSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillColor()
        FillPoints()
        FillPrinterName()
        FillSettings()
    End Sub
    Sub FillPrinterName()
        Dim PrinterName As String
        ' Any exception, such as one from the print spooler, is swallowed. The three lists keep
        ' whatever was added before the failure, and no message is shown.
        Try
            For Each PrinterName In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                Dim nameParts As Array
                ' Shared network printers are shortened to their last path part. For example,
                ' "\\srv\Kitchen" splits into {"", "", "srv", "Kitchen"}, four parts, so "Kitchen"
                ' is added. A local name such as "Cashier" gives one part, so 1 - 1 = 0 and the
                ' full name is added.
                nameParts = Split(PrinterName, "\")
                If (nameParts.Length - 1) = 0 Then
                    cmd_PrinterCashName.Items.Add(PrinterName)
                    Cmb_PrinterKitchen.Items.Add(PrinterName)
                    cmd_PrinterBarcodeName.Items.Add(PrinterName)
                Else
                    Dim Name As String
                    Name = nameParts(nameParts.Length - 1)

                    cmd_PrinterCashName.Items.Add(Name)
                    Cmb_PrinterKitchen.Items.Add(Name)
                    cmd_PrinterBarcodeName.Items.Add(Name)
                End If
            Next
            SafeUI.SelectFirst(cmd_PrinterCashName)
            SafeUI.SelectFirst(Cmb_PrinterKitchen)
            SafeUI.SelectFirst(cmd_PrinterBarcodeName)

        Catch ex As Exception
        End Try
    End Sub
    Sub FillPoints()
        Dim Obj_DA_POints As New DA_POS.DA_Points
        Try
            Dim Dtb_Points As DataTable = Obj_DA_POints.GetPOints
            ' When the query returns no rows, the combo stays unbound and SelectedValue stays
            ' Nothing. Handlers that check for Nothing then skip their work, and OptionsPoint
            ' falls back to this device's point.
            If Dtb_Points.Rows.Count > 0 Then
                ' ValueMember is set before DataSource so that SelectedValue yields the ID column
                ' from the start, not the whole DataRowView.
                Me.Cmb_PointNo.ValueMember = "ID"
                Me.Cmb_PointNo.DisplayMember = "PointName"
                Me.Cmb_PointNo.DataSource = Dtb_Points
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try


    End Sub
    Private Sub Btn_SaveInv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SaveInv.Click
        Obj_DA_ProgramSettings = New DA_ProgramSettings
        Try

            ' Each call passes the selected point, a setting ID, a fixed description, the control
            ' value and DBNull for the last argument. This button writes settings 1, 3, 4, 5, 6,
            ' 12, 15, 16 and the tax-inclusive ID taken from BusinessProfile.
            Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 1, "Distribute invoices by printer", Cb_PrinterInv.Checked, DBNull.Value)
            Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 3, "Print the kitchen by settings", Cb_PrinterKitchen.Checked, DBNull.Value)
            Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 4, "Printer the kitchen ", Cmb_PrinterKitchen.Text, DBNull.Value)
            Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 5, "Is Active Cash Printer", CB_IsActive.Checked, DBNull.Value)
            Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 6, "Printer Cash Name", cmd_PrinterCashName.Text, DBNull.Value)
            Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 12, "Printer Barcode Name", cmd_PrinterBarcodeName.Text, DBNull.Value)
            Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 15, "Printer Invoice A4", CB_A4Invoice.Checked, DBNull.Value)
            Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 16, "Printer Invoice Copy", ND_Copy.Value, DBNull.Value)
            Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, BusinessProfile.SettingTaxInclusive, "Is Tax Inclusive", Chk_IsTaxInclusive.Checked, DBNull.Value)

            ' The saved message appears only when every update above has returned. If any update
            ' throws, the empty Catch hides the failure and no message appears, and updates made
            ' before the failure stay written.
            MessageBox.Show(UiText.T("تمت عملية الحفظ"))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Btn_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Obj_DA_ProgramSettings = New DA_ProgramSettings
        Try


            MessageBox.Show(UiText.T("تمت عملية الحفظ"))
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Refreshes only the built-in controls. The two added tabs reload through their own handlers
    ''' on this same event.
    ''' </summary>
    Private Sub Cmb_PointNo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_PointNo.SelectedIndexChanged
        FillSettings()
    End Sub
    Sub FillSettings()
        Obj_DA_ProgramSettings = New DA_ProgramSettings
        Try

            ' The whole settings table for the selected point is read once. Each control's value
            ' is then picked from it by setting ID with PublicFunctions.Selectby.
            Dim Tbl As DataTable = Obj_DA_ProgramSettings.SelectAll(Cmb_PointNo.SelectedValue)
            If Tbl.Rows.Count > 0 Then
                ' IIf evaluates both of its arguments, so Selectby runs twice for every field. A
                ' DBNull value is replaced with 0, "" or False, and the result is converted to the
                ' control's property type.
                CB_IsActive.Checked = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 5)), 0, PublicFunctions.Selectby(Tbl, 5))
                cmd_PrinterCashName.Text = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 6)), "", PublicFunctions.Selectby(Tbl, 6))
                cmd_PrinterBarcodeName.Text = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 12)), "", PublicFunctions.Selectby(Tbl, 12))

                Cb_PrinterInv.Checked = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 1)), 0, PublicFunctions.Selectby(Tbl, 1))
                Cb_PrinterKitchen.Checked = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 3)), 0, PublicFunctions.Selectby(Tbl, 3))
                Cmb_PrinterKitchen.Text = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 4)), "", PublicFunctions.Selectby(Tbl, 4))

                ND_Qty.Value = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, BusinessProfile.SettingQtyInSalesScreen)), "", PublicFunctions.Selectby(Tbl, BusinessProfile.SettingQtyInSalesScreen))
                Cb_DisplayActive.Checked = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 8)), "", PublicFunctions.Selectby(Tbl, 8))
                Txt_DisplayX.Text = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 9)), "", PublicFunctions.Selectby(Tbl, 9))
                Txt_DisplayY.Text = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 10)), "", PublicFunctions.Selectby(Tbl, 10))
                Cb_RestaurantsActive.Checked = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, BusinessProfile.SettingRestaurantsActive)), 0, PublicFunctions.Selectby(Tbl, BusinessProfile.SettingRestaurantsActive))

                Cb_SalesEnterActive.Checked = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 13)), False, PublicFunctions.Selectby(Tbl, 13))
                CB_AutoHold.Checked = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, BusinessProfile.SettingAutomaticHold)), False, PublicFunctions.Selectby(Tbl, BusinessProfile.SettingAutomaticHold))
                CB_A4Invoice.Checked = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 15)), False, PublicFunctions.Selectby(Tbl, 15))
                ND_Copy.Value = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, 16)), "", PublicFunctions.Selectby(Tbl, 16))
                Chk_IsTaxInclusive.Checked = IIf(IsDBNull(PublicFunctions.Selectby(Tbl, BusinessProfile.SettingTaxInclusive)), False, PublicFunctions.Selectby(Tbl, BusinessProfile.SettingTaxInclusive))

                ' Runs only when the point has settings rows. Txt_HoldName receives the first
                ' space-separated token of the ID in the first row of SelectHold; an ID of "A B"
                ' shows as "A".
                Dim Tbl_Hold As DataTable = Obj_DA_ProgramSettings.SelectHold
                Dim holdIdParts() As String
                holdIdParts = Tbl_Hold.Rows(0).Item("ID").ToString().Split(" ")
                Txt_HoldName.Text = holdIdParts(0)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' There is no Try here, so an exception from any Update reaches the caller and the saved
    ''' message is not shown. Setting 15 is also written by Btn_SaveInv, so whichever button is
    ''' clicked last decides its stored value.
    ''' </summary>
    Private Sub Btn_Save_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Save.Click
        Obj_DA_ProgramSettings = New DA_ProgramSettings

        Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, BusinessProfile.SettingQtyInSalesScreen, "Qty In Sales Screen", ND_Qty.Value, DBNull.Value)
        Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 8, "Display Screen Active", Cb_DisplayActive.Checked, DBNull.Value)
        Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 9, "Display Location X", Txt_DisplayX.Text, DBNull.Value)
        Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 10, "Display Location Y", Txt_DisplayY.Text, DBNull.Value)

        Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 13, "Sales Enter Active", Cb_SalesEnterActive.Checked, DBNull.Value)
        Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, BusinessProfile.SettingAutomaticHold, "Automatic Hold", CB_AutoHold.Checked, DBNull.Value)
        Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, 15, "Printer Invoice A4", CB_A4Invoice.Checked, DBNull.Value)

        MessageBox.Show(UiText.T("تمت عملية الحفظ"))
    End Sub
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.Close()
    End Sub

    Private Sub Btn_SaveRestu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SaveRestu.Click
        Obj_DA_ProgramSettings = New DA_ProgramSettings

        ' The restaurants flag is stored per point. The hold name is passed to UpdateHold without
        ' a point number.
        Obj_DA_ProgramSettings.Update(Cmb_PointNo.SelectedValue, BusinessProfile.SettingRestaurantsActive, "Restaurants Active", Cb_RestaurantsActive.Checked, DBNull.Value)
        Obj_DA_ProgramSettings.UpdateHold(Txt_HoldName.Text)

        MessageBox.Show(UiText.T("تمت عملية الحفظ"))
    End Sub


    Private Sub Btn_Acc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Acc.Click
        Dim ObjSystemSettings As New Frm_AccConfigrations
        ' Shown modally, so this screen waits until the accounting configuration form closes.
        ObjSystemSettings.ShowDialog()

    End Sub

    Private Sub Btn_VisaConn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_VisaConn.Click
        Dim objVisa As New frm_VisaSettings
        ' Opened modelessly with Show, so both forms stay usable at the same time.
        objVisa.Show()

    End Sub

    Private Sub Btn_CloseSol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub


    ' =====================================================================
    ' ===  Purchase-order printing settings tab
    ' =====================================================================
    ' One more tab (purchase printing) that lets the user choose -- per
    ' Point of Sale -- which printer purchase documents go to. The sales
    ' machine runs a thermal roll printer that cannot print an A4 purchase
    ' order, so a separate paper printer is needed.

    Private Const PurchasePrinterSetting As Integer = 18
    ''' <summary>
    ''' Setting IDs 18 and 19 live in the same per-point table as the numeric IDs used above. They
    ''' are read through SelectAll and written through Update like the rest.
    ''' </summary>
    Private Const PurchaseUnapprovedSetting As Integer = 19

    ''' <summary>
    ''' These controls are created with the form and built into the tab once, at Load time.
    ''' </summary>
    Private ReadOnly _purchaseTab As New TabPage
    Private ReadOnly _purchasePrinter As New ComboBox
    Private ReadOnly _purchaseAllowUnapproved As New CheckBox

    ''' <summary>Builds the purchase-printing tab and adds it to the
    ''' existing TabControl. Adding the tab (rather than resizing the form)
    ''' keeps the existing screen layout entirely intact.</summary>
    Private Sub PurchaseSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The tab must be built, and attached, before LoadPurchaseSettings runs, because the
        ' loader exits while the tab has no parent.
        Try
            BuildPurchaseTab()
            LoadPurchaseSettings()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "PurchaseSettings_Load", ex.ToString())
            ' A broken extra tab must never prevent the original settings
            ' screen from opening.
            _purchaseTab.Parent = Nothing
        End Try
    End Sub

    ''' <summary>Switching point of sale reloads its settings.</summary>
    Private Sub PurchaseSettings_PointChanged(sender As Object, e As EventArgs) _
            Handles Cmb_PointNo.SelectedIndexChanged
        ' Until the tab has been added to TabControl1, this call returns at once. Selection
        ' changes raised while the point list is still being bound therefore do nothing here.
        Try
            LoadPurchaseSettings()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "PurchaseSettings_PointChanged", ex)
        End Try
    End Sub

    Private Sub BuildPurchaseTab()
        ' With no TabControl1 the tab is never attached, so LoadPurchaseSettings stays a no-op for
        ' the life of the form.
        If TabControl1 Is Nothing Then Exit Sub

        _purchaseTab.Text = ModernRtl.Says("طباعة المشتريات", "Purchase printing")
        _purchaseTab.Padding = New Padding(16)

        ' The FlowLayoutPanel stacks its children top to bottom in the order they are added. The
        ' Location set by Caption and Hint is overridden, which is why they are given a top of 0.
        Dim layout As New FlowLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .FlowDirection = FlowDirection.TopDown,
            .WrapContents = False,
            .AutoScroll = True,
            .Padding = New Padding(4)
        }

        layout.Controls.Add(Caption(ModernRtl.Says(
                "طابعة مستندات المشتريات:", "Purchase documents printer:"), 0))

        ' DropDown style lets the user type a printer name that is not in the list. The typed text
        ' is saved after trimming.
        _purchasePrinter.DropDownStyle = ComboBoxStyle.DropDown
        _purchasePrinter.Size = New Size(320, 28)
        _purchasePrinter.Margin = New Padding(0, 4, 0, 6)
        layout.Controls.Add(_purchasePrinter)

        Dim printerHint As Label = Hint(
            ModernRtl.Says("اتركها فارغة لاستعمال طابعة ويندوز الافتراضية.",
                           "Leave empty to use the Windows default printer.") & vbCrLf &
            ModernRtl.Says("طابعة الكاشير رول ٨٠ مم ولا تصلح لأمر شراء على A4 — اختر طابعة الورق هنا.",
                           "The cashier printer is an 80 mm roll and cannot print an A4 purchase order — choose the paper printer here."), 0)
        printerHint.Margin = New Padding(0, 0, 0, 18)
        layout.Controls.Add(printerHint)

        _purchaseAllowUnapproved.Text = ModernRtl.Says(
            "السماح بطباعة مستند لم يُعتمد بعد",
            "Allow printing a document that is not approved yet")
        _purchaseAllowUnapproved.AutoSize = True
        _purchaseAllowUnapproved.Margin = New Padding(0, 0, 0, 4)
        layout.Controls.Add(_purchaseAllowUnapproved)

        Dim hintUnapproved As Label = Hint(
            ModernRtl.Says("عند المنع تُطبع المستندات المعتمدة وما بعدها فقط.",
                           "When not allowed, only approved documents and later stages print.") & vbCrLf &
            UiText.T("المرفوض والملغى لا يُطبعان في الحالتين. وطلب العروض وعرض المورّد") & vbCrLf &
            UiText.T("لا يمرّان بموافقة أصلاً، فلا يتأثّران بهذا الإعداد."), 0)
        hintUnapproved.Margin = New Padding(0, 0, 0, 18)
        layout.Controls.Add(hintUnapproved)

        Dim btnSave As New Button() With {
            .Text = ModernRtl.Says("حفظ إعدادات المشتريات", "Save purchase settings"),
            .AutoSize = True,
            .MinimumSize = New Size(200, 34),
            .Cursor = Cursors.Hand,
            .Margin = New Padding(0, 0, 0, 12)
        }
        AddHandler btnSave.Click,
            Sub() SavePurchaseSettings()
        layout.Controls.Add(btnSave)

        ' Keep the hints wrapping inside the available width when the
        ' screen is resized or maximised.
        AddHandler layout.Resize,
            Sub()
                ' The hint labels AutoSize, so capping their MaximumSize width makes the text
                ' wrap. A client width of 500 gives a cap of 460, and a width of 200 is raised to
                ' the floor of 300.
                Dim wrap As Integer = Math.Max(300, layout.ClientSize.Width - 40)
                For Each lbl As Label In New Label() {printerHint, hintUnapproved}
                    lbl.MaximumSize = New Size(wrap, 0)
                Next
            End Sub

        _purchaseTab.Controls.Add(layout)
        ' The printer list is filled before the tab is attached. LoadPurchaseSettings can then set
        ' a stored name as the combo text once the tab has a parent.
        FillPurchasePrinters()

        ' Integrated inside the existing screen -- not a separate form.
        TabControl1.TabPages.Add(_purchaseTab)

        ' The layout direction follows the current language: right-to-left for Arabic and
        ' left-to-right otherwise.
        _purchaseTab.RightToLeft =
            If(PublicVariables.LanguageID = Languages.Arabic, RightToLeft.Yes, RightToLeft.No)
    End Sub

    ''' <summary>
    ''' The location argument only matters on the options tab, where controls are placed by absolute
    ''' coordinates. Inside the flow layout it is ignored.
    ''' </summary>
    Private Shared Function Caption(text As String, top As Integer) As Label
        Return New Label() With {
            .Text = text,
            .Location = New Point(20, top),
            .AutoSize = True,
            .Font = New Font("Tahoma", 9.75!, FontStyle.Bold)
        }
    End Function

    Private Shared Function Hint(text As String, top As Integer) As Label
        Return New Label() With {
            .Text = text,
            .Location = New Point(20, top),
            .AutoSize = True,
            .ForeColor = Color.Gray,
            .Font = New Font("Tahoma", 8.25!)
        }
    End Function

    Private Sub FillPurchasePrinters()
        Try
            ' The empty first entry stands for the Windows default printer, as the hint says.
            ' Unlike FillPrinterName, full names are listed here, including any server prefix.
            _purchasePrinter.Items.Add("")
            For Each printerName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                _purchasePrinter.Items.Add(printerName)
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillPurchasePrinters", ex)
        End Try
    End Sub

    Private Sub LoadPurchaseSettings()
        ' There are two guards: the tab must be attached, and a point must be selected. Otherwise
        ' the current control values are left untouched.
        If _purchaseTab.Parent Is Nothing Then Exit Sub
        If Cmb_PointNo.SelectedValue Is Nothing Then Exit Sub

        Try
            Dim da As New DA_POS.DA_ProgramSettings()
            Dim tbl As DataTable = da.SelectAll(Cmb_PointNo.SelectedValue)

            ' Missing or null rows fall back to an empty printer name and to True for unapproved
            ' printing. A point that has never saved setting 19 therefore allows printing
            ' unapproved documents.
            _purchasePrinter.Text = SettingText(tbl, PurchasePrinterSetting, String.Empty)
            _purchaseAllowUnapproved.Checked = SettingFlag(tbl, PurchaseUnapprovedSetting, True)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "LoadPurchaseSettings", ex)
        End Try
    End Sub

    Private Sub SavePurchaseSettings()
        ' Without a selected point there is no row key to write, so the user is told to choose one
        ' and nothing is saved.
        If Cmb_PointNo.SelectedValue Is Nothing Then
            MessageBox.Show(ModernRtl.Says("اختر نقطة البيع أوّلاً.", "Choose the point of sale first."),
                            ModernRtl.Says("تنبيه", "Notice"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            Dim da As New DA_POS.DA_ProgramSettings()
            da.Update(Cmb_PointNo.SelectedValue, PurchasePrinterSetting,
                      "Purchase Printer Name", _purchasePrinter.Text.Trim(), DBNull.Value)
            da.Update(Cmb_PointNo.SelectedValue, PurchaseUnapprovedSetting,
                      "Allow Printing Unapproved Purchase", _purchaseAllowUnapproved.Checked, DBNull.Value)
            ' Invalidate is called only after both rows are written. If either Update throws, it
            ' is skipped and the error message is shown instead.
            PurchasePrintSettings.Invalidate()

            MessageBox.Show(ModernRtl.Says("تمت عملية الحفظ", "Saved"),
                            ModernRtl.Says("تم", "Done"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "SavePurchaseSettings", ex.ToString())
            MessageBox.Show(ModernRtl.Says("تعذّر حفظ الإعدادات.", "Could not save the settings.") & vbCrLf & ex.Message,
                            ModernRtl.Says("خطأ", "Error"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Shared Function SettingRaw(dt As DataTable, id As Integer) As Object
        ' Returns Nothing, which callers turn into their fallback, when there is no table, no
        ' Status column, or neither an "ID" nor an "id" column.
        If dt Is Nothing OrElse Not dt.Columns.Contains("Status") Then Return Nothing

        Dim idCol As String = If(dt.Columns.Contains("ID"), "ID",
                               If(dt.Columns.Contains("id"), "id", String.Empty))
        If idCol.Length = 0 Then Return Nothing

        For Each dr As DataRow In dt.Rows
            If IsDBNull(dr(idCol)) Then Continue For
            Dim rowId As Integer
            ' The ID is compared as text parsed to Integer, so numeric and string ID columns both
            ' work. Rows whose ID is not a whole number are skipped.
            If Not Integer.TryParse(Convert.ToString(dr(idCol)), rowId) Then Continue For
            If rowId <> id Then Continue For

            ' The first row whose ID matches decides the result. For example, a row with ID "18"
            ' and Status "Office" returns "Office", and a DBNull Status returns Nothing.
            If IsDBNull(dr("Status")) Then Return Nothing
            Return dr("Status")
        Next

        Return Nothing
    End Function

    Private Shared Function SettingText(dt As DataTable, id As Integer, fallback As String) As String
        Dim raw = SettingRaw(dt, id)
        If raw Is Nothing Then Return fallback
        ' Non-null values are converted to text and trimmed, so " Office " is returned as
        ' "Office".
        Return Convert.ToString(raw).Trim()
    End Function

    Private Shared Function SettingFlag(dt As DataTable, id As Integer, fallback As Boolean) As Boolean
        Dim raw = SettingRaw(dt, id)
        If raw Is Nothing Then Return fallback

        Dim s As String = Convert.ToString(raw).Trim()
        ' A blank Status is treated like a missing row and returns the fallback.
        If s.Length = 0 Then Return fallback

        Dim b As Boolean
        ' Boolean text is tried first: "True" or "false" in any letter case parse directly.
        If Boolean.TryParse(s, b) Then Return b

        Dim n As Integer
        ' Numeric text comes next: "0" gives False and any other whole number, such as "1" or
        ' "-1", gives True. Anything else, such as "yes", returns the fallback.
        If Integer.TryParse(s, n) Then Return n <> 0

        Return fallback
    End Function
    ' =====================================================================
    ' ===  end of purchase-order printing settings tab
    ' =====================================================================

    ' =====================================================================
    ' ===  General options tab (screen / invoice / stock /
    ' ===  workflow behaviour switches)
    ' =====================================================================
    ' A second tab gathering small behaviour switches: whether opening a
    ' main screen closes the previous one, whether a recalled hold prints
    ' a pro-forma receipt, the number pad, stock edit policy, branch
    ' archiving, sale button size, salon mode and label printers.

    Private ReadOnly _optionsTab As New TabPage
    ''' <summary>
    ''' Each of these controls maps to one setting. Most are per point; the stock lock and branch
    ''' archiving are company-wide, and the sale button size belongs to this device.
    ''' </summary>
    Private ReadOnly _optClosePrevious As New CheckBox
    Private ReadOnly _optHoldReceipt As New CheckBox
    Private ReadOnly _optLockQty As New CheckBox
    Private ReadOnly _optBranchArchive As New CheckBox
    Private ReadOnly _optSalon As New CheckBox
    Private ReadOnly _optNumPad As New CheckBox
    ''' <summary>
    ''' DropDownList style restricts the printer and size combos to listed entries, so a saved name
    ''' that is not installed cannot be shown as typed text.
    ''' </summary>
    Private ReadOnly _saleButtons As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}
    Private ReadOnly _cashierPrinter As New Label With {.AutoSize = True}
    Private ReadOnly _qrPrinter As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Private ReadOnly _labelPrinter As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}

    ''' <summary>
    ''' Follows the same pattern as the purchase tab: build, then load, and detach the tab if either
    ''' step throws.
    ''' </summary>
    Private Sub OptionsTab_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            BuildOptionsTab()
            LoadOptions()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "OptionsTab_Load", ex)
            _optionsTab.Parent = Nothing
        End Try
    End Sub

    Private Sub OptionsTab_PointChanged(sender As Object, e As EventArgs) Handles Cmb_PointNo.SelectedIndexChanged
        Try
            LoadOptions()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "OptionsTab_PointChanged", ex)
        End Try
    End Sub

    Private Sub BuildOptionsTab()
        If TabControl1 Is Nothing Then Exit Sub

        _optionsTab.Text = ModernRtl.Says("خيارات عامة", "General options")
        _optionsTab.Padding = New Padding(16)
        _optionsTab.AutoScroll = True

        ' Sections are stacked by advancing y. Starting at 20, the captions fall at 20, 100, 194,
        ' 264, 334, 404, 474 and 544. The label-printer caption is at 614, its combo rows at 644
        ' and 680, and Save at 734. AutoScroll lets the tab scroll when that exceeds its height.
        Dim y As Integer = 20
        _optionsTab.Controls.Add(Caption(ModernRtl.Says("الشاشات", "Screens"), y))
        _optClosePrevious.Text = ModernRtl.Says(
            "فتح شاشة رئيسية يُغلق السابقة (مع سؤال إن لم تُحفظ تغييراتها)",
            "Opening a main screen closes the previous one (asks if it has unsaved changes)")
        _optClosePrevious.Location = New Point(20, y + 28)
        _optClosePrevious.AutoSize = True
        _optionsTab.Controls.Add(_optClosePrevious)

        y += 80
        _optionsTab.Controls.Add(Caption(ModernRtl.Says("إعدادات الفاتورة", "Invoice"), y))
        _optHoldReceipt.Text = ModernRtl.Says(
            "طباعة إيصال (فاتورة مبدئية) عند استرجاع فاتورة من الانتظار",
            "Print a pro-forma receipt when an invoice is recalled from hold")
        _optHoldReceipt.Location = New Point(20, y + 28)
        _optHoldReceipt.AutoSize = True
        _optionsTab.Controls.Add(_optHoldReceipt)

        _optNumPad.Text = ModernRtl.Says(
            "إظهار لوحة الأرقام تلقائياً عند النقر على حقل رقمي (كمية، سعر، مبلغ…)",
            "Show the number pad when a numeric field is clicked (qty, price, amount…)")
        _optNumPad.Location = New Point(20, y + 52)
        _optNumPad.AutoSize = True
        _optionsTab.Controls.Add(_optNumPad)

        ' The extra 24 leaves room for the second invoice checkbox, placed at y + 52 instead of y
        ' + 28.
        y += 24

        y += 70
        _optionsTab.Controls.Add(Caption(ModernRtl.Says("المخزون (للشركة كلّها)", "Stock (whole company)"), y))
        _optLockQty.Text = ModernRtl.Says(
            "منع تعديل الكميات يدوياً — الكمية تتغيّر بالشراء والبيع والمرتجعات والتحويل والجرد المعتمد فقط",
            "Block manual quantity edits — quantity changes only by purchases, sales, returns, transfers and approved counts")
        _optLockQty.Location = New Point(20, y + 28)
        _optLockQty.AutoSize = True
        _optionsTab.Controls.Add(_optLockQty)

        y += 70
        _optionsTab.Controls.Add(Caption(ModernRtl.Says("الفروع (للشركة كلّها)", "Branches (whole company)"), y))
        _optBranchArchive.Text = ModernRtl.Says(
            "أرشفة الفرع عند الحذف — يُنسخ الفرع وكل بياناته إلى «الفروع المؤرشفة» (قابل للاستعادة) ثم يُحذف",
            "Archive a branch when deleting it — the branch and all its data are copied to Archived branches (restorable), then deleted")
        _optBranchArchive.Location = New Point(20, y + 28)
        _optBranchArchive.AutoSize = True
        _optionsTab.Controls.Add(_optBranchArchive)

        y += 70
        _optionsTab.Controls.Add(Caption(ModernRtl.Says(
            "حجم أزرار البيع (لهذا الجهاز)", "Sale buttons size (this device)"), y))
        _saleButtons.Items.Clear()
        ' Item order must match the order of SaleButtons.Sizes, because the selected index is cast
        ' to that enum on save and the enum is cast back to an index on load.
        _saleButtons.Items.AddRange(New Object() {
            ModernRtl.Says("صغير", "Small"),
            ModernRtl.Says("متوسط", "Medium"),
            ModernRtl.Says("كبير", "Large")})
        _saleButtons.Location = New Point(20, y + 28)
        _optionsTab.Controls.Add(_saleButtons)

        y += 70
        _optionsTab.Controls.Add(Caption(ModernRtl.Says("طرق الدفع", "Payment methods"), y))
        Dim btnPay As New Button With {
            .Text = ModernRtl.Says("طرق الدفع…", "Payment methods…"),
            .Location = New Point(20, y + 27),
            .Size = New Size(160, 32),
            .Cursor = Cursors.Hand
        }
        AddHandler btnPay.Click, Sub() AppPermissions.ShowGuarded(New Frm_PaymentMethods(), Me)
        _optionsTab.Controls.Add(btnPay)

        y += 70
        _optionsTab.Controls.Add(Caption(ModernRtl.Says("النشاط", "Business type"), y))
        _optSalon.Text = ModernRtl.Says(
            "تفعيل وضع الصالون — المهام الأساسية ومتابعة الحلاقين، و«كشف الحلاقين» بنسبة الحلاق في تقرير المبيعات",
            "Salon mode — core tasks, barber follow-up and the barbers statement with each barber's share in the sales report")
        _optSalon.Location = New Point(20, y + 28)
        _optSalon.AutoSize = True
        _optionsTab.Controls.Add(_optSalon)

        y += 70
        _optionsTab.Controls.Add(Caption(ModernRtl.Says(
            "طابعة الكاشير لهذا الجهاز", "Cashier printer (this device)"), y))
        _cashierPrinter.Location = New Point(20, y + 33)
        _optionsTab.Controls.Add(_cashierPrinter)
        Dim btnCash As New Button With {
            .Text = ModernRtl.Says("تغيير…", "Change…"),
            .Location = New Point(340, y + 27),
            .Size = New Size(120, 32),
            .Cursor = Cursors.Hand
        }
        ' After the setup call returns, the label is re-read so it shows the printer name now
        ' stored.
        AddHandler btnCash.Click, Sub()
                                      CashierPrinter.ShowSetup(Me, Nothing)
                                      ShowCashierPrinter()
                                  End Sub
        _optionsTab.Controls.Add(btnCash)

        y += 70
        _optionsTab.Controls.Add(Caption(ModernRtl.Says(
            "طابعات ملصقات الصنف (الباركود وحده من تبويب اعدادات الفواتير)", "Item label printers (barcode only is in the Invoice settings tab)"), y))
        ' Each row is placed 36 pixels below the previous one, with its title label to the right
        ' of the combo.
        AddPrinterRow(_qrPrinter, ModernRtl.Says("طابعة QR", "QR printer"), y + 30)
        AddPrinterRow(_labelPrinter, ModernRtl.Says("طابعة الباركود و QR معاً", "Barcode and QR printer"), y + 66)

        y += 120
        Dim btnSave As New Button With {
            .Text = ModernRtl.Says("حفظ الخيارات", "Save options"),
            .Location = New Point(20, y),
            .Size = New Size(180, 34),
            .Cursor = Cursors.Hand
        }
        AddHandler btnSave.Click, Sub() SaveOptions()
        _optionsTab.Controls.Add(btnSave)

        TabControl1.TabPages.Add(_optionsTab)
        _optionsTab.RightToLeft =
            If(PublicVariables.LanguageID = Languages.Arabic, RightToLeft.Yes, RightToLeft.No)
    End Sub

    ''' <summary>One printer row of the options tab: an installed-printer
    ''' combo (first row empty, meaning "Windows default") and its title.</summary>
    Private Sub AddPrinterRow(combo As ComboBox, title As String, top As Integer)
        ' Each call adds the combo's items, so calling it twice for the same combo would list
        ' every printer twice.
        combo.Items.Add("")
        For Each printerName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            combo.Items.Add(printerName)
        Next
        combo.Location = New Point(20, top)
        _optionsTab.Controls.Add(combo)
        _optionsTab.Controls.Add(New Label() With {
            .Text = title,
            .AutoSize = True,
            .Location = New Point(340, top + 3)})
    End Sub

    Private Shared Sub SelectPrinter(combo As ComboBox, name As String)
        Dim idx As Integer = combo.Items.IndexOf(name)
        ' A stored name that is not among the installed printers selects index 0, the empty entry.
        ' Saving afterwards stores "", meaning the Windows default printer.
        combo.SelectedIndex = If(idx >= 0, idx, 0)
    End Sub

    ''' <summary>Scope point for the per-point switches: the selected one,
    ''' or this device's own point when nothing is selected.</summary>
    Private Function OptionsPoint() As Integer
        ' Nothing or a DataRowView means no usable ID is selected yet. In that case the options
        ' apply to this device's own point from Frm_Login.PointNumber.
        If Cmb_PointNo.SelectedValue Is Nothing OrElse TypeOf Cmb_PointNo.SelectedValue Is DataRowView Then
            Return Frm_Login.PointNumber
        End If
        Return Convert.ToInt32(Cmb_PointNo.SelectedValue)
    End Function

    Private Sub LoadOptions()
        ' Skipped while the tab is not attached, including after BuildOptionsTab failed and
        ' OptionsTab_Load detached it.
        If _optionsTab.Parent Is Nothing Then Exit Sub
        Dim point As Integer = OptionsPoint()

        ' Defaults apply when a row is missing: 23 and 28 default to on, and 24 defaults to off.
        ' Setting 27 defaults to whether the point's current business kind is Salon.
        _optClosePrevious.Checked = ReadFlag(point, 23, True)
        _optHoldReceipt.Checked = ReadFlag(point, 24, False)
        _optNumPad.Checked = ReadFlag(point, 28, True)
        ' The sale button size belongs to this device, not to the point, so changing the point
        ' does not change it.
        _saleButtons.SelectedIndex = CInt(SaleButtons.Current)
        SelectPrinter(_qrPrinter, BusinessProfile.ReadSetting(point, 25).Trim())
        SelectPrinter(_labelPrinter, BusinessProfile.ReadSetting(point, 26).Trim())
        ' These two switches are company-wide and read the same value whichever point is selected.
        _optLockQty.Checked = DA_POS.DA_MultiStore.ManualQtyLocked()
        _optBranchArchive.Checked = DA_POS.DA_Branches.ArchiveOnDelete()
        _optSalon.Checked = ReadFlag(point, 27, BusinessProfile.CurrentKind(point) = BusinessKind.Salon)
        ShowCashierPrinter()
    End Sub

    Private Sub ShowCashierPrinter()
        Try
            Dim st = CashierPrinter.Load()
            _cashierPrinter.Text = If(st IsNot Nothing AndAlso st.IsConfigured, st.PrinterName,
                                      ModernRtl.Says("لم تُحدَّد بعد", "Not set yet"))
        Catch
            _cashierPrinter.Text = ModernRtl.Says("لم تُحدَّد بعد", "Not set yet")
        End Try
    End Sub

    ''' <summary>Reads a boolean setting for a point, with a fallback when
    ''' the row is missing or empty.</summary>
    Private Shared Function ReadFlag(point As Integer, id As Integer, fallback As Boolean) As Boolean
        ' Trimmed "1" or "true" in any letter case reads as True, and "0" or "false" reads as
        ' False. Any other text, including an empty string for a missing row, returns the
        ' fallback.
        Dim raw As String = BusinessProfile.ReadSetting(point, id).Trim()
        If raw = "1" OrElse raw.Equals("true", StringComparison.OrdinalIgnoreCase) Then Return True
        If raw = "0" OrElse raw.Equals("false", StringComparison.OrdinalIgnoreCase) Then Return False
        Return fallback
    End Function

    Private Sub SaveOptions()
        Try
            ' OptionsPoint is used again so the save writes to the same point that LoadOptions
            ' read from.
            Dim point As Integer = OptionsPoint()

            ' Screens and invoices: flags on the effective point's program
            ' settings rows.
            AppOptions.SetFlag(point, 23, "Close Previous Screen", _optClosePrevious.Checked)
            AppOptions.SetFlag(point, 24, "Print Receipt On Hold Recall", _optHoldReceipt.Checked)
            AppOptions.SetFlag(point, 28, "Auto Number Pad", _optNumPad.Checked)

            ' Sale buttons size: per device.
            If _saleButtons.SelectedIndex >= 0 Then
                SaleButtons.Current = CType(_saleButtons.SelectedIndex, SaleButtons.Sizes)
            End If

            ' QR label printer of the effective point.
            AppOptions.SetText(point, 25, "QR Label Printer",
                               Convert.ToString(_qrPrinter.SelectedItem))

            ' Manual stock edits: company-wide.
            DA_POS.DA_MultiStore.SetManualQtyLocked(_optLockQty.Checked)

            ' Branch deletion: archive first, or just delete: company-wide.
            DA_POS.DA_Branches.SetArchiveOnDelete(_optBranchArchive.Checked, AppSession.UserID)

            ' Barcode and QR label printer of the effective point.
            AppOptions.SetText(point, 26, "Barcode And QR Label Printer",
                               Convert.ToString(_labelPrinter.SelectedItem))

            ' Business type: flag, written with the effective point number
            ' (this device's own point when nothing specific is selected).
            AppOptions.SetFlag(point, 27, "Salon Mode", _optSalon.Checked)

            ' Refresh the open main screens so the change applies
            ' immediately.
            If point = Frm_Login.PointNumber Then
                ' Open main screens are refreshed only when the saved point is this device's own.
                ' Settings saved for another point do not touch the running UI.
                For Each frm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                    Dim main = TryCast(frm, Frm_Main)
                    If main IsNot Nothing Then main.ApplySalonMode()
                Next
            End If

            System.Windows.Forms.MessageBox.Show(
                ModernRtl.Says("تمت عملية الحفظ", "Saved"),
                ModernRtl.Says("تم", "Done"),
                System.Windows.Forms.MessageBoxButtons.OK,
                System.Windows.Forms.MessageBoxIcon.Information)
        Catch ex As Exception
            ' The error is logged and shown. Writes made before the failure stay in place, because
            ' each call stores its value separately.
            PublicFunctions.Log_Error(Me.Text, "SaveOptions", ex)
            System.Windows.Forms.MessageBox.Show(
                ModernRtl.Says("تعذّر حفظ الخيارات.", "Could not save the options.") & vbCrLf & ex.Message,
                ModernRtl.Says("خطأ", "Error"),
                System.Windows.Forms.MessageBoxButtons.OK,
                System.Windows.Forms.MessageBoxIcon.Warning)
        End Try
    End Sub
    ' =====================================================================
    ' ===  end of general options tab
    ' =====================================================================

End Class
