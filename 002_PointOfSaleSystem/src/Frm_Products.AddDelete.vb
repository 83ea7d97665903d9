' Adds, validates, deletes and loads product records on the product form, and manages the
' per-store grid that goes with each product. SaveNewItem first runs IsValid (which, for new
' items, also rejects duplicate barcodes), then copies the controls into the shared
' Obj_BR_Products and inserts it together with its store, flavor and related-unit rows.
' Btn_Delete_Click works through several blocking checks before deleting the product, its store
' rows and its unit links inside one transaction. Selecting a tree node resets the pending edit
' tables and calls FillProductInfo. The grid handlers restrict typing, format money columns and
' wire a store combo editor, sharing the typedText and _storeEditor fields.
Imports SELNOLOR
Imports DA_POS
Imports System.Data.OleDb
Imports System.Text
Imports ApexSerialEcr
Imports System.Management
Imports System.IO
Imports System.Media
Imports System.Net.Http
Imports GeneralApp

Partial Public Class Frm_Products
    Inherits Frm_Design
    ''' <summary>
    ''' Returns True only when a new product was inserted. When ID is not -1 it saves nothing: it
    ''' clears the form, refreshes the group node, generates a fresh barcode and returns False.
    ''' Every exit, including the Catch path, reaches SaveLapEnd in Finally.
    ''' </summary>
    Private Function SaveNewItem() As Boolean
        ' Fresh business and data objects are created on each call, so values from an earlier load
        ' or save do not carry into this one.
        Obj_BR_Products = New BR_Products
        Obj_DA_Products = New DA_Products
        Obj_BR_MultiStore = New BR_MultiStore
        Obj_DA_MultiStore = New DA_MultiStore
        SaveLapStart()
        Try
            ' IsValid shows its own message and focuses the failing control, so this method simply
            ' returns False.
            If IsValid() = False Then Return False
            If ValidateSections() = False Then Return False   ' gate per the active section pane
            CollectEditors()   ' pull HTML editor content into the notes textboxes
            SaveLap("checks")
            Obj_BR_Products.ID = ID
            Obj_BR_Products.ProductsGroup = Cmb_ProductsGroup.SelectedValue
            Obj_BR_Products.ProductBarcode = Txt_ProductBarcode.Text
            Obj_BR_Products.ProductNameAr = Txt_ProductNameAr.Text
            Obj_BR_Products.ProductNameEn = Txt_ProductNameEn.Text
            Obj_BR_Products.Tax = Cmb_Tax.SelectedValue
            ' Val reads the leading number and yields 0 for text that does not start with one, so
            ' an empty box saves 0 rather than throwing.
            Obj_BR_Products.Qty = Val(txt_Qty.Text)
            Obj_BR_Products.IsActive = CB_IsActive.Checked
            Obj_BR_Products.Units = Cmb_Units.SelectedValue
            Obj_BR_Products.Supplier = Cmb_Supplier.SelectedValue
            ' Each money field is the typed amount times VarCurrencyValue, rounded to
            ' VarCurrencyDecimalDigit places. For example, "12.5" with a rate of 1.5 and 2 digits
            ' gives 18.75.
            Obj_BR_Products.FirstCost = Math.Round(Val(Txt_FirstCost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
            Obj_BR_Products.FinalCost = Math.Round(Val(Txt_FinalCost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
            Obj_BR_Products.Cost = Math.Round(Val(Txt_Cost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
            Obj_BR_Products.SellPrice = Math.Round(Val(Txt_SellPrice.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
            Obj_BR_Products.Price2 = Math.Round(Val(Txt_Price2.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
            Obj_BR_Products.Price3 = Math.Round(Val(Txt_Price3.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)

            Obj_BR_Products.LimitsDemand = Val(Txt_LimitsDemand.Text)
            Obj_BR_Products.WarnPeriods = Val(Txt_WarnPeriods.Text)
            Obj_BR_Products.EndDate = Dtp_EndDate.Value
            Obj_BR_Products.IsScale = CB_IsScale.Checked
            ' The scale key is parsed from the combo's text, not its selected value, so a blank
            ' entry becomes 0.
            Obj_BR_Products.ScaleKey = Val(Cmb_ScaleKey.Text)
            Obj_BR_Products.AlternatName = Txt_AlternatName.Text.Trim
            Obj_BR_Products.OpAlternateName = CB_OpAlternateName.Checked
            Obj_BR_Products.StartBalance = Val(Txt_StartBalance.Text)
            ' Set only when dtRelatedEdits has rows. TV_Data_AfterSelect replaces it with an empty
            ' table, so this is False unless related units were added after the last tree
            ' selection.
            Obj_BR_Products.IsRelatedUnit = dtRelatedEdits IsNot Nothing AndAlso dtRelatedEdits.Rows.Count > 0

            Obj_BR_Products.Discount = Val(Txt_Discount.Text)
            ' Product type and tax mode are stored as list positions, so reordering those combo
            ' items changes the meaning of the saved values.
            Obj_BR_Products.ProductType = Cmb_ProductType.SelectedIndex
            Obj_BR_Products.TaxMode = Cmb_TaxMode.SelectedIndex

            ' When there is no picture the stream stays empty and an empty byte array is stored.
            Dim MsItems As New MemoryStream
            If IsNothing(Pic_Items.Image) = False Then ImageFiles.WriteItemImage(MsItems, Pic_Items.Image)
            Obj_BR_Products.Items = MsItems.ToArray

            ' -1 marks a product that has not been saved yet.
            If ID = -1 Then

                Dim addItemCode = Txt_ProductBarcode.Text.Trim()
                ' Child rows need the new ID, so they are written only when Insert returns a
                ' positive key. Whether the save counts as successful is decided by RunSave's
                ' result.
                Dim addOk = RunSave(Sub()
                                        ID = Obj_DA_Products.Insert(Obj_BR_Products)
                                        If ID > 0 Then
                                            SaveMultiStore(True)
                                            SaveFlavors(True)
                                            SaveRelatedUnits()
                                        End If
                                    End Sub)
                SaveLap("write")
                If addOk = False Then Return False

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                ShowSaved(MessageHandler.ResManager.GetString("SaveDone"))

                ' Withoutgroup is set before the tree refresh and before the form is cleared; the
                ' group value is read while the combo still holds it.
                Withoutgroup = True
                If IsNothing(Cmb_ProductsGroup.SelectedValue) = False Then RefreshGroupNode(Cmb_ProductsGroup.SelectedValue, 0)
                SaveLap("message+tree")
                IsClear()
                ClearAfterDelete()
                SaveLap("clear")
                Return True
            Else
                Withoutgroup = True
                IsClear()
                If IsNothing(Cmb_ProductsGroup.SelectedValue) = False Then RefreshGroupNode(Cmb_ProductsGroup.SelectedValue, 0)
                CB_IsScale.Checked = False
                Btn_Barcode_Click(Btn_Add, EventArgs.Empty)
                Return False
            End If
        Catch ex As Exception
            ' The logged name is the button handler's, not this function's.
            PublicFunctions.Log_Error(Me.Text, "Btn_Add_Click", ex)
            Return False
        Finally
            SaveLapEnd("add")
        End Try
    End Function
    ''' <summary>
    ''' The checks run in a fixed order: group, barcode, Arabic name, duplicate barcode, tax, unit,
    ''' supplier, then sell price. Only the first failure is reported. It puts red text on
    ''' lbl_Error, opens a modal message, focuses the offending control and returns False.
    ''' </summary>
    Function IsValid() As Boolean
        Try
            If Cmb_ProductsGroup.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseSelectGroupName")
                lbl_Error.ForeColor = Color.Red
                Dim Frm_Msg = New Frm_Message(MessageHandler.ResManager.GetString("PleaseSelectGroupName"), MessageHandler.ResManager.GetString("Add"), False, "", False)
                Frm_Msg.ShowDialog()
                Cmb_ProductsGroup.Focus()
                Return False
            ElseIf Txt_ProductBarcode.Text = "" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("ItemCode")
                Dim Frm_Msg = New Frm_Message(MessageHandler.ResManager.GetString("ItemCode"), MessageHandler.ResManager.GetString("Add"), False, "", False)
                Frm_Msg.ShowDialog()
                Txt_ProductBarcode.Focus()
                Return False
            ElseIf Txt_ProductNameAr.Text = "" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("ProductNameAr")
                Dim Frm_Msg = New Frm_Message(MessageHandler.ResManager.GetString("ProductNameAr"), MessageHandler.ResManager.GetString("Add"), False, "", False)
                Frm_Msg.ShowDialog()
                Txt_ProductNameAr.Focus()
                Return False

            End If

            ' An existing product keeps its own barcode, so the duplicate lookup runs only for new
            ' items. This call also replaces the shared Obj_BR_Products, which SaveNewItem then
            ' fills again.
            If ID = -1 Then 'when Update StoreNo not Check

                Obj_BR_Products = New BR_Products
                Obj_DA_Products = New DA_Products
                Obj_BR_Products.ProductBarcode = Txt_ProductBarcode.Text
                Dim BarcodeISExsist = Obj_DA_Products.CheckItemsIsExsist(Obj_BR_Products)
                ' Any nonzero result from CheckItemsIsExsist is treated as a duplicate.
                If BarcodeISExsist <> 0 Then
                    lbl_Error.ForeColor = Color.Red
                    lbl_Error.Text = MessageHandler.ResManager.GetString("CheckItemCodeIsExsist")
                    Dim Frm_Msg = New Frm_Message(MessageHandler.ResManager.GetString("CheckItemCodeIsExsist"), MessageHandler.ResManager.GetString("Add"), False, "", False)
                    Frm_Msg.ShowDialog()
                    lbl_Error.ForeColor = Color.Red
                    Txt_ProductBarcode.Focus()
                    Return False
                End If
            End If
            If Cmb_Tax.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseSelectTax")
                lbl_Error.ForeColor = Color.Red
                Dim Frm_Msg = New Frm_Message(MessageHandler.ResManager.GetString("PleaseSelectTax"), MessageHandler.ResManager.GetString("Add"), False, "", False)
                Frm_Msg.ShowDialog()
                Cmb_Tax.Focus()
                Return False
            ElseIf Cmb_Units.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseSelectUnits")
                lbl_Error.ForeColor = Color.Red
                Dim Frm_Msg = New Frm_Message(MessageHandler.ResManager.GetString("PleaseSelectUnits"), MessageHandler.ResManager.GetString("Add"), False, "", False)
                Frm_Msg.ShowDialog()
                Cmb_Units.Focus()
                Return False
            ElseIf Cmb_Supplier.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseSelectSupplier")
                lbl_Error.ForeColor = Color.Red
                Dim Frm_Msg = New Frm_Message(MessageHandler.ResManager.GetString("PleaseSelectSupplier"), MessageHandler.ResManager.GetString("Add"), False, "", False)
                Frm_Msg.ShowDialog()
                Cmb_Supplier.Focus()
                Return False
            ElseIf Val(Txt_SellPrice.Text) <= 0 And Cmb_ProductType.SelectedIndex <> 1 Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("SellPrice")
                Dim Frm_Msg = New Frm_Message(MessageHandler.ResManager.GetString("SellPrice"), MessageHandler.ResManager.GetString("Add"), False, "", False)
                Frm_Msg.ShowDialog()
                Txt_SellPrice.Focus()
                Return False
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "IsValid", ex)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Deleting is refused, in this order, when DeleteBlockers returns rows, when the barcode
    ''' appears in a transaction, or when flavors are linked to it. Only after those checks does the
    ''' user confirm. The product row, its store rows and its related-unit links are then removed
    ''' together.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Obj_BR_Products = New BR_Products
        Obj_DA_Products = New DA_Products
        Obj_BR_MultiStore = New BR_MultiStore
        Obj_DA_MultiStore = New DA_MultiStore
        ' The group is captured before the form is cleared, so the tree node refreshed afterwards
        ' is the one that held the deleted item.
        Dim TargetGroupId As Integer = -1
        Try

            If ID <> -1 Then
                Obj_BR_Products.ID = ID
                Obj_BR_Products.ProductBarcode = Txt_ProductBarcode.Text

                ' Each blocker row carries Kind, Place and Qty.
                Dim blockers As DataTable = DA_Products.DeleteBlockers(Txt_ProductBarcode.Text)
                If blockers.Rows.Count > 0 Then
                    Dim lines As New System.Text.StringBuilder
                    For Each br As DataRow In blockers.Rows
                        ' Rows whose Kind matches this literal are shown as a balance, with a
                        ' quantity of up to three decimals (1234.5 becomes "1,234.5"). Other rows
                        ' show a translated place with a whole count.
                        Dim isBal As Boolean = Convert.ToString(br("Kind")) = "رصيد"
                        lines.AppendLine("  • " & If(isBal,
                              (UiText.T("رصيد في ") & Convert.ToString(br("Place")) & ": " & Convert.ToDouble(br("Qty")).ToString("#,0.###")),
                              (UiText.T(Convert.ToString(br("Place"))) & ": " & Convert.ToDouble(br("Qty")).ToString("#,0"))))
                    Next
                    Dim msg As String = UiText.T("لا تُحذف المادة «") & Txt_ProductNameAr.Text & "»:" & Environment.NewLine _
                                      & lines.ToString() & Environment.NewLine _
                                      & UiText.T("أوقف المادة (ألغِ «فعّال») بدلاً من حذفها، فتختفي من البيع وتبقى التقارير والقيود صحيحة.")
                    lbl_Error.ForeColor = Color.Red
                    lbl_Error.Text = UiText.T("لا تُحذف المادة — لها رصيد أو حركات")
                    ' This path uses a right-to-left MessageBox instead of Frm_Message because the
                    ' text spans several lines.
                    MessageBox.Show(msg, MessageHandler.ResManager.GetString("Delete"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                    Exit Sub
                End If
                '_________________________
                ' is item used on transaction ?
                Dim DT_CheckTransaction = Obj_DA_Products.CheckBarcodeTransaction(Obj_BR_Products)
                If DT_CheckTransaction.Rows.Count > 0 Then
                    lbl_Error.ForeColor = Color.Red
                    ' Only the first matching transaction row is named in the message.
                    lbl_Error.Text = MessageHandler.ResManager.GetString("CannotDeleteItem") & ": The Operation :" & DT_CheckTransaction.Rows(0).Item("operation")
                    Dim Frm_Msg = New Frm_Message(MessageHandler.ResManager.GetString("CannotDeleteItem") & ": The Operation :" & DT_CheckTransaction.Rows(0).Item("operation"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                    Frm_Msg.ShowDialog()
                    Exit Sub
                End If
                '__________________________________________
                Dim BR_ProductsFlavor As New BR_ProductsFlavor
                BR_ProductsFlavor.ProductBarcode = Txt_ProductBarcode.Text
                Dim DA_ProductsFlavor As New DA_ProductsFlavor
                Dim DT_CheckFlavor = DA_ProductsFlavor.SelectByBarcodeNo(BR_ProductsFlavor)
                If DT_CheckFlavor.Rows.Count > 0 Then
                    lbl_Error.ForeColor = Color.Red
                    lbl_Error.Text = MessageHandler.ResManager.GetString("ThereAreFlavorConnectWithMaster")
                    Dim Frm_Msg = New Frm_Message(MessageHandler.ResManager.GetString("ThereAreFlavorConnectWithMaster"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                    Frm_Msg.ShowDialog()
                    Exit Sub
                End If
                If Cmb_ProductsGroup.SelectedValue IsNot Nothing AndAlso IsNumeric(Cmb_ProductsGroup.SelectedValue) Then TargetGroupId = CInt(Cmb_ProductsGroup.SelectedValue)
                If Not ConfirmItemDelete() Then Exit Sub
                Dim barcodeToDel As String = Txt_ProductBarcode.Text
                ' The three deletes share one TransactionScope. If any of them throws before
                ' Complete, disposing the scope rolls back the enlisted work, and the Catch shows
                ' the error.
                Using tx As New System.Transactions.TransactionScope
                    Obj_DA_Products.Delete(Obj_BR_Products)
                    ' CODE After Delete We Delete Rows of Multistore By this Barcode
                    Obj_BR_MultiStore.Barcodeno = barcodeToDel
                    Dim DT_MultiStore = Obj_DA_MultiStore.SelectByBarcode(Obj_BR_MultiStore)
                    ' Store rows are deleted one at a time by their ID, read from the barcode
                    ' lookup.
                    For Each DR As DataRow In DT_MultiStore.Rows
                        Dim Obj = New BR_MultiStore With {.ID = DR("ID")}
                        Obj_DA_MultiStore.Delete(Obj)
                    Next
                    DA_RelatedUnits.DeleteItemLinks(barcodeToDel)
                    tx.Complete()
                End Using

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                Toast.Success(If(TryCast(Me.TopLevelControl, Form), Me), MessageHandler.ResManager.GetString("DeleteDone"))
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                Dim Frm_Msg = New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                Frm_Msg.ShowDialog()
            End If

            ' The form is cleared and the tree refreshed even when there was nothing to delete.
            IsClear()
            ClearAfterDelete()
            ClearCache()
            ' When the captured group is not usable, the refresh falls back to whatever the combo
            ' holds after clearing.
            If TargetGroupId > 0 Then
                RefreshGroupNode(TargetGroupId, 0)
            ElseIf IsNothing(Cmb_ProductsGroup.SelectedValue) = False Then
                RefreshGroupNode(Cmb_ProductsGroup.SelectedValue, 0)
            End If

            CB_IsScale.Checked = False
        Catch ex As Exception
            PublicFunctions.ShowError(Me.Text, "Btn_Delete_Click", ex, UiText.T("حذف المادة"))
        End Try

    End Sub

    Private Sub TV_Data_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TV_Data.AfterSelect
        ' During a tree rebuild, selection events are ignored so that rebuilding does not load
        ' products.
        If _treeRebuilding Then Exit Sub
        isflavor = False
        IsRelated = False
        ' Fresh empty tables discard any unsaved flavor or related-unit additions from the
        ' previously shown item. SaveNewItem relies on this when it sets IsRelatedUnit.
        dtRelatedEdits = New DataTable
        dtFlavorEdits = New DataTable
        Obj_BR_Products = New BR_Products
        Obj_DA_Products = New DA_Products
        Try
            FillProductInfo()
            Txt_ProductNameAr.Select()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "TV_Data_AfterSelect", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A level-0 node is a group whose Tag is the group ID: the form is cleared and preset to that
    ''' group, ready for a new barcode. A level-1 node is a product whose Tag is its ID: the row is
    ''' loaded, then the item is marked loaded, then the image is loaded. If no row is found the
    ''' form is left as it was.
    ''' </summary>
    Public Sub FillProductInfo()
        Obj_BR_Products = New BR_Products
        Obj_DA_Products = New DA_Products
        Try
            If TV_Data.SelectedNode.Level = 0 Then
                IsClear()
                Cmb_ProductsGroup.SelectedValue = CInt(TV_Data.SelectedNode.Tag)
                Txt_ProductBarcode.Select()
            ElseIf TV_Data.SelectedNode.Level = 1 Then
                Obj_BR_Products.ID = TV_Data.SelectedNode.Tag
                Dim DT_Products = Obj_DA_Products.SelectByID(Obj_BR_Products)
                If DT_Products.Rows.Count > 0 Then
                    FillProductInfoOptimized(TV_Data.SelectedNode.Tag, DT_Products.Rows(0))
                    MarkItemLoaded()
                    LoadProductImageLazy(DT_Products.Rows(0))
                End If
            End If
        Catch ex As Exception
            ' Any failure, including having no selected node, reports the error and clears the
            ' form.
            PublicFunctions.ShowError(Me.Text, "FillProductInfo", ex, UiText.T("تحميل المادة"))
            IsClear()
        End Try
        ' This runs after both success and failure, so the snapshot always reflects what the form
        ' now shows.
        ScheduleCleanSnapshot()
    End Sub

    ''' <summary>
    ''' A DBNull image column and any conversion error both leave the picture box empty instead of
    ''' raising.
    ''' </summary>
    Private Sub LoadProductImageLazy(productRow As DataRow)
        Try
            If productRow IsNot Nothing AndAlso Not IsDBNull(productRow("Items")) Then
                Pic_Items.Image = PublicFunctions.StreamToImage(productRow("Items"), Me.Text)
            Else
                Pic_Items.Image = Nothing
            End If
        Catch ex As Exception
            Pic_Items.Image = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Column 0 acts as a delete button for a store row. Saved rows have Col_ID &gt; 0. Unsaved
    ''' rows are only removed from the grid.
    ''' </summary>
    Private Sub gv_MultiStore_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_MultiStore.CellClick
        If GridGuard.IsDataRow(sender, e) = False Then Return
        Dim Obj_BR_MultiStore As New BR_MultiStore
        Dim Obj_DA_MultiStore As New DA_MultiStore

        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex = 0 Then

                Dim row As System.Windows.Forms.DataGridViewRow = gv_MultiStore.Rows(e.RowIndex)
                If row.IsNewRow Then Exit Sub
                ' The balance is rounded to three places before the zero test, so 0.0004 counts as
                ' zero and the store may be deleted, while 0.001 blocks it.
                Dim storeQty As Double = Math.Round(CellNumber(row.Cells("Col_Quantity").Value), 3)
                If CInt(CellNumber(row.Cells("Col_ID").Value)) > 0 AndAlso storeQty <> 0 Then
                    MessageBox.Show(UiText.T("لا يمكن حذف هذا المستودع من الصنف: رصيده فيه ") & CStr(storeQty) & "." & vbCrLf & UiText.T("صفّر الرصيد بالجرد أولاً، ثم احذفه."), UiText.T("حذف مستودع"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                    Exit Sub
                End If
                Dim answer = MessageBox.Show(MessageHandler.ResManager.GetString("SureOfDelete"), MessageHandler.ResManager.GetString("Delete"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If answer = DialogResult.Yes Then
                    Dim mid As Integer = CInt(CellNumber(row.Cells("Col_ID").Value))
                    If mid > 0 Then
                        Dim storeId As Integer = CInt(CellNumber(row.Cells("Col_Storeid").Value))
                        Dim masterMid = DA_MultiStore.MasterStoreId()
                        ' Before a saved non-master store row is deleted, its quantity is set to
                        ' zero through SetItemQty. When that returns a count document ID, the
                        ' document is posted as STOCK_COUNT. When MasterStoreId has no value,
                        ' every store with a positive ID takes this path.
                        If storeId > 0 AndAlso (Not masterMid.HasValue OrElse storeId <> masterMid.Value) Then
                            Dim countDocId = DA_MultiStore.SetItemQty(Txt_ProductBarcode.Text.Trim(), storeId, 0D, Nothing, Nothing, AppSession.UserID)
                            If countDocId.HasValue Then AccountingPosting.Post("STOCK_COUNT", countDocId.Value, 0)
                        End If
                        Obj_BR_MultiStore.ID = mid
                        Obj_DA_MultiStore.Delete(Obj_BR_MultiStore)
                        ' The grid is reloaded from the database so it matches the rows that
                        ' remain.
                        FillGvDataByBarcode(Txt_ProductBarcode.Text)
                    Else
                        gv_MultiStore.Rows.RemoveAt(e.RowIndex)
                    End If

                End If
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "gv_MultiStore_CellClick", ex)
        End Try
    End Sub
    ''' <summary>
    ''' RemoveHandler before AddHandler keeps a reused editing TextBox from firing txtEdit_Keypress
    ''' more than once per key. When the editor is not a TextBox, for example the store combo, the
    ''' cast throws and the empty Catch skips wiring.
    ''' </summary>
    Private Sub gv_MultiStore_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles gv_MultiStore.EditingControlShowing
        Try
            Dim tb As TextBox = CType(e.Control, TextBox)
            RemoveHandler tb.KeyPress, AddressOf txtEdit_Keypress
            AddHandler tb.KeyPress, AddressOf txtEdit_Keypress
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Filtering applies only to columns 4 to 8. Digits, backspace and a single "." are allowed
    ''' there, and column 5 also accepts a single "-". typedText is a form-level field that mirrors
    ''' the keys typed, and it is what the duplicate checks look at.
    ''' </summary>
    Private Sub txtEdit_Keypress(sender As Object, e As KeyPressEventArgs)
        If gv_MultiStore.CurrentCell.ColumnIndex = 4 Or gv_MultiStore.CurrentCell.ColumnIndex = 5 Or gv_MultiStore.CurrentCell.ColumnIndex = 6 Or gv_MultiStore.CurrentCell.ColumnIndex = 7 Or gv_MultiStore.CurrentCell.ColumnIndex = 8 Then
            If IsNumeric(e.KeyChar.ToString) Or e.KeyChar = Chr(8) Or e.KeyChar = "." Then

                ' typedText tracks what has been typed in the cell: after "1.2", another "." is
                ' rejected.
                If typedText.Contains(".") And e.KeyChar = "." Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If

            Else
                ' Column 5 accepts a minus sign only while typedText has none, so "-" followed by
                ' "-" keeps just the first.
                If gv_MultiStore.CurrentCell.ColumnIndex = 5 And e.KeyChar = "-" Then
                    'To Enter Negative Numbers
                    If typedText.Contains("-") And e.KeyChar = "-" Then 'To not Repeat 
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                Else
                    e.Handled = True
                End If
            End If

            'To Delete string if delet buttom Pressed 
            If e.KeyChar = Chr(8) Then
                If typedText <> "" Then typedText = typedText.Substring(0, typedText.Length - 1)
            Else
                ' Repeated "." or "-" keys return before they are appended, so typedText keeps at
                ' most one of each.
                If typedText.Contains(".") And e.KeyChar = "." Then Exit Sub 'To not Repeat 
                If typedText.Contains("-") And e.KeyChar = "-" Then Exit Sub 'To not Repeat
                typedText &= e.KeyChar
            End If
        End If
    End Sub 'to Allow In Cell Just Number and Decimal

    ''' <summary>
    ''' Columns 6 to 8 are shown with VarCurrencyDecimalDigit decimals; with 2 digits, 12.5 displays
    ''' as "12.50". When CDec fails (for example on DBNull), the raw value stays in place but is
    ''' still marked as formatted.
    ''' </summary>
    Private Sub gv_MultiStore_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles gv_MultiStore.CellFormatting
        If e.ColumnIndex = 6 Or e.ColumnIndex = 7 Or e.ColumnIndex = 8 Then
            Try
                e.Value = CDec(e.Value).ToString("f" & VarCurrencyDecimalDigit)
            Catch
            End Try
            e.FormattingApplied = True
        End If
        ' The store column shows the store's name.
        If e.ColumnIndex = Col_Storeid.Index Then ShowListText(e, _allStores, "StoreName")
    End Sub

    ''' <summary>
    ''' Committing as soon as the store cell becomes dirty pushes the chosen store into the cell
    ''' right away, instead of only when the user leaves the cell.
    ''' </summary>
    Private Sub gv_MultiStore_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles gv_MultiStore.CurrentCellDirtyStateChanged
        If gv_MultiStore.IsCurrentCellDirty AndAlso gv_MultiStore.CurrentCell IsNot Nothing _
            AndAlso gv_MultiStore.CurrentCell.OwningColumn Is Col_Storeid Then
            gv_MultiStore.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' This is a second handler on the same EditingControlShowing event. It detaches the previous
    ''' combo's handlers before wiring the new one, so the old editor does not keep raising events.
    ''' </summary>
    Private Sub gv_MultiStore_StoreEditorShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles gv_MultiStore.EditingControlShowing
        If _storeEditor IsNot Nothing Then
            RemoveHandler _storeEditor.SelectedIndexChanged, AddressOf StoreEditor_Changed
            RemoveHandler _storeEditor.SelectionChangeCommitted, AddressOf StoreEditor_Committed
        End If
        ' The store list opens on the row's store.
        _storeEditor = ComboEditorOnCell(gv_MultiStore, e, Col_Storeid)
        ' When ComboEditorOnCell returns Nothing, no handlers are attached, and _storeEditor stays
        ' Nothing until the next time an editor is shown.
        If _storeEditor Is Nothing Then Exit Sub
        ' The cell's value before the edit is remembered in _storeEditorStart.
        _storeEditorStart = gv_MultiStore.CurrentCell.Value
        AddHandler _storeEditor.SelectedIndexChanged, AddressOf StoreEditor_Changed
        AddHandler _storeEditor.SelectionChangeCommitted, AddressOf StoreEditor_Committed
    End Sub

    ''' <summary>
    ''' On a user commit, the remembered starting value is cleared before the shared change handler
    ''' runs, so that handler sees Nothing for it.
    ''' </summary>
    Private Sub StoreEditor_Committed(sender As Object, e As EventArgs)
        _storeEditorStart = Nothing
        StoreEditor_Changed(sender, e)
    End Sub

End Class
