' Shows a stock count grid for one warehouse and posts the counted quantities as a stock count
' document. FillGV loads the products for the chosen warehouse, group and barcode into the shared
' DT table and marks every row unchanged, so later grid edits become Modified rows with their
' loaded values kept as the Original version. Grid edits refresh the difference, start-balance and
' total labels through calc. Btn_Edit_Click compares each row's Original quantity with its current
' counted quantity. It then creates, fills, approves and posts a ledger document, books it in
' accounting, saves any changed cost, price or demand limit, and reloads the grid.
Imports SELNOLOR
Imports DA_POS
Imports GeneralApp.ClassLibrary
Public Class Frm_Jard
    Dim Obj_BR_MasterInvoice As BR_MasterInvoice
    Dim Obj_DA_MasterInvoice As DA_MasterInvoice
    Dim Obj_BR_DetailsInvoice As BR_DetailsInvoice
    Dim Obj_DA_DetailsInvoice As DA_DetailsInvoice
    Private RowIndex As Integer = 0
    Public Sub New()
        ' LanguageID is set before ChangeLayoutForm and InitializeComponent, so both run with the
        ' saved language already chosen.
        If My.Settings.LanguagID = 1 Then
            LanguageID = enuLanguage.Arabic
        Else
            LanguageID = enuLanguage.English
        End If
        ChangeLayoutForm()
        InitializeComponent()
    End Sub

    Public Sub FillColor()

        ' The settings hold ARGB colours as text; late conversion turns the text into the Integer
        ' that Color.FromArgb takes, so a non-numeric setting raises an exception here.
        Label19.BackColor = Drawing.Color.FromArgb(My.Settings("SystemColor").ToString)
        Label19.ForeColor = Drawing.Color.FromArgb(My.Settings("TextColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Drawing.Color.FromArgb(My.Settings("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Drawing.Color.FromArgb(My.Settings("TextColor").ToString)
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Sub Search(ByVal SearchText As Object)
        Dim Obj As New BR_Products
        Dim productsDa As New DA_Products
        Dim DS As DataSet
        Try
            ' The same text goes into both search fields. On failure the error is logged and the
            ' grid keeps its old data source.
            Obj.Search = CStr(SearchText)
            Obj.Like1 = CStr(SearchText)
            DS = productsDa.GetProductsByProductsSearch(Obj)
            gv_data.DataSource = DS.Tables(0)
        Catch ex As Exception
            Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub

    Private Sub Frm_Jard_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Registers FillItemsGroup with DataWatch under the "DA_GroupItems." key, so the group
        ' list can be rebuilt without reopening the form.
        DataWatch.Watch(Me, "DA_GroupItems.", New Action(AddressOf FillItemsGroup))

        Call ScreenFit.ReflowRow(GroupBox1, 36, Nothing)
        ' With automatic columns off, only the designer's columns are shown, bound to the table by
        ' their data property names.
        gv_data.AutoGenerateColumns = False
        FillColor()

        Dim relatedUnitsDa As New DA_RelatedUnits
        ' dtRelated is set before the warehouse binding may call FillGV, so that first calc
        ' already skips related-unit rows.
        dtRelated = New DataTable
        dtRelated = relatedUnitsDa.SelectAll

        ' Warehouses are bound first. If Cb_ShowStore is checked, binding them can fire the
        ' warehouse SelectedIndexChanged handler and load the grid, which is why dtRelated is
        ' filled above.
        FillWarehouses()
        FillItemsGroup()

        CB_StartBal.Visible = False
        Col_StartBalance.Visible = False

    End Sub


    Sub FillItemsGroup()
        Dim groupsDa As New DA_GroupItems
        Try
            Dim dt As DataTable = groupsDa.GetItemsGroupIsActive()
            ' Adds a synthetic first row with ID -1 to stand for every group. FillGV passes it on
            ' as Val("-1") = -1.
            Dim dr As DataRow = dt.NewRow
            If LanguageID = enuLanguage.Arabic Then
                dr("ItemsGroupName") = UiText.T("الكل")
            Else
                dr("ItemsGroupName") = "All"
            End If
            dr("ID") = "-1"
            dt.Rows.InsertAt(dr, 0)
            If dt.Rows.Count > 0 Then
                ' ValueMember and DisplayMember are set before DataSource, so the first
                ' SelectedValue read during binding already returns the ID.
                Cmb_ProductsGroup.ValueMember = "ID"
                Cmb_ProductsGroup.DisplayMember = "ItemsGroupName"
                Cmb_ProductsGroup.DataSource = dt
            End If

        Catch ex As Exception
            Call Log_Error(Me.Text, "FillItemsGroup", ex)
        End Try
    End Sub

    Sub FillWarehouses()
        Dim storesDa As New DA_Store
        Try
            Dim dt As DataTable
            dt = storesDa.SelectAll()
            ' An empty store list leaves the combo unbound. SelectedValue then stays Nothing,
            ' FillGV sends StoreID 0, and posting is refused.
            If dt.Rows.Count > 0 Then
                Cmb_Warehouse.ValueMember = "ID"
                Cmb_Warehouse.DisplayMember = "StoreName"
                Cmb_Warehouse.DataSource = dt
                ' The store scope is applied after binding, because it works on the bound combo.
                AppSession.ApplyStoreScope(Cmb_Warehouse)
            End If

        Catch ex As Exception
            Call Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub


    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    Public Sub FillGV()
        Dim productFilter As New BR_Products
        Dim productsDa As New DA_Products
        Try
            ' Val returns 0 for Nothing or for text with no leading number, so a combo with no
            ' selection sends 0 rather than raising an error.
            productFilter.ProductBarcode = Txt_Barcode.Text.Trim()
            productFilter.ProductsGroup = Val(Cmb_ProductsGroup.SelectedValue)
            productFilter.StoreID = Val(Cmb_Warehouse.SelectedValue)
            ' DT is a form field because calc, IsClear and Btn_Edit_Click all read it after this
            ' call.
            DT = productsDa.GetJard(productFilter)

            ' إخفاء المواد غير الفعّالة
            Dim inactiveBarcodes = DA_Products.InactiveBarcodes()
            If inactiveBarcodes.Count > 0 AndAlso DT IsNot Nothing AndAlso DT.Columns.Contains("ProductBarcode") Then
                Dim hadRows As Boolean = DT.Rows.Count > 0
                ' Loops over a copied list, because removing rows while enumerating DT.Rows
                ' directly would invalidate the enumerator.
                For Each dRow In DT.Rows.Cast(Of DataRow).ToList()
                    If inactiveBarcodes.Contains(Convert.ToString(dRow("ProductBarcode")).Trim()) Then
                        DT.Rows.Remove(dRow)
                    End If
                Next
                ' AcceptChanges makes every remaining row Unchanged. Btn_Edit_Click relies on
                ' this: only edits made after the load show up as Modified, with the loaded values
                ' as the Original version.
                DT.AcceptChanges()
                ' This only warns when filtering emptied a non-empty result for a typed barcode.
                ' The grid is bound to the now empty DT before Exit Sub, because Btn_Edit reads
                ' DT.
                If hadRows AndAlso DT.Rows.Count = 0 AndAlso Txt_Barcode.Text.Trim() <> "" Then
                    gv_data.DataSource = DT
                    lbl_Count.Text = 0
                    calc()
                    MessageBox.Show(Me, UiText.T("المادة غير فعّالة"), Me.Text,
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                    Exit Sub
                End If
            End If

            gv_data.DataSource = DT
            If DT.Rows.Count > 0 Then
                ' count(ProductBarcode) counts the rows whose barcode is not null. The "0" format
                ' shows it as a whole number.
                lbl_Count.Text = Format(DT.Compute("count(ProductBarcode)", ""), "0")
            Else
                lbl_Count.Text = 0
                ' An empty result only raises an error when a barcode was typed. An empty group or
                ' warehouse just shows zero rows.
                If Txt_Barcode.Text.Trim <> "" Then

                    lbl_Error.ForeColor = Color.Red
                    lbl_Error.Text = ResManager.GetString("ItemNameIsNotExsist")
                    ErrorControls.SetError(Txt_Barcode, ResManager.GetString("ItemNameIsNotExsist"))
                    Dim message As New Frm_Message(ResManager.GetString("ItemNameIsNotExsist"), ResManager.GetString("ErrorInIncomeBarcode"), True, Txt_Barcode.Text, False)
                    message.ShowDialog()
                    If message.Ok Then
                        ' FillGV is called again after the dialog, so it reads Txt_Barcode afresh.
                        ' The outer call then goes on to calc and the start-balance loop.
                        FillGV()
                    End If
                End If
            End If
            calc()
            ' These lines match CB_StartBal_CheckedChanged, so a reload keeps the start-balance
            ' column in step with the checkbox.
            If CB_StartBal.Checked Then
                For i = 0 To gv_data.Rows.Count - 1
                    SetStartBalance(gv_data.Rows(i), gv_data.Rows(i).Cells("Col_ActualQty").Value)
                Next
            Else
                For i = 0 To gv_data.Rows.Count - 1
                    SetStartBalance(gv_data.Rows(i), 0)
                Next
            End If
        Catch ex As Exception
            Call Log_Error(Me.Text, "Fill_Users", ex)
        End Try
    End Sub

    Sub IsClear()
        ' Rows.Clear keeps DT's columns, so the grid stays bound to an empty table.
        DT.Rows.Clear()
        gv_data.DataSource = DT
        ' If these resets change a selection, the handlers below may reload the grid. The barcode
        ' box is cleared only after that, so such a reload still filters on the old text.
        SafeUI.SelectFirst(Cmb_ProductsGroup)
        SafeUI.SelectFirst(Cmb_Warehouse)
        Txt_Barcode.Text = String.Empty
    End Sub

    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        IsClear()
        calc()
    End Sub


    Private Sub Cmb_ProductsGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_ProductsGroup.SelectedIndexChanged
        ' When Cb_Show starts unchecked, the first selection change (for example the one raised by
        ' binding) loads nothing. After that, every group change reloads the grid.
        If Cb_Show.Checked Then FillGV()
        Cb_Show.Checked = True
    End Sub

    Private Sub Cmb_Warehouse_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Warehouse.SelectedIndexChanged
        If Cb_ShowStore.Checked Then FillGV()
    End Sub

    Private Sub Txt_Barcode_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Barcode.KeyDown
        ' KeyData must equal Keys.Enter exactly, so Enter with Shift or Ctrl does not search. The
        ' box is cleared so the next scan starts empty.
        If e.KeyData = Keys.Enter Then
            FillGV()
            Txt_Barcode.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Rows of this table are matched by ProductBarcode in calc; a row with Min = 1 is left out of
    ''' the cost totals.
    ''' </summary>
    Dim dtRelated As DataTable
    ''' <summary>
    ''' The table currently shown in the grid, filled only by FillGV. It is Nothing until the first
    ''' load.
    ''' </summary>
    Dim DT As DataTable
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        ' تثبيت تعديل الخلايا الجارية قبل قراءة الأعمدة
        gv_data.EndEdit()
        ' Ending pending edits makes the values typed in the grid part of the DataRows, so
        ' RowState and the Current version are up to date before they are read.
        If DT IsNot Nothing Then DT.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r) r.EndEdit())

        ' --- تحقّق ---
        Dim storeID As Integer = Val(Cmb_Warehouse.SelectedValue)
        ' Nothing is posted without a selected warehouse (ID above 0) and at least one loaded row.
        If storeID <= 0 OrElse DT Is Nothing OrElse DT.Rows.Count = 0 Then
            MessageBox.Show(UiText.T("اختر المستودع واعرض المواد أولاً."), UiText.T("الجرد"),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' --- بناء خطوط الجرد (الرصيد المعدود لكل مادة) ---
        Dim dtCount As DataTable = DA_StockLedger.CreateLinesTable()
        ' قائمة بالصفوف المتغيّرة سعرياً (للتحديث بعد الترحيل)
        Dim pricingChanged As New List(Of DataRow)
        Dim gained As Integer = 0, lost As Integer = 0
        Dim gainCost As Decimal = 0D

        For Each row As DataRow In DT.Rows
            ' Deleted rows are skipped, because reading their current values would throw.
            If row.RowState = DataRowState.Deleted Then Continue For
            Dim bc As String = Convert.ToString(row("ProductBarcode")).Trim()
            ' Rows.Find needs a primary key on the lines table. A barcode is kept only the first
            ' time it appears; blanks and repeats are skipped.
            If bc.Length = 0 OrElse dtCount.Rows.Find(bc) IsNot Nothing Then Continue For
            ' الكمية المحسوبة كما حُمِّلت، والمعدودة والتكلفة من القيم الحالية.
            Dim systemQty As Decimal = ToDec(ValueAtLoad(row, "Qty"))
            Dim counted As Decimal = ToDec(row("ActualQty"))
            ' One negative count stops the whole operation before any line is posted.
            If counted < 0D Then
                MessageBox.Show(UiText.T("الكمية المعدودة للمادة ") & bc & UiText.T(" سالبة."), UiText.T("الجرد"),
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Dim cost As Decimal = ToDec(row("Cost"))
            ' The values are added by position, so their order must match the columns made by
            ' CreateLinesTable.
            dtCount.Rows.Add(bc, counted, systemQty, cost)
            If counted > systemQty Then gained += 1
            If counted < systemQty Then lost += 1
            ' Example: system 10, counted 7, cost 2.5 gives (7 − 10) × 2.5 = −7.5 added to the
            ' value of the difference.
            gainCost += (counted - systemQty) * cost
            If Frm_Jard.PricingChanged(row) Then pricingChanged.Add(row)
        Next

        ' --- تأكيد قبل الترحيل ---
        Dim confirmText As String =
            UiText.T("سيُرحَّل جرد ") & dtCount.Rows.Count & UiText.T(" مادة في «") & Cmb_Warehouse.Text & "»:" & vbCrLf &
            UiText.T("  بزيادة: ") & gained & UiText.T("    بنقص: ") & lost & vbCrLf &
            UiText.T("  قيمة الفرق بالتكلفة: ") & gainCost.ToString("0.000") & vbCrLf & vbCrLf &
            UiText.T("تصبح الأرصدة كما عددتها، ويُحفظ مستند جرد بالفروقات يمكن عكسه لاحقاً.") & vbCrLf &
            UiText.T("المبيعات التي تمّت بعد عرض المواد تبقى محسوبة.") & vbCrLf & vbCrLf &
            UiText.T("متابعة؟")
        If MessageBox.Show(confirmText, UiText.T("ترحيل الجرد"),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

        Dim dSL As New DA_StockLedger
        Dim userID As Integer = AppSession.UserID
        Dim branchID As Integer = AppSession.BranchFilter
        Dim newDocID As Integer = 0
        Try
            Cursor = Cursors.WaitCursor
            ' إنشاء المستند ثم وضع الخطوط
            newDocID = dSL.CreateDoc(CByte(DocType.StockCount), storeID, Nothing,
                                     UiText.T("جرد من شاشة الجرد"), userID, branchID)
            dSL.SetLines(newDocID, dtCount, userID, branchID)
            dSL.Approve(newDocID, userID, branchID)
            dSL.Post(newDocID, userID, branchID)
            ' الترحيل المحاسبي للجرد
            AccountingPosting.Post("STOCK_COUNT", newDocID, 0)
            ' تحديث تكلفة/سعر/حد الطلب للصفوف المعدّلة.
            For Each row As DataRow In pricingChanged
                dSL.UpdateItemPricing(Convert.ToString(row("ProductBarcode")).Trim(), storeID,
                                      ChangedValue(row, "Cost"), ChangedValue(row, "SellPrice"),
                                      ChangedValue(row, "LimitsDemand"), userID)
            Next
        Catch ex As Exception
            Cursor = Cursors.Default
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
            ' When the document was already created, its number is added to the error message.
            MessageBox.Show(UiText.T("لم يُرحَّل الجرد:") & vbCrLf & ex.Message &
                            If(newDocID > 0, vbCrLf & vbCrLf & UiText.T("المستند رقم ") & newDocID & UiText.T(" لم يغيّر أي رصيد."), ""),
                            UiText.T("الجرد"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try
        Cursor = Cursors.Default

        Dim doneMessage As New Frm_Message((MessageHandler.ResManager.GetString("SaveDone")) & " — مستند الجرد رقم " & newDocID,
                         MessageHandler.ResManager.GetString("Save"), False, "", False)
        doneMessage.ShowDialog()
        ' أعد تحميل العرض بعد الترحيل.
        FillGV()
    End Sub

    ''' <summary>قيمة العمود كما وردت من قاعدة البيانات (الأصل) إن عُدِّل الصف،
    ''' وإلا القيمة الحالية.</summary>
    Private Shared Function ValueAtLoad(ByVal row As DataRow, ByVal column As String) As Object
        ' Added or Unchanged rows return their current value. For an Unchanged row this is the
        ' loaded value anyway.
        If row.RowState = DataRowState.Modified AndAlso row.HasVersion(DataRowVersion.Original) Then
            Return row(column, DataRowVersion.Original)
        End If
        Return row(column)
    End Function

    ''' <summary>هل غيّر المستخدم سعر أو تكلفة أو حد طلب هذه المادة (الأصل ≠ الحالي)؟
    ''' عند false لا حاجة لتحديث الأسعار بعد الترحيل.</summary>
    Private Shared Function PricingChanged(ByVal row As DataRow) As Boolean
        ' Returns True as soon as any one of the three columns has changed value.
        For Each c As String In {"Cost", "SellPrice", "LimitsDemand"}
            If ChangedValue(row, c) IsNot Nothing Then Return True
        Next
        Return False
    End Function

    ''' <summary>يعيد قيمة العمود الحالية إذا غيّرها المستخدم عن الأصل، وإلا Nothing.
    ''' يُلغي فروق التقريب حتى لا يُحدث تحديثاً لعمود لم يُعدَّل.</summary>
    Private Shared Function ChangedValue(ByVal row As DataRow, ByVal column As String) As Double?
        ' A missing column or a row that is not Modified counts as unchanged.
        If Not row.Table.Columns.Contains(column) Then Return Nothing
        If row.RowState <> DataRowState.Modified OrElse Not row.HasVersion(DataRowVersion.Original) Then
            Return Nothing
        End If
        ' Both values are rounded to 6 places before comparing. Example: original 2.5 and current
        ' 2.5000001 both round to 2.5, so Nothing is returned.
        Dim original As Double = CDbl(ToDec(row(column, DataRowVersion.Original), 6))
        Dim current As Double = CDbl(ToDec(row(column), 6))
        If Math.Abs(original - current) < 0.0000001 Then Return Nothing
        Return current
    End Function

    ''' <summary>تحويل قيمة عموم إلى Decimal مقرَّب، بمفهوم لا ثقافي (نقطة عشرية)،
    ''' آمن إزاء null و DBNull و النص.</summary>
    Private Shared Function ToDec(ByVal value As Object, Optional ByVal digits As Integer = 3) As Decimal
        ' Null, DBNull and text that cannot be parsed all give 0. Any other object goes through
        ' Convert.ToDecimal and can throw.
        If value Is Nothing OrElse IsDBNull(value) Then Return 0D
        Dim d As Decimal
        If TypeOf value Is String Then
            ' NumberStyles.Number with the invariant culture accepts a sign, "," thousands
            ' separators and a "." decimal point. Example: "1,234.5678" parses and rounds to
            ' 1234.568.
            If Not Decimal.TryParse(DirectCast(value, String).Trim(), Globalization.NumberStyles.Number,
                                    Globalization.CultureInfo.InvariantCulture, d) Then Return 0D
        Else
            d = Convert.ToDecimal(value, Globalization.CultureInfo.InvariantCulture)
        End If
        ' Math.Round uses banker's rounding by default. Example: 2.0005 at 3 places gives 2.000.
        Return Math.Round(d, digits)
    End Function

    Private Sub gv_data_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellEndEdit
        ' Difference = counted − system, using Val on each cell. Example: counted 7, system 10
        ' gives −3.
        gv_data.Rows(e.RowIndex).Cells("Col_Diff").Value = Val(gv_data.Rows(e.RowIndex).Cells("Col_ActualQty").Value) - Val(gv_data.Rows(e.RowIndex).Cells("Col_Qty").Value)
        If CB_StartBal.Checked Then
            SetStartBalance(gv_data.Rows(e.RowIndex), gv_data.Rows(e.RowIndex).Cells("Col_ActualQty").Value)
        End If
        calc()
    End Sub



    Sub calc()
        ' A, b and d add up quantity, counted quantity and difference over every row. c and e add
        ' up cost and cost × quantity, but only for rows not excluded by dtRelated.
        Dim A As Double = 0, b As Double = 0, c As Double = 0, d As Double = 0, e As Double = 0
        For i = 0 To gv_data.RowCount - 1
            A += Val(gv_data.Rows(i).Cells("Col_Qty").Value)
            b += Val(gv_data.Rows(i).Cells("Col_ActualQty").Value)
            d += Val(gv_data.Rows(i).Cells("Col_Diff").Value)
            Dim total As Double
            ' Going through Convert.ToString lets Val read a "." decimal whatever the current
            ' culture is.
            total = Val(Convert.ToString(gv_data.Rows(i).Cells("Col_Cost").Value)) * Val(Convert.ToString(gv_data.Rows(i).Cells("Col_Qty").Value))
            If gv_data.Columns.Contains("Col_TotalCost") Then
                ' The total cost cell is written even for rows that are left out of the summed
                ' totals below.
                gv_data.Rows(i).Cells("Col_TotalCost").Value = Format(total, "0.000")
            End If
            Dim skipRow As Boolean = False
            Dim relatedCount As Integer = If(dtRelated Is Nothing, 0, dtRelated.Rows.Count)
            For j = 0 To relatedCount - 1
                ' A row is excluded when the first dtRelated row with its barcode and Min = 1 is
                ' found. Example: two items with cost 3 and quantity 4, one of them excluded,
                ' gives lbl_TotalCost 12.000.
                If dtRelated.Rows(j)("ProductBarcode") = gv_data.Rows(i).Cells("Col_ProductBarcode").Value Then
                    If dtRelated.Rows(j)("Min") = 1 Then
                        skipRow = True
                        Exit For
                    End If
                End If
            Next
            If skipRow Then Continue For
            c += Val(gv_data.Rows(i).Cells("Col_Cost").Value)
            e += total
        Next
        lbl_qty.Text = Format(A, "0.000")
        lbl_AcctualQty.Text = Format(b, "0.000")
        lbl_cost.Text = Format(c, "0.000")
        lbl_diff.Text = Format(d, "0.000")
        lbl_TotalCost.Text = Format(e, "0.000")
    End Sub

    ''' <summary>يضع قيمة «الرصيد الافتتاحي» لصف المادة.</summary>
    Private Sub SetStartBalance(ByVal row As DataGridViewRow, ByVal value As Object)
        ' Does nothing when the grid has no Col_StartBalance column or no row is given.
        If row Is Nothing OrElse Not gv_data.Columns.Contains("Col_StartBalance") Then Exit Sub
        row.Cells("Col_StartBalance").Value = value
    End Sub

    ''' <summary>عند تحديد «الرصيد الافتتاحي» يُنسخ إليه الرصيد المعدود، وعند
    ''' إلغائه يُصفَّر.</summary>
    Private Sub CB_StartBal_CheckedChanged(sender As Object, e As EventArgs) Handles CB_StartBal.CheckedChanged
        If CB_StartBal.Checked Then
            For i = 0 To gv_data.Rows.Count - 1
                SetStartBalance(gv_data.Rows(i), gv_data.Rows(i).Cells("Col_ActualQty").Value)
            Next
        Else
            For i = 0 To gv_data.Rows.Count - 1
                SetStartBalance(gv_data.Rows(i), 0)
            Next
        End If
    End Sub

    Private Sub gv_data_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gv_data.CellMouseClick
        ' RowIndex −1 is the header row, so clicks on headers are ignored. A single click on the
        ' barcode column opens the item card.
        If e.RowIndex > -1 AndAlso e.ColumnIndex >= 0 AndAlso
           gv_data.Columns(e.ColumnIndex).Name = "Col_ProductBarcode" Then OpenItemCard(e.RowIndex)
    End Sub

    Private Sub gv_data_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gv_data.CellMouseDoubleClick
        ' A double-click is needed on the name column, unlike the single click on the barcode
        ' column.
        If e.RowIndex > -1 AndAlso e.ColumnIndex >= 0 AndAlso
           gv_data.Columns(e.ColumnIndex).Name = "Col_Name" Then OpenItemCard(e.RowIndex)
    End Sub

    ''' <summary>يفتح كرت المادة المرتبط بصف الجرد.</summary>
    Private Sub OpenItemCard(ByVal rowIndex As Integer)
        Try
            Dim barcode As String = Convert.ToString(gv_data.Rows(rowIndex).Cells("Col_ProductBarcode").Value).Trim()
            ' An empty barcode cell opens nothing.
            If barcode.Length = 0 Then Exit Sub
            ' The Using block disposes the product form as soon as ShowAsMenuScreen returns.
            Using frm As New Frm_Products()
                frm.BarcodeV = barcode
                AppPermissions.ShowAsMenuScreen(frm, Me)
            End Using
        Catch ex As Exception
            ShowError(Me.Text, "OpenItemCard", ex, UiText.T("فتح كرت المادة"))
        End Try
    End Sub

End Class
