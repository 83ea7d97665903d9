' Validates and saves a tablet sales or sales-return invoice built from the form's controls and
' grid. IsValid checks that the grid has rows, that the point, customer, employee and warehouse
' combos are filled, and, for returns, the checked rows. It reports the first failure through the
' error label, the error provider and a modal message. SaveInvoiceTemp writes the master row, then
' for each grid row adjusts stock and writes the detail row, and commits the transaction held on
' the shared DA_MasterInvoice members. After the commit it may open a receipt voucher, print, and
' clear the form. Stock updates pass True so they join that transaction, which must still be open
' when the commit runs.
Imports SELNOLOR
Imports DA_POS

Partial Public Class Frm_TabletSales
    Inherits PointOfSale_System.Frm_Design


#Region "IsValid"
    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, so only one error is shown
    ''' at a time. Each failure paints lbl_Error red, sets an error-provider icon, shows a modal
    ''' Frm_Message, usually moves focus, and returns False.
    ''' </summary>
    Public Function IsValid() As Boolean

        ' The Catch is empty, so any exception ends the function with the Boolean default False
        ' and no message.
        Try
            'check grid detail
            If gv_data.Rows.Count <= 0 Then ' check no. row in grd
                lbl_Error.Text = ResManager.GetString("PleaseEnterProductsForInvoice")
                lbl_Error.ForeColor = Color.Red
                Me.ErrorControls.SetError(txt_Barcode, ResManager.GetString("PleaseEnterProductsForInvoice"))

                Dim MyMessage As New Frm_Message(ResManager.GetString("PleaseEnterProductsForInvoice"), ResManager.GetString("ErrorInAdd"), False, "", False)
                MyMessage.ShowDialog()

                IsValid = False
                Exit Function
            End If

            ' A combo fails only when its text is empty and nothing is selected. Typed text with
            ' no selection still passes here, even though SaveInvoiceTemp later reads
            ' SelectedValue.
            If Cmb_PointNo.Text = "" And Cmb_PointNo.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseSelectSellPoint")
                lbl_Error.ForeColor = Color.Red
                Me.ErrorControls.SetError(Cmb_PointNo, ResManager.GetString("PleaseSelectSellPoint"))
                Dim MyMessage As New Frm_Message(ResManager.GetString("PleaseSelectSellPoint"), ResManager.GetString("ErrorInAdd"), False, "", False)
                MyMessage.ShowDialog()

                Cmb_PointNo.Focus()
                IsValid = False
                Exit Function
            End If

            If Cmb_Customers.Text = "" And Cmb_Customers.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseSelectCustomerName")
                lbl_Error.ForeColor = Color.Red
                Me.ErrorControls.SetError(Cmb_Customers, ResManager.GetString("PleaseSelectCustomerName"))
                Dim MyMessage As New Frm_Message(ResManager.GetString("PleaseSelectCustomerName"), ResManager.GetString("ErrorInAdd"), False, "", False)
                MyMessage.ShowDialog()

                Cmb_Customers.Focus()
                IsValid = False
                Exit Function
            End If

            If Cmb_Users.Text = "" And Cmb_Users.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseSelectTheEmplyee")
                lbl_Error.ForeColor = Color.Red
                Me.ErrorControls.SetError(Cmb_Users, ResManager.GetString("PleaseSelectTheEmplyee"))
                Dim MyMessage As New Frm_Message(ResManager.GetString("PleaseSelectTheEmplyee"), ResManager.GetString("ErrorInAdd"), False, "", False)
                MyMessage.ShowDialog()

                Cmb_Users.Focus()
                IsValid = False
                Exit Function
            End If

            If Cmb_Warehouse.Text = "" And Cmb_Warehouse.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseSelectTheWarehouse")
                lbl_Error.ForeColor = Color.Red
                Me.ErrorControls.SetError(Cmb_Warehouse, ResManager.GetString("PleaseSelectTheWarehouse"))
                Dim MyMessage As New Frm_Message(ResManager.GetString("PleaseSelectTheWarehouse"), ResManager.GetString("ErrorInAdd"), False, "", False)
                MyMessage.ShowDialog()

                Cmb_Warehouse.Focus()
                IsValid = False
                Exit Function
            End If

            ' Return invoices need at least one checked row, and every checked row needs a return
            ' quantity other than zero. Unchecked rows are not inspected for quantity.
            If RB_SalesBack.Checked = True Then
                Dim FlagSelectCheck As Boolean = False
                For i As Integer = 0 To gv_data.Rows.Count - 1
                    If CBool(gv_data.Rows(i).Cells("Col_Check").Value) = True Then
                        FlagSelectCheck = True
                    End If

                    ' Val turns the cell into a number, so a checked row whose Col_ReurnQty reads
                    ' 0 fails at once, even if a later row is valid. The error icon goes on
                    ' CB_CheckAll rather than the grid.
                    If Val(gv_data.Rows(i).Cells("Col_ReurnQty").Value) = 0 And CBool(gv_data.Rows(i).Cells("Col_Check").Value) = True Then
                        lbl_Error.Text = ResManager.GetString("ReturnValueMustbeGreaterThanZero")
                        lbl_Error.ForeColor = Color.Red
                        Me.ErrorControls.SetError(CB_CheckAll, ResManager.GetString("ReturnValueMustbeGreaterThanZero"))
                        Dim MyMessage As New Frm_Message(ResManager.GetString("ReturnValueMustbeGreaterThanZero"), ResManager.GetString("ErrorInItem"), False, "", False)
                        MyMessage.ShowDialog()
                        txt_Barcode.Focus()
                        IsValid = False
                        Exit Function
                    End If

                Next
                ' FlagSelectCheck is only set inside the loop, so if no row is checked the loop
                ' finishes without error and this block reports it.
                If FlagSelectCheck = False Then
                    lbl_Error.Text = ResManager.GetString("PleaseSelectTheItemYouWantToReturn")
                    lbl_Error.ForeColor = Color.Red
                    Me.ErrorControls.SetError(CB_CheckAll, ResManager.GetString("PleaseSelectTheItemYouWantToReturn"))
                    Dim MyMessage As New Frm_Message(ResManager.GetString("PleaseSelectTheItemYouWantToReturn"), ResManager.GetString("ErrorInItem"), False, "", False)
                    MyMessage.ShowDialog()
                    txt_Barcode.Focus()
                    IsValid = False
                    Exit Function
                End If
            End If


            ' Reached only when every check above passed.
            IsValid = True

        Catch ex As Exception
        End Try
    End Function

#End Region
    ''' <summary>
    ''' Sets the paid total to the full invoice total and the change to zero, then saves.
    ''' SaveInvoiceTemp builds PayValue from these same two labels.
    ''' </summary>
    Private Sub Btn_Save_Click(sender As Object, e As EventArgs) Handles Btn_Save.Click
        lbl_ValTotal.Text = Lbl_Total.Text
        lbl_ValChange.Text = "0.00"
        SaveInvoice()
    End Sub


    ''' <summary>
    ''' Upserts the master invoice, then walks the grid once, moving stock and upserting each detail
    ''' row. After that it commits or rolls back the shared transaction and runs the voucher, print
    ''' and clear steps.
    ''' </summary>
    Public Sub SaveInvoiceTemp()
        ' The details objects assigned here are the ones filled in the loop below.
        Obj_BR_MasterInvoice = New BR_MasterInvoice
        Obj_DA_MasterInvoice = New DA_MasterInvoice

        Obj_BR_DetailsInvoice = New BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_DetailsInvoice

        Try

            ' These locals hide the form's master fields inside the Try block, so every master
            ' read and write below uses them.
            Dim Obj_BR_MasterInvoice As New BR_MasterInvoice
            Dim Obj_DA_MasterInvoice As New DA_MasterInvoice

            Obj_BR_MasterInvoice.InvoiceID = Val(Lbl_InvoiceNo.Text)
            ' The ID comes from GetMaxID, which replaces the label value set on the line above.
            ' Only the IsUpdate branch further down puts the label number back.
            Obj_BR_MasterInvoice.InvoiceID = Obj_DA_MasterInvoice.GetMaxID()
            Obj_BR_MasterInvoice.InvoiceDate = Dtp_Date.Value.Date
            Obj_BR_MasterInvoice.InvoiceTime = Dtp_Date.Value
            Obj_BR_MasterInvoice.PrintNo = 0
            Obj_BR_MasterInvoice.UserID = CInt(Cmb_Users.SelectedValue)
            Obj_BR_MasterInvoice.PointNo = CInt(Cmb_PointNo.SelectedValue)
            Obj_BR_MasterInvoice.CompanyID = AppSession.CompanyID
            Obj_BR_MasterInvoice.BranchID = Frm_Login.BranchNumber
            Obj_BR_MasterInvoice.StoreID = CInt(Cmb_Warehouse.SelectedValue)
            Obj_BR_MasterInvoice.CustomerID = CInt(Cmb_Customers.SelectedValue)
            Obj_BR_MasterInvoice.Year = Dtp_Date.Value.Year
            Obj_BR_MasterInvoice.PayTypeID = PaymentType
            Obj_BR_MasterInvoice.TotalValue = CDbl(Lbl_Total.Text)
            ' With the values from Btn_Save_Click, a total of 150.00 and change "0.00" give a
            ' PayValue of 150.
            Obj_BR_MasterInvoice.PayValue = Val(lbl_ValTotal.Text) + Val(lbl_ValChange.Text)
            Obj_BR_MasterInvoice.PointValue = 0
            Obj_BR_MasterInvoice.CurrancyID = CInt(Cmb_CurrancyID.SelectedValue)
            Obj_BR_MasterInvoice.TotalTax = CDbl(Lbl_Tax.Text)
            Obj_BR_MasterInvoice.TotalDiscount = CDbl(Lbl_Discount.Text)
            ' Invoice type 1 is a sale; any other radio state is saved as type 2, the return type
            ' used by the stock branches below.
            If RB_SalesBills.Checked = True Then
                Obj_BR_MasterInvoice.InvoiceType = 1
            Else
                Obj_BR_MasterInvoice.InvoiceType = 2
            End If
            Obj_BR_MasterInvoice.Cash = Valcash
            Obj_BR_MasterInvoice.Visa = Valvisa
            Obj_BR_MasterInvoice.Credit = Valcredit
            ' IsUpdate is cleared once it is used, so the next save goes back to the GetMaxID
            ' number.
            If IsUpdate Then
                Obj_BR_MasterInvoice.InvoiceID = CInt(Lbl_InvoiceNo.Text)
                IsUpdate = False
            End If
            Dim Result As Integer
            ' Updates when a row with this InvoiceID already exists, otherwise inserts. Result
            ' holds the row count the call returns.
            If Obj_DA_MasterInvoice.SelectByInvoiceID(Obj_BR_MasterInvoice).Rows.Count > 0 Then
                Result = Obj_DA_MasterInvoice.Update(Obj_BR_MasterInvoice)
            Else
                Result = Obj_DA_MasterInvoice.Insert(Obj_BR_MasterInvoice)
            End If
            ' One details object is refilled for each row, so every property must be assigned each
            ' time or it would carry the previous row's value.
            For i As Integer = 0 To gv_data.Rows.Count - 1

                Obj_BR_DetailsInvoice.SInvoiceID = Obj_BR_MasterInvoice.InvoiceID
                Obj_BR_DetailsInvoice.SPrintNo = Frm_Login.PointNumber
                Obj_BR_DetailsInvoice.SBranchID = Frm_Login.BranchNumber
                Obj_BR_DetailsInvoice.ProductBarcode = CStr(gv_data.Rows(i).Cells("Col_Barcode").Value)
                Obj_BR_DetailsInvoice.Price = CDbl(gv_data.Rows(i).Cells("Col_SellPrice").Value)
                Obj_BR_DetailsInvoice.Qty = CDbl(gv_data.Rows(i).Cells("Col_Qty").Value)
                Obj_BR_DetailsInvoice.ProductCost = CDbl(0)
                Obj_BR_DetailsInvoice.DiscountPer = CDbl(gv_data.Rows(i).Cells("Col_DiscountPer").Value)
                Obj_BR_DetailsInvoice.TaxPer = CDbl(gv_data.Rows(i).Cells("Col_Tax").Value)
                Obj_BR_DetailsInvoice.TaxValue = CDbl(gv_data.Rows(i).Cells("Col_TaxValue").Value)
                Obj_BR_DetailsInvoice.serial = CDbl(gv_data.Rows(i).Cells("Col_ID").Value)
                Obj_BR_DetailsInvoice.PtoductsDesc = CStr(gv_data.Rows(i).Cells("Col_ItemName").Value)
                Obj_BR_DetailsInvoice.ServicePer = 0
                Obj_BR_DetailsInvoice.GroupID = CInt(gv_data.Rows(i).Cells("Col_GroupID").Value)
                Obj_BR_DetailsInvoice.SellPrice = CDbl(gv_data.Rows(i).Cells("Col_SellPrice").Value)
                Obj_BR_DetailsInvoice.Cost = CDbl(gv_data.Rows(i).Cells("Col_Cost").Value)
                Obj_BR_DetailsInvoice.IndexRow = CInt(gv_data.Rows(i).Cells("Col_IndexRow").Value)
                Obj_BR_DetailsInvoice.OfferQty = 0
                Obj_BR_DetailsInvoice.OfferPrice = 0
                Obj_BR_DetailsInvoice.Total = CDbl(gv_data.Rows(i).Cells("Col_Total").Value)
                If RB_SalesBills.Checked = True Then
                    Obj_BR_DetailsInvoice.ReurnQty = 0
                    Obj_BR_DetailsInvoice.IsReturnCheck = False
                Else
                    ' A DBNull return quantity is stored as 0 instead of failing the CDbl
                    ' conversion.
                    Obj_BR_DetailsInvoice.ReurnQty = CDbl(IIf(IsDBNull(gv_data.Rows(i).Cells("Col_ReurnQty").Value), 0, gv_data.Rows(i).Cells("Col_ReurnQty").Value))
                    Obj_BR_DetailsInvoice.IsReturnCheck = CBool(gv_data.Rows(i).Cells("Col_Check").Value)
                End If

                Obj_BR_DetailsInvoice.DisVal = CDbl(gv_data.Rows(i).Cells("Col_DisVal").Value)


                ' Result is reassigned by each detail save at the bottom of the loop. For the
                ' first row this gate uses the master save; for every later row it uses the
                ' previous row's detail save.
                If Result > 0 Then
                    Dim objBRStore As New BR_Store
                    Dim objDAStore As New DA_Store
                    Dim dtCheckMaster As DataTable
                    objBRStore.ID = CInt(Cmb_Warehouse.SelectedValue)
                    ' IsMasterCasher on the selected store chooses between product-level stock and
                    ' per-store stock. If the store lookup returns no row, no stock is moved for
                    ' this row.
                    dtCheckMaster = objDAStore.SelectByID(objBRStore)
                    If RB_SalesBills.Checked = True Then
                        If dtCheckMaster.Rows.Count > 0 Then
                            If CBool(dtCheckMaster.Rows(0).Item("IsMasterCasher")) Then
                                Obj_BR_Products = New BR_Products
                                Obj_DA_Products = New DA_Products
                                Obj_BR_Products.ProductBarcode = CStr(gv_data.Rows(i).Cells("Col_Barcode").Value)
                                Obj_BR_Products.InvoiceNo = CInt(Lbl_InvoiceNo.Text.Trim)
                                ' Only the change since the last save of this invoice is applied.
                                ' For example, a grid quantity of 5 with 3 already saved gives a
                                ' SaleQty of 2.
                                Obj_BR_Products.SaleQty = CDbl(gv_data.Rows(i).Cells("Col_Qty").Value - Obj_DA_Products.GetOldQtyFromSale(Obj_BR_Products))
                                ' Stock moves join the invoice's transaction (True), as on the sales screen: on a second
                                ' connection they waited on that open transaction until the save timed out.
                                Obj_DA_Products.UpdateSaleQty(Obj_BR_Products, True)
                            Else 'multi store
                                Dim objBRMluti As New BR_MultiStore
                                Dim objDAMulti As New DA_MultiStore
                                objBRMluti.SaleQty = CDbl(gv_data.Rows(i).Cells("Col_Qty").Value - New DA_Products().GetOldQtyFromSale(New BR_Products With {.ProductBarcode = CStr(gv_data.Rows(i).Cells("Col_Barcode").Value), .InvoiceNo = CInt(Lbl_InvoiceNo.Text.Trim)}))
                                objBRMluti.Barcodeno = CStr(gv_data.Rows(i).Cells("Col_Barcode").Value)
                                objBRMluti.Storeid = CInt(Cmb_Warehouse.SelectedValue)
                                Dim dt As DataTable
                                ' When the check returns rows, the per-store record is updated by
                                ' the same delta as the product-level branch.
                                dt = objDAMulti.CheckStorQtyLessThanOREqualQty(objBRMluti, False)
                                If dt.Rows.Count > 0 Then
                                    objDAMulti.UpdateSaleQty(objBRMluti, True)
                                Else
                                    ' With no matching store record, a new one is inserted with
                                    ' the sold quantity negated, so a sale of 4 starts the record
                                    ' at -4 with zero costs.
                                    objBRMluti.Quantity = CDbl(gv_data.Rows(i).Cells("Col_Qty").Value * -1)
                                    objBRMluti.Firstcost = 0
                                    objBRMluti.Lastcost = 0
                                    objBRMluti.Cost = 0
                                    objDAMulti.Insert(objBRMluti, True)
                                End If
                            End If
                        End If
                    Else

                        If dtCheckMaster.Rows.Count > 0 Then
                            If CBool(dtCheckMaster.Rows(0).Item("IsMasterCasher")) Then

                                If CBool(gv_data.Rows(i).Cells("Col_Check").Value) = True Then
                                    Obj_BR_Products = New BR_Products
                                    Obj_DA_Products = New DA_Products

                                    Obj_BR_Products.ProductBarcode = CStr(gv_data.Rows(i).Cells("Col_Barcode").Value)
                                    Obj_BR_Products.InvoiceNo = CInt(Lbl_InvoiceNo.Text.Trim)
                                    ' Returns move stock the other way by the new part only. A
                                    ' return of 3 with 1 already returned gives (3 - 1) * -1 = -2.
                                    Obj_BR_Products.SaleQty = CDbl(((gv_data.Rows(i).Cells("Col_ReurnQty").Value) - Obj_DA_Products.GetOldQtyFromRSale(Obj_BR_Products)) * -1)
                                    Obj_DA_Products.UpdateSaleQty(Obj_BR_Products, True)
                                End If

                            Else 'multi store
                                If CBool(gv_data.Rows(i).Cells("Col_Check").Value) = True Then
                                    Dim objBRMluti As New BR_MultiStore
                                    Dim objDAMulti As New DA_MultiStore
                                    ' The per-store return uses the full return quantity negated
                                    ' and does not subtract any earlier returned amount.
                                    objBRMluti.SaleQty = CDbl((gv_data.Rows(i).Cells("Col_ReurnQty").Value) * -1)
                                    objBRMluti.Barcodeno = CStr(gv_data.Rows(i).Cells("Col_Barcode").Value)
                                    objBRMluti.Storeid = CInt(Cmb_Warehouse.SelectedValue)
                                    objDAMulti.UpdateSaleQty(objBRMluti, True)
                                End If

                            End If
                        End If
                    End If
                End If
                ' An existing detail is updated only when the row already carries an invoice ID
                ' and the form was not loaded from a hold. Rows from a hold, or new rows marked
                ' "-1", are inserted.
                If gv_data.Rows(i).Cells("Col_SInvoiceID").Value <> "-1" And holdID = "-1" Then 'HoldID hold Updated Forom HOld Form
                    Result = Obj_DA_DetailsInvoice.Update(Obj_BR_DetailsInvoice)
                Else
                    Result = Obj_DA_DetailsInvoice.Insert(Obj_BR_DetailsInvoice)
                End If
            Next
            'Commit Transaction 'إعتماد المعاملة
            Try
                ' The master save, the stock moves and the detail saves are committed together
                ' here.
                DA_MasterInvoice.tra.Commit()
            Catch ex As Exception
                ' False converts to 0 in the Integer Result, so a failed commit takes the error
                ' branch below after the rollback.
                Result = False
                DA_MasterInvoice.tra.Rollback()
            Finally
                ' The command and transaction are disposed and the connection handled whether the
                ' commit succeeded or not.
                DA_MasterInvoice.cmd.Dispose()
                OpenAndCloseConn(DA_MasterInvoice.Con, DA_MasterInvoice.cmd)
                DA_MasterInvoice.tra.Dispose()
            End Try

            ' Payment types 2 and 4, with the credit box ticked, open a modal receipt voucher for
            ' this invoice number, customer and total. Neither this nor printing depends on
            ' Result.
            If PaymentType = 2 Or PaymentType = 4 Then
                If ISChecedCredit = True Then
                    Dim FrmReceiptVoucher As New Frm_ReceiptVoucher()
                    FrmReceiptVoucher.InvoiceNo = Lbl_InvoiceNo.Text
                    FrmReceiptVoucher.CustomerNo = CInt(Cmb_Customers.SelectedValue)
                    FrmReceiptVoucher.TotalInv = Val(Lbl_Total.Text)
                    FrmReceiptVoucher.ShowDialog()
                End If
            End If

            ' Printing needs both the PrintBills permission on the first permissions row and the
            ' print-after-save box. Phone and address go into PublicVariables before PrintInvoice
            ' is called.
            If DtPermissions.Rows.Count > 0 Then
                If CBool(DtPermissions.Rows(0).Item("PrintBills")) = True Then

                    If Cb_PrintAfterSave.Checked = True Then
                        PublicVariables.CustPhone = lbl_Phone.Text
                        PublicVariables.CustAddress = lbl_adress.Text
                        PublicCls_Sales.PrintInvoice(Lbl_InvoiceNo.Text, holdID)
                    End If

                End If
            End If

            If Result > 0 Then
                ' IsClear comes after the voucher and printing because both read Lbl_InvoiceNo and
                ' the customer labels. After a failed save the invoice stays on screen.
                IsClear()
                TotalAndChangeVisible(True)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("SaveDone")

            Else
                ' A failed save leaves the grid and labels untouched so the invoice can be saved
                ' again.
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("SaveOperationNotDone")
                Me.ErrorControls.SetError(Btn_Save, ResManager.GetString("SaveOperationNotDone"))
                Dim MyMessage As New Frm_Message(ResManager.GetString("SaveOperationNotDone"), ResManager.GetString("ErrorInAdd"), False, "", False)
                MyMessage.ShowDialog()

            End If
            txt_Barcode.Focus()
        Catch ex As Exception
            ' Any exception raised outside the commit block is shown in full in a message box, and
            ' the form is not cleared.
            System.Windows.Forms.MessageBox.Show(ex.ToString)

        End Try

    End Sub

End Class
