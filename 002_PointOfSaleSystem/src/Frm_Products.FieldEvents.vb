' Handles the field-level events of the product screen: Enter-key movement between fields,
' clearing the error label on edits, the per-store grid where each row pairs a store with a
' quantity and costs, and the barcode label preview and printing. A store pick in the grid,
' whether from the combo editor or from a cell value change, schedules
' UpdateMasterStoreQuantityBySelection through BeginInvoke. FillGvDataByBarcode loads the store
' rows, and ShowMasterBalance swaps the master store's quantity for its live balance.
' SaveMultiStore posts quantity differences through DA_MultiStore.SetItemQty, then updates or
' inserts each store row and posts a stock count per adjusted id. BaecodeStyle mirrors text boxes
' into preview labels, and PrintItemBarcode feeds a one-row dataset to a Crystal Reports label.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing
Imports SELNOLOR
Imports DA_POS




Partial Public Class Frm_Products
    Inherits Frm_Design

    ' منتقي المخزن في كل سطر من multi store
    Private Sub StoreEditor_Changed(ByVal sender As Object, ByVal e As EventArgs)
        ' The sender arrives as Object; if it is not a ComboBox, TryCast yields Nothing and the
        ' whole body does nothing.
        Dim storeCombo = TryCast(sender, ComboBox)
        ' فقط نهتم إن كانت القيمة المختارة قيمة فعلية وليست صفاً من مصدر البيانات
        If storeCombo IsNot Nothing AndAlso storeCombo.SelectedValue IsNot Nothing AndAlso Not TypeOf storeCombo.SelectedValue Is DataRowView Then
            ' تأكّد أن القيمة فعلاً اتغيّرت مقابل ما كان محفوظًا عند الفتح
            If _storeEditorStart IsNot Nothing AndAlso Not IsDBNull(_storeEditorStart) AndAlso
               (Convert.ToString(_storeEditorStart) = Convert.ToString(storeCombo.SelectedValue)) Then
                ' Picking the same store the editor opened with schedules no update.
                Return
            End If

            ' هذا الانتقاء ليس “بداية” بعد الآن
            _storeEditorStart = storeCombo.SelectedValue

            If gv_MultiStore.CurrentCell IsNot Nothing Then
                Dim rowIdx As Integer = gv_MultiStore.CurrentCell.RowIndex
                ' BeginInvoke posts the update to the message queue, so it runs after this handler
                ' and the grid's own processing return. The row index is copied into a local
                ' first, so the lambda uses the row of the pick even if the current cell moves
                ' before it runs.
                BeginInvoke(New MethodInvoker(Sub() UpdateMasterStoreQuantityBySelection(rowIdx)))
            End If
        End If
    End Sub

    Private Sub gv_MultiStore_StorePicked(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gv_MultiStore.CellValueChanged
        ' CellValueChanged also fires for values written by code. Only a change in the store
        ' column is handled here.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> Col_Storeid.Index Then Return
        Dim current = gv_MultiStore.CurrentCell
        ' The changed cell must also be the user's current cell, so store ids written into other
        ' rows by code do not trigger an update.
        If current Is Nothing OrElse current.RowIndex <> e.RowIndex OrElse current.ColumnIndex <> e.ColumnIndex Then Return

        Dim rowIdx As Integer = e.RowIndex
        BeginInvoke(New System.Windows.Forms.MethodInvoker(Sub() UpdateMasterStoreQuantityBySelection(rowIdx)))
    End Sub

    Private Sub gv_MultiStore_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles gv_MultiStore.CellEndEdit
        typedText = ""
        Try
            ' Mono commits the store combo's display text into an unbound cell: the picked store's
            ' id goes in instead.
            CommitComboPick(gv_MultiStore, _storeEditor, e.RowIndex, e.ColumnIndex, Col_Storeid)
            ' Folding AddQty into Quantity at edit end matters because SaveMultiStore adds AddQty
            ' to Quantity again. Zeroing it here stops the same amount being counted twice.
            ' Example: Quantity 10 and AddQty 5 become Quantity 15 and AddQty 0.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex = Col_AddQty.Index Then
                Dim row = gv_MultiStore.Rows(e.RowIndex)
                Dim addQty As Double = CellNumber(row.Cells("Col_AddQty").Value)
                If addQty <> 0 Then
                    ' ادمج القيمة المضافة في الكمية ثم صفّر عمود الإضافة
                    row.Cells("Col_Quantity").Value =
                        CellNumber(row.Cells("Col_Quantity").Value) + addQty
                    row.Cells("Col_AddQty").Value = 0
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and the edit stays as far as it got.
            PublicFunctions.Log_Error(Me.Text, "gv_MultiStore_CellEndEdit", ex)
        End Try
    End Sub

    ' قراءة قيمة خلية كرقم بشكل آمن (يتعامل مع "1,234.5")
    Private Shared Function CellNumber(ByVal value As Object) As Double
        ' Nothing and DBNull count as 0. Text is tried first with the current culture, then with
        ' the invariant one. Text neither accepts, such as "abc", also gives 0, so a bad cell
        ' never throws here.
        If value Is Nothing OrElse IsDBNull(value) Then Return 0
        Dim d As Double
        If Double.TryParse(value.ToString(), Globalization.NumberStyles.Any,
                           Globalization.CultureInfo.CurrentCulture, d) Then Return d
        If Double.TryParse(value.ToString(), Globalization.NumberStyles.Any,
                           Globalization.CultureInfo.InvariantCulture, d) Then Return d
        Return 0
    End Function

    ' MULTISTORE_POSTING: تحفظ جدول MultiStore إلى قاعدة البيانات بعد أي Insert/Update ليظهر الرصيد فوراً.
    Private Function SaveMultiStore(ByVal isNewItem As Boolean) As Boolean
        ' _saveStage records that the save has reached the store rows before any store work
        ' starts.
        _saveStage = SaveStage.Stores
        ' EndEdit commits a value still open in a cell editor, so the loop below reads what the
        ' user typed.
        gv_MultiStore.EndEdit()

        Dim DAO_MultiStore As New DA_POS.DA_MultiStore
        Dim BarcodeNo As String = Txt_ProductBarcode.Text.Trim
        ' When this has no value, no row is treated as the master store.
        Dim masterStoreId = DA_POS.DA_MultiStore.MasterStoreId()
        Dim masterJustAdded As Boolean = False
        ' Collects the ids returned by SetItemQty. After all rows are saved, each one is passed to
        ' PostStockCount.
        Dim masterQtyDelta As New List(Of Integer)
        Dim storesToPersist As New List(Of SELNOLOR.BR_MultiStore)

        For Each row As DataGridViewRow In gv_MultiStore.Rows
            If row.IsNewRow Then Continue For

            Dim Storeid As Integer = CInt(CellNumber(row.Cells("Col_Storeid").Value))
            ' A blank, zero, negative or unparsable store id skips the row entirely. It is neither
            ' adjusted nor saved.
            If Storeid <= 0 Then Continue For

            Dim BR_MultiStore As New SELNOLOR.BR_MultiStore
            BR_MultiStore.ID = CInt(CellNumber(row.Cells("Col_ID").Value))
            BR_MultiStore.Storeid = Storeid
            BR_MultiStore.Barcodeno = BarcodeNo
            ' Includes any AddQty not yet folded in by CellEndEdit.
            BR_MultiStore.Quantity = CellNumber(row.Cells("Col_Quantity").Value) +
                                     CellNumber(row.Cells("Col_AddQty").Value)
            ' The three costs are multiplied by VarCurrencyValue before storing. Example: a cell
            ' of 2 with VarCurrencyValue 1.5 is stored as 3.
            BR_MultiStore.Firstcost = CellNumber(row.Cells("Col_Firstcost").Value) * VarCurrencyValue
            BR_MultiStore.Lastcost = CellNumber(row.Cells("Col_Lastcost").Value) * VarCurrencyValue
            BR_MultiStore.Cost = CellNumber(row.Cells("Col_Cost").Value) * VarCurrencyValue

            ' baseQty is the quantity the bound row held when it was loaded or last accepted. Rows
            ' of an unbound grid, and rows added since, have no Original version and keep 0, so
            ' their whole quantity counts as the change.
            Dim baseQty As Double = 0
            Dim rowView = TryCast(row.DataBoundItem, DataRowView)
            If rowView IsNot Nothing AndAlso rowView.Row.HasVersion(DataRowVersion.Original) Then
                baseQty = CellNumber(rowView.Row("Quantity", DataRowVersion.Original))
            End If

            ' The change is rounded to 3 decimals so floating-point leftovers do not post an
            ' adjustment. Example: original 10 and grid 14.0000001 give 4. A new unbound row
            ' holding 6 gives 6.
            Dim qtyDelta As Decimal = CDec(Math.Round(BR_MultiStore.Quantity - baseQty, 3))
            Dim rowIsMaster As Boolean = masterStoreId.HasValue AndAlso Storeid = masterStoreId.Value
            ' Unchanged rows post nothing. The master store row of a new item is also left out
            ' here. The cost goes to SetItemQty only when it is positive; otherwise Nothing is
            ' passed.
            If qtyDelta <> 0D AndAlso Not (rowIsMaster AndAlso isNewItem) Then
                Dim adjustedId = DA_POS.DA_MultiStore.SetItemQty(BarcodeNo, Storeid, Nothing, qtyDelta,
                                                                 If(BR_MultiStore.Cost > 0, CDec(BR_MultiStore.Cost),
                                                                    CType(Nothing, Decimal?)),
                                                                 AppSession.UserID)
                If adjustedId.HasValue Then masterQtyDelta.Add(adjustedId.Value)
                ' The return value becomes True only when the master store of an existing item was
                ' adjusted.
                If rowIsMaster Then masterJustAdded = True
            End If

            ' Every row with a store id is saved, whether or not its quantity changed.
            storesToPersist.Add(BR_MultiStore)
        Next

        ' The rows are reread after the adjustments, so the choice between update and insert per
        ' store follows the database rather than the grid's Col_ID.
        Dim myTable As DataTable = DAO_MultiStore.SelectByBarcode(New SELNOLOR.BR_MultiStore With {.Barcodeno = BarcodeNo})
        For Each BR_MultiStore As SELNOLOR.BR_MultiStore In storesToPersist
            Dim myRow = myTable.AsEnumerable().FirstOrDefault(
                Function(r) r.Field(Of Integer)("StoreID") = BR_MultiStore.Storeid)
            Dim isinstore As Boolean
            ' The saved quantity is replaced by the live balance from ItemQty. The stored row then
            ' follows what SetItemQty posted, not the grid value.
            BR_MultiStore.Quantity = Convert.ToDouble(
                    DA_POS.DA_MultiStore.ItemQty(BarcodeNo, BR_MultiStore.Storeid, isinstore))
            If myRow IsNot Nothing Then

                BR_MultiStore.ID = Convert.ToInt32(myRow("ID"))
                ' For an existing master store row, the quantity already in the database row is
                ' kept instead of the live balance.
                If masterStoreId.HasValue AndAlso BR_MultiStore.Storeid = masterStoreId.Value Then
                    BR_MultiStore.Quantity = CellNumber(myRow("Quantity"))
                End If
                DAO_MultiStore.Update(BR_MultiStore)
            Else
                ' MultiStorID ends up holding the id of the last row inserted in this loop.
                MultiStorID = DAO_MultiStore.Insert(BR_MultiStore, False)
            End If
        Next

        ' MULTISTORE_POSTING: post a stock count for every adjusted store row.
        For Each masterQty As Integer In masterQtyDelta
            ' Stock counts are posted only after every store row has been updated or inserted.
            PostStockCount(masterQty)
        Next

        ' The caller learns whether the master store's quantity was adjusted for an existing item.
        Return masterJustAdded
    End Function

    Private Sub gv_MultiStore_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) _
    Handles gv_MultiStore.DataError
        Try
            ' Mono commits the store combo's display text (the store name), which the bound int
            ' column refuses: the picked store's id goes in instead and the edit is closed.
            If CommitComboPick(gv_MultiStore, _storeEditor, e.RowIndex, e.ColumnIndex, Col_Storeid) Then gv_MultiStore.CancelEdit()

        Catch ex As Exception
            ' Unlike CellEndEdit, errors here are shown to the user rather than logged.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub gv_MultiStore_KeyDown(sender As Object, e As KeyEventArgs) Handles gv_MultiStore.KeyDown

    End Sub


    ''' <summary>
    ''' Replaces the shared Obj_BR_MultiStore, Obj_DA_MultiStore and dt fields on each call. The
    ''' grid then either binds to dt or is cleared and left unbound.
    ''' </summary>
    Public Sub FillGvDataByBarcode(ItemBarcode As Object)
        Obj_BR_MultiStore = New SELNOLOR.BR_MultiStore
        Obj_DA_MultiStore = New DA_POS.DA_MultiStore
        Try
            Obj_BR_MultiStore.Barcodeno = ItemBarcode
            ' ShowMasterBalance runs before binding, so the grid shows the live master balance
            ' from the start.
            dt = Obj_DA_MultiStore.SelectByBarcode(Obj_BR_MultiStore)
            ' MULTISTORE_CONSOLIDATE: master-store row shows the current balance of the item.
            ShowMasterBalance(dt, Convert.ToString(ItemBarcode))
            ' Under Mono a grid bound to an empty table commits an empty row at a click in its new
            ' row and its store list does not open: an item without store rows gets the unbound grid
            ' of a new item.
            If dt.Rows.Count = 0 Then dt = Nothing : gv_MultiStore.DataSource = Nothing : gv_MultiStore.Rows.Clear() Else gv_MultiStore.DataSource = dt
        Catch ex As Exception
            ' On an error the grid keeps whatever it showed before.
            PublicFunctions.Log_Error(Me.Text, "FillGvDataByBarcode", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing for an empty table, or for a table lacking StoreID or Quantity columns.
    ''' </summary>
    Private Sub ShowMasterBalance(ByVal table As DataTable, ByVal barcode As String)
        If table Is Nothing OrElse table.Rows.Count = 0 OrElse Not table.Columns.Contains("StoreID") _
           OrElse Not table.Columns.Contains("Quantity") Then Return
        ' The master store id is looked up once through DisplayStoreId and cached in
        ' _masterStoreId. If no id comes back, no balance is shown.
        If Not _masterStoreId.HasValue Then _masterStoreId = DisplayStoreId()
        If Not _masterStoreId.HasValue Then Return

        For Each row As DataRow In table.Rows
            ' Rows whose StoreID is DBNull are skipped before conversion.
            If IsDBNull(row("StoreID")) OrElse Convert.ToInt32(row("StoreID")) <> _masterStoreId.Value Then Continue For
            Dim isInStore As Boolean
            row("Quantity") = Convert.ToDouble(
                    DA_POS.DA_MultiStore.ItemQty(barcode.Trim(), _masterStoreId.Value, isInStore))
            ' AcceptChanges makes the live balance the row's Original version. SaveMultiStore then
            ' measures the user's change against this balance, and the refresh is not counted as
            ' an edit.
            row.AcceptChanges()
        Next
    End Sub
    ''' <summary>
    ''' Enter moves through the fields in this order: barcode, Arabic name, English name, sell
    ''' price, quantity, units, supplier, tax, end date, first cost, final cost, cost, price 2,
    ''' price 3, demand limit, warning period. Enter on the warning period saves.
    ''' </summary>
    Private Sub Cmb_ProductsGroup_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_ProductsGroup.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ProductBarcode.Focus()
        End If
    End Sub

    Private Sub CB_IsActive_KeyDown(sender As Object, e As KeyEventArgs) Handles CB_IsActive.KeyDown
        If e.KeyData = Keys.Enter Then Cmb_ProductsGroup.Focus()
    End Sub
    Private Sub Txt_ProductBarcode_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ProductBarcode.KeyDown
        If e.KeyData = Keys.Enter Then
            ' ConfirmLeave can cancel. In that case the current item and its pending edits stay as
            ' they are.
            If Not ConfirmLeave() Then Return
            ' Flavor and related-item edit state is reset before another item loads, so nothing
            ' carries over to it.
            isflavor = False
            IsRelated = False
            dtRelatedEdits = New DataTable
            dtFlavorEdits = New DataTable
            SearchProductsByBarcode(Txt_ProductBarcode.Text.Trim())


            Txt_ProductNameAr.Focus()
            Txt_ProductNameAr.Select()
        End If
    End Sub

    Private Sub Btn_Barcode_KeyDown(sender As Object, e As KeyEventArgs) Handles Btn_Barcode.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ProductNameAr.Focus()
            ' Switches the input language to Arabic for the Arabic name. The handler below
            ' switches to English for the English name.
            PublicFunctions.ChangeLang("AR")
        End If

    End Sub

    Private Sub Txt_ProductNameAr_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ProductNameAr.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ProductNameEn.Focus()
            PublicFunctions.ChangeLang("EN")
        End If

    End Sub

    Private Sub Txt_ProductNameEn_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ProductNameEn.KeyDown

        If e.KeyData = Keys.Enter Then
            Txt_SellPrice.Focus()
        End If
    End Sub

    Private Sub txt_Qty_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Qty.KeyDown
        If e.KeyData = Keys.Enter Then
            ' Enter on the quantity clears the add-quantity box before moving on.
            txt_AddQty.Text = ""
            Cmb_Units.Focus()
        End If

    End Sub

    Private Sub Cmb_Supplier_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_Supplier.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_Tax.Focus()
        End If
    End Sub

    Private Sub Cmb_Tax_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_Tax.KeyDown
        If e.KeyData = Keys.Enter Then
            Dtp_EndDate.Focus()
        End If
    End Sub

    Private Sub Cmb_Units_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_Units.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_Supplier.Focus()
        End If
    End Sub

    Private Sub Txt_FirstCost_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_FirstCost.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_FinalCost.Focus()
        End If

    End Sub

    Private Sub Txt_FinalCost_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_FinalCost.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Cost.Focus()
        End If
    End Sub

    Private Sub Txt_Cost_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Cost.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Price2.Focus()
        End If
    End Sub

    Private Sub Txt_SellPrice_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_SellPrice.KeyDown
        If e.KeyData = Keys.Enter Then
            txt_Qty.Focus()
        End If
    End Sub

    Private Sub Txt_Price2_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Price2.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Price3.Focus()
        End If
    End Sub

    Private Sub Txt_Price3_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Price3.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_LimitsDemand.Focus()
        End If
    End Sub

    Private Sub Txt_LimitsDemand_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_LimitsDemand.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_WarnPeriods.Focus()
        End If
    End Sub

    Private Sub Txt_WarnPeriods_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_WarnPeriods.KeyDown
        If e.KeyData = Keys.Enter Then
            ' ID = -1 marks a new item. SaveItem then receives True and adds; otherwise it edits.
            If ID = -1 Then Btn_Add.Select() Else Btn_Edit.Select()
            SaveItem(ID = -1)
        End If
    End Sub


    Private Sub Cmb_ProductsGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_ProductsGroup.SelectedIndexChanged
        lbl_Error.Text = ""
        If Not IsNothing(Cmb_ProductsGroup) Then
            ' Changing the group reruns Btn_Barcode_Click.
            Btn_Barcode_Click(sender, e)
        End If


    End Sub

    Private Sub Txt_ProductBarcode_TextChanged(sender As Object, e As EventArgs) Handles Txt_ProductBarcode.TextChanged
        lbl_Error.Text = ""
    End Sub


    Private Sub Txt_ProductBarcode_Leave(sender As Object, e As EventArgs) Handles Txt_ProductBarcode.Leave
        Dim bc As String = Txt_ProductBarcode.Text.Trim
        ' Only for a new item, a non-empty barcode, and one that differs from the barcode last
        ' loaded.
        If ID = -1 AndAlso bc.Length > 0 AndAlso bc <> _loadedBarcode Then
            Try
                Dim pr As New SELNOLOR.BR_Products With {.ProductBarcode = bc}
                Dim t As DataTable = (New DA_POS.DA_Products).SelectByBarcodeNo(pr)
                ' The user is asked only when something has been typed. A clean form opens the
                ' existing item straight away.
                If t IsNot Nothing AndAlso t.Rows.Count > 0 AndAlso IsDirty() Then
                    If MessageBox.Show(UiText.T("الباركود لمادة موجودة «") & Convert.ToString(t.Rows(0)("ProductNameAr")) &
                                       UiText.T("». فتحها للتعديل؟ (ما كُتب الآن لن يُحفظ)"),
                                       Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                       MessageBoxDefaultButton.Button1, UiText.MsgRtl) <> DialogResult.Yes Then Return
                End If
                If t IsNot Nothing AndAlso t.Rows.Count > 0 Then
                    ' MarkClean clears the dirty state before the existing item is loaded over the
                    ' form.
                    MarkClean()
                    isflavor = False : IsRelated = False
                    dtRelatedEdits = New DataTable : dtFlavorEdits = New DataTable
                    SearchProductsByBarcode(bc)
                    ' Once loaded, ID no longer equals -1, so ApplyItemMode switches the buttons
                    ' from Add to Edit and Delete.
                    ApplyItemMode()
                End If
            Catch ex As Exception
                PublicFunctions.Log_Error(Me.Text, "Txt_ProductBarcode_Leave", ex)
            End Try
        End If
    End Sub
    ' يضبط حالة الأزرار حسب حالة المادة الحالية وصلاحيات الشاشة.
    Private Sub ApplyItemMode()
        If Me.IsDisposed Then Return
        ' مادة قائمة موجودة ← حذف/تعديل فقط. وإلا (جديدة فارغة) ← إضافة فقط.
        Dim existing As Boolean = (ID <> -1)   ' ID=-1 ⇒ مادة جديدة فارغة
        Dim screenKey As String = AppPermissions.ScreenKeyOf(Me)
        ' An existing item shows Edit and Delete; a new item shows Add. Each button also needs the
        ' matching permission for this screen's key.
        SetItemButton(Btn_Add, Not existing AndAlso AppPermissions.CanAdd(screenKey))
        SetItemButton(Btn_Edit, existing AndAlso AppPermissions.CanEdit(screenKey))
        SetItemButton(Btn_Delete, existing AndAlso AppPermissions.CanDelete(screenKey))
    End Sub
    Private Shared Sub SetItemButton(ByVal item As ToolStripItem, ByVal show As Boolean)
        ' Properties are assigned only when they differ. A hidden button keeps its Enabled state.
        If item.Available <> show Then item.Available = show
        If show AndAlso Not item.Enabled Then item.Enabled = True
    End Sub
    Private Sub HookItemMode()
        ' _modeIdle guards against a second hook. The Idle handler is removed again by
        ' Screen_Unhook_ItemMode when the form is disposed.
        If _modeIdle IsNot Nothing Then Return
        _modeIdle = AddressOf Screen_Idle_ItemMode
        AddHandler Application.Idle, _modeIdle
        AddHandler Me.Disposed, AddressOf Screen_Unhook_ItemMode
    End Sub
    Private Sub Txt_ProductNameAr_TextChanged(sender As Object, e As EventArgs) Handles Txt_ProductNameAr.TextChanged
        lbl_Error.Text = ""
        ' Each edit of the Arabic name overwrites the English name, so the English name must be
        ' typed after the Arabic one.
        Txt_ProductNameEn.Text = Txt_ProductNameAr.Text
    End Sub

    Private Sub Txt_ProductNameEn_TextChanged(sender As Object, e As EventArgs) Handles Txt_ProductNameEn.TextChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Cmb_Supplier_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Supplier.SelectedIndexChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Cmb_Tax_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Tax.SelectedIndexChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Cmb_Units_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Units.SelectedIndexChanged
        lbl_Error.Text = ""

    End Sub

    Private Sub Dtp_EndDate_KeyDown(sender As Object, e As KeyEventArgs) Handles Dtp_EndDate.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_FirstCost.Focus()
        End If
    End Sub

    Private Sub txt_Qty_Leave(sender As Object, e As EventArgs) Handles txt_Qty.Leave
        typedText = ""
    End Sub

    Private Sub CB_Company_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Company.CheckedChanged
        ' BaecodeStyle runs first. When the box is unchecked, it clears txt_Company.
        BaecodeStyle()
        If CB_Company.Checked Then
            Dim da As New DA_POS.DA_CompanyInformations
            Dim CompanyInfo As DataTable = da.SelectAll()
            ' Reads the first row returned by SelectAll, so at least one company record is
            ' expected.
            txt_Company.Text = CompanyInfo.Rows(0)("CompanyName")
            txt_Company.Focus()


        End If
    End Sub

    Private Sub CB_Tel_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Tel.CheckedChanged
        BaecodeStyle()
    End Sub
    Private Sub CB_Barcode_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Barcode.CheckedChanged
        BaecodeStyle()

        ' Printing needs both barcode and item name. With only one of them checked, the button
        ' is disabled.
        If Not CB_Barcode.Checked Or Not CB_ItemName.Checked Then
            Btn_PrintBarcodee.Enabled = False
        ElseIf CB_Barcode.Checked And CB_ItemName.Checked Then
            Btn_PrintBarcodee.Enabled = True
        End If

    End Sub
    Private Sub CB_Code_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Code.CheckedChanged
        BaecodeStyle()
        ' Printing is enabled only when both barcode and item name are checked and both preview
        ' labels hold text.
        If Not CB_Barcode.Checked Or Not CB_ItemName.Checked Then
            Btn_PrintBarcodee.Enabled = False
        ElseIf CB_Barcode.Checked And CB_ItemName.Checked And lbl_barcode.Text <> "" And lbl_ItemName.Text <> "" Then
            Btn_PrintBarcodee.Enabled = True
        End If
    End Sub

    Private Sub CB_ItemName_CheckedChanged(sender As Object, e As EventArgs) Handles CB_ItemName.CheckedChanged
        BaecodeStyle()
        If Not CB_Barcode.Checked Or Not CB_ItemName.Checked Then
            Btn_PrintBarcodee.Enabled = False
        ElseIf CB_Barcode.Checked And CB_ItemName.Checked And lbl_barcode.Text <> "" And lbl_ItemName.Text <> "" Then
            Btn_PrintBarcodee.Enabled = True
        End If
    End Sub

    Private Sub CB_Price_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Price.CheckedChanged
        BaecodeStyle()
        If Not CB_Barcode.Checked Or Not CB_ItemName.Checked Then
            Btn_PrintBarcodee.Enabled = False
        ElseIf CB_Barcode.Checked And CB_ItemName.Checked And lbl_barcode.Text <> "" And lbl_ItemName.Text <> "" Then
            Btn_PrintBarcodee.Enabled = True
        End If
    End Sub

    Private Sub txt_Tel_TextChanged(sender As Object, e As EventArgs) Handles txt_Tel.TextChanged
        BaecodeStyle()


    End Sub

    Private Sub txt_Company_TextChanged(sender As Object, e As EventArgs) Handles txt_Company.TextChanged
        BaecodeStyle()

    End Sub
    ''' <summary>
    ''' Each label checkbox shows or hides its preview label. The label text is refreshed from its
    ''' source box either way. Barcode and code both come from txt_Code, and price comes from
    ''' Txt_SellPrice. Unchecking company also empties txt_Company.
    ''' </summary>
    Sub BaecodeStyle()

        If CB_Tel.Checked Then
            txt_Tel.Enabled = True
            lbl_Tell.Text = txt_Tel.Text
            lbl_Tell.Visible = True
        Else
            txt_Tel.Enabled = False
            lbl_Tell.Text = txt_Tel.Text
            lbl_Tell.Visible = False
        End If
        If CB_Company.Checked Then
            txt_Company.Enabled = True
            lbl_Company.Text = txt_Company.Text
            lbl_Company.Visible = True
        Else
            txt_Company.Text = ""
            txt_Company.Enabled = False
            lbl_Company.Text = txt_Company.Text
            lbl_Company.Visible = False
        End If
        If CB_Barcode.Checked Then
            lbl_barcode.Text = txt_Code.Text
            lbl_barcode.Visible = True
        Else
            lbl_barcode.Text = txt_Code.Text
            lbl_barcode.Visible = False
        End If
        If CB_Code.Checked Then
            lbl_Code.Text = txt_Code.Text

            lbl_Code.Visible = True
        Else
            lbl_Code.Text = txt_Code.Text

            lbl_Code.Visible = False
        End If

        If CB_ItemName.Checked Then
            lbl_ItemName.Text = txt_ItemName.Text
            lbl_ItemName.Visible = True
        Else
            lbl_ItemName.Text = txt_ItemName.Text
            lbl_ItemName.Visible = False
        End If

        If CB_Company.Checked Then
            txt_Company.Enabled = True
            lbl_Company.Text = txt_Company.Text
            lbl_Company.Visible = True
        Else
            txt_Company.Enabled = False
            lbl_Company.Text = txt_Company.Text
            lbl_Company.Visible = False
        End If

        If CB_Price.Checked Then
            lbl_Price.Text = Txt_SellPrice.Text
            lbl_Price.Visible = True
        Else
            lbl_Price.Text = Txt_SellPrice.Text
            lbl_Price.Visible = False
        End If
    End Sub

    Private Sub txt_Code_TextChanged(sender As Object, e As EventArgs) Handles txt_Code.TextChanged
        BaecodeStyle()
    End Sub

    Private Sub Btn_PrintBarcodee_Click(sender As Object, e As EventArgs) Handles Btn_PrintBarcodee.Click
        Try
            ' The progress bar is driven only by Timer1, one step per tick, and does not track the
            ' actual printing.
            ProgressBar1.Value = 0
            Timer1.Enabled = True
            If RB_PrintBarcode.Checked Then
                Timer1.Enabled = True
                PrintItemBarcode(False)


            ElseIf RB_PrintBarcode.Checked Then
            End If
        Catch ex As Exception
            Timer1.Enabled = False
            PublicFunctions.Log_Error(Me.Text, "Btn_PrintBarcodee_Click", ex)
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Sub PrintItemBarcode(IsPreview As Boolean)
        ' With the QR box checked, the QR label is printed instead and the Crystal label is
        ' skipped.
        If _cbQr.Checked Then : PrintQrLabel(IsPreview) : Return : End If
        Dim DS_Vouchers As New DS_Vouchers
        Dim labelRow = DS_Vouchers.Tables("PrintBarcode").Rows.Add()
        ' The barcode field gets the code wrapped in asterisks; the other fields copy the label
        ' text boxes.
        labelRow("CompanyName") = txt_Company.Text : labelRow("Barcode") = "*" & txt_Code.Text & "*"
        labelRow("Code") = txt_Code.Text : labelRow("ItemName") = txt_ItemName.Text : labelRow("Telephone") = txt_Tel.Text
        labelRow("Price") = Txt_SellPrice.Text : labelRow = Nothing
        Dim ReportDocument As ReportDocument
        Dim cryRpt As New CR_PrintBarcode
        cryRpt.SetDataSource(DS_Vouchers)
        ReportDocument = cryRpt
        ' Each report parameter mirrors a checkbox, so the report shows only the parts the user
        ' chose.
        ReportDocument.SetParameterValue("IsCompany", CB_Company.Checked)
        ReportDocument.SetParameterValue("IsTel", CB_Tel.Checked)
        ReportDocument.SetParameterValue("IsBarcode", CB_Barcode.Checked)
        ReportDocument.SetParameterValue("IsCode", CB_Code.Checked)
        ReportDocument.SetParameterValue("IsItemName", CB_ItemName.Checked)
        ReportDocument.SetParameterValue("IsPrice", CB_Price.Checked)
        ' The viewer form is created even for direct printing, because the Finally block disposes
        ' it in both cases.
        Dim frm As New Frm_Reports
        Try
            frm.CRV_Print.ReportSource = ReportDocument
            If IsPreview Then
                frm.WindowState = FormWindowState.Maximized
                frm.ShowDialog()
            Else
                ReportDocument.PrintOptions.PrinterName = PublicVariables.BarcodePrinterName
                ' Prints NumericUpDown1.Value copies, uncollated, of page 1 only, on the printer
                ' set as the barcode printer.
                ReportDocument.PrintToPrinter(NumericUpDown1.Value, False, 1, 1)
            End If
        Finally
            ' The form and the report are released even if preview or printing throws.
            frm.Dispose()
            ReportDocument.Close()
            ReportDocument.Dispose()
        End Try

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ProgressBar1.Value += 1
        ' Timer1 stops once the bar reaches its maximum.
        If ProgressBar1.Value >= ProgressBar1.Maximum Then Timer1.Enabled = False
    End Sub

    Private Sub Cmb_ProductsGroup_Validated(sender As Object, e As EventArgs) Handles Cmb_ProductsGroup.Validated

    End Sub

    Private Sub CB_IsScale_CheckedChanged(sender As Object, e As EventArgs) Handles CB_IsScale.CheckedChanged
        If CB_IsScale.Checked = True Then
            lbl_ScaleKey.Visible = True
            Cmb_ScaleKey.Visible = True
        Else
            lbl_ScaleKey.Visible = False
            Cmb_ScaleKey.Visible = False
        End If
        ' تفادي SelectedItem.value (تجمد/استثناء) لو القائمة فارغة.
        SafeUI.SelectFirst(Cmb_ScaleKey)
        ' Toggling the scale flag also reruns Btn_Barcode_Click.
        Btn_Barcode_Click(sender, e)
    End Sub

    Private Sub Btn_addGroup_Click(sender As Object, e As EventArgs) Handles Btn_addGroup.Click
        Dim frmItemsGroup = New Frm_ItemsGroup
        ' مجموعة جديدة = شاشة فرعية فوق شاشة المواد.
        ScreenChrome.ShowSubScreen(frmItemsGroup, Me)
        ' Once ShowSubScreen returns, the form is cleared and the group caches, tree and group
        ' list are reloaded so a new group appears.
        Withoutgroup = True
        IsClear()
        ClearCache() : FillTreeView() : FillItemsGroup()
    End Sub

    Private Sub Cmb_ScaleKey_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_ScaleKey.SelectedIndexChanged
        ' Scale key changes re-run Btn_Barcode_Click only for a new item.
        If ID = -1 Then Btn_Barcode_Click(sender, e)
    End Sub

    Private Sub Btn_Exp_Click(sender As Object, e As EventArgs) Handles Btn_Exp.Click
        ' The button text doubles as the tree's expand state: "+" expands everything, "-"
        ' collapses it.
        If Btn_Exp.Text = "+" Then
            TV_Data.ExpandAll()
            Btn_Exp.Text = "-"
        Else
            TV_Data.CollapseAll()
            Btn_Exp.Text = "+"
        End If

    End Sub

    Private Sub Btn_Search_Click(sender As Object, e As EventArgs) Handles Btn_Search.Click
        If Not ConfirmLeave() Then Return
        isflavor = False
        IsRelated = False
        dtRelatedEdits = New DataTable
        dtFlavorEdits = New DataTable
        Dim frm As New Frm_SearchProducts(False, "-1")
        frm.IsPurcahse = True
        frm.ShowDialog()
        If frm.DialogResult = DialogResult.OK Then
            ' A product is loaded only on OK with a non-null barcode.
            If Not IsNothing(frm.ProductBarcode) Then : SearchProductsByBarcode(frm.ProductBarcode.Trim()) : End If
        End If
        ' The label fields are copied from the product fields even when the dialog was cancelled,
        ' so they show whichever item is on the form.
        txt_ItemName.Text = Txt_ProductNameAr.Text
        txt_Code.Text = Txt_ProductBarcode.Text
        BaecodeStyle()


    End Sub


End Class
