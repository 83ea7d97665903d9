' Builds sales and return reports from the form's filter controls, searches and prints single
' invoices, and styles the result grid so returns, cancelled invoices and not-yet-posted invoices
' stand out. Each report button fills a fresh master-invoice filter object from the date/time
' pickers and combo boxes, asks the data-access object for a DataSet, renames its tables to the
' names the report reads, and opens the report maximized in a modal Frm_Reports window. The
' posting code shares _unpostedIds with the row painter: ColorUnpostedRows loads the ids for the
' picked days, RowPrePaint reads them, and each re-post path ends in RefreshPostedColors so the
' tint follows the server's state. The right-click menu acts on the current or selected rows,
' which the mouse-down handler keeps in step with the clicked row.
Partial Public Class Frm_SalesRep
    Inherits Frm_Design

    Private Sub Btn_SalesRep_Click(sender As Object, e As EventArgs) Handles Btn_SalesRep.Click

            ' New data-access and filter objects on each click keep filter values from an earlier
            ' report out of this one; the detail-invoice pair is also created, but only the master
            ' pair is used here.
            Obj_DA_MasterInvoice = New DA_POS.DA_MasterInvoice
            Obj_BR_MasterInvoice = New SELNOLOR.BR_MasterInvoice
            Obj_DA_DetailsInvoice = New DA_POS.DA_DetailsInvoice
            Obj_BR_DetailsInvoice = New SELNOLOR.BR_DetailsInvoice
            ' The lower bound joins the picked start date with the typed start time, while
            ' CombineEnd builds the upper bound from the end date and end time.
            Obj_BR_MasterInvoice.FromDate = DateTimeText.Combine(Dtp_FromDate.Value, MTxt_FromTime.Text)
            Obj_BR_MasterInvoice.ToDate = DateTimeText.CombineEnd(Dtp_ToDate.Value, MTxt_ToTime.Text)
        Obj_BR_MasterInvoice.UserID = Cmb_Users.SelectedValue
        Obj_BR_MasterInvoice.CustomerID = Cmb_Customers.SelectedValue
        Obj_BR_MasterInvoice.StoreID = Cmb_Warehouse.SelectedValue
            Obj_BR_MasterInvoice.BranchID = Cmb_Branch.SelectedValue
            ' The invoice types the grid lists: -1 all sales (a sale that later had a return is
            ' InvoiceType 2), 2 returns only; the returns button below passes 2 to the same query.
            Obj_BR_MasterInvoice.InvoiceType = If(Not RB_SalesBills.Checked AndAlso RB_SalesBack.Checked, 2, -1)
            Obj_BR_MasterInvoice.IsDeleviry = CB_Deleviry.Checked
            Obj_BR_MasterInvoice.Delivery_Man_No = Cmb_Delivery.SelectedValue

            Dim DS_Details As DataSet = Obj_DA_MasterInvoice.SalesInv(Obj_BR_MasterInvoice)
            ' The report binds its tables by name, so both must be renamed before SetDataSource;
            ' SalesInv has to return at least two tables or Tables(1) throws.
            DS_Details.Tables(0).TableName = "MasterInvoice"
            DS_Details.Tables(1).TableName = "CompanyInfo"

            ' NoData only shows a message, and the next If then skips the report, so an empty
            ' result opens no viewer.
            If DS_Details.Tables(0).Rows.Count = 0 Then
                NoData()
            End If

            If DS_Details.Tables(0).Rows.Count > 0 Then
                Dim DS_Rpt As New DS_Sales
                ' Rpt is typed Object, so SetDataSource is a late-bound call resolved at run time.
                Dim Rpt As Object = New Rpt_SalesInv
                Rpt.SetDataSource(DS_Details)
                Dim Rpt_F As New Frm_Reports
                Rpt_F.CRV_Print.ReportSource = Rpt
                Rpt_F.WindowState = FormWindowState.Maximized
                ' ShowDialog blocks this handler until the report window is closed.
                Rpt_F.ShowDialog()

            End If
    End Sub

    Private Sub Btn_RetSalesRep_Click(sender As Object, e As EventArgs) Handles Btn_RetSalesRep.Click

            Obj_DA_MasterInvoice = New DA_POS.DA_MasterInvoice
            Obj_BR_MasterInvoice = New SELNOLOR.BR_MasterInvoice
            Obj_DA_DetailsInvoice = New DA_POS.DA_DetailsInvoice
            Obj_BR_DetailsInvoice = New SELNOLOR.BR_DetailsInvoice
            Obj_BR_MasterInvoice.FromDate = DateTimeText.Combine(Dtp_FromDate.Value, MTxt_FromTime.Text)
            Obj_BR_MasterInvoice.ToDate = DateTimeText.CombineEnd(Dtp_ToDate.Value, MTxt_ToTime.Text)
        Obj_BR_MasterInvoice.UserID = Cmb_Users.SelectedValue
        Obj_BR_MasterInvoice.CustomerID = Cmb_Customers.SelectedValue
        Obj_BR_MasterInvoice.StoreID = Cmb_Warehouse.SelectedValue
            Obj_BR_MasterInvoice.BranchID = Cmb_Branch.SelectedValue
            ' Same query as the sales report, but the type is fixed at 2 whatever the radio
            ' buttons say.
            Obj_BR_MasterInvoice.InvoiceType = 2
            Obj_BR_MasterInvoice.IsDeleviry = CB_Deleviry.Checked
            Obj_BR_MasterInvoice.Delivery_Man_No = Cmb_Delivery.SelectedValue

            Dim DS_Details As DataSet = Obj_DA_MasterInvoice.SalesInv(Obj_BR_MasterInvoice)
            DS_Details.Tables(0).TableName = "MasterInvoice"
            DS_Details.Tables(1).TableName = "CompanyInfo"

            If DS_Details.Tables(0).Rows.Count = 0 Then
                NoData()
            End If

            If DS_Details.Tables(0).Rows.Count > 0 Then
                Dim DS_Rpt As New DS_Sales
                Dim Rpt As Object = New Rpt_SalesInv
                Rpt.SetDataSource(DS_Details)
                Dim Rpt_F As New Frm_Reports
                Rpt_F.CRV_Print.ReportSource = Rpt
                Rpt_F.WindowState = FormWindowState.Maximized
                Rpt_F.ShowDialog()

            End If
    End Sub

    Private Sub Btn_SearchInv_Click(sender As Object, e As EventArgs) Handles Btn_SearchInv.Click

        _initialLoaded = True
        ' Every filter control's value goes through as is; the text boxes are trimmed so stray
        ' spaces around a barcode, invoice range or product name don't change the search.
        FillMasterInvoice(Dtp_FromDate.Value, Dtp_ToDate.Value, MTxt_FromTime.Text, MTxt_ToTime.Text, Txt_Barcode.Text.Trim, Txt_FromInvoice.Text.Trim,
                          Txt_ToInvoice.Text.Trim, Cmb_ProductsGroup.SelectedValue, Cmb_PointNo.SelectedValue, Cmb_Customers.SelectedValue, Cmb_Branch.SelectedValue,
                          Cmb_Warehouse.SelectedValue, Cmb_Users.SelectedValue, Txt_ProductName.Text.Trim, Cmb_PayType.SelectedValue, RB_SalesBills.Checked,
                          RB_SalesBack.Checked, CB_Deleviry.Checked, Cmb_Delivery.SelectedValue)
    End Sub

    Private Sub btn_PrintInv_Click(sender As Object, e As EventArgs) Handles btn_PrintInv.Click
        ' The new row is the empty add-row at the grid's bottom and carries no invoice, so it
        ' counts as no choice.
        If gv_data.CurrentRow Is Nothing OrElse gv_data.CurrentRow.IsNewRow Then
            MessageBox.Show(UiText.T("ابحث ثم اختر الفاتورة من الجدول أولاً، ثم اضغط «طباعة فاتورة»."),
                            Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
            Exit Sub
        End If

        Try
            ' The cell value goes through unconverted; any failure is logged and shown rather than
            ' left to escape the click handler.
            PublicCls_Sales.PrintInvoice(gv_data.CurrentRow.Cells("Col_InvoiceID").Value, "-1")
        Catch ex As Exception
            Log_Error(Me.Text, "btn_PrintInv_Click", ex)
            MessageBox.Show(UiText.T("تعذّرت طباعة الفاتورة:") & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
        End Try
    End Sub

    ''' <summary>Shown when a report/cash book has no rows for the chosen period and filters.</summary>
    Private Sub NoData()
        ' With IsCashClose set the message is suppressed, so the callers just skip the report
        ' without telling the user.
        If IsCashClose Then Exit Sub
        MessageBox.Show(UiText.T("لا توجد بيانات لهذا الكشف في الفترة والفلاتر المختارة."),
                        Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
    End Sub

    Private Sub btn_Keyboard_Click(sender As Object, e As EventArgs) Handles btn_Keyboard.Click
        Keyboard_Hide()
        Keyboard_Show()
    End Sub

    Private Sub gv_data_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles gv_data.RowPrePaint
        ' Guards against an index outside the grid's rows, so the Rows lookup below can't throw
        ' during painting.
        If e.RowIndex < 0 OrElse e.RowIndex >= gv_data.Rows.Count Then Exit Sub
        Dim rw As DataGridViewRow = gv_data.Rows(e.RowIndex)
        ' InvoiceType = 2 = a Return
        If Not IsDBNull(rw.Cells("Col_InvoiceType").Value) AndAlso Convert.ToInt32(rw.Cells("Col_InvoiceType").Value) = 2 Then
            rw.DefaultCellStyle.Font = strikeFont
            rw.DefaultCellStyle.ForeColor = Color.Red
            rw.DefaultCellStyle.BackColor = Color.FromArgb(255, 240, 240)
        ElseIf Not IsDBNull(rw.Cells("Col_VisaStatus").Value) AndAlso rw.Cells("Col_VisaStatus").Value.ToString() = "ملغاه" Then
            ' A cancelled sales invoice shows struck-through.
            rw.DefaultCellStyle.Font = strikeFont
            rw.DefaultCellStyle.ForeColor = Color.DarkViolet
            rw.DefaultCellStyle.BackColor = Color.FromArgb(245, 235, 250)
        Else
            ' Row styles persist on the row object, so plain rows must be reset explicitly or they
            ' keep an earlier highlight; an invoice not yet posted to the tax keeps its tint.
            rw.DefaultCellStyle.Font = regularFont
            rw.DefaultCellStyle.ForeColor = Color.Black
            ' ToInt falls back to 0 for a blank id, so such a row never matches; the pale amber is
            ' the same colour ColorUnpostedRows sets.
            rw.DefaultCellStyle.BackColor = If(_unpostedIds IsNot Nothing AndAlso _unpostedIds.Contains(ToInt(rw.Cells("Col_InvoiceID").Value, 0)), Color.FromArgb(255, 243, 205), Color.White)
        End If
    End Sub



    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

            Obj_DA_MasterInvoice = New DA_POS.DA_MasterInvoice
            Obj_BR_MasterInvoice = New SELNOLOR.BR_MasterInvoice
            Obj_DA_DetailsInvoice = New DA_POS.DA_DetailsInvoice
            Obj_BR_DetailsInvoice = New SELNOLOR.BR_DetailsInvoice
            Obj_BR_MasterInvoice.FromDate = DateTimeText.Combine(Dtp_FromDate.Value, MTxt_FromTime.Text)
            Obj_BR_MasterInvoice.ToDate = DateTimeText.CombineEnd(Dtp_ToDate.Value, MTxt_ToTime.Text)
            ' Type 1 is fixed here; customer, store and branch are not copied from the combos
            ' directly but left to ApplyStatementScope.
            Obj_BR_MasterInvoice.InvoiceType = 1
            Obj_BR_MasterInvoice.IsDeleviry = CB_Deleviry.Checked
            Obj_BR_MasterInvoice.Delivery_Man_No = Cmb_Delivery.SelectedValue
            Obj_BR_MasterInvoice.UserID = Cmb_Users.SelectedValue
            ' Runs after the fields above, so anything it sets on the same object wins over them.
            ApplyStatementScope(Obj_BR_MasterInvoice)
            Dim DS_Details As DataSet = Obj_DA_MasterInvoice.TotalSalesDetails(Obj_BR_MasterInvoice)
            DS_Details.Tables(0).TableName = "TotalDetails"
            DS_Details.Tables(1).TableName = "CompanyInfo"

            If DS_Details.Tables(0).Rows.Count = 0 Then
                NoData()
            End If

            If DS_Details.Tables(0).Rows.Count > 0 Then

                Dim DS_Rpt As New DS_Sales
                DS_Details.Tables(0).TableName = "TotalDetails"
                ' Each expression is a quoted string constant, so every row carries the picked
                ' From and To dates as text for the report to print; the date is turned into text
                ' by the default string conversion.
                DS_Details.Tables(0).Columns.Add("fromDate").Expression = "'" & Dtp_FromDate.Value & "'"
                DS_Details.Tables(0).Columns.Add("ToDate").Expression = "'" & Dtp_ToDate.Value & "'"
                Dim Rpt As Object = New CR_TotalSlaesDetailsCustomersA4
                Rpt.SetDataSource(DS_Details)
                ' Applied after SetDataSource, on the report object that the viewer then shows.
                HideBarberShareUnlessSalon(Rpt)
                Dim Rpt_F As New Frm_Reports
                Rpt_F.CRV_Print.ReportSource = Rpt
                Rpt_F.WindowState = FormWindowState.Maximized
                Rpt_F.ShowDialog()

            End If
    End Sub


    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click


            Obj_DA_MasterInvoice = New DA_POS.DA_MasterInvoice
            Obj_BR_MasterInvoice = New SELNOLOR.BR_MasterInvoice
            Obj_DA_DetailsInvoice = New DA_POS.DA_DetailsInvoice
            Obj_BR_DetailsInvoice = New SELNOLOR.BR_DetailsInvoice
            Obj_BR_MasterInvoice.FromDate = DateTimeText.Combine(Dtp_FromDate.Value, MTxt_FromTime.Text)
            Obj_BR_MasterInvoice.ToDate = DateTimeText.CombineEnd(Dtp_ToDate.Value, MTxt_ToTime.Text)
            Obj_BR_MasterInvoice.InvoiceType = 1
            Obj_BR_MasterInvoice.IsDeleviry = CB_Deleviry.Checked
            Obj_BR_MasterInvoice.Delivery_Man_No = Cmb_Delivery.SelectedValue
            Obj_BR_MasterInvoice.UserID = Cmb_Users.SelectedValue
            ApplyStatementScope(Obj_BR_MasterInvoice)
            Dim DS_Details As DataSet = Obj_DA_MasterInvoice.TotalSalesDetails(Obj_BR_MasterInvoice)
            DS_Details.Tables(0).TableName = "TotalDetails"
            DS_Details.Tables(1).TableName = "CompanyInfo"
            Dim DS_Rpt As New DS_Sales
            DS_Details.Tables(0).TableName = "TotalDetails"
            DS_Details.Tables(0).Columns.Add("fromDate").Expression = "'" & Dtp_FromDate.Value & "'"
            DS_Details.Tables(0).Columns.Add("ToDate").Expression = "'" & Dtp_ToDate.Value & "'"
            ' The grouped variant uses the same query and columns but a different report, and
            ' applies ApplySalonLabels instead of hiding the barber share.
            Dim Rpt As Object = New CR_TotalSlaesDetailsCustomersGroupA4
            Rpt.SetDataSource(DS_Details)
            ApplySalonLabels(Rpt)
            Dim Rpt_F As New Frm_Reports
            Rpt_F.CRV_Print.ReportSource = Rpt
            Rpt_F.WindowState = FormWindowState.Maximized
            Rpt_F.ShowDialog()


    End Sub

    Private Sub Btn_Clean_Click(sender As Object, e As EventArgs) Handles Btn_Clean.Click

            Obj_DA_MasterInvoice = New DA_POS.DA_MasterInvoice
            ' Cleaning is scoped by the selected branch; the button is hidden again afterwards, so
            ' it has to be unlocked by typing once more.
            Obj_DA_MasterInvoice.Clean(Cmb_Branch.SelectedValue)
            Btn_Clean.Visible = False
            ' Calling the search handler directly reruns the fill with the current filters, so the
            ' grid shows the state after cleaning.
            Btn_SearchInv_Click(sender, e)
            Dim FrmMass As New Frm_Message(UiText.T("تمت عملية التنظيف بنجاح"), UiText.T("تنظيف"), False, "", False)
            FrmMass.ShowDialog()

    End Sub
    Private Sub Btn_SearchInv_KeyDown(sender As Object, e As KeyEventArgs) Handles Btn_SearchInv.KeyDown
        If e.KeyData <> Keys.Back Then
            ' Every key but Backspace is appended and only Backspace clears, so anything typed
            ' before the word blocks a match; letter keys arrive as capitals, so typing c, l, e,
            ' a, n gives "CLEAN".
            KeyString += Convert.ToChar(e.KeyValue)
        Else
            KeyString = ""
        End If
        ' Btn_Clean only appears once the typed keys match this text.
        ' KeyValue gives the capital letter of a key, so the typed word is compared case-insensitively.
        If String.Equals(KeyString.Trim, "clean", StringComparison.OrdinalIgnoreCase) Then
            ' Its designer box GroupBox4 is hidden by the layout, so the button joins the search's row.
            Btn_SearchInv.Parent.Controls.Add(Btn_Clean)
            Btn_Clean.Visible = True
        End If
    End Sub

    '================================================================================
    '  Unposted marking & re-posting (marked list + right-click)
    '================================================================================
    'Color every row whose invoice is not yet posted so it isn't missed.
    Private Sub ColorUnpostedRows()
        Try
            ' The end bound is one second before the next midnight, 23:59:59 on the To day; the
            ' time boxes are ignored here, so posting checks cover whole days, unlike the report
            ' buttons.
            Dim toD As Date = Dtp_ToDate.Value.Date.AddDays(1).AddSeconds(-1)
            ' Replacing the shared set here also changes what RowPrePaint paints from now on.
            _unpostedIds = TaxRepost.UnpostedIds(Dtp_FromDate.Value.Date, toD)
            For Each rw As DataGridViewRow In gv_data.Rows
                Dim cell As DataGridViewCell = rw.Cells("Col_InvoiceID")
                If cell Is Nothing OrElse cell.Value Is Nothing OrElse IsDBNull(cell.Value) Then Continue For
                ' Only adds the tint and never clears it, which is why RefreshPostedColors resets
                ' rows before calling this.
                If _unpostedIds.Contains(Convert.ToInt32(cell.Value)) Then rw.DefaultCellStyle.BackColor = Color.FromArgb(255, 243, 205)
            Next
        Catch ex As Exception
            ' On error the grid is left as it was and the problem is only logged.
            Log_Error(Me.Text, "ColorUnpostedRows", ex)
        End Try
    End Sub

    'Add the re-post entries to the grid's right-click menu (single / selected / all unposted).
    Private Sub SetupRepostMenu()
        Try
            ' Full-row multi-selection is needed so SelectedRows holds whole rows for the
            ' "selected invoices" entry.
            gv_data.MultiSelect = True
            gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Dim cm As New ContextMenuStrip()
            cm.Items.Add("إعادة ترحيل هذه الفاتورة", Nothing, AddressOf RepostCurrent_Click)
            cm.Items.Add("إعادة ترحيل الفواتير المحدّدة", Nothing, AddressOf RepostSelected_Click)
            cm.Items.Add("إعادة ترحيل كل الفواتير غير المرحّلة (بالمدى)", Nothing, AddressOf RepostAllUnposted_Click)
            gv_data.ContextMenuStrip = cm
        Catch ex As Exception
            Log_Error(Me.Text, "SetupRepostMenu", ex)
        End Try
    End Sub

    'Select the row under the cursor on right-click so the menu actions act on it.
    Private Sub gv_data_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) _
        Handles gv_data.CellMouseDown
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
            ' A row that is already selected keeps the current selection, so right-clicking inside
            ' a multi-selection still re-posts all of it.
            If Not gv_data.Rows(e.RowIndex).Selected Then
                ' A right-click does not move the current row, and "this invoice" re-posts the
                ' current row, so the clicked row is made current too.
                gv_data.CurrentCell = gv_data.Rows(e.RowIndex).Cells(e.ColumnIndex)
                ' Clearing after moving the current cell leaves exactly the clicked row selected.
                gv_data.ClearSelection()
                gv_data.Rows(e.RowIndex).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns -1 for a blank id cell; callers treat any id of 0 or less as no invoice.
    ''' </summary>
    Private Function RowInvoiceId(rw As DataGridViewRow) As Integer
        Dim cell As DataGridViewCell = rw.Cells("Col_InvoiceID")
        If cell Is Nothing OrElse cell.Value Is Nothing OrElse IsDBNull(cell.Value) Then Return -1
        Return Convert.ToInt32(cell.Value)
    End Function

    'Context menu : re-post the right-clicked invoice only
    Private Sub RepostCurrent_Click(sender As Object, e As EventArgs)
        If gv_data.CurrentRow Is Nothing Then Exit Sub
        Dim id As Integer = RowInvoiceId(gv_data.CurrentRow)
        If id <= 0 Then Exit Sub
        ' Asks TaxRepost for the invoice's current state instead of trusting the row tint, which
        ' may be stale.
        If Not TaxRepost.IsUnposted(id) Then
            MessageBox.Show(UiText.T("الفاتورة رقم ") & id & UiText.T(" مرحّلة سلفاً."), UiText.T("الترحيل"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' reason is read back after the call and shown under the failure message.
        Dim reason As String = ""
        If TaxRepost.RepostInvoice(id, reason) Then
            MessageBox.Show(UiText.T("تم ترحيل الفاتورة رقم ") & id & UiText.T(" بنجاح."), UiText.T("الترحيل"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(UiText.T("فشل ترحيل الفاتورة رقم ") & id & vbCrLf & reason, UiText.T("الترحيل"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        ' Runs after success and failure alike, so the tint matches whatever the server now holds.
        RefreshPostedColors()
    End Sub

    'Context menu : re-post every unposted invoice among the grid's selected rows
    Private Sub RepostSelected_Click(sender As Object, e As EventArgs)
        Dim ids As New List(Of Integer)
        For Each rw As DataGridViewRow In gv_data.SelectedRows
            Dim id As Integer = RowInvoiceId(rw)
            ' Several rows can show the same invoice, so ids are de-duplicated and each invoice is
            ' re-posted once; the unposted check is made per row against TaxRepost.
            If id > 0 AndAlso TaxRepost.IsUnposted(id) AndAlso Not ids.Contains(id) Then ids.Add(id)
        Next
        If ids.Count = 0 Then
            MessageBox.Show(UiText.T("لا فواتير غير مرحّلة ضمن التحديد."), UiText.T("الترحيل"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        RepostMany(ids)
    End Sub

    'Context menu : re-post every unposted invoice in the current date range
    Private Sub RepostAllUnposted_Click(sender As Object, e As EventArgs)
        ' Uses the same whole-day range as ColorUnpostedRows, and takes ids from TaxRepost rather
        ' than the grid, so invoices hidden by other filters are included.
        Dim toD As Date = Dtp_ToDate.Value.Date.AddDays(1).AddSeconds(-1)
        Dim ids As New List(Of Integer)(TaxRepost.UnpostedIds(Dtp_FromDate.Value.Date, toD))
        If ids.Count = 0 Then
            MessageBox.Show(UiText.T("لا فواتير غير مرحّلة ضمن المدى المحدّد."), UiText.T("الترحيل"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' The count is shown before anything runs, e.g. 12 unposted ids ask to re-post 12
        ' invoices; any answer but Yes stops.
        If MessageBox.Show(UiText.T("سيُعاد ترحيل ") & ids.Count & UiText.T(" فاتورة غير مرحّلة. متابعة؟"), UiText.T("تأكيد"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        RepostMany(ids)
    End Sub

    Private Sub RepostMany(ids As List(Of Integer))
        ' Only counts and the first failure's reason are kept, so the summary stays short whatever
        ' the number of failures.
        Dim ok As Integer = 0, fail As Integer = 0, firstReason As String = ""
        Me.Cursor = Cursors.WaitCursor
        Try
            ' A failed invoice doesn't stop the loop; if RepostInvoice throws, the Finally still
            ' restores the cursor.
            For Each id In ids
                Dim reason As String = ""
                If TaxRepost.RepostInvoice(id, reason) Then
                    ok += 1
                Else
                    fail += 1
                    If firstReason = "" Then firstReason = "الفاتورة " & id & ": " & reason
                End If
            Next
        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' With 10 ids, 8 posted and 2 failed, the message gives 8 posted, then 2 failed and the
        ' first failure's reason, under a warning icon.
        Dim msg As String = UiText.T("تم ترحيل ") & ok & UiText.T(" فاتورة.") & If(fail > 0, vbCrLf & UiText.T("فشل ") & fail & vbCrLf & firstReason, "")
        MessageBox.Show(msg, UiText.T("نتيجة إعادة الترحيل"), MessageBoxButtons.OK, If(fail > 0, MessageBoxIcon.Warning, MessageBoxIcon.Information))
        RefreshPostedColors()
    End Sub

    'Reflect just-reposted rows : clear the unposted tint, then re-evaluate.
    Private Sub RefreshPostedColors()
        For Each rw As DataGridViewRow In gv_data.Rows
            ' Color.Empty lets each row fall back to the grid's default background, removing old
            ' amber tints before the fresh set is applied.
            rw.DefaultCellStyle.BackColor = Color.Empty
        Next
        ColorUnpostedRows()
    End Sub

End Class
