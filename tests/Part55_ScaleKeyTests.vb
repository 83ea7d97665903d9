Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' Issue 55 item 2 (I1): an item made weighed on the item card with its proposed scale key sells its label's weight
' at the POS, through the program's own Frm_Products and Frm_SalesPOS against the SQL Server stand-in.
<Collection("Database")>
Public Class Part55_ScaleKeyTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("i55scalekey", _cs, Sub() SqlStandIn.Scalar(_cs, "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1"))
        Frm_Login.PointNo = CStr(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Points"))
        Frm_Login.ID = CInt(SqlStandIn.Scalar(_cs, "SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        GeneralApp.LookupCache.Clear()
    End Sub

    ' Olives at 6 ticked "صنف ميزان" and added: its label of 0.500 kg sells 0.5 (before: key 20, a plain 1).
    <Fact>
    Public Sub ItemMadeWithTheProposedKeySellsItsLabelsWeight()
        Call New DA_BeginCash().Insert(New BR_BeginCash With {.PointID = Frm_Login.PointNumber, .UserID = Frm_Login.SavedUserId, .OnDate = Date.Now, .CashValue = 100}, "SP_BeginCash")
        Dim code As String = Nothing, qty As Object = Nothing
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Products()
                    frm.Show()
                    Pump()
                    Ctl(frm, "Txt_ProductNameAr").Text = "Olives"
                    Ctl(frm, "Txt_ProductNameEn").Text = "Olives"
                    Ctl(frm, "Txt_SellPrice").Text = "6"
                    DirectCast(Ctl(frm, "CB_IsScale"), CheckBox).Checked = True
                    code = Ctl(frm, "Txt_ProductBarcode").Text
                    Invoke(frm, "Btn_Add_Click", Nothing, EventArgs.Empty)
                End Using
                Using pos As New Frm_SalesPOS()
                    pos.Show()
                    Pump()
                    Ctl(pos, "Txt_Barcode").Text = code & "005000"
                    Invoke(pos, "Txt_Barcode_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
                    qty = DirectCast(Ctl(pos, "gv_data"), DataGridView).Rows(0).Cells("Col_Qty").Value
                End Using
            End Sub)
        Assert.Equal(0.5, Val(qty))
    End Sub
End Class
