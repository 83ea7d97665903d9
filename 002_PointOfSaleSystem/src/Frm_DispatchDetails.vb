''' <summary>
''' Shows one order's dispatch details: the caller sets the order and customer properties before
''' showing the form, then Load fills the labels, binds the order's items and totals their prices.
''' </summary>
Public Class Frm_DispatchDetails
    Public Property OrderNo As Integer = 0
    Public Property Address As String = ""
    Public Property CustID As Integer = 0
    Public Property CustName As String = ""
    Public Property D_PhoneNo As String = ""
    Private Sub Frm_DispatchDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Appends to the label's designer text, so a label reading "Order" with OrderNo 42 becomes
        ' "Order #42".
        lbl_OrderNo.Text &= " #" & OrderNo
        lbl_DAddress.Text = Address
        lbl_CustomerName.Text = CustName
        lbl_Phone.Text = D_PhoneNo
        Dim DaClass As New DA_POS.ClsDelivery
        gv_Items.DataSource = DaClass.Get_DispatchItemsByOrderNo(OrderNo)
        Dim Total As Double = 0

        For I = 0 To gv_Items.Rows.Count - 1
            Dim hasItem = DaClass.Get_ItemsByBarcodeNo(gv_Items.Rows(i).Cells("Col_Item_Barcode").Value)
           
            ' Only rows whose barcode lookup returns true are copied into Gv_Remember as barcode,
            ' quantity and name.
            If hasItem Then
                Gv_Remember.Rows.Add(gv_Items.Rows(i).Cells("Col_Item_Barcode").Value, gv_Items.Rows(i).Cells("Col_qty").Value,
                                   gv_Items.Rows(i).Cells("Col_ItemNameD").Value)
                Gv_Remember.Rows(0).Selected = False
            End If
            ' Every row's price is added, whether or not the row was copied above.
            Total += gv_Items.Rows(i).Cells("Col_PriceD").Value
        Next

        ' Three decimals are always shown, so a total of 12.5 displays as "12.500".
        lbl_sum.Text = IIf(LanguageID = Languages.Arabic, UiText.T("المجموع "), "Total ") + "    " + Format$(Total, "0.000")
        If gv_Items.Rows.Count > 0 Then gv_Items.Rows(0).Selected = False
    End Sub
    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Frm As New Frm_DriversMap
        ' The map form gets the address as displayed, and ShowDialog blocks until that form
        ' closes.
        Frm.Address = lbl_DAddress.Text
        Frm.ShowDialog()
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
