' Builds UBL invoice XML for a sale or a credit note, saves it under
' TaxSubmissionStore.TaxFileFolder, and posts it as base64 inside a JSON body to
' TaxSubmissionStore.ApiUrl. The content comes from the header properties and the rows of
' dtInvoiceDetails. A caller fills the properties and detail rows, calls
' PreparingElectronicInvoiceNew or PreparingElectronicInvoiceReturn, then calls SendRequest with
' the saved file's path. Each preparer appends sections to one XmlDocument in a fixed order and
' stops at the first section that returns False. The Get_Sum helpers recompute totals from the
' same rows the line builder reads, so header totals and line amounts come from one formula.
' SendRequest records the outcome in TaxSubmissionStore or ReturnDocumentStore, depending on
' CreditNoteId, and then clears the detail rows.
Imports PointOfSale_System.SELNOLOR
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json

''' <summary>
''' One instance describes one document at a time. The XML builders read the private backing fields
''' directly, so setting a property is the same as setting the field they use.
''' </summary>
Public Class TransferInvoiceToTax

#Region "Client Credentials"
    ''' <summary>
    ''' Sent unchanged as the Client-Id request header in SendRequest.
    ''' </summary>
    Private _clientId As String
    ''' <summary>
    ''' Sent unchanged as the Secret-Key request header in SendRequest; it is not written into the
    ''' XML.
    ''' </summary>
    Private _secretkey As String
#End Region

#Region "Invoice Information"
    ''' <summary>
    ''' Used in the "EIN" document ID, as the ICV UUID, in the saved file name, and as the key
    ''' passed to TaxSubmissionStore when the attempt is recorded.
    ''' </summary>
    Private _invoiceNo As Integer
    Private _serialNo As Integer
    Private _invoiceDate As Date
    ''' <summary>
    ''' Drives two things: the InvoiceTypeCode "name" attribute through SetPaymentType, and whether
    ''' buyerInformation writes the buyer's RegistrationName.
    ''' </summary>
    Private _paymentType As Integer
    Private _Notes As String
    Private _counterInvoice As Integer
    ''' <summary>
    ''' Held as an Integer and passed to sellerInformation's String parameter, so CompanyID carries
    ''' its plain decimal digits with no leading zeros.
    ''' </summary>
    Private _sellerTaxNumber As Integer
    Private _sellerName As String
    Private _buyerName As String
    Private _buyerPhone As String
    ''' <summary>
    ''' Only the digit characters of this value reach the XML; buyerInformation drops every other
    ''' character before writing the NIN identification.
    ''' </summary>
    Private _buyerID As String
    ''' <summary>
    ''' Kept as text but handed to sellerIncomeSourceSequence as an Integer, so it must hold a whole
    ''' number. The income path maps a blank value to 0 first.
    ''' </summary>
    Private _incomeSequenceNo As String
    ''' <summary>
    ''' Rows are read by column name: Qty, Price, DiscountVal, TaxPerc (a fraction such as 0.16),
    ''' IndexRow and ItemDesc. The methods reach the table through the auto-property's backing field
    ''' _dtInvoiceDetails, so assigning this property replaces what they read.
    ''' </summary>
    Public Property dtInvoiceDetails As DataTable = New DataTable
    ''' <summary>
    ''' When True, every invoice line gets tax category "Z" whatever its TaxPerc. The line amounts
    ''' are still computed from TaxPerc.
    ''' </summary>
    Private _buyerTaxFree As Boolean = False
    Private _ReturnInvoiceWithoutReferenceInvoice As Boolean = False
    ''' <summary>
    ''' Selects between the "011" and "012" codes in SetPaymentType.
    ''' </summary>
    Private _IncomeInvoice As Boolean = False
    Private _ReturnInvoiceNo As Integer
    Private _CompId As Integer
    Private _BranchId As Integer
    ''' <summary>
    ''' Shared, so every instance reads and writes the same value through the ValueInvoiceReturned
    ''' property.
    ''' </summary>
    Private Shared _ValueInvoiceReturned As Integer

    Sub New()
        ' Replaces the table made by the property initializer with another empty one that has no
        ' columns. The caller must add the expected columns, or assign a prepared table, before
        ' building XML.
        _dtInvoiceDetails = New DataTable
    End Sub

    ''' <summary>
    ''' Must be non-blank before any XML is built, because RequireUuid throws when it is empty and
    ''' both basic-information sections call it.
    ''' </summary>
    Public Property Uuid As String = ""
    ''' <summary>
    ''' A value above zero makes SendRequest record the result through ReturnDocumentStore instead
    ''' of TaxSubmissionStore. It also forms the "RET" ID and the ICV UUID of a credit note.
    ''' </summary>
    Public Property CreditNoteId As Integer = 0
    ' The credit note's original invoice, for its BillingReference
    Public Property OriginalInvoiceNo As Integer = 0
    ''' <summary>
    ''' basicReturnInvoiceInformation refuses to build a credit note when this is blank, and
    ''' otherwise writes it as the BillingReference UUID.
    ''' </summary>
    Public Property OriginalUuid As String = ""
    ''' <summary>
    ''' Written, formatted by TaxSubmissionStore.Amt, as the DocumentDescription of the credit
    ''' note's invoice reference.
    ''' </summary>
    Public Property OriginalTotal As Decimal = 0D

    Public Property clientId As String
        Get
            Return _clientId
        End Get
        Set(ByVal value As String)
            _clientId = value
        End Set
    End Property

    Public Property secretkey As String
        Get
            Return _secretkey
        End Get
        Set(ByVal value As String)
            _secretkey = value
        End Set
    End Property

    Public Property invoiceNo As Integer
        Get
            Return _invoiceNo
        End Get
        Set(ByVal value As Integer)
            _invoiceNo = value
        End Set
    End Property
    ''' <summary>
    ''' Although this is an instance property, its backing field is Shared, so a value set on one
    ''' instance is seen by all of them.
    ''' </summary>
    Public Property ValueInvoiceReturned As Integer
        Get
            Return _ValueInvoiceReturned
        End Get
        Set(ByVal value As Integer)
            _ValueInvoiceReturned = value
        End Set
    End Property

    Public Property serialNo As Integer
        Get
            Return _serialNo
        End Get
        Set(ByVal value As Integer)
            _serialNo = value
        End Set
    End Property

    Public Property invoiceDate As Date
        Get
            Return _invoiceDate
        End Get
        Set(ByVal value As Date)
            _invoiceDate = value
        End Set
    End Property

    Public Property paymentType As Integer
        Get
            Return _paymentType
        End Get
        Set(ByVal value As Integer)
            _paymentType = value
        End Set
    End Property

    Public Property Notes As String
        Get
            Return _Notes
        End Get
        Set(ByVal value As String)
            _Notes = value
        End Set
    End Property

    Public Property counterInvoice As Integer
        Get
            Return _counterInvoice
        End Get
        Set(ByVal value As Integer)
            _counterInvoice = value
        End Set
    End Property

    Public Property sellerTaxNumber As Integer
        Get
            Return _sellerTaxNumber
        End Get
        Set(ByVal value As Integer)
            _sellerTaxNumber = value
        End Set
    End Property

    Public Property sellerName As String
        Get
            Return _sellerName
        End Get
        Set(ByVal value As String)
            _sellerName = value
        End Set
    End Property

    Public Property buyerTaxFree As Boolean
        Get
            Return _buyerTaxFree
        End Get
        Set(ByVal value As Boolean)
            _buyerTaxFree = value
        End Set
    End Property

    Public Property buyerName As String
        Get
            Return _buyerName
        End Get
        Set(ByVal value As String)
            _buyerName = value
        End Set
    End Property

    Public Property buyerPhone As String
        Get
            Return _buyerPhone
        End Get
        Set(ByVal value As String)
            _buyerPhone = value
        End Set
    End Property


    Public Property incomeSequenceNo As String
        Get
            Return _incomeSequenceNo
        End Get
        Set(ByVal value As String)
            _incomeSequenceNo = value
        End Set
    End Property

    Public Property ReturnInvoiceNo As Integer
        Get
            Return _ReturnInvoiceNo
        End Get
        Set(ByVal value As Integer)
            _ReturnInvoiceNo = value
        End Set
    End Property

    Public Property CompId As Integer
        Get
            Return _CompId
        End Get
        Set(ByVal value As Integer)
            _CompId = value
        End Set
    End Property

    Public Property BranchId As Integer
        Get
            Return _BranchId
        End Get
        Set(ByVal value As Integer)
            _BranchId = value
        End Set
    End Property

    Public Property ReturnInvoiceWithoutReferenceInvoice As Boolean
        Get
            Return _ReturnInvoiceWithoutReferenceInvoice
        End Get
        Set(ByVal value As Boolean)
            _ReturnInvoiceWithoutReferenceInvoice = value
        End Set
    End Property
    Public Property IncomeInvoice As Boolean
        Get
            Return _IncomeInvoice
        End Get
        Set(ByVal value As Boolean)
            _IncomeInvoice = value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Shared last-error text. Some steps set it (buyerInformation, the credit-note basics, both
    ''' preparers' catch blocks and SendRequest failures), while others only print to Debug. Nothing
    ''' here clears it, so after a False result it may still hold an older message.
    ''' </summary>
    Public Shared Messages As String = ""
    ''' <summary>
    ''' Maps a payment type ID to the text placed in InvoiceTypeCode's "name" attribute. Any ID from
    ''' 1 to 13 gives "011" when _IncomeInvoice is True and "012" when it is False. Any other ID,
    ''' such as 0 or 14, leaves the empty string.
    ''' </summary>
    Private Function SetPaymentType(ByVal PaymentTypeID As Integer) As String
        Dim PaymentMethodCode As String = ""
        ' Example: paymentType 4 with _IncomeInvoice True matches here and yields "011"; the same
        ' ID with _IncomeInvoice False falls through to the third test and yields "012".
        If {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13}.Contains(PaymentTypeID) And _IncomeInvoice = True Then
            PaymentMethodCode = "011"
        ElseIf PaymentTypeID = 7 And _IncomeInvoice = True Then
            PaymentMethodCode = "021"
        ElseIf {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13}.Contains(PaymentTypeID) And _IncomeInvoice = False Then
            PaymentMethodCode = "012"
        ElseIf PaymentTypeID = 7 And _IncomeInvoice = False Then
            PaymentMethodCode = "022"

        End If

        Return PaymentMethodCode
    End Function

    ''' <summary>
    ''' Turns a product's stored tax ID into a category letter: 0 gives "O", 1 gives "Z", and any
    ''' other value gives "S".
    ''' </summary>
    Private Function SetTaxPercentage(ByVal Barcode As String) As String
        Dim ItemTaxId As Integer = 0
        ItemTaxId = Get_ItemTaxId(Barcode)

        If ItemTaxId = 0 Then
            Return "O"
        ElseIf ItemTaxId = 1 Then
            Return "Z"
        Else
            Return "S"
        End If
    End Function
    Private Function Get_ItemTaxId(ByVal barcode As String) As Integer
        ' Reads P_Tax from the first row returned by Invoice2.Get_InformationProduct for this
        ' company and branch. If no row comes back, Rows(0) throws, and the exception reaches the
        ' caller.
        Return Invoice2.Get_InformationProduct(barcode, _CompId, _BranchId).Rows(0)("P_Tax")
    End Function

    ''' <summary>
    ''' Guards the UUID element. It throws with a localized message that ends in the invoice number,
    ''' and the section calling it catches that and returns False, which stops preparation.
    ''' </summary>
    Private Function RequireUuid() As String
        If String.IsNullOrWhiteSpace(Uuid) Then
            Throw New InvalidOperationException(UiText.T("لا معرّف محفوظ للفاتورة ") & _invoiceNo)
        End If
        Return Uuid
    End Function

    ''' <summary>
    ''' Formats the issue date as yyyy-MM-dd with the invariant culture, so the digits and
    ''' separators do not depend on the machine's regional settings.
    ''' </summary>
    Private Function IssueDateText() As String
        Dim d As Date = _invoiceDate
        ' An unset Date is 0001-01-01, so a header whose date was never assigned (any year before
        ' 2000) is stamped with today's date instead.
        If d.Year < 2000 Then d = Date.Today
        Return d.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
    End Function

#Region "Preparing Xml File"

#Region "Income Invoice"

    ''' <summary>
    ''' Builds the sales-invoice XML and saves it. The sections are appended to rootElement in this
    ''' order: basic header, seller, buyer, income sequence, header totals, then one InvoiceLine per
    ''' detail row. Returns True only when every section succeeded and the file was written.
    ''' </summary>
    Public Function PreparingElectronicInvoiceNew() As Boolean
        Dim Result As Boolean = False
        Try
            ' The declaration must be appended before the root element so that it is the first
            ' node of the saved document.
            Dim xmlDoc As New Xml.XmlDocument()
            Dim declaration As Xml.XmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
            xmlDoc.AppendChild(declaration)

            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"

            ' The cac and cbc prefixes declared on this root match the namespace URIs the section
            ' builders pass to CreateElement, so the child elements serialize with those short
            ' prefixes.
            Dim rootElement As Xml.XmlElement = xmlDoc.CreateElement("Invoice")
            xmlDoc.AppendChild(rootElement)
            rootElement.SetAttribute("xmlns", "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")
            rootElement.SetAttribute("xmlns:cac", Cac)
            rootElement.SetAttribute("xmlns:cbc", Cbc)
            rootElement.SetAttribute("xmlns:ext", "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")

            ' Each section returns False after printing its own error. Exit Function then returns
            ' the function's default False without saving any file, and the XML built so far is
            ' discarded.
            If Not basicInvoiceInformation(xmlDoc, rootElement, _invoiceNo, _paymentType) Then Exit Function
            If Not sellerInformation(xmlDoc, rootElement, _sellerTaxNumber, _sellerName) Then Exit Function
            If Not buyerInformation(xmlDoc, rootElement) Then Exit Function
            ' IIf evaluates both branches, and _incomeSequenceNo.Trim throws when the field is
            ' Nothing; that exception lands in the Catch below. A blank value becomes 0. Any other
            ' value is converted to Integer on the call, so text that is not a whole number also
            ' throws.
            If Not sellerIncomeSourceSequence(xmlDoc, rootElement, IIf(_incomeSequenceNo.Trim = "", 0, _incomeSequenceNo)) Then Exit Function
            If Not sumOverheadInvoice(xmlDoc, rootElement) Then Exit Function
            If Not generalInvoiceItemDetails(xmlDoc, rootElement) Then Exit Function

            ' Written only after every section succeeded, so a partly built invoice never replaces
            ' an earlier file of the same number.
            CreateInvoiceNewFileXml(xmlDoc, _invoiceNo)
            Result = True

        Catch ex As Exception
            ' Any exception thrown outside the sections' own handlers (the IIf conversion or the
            ' save, for example) ends here, and its text is kept in Messages for the caller.
            Debug.Print("Preparing Electronic Invoice New " & ex.Message)
            Messages = ex.Message
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Saves to TaxFileFolder\Invoice&lt;number&gt;.xml; for example, invoice 125 becomes
    ''' "Invoice125.xml". A file of the same name is overwritten.
    ''' </summary>
    Private Sub CreateInvoiceNewFileXml(ByRef xmlDoc As Xml.XmlDocument, ByVal InvoiceNo As String)
        Dim FolderPath As String = TaxSubmissionStore.TaxFileFolder
        ' CreateFolder's result is not checked. If the folder still does not exist, Save throws
        ' and the preparer's Catch handles it.
        If IsExistingFolder(FolderPath) Then
            xmlDoc.Save(FolderPath & "\Invoice" & InvoiceNo & ".xml") ' Crea o sovrascrive
        Else
            CreateFolder(FolderPath)
            xmlDoc.Save(FolderPath & "\Invoice" & InvoiceNo & ".xml") ' Crea o sovrascrive
        End If
    End Sub


    ''' <summary>
    ''' Appends the header elements in schema order: ID, UUID, IssueDate, InvoiceTypeCode, Note, the
    ''' two currency codes, then the ICV AdditionalDocumentReference. A failure here is only
    ''' printed; Messages is not set.
    ''' </summary>
    Private Function basicInvoiceInformation(ByRef xmlDoc As Xml.XmlDocument, ByRef rootElement As Xml.XmlElement, ByVal InvNo As Integer, ByVal PaymentTypeID As Int16)
        Dim Result As Boolean = False
        Try
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"

            Dim tags() As String = {"ID", "UUID", "IssueDate"}
            ' Example: invoice 125 produces ID "EIN125". RequireUuid runs while this array is
            ' being built, so a blank Uuid throws before any element is appended.
            Dim texts() As String = {"EIN" & InvNo, RequireUuid(), IssueDateText()}
            For i As Integer = 0 To tags.Length - 1
                Dim tag As String = tags(i)
                Dim txt As String = texts(i)
                Dim element As Xml.XmlElement = xmlDoc.CreateElement("cbc", tag, Cbc)
                element.InnerText = txt
                rootElement.AppendChild(element)
            Next

            Dim InvoiceTypeCode As Xml.XmlElement = xmlDoc.CreateElement("cbc", "InvoiceTypeCode", Cbc)
            Dim listAgencyIDAttribute As Xml.XmlAttribute = xmlDoc.CreateAttribute("name")
            ' The payment-type code is carried as the "name" attribute of InvoiceTypeCode, not in
            ' the element's text.
            listAgencyIDAttribute.Value = SetPaymentType(PaymentTypeID)
            InvoiceTypeCode.Attributes.Append(listAgencyIDAttribute)
            ' The number 388 is converted to the text "388". It marks a normal invoice, while the
            ' credit-note path writes 381.
            InvoiceTypeCode.InnerText = 388
            rootElement.AppendChild(InvoiceTypeCode)

            tags = {"Note", "DocumentCurrencyCode", "TaxCurrencyCode"}
            ' The Note text and both currency codes are fixed literals, so every invoice is stated
            ' in JOD.
            texts = {"Not Notes", "JOD", "JOD"}
            For i As Integer = 0 To tags.Length - 1
                Dim tag As String = tags(i)
                Dim txt As String = texts(i)
                Dim element As Xml.XmlElement = xmlDoc.CreateElement("cbc", tag, Cbc)
                element.InnerText = txt
                rootElement.AppendChild(element)
            Next

            ' The ICV reference carries the invoice number as its UUID text, so two invoices with
            ' the same number share the same ICV value.
            Dim additionalDocumentReference As Xml.XmlElement = xmlDoc.CreateElement("cac", "AdditionalDocumentReference", Cac)
            rootElement.AppendChild(additionalDocumentReference)

            Dim additionalDocumentReferenceTags() As String = {"ID", "UUID"}
            Dim additionalDocumentReferenceTexts() As String = {"ICV", InvNo}

            For i As Integer = 0 To additionalDocumentReferenceTags.Length - 1
                Dim tag As String = additionalDocumentReferenceTags(i)
                Dim txt As String = additionalDocumentReferenceTexts(i)
                Dim element As Xml.XmlElement = xmlDoc.CreateElement("cbc", tag, Cbc)
                element.InnerText = txt
                additionalDocumentReference.AppendChild(element)
            Next

            Result = True
        Catch ex As Exception
            Debug.Print("Basic Invoive Info " & ex.Message)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Writes the AccountingSupplierParty block. The country code is fixed and the scheme is VAT;
    ''' the tax number and registration name come from the arguments.
    ''' </summary>
    Private Function sellerInformation(ByRef xmlDoc As Xml.XmlDocument, ByRef rootElement As Xml.XmlElement, ByVal CompTaxID As String, ByVal SellerRegistrationName As String)
        Dim Result As Boolean = False
        Try
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"

            Dim accountingSupplierPartyElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "AccountingSupplierParty", Cac)
            Dim Party As Xml.XmlElement = xmlDoc.CreateElement("cac", "Party", Cac)
            Dim PostalAddress As Xml.XmlElement = xmlDoc.CreateElement("cac", "PostalAddress", Cac)
            Dim Country As Xml.XmlElement = xmlDoc.CreateElement("cac", "Country", Cac)
            Dim IdentificationCode As Xml.XmlElement = xmlDoc.CreateElement("cbc", "IdentificationCode", Cbc)

            Dim PartyTaxScheme As Xml.XmlElement = xmlDoc.CreateElement("cac", "PartyTaxScheme", Cac)
            Dim CompanyID As Xml.XmlElement = xmlDoc.CreateElement("cbc", "CompanyID", Cbc)
            Dim TaxScheme As Xml.XmlElement = xmlDoc.CreateElement("cac", "TaxScheme", Cac)
            Dim ID As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)

            Dim PartyLegalEntity As Xml.XmlElement = xmlDoc.CreateElement("cac", "PartyLegalEntity", Cac)
            Dim RegistrationName As Xml.XmlElement = xmlDoc.CreateElement("cbc", "RegistrationName", Cbc)
            IdentificationCode.InnerText = "JO"
            CompanyID.InnerText = CompTaxID
            ID.InnerText = "VAT"
            RegistrationName.InnerText = SellerRegistrationName
            ' The elements are created first and nested afterwards. Within Party, the order
            ' PostalAddress, PartyTaxScheme, PartyLegalEntity follows the append order here.
            Country.AppendChild(IdentificationCode)
            PostalAddress.AppendChild(Country)
            Party.AppendChild(PostalAddress)
            PartyTaxScheme.AppendChild(CompanyID)
            TaxScheme.AppendChild(ID)
            PartyTaxScheme.AppendChild(TaxScheme)
            Party.AppendChild(PartyTaxScheme)
            PartyLegalEntity.AppendChild(RegistrationName)
            Party.AppendChild(PartyLegalEntity)
            accountingSupplierPartyElement.AppendChild(Party)
            rootElement.AppendChild(accountingSupplierPartyElement)
            Result = True

        Catch ex As Exception
            Debug.Print("Seller Info " & ex.Message)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Writes the AccountingCustomerParty block. The optional identification, legal name and
    ''' telephone parts appear only when their conditions hold, so a walk-in sale still produces a
    ''' valid party with just an address and tax scheme.
    ''' </summary>
    Private Function buyerInformation(ByRef xmlDoc As Xml.XmlDocument, ByRef rootElement As Xml.XmlElement) As Boolean
        Dim Result As Boolean = False
        ' Nothing becomes an empty string here; the digit filters below then find no digits, so no
        ' identification element is written.
        Dim buyerIdText As String = If(_buyerID Is Nothing, "", _buyerID.ToString())
        ' Without a buyer name the legal entity, when written, is named "Cash Customer".
        Dim buyerNameText As String = If(_buyerName Is Nothing, "Cash Customer", _buyerName.ToString())
        Dim buyerPhoneText As String = If(_buyerPhone Is Nothing, "", _buyerPhone.ToString())
        Try
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"
            Dim accountingCustomerPartyElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "AccountingCustomerParty", Cac)

            Dim coustomerParty As Xml.XmlElement = xmlDoc.CreateElement("cac", "Party", Cac)

            ' Keeps only digit characters; for example "9-88 12" becomes "98812". A value with no
            ' digits skips the PartyIdentification element entirely.
            Dim niCode As String = New String(buyerIdText.Where(Function(c) Char.IsDigit(c)).ToArray())
            If Not String.IsNullOrWhiteSpace(niCode) Then
                Dim PartyIdentification As Xml.XmlElement = xmlDoc.CreateElement("cac", "PartyIdentification", Cac)
                Dim IDtag As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)
                IDtag.SetAttribute("schemeID", "NIN")
                IDtag.InnerText = niCode
                PartyIdentification.AppendChild(IDtag)
                coustomerParty.AppendChild(PartyIdentification)
            End If

            Dim PostalAddress As Xml.XmlElement = xmlDoc.CreateElement("cac", "PostalAddress", Cac)
            Dim Country As Xml.XmlElement = xmlDoc.CreateElement("cac", "Country", Cac)
            Dim IdentificationCode As Xml.XmlElement = xmlDoc.CreateElement("cbc", "IdentificationCode", Cbc)
            IdentificationCode.InnerText = "JO"
            Country.AppendChild(IdentificationCode)

            PostalAddress.AppendChild(Country)
            coustomerParty.AppendChild(PostalAddress)

            Dim PartyTaxScheme As Xml.XmlElement = xmlDoc.CreateElement("cac", "PartyTaxScheme", Cac)
            Dim CompanyID As Xml.XmlElement = xmlDoc.CreateElement("cbc", "CompanyID", Cbc)
            ' The buyer's CompanyID is always the literal "1", whatever buyer is set.
            CompanyID.InnerText = "1"
            Dim TaxScheme As Xml.XmlElement = xmlDoc.CreateElement("cac", "TaxScheme", Cac)
            Dim ID As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)
            ID.InnerText = "VAT"
            TaxScheme.AppendChild(ID)

            PartyTaxScheme.AppendChild(CompanyID)
            PartyTaxScheme.AppendChild(TaxScheme)
            coustomerParty.AppendChild(PartyTaxScheme)


            ' Only payment types 1, 2, 3, 7, 9 and 13 add a PartyLegalEntity with the buyer's
            ' name; any other type leaves the customer party without one.
            If _paymentType = 1 Or _paymentType = 2 Or _paymentType = 7 Or _paymentType = 3 Or _paymentType = 9 Or _paymentType = 13 Then
                Dim PartyLegalEntity As Xml.XmlElement = xmlDoc.CreateElement("cac", "PartyLegalEntity", Cac)
                Dim RegistrationName As Xml.XmlElement = xmlDoc.CreateElement("cbc", "RegistrationName", Cbc)
                RegistrationName.InnerText = buyerNameText
                PartyLegalEntity.AppendChild(RegistrationName)
                coustomerParty.AppendChild(PartyLegalEntity)
            End If


            accountingCustomerPartyElement.AppendChild(coustomerParty)

            ' The telephone goes through the same digit filter. It is placed in AccountingContact,
            ' a sibling of Party, and only when at least one digit remains.
            Dim telDigits As String = New String(buyerPhoneText.Where(Function(c) Char.IsDigit(c)).ToArray())
            If Not String.IsNullOrWhiteSpace(telDigits) Then
                Dim accountingContact As Xml.XmlElement = xmlDoc.CreateElement("cac", "AccountingContact", Cac)
                Dim contactTelephone As Xml.XmlElement = xmlDoc.CreateElement("cbc", "Telephone", Cbc)
                contactTelephone.InnerText = telDigits
                accountingContact.AppendChild(contactTelephone)
                accountingCustomerPartyElement.AppendChild(accountingContact)
            End If

            rootElement.AppendChild(accountingCustomerPartyElement)
            xmlDoc.AppendChild(rootElement)
            Result = True
        Catch ex As Exception
            Debug.Print("buyer Info " & ex.Message)
            ' Unlike most sections, this one copies its error to Messages so the caller can show
            ' why preparation stopped.
            Messages = ex.Message
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Wraps the income source sequence in SellerSupplierParty/Party/PartyIdentification/ID. The
    ''' Integer parameter means the caller's text has already been converted, or has failed to
    ''' convert, before this method runs.
    ''' </summary>
    Private Function sellerIncomeSourceSequence(ByRef xmlDoc As Xml.XmlDocument, ByRef rootElement As Xml.XmlElement, ByVal SeqIncom As Integer) As Boolean
        Dim Result As Boolean = False
        Try
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"

            Dim SellerSupplierParty As Xml.XmlElement = xmlDoc.CreateElement("cac", "SellerSupplierParty", Cac)
            rootElement.AppendChild(SellerSupplierParty)

            Dim Party As Xml.XmlElement = xmlDoc.CreateElement("cac", "Party", Cac)
            SellerSupplierParty.AppendChild(Party)

            Dim PartyIdentification = xmlDoc.CreateElement("cac", "PartyIdentification", Cac)
            Party.AppendChild(PartyIdentification)

            Dim ID As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)
            ' The Integer is converted to its decimal text, so a sequence of 0 is written as "0".
            ID.InnerText = SeqIncom
            PartyIdentification.AppendChild(ID)
            rootElement.AppendChild(SellerSupplierParty)

            xmlDoc.AppendChild(rootElement)
            Result = True

        Catch ex As Exception
            Debug.Print("Seller Income Source Sequence" & ex.Message)
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Writes the document-level discount, tax total and LegalMonetaryTotal for a sales invoice.
    ''' Every amount is recomputed from the detail rows by the Get_Sum helpers. Example with one row
    ''' of Qty 2, Price 5, DiscountVal 1, TaxPerc 0.16: Amount 1, TaxAmount 1.44, TaxExclusiveAmount
    ''' 10, TaxInclusiveAmount 10.44, PayableAmount 10.44.
    ''' </summary>
    Private Function sumOverheadInvoice(ByRef xmlDoc As Xml.XmlDocument, ByRef rootElement As Xml.XmlElement) As Boolean
        Dim Result As Boolean = False
        Try
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"

            Dim allowanceChargeElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "AllowanceCharge", Cac)
            Dim chargeIndicatorElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ChargeIndicator", Cbc)
            chargeIndicatorElement.InnerText = "false"
            allowanceChargeElement.AppendChild(chargeIndicatorElement)

            Dim allowanceChargeReasonElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "AllowanceChargeReason", Cbc)
            allowanceChargeReasonElement.InnerText = "discount"
            allowanceChargeElement.AppendChild(allowanceChargeReasonElement)

            Dim amountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "Amount", Cbc)
            ' The header discount is the plain sum of the rows' DiscountVal, so it matches the
            ' per-line AllowanceCharge amounts.
            amountElement.InnerText = TaxSubmissionStore.Amt(Get_SumDiscountInvoice())
            amountElement.SetAttribute("currencyID", "JO")
            allowanceChargeElement.AppendChild(amountElement)

            rootElement.AppendChild(allowanceChargeElement)



            ' In the sales invoice the header TaxTotal holds only the total TaxAmount; the
            ' per-rate breakdown sits inside each InvoiceLine.
            Dim taxTotalElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "TaxTotal", Cac)
            Dim taxAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "TaxAmount", Cbc)
            taxAmountElement.InnerText = TaxSubmissionStore.Amt(Get_SumTax())
            taxAmountElement.SetAttribute("currencyID", "JO")

            taxTotalElement.AppendChild(taxAmountElement)
            rootElement.AppendChild(taxTotalElement)

            Dim legalMonetaryTotalElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "LegalMonetaryTotal", Cac)

            Dim taxExclusiveAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "TaxExclusiveAmount", Cbc)
            ' TaxExclusiveAmount here is the gross Qty × Price total before discounts, not the
            ' discounted base.
            taxExclusiveAmountElement.InnerText = TaxSubmissionStore.Amt(Get_SumInvoiceBeforeDiscount())
            taxExclusiveAmountElement.SetAttribute("currencyID", "JO")
            legalMonetaryTotalElement.AppendChild(taxExclusiveAmountElement)

            Dim taxInclusiveAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "TaxInclusiveAmount", Cbc)
            ' The tax-inclusive total is the sum of each line's discounted amount plus its tax, as
            ' Get_SumInvoice computes it.
            taxInclusiveAmountElement.InnerText = TaxSubmissionStore.Amt(Get_SumInvoice())
            taxInclusiveAmountElement.SetAttribute("currencyID", "JO")
            legalMonetaryTotalElement.AppendChild(taxInclusiveAmountElement)

            Dim allowanceTotalAmount As Xml.XmlElement = xmlDoc.CreateElement("cbc", "AllowanceTotalAmount", Cbc)
            allowanceTotalAmount.InnerText = TaxSubmissionStore.Amt(Get_SumDiscountInvoice())
            allowanceTotalAmount.SetAttribute("currencyID", "JO")

            legalMonetaryTotalElement.AppendChild(allowanceTotalAmount)

            Dim PayAmount As Decimal = 0
            ' The payable amount is the same value as TaxInclusiveAmount, since nothing is treated
            ' as prepaid on a sales invoice.
            PayAmount = Get_SumInvoice()
            Dim PayableAmount As Xml.XmlElement = xmlDoc.CreateElement("cbc", "PayableAmount", Cbc)
            PayableAmount.InnerText = TaxSubmissionStore.Amt(PayAmount)
            PayableAmount.SetAttribute("currencyID", "JO")
            legalMonetaryTotalElement.AppendChild(PayableAmount)

            rootElement.AppendChild(legalMonetaryTotalElement)
            xmlDoc.AppendChild(rootElement)
            Result = True

        Catch ex As Exception
            Debug.Print("Total Overhead Invoice" & ex.Message)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Appends one InvoiceLine per detail row, in table order. Both the sales and the credit-note
    ''' preparers use it, so a change here affects both documents. A missing column, or a DBNull in
    ''' a used column, throws inside the loop; the method then returns False and any lines already
    ''' appended stay in the unsaved document.
    ''' </summary>
    Private Function generalInvoiceItemDetails(ByRef xmlDoc As Xml.XmlDocument, ByRef rootElement As Xml.XmlElement) As Boolean
        Dim Result As Boolean = False
        Dim ItemLineExtensionAmount As Decimal = 0
        Dim ItemAllowancehargeAmount As Decimal = 0
        Dim ItemLineTaxableAmount As Decimal = 0
        Dim ItemLineTaxAmount As Decimal = 0
        Dim ItemLineRoundAmount As Decimal = 0
        Dim ItemTaxPerc As Decimal = 0
        Dim ItemTaxAmount As Decimal = 0


        Try
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"

            For i As Integer = 0 To _dtInvoiceDetails.Rows.Count - 1

                Dim TaxCategory As String = ""

                ' The category letter depends on _buyerTaxFree first and then on the row's
                ' TaxPerc. Only the letter changes; the amounts below still use TaxPerc.
                If _buyerTaxFree Then
                    TaxCategory = "Z"
                Else
                    If _dtInvoiceDetails.Rows(i)("TaxPerc") = 0 Then
                        TaxCategory = "O"
                    Else
                        TaxCategory = "S"
                    End If

                End If
                ' Worked line: Qty 2, Price 5, DiscountVal 1, TaxPerc 0.16 gives extension 10,
                ' taxable 9, tax 9 × 0.16 = 1.44 and line total 10.44.
                ItemTaxPerc = _dtInvoiceDetails.Rows(i)("TaxPerc")
                ItemLineExtensionAmount = _dtInvoiceDetails.Rows(i)("Qty") * _dtInvoiceDetails.Rows(i)("Price")
                ItemAllowancehargeAmount = _dtInvoiceDetails.Rows(i)("DiscountVal")
                ItemLineTaxableAmount = ItemLineExtensionAmount - ItemAllowancehargeAmount
                ItemTaxAmount = (ItemLineTaxableAmount * ItemTaxPerc)
                ItemLineTaxAmount = ItemLineTaxableAmount + ItemTaxAmount


                'ID
                Dim invoiceLineElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "InvoiceLine", Cac)
                Dim ID As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)
                ' IndexRow supplies the line ID as it is stored, so the caller controls line
                ' numbering and uniqueness.
                ID.InnerText = _dtInvoiceDetails.Rows(i)("IndexRow")
                invoiceLineElement.AppendChild(ID)

                'InvoicedQuantity
                Dim Qty As Decimal = Convert.ToDecimal(_dtInvoiceDetails.Rows(i)("Qty"))
                Dim quantityElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "InvoicedQuantity", Cbc)
                ' The quantity is formatted by the same TaxSubmissionStore.Amt routine as money
                ' amounts, with unit code PCE.
                quantityElement.InnerText = TaxSubmissionStore.Amt(Qty)
                quantityElement.SetAttribute("unitCode", "PCE")
                invoiceLineElement.AppendChild(quantityElement)

                'LineExtensionAmount
                Dim LineExtensionAmount As Decimal = 0
                ' LineExtensionAmount is the amount after the line discount (9 in the example),
                ' not the gross Qty × Price.
                LineExtensionAmount = ItemLineTaxableAmount

                Dim lineExtensionAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "LineExtensionAmount", Cbc)
                lineExtensionAmountElement.InnerText = TaxSubmissionStore.Amt(LineExtensionAmount)
                lineExtensionAmountElement.SetAttribute("currencyID", "JO")
                invoiceLineElement.AppendChild(lineExtensionAmountElement)

                Dim taxTotalElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "TaxTotal", Cac)
                Dim taxAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "TaxAmount", Cbc)
                taxAmountElement.InnerText = TaxSubmissionStore.Amt(ItemTaxAmount)
                taxAmountElement.SetAttribute("currencyID", "JO")
                taxTotalElement.AppendChild(taxAmountElement)

                'RoundingAmount
                Dim RoundingAmount As Decimal = 0
                ' RoundingAmount carries the line total including tax (10.44 in the example), not
                ' a rounding difference.
                RoundingAmount = ItemLineTaxAmount


                Dim roundingAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "RoundingAmount", Cbc)
                roundingAmountElement.InnerText = TaxSubmissionStore.Amt(RoundingAmount)
                roundingAmountElement.SetAttribute("currencyID", "JO")
                taxTotalElement.AppendChild(roundingAmountElement)

                Dim taxSubtotalElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "TaxSubtotal", Cac)
                Dim subtotalTaxAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "TaxAmount", Cbc)
                subtotalTaxAmountElement.InnerText = TaxSubmissionStore.Amt(ItemTaxAmount)
                subtotalTaxAmountElement.SetAttribute("currencyID", "JO")
                taxSubtotalElement.AppendChild(subtotalTaxAmountElement)

                Dim taxCategoryElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "TaxCategory", Cac)
                Dim taxCategoryIDElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)

                taxCategoryIDElement.InnerText = TaxCategory
                taxCategoryIDElement.SetAttribute("schemeAgencyID", "6")
                taxCategoryIDElement.SetAttribute("schemeID", "UN/ECE 5305")

                taxCategoryElement.AppendChild(taxCategoryIDElement)

                Dim percentElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "Percent", Cbc)
                ' TaxPerc is a fraction, so 0.16 is written as 16. CInt rounds halves to the
                ' nearest even number, so 0.165 gives 16.
                percentElement.InnerText = CInt(_dtInvoiceDetails.Rows(i)("TaxPerc") * 100)
                taxCategoryElement.AppendChild(percentElement)

                Dim taxSchemeElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "TaxScheme", Cac)
                Dim taxschemeIDElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)
                taxschemeIDElement.InnerText = "VAT"
                taxschemeIDElement.SetAttribute("schemeAgencyID", "6")
                taxschemeIDElement.SetAttribute("schemeID", "UN/ECE 5153")

                taxSchemeElement.AppendChild(taxschemeIDElement)
                taxCategoryElement.AppendChild(taxSchemeElement)
                taxSubtotalElement.AppendChild(taxCategoryElement)
                taxTotalElement.AppendChild(taxSubtotalElement)

                invoiceLineElement.AppendChild(taxTotalElement)

                Dim itemElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "Item", Cac)
                Dim nameElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "Name", Cbc)
                ' ItemDesc is written unchanged as the item name.
                nameElement.InnerText = _dtInvoiceDetails.Rows(i)("ItemDesc")
                itemElement.AppendChild(nameElement)

                invoiceLineElement.AppendChild(itemElement)

                ' PriceAmount is the unit price before discount; the discount is given separately
                ' in the nested AllowanceCharge.
                Dim ItemPrice As Decimal = Convert.ToDecimal(_dtInvoiceDetails.Rows(i)("Price"))
                Dim priceElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "Price", Cac)
                Dim priceAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "PriceAmount", Cbc)
                priceAmountElement.InnerText = TaxSubmissionStore.Amt(ItemPrice)
                priceAmountElement.SetAttribute("currencyID", "JO")
                priceElement.AppendChild(priceAmountElement)

                Dim allowanceChargeElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "AllowanceCharge", Cac)
                Dim chargeIndicatorElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ChargeIndicator", Cbc)
                chargeIndicatorElement.InnerText = "false"
                allowanceChargeElement.AppendChild(chargeIndicatorElement)

                Dim allowanceChargeReasonElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "AllowanceChargeReason", Cbc)
                allowanceChargeReasonElement.InnerText = "DISCOUNT"
                allowanceChargeElement.AppendChild(allowanceChargeReasonElement)

                Dim amountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "Amount", Cbc)
                ' The per-line discount is the row's DiscountVal as a whole-line amount, not a
                ' per-unit value.
                amountElement.InnerText = TaxSubmissionStore.Amt(ItemAllowancehargeAmount)
                amountElement.SetAttribute("currencyID", "JO")
                allowanceChargeElement.AppendChild(amountElement)

                priceElement.AppendChild(allowanceChargeElement)
                invoiceLineElement.AppendChild(priceElement)
                rootElement.AppendChild(invoiceLineElement)


            Next i
            Result = True

        Catch ex As Exception
            Debug.Print("general Invoice Item Details" & ex.Message)
        End Try
        Return Result
    End Function

#End Region

#Region "Return Invoice"

#Region "Create Xml Files"
    ''' <summary>
    ''' Builds the credit-note XML. The order is the basic return header with its BillingReference,
    ''' seller, buyer, income sequence, PaymentMeans, document discount, TaxTotal with per-row
    ''' subtotals, LegalMonetaryTotal, then the invoice lines. As with the sales invoice, any
    ''' section returning False ends it with False and no file is written.
    ''' </summary>
    Public Function PreparingElectronicInvoiceReturn() As Boolean
        Dim Result As Boolean = False
        Try
            Dim xmlDoc As New Xml.XmlDocument()

            Dim declaration As Xml.XmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
            xmlDoc.AppendChild(declaration)
            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"

            Dim rootElement As Xml.XmlElement = xmlDoc.CreateElement("Invoice")
            xmlDoc.AppendChild(rootElement)
            rootElement.SetAttribute("xmlns", "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")
            rootElement.SetAttribute("xmlns:cac", Cac)
            rootElement.SetAttribute("xmlns:cbc", Cbc)
            rootElement.SetAttribute("xmlns:ext", "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")


            ' This section checks the credit-note references first and sets Messages when they are
            ' missing, so it must stay the first section called.
            If Not basicReturnInvoiceInformation(xmlDoc, rootElement, _invoiceNo, _paymentType) Then Exit Function
            If Not sellerInformation(xmlDoc, rootElement, _sellerTaxNumber, _sellerName) Then Exit Function
            If Not buyerInformation(xmlDoc, rootElement) Then Exit Function
            ' No blank check is made here, so _incomeSequenceNo must already hold a whole number
            ' when a credit note is prepared.
            If Not sellerIncomeSourceSequence(xmlDoc, rootElement, _incomeSequenceNo) Then Exit Function
            If Not ReasonForReturnInvoice(xmlDoc, rootElement) Then Exit Function
            If Not AllowDiscountForInvoiceReturn(xmlDoc, rootElement) Then Exit Function
            If Not TaxTotalForInvoiceReturn(xmlDoc, rootElement) Then Exit Function
            If Not TotalInvoiceReturn(xmlDoc, rootElement) Then Exit Function
            ' The lines reuse the sales builder, so their category letters honour _buyerTaxFree,
            ' while the TaxTotal subtotals built above decide "O" or "S" from TaxPerc alone.
            If Not generalInvoiceItemDetails(xmlDoc, rootElement) Then Exit Function

            ' The file is named ReturnInvoice<number>.xml after _invoiceNo, so credit notes do not
            ' overwrite the Invoice<number>.xml files.
            CreateInvoiceReturnFileXml(xmlDoc, _invoiceNo)
            Result = True
        Catch ex As Exception
            Debug.Print("Create Xml File " & ex.Message)
            Messages = ex.Message
        End Try
        Return Result
    End Function

    Private Shared Sub CreateInvoiceReturnFileXml(ByRef xmlDoc As Xml.XmlDocument, ByVal InvoiceNo As String)

        Dim FolderPath As String = TaxSubmissionStore.TaxFileFolder
        If IsExistingFolder(FolderPath) Then
            xmlDoc.Save(FolderPath & "\ReturnInvoice" & InvoiceNo & ".xml") ' Crea o sovrascrive
        Else
            CreateFolder(FolderPath)
            xmlDoc.Save(FolderPath & "\ReturnInvoice" & InvoiceNo & ".xml") ' Crea o sovrascrive
        End If

    End Sub
    ''' <summary>
    ''' Directory.CreateDirectory also creates any missing parent folders and does nothing when the
    ''' folder already exists. The method returns True on success.
    ''' </summary>
    Public Shared Function CreateFolder(ByVal pathFolder As String) As Boolean
        Dim Result As Boolean = False
        Try
            Result = False
            Dim outPutDirectory As String = pathFolder

            Directory.CreateDirectory(outPutDirectory)
            Result = True
            Return Result
        Catch ex As Exception
            ' A failure is shown in a modal message box and False is returned; the callers in this
            ' class do not check the result.
            MsgBox(ex.Message)
            Return Result
        End Try
    End Function
    ''' <summary>
    ''' Directory.Exists returns False, without throwing, for a missing folder or one it cannot
    ''' check.
    ''' </summary>
    Public Shared Function IsExistingFolder(ByVal pathFolder As String) As Boolean
        Dim Result As Boolean
        Try
            If Directory.Exists(pathFolder) Then
                Result = True
            Else
                Result = False
            End If
            Return Result
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Looks for a saved invoice in three places, in this order: the current folder's
    ''' Invoice&lt;number&gt;.xml, the legacy folder's Invoice&lt;number&gt;.xml, then the legacy
    ''' folder's output&lt;number&gt;.xml. It returns Nothing when none exists or when loading
    ''' fails.
    ''' </summary>
    Private Shared Function ReadFileOriginalnvoice(ByVal InvoiceNo) As Xml.XmlDocument
        Try
            Dim filePath As String = TaxSubmissionStore.TaxFileFolder & "\Invoice" & InvoiceNo & ".xml"
            Dim legacyOutputPath As String = TaxSubmissionStore.LegacyTaxFileFolder & "\output" & InvoiceNo & ".xml"
            If File.Exists(filePath) Then
                Dim xmlM As New Xml.XmlDocument()
                xmlM.Load(filePath)
                Return xmlM
            Else
                Dim legacyInvoicePath As String = TaxSubmissionStore.LegacyTaxFileFolder & "\Invoice" & InvoiceNo & ".xml"
                If File.Exists(legacyInvoicePath) Then
                    Dim xmlM As New Xml.XmlDocument()
                    xmlM.Load(legacyInvoicePath)
                    Return xmlM
                Else
                    If File.Exists(legacyOutputPath) Then
                        Dim xmlM As New Xml.XmlDocument()
                        xmlM.Load(legacyOutputPath)
                        Return xmlM
                    End If
                End If

            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Writes the credit-note header, its BillingReference to the original invoice and its ICV
    ''' reference. Unlike the other sections, it returns False with a message in Messages rather
    ''' than only printing the error.
    ''' </summary>
    Private Function basicReturnInvoiceInformation(xmlDoc As Xml.XmlDocument, rootElement As Xml.XmlElement, ReturnInvoiceNo As Integer, paymentTypeID As Int16) As Boolean
        ' An electronic credit note must reference its original invoice.
        If Not (CreditNoteId > 0 AndAlso OriginalInvoiceNo > 0) OrElse String.IsNullOrWhiteSpace(OriginalUuid) Then
            ' No element has been appended yet when this returns, and the preparer then stops
            ' without saving.
            Messages = UiText.T("الإشعار الدائن بلا فاتورة أصلية مقبولة — لا يُرسَل")
            Return False
        End If
        Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
        Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"

        Try
            Dim idElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)
            ' Example: CreditNoteId 42 produces ID "RET42". The credit note's own numbering is
            ' kept apart from the "EIN" numbers of sales invoices.
            idElement.InnerText = "RET" & CreditNoteId
            rootElement.AppendChild(idElement)

            Dim uuidElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "UUID", Cbc)
            uuidElement.InnerText = RequireUuid()
            rootElement.AppendChild(uuidElement)

            Dim Issue_Date_Element As Xml.XmlElement = xmlDoc.CreateElement("cbc", "IssueDate", Cbc)
            Issue_Date_Element.InnerText = IssueDateText()
            rootElement.AppendChild(Issue_Date_Element)

            Dim InvoiceTypeCode As Xml.XmlElement = xmlDoc.CreateElement("cbc", "InvoiceTypeCode", Cbc)
            Dim listAgencyIDAttribute As Xml.XmlAttribute = xmlDoc.CreateAttribute("name")
            listAgencyIDAttribute.Value = SetPaymentType(paymentTypeID)
            InvoiceTypeCode.Attributes.Append(listAgencyIDAttribute)
            ' 381 marks a credit note, against 388 for the sales invoice; the name attribute still
            ' comes from SetPaymentType.
            InvoiceTypeCode.InnerText = "381"
            rootElement.AppendChild(InvoiceTypeCode)


            Dim DocumentCurrencyCode As Xml.XmlElement = xmlDoc.CreateElement("cbc", "DocumentCurrencyCode", Cbc)
            DocumentCurrencyCode.InnerText = "JOD"
            rootElement.AppendChild(DocumentCurrencyCode)

            Dim TaxCurrencyCode As Xml.XmlElement = xmlDoc.CreateElement("cbc", "TaxCurrencyCode", Cbc)
            TaxCurrencyCode.InnerText = "JOD"
            rootElement.AppendChild(TaxCurrencyCode)

            ' The reference rebuilds the original invoice's ID the same way
            ' basicInvoiceInformation did ("EIN" plus its number), so the two documents agree when
            ' the numbers match.
            Dim billingReference As Xml.XmlElement = xmlDoc.CreateElement("cac", "BillingReference", Cac)
            rootElement.AppendChild(billingReference)

            Dim invoiceDocumentReference As Xml.XmlElement = xmlDoc.CreateElement("cac", "InvoiceDocumentReference", Cac)
            billingReference.AppendChild(invoiceDocumentReference)
            Dim idElement2 As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)
            idElement2.InnerText = "EIN" & OriginalInvoiceNo
            invoiceDocumentReference.AppendChild(idElement2)
            Dim uuidElement2 As Xml.XmlElement = xmlDoc.CreateElement("cbc", "UUID", Cbc)
            uuidElement2.InnerText = OriginalUuid
            invoiceDocumentReference.AppendChild(uuidElement2)
            Dim docDesc As Xml.XmlElement = xmlDoc.CreateElement("cbc", "DocumentDescription", Cbc)
            docDesc.InnerText = TaxSubmissionStore.Amt(OriginalTotal)
            invoiceDocumentReference.AppendChild(docDesc)

            Dim additionalDocumentReference As Xml.XmlElement = xmlDoc.CreateElement("cac", "AdditionalDocumentReference", Cac)
            rootElement.AppendChild(additionalDocumentReference)
            Dim idElement8 As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)
            idElement8.InnerText = "ICV"
            additionalDocumentReference.AppendChild(idElement8)
            Dim uuidElement8 As Xml.XmlElement = xmlDoc.CreateElement("cbc", "UUID", Cbc)
            ' CreditNoteId is formatted with the invariant culture, so the digits carry no
            ' grouping separators.
            uuidElement8.InnerText = CreditNoteId.ToString(System.Globalization.CultureInfo.InvariantCulture)
            additionalDocumentReference.AppendChild(uuidElement8)

            Return True

        Catch ex As Exception
            Messages = "Basic Return Info: " & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds a PaymentMeans block with code 10 and a fixed InstructionNote. Every credit note
    ''' therefore gives the same return reason text.
    ''' </summary>
    Private Function ReasonForReturnInvoice(ByRef xmlDoc As Xml.XmlDocument, ByRef rootElement As Xml.XmlElement) As Boolean
        Dim Result As Boolean = False
        Try
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"

            Dim PaymentMeansElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "PaymentMeans", Cac)
            Dim PaymentMeansCode As Xml.XmlElement = xmlDoc.CreateElement("cbc", "PaymentMeansCode", Cbc)
            PaymentMeansCode.InnerText = "10"
            Dim listAgencyIDAttribute As Xml.XmlAttribute = xmlDoc.CreateAttribute("listID")
            listAgencyIDAttribute.Value = "UN/ECE 4461"
            PaymentMeansCode.Attributes.Append(listAgencyIDAttribute)
            PaymentMeansElement.AppendChild(PaymentMeansCode)

            Dim InstructionNote As Xml.XmlElement = xmlDoc.CreateElement("cbc", "InstructionNote", Cbc)
            InstructionNote.InnerText = "Items Expire"
            PaymentMeansElement.AppendChild(InstructionNote)

            rootElement.AppendChild(PaymentMeansElement)


            xmlDoc.AppendChild(rootElement)
            Result = True

        Catch ex As Exception
            Debug.Print("Reason For Return Invoice" & ex.Message)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Writes the credit note's document-level discount. It sums DiscountVal across the rows,
    ''' giving the same value as Get_SumDiscountInvoice.
    ''' </summary>
    Private Function AllowDiscountForInvoiceReturn(ByRef xmlDoc As Xml.XmlDocument, ByRef rootElement As Xml.XmlElement) As Boolean
        Dim Result As Boolean = False

        Dim ItemLineExtensionAmount As Decimal = 0
        Dim ItemAllowancehargeAmount As Decimal = 0
        Dim SumDiscount As Decimal = 0

        Try
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"

            For i As Integer = 0 To _dtInvoiceDetails.Rows.Count - 1

                ItemLineExtensionAmount = _dtInvoiceDetails.Rows(i)("Qty") * _dtInvoiceDetails.Rows(i)("Price")
                ItemAllowancehargeAmount = _dtInvoiceDetails.Rows(i)("DiscountVal")
                SumDiscount = SumDiscount + ItemAllowancehargeAmount
            Next i

            Dim allowanceChargeElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "AllowanceCharge", Cac)
            Dim chargeIndicatorElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ChargeIndicator", Cbc)
            chargeIndicatorElement.InnerText = "false"
            allowanceChargeElement.AppendChild(chargeIndicatorElement)

            Dim allowanceChargeReasonElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "AllowanceChargeReason", Cbc)
            allowanceChargeReasonElement.InnerText = "discount"
            allowanceChargeElement.AppendChild(allowanceChargeReasonElement)

            Dim amountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "Amount", Cbc)
            amountElement.InnerText = TaxSubmissionStore.Amt(SumDiscount)
            amountElement.SetAttribute("currencyID", "JO")
            allowanceChargeElement.AppendChild(amountElement)

            rootElement.AppendChild(allowanceChargeElement)
            xmlDoc.AppendChild(rootElement)
            Result = True
        Catch ex As Exception
            Debug.Print("AllowDiscountForInvoiceReturn" & ex.Message)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Builds the credit note's TaxTotal: one total TaxAmount followed by one TaxSubtotal for each
    ''' detail row. Rows are not grouped by rate, so two rows at 16% give two subtotals.
    ''' </summary>
    Private Function TaxTotalForInvoiceReturn(ByRef xmlDoc As Xml.XmlDocument, ByRef rootElement As Xml.XmlElement) As Boolean
        Dim Result As Boolean = False
        Dim ItemLineExtensionAmount As Decimal = 0
        Dim ItemAllowanceChargeAmt As Decimal = 0
        Dim itemLineTaxableAmt As Decimal = 0
        Dim itemTaxDAmt As Decimal = 0
        Dim SumTaxAmt As Decimal = 0
        Dim SumTaxableAmt As Decimal = 0

        Try
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"
            SumTaxAmt = Get_SumTax()

            Dim TaxTotal As Xml.XmlElement = xmlDoc.CreateElement("cac", "TaxTotal", Cac)
            Dim TaxAmountElemet As Xml.XmlElement = xmlDoc.CreateElement("cbc", "TaxAmount", Cbc)
            Dim CurrencyTaxElement As Xml.XmlAttribute = xmlDoc.CreateAttribute("currencyID")
            CurrencyTaxElement.Value = "JO"
            TaxAmountElemet.Attributes.Append(CurrencyTaxElement)
            TaxAmountElemet.InnerText = TaxSubmissionStore.Amt(SumTaxAmt)
            ' A node can have only one parent, so appending TaxAmountElemet to TaxTotal on the
            ' next line moves it out of rootElement again; it ends up only inside TaxTotal.
            rootElement.AppendChild(TaxAmountElemet)
            TaxTotal.AppendChild(TaxAmountElemet)

            SumTaxableAmt = Get_SumInvoiceBeforeTax()
            ' Example row Qty 2, Price 5, DiscountVal 1, TaxPerc 0.16 gives TaxableAmount 9 and
            ' TaxAmount 1.44. Summed over all rows, the subtotal tax amounts equal SumTaxAmt
            ' above.
            For i As Integer = 0 To _dtInvoiceDetails.Rows.Count - 1
                Dim TaxSubtotal As Xml.XmlElement = xmlDoc.CreateElement("cac", "TaxSubtotal", Cac)

                'TaxableAmount
                Dim TaxableAmountElemet As Xml.XmlElement = xmlDoc.CreateElement("cbc", "TaxableAmount", Cbc)
                Dim CurrencyTaxableAmountElement As Xml.XmlAttribute = xmlDoc.CreateAttribute("currencyID")
                CurrencyTaxableAmountElement.Value = "JO"
                TaxableAmountElemet.Attributes.Append(CurrencyTaxableAmountElement)
                TaxSubtotal.AppendChild(TaxableAmountElemet)

                ItemLineExtensionAmount = _dtInvoiceDetails.Rows(i)("Qty") * _dtInvoiceDetails.Rows(i)("Price")
                ItemAllowanceChargeAmt = _dtInvoiceDetails.Rows(i)("DiscountVal")
                itemLineTaxableAmt = ItemLineExtensionAmount - ItemAllowanceChargeAmt
                itemTaxDAmt = itemLineTaxableAmt * _dtInvoiceDetails.Rows(i)("TaxPerc")
                TaxableAmountElemet.InnerText = TaxSubmissionStore.Amt(itemLineTaxableAmt)

                'TaxAmount
                Dim taxAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "TaxAmount", Cbc)
                Dim tAxTaxAmountElement As Xml.XmlAttribute = xmlDoc.CreateAttribute("currencyID")
                tAxTaxAmountElement.Value = "JO"
                taxAmountElement.Attributes.Append(tAxTaxAmountElement)
                taxAmountElement.InnerText = TaxSubmissionStore.Amt(itemTaxDAmt)
                TaxSubtotal.AppendChild(taxAmountElement)


                Dim taxCategoryElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "TaxCategory", Cac)
                ' ID
                Dim IDElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)
                Dim IDTaxAttribute As Xml.XmlAttribute = xmlDoc.CreateAttribute("schemeID")
                IDTaxAttribute.Value = "UN/ECE 5305"
                Dim IDTaxAttribute2 As Xml.XmlAttribute = xmlDoc.CreateAttribute("schemeAgencyID")
                IDTaxAttribute2.Value = "6"
                IDElement.Attributes.Append(IDTaxAttribute)
                IDElement.Attributes.Append(IDTaxAttribute2)
                ' Here the category is chosen from TaxPerc alone: 0 gives "O", anything else gives
                ' "S".
                IDElement.InnerText = If(CDec(_dtInvoiceDetails.Rows(i)("TaxPerc")) = 0, "O", "S")
                taxCategoryElement.AppendChild(IDElement)

                ' Percent
                Dim percentElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "Percent", Cbc)
                ' The percent keeps up to three decimals and uses a dot, so 0.16 is written as 16
                ' and 0.125 as 12.5. This differs from the whole-number CInt used in the line
                ' builder.
                percentElement.InnerText = Math.Round(CDec(_dtInvoiceDetails.Rows(i)("TaxPerc")) * 100, 3).ToString(System.Globalization.CultureInfo.InvariantCulture)
                taxCategoryElement.AppendChild(percentElement)

                TaxSubtotal.AppendChild(taxCategoryElement)

                'TaxScheme
                Dim TaxSchemeElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "TaxScheme", Cac)
                Dim IDTaxSchemeElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "ID", Cbc)
                Dim IDTaxSchemeAttribute As Xml.XmlAttribute = xmlDoc.CreateAttribute("schemeID")
                IDTaxSchemeAttribute.Value = "UN/ECE 5153"
                Dim IDTaxSchemeAttribute2 As Xml.XmlAttribute = xmlDoc.CreateAttribute("schemeAgencyID")
                IDTaxSchemeAttribute2.Value = "6"
                IDTaxSchemeElement.Attributes.Append(IDTaxSchemeAttribute)
                IDTaxSchemeElement.Attributes.Append(IDTaxSchemeAttribute2)
                IDTaxSchemeElement.InnerText = "VAT"
                TaxSchemeElement.AppendChild(IDTaxSchemeElement)

                ' TaxScheme is nested inside TaxCategory, which was already attached to
                ' TaxSubtotal; since nodes are attached by reference, the later append still shows
                ' up in the output.
                taxCategoryElement.AppendChild(TaxSchemeElement)

                TaxTotal.AppendChild(TaxSubtotal)

            Next i

            rootElement.AppendChild(TaxTotal)
            xmlDoc.AppendChild(rootElement)
            Result = True
        Catch ex As Exception
            Debug.Print("Tax Total For Invoice Return" & ex.Message)
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Sums the gross Qty × Price over all rows, before discounts. The result is the same sum as
    ''' Get_SumInvoiceBeforeDiscount.
    ''' </summary>
    Private Function Get_SumInvoiceBeforeTax() As Decimal
        Dim ItemLineExtensionAmount As Decimal = 0
        Dim SumTaxableAmt As Decimal = 0
        For i As Integer = 0 To _dtInvoiceDetails.Rows.Count - 1
            ItemLineExtensionAmount = _dtInvoiceDetails.Rows(i)("Qty") * _dtInvoiceDetails.Rows(i)("Price")
            SumTaxableAmt = SumTaxableAmt + ItemLineExtensionAmount
        Next i
        Return SumTaxableAmt
    End Function
    ''' <summary>
    ''' Total tax is the sum over rows of (Qty × Price − DiscountVal) × TaxPerc. For example, rows
    ''' taxed at 9 × 0.16 and 20 × 0 give 1.44.
    ''' </summary>
    Private Function Get_SumTax() As Decimal
        Dim ItemLineExtensionAmount As Decimal = 0
        Dim ItemLineTaxableAmt As Decimal = 0
        Dim ItemAllowanceChargeAmt As Decimal = 0
        Dim itemTaxDAmt As Decimal = 0

        Dim SumTaxDisAmt As Decimal = 0

        For i As Integer = 0 To _dtInvoiceDetails.Rows.Count - 1
            ItemLineExtensionAmount = _dtInvoiceDetails.Rows(i)("Qty") * _dtInvoiceDetails.Rows(i)("Price")
            ItemAllowanceChargeAmt = _dtInvoiceDetails.Rows(i)("DiscountVal")
            ItemLineTaxableAmt = ItemLineExtensionAmount - ItemAllowanceChargeAmt
            itemTaxDAmt = ItemLineTaxableAmt * _dtInvoiceDetails.Rows(i)("TaxPerc")
            SumTaxDisAmt = SumTaxDisAmt + itemTaxDAmt
        Next i
        Return SumTaxDisAmt
    End Function
    ''' <summary>
    ''' The invoice total is the sum of each row's discounted amount plus its tax. For rows (2 × 5,
    ''' discount 1, 16%) and (1 × 20, no discount, 0%), the line totals are 10.44 and 20, giving
    ''' 30.44. An empty table returns 0.
    ''' </summary>
    Private Function Get_SumInvoice() As Decimal
        Dim ItemLineExtensionAmount As Decimal = 0
        Dim ItemLineTaxableAmt As Decimal = 0
        Dim ItemAllowanceChargeAmt As Decimal = 0
        Dim itemTaxDAmt As Decimal = 0
        Dim lineNetTotal As Decimal = 0
        Dim SumDiscountInvoice As Decimal = 0
        Dim SumTaxAmount As Decimal = 0
        Dim NetTax As Decimal = 0

        ' VB array bounds give the upper index, so this array has one more slot than there are
        ' rows. That last slot stays 0 and adds nothing to the sum below.
        Dim lineNetTotals(_dtInvoiceDetails.Rows.Count) As Decimal
        For i As Integer = 0 To _dtInvoiceDetails.Rows.Count - 1
            ItemLineExtensionAmount = _dtInvoiceDetails.Rows(i)("Qty") * _dtInvoiceDetails.Rows(i)("Price")
            ItemAllowanceChargeAmt = _dtInvoiceDetails.Rows(i)("DiscountVal")
            ItemLineTaxableAmt = ItemLineExtensionAmount - ItemAllowanceChargeAmt
            itemTaxDAmt = ItemLineTaxableAmt * _dtInvoiceDetails.Rows(i)("TaxPerc")
            lineNetTotal = ItemLineTaxableAmt + itemTaxDAmt
            lineNetTotals(i) = lineNetTotal
            SumDiscountInvoice = SumDiscountInvoice + ItemAllowanceChargeAmt
            SumTaxAmount = SumTaxAmount + itemTaxDAmt
        Next i

        For i As Integer = 0 To lineNetTotals.Length - 1
            NetTax = NetTax + lineNetTotals(i)
        Next
        Return NetTax
    End Function
    ''' <summary>
    ''' Gross total before discount and tax; both invoice kinds write it as TaxExclusiveAmount.
    ''' </summary>
    Private Function Get_SumInvoiceBeforeDiscount() As Decimal
        Dim ItemLineExtensionAmt As Decimal = 0
        Dim SumLineExtensionAmt As Decimal = 0

        For i As Integer = 0 To _dtInvoiceDetails.Rows.Count - 1

            ItemLineExtensionAmt = _dtInvoiceDetails.Rows(i)("Qty") * _dtInvoiceDetails.Rows(i)("Price")
            SumLineExtensionAmt = SumLineExtensionAmt + ItemLineExtensionAmt
        Next i
        Return SumLineExtensionAmt
    End Function

    ''' <summary>
    ''' Sums DiscountVal over all rows, and is used for both AllowanceCharge Amount and
    ''' AllowanceTotalAmount.
    ''' </summary>
    Private Function Get_SumDiscountInvoice() As Decimal
        Dim qty As Decimal = 0
        Dim DiscountVal As Decimal = 0
        Dim SumDiscountInvoice As Decimal = 0

        For i As Integer = 0 To _dtInvoiceDetails.Rows.Count - 1
            qty = _dtInvoiceDetails.Rows(i)("Qty") * _dtInvoiceDetails.Rows(i)("Price")
            DiscountVal = _dtInvoiceDetails.Rows(i)("DiscountVal")
            SumDiscountInvoice = SumDiscountInvoice + DiscountVal
        Next
        Return SumDiscountInvoice
    End Function
    ''' <summary>
    ''' Writes the credit note's LegalMonetaryTotal with the same figures as the sales invoice plus
    ''' a PrepaidAmount of 0. The children are appended at the end in the order the schema expects.
    ''' </summary>
    Private Function TotalInvoiceReturn(xmlDoc As Xml.XmlDocument, rootElement As Xml.XmlElement) As Boolean
        Dim Result As Boolean = False
        Try
            Dim Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
            Dim Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"

            Dim legalMonetaryTotalElement As Xml.XmlElement = xmlDoc.CreateElement("cac", "LegalMonetaryTotal", Cac)

            Dim taxExclusiveAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "TaxExclusiveAmount", Cbc)
            Dim CurrencyXclusiveAmtTax As Xml.XmlAttribute = xmlDoc.CreateAttribute("currencyID")
            CurrencyXclusiveAmtTax.Value = "JO"
            taxExclusiveAmountElement.Attributes.Append(CurrencyXclusiveAmtTax)
            taxExclusiveAmountElement.InnerText = TaxSubmissionStore.Amt(Get_SumInvoiceBeforeDiscount())

            Dim TaxInclusiveAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "TaxInclusiveAmount", Cbc)
            Dim CurrencyInclusiveAmountTax As Xml.XmlAttribute = xmlDoc.CreateAttribute("currencyID")
            CurrencyInclusiveAmountTax.Value = "JO"
            TaxInclusiveAmountElement.Attributes.Append(CurrencyInclusiveAmountTax)
            TaxInclusiveAmountElement.InnerText = TaxSubmissionStore.Amt(Get_SumInvoice())

            Dim allowanceTotalAmount As Xml.XmlElement = xmlDoc.CreateElement("cbc", "AllowanceTotalAmount", Cbc)
            Dim CurenccyAllowanceAmountAttribute As Xml.XmlAttribute = xmlDoc.CreateAttribute("currencyID")
            CurenccyAllowanceAmountAttribute.Value = "JO"
            allowanceTotalAmount.Attributes.Append(CurenccyAllowanceAmountAttribute)
            allowanceTotalAmount.InnerText = TaxSubmissionStore.Amt(Get_SumDiscountInvoice())


            Dim prepaidAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "PrepaidAmount", Cbc)
            Dim curenccyIDAttribute1 As Xml.XmlAttribute = xmlDoc.CreateAttribute("currencyID")
            curenccyIDAttribute1.Value = "JO"
            prepaidAmountElement.Attributes.Append(curenccyIDAttribute1)
            ' The number 0 is converted to the text "0" and is not passed through
            ' TaxSubmissionStore.Amt.
            prepaidAmountElement.InnerText = 0


            Dim PayableAmountElement As Xml.XmlElement = xmlDoc.CreateElement("cbc", "PayableAmount", Cbc)
            Dim CurenccyPayableAmountAttribute As Xml.XmlAttribute = xmlDoc.CreateAttribute("currencyID")
            CurenccyPayableAmountAttribute.Value = "JO"
            PayableAmountElement.Attributes.Append(CurenccyPayableAmountAttribute)
            ' As with the sales invoice, the payable amount equals the tax-inclusive total.
            PayableAmountElement.InnerText = TaxSubmissionStore.Amt(Get_SumInvoice())

            legalMonetaryTotalElement.AppendChild(taxExclusiveAmountElement)
            legalMonetaryTotalElement.AppendChild(TaxInclusiveAmountElement)
            legalMonetaryTotalElement.AppendChild(allowanceTotalAmount)
            legalMonetaryTotalElement.AppendChild(prepaidAmountElement)
            legalMonetaryTotalElement.AppendChild(PayableAmountElement)

            rootElement.AppendChild(legalMonetaryTotalElement)
            xmlDoc.AppendChild(rootElement)
            Result = True
        Catch ex As Exception
            Debug.Print("Total Invoice Return " & ex.Message)
        End Try
        Return Result
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Posts the saved XML file and returns True only when the service's JSON reply carries a
    ''' non-empty EINV_QR value. The outcome, status, body, error text and QR are recorded whether
    ''' it succeeds or fails. Because the detail rows are cleared before returning, nothing can be
    ''' recomputed from them after this call.
    ''' </summary>
    Public Function SendRequest(ModeRequest As String, xmlFilePath As String) As Boolean
        ' These ServicePointManager settings are process-wide, so they also apply to every other
        ' request made through this API in the same process.
        System.Net.ServicePointManager.Expect100Continue = False
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Dim Request As HttpWebRequest = DirectCast(WebRequest.Create(TaxSubmissionStore.ApiUrl), HttpWebRequest)

        Request.ProtocolVersion = HttpVersion.Version11
        ' Both connection and read/write are limited to 20 seconds; a timeout surfaces as a
        ' WebException without a response.
        Request.Timeout = 20000
        Request.ReadWriteTimeout = 20000

        Dim attemptOk As Boolean = False
        Dim attemptStatus As Integer? = Nothing
        Dim attemptResponse As String = Nothing
        Dim attemptError As String = ""
        Dim attemptQr As String = ""

        Try
            ' The credentials travel only as headers. Blank values are still sent, and the
            ' service's refusal then comes back through the WebException branch.
            Request.Headers.Add("Client-Id", _clientId)
            Request.Headers.Add("Secret-Key", _secretkey)

            Request.ContentType = "application/json"
            Request.Method = "POST"
            'xml file path 
            Dim requestbody As String = CreateJsonFileFromBase64String(EncodingXMLData(xmlFilePath))

            Dim byt As Byte() = System.Text.Encoding.UTF8.GetBytes(requestbody)
            Using requestStream As Stream = Request.GetRequestStream
                requestStream.Write(byt, 0, byt.Length)
            End Using

            Using Response As HttpWebResponse = DirectCast(Request.GetResponse(), HttpWebResponse)
                attemptStatus = CInt(Response.StatusCode)
                Using reader As New StreamReader(Response.GetResponseStream)
                    attemptResponse = reader.ReadToEnd()
                End Using
            End Using

            Try
                ' A reply that is not a JSON object throws during parsing. That is caught here and
                ' reported as an unreadable reply, while the HTTP status already read is kept.
                Dim jTok As JToken = JObject.Parse(attemptResponse)("EINV_QR")
                If jTok IsNot Nothing Then attemptQr = jTok.ToString().Trim()
            Catch jex As Exception
                attemptError = UiText.T("ردّ غير مفهوم من الفوترة: ") & jex.Message
            End Try
            ' A well-formed reply without a QR value is still a failure, and it gets its own
            ' localized message.
            If attemptQr = "" AndAlso attemptError = "" Then attemptError = UiText.T("الردّ بلا رمز QR")
            attemptOk = (attemptQr <> "")
        Catch wex As System.Net.WebException
            If TypeOf wex.Response Is HttpWebResponse Then
                Dim hr As HttpWebResponse = DirectCast(wex.Response, HttpWebResponse)
                ' For HTTP error statuses the response body is read and used as the error text,
                ' falling back to the exception message when the body is blank.
                attemptStatus = CInt(hr.StatusCode)
                Using r As New StreamReader(hr.GetResponseStream)
                    attemptResponse = r.ReadToEnd()
                End Using
                attemptError = If(String.IsNullOrWhiteSpace(attemptResponse), wex.Message, attemptResponse)
            Else
                ' Without an HTTP response (DNS failure, timeout, refused connection) the error
                ' text is the WebException status name followed by its message.
                attemptError = wex.Status.ToString() & ": " & wex.Message
            End If
        Catch ex As Exception
            attemptError = ex.Message
        End Try

        ' Credit notes are recorded only through ReturnDocumentStore. This branch returns before
        ' the invoice store, and never writes a QR through TaxSubmissionStore.
        If CreditNoteId > 0 Then
            Try
                ' A failure to record is logged and does not change the result returned to the
                ' caller.
                ReturnDocumentStore.RecordAttempt(CreditNoteId, attemptOk, attemptStatus, attemptResponse, attemptError, attemptQr)
            Catch recEx As Exception
                PublicFunctions.Log_Error("JoFotara", "CreditNote RecordAttempt " & CreditNoteId, recEx)
            End Try
            If Not attemptOk Then
                Messages = attemptError
                PublicFunctions.Log_Error("JoFotara", "CreditNote " & CreditNoteId, attemptError)
            End If
            ' The rows are cleared on both success and failure, so a retry needs the caller to
            ' reload the detail rows and rebuild the file.
            _dtInvoiceDetails.Rows.Clear()
            Return attemptOk
        End If

        Try
            ' This call runs before the rows are cleared because Get_SumInvoice recomputes the
            ' total from them; after the Clear it would return 0.
            TaxSubmissionStore.RecordAttempt(_invoiceNo, attemptOk, attemptStatus, attemptResponse, attemptError, attemptQr, Get_SumInvoice())
        Catch recEx As Exception
            PublicFunctions.Log_Error("JoFotara", "RecordAttempt " & _invoiceNo, recEx)
        End Try

        If attemptOk Then
            Try
                ' The QR is stored only after a successful reply. A storage failure is logged, but
                ' the send still counts as successful.
                TaxSubmissionStore.WriteQr(_invoiceNo, attemptQr)
            Catch qrEx As Exception
                PublicFunctions.Log_Error("JoFotara", "WriteQr " & _invoiceNo, qrEx)
            End Try
        End If

        If Not attemptOk Then
            Messages = attemptError
            PublicFunctions.Log_Error("JoFotara", "Invoice " & _invoiceNo, attemptError)
        End If
        ' Clearing the rows keeps this instance's lines from leaking into the next invoice
        ' prepared with it.
        _dtInvoiceDetails.Rows.Clear()
        Return attemptOk
    End Function

#Region "Convert String to Base64"
    ''' <summary>
    ''' If writing the output.json copy fails, the error is only printed and the request body is
    ''' still returned. On any other exception the error is printed and the function returns Nothing.
    ''' </summary>
    Private Function CreateJsonFileFromBase64String(base64String As String) As String
        Try
            ' The body is a one-key dictionary serialized with indentation, for example
            ' {"invoice": "PD94..."}; the base64 text needs no escaping.
            Dim jsonContent As New Dictionary(Of String, String) From {
            {"invoice", base64String}
        }
            Dim jsonString As String = JsonConvert.SerializeObject(jsonContent, Formatting.Indented)
            ' The same output.json is overwritten on every call, so it only ever holds the most
            ' recent request body.
            Dim filePath As String = TaxSubmissionStore.TaxFileFolder & "\output.json"
            'Save Json File
            Try
                IO.File.WriteAllText(filePath, jsonString)
            Catch ioEx As Exception
                Debug.Print("Create JsonFile From Base64String :  " & ioEx.Message)
            End Try
            Return jsonString
        Catch ex As Exception
            Debug.Print("Create JsonFile From Base64String :  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The whole saved file is sent byte for byte, including the UTF-8 declaration. On a read error
    ''' the exception is printed and rethrown to the caller.
    ''' </summary>
    Private Function EncodingXMLData(XMLFilePath As String) As String
        Try
            ' The raw bytes of the file are encoded rather than re-serialized XML, so what is sent
            ' matches exactly what the preparer saved.
            Dim bytes As Byte() = File.ReadAllBytes(XMLFilePath)
            Return Convert.ToBase64String(bytes)
        Catch ex As Exception
            Debug.Print("Encoding XML Data :  " & ex.Message)
            Throw
        End Try
    End Function
#End Region
End Class
