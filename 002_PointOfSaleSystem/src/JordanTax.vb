''' <summary>
''' The sale screens' "send to tax" button: builds the saved invoice's UBL XML (written to
''' TaxSubmissionStore.TaxFileFolder by TransferInvoiceToTax) and sends it to the tax system.
''' </summary>
Public Class JordanTax

    ''' <summary>
    ''' Sends the saved invoice invoiceNo as a new invoice for company compId and branch branchId,
    ''' and tells the user the result. True when the tax system accepted it.
    ''' </summary>
    Public Function SaveUBLXml(invoiceNo As String, compId As Integer, branchId As Integer) As Boolean
        Dim ok As Boolean = False
        Dim message As String
        Try
            Dim master As New SELNOLOR.BR_MasterInvoice With {.InvoiceID = CInt(Val(invoiceNo))}
            Dim dtMaster = New DA_POS.DA_MasterInvoice().SelectByInvoiceID(master)
            If master.InvoiceID <= 0 OrElse dtMaster Is Nothing OrElse dtMaster.Rows.Count = 0 Then
                message = UiText.T("لم تُوجد الفاتورة رقم ") & invoiceNo
            Else
                Dim row = dtMaster.Rows(0)
                master.InvoiceDate = Convert.ToDateTime(row("InvoiceDate")).ToShortDateString
                master.PayTypeID = row("PayTypeID")
                master.InvoiceType = row("InvoiceType")
                master.CustomerID = row("CustomerID")
                master.PointNo = row("PointNo")

                Dim dtDetails = New DA_POS.DA_DetailsInvoice().SelectBySInvoiceID(New SELNOLOR.BR_DetailsInvoice With {.SInvoiceID = master.InvoiceID})
                Dim dtPoint = New DA_POS.DA_Points().SelectByID(New SELNOLOR.BR_Points With {.ID = master.PointNo})
                Dim dtCustomer = New DA_POS.DA_Customers().SelectByID(New SELNOLOR.BR_Customers With {.ID = master.CustomerID})
                If dtCustomer.Rows.Count = 0 Then
                    If Not dtCustomer.Columns.Contains("CustName") Then dtCustomer.Columns.Add("CustName")
                    dtCustomer.Rows.Add(dtCustomer.NewRow())
                    dtCustomer.Rows(0)("CustName") = ""
                End If

                If dtDetails.Rows.Count = 0 Then
                    message = UiText.T("لا أسطر للفاتورة رقم ") & invoiceNo
                ElseIf dtPoint Is Nothing OrElse dtPoint.Rows.Count = 0 Then
                    message = UiText.T("لم تُضبط بيانات نقطة البيع للفاتورة رقم ") & invoiceNo
                Else
                    ok = JordanTaxService.TransferInvoicesToTax(enInvoiceTypeTransfer.InvoiceNew, master, dtDetails, dtPoint, dtCustomer, compId, branchId)
                    message = If(ok, UiText.T("تم الترحيل للضريبة بنجاح"), UiText.T("فشل الترحيل للضريبة") & ": " & JordanTaxService.Messages)
                End If
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error("JordanTax", "SaveUBLXml " & invoiceNo, ex)
            message = ex.Message
        End Try
        Dim fm As New Frm_Message(message, UiText.T("الضريبة"), False, "", Not ok)
        fm.ShowDialog()
        Return ok
    End Function

End Class
