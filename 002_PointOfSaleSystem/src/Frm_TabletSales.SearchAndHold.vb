' Handles the tablet sales screen's invoice search, held invoices, cash drawer and a few small
' panel toggles. Searching loads the chosen invoice's header into the combos and labels, reloads
' its lines through Search, recomputes totals with SumTotal, and then uses the AllowRetrieve
' permission to decide whether a return may be made. Holding works against the form-level holdID.
' When holdID is "-1", a filled grid is handed to a hold form and an empty grid opens the hold
' list so a held invoice can be recalled. Any other holdID overwrites that held invoice's header
' and lines and clears the screen, with UpdateHoldDetails as the shared step that replaces a
' hold's detail rows. Most handlers end by returning focus to the barcode box for the next scan.
Partial Public Class Frm_TabletSales
    Inherits PointOfSale_System.Frm_Design

    ''' <summary>
    ''' Opens the invoice search dialog modally. Everything below runs only when it closes with OK,
    ''' and the barcode box gets focus either way unless an exception is caught.
    ''' </summary>
    Private Sub Btn_SearchInvoice_Click(sender As Object, e As EventArgs) Handles Btn_SearchInvoice.Click
        Try
            Dim FRM As New Frm_SearchInvoice
            FRM.ShowDialog()
            If FRM.DialogResult = Windows.Forms.DialogResult.OK Then

                Cmb_PointNo.SelectedValue = FRM.PointNo
                Cmb_Customers.SelectedValue = FRM.CustomerID
                Cmb_Users.SelectedValue = FRM.UserID
                Cmb_Branch.SelectedValue = FRM.BranchID
                Cmb_Warehouse.SelectedValue = FRM.StoreID
                Cmb_CurrancyID.SelectedValue = FRM.CurrancyID
                Dtp_Date.Value = FRM.InvoiceDate

                ' The invoice number label also serves as the key passed to Search, trimmed, two
                ' lines below.
                Lbl_InvoiceNo.Text = FRM.InvoiceID
                Lbl_Discount.Text = FRM.TotalDiscount
                Search(Lbl_InvoiceNo.Text.Trim)
                ' InvoiceType 1 selects sales mode; any other value selects return mode.
                If FRM.InvoiceType = 1 Then
                    RB_SalesBills.Checked = True
                Else
                    RB_SalesBack.Checked = True
                    For i As Integer = 0 To gv_data.Rows.Count - 1
                        If gv_data.Rows(i).Cells("Col_Check").Value = False Then

                        End If
                    Next
                End If
                SumTotal()
                ' Set again after SumTotal, so the label ends on the invoice's stored total
                ' discount even if the recalculation wrote something else there.
                Lbl_Discount.Text = FRM.TotalDiscount
                ' Deletion is hidden for any invoice accepted from the search dialog.
                btn_DeleteInvoice.Visible = False

                ' Permissions are read from the first row only. With AllowRetrieve, a loaded
                ' invoice that has lines enables the return option and blocks holding. Without it,
                ' the return option is always hidden, and only holding depends on whether lines
                ' came back.
                If DtPermissions.Rows(0)("AllowRetrieve") Then

                    If gv_data.Rows.Count > 0 Then

                        RB_SalesBack.Visible = True
                        RB_SalesBack.Enabled = True
                        Btn_HoldInvoice.Enabled = False
                        ' IsNotClear is set only when lines were loaded, in both permission
                        ' branches.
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

                ' IsUpdate is set for every invoice accepted from the search dialog, whether or
                ' not any lines came back.
                IsUpdate = True
            End If
            Txt_Barcode.Focus()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_addProducts_Click", ex)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The button's own text is the toggle state: "+" shows the shortcut group and moves the
        ' button to x 104, while "-" hides it and moves the button back to x 3, both at y 10.
        If Button1.Text = "+" Then
            GB_ShortCut.Visible = True
            Button1.Location = New Point(104, 10)
            Button1.Text = "-"
        Else
            GB_ShortCut.Visible = False
            Button1.Location = New Point(3, 10)
            Button1.Text = "+"
        End If
        Txt_Barcode.Focus()
    End Sub
    Private Sub Btn_Opendrawer_Click(sender As Object, e As EventArgs) Handles Btn_Opendrawer.Click
        ' When AllowOpenCash is set, the drawer opens only if the keypad entry equals the OpenCash
        ' value; a mismatch leaves without opening or refocusing. When the flag is off, the drawer
        ' opens with no prompt.
        If DtPermissions.Rows(0)("AllowOpenCash") Then
            Dim FRM As New Frm_KeyPad
            FRM.ShowDialog()
            If DtPermissions.Rows(0)("OpenCash") <> FRM.ReturnVlue Then
                Exit Sub
            End If
        End If
        PublicFunctions.OpenCashdrawer()
        Txt_Barcode.Focus()
    End Sub
    ''' <summary>
    ''' Replaces all detail rows of a held invoice: rows for holdID are deleted first, then one row
    ''' is inserted per line of DtDetailsInvoice, so repeating the call with the same table yields
    ''' the same set rather than duplicates. An empty table leaves the hold with no lines. Both
    ''' parameters are untyped, so the table is accessed late-bound.
    ''' </summary>
    Public Sub UpdateHoldDetails(holdID, DtDetailsInvoice)
        Dim Obj_BR_DetailsHold As New SELNOLOR.BR_DetailsHold
        Dim Obj_DA_DetailsHold As New DA_POS.DA_DetailsHold
        Obj_BR_DetailsHold.SInvoiceID = holdID
        Obj_DA_DetailsHold.Delete(Obj_BR_DetailsHold)
        For i As Integer = 0 To DtDetailsInvoice.Rows.Count - 1
            ' One business object is reused for every insert, so each field is reassigned on every
            ' pass. Fields not taken from the row are fixed at zero: print number, product cost,
            ' service percent, offer quantity and price, and returned quantity.
            Obj_BR_DetailsHold.SInvoiceID = holdID
            Obj_BR_DetailsHold.SPrintNo = 0
            Obj_BR_DetailsHold.SBranchID = Frm_Login.BranchNumber
            Obj_BR_DetailsHold.ProductBarcode = DtDetailsInvoice.Rows(i).Item("ProductBarcode")
            Obj_BR_DetailsHold.Price = DtDetailsInvoice.Rows(i).Item("Price")
            Obj_BR_DetailsHold.Qty = DtDetailsInvoice.Rows(i).Item("Qty")
            Obj_BR_DetailsHold.ProductCost = 0.0
            Obj_BR_DetailsHold.DiscountPer = DtDetailsInvoice.Rows(i).Item("DiscountPer")
            ' DisVal is the row's DiscountPer times 100; for example, 0.05 gives 5.
            Obj_BR_DetailsHold.DisVal = DtDetailsInvoice.Rows(i).Item("DiscountPer") * 100
            Obj_BR_DetailsHold.TaxPer = DtDetailsInvoice.Rows(i).Item("TaxPer")
            Obj_BR_DetailsHold.TaxValue = DtDetailsInvoice.Rows(i).Item("TaxValue")
            Obj_BR_DetailsHold.serial = DtDetailsInvoice.Rows(i).Item("serial")
            Obj_BR_DetailsHold.PtoductsDesc = DtDetailsInvoice.Rows(i).Item("PtoductsDesc")
            Obj_BR_DetailsHold.ServicePer = 0.0
            Obj_BR_DetailsHold.GroupID = DtDetailsInvoice.Rows(i).Item("GroupID")
            Obj_BR_DetailsHold.SellPrice = DtDetailsInvoice.Rows(i).Item("SellPrice")
            Obj_BR_DetailsHold.Cost = DtDetailsInvoice.Rows(i).Item("Cost")
            Obj_BR_DetailsHold.IndexRow = DtDetailsInvoice.Rows(i).Item("IndexRow")
            Obj_BR_DetailsHold.OfferQty = 0.0
            Obj_BR_DetailsHold.OfferPrice = 0.0
            Obj_BR_DetailsHold.Total = DtDetailsInvoice.Rows(i).Item("Total")
            Obj_BR_DetailsHold.ReurnQty = 0.0
            Obj_DA_DetailsHold.Insert(Obj_BR_DetailsHold)
        Next
    End Sub
    ''' <summary>
    ''' A new hold is refused while an earlier one is still marked held: first the hold linked to
    ''' this point is checked, then the first hold row returned for the logged-in user.
    ''' </summary>
    Private Sub Btn_HoldInvoice_Click(sender As Object, e As EventArgs) Handles Btn_HoldInvoice.Click
        Dim Obj_BR_HoldInvoice As New SELNOLOR.BR_HoldInvoice
        Dim Obj_DA_HoldInvoice As New DA_POS.DA_HoldInvoice
        Dim pointHoldId As String = ""
        Dim Obj_BR_Points As New SELNOLOR.BR_Points
        Dim Obj_DA_Points As New DA_POS.DA_Points
        Obj_BR_Points.ID = Frm_Login.PointNumber
        Dim Points = Obj_DA_Points.SelectByID(Obj_BR_Points)
        If Points.Rows.Count > 0 Then
            ' Filled from the HoldID column of this point's record when that record exists.
            pointHoldId = Points.Rows(0)("HoldID")
        End If
        Obj_BR_HoldInvoice.ID = pointHoldId
        Dim DtHoldStatus As DataTable = Obj_DA_HoldInvoice.SelectByID(Obj_BR_HoldInvoice)
        If DtHoldStatus.Rows.Count > 0 Then
            If DtHoldStatus.Rows(0)("HoldStatus") = True Then
                Dim frm As New Frm_Message(MessageHandler.ResManager.GetString("NotPaidInvoice"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                frm.ShowDialog()
                Exit Sub
            End If
        End If
        Obj_BR_HoldInvoice.UserID = Frm_Login.ID
        Dim DtHoldStatus2 As DataTable = Obj_DA_HoldInvoice.SelectByUserID(Obj_BR_HoldInvoice)
        If DtHoldStatus2.Rows.Count > 0 Then
            If DtHoldStatus2.Rows(0)("HoldStatus") = True Then
                Dim frm As New Frm_Message(MessageHandler.ResManager.GetString("NotPaidInvoice"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                frm.ShowDialog()
                Exit Sub
            End If
        End If
        ' The total and change display is hidden before either hold path runs, including paths
        ' that exit early.
        TotalAndChangeVisible(False)
        Dim DA_ProgramSettings As New DA_POS.DA_ProgramSettings
        Dim DtProgramSettings As DataTable = DA_ProgramSettings.SelectAll(1)
        ' ReceivedInInvoice chooses the hold form: a null or zero setting uses Frm_HoldInvoice,
        ' and any other value uses Frm_HoldInvoiceRestaurants. In each branch, a filled grid saves
        ' a hold and an empty grid recalls one.
        If IIf(IsDBNull(PublicFunctions.Selectby(DtProgramSettings, ProgramSettings.ReceivedInInvoice)), 0, PublicFunctions.Selectby(DtProgramSettings, ProgramSettings.ReceivedInInvoice)) = 0 Then
            'visabile=0 like sale
            'visable=1 INTo Talble .. 

            If gv_data.Rows.Count > 0 Then
                Dim frm As New Frm_HoldInvoice
                ' A holdID other than "-1" means the grid shows a recalled hold, so it is written
                ' back in place. The header is marked held with the current total, warehouse and
                ' customer, the lines are replaced, the screen is cleared, and holdID is reset to
                ' "-1".
                If holdID <> "-1" Then

                    gv_data.Refresh()
                    gv_data.RefreshEdit()
                    ' The grid must be bound to a DataTable here, because TryCast yields Nothing
                    ' otherwise. AcceptChanges commits row states before the rows are copied to
                    ' the hold.
                    Dim DtDetailsInvoice As DataTable = TryCast(gv_data.DataSource, DataTable)
                    DtDetailsInvoice.AcceptChanges()
                    Obj_BR_HoldInvoice.ID = holdID
                    Obj_BR_HoldInvoice.HoldStatus = True
                    Obj_BR_HoldInvoice.Total = Lbl_Total.Text
                    Obj_BR_HoldInvoice.StoreID = Cmb_Warehouse.SelectedValue
                    Obj_BR_HoldInvoice.CustomerID = Cmb_Customers.SelectedValue
                    Obj_DA_HoldInvoice.Update(Obj_BR_HoldInvoice)
                    UpdateHoldDetails(holdID, DtDetailsInvoice)
                    ' IsHoldUsed is raised only around IsClear, so any hold-specific clearing
                    ' applies to this call alone.
                    IsHoldUsed = True
                    IsClear()
                    IsHoldUsed = False
                    holdID = "-1"
                    Txt_Barcode.Focus()
                    Exit Sub
                End If
                ' New hold: the grid data, total, warehouse, customer and the AutoHold setting
                ' (null read as False) go to the hold form, which saves without showing its
                ' window. On OK the hold is printed by its table ID and the screen is cleared.
                frm.IsUsed = False
                frm.DtDetailsInvoice = gv_data.DataSource
                frm.Total = Lbl_Total.Text
                frm.StoreID = Cmb_Warehouse.SelectedValue
                frm.CustomerID = Cmb_Customers.SelectedValue
                frm.AutoHold = IIf(IsDBNull(PublicFunctions.Selectby(DtProgramSettings, ProgramSettings.AutoHold)), False, PublicFunctions.Selectby(DtProgramSettings, ProgramSettings.AutoHold))
                frm.HoldWithoutWindow(Me)
                If frm.DialogResult = DialogResult.OK Then
                    PublicCls_Sales.PrintHoldInvoice(frm.PrintTablID)
                    IsClear()
                End If
            Else
                ' Empty grid: the hold form opens in recall mode. A non-empty DtHold becomes the
                ' grid source and its HoldID is kept, so the next press of this button takes the
                ' write-back path above.
                Dim frm As New Frm_HoldInvoice
                frm.IsUsed = True
                frm.ShowDialog()
                If frm.DialogResult = DialogResult.OK Then

                    If frm.DtHold.Rows.Count > 0 Then

                        Dim DtHold As DataTable = frm.DtHold
                        gv_data.DataSource = DtHold
                        holdID = frm.HoldID
                        Obj_BR_HoldInvoice = New SELNOLOR.BR_HoldInvoice
                        Obj_BR_HoldInvoice.ID = holdID
                        Obj_DA_HoldInvoice = New DA_POS.DA_HoldInvoice
                        ' Customer and warehouse are restored from the first row of the hold
                        ' header before totals are recomputed.
                        Dim DT As DataTable = Obj_DA_HoldInvoice.SelectByID(Obj_BR_HoldInvoice)
                        Cmb_Customers.SelectedValue = DT.Rows(0).Item("CustomerID")
                        Cmb_Warehouse.SelectedValue = DT.Rows(0).Item("StoreID")
                        SumTotal()
                    End If
                End If
            End If

        Else
            If gv_data.Rows.Count > 0 Then
                Dim frm As New Frm_HoldInvoiceRestaurants
                If holdID <> "-1" Then

                    gv_data.Refresh()
                    gv_data.RefreshEdit()
                    Dim DtDetailsInvoice As DataTable = TryCast(gv_data.DataSource, DataTable)
                    DtDetailsInvoice.AcceptChanges()
                    Obj_BR_HoldInvoice.ID = holdID
                    Obj_BR_HoldInvoice.HoldStatus = True
                    Obj_BR_HoldInvoice.Total = Lbl_Total.Text
                    Obj_BR_HoldInvoice.StoreID = Cmb_Warehouse.SelectedValue
                    Obj_BR_HoldInvoice.CustomerID = Cmb_Customers.SelectedValue
                    Obj_DA_HoldInvoice.Update(Obj_BR_HoldInvoice)
                    UpdateHoldDetails(holdID, DtDetailsInvoice)
                    IsHoldUsed = True
                    IsClear()
                    IsHoldUsed = False
                    holdID = "-1"
                    Txt_Barcode.Focus()
                    Exit Sub
                End If
                ' Same hand-off as the other form, but with Isbarber set and the dialog shown. On
                ' OK, UpdateStatus runs before clearing, and nothing is printed here.
                frm.Isbarber = True
                frm.IsUsed = False
                frm.DtDetailsInvoice = gv_data.DataSource
                frm.Total = Lbl_Total.Text
                frm.StoreID = Cmb_Warehouse.SelectedValue
                frm.CustomerID = Cmb_Customers.SelectedValue
                frm.AutoHold = IIf(IsDBNull(PublicFunctions.Selectby(DtProgramSettings, ProgramSettings.AutoHold)), False, PublicFunctions.Selectby(DtProgramSettings, ProgramSettings.AutoHold))
                frm.ShowDialog()
                If frm.DialogResult = DialogResult.OK Then
                    UpdateStatus()
                    IsClear()
                End If
            Else
                Dim frm As New Frm_HoldInvoiceRestaurants
                frm.IsUsed = True
                frm.ShowDialog()
                If frm.DialogResult = DialogResult.OK Then

                    If frm.DtHold.Rows.Count > 0 Then

                        Dim DtHold As DataTable = frm.DtHold
                        gv_data.DataSource = DtHold
                        holdID = frm.HoldID
                        Obj_BR_HoldInvoice = New SELNOLOR.BR_HoldInvoice
                        Obj_BR_HoldInvoice.ID = holdID
                        Obj_DA_HoldInvoice = New DA_POS.DA_HoldInvoice
                        Dim DT As DataTable = Obj_DA_HoldInvoice.SelectByID(Obj_BR_HoldInvoice)
                        Cmb_Customers.SelectedValue = DT.Rows(0).Item("CustomerID")
                        Cmb_Warehouse.SelectedValue = DT.Rows(0).Item("StoreID")
                        SumTotal()
                    End If
                End If
            End If
            ' This branch returns without refocusing the barcode box.
            Exit Sub
        End If
        Txt_Barcode.Focus()
    End Sub
    Private Sub btn_DeleteInvoice_Click(sender As Object, e As EventArgs) Handles btn_DeleteInvoice.Click
        ' Deletion needs loaded lines and is refused when the invoice number equals GetMaxID; any
        ' other number is deleted after a Yes confirmation.
        If gv_data.Rows.Count > 0 Then
            Obj_BR_MasterInvoice = New SELNOLOR.BR_MasterInvoice
            Obj_DA_MasterInvoice = New DA_POS.DA_MasterInvoice
            Try
                If Lbl_InvoiceNo.Text <> Obj_DA_MasterInvoice.GetMaxID() Then
                    If MessageBox.Show(MessageHandler.ResManager.GetString("SureOfTheDelete"), MessageHandler.ResManager.GetString("ConfirmDeletion"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Obj_BR_MasterInvoice.InvoiceID = Lbl_InvoiceNo.Text
                        Obj_DA_MasterInvoice.Delete(Obj_BR_MasterInvoice)
                        lbl_Error.ForeColor = Color.Green
                        lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                        Dim frm As New Frm_Message(MessageHandler.ResManager.GetString("DeleteDone"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                        frm.ShowDialog()
                        IsClear()
                    End If
                Else
                    lbl_Error.ForeColor = Color.Green
                    lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                    ErrorControls.SetError(Txt_Barcode, MessageHandler.ResManager.GetString("NoDataForDelete"))
                    Dim frm As New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                    frm.ShowDialog()
                End If
                Txt_Barcode.Focus()
            Catch ex As Exception
                ' Any failure is logged and its message shown in red on the status label.
                PublicFunctions.Log_Error(Me.Text, "btn_DeleteInvoice_Click", ex)
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ex.Message
                Txt_Barcode.Focus()
            End Try
        End If
    End Sub
    Private Sub Btn_HideCalc_Click(sender As Object, e As EventArgs) Handles Btn_HideCalc.Click
        ' The calculator input and discount tick are cleared before the group is hidden, so it
        ' opens empty next time.
        txt_Calc.Text = ""
        Cb_Discount.Checked = False
        Gb_Calc.Visible = False
        Gb_Calc.Hide()
        Txt_Barcode.Focus()
    End Sub

End Class
