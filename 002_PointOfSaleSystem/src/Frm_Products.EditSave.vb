' Loads a product into the editor by barcode, resets the form to a blank new-item state, and
' writes an edited item back with its stores, flavours and related units. SearchProductsByBarcode
' fills every control from the first matching row. When nothing matches, it clears the form but
' keeps the typed barcode. ID is the shared switch: -1 means no item is loaded, and the Add button
' passes SaveItem a flag that is true only then. IsClear and the search both end with
' ScheduleCleanSnapshot. _loadedQty holds the quantity as shown after loading, so a save can tell
' whether the user changed it.
Imports Newtonsoft.Json
Imports PointOfSale_System.PublicClass

Partial Public Class Frm_Products
    Inherits Frm_Design

    ' Work Object
    ' Difine Object from Class BR_Products 
    ' Difine Object from Class DA_Products 

    Public Sub SearchProductsByBarcode(BarcodeNo)
        ' Cleared first so BarcodeNew is only non-empty when the lookup found nothing.
        BarcodeNew = ""
        Obj_BR_Products = New SELNOLOR.BR_Products()
        Obj_DA_Products = New DA_POS.DA_Products()
        Obj_BR_Products.ProductBarcode = BarcodeNo
        Dim dt As DataTable = Obj_DA_Products.SelectByBarcodeNo(Obj_BR_Products)
        ' Only the first row is read, and each DBNull column falls back to a default (for example
        ' ScaleKey 21, ProductsGroup 1, EndDate now).
        If dt.Rows.Count > 0 Then
            ' These editors need a loaded item; IsClear disables them again.
            Btn_AddFlavor.Enabled = True
            Btn_RelatedUnit.Enabled = True
            Btn_Store.Enabled = True
            Btn_Alternative.Enabled = True
            CB_IsScale.Checked = IIf(IsDBNull(dt.Rows(0)("IsScale")), False, dt.Rows(0)("IsScale"))
            Cmb_ScaleKey.Text = IIf(IsDBNull(dt.Rows(0)("ScaleKey")), 21, dt.Rows(0)("ScaleKey"))
            Cmb_ProductsGroup.SelectedValue = IIf(IsDBNull(dt.Rows(0)("ProductsGroup")), 1, dt.Rows(0)("ProductsGroup"))
            Txt_ProductBarcode.Text = IIf(IsDBNull(dt.Rows(0)("ProductBarcode")), "", dt.Rows(0)("ProductBarcode"))
            ' Called as soon as the barcode box holds the loaded barcode, before the other fields
            ' are filled.
            MarkItemLoaded()
            Txt_ProductNameAr.Text = IIf(IsDBNull(dt.Rows(0)("ProductNameAr")), "", dt.Rows(0)("ProductNameAr"))
            Txt_ProductNameEn.Text = IIf(IsDBNull(dt.Rows(0)("ProductNameEn")), "", dt.Rows(0)("ProductNameEn"))
            Cmb_Tax.SelectedValue = IIf(IsDBNull(dt.Rows(0)("Tax")), 0, dt.Rows(0)("Tax"))
            txt_Qty.Text = IIf(IsDBNull(dt.Rows(0)("Qty")), 0, dt.Rows(0)("Qty"))
            ' _loadedQty is taken after ShowDisplayQty, so it matches what the box shows;
            ' SaveExistingItem compares against it to detect a typed quantity.
            ShowDisplayQty()
            _loadedQty = Val(txt_Qty.Text)
            CB_IsActive.Checked = IIf(IsDBNull(dt.Rows(0)("IsActive")), False, dt.Rows(0)("IsActive"))
            Cmb_Units.SelectedValue = IIf(IsDBNull(dt.Rows(0)("Units")), 0, dt.Rows(0)("Units"))
            Cmb_Supplier.SelectedValue = IIf(IsDBNull(dt.Rows(0)("Supplier")), 0, dt.Rows(0)("Supplier"))
            Txt_FirstCost.Text = IIf(IsDBNull(dt.Rows(0)("FirstCost")), 0, dt.Rows(0)("FirstCost"))
            Txt_FinalCost.Text = IIf(IsDBNull(dt.Rows(0)("FinalCost")), 0, dt.Rows(0)("FinalCost"))
            Txt_Cost.Text = IIf(IsDBNull(dt.Rows(0)("Cost")), 0, dt.Rows(0)("Cost"))
            Txt_SellPrice.Text = IIf(IsDBNull(dt.Rows(0)("SellPrice")), 0, dt.Rows(0)("SellPrice"))
            Txt_Price2.Text = IIf(IsDBNull(dt.Rows(0)("Price2")), 0, dt.Rows(0)("Price2"))
            Txt_Price3.Text = IIf(IsDBNull(dt.Rows(0)("Price3")), 0, dt.Rows(0)("Price3"))
            Txt_LimitsDemand.Text = IIf(IsDBNull(dt.Rows(0)("LimitsDemand")), 0, dt.Rows(0)("LimitsDemand"))
            Txt_WarnPeriods.Text = IIf(IsDBNull(dt.Rows(0)("WarnPeriods")), 0, dt.Rows(0)("WarnPeriods"))
            Dtp_EndDate.Value = IIf(IsDBNull(dt.Rows(0)("EndDate")), Date.Now, dt.Rows(0)("EndDate"))
            CB_OpAlternateName.Checked = IIf(IsDBNull(dt.Rows(0)("OpAlternateName")), False, dt.Rows(0)("OpAlternateName"))
            Txt_AlternatName.Text = IIf(IsDBNull(dt.Rows(0)("AlternatName")), "", dt.Rows(0)("AlternatName"))

            ' A null image column passes Nothing to the converter.
            Pic_Items.Image = PublicFunctions.StreamToImage(IIf(IsDBNull(dt.Rows(0)("Items")), Nothing, dt.Rows(0)("Items")), Me.Text)
            Txt_StartBalance.Text = IIf(IsDBNull(dt.Rows(0)("StartBalance")), 0, dt.Rows(0)("StartBalance"))
            ' ProductType and TaxMode are stored as list positions, and SaveExistingItem writes
            ' them back from SelectedIndex.
            Cmb_ProductType.SelectedIndex = IIf(IsDBNull(dt.Rows(0)("ProductType")), 0, dt.Rows(0)("ProductType"))
            Cmb_TaxMode.SelectedIndex = IIf(IsDBNull(dt.Rows(0)("TaxMode")), 0, dt.Rows(0)("TaxMode"))
            ' A null ID becomes -1, which makes the Add button treat the form as a new item.
            ID = IIf(IsDBNull(dt.Rows(0)("ID")), -1, dt.Rows(0)("ID"))
            FillGvDataByBarcode(Txt_ProductBarcode.Text)
            lbl_Error.Text = ""
            lbl_Error.Text = ""
            Txt_ProductBarcode.Select()
        Else
            ' The typed barcode is kept across IsClear, so the user can enter a new item under the
            ' barcode they scanned.
            BarcodeNew = Txt_ProductBarcode.Text
            IsClear()
            Txt_ProductBarcode.Text = BarcodeNew
        End If
        ' Runs on both the found and not-found paths.
        ScheduleCleanSnapshot()
    End Sub
    Public Sub FillTax()
        Dim Obj_DA_Tax As New DA_POS.DA_Tax()
        Try
            ' Take Data From Cash 
            Dim dt As DataTable = ParallelData.Take(_pre, "tax", Function() Obj_DA_Tax.SelectAll())
            ' An empty table leaves the combo's previous binding in place.
            If dt.Rows.Count > 0 Then
                Cmb_Tax.ValueMember = "ID"
                Cmb_Tax.DisplayMember = "TaxName"
                Cmb_Tax.DataSource = dt
            End If
        Catch ex As Exception
            ' Errors are logged and swallowed, so the form still opens without tax data.
            PublicFunctions.Log_Error(Me.Text, "FillTax", ex)
        End Try
    End Sub


    Private Sub Btn_AddImage_Click(sender As Object, e As EventArgs)

    End Sub
    Private Sub Btn_ClearImage_Click(sender As Object, e As EventArgs) Handles Btn_ClearImage.Click
        ' Both the file path and the in-memory image are cleared, so neither can be saved later.
        Pic_Items.ImageLocation = ""
        Pic_Items.Image = Nothing
    End Sub

    Private Sub txt_AddQty_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_AddQty.KeyDown
        If e.KeyData = Keys.Enter Then
            ' Enter adds the typed amount to the quantity, e.g. 5 plus 3 gives 8. Val reads
            ' non-numeric text as 0. The box is then reset to 0 and refocused for the next entry.
            txt_Qty.Text = Val(txt_Qty.Text) + Val(txt_AddQty.Text)
            txt_AddQty.Text = 0
            txt_AddQty.Select()
        End If
    End Sub
    Private Sub Txt_FirstCost_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_FirstCost.KeyPress
        ' All cost, price and limit boxes share the same numeric key filter.
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_FinalCost_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_FinalCost.KeyPress
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_Cost_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_Cost.KeyPress
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub

    Private Sub Txt_SellPrice_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_SellPrice.KeyPress
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub

    Private Sub Txt_Price2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_Price2.KeyPress
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_Price3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_Price3.KeyPress
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_LimitsDemand_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_LimitsDemand.KeyPress
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_WarnPeriods_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_WarnPeriods.KeyPress
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub

    Private Sub txt_Qty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Qty.KeyPress

        Try
            ' A second decimal point or minus sign is swallowed by marking the key handled; every
            ' other key passes through.
            If sender.Text.Contains(".") And e.KeyChar = "." Then e.Handled = True
            If sender.Text.Contains("-") And e.KeyChar = "-" Then e.Handled = True
            If sender.Text.Contains(".") And e.KeyChar = "." Then Exit Sub
            If sender.Text.Contains("-") And e.KeyChar = "-" Then Exit Sub

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Btn_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Refresh.Click
        Try
            ' Refresh stops if ConfirmLeave declines; otherwise the cache is cleared before the
            ' tree is refilled and the form reset.
            If Not ConfirmLeave() Then Exit Sub
            ClearCache()
            FillTreeView()
            IsClear()
            ClearAfterDelete()

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Refresh_Click", ex)
        End Try


    End Sub

    Public Sub IsClear()
        ' Forgets which barcode was loaded, so the form counts as holding a new item.
        _loadedBarcode = String.Empty

        SafeUI.SelectFirst(Cmb_TaxMode)
        ' Flavour and related-unit state goes back to defaults, and the pending edit tables are
        ' replaced with new empty tables.
        MinRelated = 1
        MaxRelated = 1
        isflavor = False
        IsRelated = False
        dtRelatedEdits = New DataTable
        SafeUI.SelectFirst(Cmb_ProductType)
        Btn_AddFlavor.Enabled = False
        Btn_RelatedUnit.Enabled = False
        Btn_Store.Enabled = False
        Btn_Alternative.Enabled = False
        dtFlavorEdits = New DataTable
        ' -1 marks no loaded item, so the next Add creates one.
        ID = -1
        MultiStorID = -1
        ' Withoutgroup is a one-shot flag set after an edit save. When it is set, the clear keeps
        ' the current group selection instead of jumping to the first group, and the flag is reset
        ' here.
        If Not Withoutgroup Then
            Cmb_ProductsGroup.Focus()
            Cmb_ProductsGroup.Select()
            SafeUI.SelectFirst(Cmb_ProductsGroup)
        Else
            Withoutgroup = False
        End If
        CB_IsActive.Checked = True
        SafeUI.SelectFirst(Cmb_Tax)
        Txt_ProductNameAr.Text = ""
        Txt_ProductNameEn.Text = ""
        SafeUI.SelectFirst(Cmb_Units)
        ' _loadedQty is zeroed together with the box, so the two stay in step.
        txt_Qty.Text = 0
        _loadedQty = 0
        SafeUI.SelectFirst(Cmb_Supplier)
        txt_AddQty.Text = 0
        Txt_FirstCost.Text = 0
        Txt_FinalCost.Text = 0
        Txt_Cost.Text = 0
        Txt_SellPrice.Text = 0
        Txt_Price2.Text = 0
        Txt_Price3.Text = 0
        Txt_LimitsDemand.Text = 0
        Txt_WarnPeriods.Text = 0
        Pic_Items.Image = Nothing
        Pic_Items.ImageLocation = ""
        lbl_barcode.Text = ""
        lbl_ItemName.Text = ""
        Txt_AlternatName.Text = ""
        Txt_StartBalance.Text = 0
        CB_OpAlternateName.Checked = False
        ' A bound grid is unbound (under Mono a grid bound to an empty table commits an empty row at
        ' a click in its new row). An unbound grid is cleared only when it holds more than one row.
        If Not IsNothing(dt) Then
            dt = Nothing
            gv_MultiStore.DataSource = Nothing
        Else
            If gv_MultiStore.Rows.Count > 1 Then
                gv_MultiStore.Rows.Clear()
            End If

        End If

        Dtp_EndDate.Value = DateTime.Now

        ' A failure while producing the next barcode is logged, so the rest of the reset still
        ' runs.
        Try
            Btn_Barcode_Click(New Object, EventArgs.Empty)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "IsClear/NextBarcode", ex)
        End Try
        Txt_ProductBarcode.Focus()
        Txt_ProductBarcode.Select()
        CB_IsScale.Checked = False
        ' Marks the freshly cleared form as the unchanged state.
        ScheduleCleanSnapshot()
    End Sub
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        SaveItem(False)
    End Sub
    Friend Function SaveItem(isNew As Boolean) As Boolean
        ' True goes to the add path; false updates the loaded item.
        Return If(isNew, SaveNewItem(), SaveExistingItem())
    End Function
    Private Function SaveExistingItem() As Boolean
        Obj_BR_Products = New SELNOLOR.BR_Products()
        Obj_DA_Products = New DA_POS.DA_Products()
        ' SaveLap calls record timings for each stage of the save, and the Finally block closes
        ' the run.
        SaveLapStart()
        Try
            ' Both validations run before any control value is copied into the business object.
            If Not IsValid() Then Return False
            If Not ValidateSections() Then Return False
            CollectEditors()
            SaveLap("checks")
            Obj_BR_Products.ID = ID
            Obj_BR_Products.ProductsGroup = Cmb_ProductsGroup.SelectedValue
            Obj_BR_Products.ProductBarcode = Txt_ProductBarcode.Text
            Obj_BR_Products.ProductNameAr = Txt_ProductNameAr.Text
            Obj_BR_Products.ProductNameEn = Txt_ProductNameEn.Text
            Obj_BR_Products.Tax = Cmb_Tax.SelectedValue
            Obj_BR_Products.Qty = Val(txt_Qty.Text)
            ' When the branch's main store is not the cashier store the box shows that store's balance
            ' (ShowDisplayQty): left as loaded, the item's own quantity is sent unchanged; a quantity
            ' typed there is the cashier store's.
            Dim shownStore = DisplayStoreId(), cashierStore = DA_POS.DA_MultiStore.MasterStoreId()
            ' Example: shown store 2, cashier store 1, quantity loaded as 10 and still 10 gives
            ' the cashier store's own quantity for the trimmed barcode. If the user typed 12, then
            ' 12 is sent. If either store id is missing, the box value is used.
            If shownStore.HasValue AndAlso cashierStore.HasValue AndAlso shownStore.Value <> cashierStore.Value AndAlso Val(txt_Qty.Text) = _loadedQty Then
                Obj_BR_Products.Qty = CDbl(DA_POS.DA_MultiStore.ItemQty(Txt_ProductBarcode.Text.Trim(), cashierStore.Value, False))
            End If
            Obj_BR_Products.IsActive = CB_IsActive.Checked
            Obj_BR_Products.Units = Cmb_Units.SelectedValue
            Obj_BR_Products.Supplier = Cmb_Supplier.SelectedValue
            ' Costs and prices are scaled by the currency value and rounded, e.g. 10 at a value of
            ' 1.5 with 2 digits gives 15.00. Val reads bad text as 0.
            Obj_BR_Products.FirstCost = Math.Round(Val(Txt_FirstCost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
            Obj_BR_Products.FinalCost = Math.Round(Val(Txt_FinalCost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
            Obj_BR_Products.Cost = Math.Round(Val(Txt_Cost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
            Obj_BR_Products.SellPrice = Math.Round(Val(Txt_SellPrice.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)

            Obj_BR_Products.Price2 = Math.Round(Val(Txt_Price2.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
            Obj_BR_Products.Price3 = Math.Round(Val(Txt_Price3.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
            ' Limits, periods and start balance are sent as typed, without currency scaling.
            Obj_BR_Products.LimitsDemand = Val(Txt_LimitsDemand.Text)
            Obj_BR_Products.WarnPeriods = Val(Txt_WarnPeriods.Text)
            Obj_BR_Products.EndDate = Dtp_EndDate.Value
            Obj_BR_Products.IsScale = CB_IsScale.Checked
            Obj_BR_Products.ScaleKey = CInt(Val(Cmb_ScaleKey.Text))
            Obj_BR_Products.AlternatName = Txt_AlternatName.Text
            Obj_BR_Products.OpAlternateName = CB_OpAlternateName.Checked
            Obj_BR_Products.StartBalance = Val(Txt_StartBalance.Text)

            Obj_BR_Products.ProductType = Cmb_ProductType.SelectedIndex
            Obj_BR_Products.TaxMode = Cmb_TaxMode.SelectedIndex
            ' The item is flagged as having related units if any related-unit edits are pending,
            ' or if IsRelated was already set.
            If dtRelatedEdits.Rows.Count > 0 Then
                Obj_BR_Products.IsRelatedUnit = True
            Else
                Obj_BR_Products.IsRelatedUnit = If(IsRelated, True, False)
            End If


            ' Item start
            Dim ms As New System.IO.MemoryStream()
            ' With no image, the stream stays empty, so Items becomes an empty byte array rather
            ' than Nothing.
            If Not IsNothing(Pic_Items.Image) Then
                ImageFiles.WriteItemImage(ms, Pic_Items.Image)
            End If

            Obj_BR_Products.Items = ms.ToArray()
            ' end of image 



            Dim success As Boolean = False
            ' Without a loaded ID there is nothing to update: the group node is refreshed with 0
            ' and the save reports failure.
            If ID <> -1 Then
                ' The trimmed barcode is captured before the writes and used afterwards to reload
                ' the item.
                Dim ReloadBarcode = Txt_ProductBarcode.Text.Trim
                ' The item's stores, flavours and pack units are written with it, as on an add.
                success = RunSave(Sub()
                                      Obj_DA_Products.Update(Obj_BR_Products)
                                      SaveMultiStore(False)
                                      SaveFlavors()
                                      SaveRelatedUnits()
                                  End Sub)
                SaveLap("write")
                If Not success Then Return False
                Me.lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("EditDone")
                ShowSaved(MessageHandler.ResManager.GetString("EditDone"))
                SaveLap("message")
                ' Makes the next IsClear keep the chosen group.
                Withoutgroup = True

                ' The tree node is refreshed only when a group is selected and TreeNodeChanged
                ' reports a change.
                If Not IsNothing(Cmb_ProductsGroup.SelectedValue) AndAlso TreeNodeChanged() Then
                    RefreshGroupNode(Cmb_ProductsGroup.SelectedValue, ID)
                End If
                SaveLap("tree")
                ' Reloading by barcode refills the form from the stored row after the save.
                ReloadItem(ReloadBarcode, False)
                SaveLap("reload")
                Return True
            Else
                If Not IsNothing(Cmb_ProductsGroup.SelectedValue) Then
                    RefreshGroupNode(Cmb_ProductsGroup.SelectedValue, 0)
                End If
                CB_IsScale.Checked = False
                Return False
            End If
        Catch ex As Exception
            ' Logged under the edit handler's name. Finally closes the timing on every path,
            ' including the early returns.
            PublicFunctions.Log_Error(Me.Text, "Btn_Edit_Click", ex)
            Return False
        Finally
            SaveLapEnd("edit")
        End Try

    End Function
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        ' ID -1 adds a new item; any loaded ID makes Add perform an update instead.
        SaveItem(ID = -1)
    End Sub

End Class
