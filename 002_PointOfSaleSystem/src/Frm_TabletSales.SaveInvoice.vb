' Saves the tablet sales screen's invoice and handles a few related screen actions. SaveInvoice
' builds a master invoice from the form controls and inserts or updates it. It then writes each
' grid row as a detail line and adjusts stock, either on the product record when the chosen
' warehouse is flagged IsMasterCasher or on per-store quantities otherwise. The master, detail and
' stock writes meet in the shared transaction on DA_MasterInvoice, which is committed or rolled
' back in one place before the follow-up steps: voucher, printing, accounting posting through
' SaveTransaction, and clearing the form.
Imports SELNOLOR
Imports DA_POS
Partial Public Class Frm_TabletSales
    Inherits PointOfSale_System.Frm_Design


    ''' <summary>
    ''' The order of steps matters: master row first, because the details and stock moves need its
    ''' InvoiceID; then the commit; then posting and clearing. Anything thrown before the commit is
    ''' rolled back by the outer Catch.
    ''' </summary>
    Public Sub SaveInvoice()

        ' These form-level objects are created fresh on each call, so the detail object and the
        ' business objects start empty for every save.
        Obj_BR_MasterInvoice = New BR_MasterInvoice()
        Obj_DA_MasterInvoice = New DA_MasterInvoice()
        Obj_BR_DetailsInvoice = New BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_DetailsInvoice

        Try

            ' Nothing is written when validation fails; focus goes back to the barcode box so the
            ' cashier can keep scanning.
            If IsValid() = False Then
                Txt_Barcode.Focus()
                Exit Sub
            End If
            Dim Obj As BR_MasterInvoice = New BR_MasterInvoice
            ' This local variable shadows the field of the same name, so every master-invoice call
            ' below goes through this new instance.
            Dim Obj_DA_MasterInvoice = New DA_MasterInvoice
            Dim TranctionOk As Integer
            Dim MasterOk As Integer

            ' The label value is overwritten at once by GetMaxID, so a new invoice takes its ID
            ' from GetMaxID, and the label number is used only through the IsUpdate branch further
            ' down.
            Obj.InvoiceID = Val(Lbl_InvoiceNo.Text)
            Obj.InvoiceID = Obj_DA_MasterInvoice.GetMaxID
            Obj.InvoiceDate = Dtp_Date.Value.Date
            Obj.InvoiceTime = Now
            Obj.PrintNo = 0
            Obj.UserID = Cmb_Users.SelectedValue
            Obj.PointNo = Cmb_PointNo.SelectedValue

            Obj.CompanyID = AppSession.CompanyID
            Obj.BranchID = Frm_Login.BranchNumber

            Obj.StoreID = Cmb_Warehouse.SelectedValue
            Obj.CustomerID = Cmb_Customers.SelectedValue
            Obj.Year = Dtp_Date.Value.Year


            Obj.PayTypeID = PaymentType
            Obj.TotalValue = Lbl_Total.Text
            ' Val turns non-numeric text into 0, so an empty change label adds nothing; for
            ' example "50" and "5" give a PayValue of 55.
            Obj.PayValue = Val(lbl_ValTotal.Text) + Val(lbl_ValChange.Text)
            Obj.PointValue = 0
            Obj.CurrancyID = Cmb_CurrancyID.SelectedValue
            Obj.TotalTax = Lbl_Tax.Text
            Obj.TotalDiscount = Lbl_Discount.Text
            ' The same radio button also decides, per row, whether return fields are read and
            ' whether stock is reduced or given back.
            If RB_SalesBills.Checked Then
                Obj.InvoiceType = 1
            Else
                Obj.InvoiceType = 2
            End If
            Obj.Cash = Valcash
            Obj.Visa = Valvisa
            Obj.Credit = Valcredit

            Obj.OrderNo = Obj_DA_MasterInvoice.GetOrderNo
            Obj.IsDeleviry = PublicVariables.ISDelevery
            ' The flag is reset once it has been used, so the next save is treated as a new
            ' invoice unless something sets IsUpdate again.
            If IsUpdate = True Then
                Obj.InvoiceID = Lbl_InvoiceNo.Text
                IsUpdate = False
            End If


            ' Upsert on the master row: an existing row with this InvoiceID is updated, otherwise
            ' a new one is inserted; either call returns a count that is positive on success.
            If Obj_DA_MasterInvoice.SelectByInvoiceID(Obj).Rows.Count > 0 Then
                TranctionOk = Obj_DA_MasterInvoice.Update(Obj)
            Else
                TranctionOk = Obj_DA_MasterInvoice.Insert(Obj)
                ' Insert sets InvoiceID to the number the database gave the invoice.
                Lbl_InvoiceNo.Text = Obj.InvoiceID.ToString()

            End If
            ' MasterOk keeps the master result because TranctionOk is overwritten by every detail
            ' write in the loop; with an empty grid it still holds the master count at commit
            ' time.
            MasterOk = TranctionOk

            ' A single detail object is reused for every grid row, so every property is assigned
            ' on each pass to avoid carrying values over from the previous row.
            For i As Integer = 0 To gv_data.Rows.Count - 1
                Obj_BR_DetailsInvoice.SInvoiceID = Obj.InvoiceID
                Obj_BR_DetailsInvoice.SPrintNo = 0
                Obj_BR_DetailsInvoice.SBranchID = Frm_Login.BranchNumber

                Obj_BR_DetailsInvoice.ProductBarcode = gv_data.Rows(i).Cells("Col_Barcode").Value
                Obj_BR_DetailsInvoice.Price = gv_data.Rows(i).Cells("Col_SellPrice").Value
                Obj_BR_DetailsInvoice.Qty = gv_data.Rows(i).Cells("Col_Qty").Value
                Obj_BR_DetailsInvoice.ProductCost = 0
                Obj_BR_DetailsInvoice.DiscountPer = gv_data.Rows(i).Cells("Col_DiscountPer").Value
                Obj_BR_DetailsInvoice.TaxPer = gv_data.Rows(i).Cells("Col_Tax").Value
                Obj_BR_DetailsInvoice.TaxValue = gv_data.Rows(i).Cells("Col_TaxValue").Value
                Obj_BR_DetailsInvoice.serial = gv_data.Rows(i).Cells("Col_ID").Value
                Obj_BR_DetailsInvoice.PtoductsDesc = gv_data.Rows(i).Cells("Col_ItemName").Value
                Obj_BR_DetailsInvoice.ServicePer = 0

                Obj_BR_DetailsInvoice.GroupID = gv_data.Rows(i).Cells("Col_GroupID").Value
                Obj_BR_DetailsInvoice.SellPrice = gv_data.Rows(i).Cells("Col_SellPrice").Value
                Obj_BR_DetailsInvoice.Cost = gv_data.Rows(i).Cells("Col_Cost").Value
                Obj_BR_DetailsInvoice.IndexRow = gv_data.Rows(i).Cells("Col_IndexRow").Value
                Obj_BR_DetailsInvoice.OfferQty = 0
                Obj_BR_DetailsInvoice.OfferPrice = 0
                Obj_BR_DetailsInvoice.Total = gv_data.Rows(i).Cells("Col_Total").Value

                If RB_SalesBills.Checked Then
                    Obj_BR_DetailsInvoice.ReurnQty = 0
                    Obj_BR_DetailsInvoice.IsReturnCheck = False
                Else
                    ' A DBNull return quantity is stored as 0; the check box value is copied as it
                    ' stands.
                    Obj_BR_DetailsInvoice.ReurnQty = IIf(IsDBNull(gv_data.Rows(i).Cells("Col_ReurnQty").Value), 0, gv_data.Rows(i).Cells("Col_ReurnQty").Value)
                    Obj_BR_DetailsInvoice.IsReturnCheck = gv_data.Rows(i).Cells("Col_Check").Value
                End If
                Obj_BR_DetailsInvoice.DisVal = gv_data.Rows(i).Cells("Col_DisVal").Value
                ' Stock for each row is adjusted only when the master insert or update returned a
                ' positive count.
                If MasterOk > 0 Then
                    Dim Obj_BR_Store As New BR_Store
                    Obj_BR_Store.ID = Cmb_Warehouse.SelectedValue

                    Dim Obj_DA_Store As New DA_Store
                    Dim Dtcheck As DataTable
                    ' The warehouse row is looked up for each grid row; its IsMasterCasher column
                    ' selects product-level stock or per-store stock below.
                    Dtcheck = Obj_DA_Store.SelectByID(Obj_BR_Store)
                    If RB_SalesBills.Checked = True Then


                        If Dtcheck.Rows.Count > 0 Then
                            If Dtcheck.Rows(0)("IsMasterCasher") Then


                                Obj_BR_Products = New BR_Products
                                Obj_DA_Products = New DA_Products

                                Obj_BR_Products.ProductBarcode = gv_data.Rows(i).Cells("Col_Barcode").Value
                                ' At this point the label holds the number that Insert wrote back,
                                ' or the existing number for an update, so CInt reads the saved
                                ' invoice's ID.
                                Obj_BR_Products.InvoiceNo = CInt(Lbl_InvoiceNo.Text.Trim)
                                ' Only the difference is applied: if the grid shows 5 and
                                ' GetOldQtyFromSale returns 3 for this barcode and invoice,
                                ' SaleQty is 2, so saving an edited invoice again moves stock only
                                ' by the change.
                                Obj_BR_Products.SaleQty = (gv_data.Rows(i).Cells("Col_Qty").Value - Obj_DA_Products.GetOldQtyFromSale(Obj_BR_Products))
                                ' Stock moves join the invoice's transaction (True), as on the sales screen: on a second
                                ' connection they waited on that open transaction until the save timed out.
                                Obj_DA_Products.UpdateSaleQty(Obj_BR_Products, True)
                            Else
                                Dim Obj_BR_MultiStore As New BR_MultiStore
                                Dim Obj_DA_MultiStore As New DA_MultiStore
                                Dim dtCheckStore As DataTable
                                ' Same difference as the product branch, calculated with throwaway
                                ' DA_Products and BR_Products objects for this barcode and invoice
                                ' number.
                                Obj_BR_MultiStore.SaleQty = gv_data.Rows(i).Cells("Col_Qty").Value - New DA_Products().GetOldQtyFromSale(New BR_Products With {.ProductBarcode = gv_data.Rows(i).Cells("Col_Barcode").Value, .InvoiceNo = CInt(Lbl_InvoiceNo.Text.Trim)})
                                Obj_BR_MultiStore.Barcodeno = gv_data.Rows(i).Cells("Col_Barcode").Value
                                Obj_BR_MultiStore.Storeid = Cmb_Warehouse.SelectedValue
                                ' When this returns rows, the store's quantity is updated by the
                                ' difference. When it returns none, a new store record is inserted
                                ' for the barcode holding the negative of the full grid quantity
                                ' (a quantity of 4 gives -4), with every cost at 0.
                                dtCheckStore = Obj_DA_MultiStore.CheckStorQtyLessThanOREqualQty(Obj_BR_MultiStore, False)
                                'here If Qty in Store greater Qty
                                If dtCheckStore.Rows.Count > 0 Then
                                    Obj_DA_MultiStore.UpdateSaleQty(Obj_BR_MultiStore, True)
                                Else
                                    Obj_BR_MultiStore.Quantity = gv_data.Rows(i).Cells("Col_Qty").Value * -1
                                    Obj_BR_MultiStore.Firstcost = 0
                                    Obj_BR_MultiStore.Lastcost = 0
                                    Obj_BR_MultiStore.Cost = 0
                                    Obj_DA_MultiStore.Insert(Obj_BR_MultiStore, True)
                                End If
                            End If
                        End If

                    Else
                        If Dtcheck.Rows.Count > 0 Then
                            If Dtcheck.Rows(0)("IsMasterCasher") Then
                                ' On a return invoice, only rows whose Col_Check cell is set move
                                ' stock; unchecked rows are saved as details only.
                                If gv_data.Rows(i).Cells("Col_Check").Value Then

                                    Obj_BR_Products = New BR_Products
                                    Obj_DA_Products = New DA_Products

                                    Obj_BR_Products.ProductBarcode = gv_data.Rows(i).Cells("Col_Barcode").Value
                                    Obj_BR_Products.InvoiceNo = CInt(Lbl_InvoiceNo.Text.Trim)
                                    ' A return flips the sign: returning 2 where
                                    ' GetOldQtyFromRSale gives 0 yields SaleQty -2, so
                                    ' UpdateSaleQty puts the goods back. The cell is read here
                                    ' without the DBNull guard used for the detail object.
                                    Obj_BR_Products.SaleQty = (gv_data.Rows(i).Cells("Col_ReurnQty").Value - Obj_DA_Products.GetOldQtyFromRSale(Obj_BR_Products)) * -1
                                    Obj_DA_Products.UpdateSaleQty(Obj_BR_Products, True)
                                End If
                            Else
                                If gv_data.Rows(i).Cells("Col_Check").Value Then
                                    Dim Obj_BR_MultiStore As New BR_MultiStore
                                    Dim Obj_DA_MultiStore As New DA_MultiStore
                                    ' Same negated return difference for per-store stock, applied
                                    ' through MultiStore UpdateSaleQty on the invoice's
                                    ' transaction.
                                    Obj_BR_MultiStore.SaleQty = (gv_data.Rows(i).Cells("Col_ReurnQty").Value - New DA_Products().GetOldQtyFromRSale(New BR_Products With {.ProductBarcode = gv_data.Rows(i).Cells("Col_Barcode").Value, .InvoiceNo = CInt(Lbl_InvoiceNo.Text.Trim)})) * -1
                                    Obj_BR_MultiStore.Barcodeno = gv_data.Rows(i).Cells("Col_Barcode").Value
                                    Obj_BR_MultiStore.Storeid = Cmb_Warehouse.SelectedValue
                                    Obj_DA_MultiStore.UpdateSaleQty(Obj_BR_MultiStore, True)
                                End If
                            End If
                        End If

                    End If
                End If

                ' A row is updated only when it already carries a saved SInvoiceID (not "-1") and
                ' no held invoice is being recalled (holdID is "-1"); otherwise it is inserted.
                ' And evaluates both sides.
                If gv_data.Rows(i).Cells("Col_SInvoiceID").Value <> "-1" And holdID = "-1" Then
                    TranctionOk = Obj_DA_DetailsInvoice.Update(Obj_BR_DetailsInvoice)
                Else
                    TranctionOk = Obj_DA_DetailsInvoice.Insert(Obj_BR_DetailsInvoice)
                End If
            Next
            Try
                ' The whole save is committed here at once. A failed commit sets TranctionOk to 0
                ' and rolls back. The Finally block always disposes the command, hands the
                ' connection and command to OpenAndCloseConn, and disposes the transaction.
                DA_MasterInvoice.tra.Commit()

            Catch ex As Exception
                TranctionOk = 0
                DA_MasterInvoice.tra.Rollback()
            Finally
                DA_MasterInvoice.cmd.Dispose()
                OpenAndCloseConn(DA_MasterInvoice.Con, DA_MasterInvoice.cmd)
                DA_MasterInvoice.tra.Dispose()
            End Try
            ' Only a committed sale refreshes the home screen's tiles.
            If TranctionOk > 0 Then AppEvents.NotifySalesDataChanged()

            ' For payment types 2 and 4, when the credit option is checked, a receipt voucher
            ' opens modally, prefilled with the invoice number, the customer and the invoice
            ' total.
            If PaymentType = 2 Or PaymentType = 4 Then

                If ISChecedCredit = True Then
                    Dim FrmReceiptVoucher As New Frm_ReceiptVoucher()
                    FrmReceiptVoucher.InvoiceNo = Lbl_InvoiceNo.Text
                    FrmReceiptVoucher.CustomerNo = Cmb_Customers.SelectedValue
                    FrmReceiptVoucher.TotalInv = Val(Lbl_Total.Text)

                    FrmReceiptVoucher.ShowDialog()
                End If


            End If


            ' Printing needs a permissions row whose PrintBills column is true and the
            ' print-after-save box ticked; only the first permissions row is read.
            If DtPermissions.Rows.Count > 0 Then
                If DtPermissions.Rows(0).Item("PrintBills") Then
                    If Cb_PrintAfterSave.Checked = True Then

                        ' Store the customer phone and address to be fetch it at the report
                        PublicVariables.CustPhone = lbl_Phone.Text
                        PublicVariables.CustAddress = lbl_adress.Text

                        ' The hold ID is passed along with the invoice number; the customer phone
                        ' and address set just above are read from PublicVariables by the report.
                        PublicCls_Sales.PrintInvoice(Lbl_InvoiceNo.Text, holdID)


                    End If
                End If
            End If
            ' Accounting posting runs after the commit block only when TranctionOk is positive. It must
            ' come before IsClear, because it reads the invoice and branch IDs from Obj.
            If TranctionOk > 0 Then
                ' The invoice and branch IDs come from Obj, so this call needs the committed
                ' master values rather than the form controls.
                AccountingPosting.Post("SALE", Obj.InvoiceID, Obj.BranchID)
                If AccountingPosting.UseExternal Then
                    SaveTransaction()
                End If
            End If

            ' A saved invoice clears the form before the result message is set, so the message stays
            ' visible on the empty invoice. After a failed save the invoice stays on screen.
            If TranctionOk > 0 Then
                ' IsClear runs before the message is set, so the green result text stays on the
                ' emptied screen.
                IsClear()
                TotalAndChangeVisible(True)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
            Else

                ' On failure the invoice stays on screen and the error is shown in three ways: the
                ' red label, an error marker on the save button and a modal message box.
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveOperationNotDone")
                ErrorControls.SetError(Btn_Save, MessageHandler.ResManager.GetString("SaveOperationNotDone"))
                Dim frm As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("SaveOperationNotDone"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                frm.ShowDialog()
            End If
            Txt_Barcode.Focus()


        Catch ex As Exception
            ' Any exception in the save rolls back the open invoice transaction, shows its full text
            ' and skips the remaining steps.
            DA_MasterInvoice.AbortSave()
            ' The full exception text, stack trace included, is shown to the user.
            MessageBox.Show(ex.ToString())

        End Try
    End Sub
    ''' <summary>
    ''' Writes the sale to the external accounting tables for this branch. Nothing happens when the
    ''' branch has no configuration row. An exception is logged and the posting rolled back, without
    ''' any message.
    ''' </summary>
    Public Sub SaveTransaction()
        ' Declared outside the Try so the Catch can pass it to RollbackPosting; it is still
        ' Nothing if the failure came before construction.
        Dim daAccConfigrations As DA_AccConfigrations = Nothing
        Try
            Dim objAccConfigrations As New BR_AccConfigrations
            objAccConfigrations.BranchNo = Frm_Login.BranchNo
            daAccConfigrations = New DA_AccConfigrations
            ' The configuration row for the logged-in branch supplies the sales type number and
            ' the tax, box, sales and customer account numbers used for every line.
            Dim dt As DataTable = daAccConfigrations.SelectByID(objAccConfigrations)
            If dt.Rows.Count > 0 Then
                daAccConfigrations.BeginTransaction()

                ' The parameter names in arr and their values in arr2 match by position: the sales
                ' type number, then the day's transaction number.
                Dim arr(1) As Object
                arr(0) = "ddl_TypeID"
                arr(1) = "txt_Void"
                Dim arr2(1) As Object
                arr2(0) = dt.Rows(0)("SalesTypeNo")
                ' One transaction number per sales type and date. The delete that follows runs on
                ' the posting transaction before any insert, so the lines written below go under
                ' that number.
                Dim intTransNo As Integer = daAccConfigrations.GetTransdayByTypeID(dt.Rows(0)("SalesTypeNo"), Dtp_Date.Value)
                arr2(1) = intTransNo

                daAccConfigrations.DeleteWithTransaction(-1, "SP_Transday", "Delete", arr, arr2)
                Dim TaxAccNo As String = dt.Rows(0)("TaxAccNo")
                Dim BoxAccNo As String = dt.Rows(0)("BoxAccNo")
                Dim SalesAccNo As String = dt.Rows(0)("SalesAccNo")
                Dim CustomerAccNo As String = dt.Rows(0)("CustomerAccNo")


                daAccConfigrations.SaveWithTransactionOtherSystem("Insert", dt.Rows(0)("SalesTypeNo"), intTransNo,
                                                       1, Dtp_Date.Value, SalesAccNo, 0, Lbl_Total.Text - Lbl_Tax.Text, 0, " فاتورة مبيعات رقم : " & intTransNo & IIf(Cmb_Customers.SelectedValue <> 1, vbNewLine & "  : اسم العميل" & Cmb_Customers.Text, ""), 0, 0,
                                                       0, Now, "", 0, False, "", 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                If Val(Lbl_Tax.Text) > 0 Then
                    daAccConfigrations.SaveWithTransactionOtherSystem("Insert", dt.Rows(0)("SalesTypeNo"), intTransNo,
                                                           2, Dtp_Date.Value, TaxAccNo, 0, Lbl_Tax.Text, 0, " فاتورة مبيعات رقم : " & intTransNo & IIf(Cmb_Customers.SelectedValue <> 1, vbNewLine & "  : اسم العميل" & Cmb_Customers.Text, ""), 0, 0,
                                           0, Now, "", 0, False, "", 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                End If

                If Cmb_Customers.SelectedValue = 1 Then
                    daAccConfigrations.SaveWithTransactionOtherSystem("Insert", dt.Rows(0)("SalesTypeNo"), intTransNo,
                                                           3, Dtp_Date.Value, BoxAccNo, Lbl_Total.Text, 0, 0, UiText.T(" فاتورة مبيعات رقم : ") & intTransNo, 0, 0, 0, Now, "", 0, False, "", 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                Else
                    daAccConfigrations.SaveWithTransactionOtherSystem("Insert", dt.Rows(0)("SalesTypeNo"), intTransNo,
                                                           3, Dtp_Date.Value, CustomerAccNo, Lbl_Total.Text, 0, 0, UiText.T(" فاتورة مبيعات رقم : ") & intTransNo & vbNewLine & " " & UiText.T(" : اسم العميل") & Cmb_Customers.Text, 0, 0, 0, Now, "", 0, False, "", 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                End If

                ' The group-by update runs after all lines are written and inside the same
                ' transaction; the commit comes only after it succeeds.
                daAccConfigrations.UpdateTransWithGroupBy("UpdateTransWithGroupBy", dt.Rows(0)("SalesTypeNo"), intTransNo)

                daAccConfigrations.CommitTransaction()
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "SaveTransaction", ex)
            PublicFunctions.RollbackPosting(daAccConfigrations, Text, "SaveTransaction")

        End Try
    End Sub


    ''' <summary>
    ''' Thin wrapper so code in this form can call the shared connection helper with the
    ''' DA_MasterInvoice connection and command.
    ''' </summary>
    Sub OpenAndCloseConn(ByVal Con, ByVal Cmd)
        GeneralApp.Connection.OpenAndCloseConn(Con, Cmd)
    End Sub

    ''' <summary>
    ''' Clears the whole invoice through IsClear, but only when the grid has rows. If item passwords
    ''' are on, the keypad entry must equal ItemsPassword; otherwise a yes/no confirmation is asked.
    ''' A wrong password leaves the invoice as it is.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        If gv_data.Rows.Count > 0 Then

            If DtPermissions.Rows(0).Item("AllowItemsPassword") Then
                Dim frmKey As New Frm_KeyPad
                frmKey.ShowDialog()

                If DtPermissions.Rows(0).Item("ItemsPassword") = frmKey.ReturnVlue Then
                    IsClear()
                Else
                    Exit Sub
                End If
            Else
                Dim MyRes = MessageBox.Show(MessageHandler.ResManager.GetString("SureOfTheDeleteAll"), MessageHandler.ResManager.GetString("ConfirmDeletion"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If MyRes = DialogResult.Yes Then

                    IsClear()

                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' The optional NameOrBarcode lets other code open the search already filtered. A multi-select
    ''' table from the dialog takes precedence; only when it is empty or Nothing is the single
    ''' ProductBarcode used.
    ''' </summary>
    Private Sub Btn_addProducts_Click(sender As Object, e As EventArgs, Optional ByVal NameOrBarcode As String = "") Handles Btn_addProducts.Click

        Try


            Dim Frm_SearchProducts As Frm_SearchProducts
            Frm_SearchProducts = New Frm_SearchProducts(True, NameOrBarcode)
            Frm_SearchProducts.ShowDialog()


            If Frm_SearchProducts.DialogResult = DialogResult.OK Then


                Dim SearchItems As DataTable = Frm_SearchProducts.DtSearchItems
                If Not IsNothing(SearchItems) AndAlso SearchItems.Rows.Count > 0 Then


                    For i As Integer = 0 To (SearchItems.Rows.Count - 1)
                        ' Each chosen barcode is trimmed and added through FillData with False;
                        ' IsSearchItem is set after each added item.
                        FillData(SearchItems.Rows(i).Item("ProductBarcode").ToString.Trim(), False)
                        IsSearchItem = True
                    Next
                Else
                    If Not IsNothing(Frm_SearchProducts.ProductBarcode) Then

                        FillData(Frm_SearchProducts.ProductBarcode.Trim(), False)
                        IsSearchItem = True

                    End If
                End If
            Else
                If Frm_SearchProducts.DialogResult = DialogResult.Cancel Then
                    ' Any result other than OK, Cancel included, leaves IsSearchItem False.
                    IsSearchItem = False
                Else
                    IsSearchItem = False
                End If

            End If
            Txt_Barcode.Focus()
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "Btn_addProducts_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty table whose columns carry the detail property names without the grid's Col_
    ''' prefix, with fixed types (IDs as Int32, amounts as Double, serial and Recycle as Boolean);
    ''' no rows are added.
    ''' </summary>
    Public Function GetTable() As DataTable
        Dim DtDetails = New DataTable
        DtDetails.Columns.Add("ID", GetType(System.Int32))
        DtDetails.Columns.Add("ProductBarcode", GetType(System.String))
        DtDetails.Columns.Add("ItemName", GetType(System.String))
        DtDetails.Columns.Add("SellPrice", GetType(System.Double))
        DtDetails.Columns.Add("Qty", GetType(System.Double))
        DtDetails.Columns.Add("ReurnQty", GetType(System.Double))
        DtDetails.Columns.Add("Total", GetType(System.Double))
        DtDetails.Columns.Add("Tax", GetType(System.Double))
        DtDetails.Columns.Add("TaxValue", GetType(System.Double))
        DtDetails.Columns.Add("Cost", GetType(System.Double))
        DtDetails.Columns.Add("DiscountPer", GetType(System.Double))
        DtDetails.Columns.Add("GroupID", GetType(System.Int32))
        DtDetails.Columns.Add("SInvoiceID", GetType(System.Int32))
        DtDetails.Columns.Add("SPrintNo", GetType(System.Int32))
        DtDetails.Columns.Add("SBranchID", GetType(System.Int32))

        DtDetails.Columns.Add("Price", GetType(System.Double))
        DtDetails.Columns.Add("ProductCost", GetType(System.Double))
        DtDetails.Columns.Add("TaxPer", GetType(System.Double))
        DtDetails.Columns.Add("serial", GetType(System.Boolean))
        DtDetails.Columns.Add("PtoductsDesc", GetType(System.String))
        DtDetails.Columns.Add("ServicePer", GetType(System.Double))

        DtDetails.Columns.Add("IndexRow", GetType(System.Int32))
        DtDetails.Columns.Add("OfferQty", GetType(System.Double))
        DtDetails.Columns.Add("OfferPrice", GetType(System.Double))
        DtDetails.Columns.Add("Recycle", GetType(System.Boolean))
        DtDetails.Columns.Add("DisVal", GetType(System.Double))

        Return DtDetails

    End Function
End Class
