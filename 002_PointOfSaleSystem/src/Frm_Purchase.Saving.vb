' Saves a purchase document from the form. Keyboard shortcuts call the form's buttons, and saving
' first commits any cell still being edited. SaveInvoice then validates through IsValid, which
' ends with the NewLinesExist barcode check, and writes the header, each grid line, the
' removed-line recycling and the stock movement. It commits or rolls back the transaction held in
' DA_MasterPurchase's shared tra, cmd and Con fields, and releases them on every path. The
' home-screen refresh, journal posting and success toast run only when affectedrows is still above
' zero after the commit.
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports SELNOLOR
Imports DA_POS
Imports System.Data.SqlClient
Imports System.Media
Partial Public Class Frm_Purchase
    Inherits Frm_Design

    ''' <summary>
    ''' KeyData includes modifier keys, so only bare F1–F4 and F12 match, and Shift+F12 does nothing
    ''' here. Each key calls its button's click handler directly, with the KeyEventArgs as the event
    ''' argument.
    ''' </summary>
    Private Sub Frm_Purchase_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyData = Keys.F1 Then
            Btn_addProducts_Click(sender, e)
        ElseIf e.KeyData = Keys.F2 Then
            Btn_SearchInvoice_Click(sender, e)
        ElseIf e.KeyData = Keys.F3 Then
            Btn_HoldInvoice_Click(sender, e)
        ElseIf e.KeyData = Keys.F4 Then
            Btn_Opendrawer_Click(sender, e)
        ElseIf e.KeyData = Keys.F12 Then
            Btn_Save_Click(sender, e)
        End If
    End Sub
    ''' <summary>True unless some row's barcode is missing from Tbl_Products.
    ''' Empty list short-circuits silently; a failed check does not block the save.</summary>
    Private Function NewLinesExist() As Boolean
        Try
            'Products deleted since the invoice was held cannot be saved;
            'all barcodes are checked in a single query via DA_MasterPurchase.MissingBarcodes.
            Dim rowsWithProduct As New List(Of Integer)()
            For i = 0 To gv_data.Rows.Count - 1
                If gv_data.Rows(i).IsNewRow Then Continue For
                Dim InvoiceId = Convert.ToString(gv_data.Rows(i).Cells("Col_SInvoiceID").Value).Trim
                ' A row is skipped when its SInvoiceID is non-empty and not "-1" while holdID is
                ' "-1", meaning a line already stored on the invoice being edited. New lines and
                ' every line of a resumed held invoice are checked.
                If InvoiceId <> "" AndAlso InvoiceId <> "-1" AndAlso holdID = "-1" Then Continue For
                rowsWithProduct.Add(i)
            Next
            ' With nothing to check, it returns True without querying the database.
            If rowsWithProduct.Count = 0 Then Return True

            ' The barcodes go as raw cell text in one query, and the returned set is tested below
            ' against each trimmed barcode.
            Dim missing = DA_MasterPurchase.MissingBarcodes(
                rowsWithProduct.Select(Function(i) Convert.ToString(gv_data.Rows(i).Cells("Col_ProductBarcode").Value)))
            ' Rows are walked in grid order and the method returns at the first missing barcode,
            ' so only one message appears even when several lines are missing.
            For Each Row In rowsWithProduct
                Dim barcode As String = Convert.ToString(gv_data.Rows(Row).Cells("Col_ProductBarcode").Value).Trim()
                If Not missing.Contains(barcode) Then Continue For
                Dim desc = Convert.ToString(gv_data.Rows(Row).Cells("Col_PtoductsDesc").Value).Trim()
                Dim msg As String = String.Format(UiText.T("السطر {0}: المادة «{1}» (الباركود {2}) غير موجودة في جدول المواد — ربما حُذفت أو تغيّر باركودها. احذف السطر وأضف المادة من البحث."),
                                                  Row + 1, desc, barcode)
                ' The log records the 1-based row number, barcode, name, invoice number, hold ID,
                ' store and branch, so the failing line can be found afterwards.
                PublicFunctions.Log_Error(Me.Name, "SaveInvoice/NewLinesExist",
                    "Purchase line " & Row + 1 & " barcode='" & barcode & "' name='" & desc &
                    "' not in Tbl_Products; invoice=" & Lbl_ٍSupplierInvoiceNo.Text &
                    " hold=" & holdID & " store=" & Convert.ToString(Cmb_Warehouse.SelectedValue) &
                    " branch=" & AppSession.BranchID)
                lbl_Error.ForeColor = Drawing.Color.Red
                lbl_Error.Text = msg
                ' Setting CurrentCell can throw, for instance on a hidden column or a cell that
                ' cannot be made current. That failure is ignored so the message still appears.
                Try
                    gv_data.CurrentCell = gv_data.Rows(Row).Cells("Col_PtoductsDesc")
                Catch
                End Try
                Dim T As New Frm_Message(msg, MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                T.ShowDialog()
                Return False
            Next
            Return True
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "NewLinesExist", ex)
            Return True   'fail-open: don't block save on diagnostic failure
        End Try
    End Function
    '******Vaild*******
    Public Function IsValid() As Boolean
        Try
            ' An empty grid is flagged on Txt_Barcode, where products are entered, rather than on
            ' the grid.
            If Not gv_data.Rows.Count > 0 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterProductsForInvoice")
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(Me.Txt_Barcode, MessageHandler.ResManager.GetString("PleaseEnterProductsForInvoice"))
                Dim T As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterProductsForInvoice"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                T.ShowDialog()
                Return False
            Else
                ' Rows are checked in order, and within a row the checks run barcode, description,
                ' quantity, then item cost. Only the first failure is reported, and every
                ' row-level error is anchored on Btn_Delete.
                For i = 0 To gv_data.Rows.Count - 1

                    If Convert.ToString(gv_data.Rows(i).Cells("Col_ProductBarcode").Value).Trim = "" Then
                        lbl_Error.Text = MessageHandler.ResManager.GetString("ItemCode")
                        lbl_Error.ForeColor = Color.Red
                        ErrorControls.SetError(Me.Btn_Delete, MessageHandler.ResManager.GetString("ItemCode"))
                        Dim T As New Frm_Message(MessageHandler.ResManager.GetString("ItemCode"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                        T.ShowDialog()
                        Return False

                    ElseIf Convert.ToString(gv_data.Rows(i).Cells("Col_PtoductsDesc").Value).Trim = "" Then
                        lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterAnExistTtemName")
                        lbl_Error.ForeColor = Color.Red
                        ErrorControls.SetError(Me.Btn_Delete, MessageHandler.ResManager.GetString("PleaseEnterAnExistTtemName"))
                        Dim T As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterAnExistTtemName"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                        T.ShowDialog()
                        Return False

                    ElseIf gv_data.Rows(i).Cells("Col_Qty").Value < 0 OrElse gv_data.Rows(i).Cells("Col_Qty").Value = 0 Then
                        lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterValueGraterThanZeroForQuatity")
                        lbl_Error.ForeColor = Color.Red
                        ErrorControls.SetError(Me.Btn_Delete, MessageHandler.ResManager.GetString("PleaseEnterValueGraterThanZeroForQuatity"))
                        Dim T As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterValueGraterThanZeroForQuatity"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                        T.ShowDialog()
                        Return False

                    ElseIf gv_data.Rows(i).Cells("Col_ItemCost").Value < 0 OrElse gv_data.Rows(i).Cells("Col_ItemCost").Value = 0 Then
                        lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterValueGraterThanZeroForCost")
                        lbl_Error.ForeColor = Color.Red
                        ErrorControls.SetError(Me.Btn_Delete, MessageHandler.ResManager.GetString("PleaseEnterValueGraterThanZeroForCost"))
                        Dim T As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterValueGraterThanZeroForCost"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                        T.ShowDialog()
                        Return False
                    End If
                Next
                ' This runs only after every row passed the field checks, so the barcode query is
                ' never made for a grid with blank lines.
                If Not NewLinesExist() Then Return False
            End If
            ' And evaluates both sides, so a combo fails only when its text is empty and nothing
            ' is selected; typed text with no selection passes. The point, supplier, employee and
            ' warehouse are checked in that order, and the first failing combo gets the focus.
            If Cmb_PointNo.Text = "" And
               Cmb_PointNo.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseSelectSellPoint")
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(Me.Cmb_PointNo, MessageHandler.ResManager.GetString("PleaseSelectSellPoint"))
                Dim T As New Frm_Message(MessageHandler.ResManager.GetString("PleaseSelectSellPoint"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                T.ShowDialog()
                Cmb_PointNo.Focus()

                Return False
            ElseIf Cmb_Supplier.Text = "" And
                Cmb_Supplier.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseSelectCustomerName")
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(Me.Cmb_Supplier, MessageHandler.ResManager.GetString("PleaseSelectCustomerName"))
                Dim T As New Frm_Message(MessageHandler.ResManager.GetString("PleaseSelectCustomerName"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                T.ShowDialog()
                Cmb_Supplier.Focus()
                Return False
            ElseIf Cmb_Users.Text = "" And
                Cmb_Users.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseSelectTheEmplyee")
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(Me.Cmb_Users, MessageHandler.ResManager.GetString("PleaseSelectTheEmplyee"))
                Dim T As New Frm_Message(MessageHandler.ResManager.GetString("PleaseSelectTheEmplyee"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                T.ShowDialog()
                Cmb_Users.Focus()
                Return False
            ElseIf Cmb_Warehouse.Text = "" And
                Cmb_Warehouse.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseSelectTheWarehouse")
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(Me.Cmb_Warehouse, MessageHandler.ResManager.GetString("PleaseSelectTheWarehouse"))
                Dim T As New Frm_Message(MessageHandler.ResManager.GetString("PleaseSelectTheWarehouse"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                T.ShowDialog()
                Cmb_Warehouse.Focus()
                Return False
            End If
        Catch ex As Exception
            ' Any exception during validation returns False, so SaveInvoice writes nothing.
            PublicFunctions.Log_Error(Me.Text, "IsValid", ex)
            lbl_Error.ForeColor = Color.Red
            lbl_Error.Text = PointOfSale_System.UiText.T("حدث خطأ: ") & ex.Message
            Return False
        End Try
        Return True
    End Function
    '********************************************add master************************
    Private Sub Btn_Save_Click(sender As Object, e As EventArgs) Handles Btn_Save.Click
        ' A cell still in edit (a tax just picked) is put in before the total and the lines are read.
        CommitGridEdits()
        ' The total is copied because IsClear resets the form before the success toast reads
        ' lbl_ValTotal. The change is shown as 0.000, matching the ChangeValue of 0 that is saved.
        lbl_ValTotal.Text = Lbl_Total.Text
        lbl_ValChange.Text = "0.000"
        'captured before SaveInvoice, which clears the form
        Dim BeforeInvoice As String = Lbl_ٍSupplierInvoiceNo.Text
        SaveInvoice()
        ' This runs whether validation failed, the save failed or it succeeded, and it always
        ' receives the number read before SaveInvoice.
        LinkInvoiceToSelectedOrder(BeforeInvoice)
    End Sub
    Sub SaveTransaction()
    End Sub
    Sub SaveInvoice()
        ' New business and data objects are created on every call, so no field set by an earlier
        ' save carries over in them.
        Obj_BR_MasterPurchase = New SELNOLOR.BR_MasterPurchase
        Obj_DA_MasterPurchase = New DA_POS.DA_MasterPurchase
        Obj_BR_DetailsPurchase = New SELNOLOR.BR_DetailsPurchase
        Obj_DA_DetailsPurchase = New DA_POS.DA_DetailsPurchase
        Try
            ' If validation fails, the method exits before GetMaxID or any other database call.
            If Not IsValid() Then Exit Sub
            'BeforeInvoice is captured upstream (Btn_Save_Click).

            Obj_BR_MasterPurchase.InvoiceID = Obj_DA_MasterPurchase.GetMaxID()

            ' InvoiceDate keeps only the date part of the picker, while InvoiceTime stores the
            ' full value. Year also comes from the picker, not from today's date.
            Obj_BR_MasterPurchase.InvoiceDate = Dtp_Date.Value.Date
            Obj_BR_MasterPurchase.InvoiceTime = Dtp_Date.Value
            Obj_BR_MasterPurchase.PrintNo = 0
            Obj_BR_MasterPurchase.UserID = Cmb_Users.SelectedValue
            Obj_BR_MasterPurchase.PointNo = Cmb_PointNo.SelectedValue
            Obj_BR_MasterPurchase.CompanyID = AppSession.CompanyID
            Obj_BR_MasterPurchase.BranchID = Frm_Login.BranchNumber
            Obj_BR_MasterPurchase.StoreID = Cmb_Warehouse.SelectedValue
            Obj_BR_MasterPurchase.SupplierID = Cmb_Supplier.SelectedValue
            Obj_BR_MasterPurchase.Year = Dtp_Date.Value.Year
            ' The header total is the label text, converted implicitly from the displayed string.
            Obj_BR_MasterPurchase.TotalValue = Lbl_Total.Text
            Obj_BR_MasterPurchase.PurchaseTypeID = Cmb_Traans.SelectedValue
            Obj_BR_MasterPurchase.SupplierInvoiceNumber = Txt_SupplierInvoiceNumber.Text
            Obj_BR_MasterPurchase.Note = Txt_Note.Text
            Obj_BR_MasterPurchase.ChangeValue = 0
            Obj_BR_MasterPurchase.CurrancyID = Cmb_CurrancyID.SelectedValue

            Obj_BR_MasterPurchase.ReceivedStore = 0
            ' The "without tax" radio stores 1; any other state stores 2.
            If RB_InvoiceWithoutTax.Checked Then
                Obj_BR_MasterPurchase.InvoiceWithTax = 1
            Else
                Obj_BR_MasterPurchase.InvoiceWithTax = 2
            End If
            ' When editing, the invoice number in the label replaces the GetMaxID value. IsUpdate
            ' is reset so the next save on this form starts as a new invoice.
            If IsUpdate = True Then
                Obj_BR_MasterPurchase.InvoiceID = Lbl_ٍSupplierInvoiceNo.Text
                IsUpdate = False
            End If


            Dim affectedrows As Integer
            ' Whether a header already exists with this ID decides Update versus Insert. This is
            ' read once and reused below for line recycling.
            Dim ExistsMaster As Boolean = Obj_DA_MasterPurchase.SelectByInvoiceID(Obj_BR_MasterPurchase).Rows.Count > 0
            If ExistsMaster Then
                'capture the stock of the original invoice before updating it
                Obj_DA_MasterPurchase.CaptureStock(Obj_BR_MasterPurchase.InvoiceID)
                affectedrows = Obj_DA_MasterPurchase.Update(Obj_BR_MasterPurchase)
            Else
                affectedrows = Obj_DA_MasterPurchase.Insert(Obj_BR_MasterPurchase)
            End If

            ' A header write that changes no rows throws, and the outer Catch rolls back, logs the
            ' error and shows its text.
            If affectedrows = 0 Then
                Throw New Exception(UiText.T("تعذّر حفظ رأس الفاتورة."))
            End If
            ' One details object is reused for every row, and every property is overwritten on
            ' each pass. Each Insert or Update overwrites affectedrows, so after the loop it holds
            ' the last line's result, or the header's result if there are no rows.
            For i = 0 To gv_data.Rows.Count - 1
                Obj_BR_DetailsPurchase.SInvoiceID = Obj_BR_MasterPurchase.InvoiceID
                Obj_BR_DetailsPurchase.ProductBarcode = gv_data.Rows(i).Cells("Col_ProductBarcode").Value
                Obj_BR_DetailsPurchase.UnitPrice = 0
                Obj_BR_DetailsPurchase.Qty = gv_data.Rows(i).Cells("Col_Qty").Value
                ' A DBNull in cost, tax value, discount value, total, first cost or last cost is
                ' stored as -1. Other cells are passed through as they are.
                Obj_BR_DetailsPurchase.Cost = IIf(IsDBNull(gv_data.Rows(i).Cells("Col_Cost").Value), -1, gv_data.Rows(i).Cells("Col_Cost").Value)
                Obj_BR_DetailsPurchase.DiscountPer = gv_data.Rows(i).Cells("Col_DiscountPer").Value
                ' The rate comes from the DtTax row of the line's tax ID; a line without a match
                ' is stored at 0, as ClcTaxAndDiscountGv taxes it.
                Dim tax As DataRow = LineTaxRow(gv_data.Rows(i).Cells("Col_TaxPer").Value)
                ' The TaxName column of the matched tax row is used as a percentage. For example,
                ' a TaxName of 15 stores a TaxPer of 0.15.
                Obj_BR_DetailsPurchase.TaxPer = If(tax Is Nothing, 0, tax("TaxName") / 100)
                Obj_BR_DetailsPurchase.serial = gv_data.Rows(i).Cells("Col_ID").Value
                Obj_BR_DetailsPurchase.PtoductsDesc = gv_data.Rows(i).Cells("Col_PtoductsDesc").Value
                Obj_BR_DetailsPurchase.GroupID = gv_data.Rows(i).Cells("Col_GroupID").Value
                Obj_BR_DetailsPurchase.SellPrice = gv_data.Rows(i).Cells("Col_SellPrice").Value
                Obj_BR_DetailsPurchase.ServicePer = 0
                ' IndexRow is also the key that RecycleRemovedLines receives below.
                Obj_BR_DetailsPurchase.IndexRow = gv_data.Rows(i).Cells("Col_IndexRow").Value
                Obj_BR_DetailsPurchase.ExpiryDate = gv_data.Rows(i).Cells("Col_ExpiryDate").Value
                Obj_BR_DetailsPurchase.Bouns = gv_data.Rows(i).Cells("Col_Bouns").Value
                Obj_BR_DetailsPurchase.TaxValue = IIf(IsDBNull(gv_data.Rows(i).Cells("Col_TaxValue").Value), -1, gv_data.Rows(i).Cells("Col_TaxValue").Value)
                Obj_BR_DetailsPurchase.DiscountValue = IIf(IsDBNull(gv_data.Rows(i).Cells("Col_DiscountValue").Value), -1, gv_data.Rows(i).Cells("Col_DiscountValue").Value)
                Obj_BR_DetailsPurchase.Total = IIf(IsDBNull(gv_data.Rows(i).Cells("Col_Total").Value), -1, gv_data.Rows(i).Cells("Col_Total").Value)
                Obj_BR_DetailsPurchase.FirstCost = IIf(IsDBNull(gv_data.Rows(i).Cells("Col_FirstCost").Value), -1, gv_data.Rows(i).Cells("Col_FirstCost").Value)
                Obj_BR_DetailsPurchase.LastCost = IIf(IsDBNull(gv_data.Rows(i).Cells("Col_LastCost").Value), -1, gv_data.Rows(i).Cells("Col_LastCost").Value)
                Obj_BR_DetailsPurchase.ItemCost = gv_data.Rows(i).Cells("Col_ItemCost").Value
                ' This uses the same rule as NewLinesExist: a line already on the invoice, when
                ' not resumed from a hold, is updated. Otherwise the line is inserted, so every
                ' line of a held invoice is inserted under the header's ID.
                If gv_data.Rows(i).Cells("Col_SInvoiceID").Value <> "-1" And holdID = "-1" Then
                    affectedrows = Obj_DA_DetailsPurchase.Update(Obj_BR_DetailsPurchase)
                Else
                    affectedrows = Obj_DA_DetailsPurchase.Insert(Obj_BR_DetailsPurchase)
                End If
            Next
            'lines removed while editing a saved purchase are recycled
            If ExistsMaster AndAlso holdID = "-1" Then
                ' Runs only for an existing header that was not resumed from a hold. It passes the
                ' IndexRow of every row still in the grid, and Val turns an empty or non-numeric
                ' cell into 0.
                DA_MasterPurchase.RecycleRemovedLines(Obj_BR_MasterPurchase.InvoiceID, gv_data.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(Val(r.Cells("Col_IndexRow").Value))))
            End If
            'apply the stock movement of the purchase
            DA_MasterPurchase.ApplyStock(Obj_BR_MasterPurchase.InvoiceID, CInt(Val(Cmb_Users.SelectedValue)))
            'commit the transaction, then release the shared command and connection
            Try
                ' The Connection check skips Commit when the shared transaction is absent or has
                ' no connection, as is the case for a SqlTransaction that has already completed.
                If DA_MasterPurchase.tra IsNot Nothing AndAlso DA_MasterPurchase.tra.Connection IsNot Nothing Then
                    DA_MasterPurchase.tra.Commit()
                End If
            Catch x As Exception
                ' A failed commit sets affectedrows to 0, which skips the refresh, the posting and
                ' the toast and shows SaveOperationNotDone. The form is still cleared by IsClear
                ' below.
                affectedrows = 0
                If DA_MasterPurchase.tra IsNot Nothing AndAlso DA_MasterPurchase.tra.Connection IsNot Nothing Then
                    DA_MasterPurchase.tra.Rollback()
                End If
            Finally
                ' The shared command and transaction are released whether the commit succeeded or
                ' not.
                If DA_MasterPurchase.cmd IsNot Nothing Then DA_MasterPurchase.cmd.Dispose()
                OpenAndCloseConn(DA_MasterPurchase.Con, DA_MasterPurchase.cmd)
                If DA_MasterPurchase.tra IsNot Nothing Then DA_MasterPurchase.tra.Dispose()
            End Try
            ' Only a committed document refreshes the home screen (its stock list among the rest).
            If affectedrows > 0 Then AppEvents.NotifySalesDataChanged()
            'Post the journal only when the document actually saved.
            If affectedrows > 0 AndAlso (SelectedDocType = PurchaseDocType.Purchase OrElse SelectedDocType = PurchaseDocType.PurchaseReturn) Then
                ' Posting runs after the commit, outside the shared transaction, and only for
                ' Purchase or PurchaseReturn. Other document types save without a journal entry.
                AccountingPosting.Post(If(SelectedDocType = PurchaseDocType.Purchase, "PURCHASE", "PURCHASE_RETURN"), Obj_BR_MasterPurchase.InvoiceID, Frm_Login.BranchNumber)
            End If
            ' The voucher opens for credit or multi payment only when the credit option is ticked.
            ' It runs before IsClear, so the label still holds the invoice number and the total.
            If PaymentType = PublicVariables.PaymentType.Credit Or PaymentType = PublicVariables.PaymentType.Multi Then
                If ISChecedCredit Then
                    Dim Frm As New Frm_PaymentVoucher
                    Frm.InvoiceNo = Lbl_ٍSupplierInvoiceNo.Text
                    Frm.SupplierNo = Convert.ToInt32(Cmb_Supplier.SelectedValue)
                    Frm.TotalInv = Val(Lbl_Total.Text)
                    Frm.ShowDialog()
                End If
            End If

            ' The form is cleared whether or not the commit succeeded, which is why the toast uses
            ' lbl_ValTotal, captured before the save.
            IsClear()
            If affectedrows > 0 Then
                ' The array is indexed by the document type's numeric value. For example, 6 maps
                ' to "PurchaseOrder"; 0 or an out-of-range value gives no document reference, and
                ' the toast shows only SaveDone and the total.
                Dim docNames As String() = New String() {"", "Purchase", "PurchaseReturn", "PurchaseRequest", "Rfq", "SupplierQuote", "PurchaseOrder", "GoodsReceipt"}
                Dim docIndex As Integer = CInt(SelectedDocType)
                Dim docRef As String = If(Not (docIndex <= 0 OrElse docIndex >= docNames.Length), DA_POS.DA_MasterInvoice.DocDisplay(docNames(docIndex), CLng(Obj_BR_MasterPurchase.InvoiceID)), "")
                Toast.Success(Me, MessageHandler.ResManager.GetString("SaveDone") & If(docRef = "", "", "  —  " & UiText.T("رقم المستند: ") & docRef) & "  —  " & lbl_ValTotal.Text)
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveOperationNotDone")
                ErrorControls.SetError(Me.Btn_Save, MessageHandler.ResManager.GetString("SaveOperationNotDone"))
                Dim T As New Frm_Message(MessageHandler.ResManager.GetString("SaveOperationNotDone"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                T.ShowDialog()
            End If
        Catch ex As Exception
            ' Failures while rolling back or closing are swallowed so the original error is still
            ' logged and shown. IsClear is not reached on this path, so the lines stay on the form
            ' for another attempt.
            Try
                If DA_MasterPurchase.tra IsNot Nothing AndAlso DA_MasterPurchase.tra.Connection IsNot Nothing Then
                    DA_MasterPurchase.tra.Rollback()
                End If
            Catch rbEx As Exception
            Finally
                If DA_MasterPurchase.cmd IsNot Nothing Then DA_MasterPurchase.cmd.Dispose()
                If DA_MasterPurchase.tra IsNot Nothing Then DA_MasterPurchase.tra.Dispose()
                Try
                    If DA_MasterPurchase.Con IsNot Nothing Then DA_MasterPurchase.Con.Close()
                Catch closeEx As Exception
                End Try
            End Try
            PublicFunctions.Log_Error(Me.Text, "SaveInvoice", ex)
            lbl_Error.ForeColor = Color.Red
            lbl_Error.Text = PointOfSale_System.UiText.T("حدث خطأ: ") & ex.Message
        End Try
    End Sub
End Class
