' Shows the line items of one invoice in a grid, colours them from the saved settings, and totals
' the amount and profit into labels. On load, the form applies the colours, then fills the grid
' for IDDetails through the data-access layer, working out each row's profit and marking returned
' rows. Only after that does it sum the grid into the labels.
Imports SELNOLOR
Imports DA_POS

Public Class Frm_InvoiceDetails
    Dim Obj_BR_MasterInvoice As BR_MasterInvoice
    Dim Obj_DA_MasterInvoice As DA_MasterInvoice
    Dim Obj_BR_DetailsInvoice As BR_DetailsInvoice
    Dim Obj_DA_DetailsInvoice As DA_DetailsInvoice
    ''' <summary>
    ''' These totals are fields that grow in the Load loop and are never reset, so summing the grid
    ''' a second time would add on top.
    ''' </summary>
    Dim SumTotal As Double = 0
    Dim SumProfit As Double = 0
    ''' <summary>
    ''' IDDetails must be set before the form is shown, because Load passes it straight to
    ''' SearchDetails.
    ''' </summary>
    Public Property IDDetails() As Integer = -1

    Public Sub FillColor()


        ' The setting text must convert to an Integer ARGB value, or this line throws.
        Label19.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Label19.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)

        gv_DetailsInvoice.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString())
        gv_DetailsInvoice.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString())
        gv_DetailsInvoice.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_DetailsInvoice.DefaultCellStyle.ForeColor = Color.Black

    End Sub

    Private Sub Frm_InvoiceDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        FillColor()
        Dim Frm1 As New Frm_SearchInvoice
        ' This must run before the loop below, so that the grid has rows and a filled Col_Profit
        ' to sum.
        SearchDetails(IDDetails)
        If gv_DetailsInvoice.Rows.Count > 0 Then
            lbl_SumProduct.Text = gv_DetailsInvoice.Rows.Count
            For i = 0 To gv_DetailsInvoice.Rows.Count - 1
                ' For example, rows with Tot 100 and 50 and profit 20 and 10 end with the labels
                ' showing 150 and 30.
                SumTotal += gv_DetailsInvoice.Rows(i).Cells("Col_Tot").Value
                lbl_SumTotal.Text = SumTotal
                SumProfit += gv_DetailsInvoice.Rows(i).Cells("Col_Profit").Value
                lbl_SumProfit.Text = SumProfit
            Next
        End If

    End Sub
    Public Sub SearchDetails(ByVal InvoiceNo As Object)

        Obj_BR_DetailsInvoice = New BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_DetailsInvoice
        Try
            Obj_BR_DetailsInvoice.SInvoiceID = InvoiceNo
            Dim dt_Details As DataTable = Obj_DA_DetailsInvoice.SelectBySInvoiceID(Obj_BR_DetailsInvoice)


            ' Only the designer's columns show, so Col_Profit and Col_ProfitPer are filled in here
            ' after binding.
            gv_DetailsInvoice.AutoGenerateColumns = False
            gv_DetailsInvoice.DataSource = dt_Details

            For i = 0 To gv_DetailsInvoice.Rows.Count - 1
                ' Profit is Tot minus Cost times Qty, and Val reads a blank cell as 0. For
                ' example, Tot 50, Cost 8 and Qty 5 give 10.
                gv_DetailsInvoice.Rows(i).Cells("Col_Profit").Value = (Val(gv_DetailsInvoice.Rows(i).Cells("Col_Tot").Value) - (Val(gv_DetailsInvoice.Rows(i).Cells("Col_Cost").Value) * Val(gv_DetailsInvoice.Rows(i).Cells("Col_Qty").Value)))
                ' ProfitPer is the profit as a percent of the cost, as SelectBySInvoiceID gives it, so cost 8
                ' and qty 5 with profit 10 shows as 25. No cost shows 0.
                gv_DetailsInvoice.Rows(i).Cells("Col_ProfitPer").Value = SafePercent(Val(gv_DetailsInvoice.Rows(i).Cells("Col_Profit").Value), Val(gv_DetailsInvoice.Rows(i).Cells("Col_Cost").Value) * Val(gv_DetailsInvoice.Rows(i).Cells("Col_Qty").Value))
                ' Rows flagged as returns are drawn in red.
                If gv_DetailsInvoice.Rows(i).Cells("IsReturnCheck").Value Then

                    gv_DetailsInvoice.Rows(i).DefaultCellStyle.ForeColor = Color.Red
                End If
            Next

        Catch ex As Exception
            ' On failure, the error is logged under the form title and Load still goes on to sum
            ' whatever rows are bound.
            PublicFunctions.Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Close()
    End Sub
End Class
