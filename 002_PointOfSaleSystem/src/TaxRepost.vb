' Finds invoices still awaiting transfer to the tax service and resends them. An invoice counts as
' unposted when its Tbl_MasterInvoice row has no QR_Code, and UnpostedIds adds invoices that have
' local returns pending in ReturnDocumentStore. RepostInvoice gathers the master row, the detail
' lines in the NewDetailsTable shape, the sale point and a customer table. It sends the invoice
' through JordanTaxService, and only after that succeeds does it send each pending return as a
' credit note. Failures come back as False with a message instead of an exception.
Imports SELNOLOR
Imports DA_POS

Public Module TaxRepost

    ''' <summary>
    ''' LoadDetails adds rows by position, so these nine columns must stay in this order; the
    ''' SellPrice column fills Price.
    ''' </summary>
    Public Function NewDetailsTable() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("IndexRow", GetType(Integer))
        dt.Columns.Add("ProductBarcode", GetType(String))
        dt.Columns.Add("Qty", GetType(Double))
        dt.Columns.Add("Price", GetType(Double))
        dt.Columns.Add("TaxPer", GetType(Double))
        dt.Columns.Add("TaxValue", GetType(Double))
        dt.Columns.Add("DisVal", GetType(Double))
        dt.Columns.Add("PtoductsDesc", GetType(String))
        dt.Columns.Add("Total", GetType(Double))
        Return dt
    End Function

    ''' <summary>
    ''' True only when the invoice exists and has no QR_Code; a missing invoice and any database
    ''' error both give False.
    ''' </summary>
    Public Function IsUnposted(invoiceId As Integer) As Boolean
        Try
            Using con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
                Dim cmd As New SqlClient.SqlCommand("SELECT 1 FROM Tbl_MasterInvoice WHERE InvoiceID=@id AND QR_Code IS NULL", con)
                cmd.Parameters.AddWithValue("@id", invoiceId)
                con.Open()
                Return cmd.ExecuteScalar() IsNot Nothing
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both bounds on InvoiceTime are inclusive, and recycled invoices are skipped. Each source has
    ''' its own empty Catch, so a failing query just leaves its ids out. The HashSet keeps an
    ''' invoice only once when it is both unposted and has pending returns.
    ''' </summary>
    Public Function UnpostedIds(fromDate As DateTime, toDate As DateTime) As HashSet(Of Integer)
        Dim [set] As New HashSet(Of Integer)
        Try
            Using con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
                Dim cmd As New SqlClient.SqlCommand("SELECT InvoiceID FROM Tbl_MasterInvoice WHERE Recycle='False' AND QR_Code IS NULL AND InvoiceTime >= @f AND InvoiceTime <= @t", con)
                cmd.Parameters.AddWithValue("@f", fromDate)
                cmd.Parameters.AddWithValue("@t", toDate)
                con.Open()
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        [set].Add(Convert.ToInt32(r(0)))
                    End While
                End Using
            End Using
        Catch
        End Try
        ' also invoices with a local return awaiting transfer
        Try
            [set].UnionWith(ReturnDocumentStore.InvoicesWithPendingReturns(fromDate, toDate))
        Catch
        End Try
        Return [set]
    End Function

    ''' <summary>Transfers an unposted invoice (and its pending returns) to the tax.</summary>
    Public Function RepostInvoice(invoiceId As Integer, ByRef message As String) As Boolean
        message = ""
        Try
            ' ── master row ──────────────────────────────────────────────
            Dim masterInvoice As New SELNOLOR.BR_MasterInvoice
            masterInvoice.InvoiceID = invoiceId
            Dim dtMaster As DataTable = New DA_POS.DA_MasterInvoice().SelectByInvoiceID(masterInvoice)
            If dtMaster Is Nothing OrElse dtMaster.Rows.Count = 0 Then
                message = UiText.T("لم تُوجد الفاتورة رقم ") & invoiceId : Return False
            End If
            Dim master As DataRow = dtMaster.Rows(0)
            ' The date is passed on as a short-date string in the current culture, not as a
            ' DateTime.
            masterInvoice.InvoiceDate = Convert.ToDateTime(master("InvoiceDate")).ToShortDateString
            masterInvoice.PayTypeID = master("PayTypeID")
            masterInvoice.InvoiceType = master("InvoiceType")
            masterInvoice.CustomerID = master("CustomerID")
            masterInvoice.PointNo = master("PointNo")

            Dim dtDetails As DataTable = LoadDetails(invoiceId)
            If dtDetails.Rows.Count = 0 Then
                message = UiText.T("لا أسطر للفاتورة رقم ") & invoiceId : Return False
            End If

            Dim pointKey As New SELNOLOR.BR_Points
            pointKey.ID = masterInvoice.PointNo
            Dim dtPoint As DataTable = New DA_POS.DA_Points().SelectByID(pointKey)
            If dtPoint Is Nothing OrElse dtPoint.Rows.Count = 0 Then
                message = UiText.T("لم تُضبط بيانات نقطة البيع للفاتورة رقم ") & invoiceId : Return False
            End If

            Dim dtCustomer As DataTable = LoadCustomer(masterInvoice.CustomerID)

            ' The invoice is sent before any of its returns; if this step fails, no return is
            ' attempted.
            If Not JordanTaxService.TransferInvoicesToTax(enInvoiceTypeTransfer.InvoiceNew, masterInvoice, dtDetails, dtPoint, dtCustomer, 1, 1) Then
                message = JordanTaxService.Messages : Return False
            End If

            ' now send any local returns awaiting transfer
            For Each rid In ReturnDocumentStore.PendingFor(invoiceId)
                If Not JordanTaxService.TransferCreditNote(rid, masterInvoice.PayTypeID, dtPoint, dtCustomer) Then
                    message = UiText.T("المرتجع رقم ") & rid & ": " & JordanTaxService.Messages : Return False
                End If
            Next
            Return True
        Catch ex As Exception
            message = ex.Message : Return False
        End Try
    End Function

    ''' <summary>
    ''' There is no Try here, so a database error propagates to RepostInvoice, which turns it into
    ''' the message. Null numbers become 0, and null text becomes an empty string through
    ''' Convert.ToString. Lines come back ordered by IndexRow, and recycled lines are left out.
    ''' </summary>
    Private Function LoadDetails(invoiceId As Integer) As DataTable
        Dim tbl As DataTable = NewDetailsTable()
        Using con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
            Dim cmd As New SqlClient.SqlCommand("SELECT IndexRow, ProductBarcode, Qty, SellPrice, TaxPer, TaxValue, DisVal, PtoductsDesc, Total FROM Tbl_DetailsInvoice WHERE Recycle='False' AND SInvoiceID=@id ORDER BY IndexRow", con)
            cmd.Parameters.AddWithValue("@id", invoiceId)
            con.Open()
            Using r = cmd.ExecuteReader()
                While r.Read()
                    tbl.Rows.Add(If(IsDBNull(r("IndexRow")), 0, Convert.ToInt32(r("IndexRow"))),
                                 Convert.ToString(r("ProductBarcode")),
                                 If(IsDBNull(r("Qty")), 0.0, Convert.ToDouble(r("Qty"))),
                                 If(IsDBNull(r("SellPrice")), 0.0, Convert.ToDouble(r("SellPrice"))),
                                 If(IsDBNull(r("TaxPer")), 0.0, Convert.ToDouble(r("TaxPer"))),
                                 If(IsDBNull(r("TaxValue")), 0.0, Convert.ToDouble(r("TaxValue"))),
                                 If(IsDBNull(r("DisVal")), 0.0, Convert.ToDouble(r("DisVal"))),
                                 Convert.ToString(r("PtoductsDesc")),
                                 If(IsDBNull(r("Total")), 0.0, Convert.ToDouble(r("Total"))))
                End While
            End Using
        End Using
        Return tbl
    End Function

    ' minimal customer DataTable
    Private Function LoadCustomer(custId As Integer) As DataTable
        Dim tbl As New DataTable
        Try
            Using con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
                Dim da As New SqlClient.SqlDataAdapter("SELECT TOP 1 ID, CustName FROM Tbl_Customers WHERE ID=@id", con)
                da.SelectCommand.Parameters.AddWithValue("@id", custId)
                da.Fill(tbl)
            End Using
        Catch
        End Try
        If tbl.Rows.Count = 0 Then
            If Not tbl.Columns.Contains("CustName") Then tbl.Columns.Add("CustName")
            tbl.Rows.Add()
            tbl.Rows(0).Item("CustName") = ""
        End If
        Return tbl
    End Function

End Module
