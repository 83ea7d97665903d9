''' <summary>
''' Sends sales invoices, returns and credit notes to the tax service. Each entry point fills a
''' TransferInvoiceToTax object from the first company row, the first point row, the first customer
''' row and the invoice's detail rows. It then builds the XML with a Preparing method and calls
''' SendRequest with a file path under TaxSubmissionStore.TaxFileFolder. The shared Messages field
''' carries outcome text back to callers: the fill helpers write exceptions into it, and after
''' sending it is copied from TransferInvoiceToTax.Messages. TaxSubmissionStore supplies the
''' per-invoice uuid and any accepted QR, so a retry of an accepted invoice reuses the stored result
''' instead of posting again. Get_CompanyInfo and Get_PointInfo return company and point details as
''' structures.
''' </summary>
Public Class JordanTaxService
    ''' <summary>
    ''' Shared by every call; it is cleared at the start of each public transfer and overwritten on
    ''' fill errors and after sending, so callers must read it straight after the call returns.
    ''' </summary>
    Public Shared Messages As String = ""

    ''' <summary>
    ''' This returns True when an accepted result is reused. Otherwise it returns the send result,
    ''' which stays False for any other ModeRequest, when the object could not be filled or when
    ''' the XML could not be prepared.
    ''' </summary>
    Public Shared Function TransferInvoicesToTax(ModeRequest As enInvoiceTypeTransfer, Obj_BR_MasterInvoice As SELNOLOR.BR_MasterInvoice, dtDetails As DataTable, DtPoints As DataTable, Dt_Customers As DataTable, Optional CompID As Integer = 1, Optional BranchID As Integer = 1)
        Dim da As New DA_POS.DA_CompanyInformations
        Dim Obj_TransferInvoiceToTax As New TransferInvoiceToTax
        Dim boolTransfer As Boolean = False
        Dim filename = ""
        Dim xmlPrepared = False
        Dim dt_MainCompanyInfo As DataTable = da.SelectFirstCompany()

        Messages = ""
        ' The fill runs before the cache check, and its error text is kept in fillError because
        ' the cached-QR path below resets Messages. An accepted invoice therefore still returns
        ' True even when the fill failed.
        Obj_TransferInvoiceToTax = FillObjectTransferTax(Obj_BR_MasterInvoice, dtDetails, dt_MainCompanyInfo, Dt_Customers, DtPoints, CompID, BranchID)
        Dim fillError As String = Messages

        ' If an earlier attempt for the same invoice was accepted, the API is NOT called again
        ' (an accidental retry means a duplicate invoice or a rejection). The stored accepted QR
        ' is reused and written again.
        Dim Uuid As String
        Try
            ' Looks up a previously accepted QR by invoice id; a non-empty result ends the method
            ' without building or sending anything.
            Dim cachedQr = TaxSubmissionStore.AcceptedQr(Obj_BR_MasterInvoice.InvoiceID)
            If Not String.IsNullOrEmpty(cachedQr) Then
                Try
                    ' A failure to rewrite the QR is only logged; the method still reports success
                    ' because the invoice was already accepted.
                    TaxSubmissionStore.WriteQr(Obj_BR_MasterInvoice.InvoiceID, cachedQr)
                Catch exqr As Exception
                    PublicFunctions.Log_Error("JordanTaxService", "WriteQr " & Obj_BR_MasterInvoice.InvoiceID, exqr)
                End Try
                Messages = ""
                Return True
            End If
            ' Taken from the store before any send, so every attempt for the same invoice id
            ' carries the uuid the store returns for it.
            Uuid = TaxSubmissionStore.GetOrCreateUuid(Obj_BR_MasterInvoice.InvoiceID)
        Catch exm As Exception
            Messages = UiText.T("تعذّر الوصول إلى سجلّ الترحيل للفاتورة: ") & exm.Message
            PublicFunctions.Log_Error("JordanTaxService", "TransferInvoicesToTax", Messages)
            Return False
        End Try
        ' Fill errors are checked only after the cache lookup, so a broken fill blocks a new
        ' submission but not the reuse of an accepted one.
        If fillError <> "" Then
            Messages = fillError
            Return False
        End If
        Obj_TransferInvoiceToTax.Uuid = Uuid

        ' Only these three modes send; each builds its XML first and sends only when preparation
        ' succeeds.
        If ModeRequest = enInvoiceTypeTransfer.InvoiceNew Then
            xmlPrepared = Obj_TransferInvoiceToTax.PreparingElectronicInvoiceNew()
            If xmlPrepared Then
                ' invoiceNo comes from InvoiceID, so invoice 1203 is written as Invoice1203.xml
                ' inside the tax folder.
                filename = TaxSubmissionStore.TaxFileFolder & "\Invoice" & Obj_TransferInvoiceToTax.invoiceNo & ".xml"

                ' The enum name itself, for example "InvoiceNew", is passed as the request mode.
                boolTransfer = Obj_TransferInvoiceToTax.SendRequest(ModeRequest.ToString, filename)
            End If
        ElseIf ModeRequest = enInvoiceTypeTransfer.InvoiceRetrun Then
            xmlPrepared = Obj_TransferInvoiceToTax.PreparingElectronicInvoiceReturn()
            If xmlPrepared Then
                filename = TaxSubmissionStore.TaxFileFolder & "\ReturnInvoice" & Obj_TransferInvoiceToTax.invoiceNo & ".xml"

                boolTransfer = Obj_TransferInvoiceToTax.SendRequest(ModeRequest.ToString, filename)
            End If
        ElseIf ModeRequest = enInvoiceTypeTransfer.InvoiceRetrunWithoutInvoiceReference Then

            ' The object built earlier is replaced here, so every field set on the earlier object
            ' outside its builder must be set again after this call.
            Obj_TransferInvoiceToTax = FillObjectTransferTaxForReturnInvoice(Obj_BR_MasterInvoice, dtDetails, dt_MainCompanyInfo, DtPoints, Dt_Customers, CompID, BranchID)
            ' Re-stamp the rebuilt object with the persisted uuid so a retried no-reference
            ' return submits the same uuid.
            Obj_TransferInvoiceToTax.Uuid = Uuid
            ' Set after the rebuild and before preparation, so PreparingElectronicInvoiceReturn
            ' sees the no-reference flag.
            Obj_TransferInvoiceToTax.ReturnInvoiceWithoutReferenceInvoice = True
            xmlPrepared = Obj_TransferInvoiceToTax.PreparingElectronicInvoiceReturn()
            If xmlPrepared Then
                filename = TaxSubmissionStore.TaxFileFolder & "\ReturnInvoice" & Obj_TransferInvoiceToTax.invoiceNo & ".xml"

                boolTransfer = Obj_TransferInvoiceToTax.SendRequest(ModeRequest.ToString, filename)
            End If

        End If

        ' Copied whether or not the XML was prepared, so a preparation failure's text also reaches
        ' the caller.
        Messages = TransferInvoiceToTax.Messages
        Return boolTransfer

    End Function

    ''' <summary>
    ''' ترحيل إشعار دائن ضريبي للمرتجع مرتبط بالفاتورة الأصلية المقبولة.
    ''' يُستدعى بعد ترحيل الفاتورة الأصلية بنجاح.
    ''' </summary>
    Public Shared Function TransferCreditNote(returnId As Integer, payTypeId As Integer, DtPoints As DataTable, Dt_Customers As DataTable) As Boolean
        Messages = ""
        Try
            ' A missing return document ends the call with a message naming the requested id.
            Dim rd = ReturnDocumentStore.Load(returnId)
            If rd Is Nothing Then
                Messages = UiText.T("لا مرتجع برقم ") & returnId
                Return False
            End If
            ' مستند مقبول مسبقاً لا يُعاد ترحيله.
            If rd.TaxStatus = TaxSubmissionStore.SubmissionStatus.Accepted Then Return True

            ' restoreCr holds only for a no-reference return whose original is not an explicit
            ' return, or which is a full refund. It decides the message below when no accepted
            ' original is found.
            Dim restoreCr As Boolean = (rd.Mode = CInt(enInvoiceTypeTransfer.InvoiceRetrunWithoutInvoiceReference) AndAlso (Not rd.OriginalIsExplicitReturn OrElse rd.FullRefund))
            ' Item1 of the result is used as the original uuid and Item2 as the original total
            ' further down.
            Dim orig = TaxSubmissionStore.AcceptedOriginal(rd.OriginalInvoiceID)
            If orig Is Nothing Then
                ' This branch needs a no-reference mode, an explicit-return original and a full
                ' refund. If OriginalIsExplicitReturn is False, restoreCr is still True but the
                ' second message is shown.
                If restoreCr AndAlso rd.OriginalIsExplicitReturn AndAlso rd.FullRefund Then
                    Messages = UiText.T("الإشعار الضريبي يعتمد على ترحيلٍ ناجح لرحلة مرتجعها المُسلَّم إلى الأصلية وقت البيع — لم تُسجَّل له نتيجة قبول")
                Else
                    Messages = UiText.T("الفاتورة الأصلية رقم ") & rd.OriginalInvoiceID & UiText.T(" لم تُرحَّل بعد — المرتجع المُسلَّم إليها يُحوَّل إلى إشعار ضريبي عند ترحيلها")
                End If
                Return False
            End If

            ' نوع الدفع يُمرَّر من القيمة المخزّنة لهذا المستند (PayTypeID)
            Dim creditNoteMaster = New SELNOLOR.BR_MasterInvoice With {.InvoiceID = returnId, .InvoiceDate = rd.ReturnDate, .PayTypeID = payTypeId}
            Dim dt_MainCompanyInfo As DataTable = New DA_POS.DA_CompanyInformations().SelectFirstCompany()
            ' The fill has no declared return type, so the result is cast. Company and branch are
            ' fixed at 1, and the return document's own lines serve as the detail rows.
            Dim obj = CType(FillObjectTransferTax(creditNoteMaster, rd.Lines, dt_MainCompanyInfo, Dt_Customers, DtPoints, 1, 1), TransferInvoiceToTax)
            ' A credit note that could not be filled is not sent; Messages holds the fill's error.
            If Messages <> "" Then Return False
            ' The uuid stored with the return document is used here rather than one from
            ' TaxSubmissionStore.
            obj.Uuid = rd.UUID
            ' These reference fields are set after the fill because the fill does not touch them;
            ' they link the credit note to the accepted original.
            obj.CreditNoteId = returnId
            obj.OriginalInvoiceNo = rd.OriginalInvoiceID
            obj.OriginalUuid = orig.Item1
            obj.OriginalTotal = orig.Item2

            ' When preparation fails without giving a reason, a generic build-failure message is
            ' used instead.
            If Not obj.PreparingElectronicInvoiceReturn() Then
                Messages = If(String.IsNullOrEmpty(TransferInvoiceToTax.Messages), UiText.T("تعذّر بناء الإشعار الدائن"), TransferInvoiceToTax.Messages)
                Return False
            End If
            ' creditNoteMaster.InvoiceID is returnId, so this is the same file name the return path builds for
            ' that number. For example, returnId 57 gives ReturnInvoice57.xml in both paths.
            Dim fn = TaxSubmissionStore.TaxFileFolder & "\ReturnInvoice" & returnId & ".xml"
            ' Sent under the plain return mode name, the same mode the referenced-return path
            ' uses.
            Dim okSend = obj.SendRequest(enInvoiceTypeTransfer.InvoiceRetrun.ToString, fn)
            Messages = TransferInvoiceToTax.Messages
            Return okSend
        Catch ex As Exception
            Messages = ex.Message
            PublicFunctions.Log_Error("JordanTaxService", "TransferCreditNote " & returnId, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the detail table's schema on every call, then copies each source row across, using
    ''' defaults for columns that are absent or null.
    ''' </summary>
    Private Shared Sub BuildDetailRows(oTransferTax As TransferInvoiceToTax, dtDetails As DataTable)
        oTransferTax.dtInvoiceDetails.Rows.Clear() ' this code ensures that it does not add the same columns twice
        oTransferTax.dtInvoiceDetails.Columns.Clear() ' this code ensures that it does not add the same columns twice
        With oTransferTax.dtInvoiceDetails.Columns
            .Add("IndexRow", GetType(Integer))
            .Add("Barcode", GetType(String))
            .Add("Qty", GetType(Double))
            .Add("Price", GetType(Double))
            .Add("TaxPerc", GetType(Double))
            .Add("TaxVal", GetType(Double))
            .Add("DiscountVal", GetType(Double))
            .Add("ItemDesc", GetType(String))
            .Add("Total", GetType(Double))
        End With
        'start rows for invoice details
        If dtDetails Is Nothing Then Return
        For Each dr As DataRow In dtDetails.Rows
            Dim newDetailsRow = oTransferTax.dtInvoiceDetails.NewRow
            ' Val reads the leading number of the text, so "3 pcs" gives 3 and non-numeric text
            ' gives 0.
            newDetailsRow("IndexRow") = CInt(Val(FieldOrDefault(dr, "IndexRow", "0")))
            newDetailsRow("Barcode") = FieldOrDefault(dr, "ProductBarcode", "")
            newDetailsRow("Qty") = Val(FieldOrDefault(dr, "Qty", "0"))
            newDetailsRow("Price") = Val(FieldOrDefault(dr, "Price", "0"))
            Dim lineTax = Val(FieldOrDefault(dr, "TaxPer", "0"))
            ' Values below 1 are taken as fractions already, so 0.16 stays 0.16 and 1 becomes
            ' 0.01.
            If lineTax >= 1 Then lineTax = lineTax / 100 ' TaxPer stored as percentage (e.g. 16) → fraction
            newDetailsRow("TaxPerc") = lineTax
            ' Tax value and line total are copied as given and are not recomputed from qty, price
            ' or rate.
            newDetailsRow("TaxVal") = Val(FieldOrDefault(dr, "TaxValue", "0"))
            newDetailsRow("DiscountVal") = Val(FieldOrDefault(dr, "DisVal", "0"))
            newDetailsRow("ItemDesc") = FieldOrDefault(dr, "PtoductsDesc", "")
            newDetailsRow("Total") = Val(FieldOrDefault(dr, "Total", "0"))
            oTransferTax.dtInvoiceDetails.Rows.Add(newDetailsRow)
        Next
    End Sub

    ''' <summary>
    ''' Returns dflt when the column is absent or holds DBNull; otherwise returns the value
    ''' converted to text.
    ''' </summary>
    Private Shared Function FieldOrDefault(dr As DataRow, col As String, dflt As String) As String
        If Not dr.Table.Columns.Contains(col) Then Return dflt
        If IsDBNull(dr(col)) Then Return dflt
        Return Convert.ToString(dr(col))
    End Function


    ''' <summary>
    ''' Reads row 0 of the company, points and customer tables. Any exception, such as an empty
    ''' table, is caught and its text written to Messages, and the object is returned with only the
    ''' fields set before the failure.
    ''' </summary>
    Public Shared Function FillObjectTransferTax(Obj_BR_MasterInvoice As SELNOLOR.BR_MasterInvoice, dtDetails As DataTable, dtMainCompanyInfo As DataTable, Dt_Customers As DataTable, DtPoints As DataTable, CompID As Integer, BranchID As Integer)

        Dim Obj_Transfer_Invoice_To_Tax As New TransferInvoiceToTax

        Try

            Obj_Transfer_Invoice_To_Tax.sellerName = dtMainCompanyInfo.Rows(0)("CompanyName")
            Obj_Transfer_Invoice_To_Tax.sellerTaxNumber = dtMainCompanyInfo.Rows(0)("TaxNumber")
            ' The income sequence number is read from the company's Fax column.
            Obj_Transfer_Invoice_To_Tax.incomeSequenceNo = dtMainCompanyInfo.Rows(0)("Fax")


            Obj_Transfer_Invoice_To_Tax.clientId = DtPoints.Rows(0)("ClientId")
            Obj_Transfer_Invoice_To_Tax.secretkey = DtPoints.Rows(0)("ClientSecret")

            ' The invoice id is reused as invoice number, serial number, counter invoice and
            ' return invoice number.
            Obj_Transfer_Invoice_To_Tax.invoiceNo = Obj_BR_MasterInvoice.InvoiceID
            Obj_Transfer_Invoice_To_Tax.serialNo = Obj_BR_MasterInvoice.InvoiceID
            Obj_Transfer_Invoice_To_Tax.invoiceDate = Obj_BR_MasterInvoice.InvoiceDate
            Obj_Transfer_Invoice_To_Tax.paymentType = Obj_BR_MasterInvoice.PayTypeID

            Obj_Transfer_Invoice_To_Tax.buyerName = Dt_Customers.Rows(0)("CustName")
            Obj_Transfer_Invoice_To_Tax.buyerTaxFree = False
            Obj_Transfer_Invoice_To_Tax.Notes = "Notes"

            Obj_Transfer_Invoice_To_Tax.counterInvoice = Obj_BR_MasterInvoice.InvoiceID
            Obj_Transfer_Invoice_To_Tax.ReturnInvoiceNo = Obj_BR_MasterInvoice.InvoiceID

            Obj_Transfer_Invoice_To_Tax.CompId = CompID
            Obj_Transfer_Invoice_To_Tax.BranchId = BranchID
            ' The company's UnderTax value is negated, so a company under tax produces a
            ' non-income invoice.
            Obj_Transfer_Invoice_To_Tax.IncomeInvoice = Not dtMainCompanyInfo.Rows(0)("UnderTax")


            BuildDetailRows(Obj_Transfer_Invoice_To_Tax, dtDetails)

        Catch ex As Exception
            Debug.Print(ex.Message)
            Messages = ex.Message
        End Try

        Return Obj_Transfer_Invoice_To_Tax
    End Function
    ''' <summary>
    ''' Makes the same assignments as FillObjectTransferTax, but takes DtPoints before Dt_Customers,
    ''' so callers must pass them in that order.
    ''' </summary>
    Private Shared Function FillObjectTransferTaxForReturnInvoice(Obj_BR_MasterInvoice As SELNOLOR.BR_MasterInvoice, dtDetails As DataTable, dtMainCompanyInfo As DataTable, DtPoints As DataTable, Dt_Customers As DataTable, CompID As Integer, BranchID As Integer)

        Dim Obj_Transfer_Invoice_To_Tax As New TransferInvoiceToTax

        Try

            Obj_Transfer_Invoice_To_Tax.sellerName = dtMainCompanyInfo.Rows(0)("CompanyName")
            Obj_Transfer_Invoice_To_Tax.sellerTaxNumber = dtMainCompanyInfo.Rows(0)("TaxNumber")
            Obj_Transfer_Invoice_To_Tax.incomeSequenceNo = dtMainCompanyInfo.Rows(0)("Fax")


            Obj_Transfer_Invoice_To_Tax.clientId = DtPoints.Rows(0)("ClientId")
            Obj_Transfer_Invoice_To_Tax.secretkey = DtPoints.Rows(0)("ClientSecret")

            Obj_Transfer_Invoice_To_Tax.invoiceNo = Obj_BR_MasterInvoice.InvoiceID
            Obj_Transfer_Invoice_To_Tax.serialNo = Obj_BR_MasterInvoice.InvoiceID
            Obj_Transfer_Invoice_To_Tax.invoiceDate = Obj_BR_MasterInvoice.InvoiceDate
            Obj_Transfer_Invoice_To_Tax.paymentType = Obj_BR_MasterInvoice.PayTypeID

            Obj_Transfer_Invoice_To_Tax.buyerName = Dt_Customers.Rows(0)("CustName")
            Obj_Transfer_Invoice_To_Tax.buyerTaxFree = False
            Obj_Transfer_Invoice_To_Tax.Notes = "Notes"

            Obj_Transfer_Invoice_To_Tax.counterInvoice = Obj_BR_MasterInvoice.InvoiceID
            Obj_Transfer_Invoice_To_Tax.ReturnInvoiceNo = Obj_BR_MasterInvoice.InvoiceID

            Obj_Transfer_Invoice_To_Tax.CompId = CompID
            Obj_Transfer_Invoice_To_Tax.BranchId = BranchID
            Obj_Transfer_Invoice_To_Tax.IncomeInvoice = Not dtMainCompanyInfo.Rows(0)("UnderTax")

            BuildDetailRows(Obj_Transfer_Invoice_To_Tax, dtDetails)

        Catch ex As Exception
            Debug.Print(ex.Message)
            Messages = ex.Message
        End Try

        Return Obj_Transfer_Invoice_To_Tax
    End Function

    ''' <summary>
    ''' Fills the structure field by field from the first company row; on an exception, fields set
    ''' before the failing one keep their values and the rest stay at their defaults.
    ''' </summary>
    Public Shared Function Get_CompanyInfo(BranchID) As stCompanyInfo
        Dim StCompany As New stCompanyInfo
        Dim IncomeSequence As String = ""
        Dim dt_MainCompanyInfo As DataTable

        Try
            dt_MainCompanyInfo = New DA_POS.DA_CompanyInformations().SelectFirstCompany()
            StCompany.compId = dt_MainCompanyInfo.Rows(0)("ID")
            StCompany.CompanyName = dt_MainCompanyInfo.Rows(0)("CompanyName")
            StCompany.NumberTax = dt_MainCompanyInfo.Rows(0)("TaxNumber")
            ' A null Fax becomes a single space rather than an empty string.
            IncomeSequence = IIf(IsDBNull(dt_MainCompanyInfo.Rows(0)("Fax")), " ", dt_MainCompanyInfo.Rows(0)("Fax"))
            StCompany.IncomeSequence = IncomeSequence
            ' IIf and And evaluate every operand, so the UnderTax comparison runs even when the
            ' value is DBNull; any resulting error is caught below.
            StCompany.CompanyUnderTax = IIf(Not IsDBNull(dt_MainCompanyInfo.Rows(0)("UnderTax")) And dt_MainCompanyInfo.Rows(0)("UnderTax") = True, True, False)
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        Return StCompany
    End Function


    ''' <summary>
    ''' Returns a point structure whose fields are set to fixed values here rather than read from
    ''' the company data.
    ''' </summary>
    Public Shared Function Get_PointInfo(BranchID) As stPointInfo
        Dim StPoint As New stPointInfo
        Dim Company As New stCompanyInfo
        Company = Get_CompanyInfo(BranchID)
        Try

            StPoint.pointNo = 1
            StPoint.pointName = "cash"
            StPoint.clientId = "123456789"
            StPoint.secretKey = ""

        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try

        Return StPoint

    End Function

End Class
