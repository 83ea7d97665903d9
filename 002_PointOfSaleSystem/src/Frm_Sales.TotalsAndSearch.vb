' Part of the sales form that totals the invoice grid, filters key presses in numeric text boxes,
' reloads a saved invoice for viewing or return, and rewrites the details of a held invoice.
' SumTotal reads each grid row, applies any live quantity offer from DtOffer, and sums totals and
' tax. It either adds up row discounts or spreads an invoice discount held in Lbl_Discount over
' the rows, then formats the labels and may refresh the customer display. The invoice search
' button loads an invoice through Search, sets the header controls and discount, then calls
' SumTotal. Lbl_Discount is both input and output of SumTotal, so its text must be set before each
' call.
Imports System.Math

Partial Public Class Frm_Sales
    Inherits PointOfSale_System.Frm_Design

#Region " Declarations "


#End Region

    ''' <summary>
    ''' Recomputes the count, discount, tax and total labels from the grid. The discount already
    ''' shown picks the mode. Above zero, it is an invoice-level discount spread over the rows. At
    ''' zero or below, each row's Col_DisVal is added onto it.
    ''' </summary>
    Sub SumTotal()

        Lbl_ProductsNo.Text = gv_data.Rows.Count()
        Dim xTotal As Double = 0
        Dim xVatTotal As Double = 0
        Dim xInvoiceDiscount As Double = CDbl(Lbl_Discount.Text)

        For x = 0 To gv_data.Rows.Count() - 1

            If DtOffer.Rows.Count > 0 Then
                ' Doubling single quotes keeps a barcode containing ' from breaking the DataTable
                ' filter expression.
                Dim DtTemp As DataRow() = DtOffer.Select("Barcode='" & gv_data.Rows(x).Cells("Col_Barcode").Value.ToString().Replace("'", "''") & "'")
                If DtTemp.Length > 0 Then
                    If DtTemp(0)("IsActive") = True Then
                        ' The offer applies while its end date, combined with the end time by
                        ' AtTimeOfDay, is not yet past.
                        If AtTimeOfDay(Convert.ToDateTime(DtTemp(0)("OfferEndDate")), DtTemp(0)("OfferEndTime")) >= Now Then
                            ' Quantity offer, using only the first matching offer row. Full
                            ' bundles of OfferQuantity are charged OfferPrice each and the
                            ' remainder is charged the normal price. With qty 7, OfferQuantity 3,
                            ' OfferPrice 10 and SellPrice 4: remainderQty = 1, bundledQty = 6, and the total is
                            ' 6/3*10 + 1*4 = 24. OfferQuantity must not be zero.
                            Dim remainderQty As Double = gv_data.Rows(x).Cells("Col_Qty").Value Mod DtTemp(0)("OfferQuantity")
                            Dim bundledQty As Double = gv_data.Rows(x).Cells("Col_Qty").Value - remainderQty

                            Dim remainderTotal As Double = remainderQty * gv_data.Rows(x).Cells("Col_SellPrice").Value
                            Dim bundledTotal As Double = (bundledQty / DtTemp(0)("OfferQuantity")) * DtTemp(0)("OfferPrice")

                            gv_data.Rows(x).Cells("Col_Total").Value = bundledTotal + remainderTotal
                        End If
                    End If
                End If
            End If

            If xInvoiceDiscount <= 0 Then
                ' This runs only in row-discount mode. Lbl_Discount ends as its starting value
                ' plus every row's Col_DisVal, rounded to the currency digits. With a start of 0
                ' and rows of 2 and 3.5, it reads 5.5.
                Lbl_Discount.Text = Math.Round(CDbl(Lbl_Discount.Text) + gv_data.Rows(x).Cells("Col_DisVal").Value, VarCurrencyDecimalDigit)
            End If

            ' A sales bill counts every row. A return counts only rows ticked in Col_Check, so
            ' unticked lines drop out of both total and tax.
            If RB_SalesBills.Checked = True Then
                xTotal = xTotal + gv_data.Rows(x).Cells("Col_Total").Value
                xVatTotal = xVatTotal + gv_data.Rows(x).Cells("Col_TaxValue").Value

            ElseIf RB_SalesBack.Checked = True And gv_data.Rows(x).Cells("Col_Check").Value = True Then
                xTotal = xTotal + gv_data.Rows(x).Cells("Col_Total").Value
                xVatTotal = xVatTotal + gv_data.Rows(x).Cells("Col_TaxValue").Value

            End If

            Try

            Catch ex As Exception
            End Try

        Next

        ' The xTotal > 0 guard avoids dividing by zero when no rows were counted. This pass walks
        ' every row, ticked or not.
        If xInvoiceDiscount > 0 AndAlso xTotal > 0 Then
            For x = 0 To gv_data.Rows.Count() - 1
                ' Spreads the invoice discount over the rows by each row's share of the
                ' pre-discount total of this run (xTotal). With Total 100, Discount 10 and a
                ' row of 45, the row gets 10/100*45 = 4.5.
                gv_data.Rows(x).Cells("Col_DisVal").Value = (xInvoiceDiscount / xTotal) * gv_data.Rows(x).Cells("Col_Total").Value
                ' Stores the percent field as DisVal/100, the inverse of UpdateHoldDetails, which
                ' rebuilds DisVal as DiscountPer*100.
                gv_data.Rows(x).Cells("Col_DiscountPer").Value = gv_data.Rows(x).Cells("Col_DisVal").Value / 100
            Next
        End If

        If gv_data.Rows.Count = 0 Then
            Lbl_Discount.Text = 0
        End If

        Lbl_Total.Text = xTotal
        ' Net total is the counted total minus the discount label. With xTotal 120 and discount 10
        ' this gives 110, shown as 110.00 with two currency digits.
        Lbl_Total.Text = Val(Lbl_Total.Text) - Val(Lbl_Discount.Text)

        Lbl_Tax.Text = xVatTotal
        Lbl_Tax.Text = Val(Lbl_Tax.Text)

        Lbl_Discount.Text = Val(Lbl_Discount.Text).ToString("f" & VarCurrencyDecimalDigit)
        ' The tax label is the summed Col_TaxValue divided by 100, so a sum of 1500 shows as 15.00
        ' with two digits.
        Lbl_Tax.Text = (Val(Lbl_Tax.Text) / 100).ToString("f" & VarCurrencyDecimalDigit)
        Lbl_Total.Text = Val(Lbl_Total.Text).ToString("f" & VarCurrencyDecimalDigit)

        If DisplayActive = True Then
            ' CType yields Nothing when the grid has no source, which the next check covers.
            ' AcceptChanges commits pending row edits before the table goes to the customer
            ' display.
            Dim DtDisplay = CType(gv_data.DataSource, DataTable)
            If DtDisplay IsNot Nothing Then
                DtDisplay.AcceptChanges()
            End If
            Obj_Frm_CustomerDisplay.FillDataCustomerDisplay(DtDisplay, 0, Lbl_ProductsNo.Text, Lbl_Discount.Text, Lbl_Tax.Text, Lbl_Total.Text)

        End If

    End Sub


    ''' <summary>
    ''' A key passes only if its code is above Min and at most Max, and backspace (8) is always
    ''' allowed. Number leaves digits 0 to 9 (48 to 57). Dob starts at '-' (45), so '-' itself is
    ''' blocked but '.', '/' and digits pass. Srt returns before any check.
    ''' </summary>
    Public Sub numeric_(ByVal txt As TextBox, ByVal e As KeyPressEventArgs, Optional ByVal Type As ValidType = ValidType.Number)
        Dim Min As Integer
        Dim Max As Integer

        Select Case Type
            Case ValidType.Number
                Min = 47
                Max = Asc("9")
            Case ValidType.Srt
                Exit Sub
            Case ValidType.Dob
                Min = Asc("-")
                Max = Asc("9")
        End Select
        ' Once the text already has a decimal point, Dob falls back to the digit range, so a
        ' second '.' is refused.
        If Min = Asc("-") Then
            If txt.Text.Contains(".") Then
                Min = 47
            End If
        End If
        Dim keyChar As Short = Asc(e.KeyChar)
        If keyChar = 8 Then
            keyChar = 8
        Else
            If keyChar <= Min Or keyChar > Max Then keyChar = 0
            If keyChar = 0 Then e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Loads the given invoice's detail rows into the grid and hides the totals and change area. If
    ''' loading throws, the error is logged and the grid keeps its previous source object.
    ''' </summary>
    Sub Search(ByVal InvoiceNo)
        Obj_BR_DetailsInvoice = New SELNOLOR.BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_POS.DA_DetailsInvoice
        Try

            Obj_BR_DetailsInvoice.SInvoiceID = InvoiceNo
            Dim DT As DataTable = Obj_DA_DetailsInvoice.SelectBySInvoiceID(Obj_BR_DetailsInvoice)
            gv_data.AutoGenerateColumns = False
            gv_data.DataSource = DT
            TotalAndChangeVisible(False)
        Catch ex As Exception
            Log_Error(Text, "Search", ex)
        End Try
    End Sub

    Private Sub Btn_SearchInvoice_Click(sender As Object, e As EventArgs) Handles Btn_SearchInvoice.Click
        Try
            Dim Obj As Frm_SearchInvoice = New Frm_SearchInvoice
            Obj.ShowDialog()
            If Obj.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim PrevSource As Object = gv_data.DataSource
                ' If the grid source is still the same object as before, Search failed, so the
                ' header is left untouched.
                Search(CStr(Obj.InvoiceID).Trim())
                If gv_data.DataSource Is PrevSource Then
                    Txt_Barcode.Focus()
                    Exit Sub
                End If
                Cmb_PointNo.SelectedValue = Obj.PointNo
                Cmb_Customers.SelectedValue = Obj.CustomerID
                Cmb_Users.SelectedValue = Obj.UserID
                Cmb_Branch.SelectedValue = Obj.BranchID
                Cmb_Warehouse.SelectedValue = Obj.StoreID
                Cmb_CurrancyID.SelectedValue = Obj.CurrancyID
                Dtp_Date.Value = Obj.InvoiceDate
                Lbl_InvoiceNo.Text = Obj.InvoiceID
                ' The saved discount is placed in the label before SumTotal so it is treated as an
                ' invoice-level discount and spread over the rows.
                Lbl_Discount.Text = Obj.TotalDiscount

                PosTypeID = Obj.TypeID
                PosVoID = Obj.VoID

                ' InvoiceType 1 opens as a sales bill. Any other value opens in return mode, where
                ' SumTotal counts only ticked rows.
                If Obj.InvoiceType = 1 Then
                    RB_SalesBills.Checked = True
                Else
                    RB_SalesBack.Checked = True
                    For x = 0 To gv_data.Rows.Count() - 1
                        If gv_data.Rows(x).Cells("Col_Check").Value = False Then
                        End If
                    Next

                End If


                SumTotal()

                ' Writes the stored discount back over the text SumTotal formatted.
                Lbl_Discount.Text = Obj.TotalDiscount

                btn_DeleteInvoice.Visible = False
                ' Return mode is offered only with the AllowRetrieve permission and a non-empty
                ' grid. Any loaded rows also disable holding the invoice.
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

                IsUpdate = True

            End If
            Txt_Barcode.Focus()

        Catch ex As Exception
            Log_Error(Text, "Btn_addProducts_Click", ex)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Toggles the shortcut panel, moving the button beside it or back and flipping its caption
        ' between + and -.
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
        ' With AllowOpenCash set, the drawer opens only if the keypad entry equals the stored
        ' OpenCash value. Without it, the drawer opens with no prompt.
        If DtPermissions.Rows(0).Item("AllowOpenCash") Then
            Dim Obj_Keypad As New Frm_KeyPad
            Obj_Keypad.IsPass = True
            Obj_Keypad.ShowDialog()
            If DtPermissions.Rows(0).Item("OpenCash") <> Obj_Keypad.ReturnVlue Then Exit Sub
        End If

        OpenCashdrawer()
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Replaces a hold's details by deleting every existing row for holdID, then inserting one row
    ''' per row of DtDetailsInvoice. Both parameters are late-bound, so the table must expose these
    ''' columns or access fails at run time. An empty table leaves the hold with no details.
    ''' </summary>
    Sub UpdateHoldDetails(ByVal holdID As Object, ByVal DtDetailsInvoice As Object)

        Dim ObjPOS As New SELNOLOR.BR_DetailsHold
        Dim DA_Pos As New DA_POS.DA_DetailsHold
        ObjPOS.SInvoiceID = holdID
        DA_Pos.Delete(ObjPOS)

        ' One BR_DetailsHold object is reused for every insert. Every field is assigned on each
        ' pass, so no value carries over from the previous row.
        For i As Integer = 0 To DtDetailsInvoice.Rows.Count - 1
            ObjPOS.SInvoiceID = holdID
            ObjPOS.SPrintNo = 0
            ObjPOS.SBranchID = Frm_Login.BranchNumber
            ObjPOS.ProductBarcode = DtDetailsInvoice.Rows(i).Item("ProductBarcode")
            ObjPOS.Price = DtDetailsInvoice.Rows(i).Item("Price")
            ObjPOS.Qty = DtDetailsInvoice.Rows(i).Item("Qty")
            ObjPOS.ProductCost = 0
            ObjPOS.DiscountPer = DtDetailsInvoice.Rows(i).Item("DiscountPer")
            ObjPOS.DisVal = DtDetailsInvoice.Rows(i).Item("DiscountPer") * 100
            ObjPOS.TaxPer = DtDetailsInvoice.Rows(i).Item("TaxPer")
            ObjPOS.TaxValue = DtDetailsInvoice.Rows(i).Item("TaxValue")
            ObjPOS.serial = DtDetailsInvoice.Rows(i).Item("serial")
            ObjPOS.PtoductsDesc = DtDetailsInvoice.Rows(i).Item("PtoductsDesc")
            ObjPOS.ServicePer = 0
            ObjPOS.GroupID = DtDetailsInvoice.Rows(i).Item("GroupID")
            ObjPOS.SellPrice = DtDetailsInvoice.Rows(i).Item("SellPrice")
            ObjPOS.Cost = DtDetailsInvoice.Rows(i).Item("Cost")
            ObjPOS.IndexRow = DtDetailsInvoice.Rows(i).Item("IndexRow")

            ' Offer and return quantities are not carried into the hold. Like ProductCost,
            ' ServicePer and SPrintNo, they are stored as zero.
            ObjPOS.OfferQty = 0
            ObjPOS.OfferPrice = 0
            ObjPOS.Total = DtDetailsInvoice.Rows(i).Item("Total")
            ObjPOS.ReurnQty = 0
            DA_Pos.Insert(ObjPOS)
        Next
    End Sub

End Class
