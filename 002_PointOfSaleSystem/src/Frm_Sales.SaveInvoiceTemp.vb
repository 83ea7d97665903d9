' Saves the sale or return shown on the form as an invoice: one master record, one detail record
' per grid row, and a stock quantity change for each row, all inside a transaction kept on
' DA_MasterInvoice that is committed near the end. The master is built from form controls and is
' updated if its invoice number already exists, otherwise inserted. Each grid row then changes
' stock in one of two ways, chosen by the store's IsMasterCasher flag, before its detail is
' updated or inserted. The receipt voucher, printing and form reset follow only when Result is
' above 0, and any exception aborts the save.
Imports SELNOLOR
Imports DA_POS
Partial Public Class Frm_Sales
    Inherits PointOfSale_System.Frm_Design



    Sub SaveInvoiceTemp()
        Obj_BR_MasterInvoice = New BR_MasterInvoice
        Obj_DA_MasterInvoice = New DA_MasterInvoice
        Obj_BR_DetailsInvoice = New BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_DetailsInvoice

        Try

            Dim ObjBR As New BR_MasterInvoice
            Dim ObjDA As New DA_MasterInvoice

            ObjBR.InvoiceID = Val(Me.Lbl_InvoiceNo.Text)

            ' A new invoice takes its number from GetMaxID; when editing, the IsUpdate block below
            ' replaces it with the number on the label.
            ObjBR.InvoiceID = ObjDA.GetMaxID()




            ObjBR.InvoiceDate = Me.Dtp_Date.Value.Date
            ObjBR.InvoiceTime = Me.Dtp_Date.Value
            ObjBR.PrintNo = 0
            ObjBR.UserID = Me.Cmb_Users.SelectedValue
            ObjBR.PointNo = Me.Cmb_PointNo.SelectedValue
            ObjBR.CompanyID = AppSession.CompanyID
            ObjBR.BranchID = Frm_Login.BranchNumber
            ObjBR.StoreID = Me.Cmb_Warehouse.SelectedValue
            ObjBR.CustomerID = Me.Cmb_Customers.SelectedValue
            ObjBR.Year = Me.Dtp_Date.Value.Year
            ObjBR.PayTypeID = PaymentType
            ObjBR.TotalValue = Me.Lbl_Total.Text
            ' Val reads the leading number of each label and gives 0 for text that is not a
            ' number, so paid 100 and change 20 store a PayValue of 120.
            ObjBR.PayValue = Val(lbl_ValTotal.Text) + Val(lbl_ValChange.Text)
            ObjBR.PointValue = 0
            ObjBR.CurrancyID = Me.Cmb_CurrancyID.SelectedValue

            ObjBR.TotalTax = Me.Lbl_Tax.Text
            ObjBR.TotalDiscount = Me.Lbl_Discount.Text

            ' A checked sales radio button makes InvoiceType 1, and anything else makes it 2,
            ' which is the return path that the stock logic below also follows.
            If RB_SalesBills.Checked = True Then
                ObjBR.InvoiceType = 1
            Else
                ObjBR.InvoiceType = 2

            End If
            ObjBR.Cash = Me.Valcash

            ObjBR.Visa = Me.Valvisa

            ObjBR.Credit = Me.Valcredit
            ' IsUpdate is cleared at once so the next save goes back to GetMaxID. Convert.ToInt32
            ' throws on a label that is not a number, and the outer Catch then aborts the save.
            If IsUpdate = True Then
                ObjBR.InvoiceID = Convert.ToInt32(Me.Lbl_InvoiceNo.Text)
                IsUpdate = False
            End If

            Dim Result As Integer
            ' Whether a row already exists for this InvoiceID decides between Update and Insert,
            ' and the details below are keyed to that same InvoiceID.
            Dim DtCheck As DataTable = ObjDA.SelectByInvoiceID(ObjBR)
            If DtCheck.Rows.Count > 0 Then
                'Update
                Result = ObjDA.Update(ObjBR)
            Else
                Result = ObjDA.Insert(ObjBR)
                ' Insert sets InvoiceID to the number the database gave the invoice.
                Me.Lbl_InvoiceNo.Text = ObjBR.InvoiceID.ToString()

            End If


            ' The single Obj_BR_DetailsInvoice is reused for every row, so every field is set
            ' again on each pass. Otherwise a value from the previous row would carry into this
            ' one.
            For i As Integer = 0 To gv_data.Rows.Count - 1 Step 1
                Obj_BR_DetailsInvoice.SInvoiceID = ObjBR.InvoiceID
                Obj_BR_DetailsInvoice.SPrintNo = Frm_Login.PointNumber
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
                If RB_SalesBills.Checked = True Then
                    Obj_BR_DetailsInvoice.ReurnQty = 0
                    Obj_BR_DetailsInvoice.IsReturnCheck = False
                Else
                    ' On a return, a DBNull return quantity becomes 0. IIf evaluates both branches
                    ' before choosing one.
                    Obj_BR_DetailsInvoice.ReurnQty = IIf(IsDBNull(gv_data.Rows(i).Cells("Col_ReurnQty").Value), 0, gv_data.Rows(i).Cells("Col_ReurnQty").Value)
                    Obj_BR_DetailsInvoice.IsReturnCheck = gv_data.Rows(i).Cells("Col_Check").Value

                End If
                Obj_BR_DetailsInvoice.DisVal = gv_data.Rows(i).Cells("Col_DisVal").Value
                ' Stock changes only when Result is above 0. Result is reassigned by each detail
                ' save further down, so from the second row on this check depends on the previous
                ' row's detail result, not on the master save.
                If Result > 0 Then

                    Dim objBRS As New BR_Store
                    objBRS.ID = Me.Cmb_Warehouse.SelectedValue
                    Dim objDAS As New DA_Store
                    ' The selected warehouse's store row picks the stock path. IsMasterCasher True
                    ' updates the product's sale quantity directly; otherwise the per-store
                    ' quantity record is used.
                    Dim dtS As DataTable = objDAS.SelectByID(objBRS)
                    If RB_SalesBills.Checked = True Then
                        If dtS.Rows.Count > 0 Then
                            If dtS.Rows(0)("IsMasterCasher") = True Then
                                Obj_BR_Products = New BR_Products
                                Obj_DA_Products = New DA_Products
                                Obj_BR_Products.ProductBarcode = gv_data.Rows(i).Cells("Col_Barcode").Value

                                Obj_BR_Products.InvoiceNo = Me.Lbl_InvoiceNo.Text.Trim
                                ' Only the change from the quantity already recorded for this
                                ' invoice is posted, so saving again does not count a sale twice.
                                ' For example, a grid quantity of 5 with an old quantity of 3
                                ' posts 2. The lookup uses the label, which already holds the
                                ' saved invoice number.
                                Obj_BR_Products.SaleQty = gv_data.Rows(i).Cells("Col_Qty").Value - Obj_DA_Products.GetOldQtyFromSale(Obj_BR_Products)

                                Obj_DA_Products.UpdateSaleQty(Obj_BR_Products, False)
                            Else
                                Dim objBRMS As New BR_MultiStore
                                Dim objDAMS As New DA_MultiStore
                                Obj_BR_Products = New BR_Products
                                Obj_DA_Products = New DA_Products
                                Obj_BR_Products.ProductBarcode = gv_data.Rows(i).Cells("Col_Barcode").Value
                                Obj_BR_Products.InvoiceNo = Me.Lbl_InvoiceNo.Text.Trim
                                objBRMS.SaleQty = gv_data.Rows(i).Cells("Col_Qty").Value - Obj_DA_Products.GetOldQtyFromSale(Obj_BR_Products)
                                objBRMS.Barcodeno = gv_data.Rows(i).Cells("Col_Barcode").Value
                                objBRMS.Storeid = Me.Cmb_Warehouse.SelectedValue
                                ' If the check returns rows, the existing store record is updated.
                                ' If not, a new store record is inserted with Quantity set to the
                                ' negated grid quantity and every cost set to 0, so a quantity of
                                ' 4 gives -4.
                                Dim dt As DataTable = objDAMS.CheckStorQtyLessThanOREqualQty(objBRMS, False)
                                If dt.Rows.Count > 0 Then
                                    objDAMS.UpdateSaleQty(objBRMS, False)
                                Else
                                    objBRMS.Quantity = gv_data.Rows(i).Cells("Col_Qty").Value * -1
                                    objBRMS.Firstcost = 0
                                    objBRMS.Lastcost = 0
                                    objBRMS.Cost = 0


                                    Dim resultst As Integer = objDAMS.Insert(objBRMS, False)

                                End If
                            End If

                        End If
                    Else
                        If dtS.Rows.Count > 0 Then
                            If dtS.Rows(0)("IsMasterCasher") = True Then

                                ' On a return, only rows whose check cell is ticked change stock.
                                If gv_data.Rows(i).Cells("Col_Check").Value = True Then
                                    Obj_BR_Products = New BR_Products
                                    Obj_DA_Products = New DA_Products
                                    Obj_BR_Products.ProductBarcode = gv_data.Rows(i).Cells("Col_Barcode").Value

                                    Obj_BR_Products.InvoiceNo = Me.Lbl_InvoiceNo.Text.Trim
                                    ' The return change is negated so it lowers recorded sales. A
                                    ' return quantity of 3 with 1 already returned gives (3 - 1) *
                                    ' -1 = -2.
                                    Obj_BR_Products.SaleQty = (gv_data.Rows(i).Cells("Col_ReurnQty").Value - Obj_DA_Products.GetOldQtyFromRSale(Obj_BR_Products)) * -1

                                    Obj_DA_Products.UpdateSaleQty(Obj_BR_Products, False)
                                End If
                            Else
                                If gv_data.Rows(i).Cells("Col_Check").Value = True Then
                                    Dim objBRMS As New BR_MultiStore
                                    Dim objDAMS As New DA_MultiStore
                                    ' The per-store return path negates the whole return quantity
                                    ' and does not subtract an earlier return, so 3 becomes -3.
                                    objBRMS.SaleQty = gv_data.Rows(i).Cells("Col_ReurnQty").Value * -1
                                    objBRMS.Barcodeno = gv_data.Rows(i).Cells("Col_Barcode").Value
                                    objBRMS.Storeid = Me.Cmb_Warehouse.SelectedValue
                                    objDAMS.UpdateSaleQty(objBRMS, False)

                                End If
                            End If
                        End If
                    End If
                End If

                ' A detail is updated only when its row already carries a stored invoice ID other
                ' than "-1" and no held invoice is loaded (holdID is "-1"). Every other row is
                ' inserted. And evaluates both comparisons.
                If gv_data.Rows(i).Cells("Col_SInvoiceID").Value <> "-1" And holdID = "-1" Then

                    Result = Obj_DA_DetailsInvoice.Update(Obj_BR_DetailsInvoice)
                Else


                    Result = Obj_DA_DetailsInvoice.Insert(Obj_BR_DetailsInvoice)

                End If
            Next
            ' The commit covers the data calls above that share this transaction. If it fails,
            ' Result is forced to 0 and the transaction is rolled back, so the steps below treat
            ' the save as failed. The Finally block disposes the command and the transaction and
            ' calls OpenAndCloseConn whatever the outcome.
            Try
                DA_POS.DA_MasterInvoice.tra.Commit()
            Catch ex As Exception
                Result = 0
                DA_POS.DA_MasterInvoice.tra.Rollback()
            Finally
                DA_POS.DA_MasterInvoice.cmd.Dispose()
                OpenAndCloseConn(DA_POS.DA_MasterInvoice.Con, DA_POS.DA_MasterInvoice.cmd)
                DA_POS.DA_MasterInvoice.tra.Dispose()
            End Try
            ' Payment types 2 and 4 open the receipt voucher only when credit is ticked. This step
            ' runs only when Result is above 0.
            If Result > 0 AndAlso (PaymentType = 2 Or PaymentType = 4) Then
                If ISChecedCredit = True Then
                    Dim Frm_Rece As New Frm_ReceiptVoucher
                    Frm_Rece.InvoiceNo = Me.Lbl_InvoiceNo.Text
                    Frm_Rece.CustomerNo = Me.Cmb_Customers.SelectedValue
                    Frm_Rece.TotalInv = Val(Me.Lbl_Total.Text)
                    Frm_Rece.ShowDialog()
                End If
            End If
            ' Printing needs three things: a first permission row, its PrintBills value true, and
            ' the print-after-save box checked. The customer phone and address are placed in
            ' PublicVariables just before PrintInvoice is called.
            If Result > 0 AndAlso DtPermissions.Rows.Count > 0 Then
                If CBool(DtPermissions.Rows(0)("PrintBills")) = True Then
                    If Cb_PrintAfterSave.Checked = True Then
                        PublicVariables.CustPhone = lbl_Phone.Text
                        PublicVariables.CustAddress = lbl_adress.Text
                        Call PublicCls_Sales.PrintInvoice(Me.Lbl_InvoiceNo.Text, holdID)
                    End If
                End If
            End If
            ' The form is cleared and the total and change display restored only after a
            ' successful save, so a failed save leaves the entered lines on screen.
            If Result > 0 Then IsClear()
            If Result > 0 Then
                TotalAndChangeVisible(True)

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("SaveDone")
            Else
                ' On failure the message turns red, an error marker is set on the save button, and
                ' a modal message dialog is shown.
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("SaveOperationNotDone")
                ErrorControls.SetError(Btn_Save, ResManager.GetString("SaveOperationNotDone"))
                Dim msg_Error As New Frm_Message(ResManager.GetString("SaveOperationNotDone"), ResManager.GetString("ErrorInAdd"), False, "", False)
                msg_Error.ShowDialog()
            End If
            ' Focus goes back to the barcode box after either outcome, ready for the next scan.
            Txt_Barcode.Focus()

        Catch ex As Exception
            ' Any exception in the steps above calls AbortSave on the pending save and shows the
            ' full exception text.
            DA_POS.DA_MasterInvoice.AbortSave()
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
