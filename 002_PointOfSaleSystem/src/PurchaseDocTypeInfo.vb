''' <summary>
''' Describes the PurchaseDocType values: UI-language labels, number
''' prefixes, stock direction, approval requirements and conversions.
''' </summary>
Public NotInheritable Class PurchaseDocTypeInfo
    ''' <summary>
    ''' The private constructor prevents instances, and every member is Shared and called through
    ''' the class name.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Human-readable, UI-language label for the <paramref name="type"/>.
    ''' </summary>
    Public Shared Function Label(ByVal type As PurchaseDocType) As String
        ' Only English selects LabelEn, and every other LanguageID falls through to the Arabic
        ' labels.
        If PublicVariables.LanguageID = Languages.English Then
            Return LabelEn(type)
        End If
        Return LabelAr(type)
    End Function

    Public Shared Function LabelAr(ByVal type As PurchaseDocType) As String
        Select Case type
            ' Arabic labels pass through UiText.T, while LabelEn returns its English literals
            ' directly.
            Case PurchaseDocType.Purchase : Return UiText.T("المشتريات")
            Case PurchaseDocType.PurchaseReturn : Return UiText.T("مرتجع المشتريات")
            Case PurchaseDocType.PurchaseRequest : Return UiText.T("طلب شراء")
            Case PurchaseDocType.Rfq : Return UiText.T("طلب عروض أسعار")
            Case PurchaseDocType.SupplierQuotation : Return UiText.T("عرض سعر مورّد")
            Case PurchaseDocType.PurchaseOrder : Return UiText.T("أمر شراء")
            Case PurchaseDocType.GoodsReceipt : Return UiText.T("سند استلام")
            ' Values not matched above, such as an integer cast outside the enum, get a dash
            ' instead of an exception.
            Case Else : Return "—"
        End Select
    End Function

    Public Shared Function LabelEn(ByVal type As PurchaseDocType) As String
        Select Case type
            Case PurchaseDocType.Purchase : Return "Purchase Invoice"
            Case PurchaseDocType.PurchaseReturn : Return "Purchase Return"
            Case PurchaseDocType.PurchaseRequest : Return "Purchase Request"
            Case PurchaseDocType.Rfq : Return "RFQ"
            Case PurchaseDocType.SupplierQuotation : Return "Supplier Quotation"
            Case PurchaseDocType.PurchaseOrder : Return "Purchase Order"
            Case PurchaseDocType.GoodsReceipt : Return "Goods Receipt"
            Case Else : Return "—"
        End Select
    End Function

    ''' <summary>Short document-number prefix, e.g. PO-000123.</summary>
    Public Shared Function Prefix(ByVal type As PurchaseDocType) As String
        Select Case type
            Case PurchaseDocType.Purchase : Return "PI"
            Case PurchaseDocType.PurchaseReturn : Return "PRT"
            Case PurchaseDocType.PurchaseRequest : Return "PR"
            Case PurchaseDocType.Rfq : Return "RFQ"
            Case PurchaseDocType.SupplierQuotation : Return "SQ"
            Case PurchaseDocType.PurchaseOrder : Return "PO"
            Case PurchaseDocType.GoodsReceipt : Return "GRN"
            Case Else : Return "DOC"
        End Select
    End Function

    ''' <summary>
    ''' Joins Prefix, a dash and the id padded to six digits. For example, PurchaseOrder with 123
    ''' gives PO-000123, 1234567 keeps all its digits as PO-1234567, and -5 gives PO--000005.
    ''' </summary>
    Public Shared Function FormatNumber(ByVal type As PurchaseDocType, ByVal id As Integer) As String
        Return Prefix(type) & "-" & id.ToString("000000")
    End Function

    ''' <summary>+1 increases stock, -1 decreases it, 0 affects nothing.</summary>
    Public Shared Function StockDirection(ByVal type As PurchaseDocType) As Integer
        ' Only Purchase and GoodsReceipt add stock, and only PurchaseReturn removes it. Requests,
        ' RFQs, quotations and orders all return 0.
        Select Case type
            Case PurchaseDocType.Purchase, PurchaseDocType.GoodsReceipt
                Return +1
            Case PurchaseDocType.PurchaseReturn
                Return -1
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Derived from StockDirection, so the two cannot disagree. It is True only for Purchase,
    ''' GoodsReceipt and PurchaseReturn.
    ''' </summary>
    Public Shared Function AffectsStock(ByVal type As PurchaseDocType) As Boolean
        Return StockDirection(type) <> 0
    End Function

    ''' <summary>
    ''' Only requests and orders need approval. Rfq, SupplierQuotation, GoodsReceipt, Purchase and
    ''' PurchaseReturn return False.
    ''' </summary>
    Public Shared Function RequiresApproval(ByVal type As PurchaseDocType) As Boolean
        Select Case type
            Case PurchaseDocType.PurchaseRequest, PurchaseDocType.PurchaseOrder
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The document types offered in the classic purchases screen.
    ''' </summary>
    Public Shared Function ClassicScreenTypes() As PurchaseDocType()
        ' A new array is built on each call, so a caller that changes it does not affect later
        ' results. Its order becomes the row order in ToTable.
        Return New PurchaseDocType() {
            PurchaseDocType.Purchase,
            PurchaseDocType.PurchaseReturn,
            PurchaseDocType.PurchaseRequest
        }
    End Function

    ''' <summary>
    ''' Starts with the three classic-screen types in the same order, then adds the four later-stage
    ''' types.
    ''' </summary>
    Public Shared Function All() As PurchaseDocType()
        Return New PurchaseDocType() {
            PurchaseDocType.Purchase,
            PurchaseDocType.PurchaseReturn,
            PurchaseDocType.PurchaseRequest,
            PurchaseDocType.Rfq,
            PurchaseDocType.SupplierQuotation,
            PurchaseDocType.PurchaseOrder,
            PurchaseDocType.GoodsReceipt
        }
    End Function

    ''' <summary>Document types a given type can be converted into.</summary>
    Public Shared Function ConvertsTo(ByVal type As PurchaseDocType) As PurchaseDocType()
        ' Conversions move forward from request to RFQ, quotation, order, receipt and invoice. A
        ' request may skip straight to an order, and an order may skip the receipt and go straight
        ' to an invoice.
        Select Case type
            Case PurchaseDocType.PurchaseRequest
                Return New PurchaseDocType() {PurchaseDocType.Rfq, PurchaseDocType.PurchaseOrder}
            Case PurchaseDocType.Rfq
                Return New PurchaseDocType() {PurchaseDocType.SupplierQuotation}
            Case PurchaseDocType.SupplierQuotation
                Return New PurchaseDocType() {PurchaseDocType.PurchaseOrder}
            Case PurchaseDocType.PurchaseOrder
                Return New PurchaseDocType() {PurchaseDocType.GoodsReceipt, PurchaseDocType.Purchase}
            Case PurchaseDocType.GoodsReceipt
                Return New PurchaseDocType() {PurchaseDocType.Purchase}
            Case Else
                ' Purchase, PurchaseReturn and unmatched values convert to nothing. They get an
                ' empty array rather than Nothing, so callers can loop over it without a check.
                Return New PurchaseDocType() {}
        End Select
    End Function

    ''' <summary>Two-column (ID, Name) table for combo boxes.</summary>
    Public Shared Function ToTable(ByVal types As PurchaseDocType()) As DataTable
        ' ID holds the enum's integer value and Name its Label, with one row per input element in
        ' input order.
        Dim dt As New DataTable()
        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("Name", GetType(String))
        ' A Nothing argument returns the empty two-column table rather than failing. Duplicate
        ' types in the array produce duplicate rows.
        If types IsNot Nothing Then
            For Each t As PurchaseDocType In types
                ' Label reads LanguageID at this moment, so the names follow the language in
                ' effect when the table is built.
                dt.Rows.Add(CInt(t), Label(t))
            Next
        End If
        Return dt
    End Function
End Class
