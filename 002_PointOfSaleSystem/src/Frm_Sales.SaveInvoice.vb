' Saves the sales or return invoice on screen and then posts it to stock and the accounts.
' SaveInvoice builds one master record from the form controls and inserts or updates it, then
' writes one detail record per grid row. For each row it also adjusts the stock of the selected
' warehouse by the change since the last save. After all writes it commits the shared
' DA_MasterInvoice transaction, and only a successful master save leads on to printing, accounting
' posting, the external journal (SaveTransaction for sales) and clearing the form. SaveTransaction
' turns the saved totals into a balanced journal voucher for the branch.
Imports SELNOLOR
Imports DA_POS
Partial Public Class Frm_Sales
    Inherits Frm_Design

    ''' <summary>
    ''' Uses only form state: grid columns, the combos, the total, tax and discount labels, holdID,
    ''' IsUpdate and the payment fields. A return is any save where RB_SalesBills is unchecked.
    ''' </summary>
    Public Sub SaveInvoice()
        ' These assignments reset the form-level objects. The master invoice below is built in
        ' locals with the same names, so these fields hold no master data afterwards.
        Obj_BR_MasterInvoice = New BR_MasterInvoice()
        Obj_DA_MasterInvoice = New DA_MasterInvoice()
        Obj_BR_DetailsInvoice = New BR_DetailsInvoice()
        Obj_DA_DetailsInvoice = New DA_DetailsInvoice()
        Try
            ' Validation failure returns before any object is filled, so nothing is written and no
            ' transaction is touched.
            If Not IsValid() Then
                Me.Txt_Barcode.Focus()
                Return
            End If
            Dim Obj_BR_MasterInvoice As New BR_MasterInvoice
            Dim Obj_DA_MasterInvoice As New DA_MasterInvoice
            ' The label value is overwritten on the next line by GetMaxID. The on-screen number is
            ' restored only when IsUpdate is set.
            Obj_BR_MasterInvoice.InvoiceID = Val(Lbl_InvoiceNo.Text)
            Obj_BR_MasterInvoice.InvoiceID = Obj_DA_MasterInvoice.GetMaxID()
            Obj_BR_MasterInvoice.InvoiceDate = Dtp_Date.Value.Date
            Obj_BR_MasterInvoice.InvoiceTime = Now
            Obj_BR_MasterInvoice.PrintNo = 0
            Obj_BR_MasterInvoice.UserID = Cmb_Users.SelectedValue
            Obj_BR_MasterInvoice.PointNo = Cmb_PointNo.SelectedValue
            Obj_BR_MasterInvoice.CompanyID = AppSession.CompanyID
            Obj_BR_MasterInvoice.BranchID = Frm_Login.BranchNumber
            Obj_BR_MasterInvoice.StoreID = Cmb_Warehouse.SelectedValue
            Obj_BR_MasterInvoice.CustomerID = Cmb_Customers.SelectedValue
            Obj_BR_MasterInvoice.Year = Dtp_Date.Value.Year
            Obj_BR_MasterInvoice.PayTypeID = CustomerPayType
            Obj_BR_MasterInvoice.TotalValue = Lbl_Total.Text
            Obj_BR_MasterInvoice.PayValue = Val(lbl_ValTotal.Text) + Val(lbl_ValChange.Text)
            Obj_BR_MasterInvoice.PointValue = 0
            Obj_BR_MasterInvoice.CurrancyID = Cmb_CurrancyID.SelectedValue
            Obj_BR_MasterInvoice.TotalTax = Lbl_Tax.Text
            Obj_BR_MasterInvoice.TotalDiscount = Lbl_Discount.Text
            If RB_SalesBills.Checked Then
                Obj_BR_MasterInvoice.InvoiceType = 1
            Else
                Obj_BR_MasterInvoice.InvoiceType = 2
            End If
            Obj_BR_MasterInvoice.Cash = Valcash
            Obj_BR_MasterInvoice.Visa = Valvisa
            Obj_BR_MasterInvoice.Credit = Valcredit
            ' The order number comes from the data layer on every save, including updates.
            Obj_BR_MasterInvoice.OrderNo = Obj_DA_MasterInvoice.GetOrderNo()
            Obj_BR_MasterInvoice.IsDeleviry = PublicVariables.ISDelevery
            ' IsUpdate is consumed here: it keeps the existing invoice number once and is then
            ' cleared, so the next save starts from GetMaxID again.
            If IsUpdate = True Then
                Obj_BR_MasterInvoice.InvoiceID = Lbl_InvoiceNo.Text
                IsUpdate = False
            End If
            ' The existence check decides between Update and Insert. An update-mode invoice whose
            ' number is already stored is rewritten rather than duplicated.
            Dim ResultMasterSelectByID As DataTable = Obj_DA_MasterInvoice.SelectByInvoiceID(Obj_BR_MasterInvoice)
            Dim ResultMaster As Integer
            Dim ResultDetails As Integer
            If ResultMasterSelectByID.Rows.Count > 0 Then
                ResultMaster = Obj_DA_MasterInvoice.Update(Obj_BR_MasterInvoice)
            Else
                ResultMaster = Obj_DA_MasterInvoice.Insert(Obj_BR_MasterInvoice)
                ' Insert sets InvoiceID to the number the database gave the invoice.
                Lbl_InvoiceNo.Text = Obj_BR_MasterInvoice.InvoiceID.ToString()
            End If


            ' Each grid row gives one detail record. The same Obj_BR_DetailsInvoice object is
            ' refilled on each pass, so every property is set again for each row.
            For i As Integer = 0 To Me.gv_data.Rows.Count - 1
                Obj_BR_DetailsInvoice.SInvoiceID = Obj_BR_MasterInvoice.InvoiceID
                Obj_BR_DetailsInvoice.SPrintNo = 0
                Obj_BR_DetailsInvoice.SBranchID = Frm_Login.BranchNumber
                Obj_BR_DetailsInvoice.ProductBarcode = Me.gv_data.Rows(i).Cells("Col_Barcode").Value
                Obj_BR_DetailsInvoice.Price = Me.gv_data.Rows(i).Cells("Col_SellPrice").Value
                Obj_BR_DetailsInvoice.Qty = Me.gv_data.Rows(i).Cells("Col_Qty").Value
                Obj_BR_DetailsInvoice.ProductCost = 0
                Obj_BR_DetailsInvoice.DiscountPer = Me.gv_data.Rows(i).Cells("Col_DiscountPer").Value
                Obj_BR_DetailsInvoice.TaxPer = Me.gv_data.Rows(i).Cells("Col_Tax").Value
                Obj_BR_DetailsInvoice.TaxValue = Me.gv_data.Rows(i).Cells("Col_TaxValue").Value
                Obj_BR_DetailsInvoice.serial = Me.gv_data.Rows(i).Cells("Col_ID").Value
                Obj_BR_DetailsInvoice.PtoductsDesc = Me.gv_data.Rows(i).Cells("Col_ItemName").Value
                Obj_BR_DetailsInvoice.ServicePer = 0
                Obj_BR_DetailsInvoice.GroupID = Me.gv_data.Rows(i).Cells("Col_GroupID").Value
                Obj_BR_DetailsInvoice.SellPrice = Me.gv_data.Rows(i).Cells("Col_SellPrice").Value
                Obj_BR_DetailsInvoice.Cost = Me.gv_data.Rows(i).Cells("Col_Cost").Value
                Obj_BR_DetailsInvoice.IndexRow = Me.gv_data.Rows(i).Cells("Col_IndexRow").Value
                Obj_BR_DetailsInvoice.OfferQty = 0
                Obj_BR_DetailsInvoice.OfferPrice = 0
                Obj_BR_DetailsInvoice.Total = Me.gv_data.Rows(i).Cells("Col_Total").Value
                ' Sales rows never carry return data. Return rows take the returned quantity and
                ' the check box from the grid.
                If RB_SalesBills.Checked Then
                    Obj_BR_DetailsInvoice.ReurnQty = 0
                    Obj_BR_DetailsInvoice.IsReturnCheck = False
                Else
                    ' IIf evaluates both branches, but only the DBNull test decides the result. An
                    ' empty return cell becomes 0.
                    Obj_BR_DetailsInvoice.ReurnQty = IIf(IsDBNull(Me.gv_data.Rows(i).Cells("Col_ReurnQty").Value), 0, Me.gv_data.Rows(i).Cells("Col_ReurnQty").Value)
                    Obj_BR_DetailsInvoice.IsReturnCheck = Me.gv_data.Rows(i).Cells("Col_Check").Value
                End If
                Obj_BR_DetailsInvoice.DisVal = Me.gv_data.Rows(i).Cells("Col_DisVal").Value
                ' Stock is only adjusted when the master write reported rows affected. If the
                ' master save returned 0, details are still written but stock is left alone.
                If ResultMaster > 0 Then
                    Dim Obj_BR_Store As New BR_Store
                    Obj_BR_Store.ID = Cmb_Warehouse.SelectedValue
                    Dim Obj_DA_Store As New DA_Store
                    ' The warehouse row decides how stock is kept. With IsMasterCasher, stock is
                    ' tracked per product; otherwise it is tracked per barcode and store in the
                    ' multi-store table. An unknown warehouse (no row) skips stock changes.
                    Dim dt As DataTable = Obj_DA_Store.SelectByID(Obj_BR_Store)
                    If RB_SalesBills.Checked Then

                        If dt.Rows.Count > 0 Then
                            ' CBool throws on a DBNull IsMasterCasher, and the outer Catch then
                            ' aborts the whole save.
                            If CBool(dt.Rows(0)("IsMasterCasher")) Then
                                Obj_BR_Products = New BR_Products()
                                Obj_DA_Products = New DA_Products()
                                Obj_BR_Products.ProductBarcode = Me.gv_data.Rows(i).Cells("Col_Barcode").Value
                                Obj_BR_Products.InvoiceNo = Lbl_InvoiceNo.Text.Trim
                                ' Only the difference from the quantity already recorded for this
                                ' invoice is applied, so re-saving an invoice does not
                                ' double-count. Grid qty 5 with 3 already saved gives SaleQty 2,
                                ' and an unchanged line gives 0.
                                Obj_BR_Products.SaleQty = Me.gv_data.Rows(i).Cells("Col_Qty").Value - Obj_DA_Products.GetOldQtyFromSale(Obj_BR_Products)
                                Obj_DA_Products.UpdateSaleQty(Obj_BR_Products, False)
                            Else

                                Dim Obj_BR_multiStore As New BR_MultiStore
                                Dim Obj_DA_multiStore As New DA_MultiStore
                                Obj_BR_Products = New BR_Products()
                                Obj_DA_Products = New DA_Products()
                                Obj_BR_Products.ProductBarcode = Me.gv_data.Rows(i).Cells("Col_Barcode").Value
                                Obj_BR_Products.InvoiceNo = Lbl_InvoiceNo.Text.Trim
                                ' The same delta rule applies per store. The old quantity is still
                                ' read through DA_Products for this invoice number.
                                Obj_BR_multiStore.SaleQty = Me.gv_data.Rows(i).Cells("Col_Qty").Value - Obj_DA_Products.GetOldQtyFromSale(Obj_BR_Products)
                                Obj_BR_multiStore.Barcodeno = Me.gv_data.Rows(i).Cells("Col_Barcode").Value
                                Obj_BR_multiStore.Storeid = Cmb_Warehouse.SelectedValue
                                ' Rows returned here mean the barcode already has a record in this
                                ' store, which is then updated by the delta. Otherwise a new store
                                ' record is created.
                                Dim storeRows As DataTable = Obj_DA_multiStore.CheckStorQtyLessThanOREqualQty(Obj_BR_multiStore, False)
                                If storeRows.Rows.Count > 0 Then
                                    Obj_DA_multiStore.UpdateSaleQty(Obj_BR_multiStore, False)
                                Else
                                    ' A barcode new to the store starts with the full sold
                                    ' quantity as a negative stock level. Selling 5 creates
                                    ' Quantity -5 with all costs at 0.
                                    Obj_BR_multiStore.Quantity = Me.gv_data.Rows(i).Cells("Col_Qty").Value * -1
                                    Obj_BR_multiStore.Firstcost = 0
                                    Obj_BR_multiStore.Lastcost = 0
                                    Obj_BR_multiStore.Cost = 0
                                    Obj_DA_multiStore.Insert(Obj_BR_multiStore, False)
                                End If
                            End If
                        End If

                    ElseIf dt.Rows.Count > 0 Then

                        If CBool(dt.Rows(0)("IsMasterCasher")) Then
                            ' On returns only rows ticked in Col_Check move stock. Unticked rows
                            ' are saved as details but leave stock unchanged.
                            If CBool(Me.gv_data.Rows(i).Cells("Col_Check").Value) Then
                                Obj_BR_Products = New BR_Products()
                                Obj_DA_Products = New DA_Products()
                                Obj_BR_Products.ProductBarcode = Me.gv_data.Rows(i).Cells("Col_Barcode").Value
                                Obj_BR_Products.InvoiceNo = Lbl_InvoiceNo.Text.Trim
                                ' A return is applied as a negative sale of the newly returned
                                ' amount. ReurnQty 4 with 1 already returned gives (4 - 1) * -1 =
                                ' -3.
                                Obj_BR_Products.SaleQty = (Me.gv_data.Rows(i).Cells("Col_ReurnQty").Value - Obj_DA_Products.GetOldQtyFromRSale(Obj_BR_Products)) * -1
                                Obj_DA_Products.UpdateSaleQty(Obj_BR_Products, False)
                            End If
                        ElseIf CBool(Me.gv_data.Rows(i).Cells("Col_Check").Value) Then

                            Dim Obj_BR_multiStore As New BR_MultiStore
                            Dim Obj_DA_multiStore As New DA_MultiStore
                            ' Returns in a store without IsMasterCasher also apply only the newly
                            ' returned amount as a negative sale.
                            Obj_BR_Products = New BR_Products()
                            Obj_DA_Products = New DA_Products()
                            Obj_BR_Products.ProductBarcode = Me.gv_data.Rows(i).Cells("Col_Barcode").Value
                            Obj_BR_Products.InvoiceNo = Lbl_InvoiceNo.Text.Trim
                            ' Unlike the sales branch, this update has no existence check or
                            ' insert fallback for the store record.
                            Obj_BR_multiStore.SaleQty = (Me.gv_data.Rows(i).Cells("Col_ReurnQty").Value - Obj_DA_Products.GetOldQtyFromRSale(Obj_BR_Products)) * -1
                            Obj_BR_multiStore.Barcodeno = Me.gv_data.Rows(i).Cells("Col_Barcode").Value
                            Obj_BR_multiStore.Storeid = Cmb_Warehouse.SelectedValue
                            Obj_DA_multiStore.UpdateSaleQty(Obj_BR_multiStore, False)
                        End If
                    End If


                End If

                ' A row that already belongs to a saved invoice (Col_SInvoiceID not "-1") is
                ' updated. Rows loaded from a held order (holdID not "-1") are always inserted as
                ' new details.
                If Me.gv_data.Rows(i).Cells("Col_SInvoiceID").Value <> "-1" And holdID = "-1" Then
                    ResultDetails = Obj_DA_DetailsInvoice.Update(Obj_BR_DetailsInvoice)
                Else
                    ResultDetails = Obj_DA_DetailsInvoice.Insert(Obj_BR_DetailsInvoice)
                End If
            Next
            Try
                ' For a held order the new invoice number is linked to the hold. Any failure here
                ' is swallowed so it cannot block the commit below.
                If holdID <> "-1" Then
                    Dim ObjBarber As New BR_BarberHistory
                    ObjBarber.InvoiceID = Obj_BR_MasterInvoice.InvoiceID
                    ObjBarber.HoldID = holdID
                    Obj_DA_DetailsInvoice.Insert_BarberHistory(ObjBarber)
                End If
            Catch ex As Exception
            End Try

            Try
                ' The commit comes only after every master, detail and stock write. If it throws,
                ' ResultMaster is forced to 0, which suppresses printing, posting and the success
                ' message.
                DA_MasterInvoice.tra.Commit()
            Catch ex As Exception
                ResultMaster = 0
                DA_MasterInvoice.tra.Rollback()
            Finally
                DA_MasterInvoice.cmd.Dispose()
                ' The command, connection and transaction are released whether the commit
                ' succeeded or not, so the next save must start a fresh transaction.
                OpenAndCloseConn(DA_MasterInvoice.Con, DA_MasterInvoice.cmd)
                DA_MasterInvoice.tra.Dispose()
            End Try
            ' The receipt voucher opens only for payment types 2 and 4 with credit ticked. It
            ' opens even if the save failed, since it does not check ResultMaster.
            If PaymentType = 2 Or PaymentType = 4 Then

                If ISChecedCredit = True Then
                    Dim Frm_ReceiptVoucher As New Frm_ReceiptVoucher
                    Frm_ReceiptVoucher.InvoiceNo = Lbl_InvoiceNo.Text
                    Frm_ReceiptVoucher.CustomerNo = Cmb_Customers.SelectedValue
                    Frm_ReceiptVoucher.TotalInv = Val(Lbl_Total.Text)
                    Frm_ReceiptVoucher.ShowDialog()
                End If

            End If

            If ResultMaster > 0 Then
                ' Printing needs a permissions row with PrintBills set and the print-after-save
                ' box ticked. Customer phone and address are passed through PublicVariables for
                ' the report.
                If DtPermissions.Rows.Count > 0 Then
                    If CBool(DtPermissions.Rows(0)("PrintBills")) Then
                        If Me.Cb_PrintAfterSave.Checked = True Then
                            PublicVariables.CustPhone = lbl_Phone.Text
                            PublicVariables.CustAddress = lbl_adress.Text
                            PublicCls_Sales.PrintInvoice(Me.Lbl_InvoiceNo.Text, holdID)
                        End If
                    End If
                End If

                ' Internal accounting posting runs only for sales, while the external journal
                ' below has separate sales and return paths.
                If RB_SalesBills.Checked Then
                    AccountingPosting.Post("SALE", Obj_BR_MasterInvoice.InvoiceID, Obj_BR_MasterInvoice.BranchID)
                End If

                If AccountingPosting.UseExternal() Then
                    If RB_SalesBills.Checked Then
                        SaveTransaction()
                    Else
                        SaveTransactionReturn()
                    End If
                End If
                ' IsClear runs only after a successful save, so a failed save leaves the grid and
                ' totals on screen for another try.
                IsClear()
            End If
            ' By this point ResultMaster holds the master save result, or 0 after a failed
            ' commit.
            If ResultMaster > 0 Then
                ' This second ResultMaster check follows IsClear, so the status message shows
                ' after the form is reset.
                TotalAndChangeVisible(True)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveOperationNotDone")
                ErrorControls.SetError(Btn_Save, MessageHandler.ResManager.GetString("SaveOperationNotDone"))
                Dim Frm_M As New Frm_Message(MessageHandler.ResManager.GetString("SaveOperationNotDone"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                Frm_M.ShowDialog()
            End If
            ' Focus returns to the barcode box for the next scan whether the save succeeded or
            ' not.
            Me.Txt_Barcode.Focus()
        Catch ex As Exception
            ' Any exception after validation aborts the pending save in the data layer and shows
            ' the full exception text.
            DA_MasterInvoice.AbortSave()
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the journal voucher for a sales invoice within its own DA_AccConfigrations
    ''' transaction. If the branch has no configuration row, nothing is posted.
    ''' </summary>
    Public Sub SaveTransaction()
        ' Declared outside the Try so the Catch can roll back the transaction this instance
        ' started.
        Dim Da_Param As DA_AccConfigrations = Nothing
        Try
            Dim FilterParam As New BR_AccConfigrations
            FilterParam.BranchNo = Frm_Login.BranchNo
            Da_Param = New DA_AccConfigrations
            Dim paramDt As DataTable = Da_Param.SelectByID(FilterParam)
            If paramDt.Rows.Count > 0 Then

                ' The transaction starts only once configuration exists, so the
                ' empty-configuration path has nothing to roll back.
                Da_Param.BeginTransaction()
                ' Parameter names and values for the SP_Transday delete: the voucher type and the
                ' voucher number.
                Dim TransParm(1) As Object
                TransParm(0) = "ddl_TypeID"
                TransParm(1) = "txt_Void"

                Dim TransValues(1)
                ' The next voucher number for the sales type on the invoice date, unless a POS
                ' voucher replaces it below.
                Dim MaxVoID As Integer = Da_Param.GetTransdayByTypeID(paramDt.Rows(0)("SalesTypeNo"), Dtp_Date.Value)
                Dim TransactionHead As New BR_MasterInvoice
                TransactionHead.InvoiceID = Lbl_InvoiceNo.Text
                ' When a POS voucher type and number are both set, they replace the configured
                ' type and the computed number. The change to the DataTable cell carries the new
                ' type into every later line.
                If PosVoID > 0 And PosTypeID > 0 Then
                    paramDt.Rows(0)("SalesTypeNo") = PosTypeID
                    MaxVoID = PosVoID
                    TransactionHead.TypeID = PosTypeID
                    TransactionHead.VoID = PosVoID
                End If
                ' These values feed the delete below and are written back on the master invoice,
                ' linking the invoice to its voucher.
                TransValues(0) = paramDt.Rows(0)("SalesTypeNo")
                TransValues(1) = MaxVoID
                TransactionHead.TypeID = paramDt.Rows(0)("SalesTypeNo")
                TransactionHead.VoID = MaxVoID
                Da_Param.UpdateMasterInvoice(TransactionHead)
                ' Existing lines of this voucher are deleted before the new lines are inserted, so
                ' posting the same voucher again replaces its entries rather than adding to them.
                Da_Param.DeleteWithTransaction(-1, "SP_Transday", "Delete", TransParm, TransValues)
                Dim TaxAccNo As String = paramDt.Rows(0)("TaxAccNo")
                Dim CashAccNo As String = paramDt.Rows(0)("BoxAccNo")
                Dim SalesAccNo As String = paramDt.Rows(0)("SalesAccNo")
                Dim CustomerAccNo As String = paramDt.Rows(0)("CustomerAccNo")
                Dim DiscountAccNo As String = paramDt.Rows(0)("DiscountAccNo")
                'Sales

                Da_Param.SaveWithTransactionOtherSystem("Insert", paramDt.Rows(0)("SalesTypeNo"), MaxVoID, 1, Dtp_Date.Value, SalesAccNo, 0, Lbl_Total.Text - Lbl_Tax.Text, 0, " فاتورة مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbCrLf & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now, "", 0, False, String.Empty, 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                ' The fourth argument numbers the lines: 1 sales, 2 discount, 3 tax, 4 cash or
                ' customer. With Total 115, Tax 15 and Discount 10, the first amount position gets
                ' 10 + 105 = 115 and the second gets 100 + 15 = 115, so the voucher balances.
                If Val(Lbl_Discount.Text) > 0 Then
                    Da_Param.SaveWithTransactionOtherSystem("Insert", paramDt.Rows(0)("SalesTypeNo"), MaxVoID, 2, Dtp_Date.Value, DiscountAccNo, Lbl_Discount.Text, 0, 0, " فاتورة مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbCrLf & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now, "", 0, False, String.Empty, 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                End If
                'Tax
                If Val(Lbl_Tax.Text) > 0 Then
                    ' Tax and discount lines are written only when their amount is positive, so
                    ' zero-tax invoices produce fewer lines.
                    Da_Param.SaveWithTransactionOtherSystem("Insert", paramDt.Rows(0)("SalesTypeNo"), MaxVoID, 3, Dtp_Date.Value, TaxAccNo, 0, Lbl_Tax.Text, 0, " فاتورة مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbCrLf & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now, "", 0, False, String.Empty, 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                End If

                'Customer
                If Cmb_Customers.SelectedValue = 1 Then 'Cash
                    ' Customer 1 is the cash customer, so its total goes to the box account. Any
                    ' other customer goes to the customer account with the customer name added to
                    ' the line text.
                    Da_Param.SaveWithTransactionOtherSystem("Insert", paramDt.Rows(0)("SalesTypeNo"), MaxVoID, 4, Dtp_Date.Value, CashAccNo, Lbl_Total.Text - Lbl_Discount.Text, 0, 0, UiText.T(" فاتورة مبيعات رقم : ") & Lbl_InvoiceNo.Text, 0, 0, 0, Now, "", 0, False, String.Empty, 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                Else
                    Da_Param.SaveWithTransactionOtherSystem("Insert", paramDt.Rows(0)("SalesTypeNo"), MaxVoID, 4, Dtp_Date.Value, CustomerAccNo, Lbl_Total.Text - Lbl_Discount.Text, 0, 0, UiText.T(" فاتورة مبيعات رقم : ") & Lbl_InvoiceNo.Text & vbCrLf & " " & UiText.T(" : اسم العميل ") & Cmb_Customers.Text, 0, 0, 0, Now, "", 0, False, String.Empty, 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                End If
                ' After all lines are inserted, the lines of this type and voucher are merged in
                ' one grouped update, and then the transaction is committed.
                Da_Param.UpdateTransWithGroupBy("UpdateTransWithGroupBy", paramDt.Rows(0)("SalesTypeNo"), MaxVoID)
                Da_Param.CommitTransaction()
            End If
        Catch ex As Exception
            ' Errors are logged with the form caption, then RollbackPosting undoes the partial
            ' voucher. Da_Param may still be Nothing if the failure came before it was created.
            Log_Error(Text, "SaveTransaction", ex)
            RollbackPosting(Da_Param, Text, "SaveTransaction")
        End Try

    End Sub




End Class
