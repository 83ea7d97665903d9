' Posts the sales screen's invoices to tax and accounting, and handles the buttons that clear the
' grid and add products. Every posting path reads the gv_data grid, the total, tax and discount
' labels, and the customer and user combo boxes, so the grid and labels must already hold the
' invoice being posted. TransferInvoicesToTax sends a sale, or a return built by BuildReturnLines,
' to JordanTaxService and reads the tax point from DtPoints. SaveTransaction,
' SaveTransactionReturn and DeleteTransaction each open one DA_AccConfigrations transaction to
' rewrite the SP_Transday voucher lines for the invoice, using PosTypeID and PosVoID when an
' earlier voucher exists.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports SELNOLOR
Imports System.IO
Imports System.IO.Ports
Imports ApexSerialEcr
Imports Newtonsoft.Json.Linq

Partial Public Class Frm_SalesPOS
    Inherits Frm_Design

    ' Quantity already returned by earlier returns, keyed by the grid row index.

    ''' <summary>
    ''' تجميع السطور المحددة للإرجاع (Col_Check) وتمرير كل صف للمردود بالقيمة الفعلية.
    ''' Col_Barcode يُمرَّر الباركود (وليس ID المنتج).
    ''' </summary>
    Private Function BuildReturnLines() As DataTable
        Dim dt As DataTable = TaxRepost.NewDetailsTable()

        ' Only rows that have a barcode and a ticked check box become return lines; every other
        ' grid row is skipped.
        For Each row As DataGridViewRow In gv_data.Rows
            If row.Cells("Col_Barcode").Value Is Nothing Then Continue For
            ' The If operator turns a Nothing cell value into False, so a check box that was never
            ' touched counts as unticked.
            Dim checked As Boolean = CBool(If(row.Cells("Col_Check").Value, False))
            If Not checked Then Continue For

            Dim qty As Double = Val(row.Cells("Col_ReurnQty").Value)        ' كمية هذا المردود (الملأى)
            ' Remove qty already returned for this row by a prior return.
            Dim priorRet As Double = 0.0
            ' TryGetValue leaves priorRet at 0 when the row has no entry in _priorReturned; the
            ' key is the Col_IndexRow value converted with CInt.
            _priorReturned.TryGetValue(CInt(Val(row.Cells("Col_IndexRow").Value)), priorRet)
            Dim netQty As Double = qty - priorRet
            ' Example: a return quantity of 5 with 2 already returned gives netQty 3; a return
            ' quantity of 2 with 2 already returned gives 0, and the row is dropped.
            If netQty <= 0 Then Continue For                                ' underflow guard: skip
            Dim price As Double = Val(row.Cells("Col_SellPrice").Value)   ' سعر بدون ضريبة · SellPrice
            ' The row discount is scaled to the net quantity. Example: DisVal 10, qty 5, netQty 3
            ' gives disc 10 * 3 / 5 = 6. The qty > 0 test keeps the division from running on a
            ' zero quantity.
            Dim disc As Double = If(qty > 0, Val(row.Cells("Col_DisVal").Value) * netQty / qty, 0)

            ' Rows.Add fills columns by position, so this order must match the column order of
            ' TaxRepost.NewDetailsTable. The tax value goes in as 0.0, and the total is netQty *
            ' price before tax and discount, for example 3 * 4 = 12.
            dt.Rows.Add(Val(row.Cells("Col_IndexRow").Value), _             ' RowNumberInvoice · SerialNo
                        Convert.ToString(row.Cells("Col_Barcode").Value), _ '  BarCode
                        netQty, price, Val(row.Cells("Col_Tax").Value), _   ' TaxPrc
                        0.0, disc, _
                        Convert.ToString(row.Cells("Col_ItemName").Value), _ ' Name
                        netQty * price)                                     ' Total (مكافئ صافي)
        Next
        ' The table can be empty when no row is ticked or every ticked row nets to zero; it is
        ' still handed to ReturnDocumentStore.Create.
        Return dt
    End Function

    ''' <summary>
    ''' A return (InvoiceType 2) always gets a return document and an accounting posting, and is
    ''' sent to tax only when a point is set and tax posting is on. A sale is sent to tax only when
    ''' both are true. Each tax attempt ends with a message dialog.
    ''' </summary>
    Private Sub TransferInvoicesToTax(Obj_BR_MasterInvoice As BR_MasterInvoice, Obj_BR_DetailsInvoice As BR_DetailsInvoice)
        Dim IsPointFound As Boolean = False
        If DtPoints.Rows.Count > 0 Then
            Dim PointIdCheck = DtPoints.Rows(0)("ClientID")
            ' A point counts as configured only when the first DtPoints row has a ClientID that is
            ' not DBNull, not blank and not "0". An empty DtPoints table leaves IsPointFound
            ' False.
            IsPointFound = Not IsDBNull(PointIdCheck) AndAlso PointIdCheck IsNot Nothing AndAlso PointIdCheck.ToString().Trim() <> "" AndAlso PointIdCheck.ToString() <> "0"
        End If

        ' Sales without a point stop here; returns go on even without a point, so that their
        ' return document and accounting entry are still written.
        If Not IsPointFound AndAlso Not Obj_BR_MasterInvoice.InvoiceType = 2 Then
            Exit Sub
        End If

        Dim IsTransfareInvoice As Boolean = False

        If Obj_BR_MasterInvoice.InvoiceType = 2 Then
            ' ─── مردود ضريبة: يُنشئ Credit Note (فاتورة مستقلة بمراجع العكس) ───
            Dim returnID As Integer
            Try
                ' The return document is dated with the current day, not the invoice date, and its
                ' lines come from the ticked grid rows.
                returnID = ReturnDocumentStore.Create(Obj_BR_MasterInvoice.InvoiceID, Obj_BR_MasterInvoice.PointNo, Obj_BR_MasterInvoice.UserID, Date.Today, BuildReturnLines())
            Catch rex As Exception
                ' When the document cannot be created, the method logs, shows the error and exits,
                ' so neither the accounting posting nor the credit note is attempted without a
                ' returnID.
                WriteLog($"[RETURN DOC FAILED] Invoice: {Obj_BR_MasterInvoice.InvoiceID}, Error: {rex.Message}")
                Dim FM2 As New Frm_Message("تعذّر حفظ المرتجع للترحيل الضريبي: " & rex.Message, MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                FM2.ShowDialog()
                Exit Sub
            End Try
            ' This runs for every return that was saved, whether or not a tax point is set or tax
            ' posting is enabled.
            AccountingPosting.Post("SALE_RETURN", returnID, Obj_BR_MasterInvoice.BranchID)
            If IsPointFound AndAlso PublicVariables.TaxPostingEnabled Then
                IsTransfareInvoice = JordanTaxService.TransferCreditNote(returnID, Obj_BR_MasterInvoice.PayTypeID, DtPoints, Dt_Customers)
                ' On failure the dialog appends JordanTaxService.Messages to the text so the user
                ' sees the service's reason.
                Dim FM As New Frm_Message(If(IsTransfareInvoice, UiText.T("تم ترحيل المرتجع للضريبة بنجاح"), UiText.T("فشل ترحيل المرتجع للضريبة: ") & JordanTaxService.Messages), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                FM.ShowDialog()
            End If
            ' Returns always stop here and never reach the sales-invoice transfer below.
            Exit Sub
        End If

        ' A sale only gets this far when IsPointFound is True, so this setting is the last gate
        ' before the tax transfer.
        If Not PublicVariables.TaxPostingEnabled Then
            Exit Sub
        End If

        Dim invoiceType As New enInvoiceTypeTransfer
        invoiceType = enInvoiceTypeTransfer.InvoiceNew
        Dim DtDetailsData As DataTable = TaxRepost.NewDetailsTable()

        ' Unlike BuildReturnLines, this loop takes every row with a barcode, ignores the check
        ' box, and uses the full Col_Qty together with the grid's own tax value and total.
        For Each row As DataGridViewRow In gv_data.Rows
            If row.Cells("Col_Barcode").Value Is Nothing Then Continue For
            DtDetailsData.Rows.Add(Val(row.Cells("Col_IndexRow").Value) _
                                   , Convert.ToString(row.Cells("Col_Barcode").Value) _
                                   , Val(row.Cells("Col_Qty").Value) _
                                   , Val(row.Cells("Col_SellPrice").Value) _
                                   , Val(row.Cells("Col_Tax").Value) _
                                   , Val(row.Cells("Col_TaxValue").Value) _
                                   , Val(row.Cells("Col_DisVal").Value) _
                                   , Convert.ToString(row.Cells("Col_ItemName").Value) _
                                   , Val(row.Cells("Col_Total").Value))
        Next

        IsTransfareInvoice = JordanTaxService.TransferInvoicesToTax(invoiceType, Obj_BR_MasterInvoice, DtDetailsData, DtPoints, Dt_Customers, 1, 1)

        If IsTransfareInvoice Then
            Dim FM As New Frm_Message("تم الترحيل للضريبة بنجاح", MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
            FM.ShowDialog()
        Else
            Dim FM As New Frm_Message("فشل الترحيل للضريبة", MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
            FM.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Writes the sales voucher for the invoice on screen as four possible lines in one
    ''' transaction. It reuses the invoice's existing voucher when PosTypeID and PosVoID are set,
    ''' and takes a new voucher number otherwise.
    ''' </summary>
    Sub SaveTransaction()
        Dim DA_Accounting As DA_POS.DA_AccConfigrations = Nothing
        Try
            Dim ObjAccConfigrations As New SELNOLOR.BR_AccConfigrations
            ObjAccConfigrations.BranchNo = Frm_Login.BranchNo
            DA_Accounting = New DA_POS.DA_AccConfigrations
            ' The configuration is looked up by the login branch. With no row, nothing is posted
            ' and no transaction is opened.
            Dim DTAccounting As DataTable = DA_Accounting.SelectByID(ObjAccConfigrations)
            If DTAccounting.Rows.Count > 0 Then
                ' The transaction starts before any write, so the invoice update, the delete and
                ' the inserts are committed or rolled back together.
                DA_Accounting.BeginTransaction()

                Dim SentFields4(1) As [Object]
                SentFields4(0) = "ddl_TypeID"
                SentFields4(1) = "txt_Void"

                Dim SentValues4(1) As [Object]
                Dim voID As Integer = DA_Accounting.GetTransdayByTypeID(DTAccounting.Rows(0)("SalesTypeNo"), Dtp_Date.Value)
                Dim Obj_BR_MasterInvoice As New SELNOLOR.BR_MasterInvoice
                Obj_BR_MasterInvoice.InvoiceID = PublicFunctions.ToInt(Lbl_InvoiceNo.Text, 0)
                ' Both values must be positive to reuse the earlier voucher. Otherwise the number
                ' from GetTransdayByTypeID is used. "And" evaluates both sides, which costs
                ' nothing with these plain comparisons.
                If PosVoID > 0 And PosTypeID > 0 Then
                    DTAccounting.Rows(0)("SalesTypeNo") = PosTypeID
                    voID = PosVoID

                    Obj_BR_MasterInvoice.TypeID = PosTypeID
                    Obj_BR_MasterInvoice.VoID = PosVoID
                End If
                SentValues4(0) = DTAccounting.Rows(0)("SalesTypeNo")
                SentValues4(1) = voID
                Obj_BR_MasterInvoice.TypeID = DTAccounting.Rows(0)("SalesTypeNo")
                Obj_BR_MasterInvoice.VoID = voID
                ' The master invoice gets the voucher type and number before its lines are
                ' rewritten.
                DA_Accounting.UpdateMasterInvoice(Obj_BR_MasterInvoice)
                ' Any lines already stored under this type and voucher are deleted first, so
                ' posting the same invoice again replaces its lines instead of doubling them.
                DA_Accounting.DeleteWithTransaction(-1, "SP_Transday", "Delete", SentFields4, SentValues4)

                Dim TaxAccNo As String = DTAccounting.Rows(0)("TaxAccNo")
                Dim BoxAccNo As String = DTAccounting.Rows(0)("BoxAccNo")
                Dim SalesAccNo As String = DTAccounting.Rows(0)("SalesAccNo")
                Dim CustomerAccNo As String = DTAccounting.Rows(0)("CustomerAccNo")
                Dim DiscountAccNo As String = DTAccounting.Rows(0)("DiscountAccNo")

                DA_Accounting.SaveWithTransactionOtherSystem("Insert", DTAccounting.Rows(0)("SalesTypeNo"), voID, 1,
                                                             Dtp_Date.Value, SalesAccNo, 0, Lbl_Total.Text - Lbl_Tax.Text,
                                                             0, " فاتورة مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbNewLine & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now,
                                                             "", 0, False, "", 0, CInt(Cmb_Users.SelectedValue), CInt(Cmb_Users.SelectedValue))

                If Val(Lbl_Discount.Text) > 0 Then
                    DA_Accounting.SaveWithTransactionOtherSystem("Insert", DTAccounting.Rows(0)("SalesTypeNo"), voID, 2,
                                                            Dtp_Date.Value, DiscountAccNo, Lbl_Discount.Text, 0,
                                                                 0, " فاتورة مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbNewLine & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now,
                                                                 "", 0, False, "", 0, CInt(Cmb_Users.SelectedValue), CInt(Cmb_Users.SelectedValue))
                End If

                If Val(Lbl_Tax.Text) > 0 Then
                    DA_Accounting.SaveWithTransactionOtherSystem("Insert", DTAccounting.Rows(0)("SalesTypeNo"), voID, 3,
                                                            Dtp_Date.Value, TaxAccNo, 0, Lbl_Tax.Text,
                                                                 0, " فاتورة مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbNewLine & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now,
                                                                 "", 0, False, "", 0, CInt(Cmb_Users.SelectedValue), CInt(Cmb_Users.SelectedValue))
                End If
                If Cmb_Customers.SelectedValue = 1 Then
                    DA_Accounting.SaveWithTransactionOtherSystem("Insert", DTAccounting.Rows(0)("SalesTypeNo"), voID, 4,
                                            Dtp_Date.Value, BoxAccNo, Lbl_Total.Text - Lbl_Discount.Text, 0,
                                                             0, UiText.T(" فاتورة مبيعات رقم : ") & Lbl_InvoiceNo.Text, 0, 0, 0, Now,
                                                             "", 0, False, "", 0, CInt(Cmb_Users.SelectedValue), CInt(Cmb_Users.SelectedValue))

                Else
                    DA_Accounting.SaveWithTransactionOtherSystem("Insert", DTAccounting.Rows(0)("SalesTypeNo"), voID, 4,
                                            Dtp_Date.Value, CustomerAccNo, Lbl_Total.Text - Lbl_Discount.Text, 0, 0, UiText.T(" فاتورة مبيعات رقم : ") & Lbl_InvoiceNo.Text & vbNewLine & " " & UiText.T(" : اسم العميل ") & Cmb_Customers.Text, 0, 0, 0, Now,
                                            "", 0, False, "", 0, CInt(Cmb_Users.SelectedValue), CInt(Cmb_Users.SelectedValue))

                End If
                ' After the inserts, the voucher's lines are regrouped by the stored procedure,
                ' and then the transaction is committed.
                DA_Accounting.UpdateTransWithGroupBy("UpdateTransWithGroupBy", DTAccounting.Rows(0)("SalesTypeNo"), voID)
                DA_Accounting.CommitTransaction()
            End If
        Catch ex As Exception
            Log_Error("Frm_SalesPOS", "SaveTransaction", ex)
            ' DA_Accounting is still Nothing if the failure came before it was created;
            ' RollbackPosting receives it either way.
            RollbackPosting(DA_Accounting, "Frm_SalesPOS", "SaveTransaction")
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors SaveTransaction for a sales return, using SalesRetTypeNo and SalesRetAccNo and
    ''' putting every amount on the opposite side.
    ''' </summary>
    Sub SaveTransactionReturn()
        Dim DA_Accounting As DA_POS.DA_AccConfigrations = Nothing
        Try
            Dim ObjAccConfigrations As New SELNOLOR.BR_AccConfigrations
            ObjAccConfigrations.BranchNo = Frm_Login.BranchNo
            DA_Accounting = New DA_POS.DA_AccConfigrations
            Dim DTAccounting As DataTable = DA_Accounting.SelectByID(ObjAccConfigrations)
            If DTAccounting.Rows.Count > 0 Then
                DA_Accounting.BeginTransaction()

                Dim SentFields4(1) As [Object]
                SentFields4(0) = "ddl_TypeID"
                SentFields4(1) = "txt_Void"

                Dim SentValues4(1) As [Object]
                ' There is no PosVoID override here, so each return posting takes the voucher
                ' number returned for the return type and screen date.
                Dim voID As Integer = DA_Accounting.GetTransdayByTypeID(DTAccounting.Rows(0)("SalesRetTypeNo"), Dtp_Date.Value)
                Dim Obj_BR_MasterInvoice As New SELNOLOR.BR_MasterInvoice
                Obj_BR_MasterInvoice.InvoiceID = PublicFunctions.ToInt(Lbl_InvoiceNo.Text, 0)

                SentValues4(0) = DTAccounting.Rows(0)("SalesRetTypeNo")
                SentValues4(1) = voID
                Obj_BR_MasterInvoice.TypeID = DTAccounting.Rows(0)("SalesRetTypeNo")
                Obj_BR_MasterInvoice.VoID = voID
                DA_Accounting.UpdateMasterInvoice(Obj_BR_MasterInvoice)
                DA_Accounting.DeleteWithTransaction(-1, "SP_Transday", "Delete", SentFields4, SentValues4)

                Dim TaxAccNo As String = DTAccounting.Rows(0)("TaxAccNo")
                Dim BoxAccNo As String = DTAccounting.Rows(0)("BoxAccNo")
                Dim SalesAccNo As String = DTAccounting.Rows(0)("SalesRetAccNo")
                Dim CustomerAccNo As String = DTAccounting.Rows(0)("CustomerAccNo")
                Dim DiscountAccNo As String = DTAccounting.Rows(0)("DiscountAccNo")

                ' The return amount sits in the first argument here, where the sale used the
                ' second. The lines still balance: total less tax plus tax equals discount plus
                ' total less discount.
                DA_Accounting.SaveWithTransactionOtherSystem("Insert", DTAccounting.Rows(0)("SalesRetTypeNo"), voID, 1,
                                                             Dtp_Date.Value, SalesAccNo, Lbl_Total.Text - Lbl_Tax.Text, 0,
                                                             0, " فاتورة مردود مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbNewLine & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now,
                                                             "", 0, False, "", 0, CInt(Cmb_Users.SelectedValue), CInt(Cmb_Users.SelectedValue))

                If Val(Lbl_Discount.Text) > 0 Then
                    DA_Accounting.SaveWithTransactionOtherSystem("Insert", DTAccounting.Rows(0)("SalesRetTypeNo"), voID, 2,
                                                            Dtp_Date.Value, DiscountAccNo, 0, Lbl_Discount.Text,
                                                                 0, " فاتورة مردود مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbNewLine & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now,
                                                                 "", 0, False, "", 0, CInt(Cmb_Users.SelectedValue), CInt(Cmb_Users.SelectedValue))
                End If

                If Val(Lbl_Tax.Text) > 0 Then
                    DA_Accounting.SaveWithTransactionOtherSystem("Insert", DTAccounting.Rows(0)("SalesRetTypeNo"), voID, 3,
                                                            Dtp_Date.Value, TaxAccNo, Lbl_Tax.Text, 0,
                                                                 0, " فاتورة مردود مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbNewLine & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now,
                                                                 "", 0, False, "", 0, CInt(Cmb_Users.SelectedValue), CInt(Cmb_Users.SelectedValue))
                End If
                ' The cash-or-customer choice follows the same rule as in SaveTransaction, but
                ' this line's amount goes in the second argument.
                If Cmb_Customers.SelectedValue = 1 Then
                    DA_Accounting.SaveWithTransactionOtherSystem("Insert", DTAccounting.Rows(0)("SalesRetTypeNo"), voID, 4,
                                            Dtp_Date.Value, BoxAccNo, 0, Lbl_Total.Text - Lbl_Discount.Text,
                                                             0, UiText.T(" فاتورة مردود مبيعات رقم : ") & Lbl_InvoiceNo.Text, 0, 0, 0, Now,
                                                             "", 0, False, "", 0, CInt(Cmb_Users.SelectedValue), CInt(Cmb_Users.SelectedValue))
                Else
                    DA_Accounting.SaveWithTransactionOtherSystem("Insert", DTAccounting.Rows(0)("SalesRetTypeNo"), voID, 4,
                                         Dtp_Date.Value, CustomerAccNo, 0, Lbl_Total.Text - Lbl_Discount.Text, 0, UiText.T(" فاتورة مردود مبيعات رقم : ") & Lbl_InvoiceNo.Text & vbNewLine & " " & UiText.T(" : اسم العميل ") & Cmb_Customers.Text, 0, 0, 0, Now,
                                         "", 0, False, "", 0, CInt(Cmb_Users.SelectedValue), CInt(Cmb_Users.SelectedValue))
                End If
                DA_Accounting.UpdateTransWithGroupBy("UpdateTransWithGroupBy", DTAccounting.Rows(0)("SalesRetTypeNo"), voID)
                DA_Accounting.CommitTransaction()
            End If
        Catch ex As Exception
            Log_Error("Frm_SalesPOS", "SaveTransactionReturn", ex)
            RollbackPosting(DA_Accounting, "Frm_SalesPOS", "SaveTransactionReturn")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the voucher lines stored under PosTypeID and PosVoID, regroups that voucher, and
    ''' commits. With no configuration row for the branch, nothing is deleted.
    ''' </summary>
    Sub DeleteTransaction()
        Dim DA_Accounting As DA_POS.DA_AccConfigrations = Nothing
        Try
            Dim ObjAccConfigrations As New SELNOLOR.BR_AccConfigrations
            ObjAccConfigrations.BranchNo = Frm_Login.BranchNo
            DA_Accounting = New DA_POS.DA_AccConfigrations
            Dim DTAccounting As DataTable = DA_Accounting.SelectByID(ObjAccConfigrations)
            If DTAccounting.Rows.Count > 0 Then
                DA_Accounting.BeginTransaction()

                Dim SentFields4(1) As [Object]
                SentFields4(0) = "ddl_TypeID"
                SentFields4(1) = "txt_Void"

                Dim SentValues4(1) As [Object]
                ' These come from the form's current posted-voucher fields, so they must be set
                ' before the call; the configuration row is not used for the keys.
                SentValues4(0) = PosTypeID
                SentValues4(1) = PosVoID

                DA_Accounting.DeleteWithTransaction(-1, "SP_Transday", "Delete", SentFields4, SentValues4)
                DA_Accounting.UpdateTransWithGroupBy("UpdateTransWithGroupBy", PosTypeID, PosVoID)
                DA_Accounting.CommitTransaction()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "DeleteTransaction", ex)
            RollbackPosting(DA_Accounting, Me.Text, "DeleteTransaction")
        End Try
    End Sub

    ''' <summary>
    ''' Passes the connection and command through unchanged to
    ''' GeneralApp.Connection.OpenAndCloseConn.
    ''' </summary>
    Sub OpenAndCloseConn(Con, Cmd)
        Call GeneralApp.Connection.OpenAndCloseConn(Con, Cmd)
    End Sub

    ''' <summary>
    ''' Clears the whole invoice only when the grid has rows, asking either for a keypad password or
    ''' for a yes/no confirmation.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        If Me.gv_data.Rows.Count() > 0 Then
            ' The permission flag in the first DtPermissions row chooses between the password
            ' check and the confirmation box.
            If DtPermissions.Rows(0)("AllowItemsPassword") Then
                Dim Permission As New Frm_KeyPad
                Permission.IsPass = True
                Permission.ShowDialog()

                ' A wrong password does nothing: the grid stays as it is and no message is shown.
                If DtPermissions.Rows(0)("ItemsPassword") = Permission.ReturnVlue Then
                    IsClear()
                    ' The clear sound plays in the background and only when the wav file exists
                    ' under the startup folder.
                    If IO.File.Exists(Application.StartupPath & "\sounds\Clear.wav") Then My.Computer.Audio.Play(Application.StartupPath & "\sounds\Clear.wav", AudioPlayMode.Background)
                End If
            Else
                If MessageBox.Show(MessageHandler.ResManager.GetString("SureOfTheDeleteAll"), MessageHandler.ResManager.GetString("ConfirmDeletion"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    IsClear()
                    If IO.File.Exists(Application.StartupPath & "\sounds\Clear.wav") Then My.Computer.Audio.Play(Application.StartupPath & "\sounds\Clear.wav", AudioPlayMode.Background)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' The optional NameOrBarcode lets other code open the search already filtered; a click passes
    ''' an empty string.
    ''' </summary>
    Private Sub Btn_addProducts_Click(sender As Object, e As EventArgs, Optional ByVal NameOrBarcode As String = "") Handles Btn_addProducts.Click

        Try
            Dim DisplayForm As New Frm_SearchProducts(True, NameOrBarcode)
            ' The search is limited to the selected warehouse, or to store 0 when nothing
            ' converts.
            DisplayForm.StoreID = ToInt(Cmb_Warehouse.SelectedValue, 0)
            ScreenChrome.ShowDialogFit(DisplayForm, Me)
            If DisplayForm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim DtSearchItems As DataTable = DisplayForm.DtSearchItems
                If Not IsNothing(DtSearchItems) AndAlso DtSearchItems.Rows.Count > 0 Then
                    ' A multi-row selection adds each barcode in turn through FillData. Without
                    ' one, the single ProductBarcode is used if it is not Nothing.
                    For i = 0 To DtSearchItems.Rows.Count - 1
                        FillData(DtSearchItems.Rows(i)("ProductBarcode").ToString.Trim, False)
                        IsSearchItem = True
                    Next
                Else
                    If Not IsNothing(DisplayForm.ProductBarcode) Then
                        FillData(DisplayForm.ProductBarcode.Trim, False)
                        IsSearchItem = True
                    End If
                End If
            Else
                ' Any result other than OK, including Cancel, leaves IsSearchItem False.
                If DisplayForm.DialogResult = Windows.Forms.DialogResult.Cancel Then
                    IsSearchItem = False
                Else
                    IsSearchItem = False
                End If
            End If
            ' Focus goes back to the barcode box whatever the dialog result, so scanning can go on
            ' at once.
            Txt_Barcode.Focus()
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_addProducts_Click", ex)
        End Try
    End Sub
End Class
