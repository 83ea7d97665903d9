' Loads saved sales invoices back into the sales form, opens the cash drawer behind an optional
' PIN, holds and recalls open invoices, and deletes a saved invoice. A searched invoice flows from
' the search dialog into the header controls, then into the grid through Search, and is then
' snapshotted into _priorReturned. Holding and recalling share holdID: "-1" means no held invoice
' is loaded. Recalling sets holdID, so the next hold rewrites that hold instead of creating one.
' UpdateHoldDetails does the rewrite of the stored lines.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Security.Cryptography.X509Certificates
Imports ApexSerialEcr
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports GeneralApp.Classes
Imports Newtonsoft.Json
Imports QRCoder
Imports QRCoder.Base64QRCode
Imports RestSharp
Imports SharpCompress
Imports ThoughtWorks.QRCode.Codec

Partial Public Class Frm_SalesPOS
    Inherits Frm_Design


    ''' <summary>
    ''' Loads the invoice picked in the search dialog, in this order: header fields, then grid rows
    ''' through Search, then the returned-quantity snapshot, the sale/return mode, totals and
    ''' permission-driven buttons. A cancelled search changes nothing but focus. Errors are only
    ''' logged, so a failure partway leaves the form half-loaded without a message.
    ''' </summary>
    Private Sub Btn_SearchInvoice_Click(sender As Object, e As EventArgs) Handles Btn_SearchInvoice.Click
        Try


            Dim Obj As New Frm_SearchInvoice
            ScreenChrome.ShowDialogFit(Obj, Me)
            If Obj.DialogResult = Windows.Forms.DialogResult.OK Then
                Cmb_PointNo.SelectedValue = Obj.PointNo
                ' The search keeps the customer as text; the list's IDs are numbers, which Mono's combo does not match to text.
                Cmb_Customers.SelectedValue = ToInt(Obj.CustomerID, 0)
                Cmb_Users.SelectedValue = Obj.UserID
                Cmb_Branch.SelectedValue = Obj.BranchID
                Cmb_Warehouse.SelectedValue = Obj.StoreID
                Cmb_CurrancyID.SelectedValue = Obj.CurrancyID

                Dtp_Date.Value = Obj.InvoiceDate
                Lbl_InvoiceNo.Text = Obj.InvoiceID
                Lbl_Discount.Text = Obj.TotalDiscount
                PosTypeID = Obj.TypeID
                PosVoID = Obj.VoID
                VisaRefNo = Obj.VisaRefNo
                VisaStatus = Obj.VisaStatus
                PaymentType = Obj.PayTypeID
                CustomerPayType = Obj.PayTypeID
                ' Val keeps only the leading number of the text, so "12.5" gives 12.5 and text
                ' with no leading digits gives 0.
                _loadedInvoiceDiscount = Val(Convert.ToString(Obj.TotalDiscount))
                ' Reset for each loaded invoice so the flag from the previously loaded invoice
                ' does not carry over.
                _discountScaled = False
                ' Must run before the loop below, which reads the grid rows that Search fills.
                Search(Lbl_InvoiceNo.Text.Trim())
                ' Remember the quantity each line has already returned.
                _priorReturned.Clear()
                For Each prow As DataGridViewRow In gv_data.Rows
                    If prow.Cells("Col_Barcode").Value Is Nothing Then Continue For
                    ' Keyed by Col_IndexRow. Rows with no barcode are skipped, a repeated index
                    ' keeps the last value, and a blank return quantity or an unticked line counts as 0.
                    _priorReturned(CInt(Val(prow.Cells("Col_IndexRow").Value))) _
                        = If(CBool(prow.Cells("Col_Check").Value), Val(Convert.ToString(prow.Cells("Col_ReurnQty").Value)), 0)
                Next
                ' Only type 1 selects sales mode; every other type value selects return mode.
                If Obj.InvoiceType = 1 Then
                    RB_SalesBills.Checked = True
                Else
                    RB_SalesBack.Checked = True
                    For i As Integer = 0 To gv_data.Rows.Count - 1 Step 1
                        If gv_data.Rows(i).Cells("Col_Check").Value = False Then

                        End If

                    Next

                End If
                ' The void button is only ever shown here, never hidden, so it keeps whatever
                ' visibility it already had when the conditions fail.
                If config.IsVisaEnabled Then
                    If Obj.PayTypeID = 3 Then
                        Btn_Void.Visible = True
                    End If
                End If
                ' The discount label is rewritten after SumTotal so that the invoice's stored
                ' discount is what shows, whatever SumTotal leaves in that label.
                Call SumTotal()
                Lbl_Discount.Text = Obj.TotalDiscount
                btn_DeleteInvoice.Visible = False
                ' With the retrieve permission and loaded rows, returns are offered and holding is
                ' blocked. Without the permission the return option is always hidden, but holding
                ' is still blocked whenever rows were loaded.
                If DtPermissions.Rows(0).Item("AllowRetrieve") Then
                    If gv_data.Rows.Count > 0 Then
                        RB_SalesBack.Visible = True
                        RB_SalesBack.Enabled = True
                        Btn_HoldInvoice.Enabled = False
                        IsNotClear = True
                    Else
                        RB_SalesBack.Visible = False
                        RB_SalesBack.Enabled = False
                        Btn_HoldInvoice.Enabled = True
                    End If
                Else
                    RB_SalesBack.Visible = False
                    RB_SalesBack.Enabled = False
                    If gv_data.Rows.Count > 0 Then
                        Btn_HoldInvoice.Enabled = False
                        IsNotClear = True
                    Else
                        Btn_HoldInvoice.Enabled = True
                    End If
                End If
                ' Set only after a confirmed selection; a cancelled search leaves the previous
                ' value.
                IsUpdate = True
            End If
            Txt_Barcode.Focus()


        Catch ex As Exception
            Log_Error(Me.Text, "Btn_SearchInvoice_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' When AllowOpenCash is set, the keypad value must equal the stored OpenCash value or the
    ''' drawer stays shut. When it is not set, the drawer opens with no prompt.
    ''' </summary>
    Private Sub Btn_Opendrawer_Click(sender As Object, e As EventArgs) Handles Btn_Opendrawer.Click

        If DtPermissions.Rows(0).Item("AllowOpenCash") Then
            Dim KeyPad As Frm_KeyPad = New Frm_KeyPad
            KeyPad.IsPass = True
            KeyPad.ShowDialog()
            ' Both sides are untyped, so the comparison is late-bound; a closed keypad returns
            ' whatever ReturnVlue holds and must still match.
            If DtPermissions.Rows(0).Item("OpenCash") = KeyPad.ReturnVlue Then
            Else
                Exit Sub
            End If
        End If

        OpenCashdrawer()
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Replaces every stored line of a hold: one delete by SInvoiceID, then one insert per table
    ''' row. A single BR object is reused, and each field is reassigned on every pass. SPrintNo,
    ''' ProductCost, ServicePer, OfferQty, OfferPrice and ReurnQty are always written as 0 rather
    ''' than taken from the table. An empty table leaves the hold with no lines. A missing column or
    ''' a failed insert throws out of the loop, and the rows inserted before it stay written.
    ''' </summary>
    Public Sub UpdateHoldDetails(holdID As Object, DtDetailsInvoice As Object)
        Dim Obj_BR_DetailsHold As New SELNOLOR.BR_DetailsHold
        Dim Obj_DA_DetailsHold As New DA_POS.DA_DetailsHold
        Obj_BR_DetailsHold.SInvoiceID = holdID
        Obj_DA_DetailsHold.Delete(Obj_BR_DetailsHold)
        For index As Integer = 0 To DtDetailsInvoice.Rows.Count - 1

            Obj_BR_DetailsHold.SInvoiceID = holdID
            Obj_BR_DetailsHold.SPrintNo = 0
            Obj_BR_DetailsHold.SBranchID = Frm_Login.BranchNumber
            Obj_BR_DetailsHold.ProductBarcode = DtDetailsInvoice.Rows(index).Item("ProductBarcode")
            Obj_BR_DetailsHold.Price = DtDetailsInvoice.Rows(index).Item("Price")
            Obj_BR_DetailsHold.Qty = DtDetailsInvoice.Rows(index).Item("Qty")
            Obj_BR_DetailsHold.ProductCost = 0
            Obj_BR_DetailsHold.DiscountPer = DtDetailsInvoice.Rows(index).Item("DiscountPer")
            Obj_BR_DetailsHold.DisVal = DtDetailsInvoice.Rows(index).Item("DisVal")
            Obj_BR_DetailsHold.TaxPer = DtDetailsInvoice.Rows(index).Item("TaxPer")
            Obj_BR_DetailsHold.TaxValue = DtDetailsInvoice.Rows(index).Item("TaxValue")
            Obj_BR_DetailsHold.serial = DtDetailsInvoice.Rows(index).Item("serial")
            Obj_BR_DetailsHold.PtoductsDesc = DtDetailsInvoice.Rows(index).Item("PtoductsDesc")
            Obj_BR_DetailsHold.ServicePer = 0
            Obj_BR_DetailsHold.GroupID = DtDetailsInvoice.Rows(index).Item("GroupID")
            Obj_BR_DetailsHold.SellPrice = DtDetailsInvoice.Rows(index).Item("SellPrice")
            Obj_BR_DetailsHold.Cost = DtDetailsInvoice.Rows(index).Item("Cost")
            Obj_BR_DetailsHold.IndexRow = DtDetailsInvoice.Rows(index).Item("IndexRow")
            Obj_BR_DetailsHold.OfferQty = 0
            Obj_BR_DetailsHold.OfferPrice = 0
            Obj_BR_DetailsHold.Total = DtDetailsInvoice.Rows(index).Item("Total")
            Obj_BR_DetailsHold.ReurnQty = 0
            Obj_DA_DetailsHold.Insert(Obj_BR_DetailsHold)
        Next
    End Sub


    ''' <summary>
    ''' Picks the restaurant dialog when ReceivedInInvoice is non-zero, otherwise the plain hold
    ''' dialog. In either path, grid rows plus a loaded holdID update that hold in place. Rows with
    ''' no holdID create a new hold. An empty grid opens the dialog in recall mode.
    ''' </summary>
    Private Sub Btn_HoldInvoice_Click(sender As Object, e As EventArgs) Handles Btn_HoldInvoice.Click
        ' The previous-day register was left open: an open table may not be held again.
        If _settleStale AndAlso gv_data.Rows.Count > 0 Then
            MessageBox.Show(Me, UiText.T("صندوق اليوم السابق لم يُقفل: أنهِ هذه الطاولة بالدفع أو احذف فاتورتها، لا يمكن تعليقها من جديد."), UiText.T("الصندوق"),
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation,
                            MessageBoxDefaultButton.Button1, UiText.MsgRtl)
            Exit Sub
        End If
        Dim Obj_BR_HoldInvoice As New SELNOLOR.BR_HoldInvoice
        Dim Obj_DA_HoldInvoice As New DA_POS.DA_HoldInvoice
        ' Totals are hidden on both this form and the customer display before any hold or recall
        ' path runs.
        TotalAndChangeVisible(False)
        Obj_Frm_CustomerDisplay.TotalAndChangeVisible(False, lbl_TxtTotal.Text, lbl_ValTotal.Text, lbl_TxtChange.Text, lbl_ValChange.Text)
        Dim DtProgramSettings As DataTable
        Dim DA_ProgramSettings As New DA_POS.DA_ProgramSettings

        ' Settings are re-read on every click, so a changed setting takes effect without reopening
        ' the form.
        DtProgramSettings = DA_ProgramSettings.SelectAll(1)

        ' A DBNull setting counts as 0. IIf evaluates both branches, so Selectby runs twice.
        If IIf(IsDBNull(Selectby(DtProgramSettings, ProgramSettings.ReceivedInInvoice)) = True, 0, Selectby(DtProgramSettings, ProgramSettings.ReceivedInInvoice)) <> 0 Then
            If gv_data.Rows.Count > 0 Then
                Dim OBJ As New Frm_HoldInvoiceRestaurantsNew
                ' Any value other than "-1" is the ID of the hold recalled earlier through this
                ' button.
                If holdID <> "-1" Then
                    gv_data.Refresh()
                    gv_data.RefreshEdit()

                    ' The cast requires the grid to be bound directly to a DataTable.
                    ' AcceptChanges marks its rows unchanged before they are written back.
                    Dim heldLines As DataTable = gv_data.DataSource
                    heldLines.AcceptChanges()
                    Obj_BR_HoldInvoice.ID = holdID
                    Obj_BR_HoldInvoice.HoldStatus = True
                    Obj_BR_HoldInvoice.Total = lbl_Total.Text
                    Obj_BR_HoldInvoice.StoreID = PublicFunctions.ToInt(Cmb_Warehouse.SelectedValue, 0)
                    Obj_BR_HoldInvoice.CustomerID = PublicFunctions.ToInt(Cmb_Customers.SelectedValue, 0)
                    ' The header is updated before the lines are replaced. IsHoldUsed is true only
                    ' while IsClear runs. Resetting holdID to "-1" makes the next hold create a
                    ' new record.
                    Obj_DA_HoldInvoice.Update(Obj_BR_HoldInvoice)
                    UpdateHoldDetails(holdID, heldLines)
                    KitchenTicket.AfterHold(holdID, False)
                    IsHoldUsed = True
                    IsClear()
                    IsHoldUsed = False
                    holdID = "-1"
                    Txt_Barcode.Focus()
                    Exit Sub
                Else
                    OBJ.IsUsed = False
                    OBJ.DtDetailsInvoice = gv_data.DataSource
                    OBJ.Total = lbl_Total.Text
                    OBJ.StoreID = PublicFunctions.ToInt(Cmb_Warehouse.SelectedValue, 0)
                    OBJ.CustomerID = PublicFunctions.ToInt(Cmb_Customers.SelectedValue, 0)
                    ' A DBNull AutoHold setting becomes False.
                    OBJ.AutoHold = IIf(IsDBNull(Selectby(DtProgramSettings, ProgramSettings.AutoHold)) = True, False, Selectby(DtProgramSettings, ProgramSettings.AutoHold))
                    OBJ.ShowDialog()
                    If OBJ.DialogResult = Windows.Forms.DialogResult.OK Then
                        ' The dialog reports whether the chosen table was free, and that is passed
                        ' to the kitchen ticket. The plain path below always passes True.
                        KitchenTicket.AfterHold(OBJ.PrintTablID, OBJ.TableWasFree)
                        IsClear()
                        Toast.Success(Me, UiText.T("عُلّقت الفاتورة على ") & OBJ.PrintTablID)
                    End If
                End If
            Else
                ' Recall mode: the returned table becomes the grid source as-is. Customer and
                ' warehouse come from the hold header, and Rows(0) throws if that header is
                ' missing. An empty recalled table leaves the form unchanged.
                Dim obj As New Frm_HoldInvoiceRestaurantsNew
                obj.IsUsed = True
                obj.ShowDialog()
                If obj.DialogResult = Windows.Forms.DialogResult.OK Then
                    If obj.DtHold.Rows.Count > 0 Then
                        Dim Dt_Hold As DataTable = obj.DtHold
                        gv_data.DataSource = Dt_Hold
                        holdID = obj.HoldID
                        Obj_BR_HoldInvoice = New SELNOLOR.BR_HoldInvoice
                        Obj_BR_HoldInvoice.ID = holdID
                        Obj_DA_HoldInvoice = New DA_POS.DA_HoldInvoice
                        Dim Dt As DataTable = Obj_DA_HoldInvoice.SelectByID(Obj_BR_HoldInvoice)
                        Cmb_Customers.SelectedValue = Dt.Rows(0).Item("CustomerID")
                        Cmb_Warehouse.SelectedValue = Dt.Rows(0).Item("StoreID")
                        Call SumTotal()
                        ' Runs after SumTotal, so the recalled hold's totals are already on the
                        ' form.
                        PrintRecalledHold(holdID)
                    End If
                End If
            End If
            ' The restaurant path always exits here, so the code below runs only when
            ' ReceivedInInvoice is 0 or DBNull.
            Txt_Barcode.Focus()
            Exit Sub
        End If


        ' Same three cases as the restaurant path, but with the plain hold form.
        If gv_data.Rows.Count > 0 Then
            Dim OBJ As New Frm_HoldInvoice
            If holdID <> "-1" Then
                gv_data.Refresh()
                gv_data.RefreshEdit()

                Dim heldLines As DataTable = gv_data.DataSource
                heldLines.AcceptChanges()
                Obj_BR_HoldInvoice.ID = holdID
                Obj_BR_HoldInvoice.HoldStatus = True
                Obj_BR_HoldInvoice.Total = lbl_Total.Text
                Obj_BR_HoldInvoice.StoreID = PublicFunctions.ToInt(Cmb_Warehouse.SelectedValue, 0)
                Obj_BR_HoldInvoice.CustomerID = PublicFunctions.ToInt(Cmb_Customers.SelectedValue, 0)
                Obj_DA_HoldInvoice.Update(Obj_BR_HoldInvoice)
                UpdateHoldDetails(holdID, heldLines)
                KitchenTicket.AfterHold(holdID, False)
                IsHoldUsed = True
                IsClear()
                IsHoldUsed = False
                holdID = "-1"
                Txt_Barcode.Focus()
                Exit Sub
            End If
            OBJ.IsUsed = False
            OBJ.DtDetailsInvoice = gv_data.DataSource
            OBJ.Total = lbl_Total.Text
            OBJ.StoreID = PublicFunctions.ToInt(Cmb_Warehouse.SelectedValue, 0)
            OBJ.CustomerID = PublicFunctions.ToInt(Cmb_Customers.SelectedValue, 0)
            OBJ.AutoHold = IIf(IsDBNull(Selectby(DtProgramSettings, ProgramSettings.AutoHold)) = True, False, Selectby(DtProgramSettings, ProgramSettings.AutoHold))
            ' Holds without showing the form, and DialogResult is read afterwards. The kitchen
            ' ticket is sent only on OK.
            OBJ.HoldWithoutWindow(Me)
            If OBJ.DialogResult = Windows.Forms.DialogResult.OK Then
                KitchenTicket.AfterHold(OBJ.PrintTablID, True)
                IsClear()
                Toast.Success(Me, UiText.T("عُلّقت الفاتورة: ") & OBJ.PrintTablID)
            End If
        Else
            ' Recall mode shown as a fitted dialog; the recalled lines are loaded the same way as
            ' in the restaurant path.
            Dim OBJ As New Frm_HoldInvoice
            OBJ.IsUsed = True
            ScreenChrome.ShowDialogFit(OBJ, Me)

            If OBJ.DialogResult = Windows.Forms.DialogResult.OK Then
                If OBJ.DtHold.Rows.Count > 0 Then
                    Dim Dt_Hold As DataTable = OBJ.DtHold
                    gv_data.DataSource = Dt_Hold
                    holdID = OBJ.HoldID
                    Obj_BR_HoldInvoice = New SELNOLOR.BR_HoldInvoice
                    Obj_BR_HoldInvoice.ID = holdID
                    Obj_DA_HoldInvoice = New DA_POS.DA_HoldInvoice
                    Dim Dt As DataTable = Obj_DA_HoldInvoice.SelectByID(Obj_BR_HoldInvoice)
                    Cmb_Customers.SelectedValue = Dt.Rows(0).Item("CustomerID")
                    Cmb_Warehouse.SelectedValue = Dt.Rows(0).Item("StoreID")
                    Call SumTotal()
                    PrintRecalledHold(holdID)
                End If
            End If
        End If

        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Runs only when the grid has rows. The invoice number shown must differ from GetMaxID; an
    ''' equal value is reported as nothing to delete.
    ''' </summary>
    Private Sub btn_DeleteInvoice_Click(sender As Object, e As EventArgs) Handles btn_DeleteInvoice.Click
        If gv_data.Rows.Count > 0 Then
            Obj_BR_MasterInvoice = New SELNOLOR.BR_MasterInvoice
            Obj_DA_MasterInvoice = New DA_POS.DA_MasterInvoice
            Try
                If Lbl_InvoiceNo.Text <> Obj_DA_MasterInvoice.GetMaxID Then
                    If MessageBox.Show(MessageHandler.ResManager.GetString("SureOfTheDelete"), MessageHandler.ResManager.GetString("ConfirmDeletion"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        ' A label that is not a number gives ID 0, which is what gets deleted and
                        ' reversed.
                        Obj_BR_MasterInvoice.InvoiceID = PublicFunctions.ToInt(Lbl_InvoiceNo.Text, 0)
                        Obj_DA_MasterInvoice.Delete(Obj_BR_MasterInvoice)
                        ' The ledger reversal follows the invoice delete, and the external
                        ' transaction is removed only when external posting is in use. An
                        ' exception in any step skips the later steps and is shown through
                        ' ShowError.
                        AccountingPosting.ReverseSource("SALE", Obj_BR_MasterInvoice.InvoiceID, Frm_Login.BranchNumber)
                        If AccountingPosting.UseExternal() Then DeleteTransaction()
                        lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                        Dim OBJ As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("DeleteDone"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                        OBJ.ShowDialog()
                        IsClear()
                    End If

                Else
                    lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                    ErrorControls.SetError(Txt_Barcode, MessageHandler.ResManager.GetString("NoDataForDelete"))
                    Dim OBJ As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                    OBJ.ShowDialog()
                End If
                Txt_Barcode.Focus()

            Catch ex As Exception
                ShowError(Me.Text, "btn_DeleteInvoice_Click", ex, UiText.T("حذف الفاتورة"))
            End Try
        End If
    End Sub

End Class
