' Collects the dispatch items of several orders into one grid, shows it for a countdown, then
' closes itself. On load, each order number in Lis is passed to ClsDelivery, and rows are merged
' by barcode. Timer1 starts only after the grid is filled; Cancel closes early.
Imports DA_POS

Public Class Frm_RememberDispatch
    ''' <summary>
    ''' Must be set before the form loads, because Load reads its count.
    ''' </summary>
    Public Property Lis As List(Of Integer)

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Val reads the label text as a number, so "5" becomes 4 after one tick.
        lbl_Time.Text = Val(lbl_Time.Text) - 1
        If Val(lbl_Time.Text) <= 0 Then
            Timer1.Enabled = False
            Me.Close()
        End If
    End Sub

    Private Sub Frm_RememberDispatch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For orderIndex = 0 To Lis.Count - 1
            Dim delivery = New ClsDelivery
            With delivery
                Dim dispatchItems As DataTable = .Get_DispatchItemsByOrderNo(Lis(orderIndex))
                For count = 0 To dispatchItems.Rows.Count - 1
                    ' Items whose barcode lookup returns False are left out of the grid.
                    Dim GetItemDetails As Boolean = .Get_ItemsByBarcodeNo(dispatchItems.Rows(count)!ProductBarcode)
                    If GetItemDetails Then
                        For tmpCounter = 0 To Gv_Remember.Rows.Count - 1
                            If dispatchItems.Rows(count)!ProductBarcode = Gv_Remember.Rows(tmpCounter).Cells("Col_Barcode").Value Then
                                ' A repeated barcode adds one to the matching row's Col_ID1
                                ' instead of adding a row.
                                Gv_Remember.Rows(tmpCounter).Cells("Col_ID1").Value = Gv_Remember.Rows(tmpCounter).Cells("Col_ID1").Value + 1
                                ' Jumps past the Add, so a matched barcode never gets a second
                                ' row.
                                GoTo 22
                            End If
                        Next
                        Gv_Remember.Rows.Add(dispatchItems.Rows(count)!ProductBarcode, dispatchItems.Rows(count)!ID, dispatchItems.Rows(count)!ItemName)
22:
                        ' At least one row exists here, since a match was found or a row was just
                        ' added.
                        Gv_Remember.Rows(0).Selected = False
                    End If
                Next
            End With
        Next
        Timer1.Enabled = True
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Timer1.Enabled = False
        Me.Close()
    End Sub
End Class
