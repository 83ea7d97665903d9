' Prints a purchase document through one report layout. Show first checks print permission, a
' saved id and the document status. The plain Purchase type is handed to
' PublicCls_Purchase.PrintInvoice; every other type is built here. BuildDataSet loads the header
' and lines through DA_PurchaseDocument and copies them, with the company row, into a DS_Sales
' that the report binds to, writing defaults where the source has no value. Labels, paper size and
' printer are then set on the report before a modal viewer shows it maximized. The label, paper
' and printer steps only log their own failures, so none of them stops printing.
Imports DA_POS
''' <summary>
'''  طباعة عربية لكلّ مستندات المشتريات (طلب شراء / أمر شراء / عرض مورّد)
'''  عبر قالب عربي واحد (Rpt_PurchaseInvoiceAr)، بدل إدارة تقرير لكل مستند.
'''
'''  الاستخدام من أي نافذة:
'''      PurchaseDocumentReport.Show(Me, invoiceId, docType, status)
''' </summary>
Public NotInheritable Class PurchaseDocumentReport

    ''' <summary>
    ''' Private, so no instance can be created; every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>طباعة مستند واحد؛ تُرجع true عند عرض النافذة.</summary>
    Public Shared Function Show(ByVal owner As System.Windows.Forms.IWin32Window,
                                ByVal invoiceId As Integer,
                                ByVal docType As PurchaseDocType,
                                Optional ByVal status As DocStatus = DocStatus.Draft) As Boolean
        ' The permission is checked against the purchase request form name for every docType
        ' printed here.
        If Not AppPermissions.CanPrint("Frm_PurchaseRequest") Then
            MessageBox.Show(UiText.T("لا تملك صلاحية الطباعة."), UiText.T("صلاحيات غير كافية"),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' An id of zero or below means the document has no saved record yet, so there is nothing
        ' to load.
        If invoiceId <= 0 Then
            MessageBox.Show(UiText.T("احفظ المستند أوّلاً ثم اطبعه."), UiText.T("تنبيه"),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' AllowedForStatus shows its own message when it refuses, so Show adds none.
        If Not AllowedForStatus(docType, status) Then Return False

        Try
            ' أمر الشراء: النموذج المالي المعروف.
            If docType = PurchaseDocType.Purchase Then
                ' The Purchase type skips the dataset, label, paper and printer steps below. True
                ' is returned as long as this call does not throw.
                PublicCls_Purchase.PrintInvoice(invoiceId)
                Return True
            End If

            ' BuildDataSet has already told the user the document was not found when it returns
            ' Nothing.
            Dim ds As DS_Sales = BuildDataSet(invoiceId, docType)
            If ds Is Nothing Then Return False

            Dim rpt As New Rpt_PurchaseInvoiceAr()
            rpt.SetDataSource(ds)
            ApplyDocumentLabels(rpt, docType)
            ' نفس إعداد الورقة المستخدم في المستند الافرنجي الأساسي.
            ApplyPaperSize(rpt)

            ' نفس إعداد الطباعة المستخدم في المستند الافرنجي الأساسي.
            ApplyPrinter(rpt)

            ' Using disposes the viewer after the modal dialog closes, and the disposal still runs
            ' after the Return True inside the block.
            Using win As New Frm_Reports()
            win.CRV_Print.ReportSource = rpt
            win.WindowState = FormWindowState.Maximized
            win.Text = UiText.T("طباعة — ") & PurchaseDocTypeInfo.FormatNumber(docType, invoiceId)
            win.ShowDialog(owner)
            Return True
            End Using
        Catch ex As Exception
            ' Any failure in loading, binding or showing is logged with the full exception text
            ' and shown with its message. False tells the caller that nothing was displayed.
            PublicFunctions.Log_Error("PurchaseDocumentReport", "Show", ex.ToString())
            MessageBox.Show(UiText.T("تعذّرت الطباعة.") & vbCrLf & ex.Message,
                            UiText.T("خطأ"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

#Region "بناء مجموعة البيانات"

    ''' <summary>
    ''' Loads the document, passing docType as its integer value. Table 0 holds the header, and only
    ''' its first row is used; table 1, if present, holds the lines. When there is no second table
    ''' an empty one is used, so a header with no lines still prints with an empty body.
    ''' </summary>
    Private Shared Function BuildDataSet(ByVal invoiceId As Integer, ByVal docType As PurchaseDocType) As DS_Sales
        Dim da As New DA_PurchaseDocument()
        Dim dsData As DataSet = da.Load(invoiceId, CInt(docType))

        ' A Nothing result, no tables, or an empty header table all count as "not found".
        If dsData Is Nothing OrElse dsData.Tables.Count = 0 OrElse dsData.Tables(0).Rows.Count = 0 Then
            MessageBox.Show(UiText.T("المستند غير موجود."), UiText.T("تنبيه"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return Nothing
        End If

        Dim hdr As DataRow = dsData.Tables(0).Rows(0)
        Dim lines As DataTable = If(dsData.Tables.Count > 1, dsData.Tables(1), New DataTable())

        ' Company, header and lines are written into one fresh DS_Sales, and that single dataset
        ' is what Show binds to the report.
        Dim ds As New DS_Sales()
        FillCompany(ds)
        FillHeader(ds, hdr, invoiceId, docType)
        FillLines(ds, lines, invoiceId)
        Return ds
    End Function

    ''' <summary>
    ''' Copies the first company row into CompanyInfo, matching columns by name. Columns the source
    ''' lacks, or holds as DBNull, keep the dataset default. If the lookup throws or returns no
    ''' rows, CompanyInfo stays empty and printing carries on.
    ''' </summary>
    Private Shared Sub FillCompany(ByVal ds As DS_Sales)
        Dim dt As DataTable = Nothing
        Try
            dt = New DA_CompanyInformations().SelectFirstCompany()
        Catch ex As Exception
            PublicFunctions.Log_Error("PurchaseDocumentReport", "FillCompany", ex)
        End Try
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return

        Dim r As DataRow = dt.Rows(0)
        Dim w As DataRow = ds.Tables("CompanyInfo").NewRow()
        For Each col As DataColumn In ds.Tables("CompanyInfo").Columns
            If Not r.Table.Columns.Contains(col.ColumnName) Then Continue For
            If IsDBNull(r(col.ColumnName)) Then Continue For
            w(col.ColumnName) = r(col.ColumnName)
        Next
        ds.Tables("CompanyInfo").Rows.Add(w)
    End Sub

    ''' <summary>
    ''' Maps the loaded header onto one MasterPurchaseInvoice row. The read helpers turn missing or
    ''' null source columns into 0, empty text or the current time instead of throwing. InvoiceDate
    ''' fills both the date and time columns, while Year comes from the current clock, not from
    ''' InvoiceDate.
    ''' </summary>
    Private Shared Sub FillHeader(ByVal ds As DS_Sales, ByVal header As DataRow,
                                  ByVal invoiceId As Integer, ByVal docType As PurchaseDocType)

        Dim newRow As DataRow = ds.Tables("MasterPurchaseInvoice").NewRow()
        newRow("InvoiceID") = invoiceId
        newRow("PurchaseTypeID") = CInt(docType)
        newRow("InvoiceDate") = DateOr(header, "InvoiceDate")
        newRow("InvoiceTime") = DateOr(header, "InvoiceDate")
        newRow("TotalValue") = NumD(header, "TotalValue")
        newRow("SupplierID") = Num(header, "SupplierID")
        newRow("BranchID") = Num(header, "BranchID")
        newRow("StoreID") = Num(header, "StoreID")
        newRow("CompanyID") = AppSession.CompanyID
        newRow("UserID") = Num(header, "UserID")
        newRow("Year") = DateTime.Now.Year
        newRow("Recycle") = False
        newRow("ChangeValue") = 0
        newRow("PrintNo") = 0
        newRow("PointNo") = 0
        newRow("ReceivedStore") = Num(header, "StoreID")
        newRow("InvoiceWithTax") = 1
        newRow("CurrancyID") = Num(header, "CurrancyID")

        ' المورّد هو «الجهة» في هذا المستند: مورّد لطلب العرض، وقسم للطلب.
        Dim partyName As String = Text_(header, "SupplierName")
        ' The party name falls back from SupplierName to DepartmentName to a dash. For example, an
        ' empty SupplierName with DepartmentName "Stores" prints "Stores".
        newRow("SuppName") = If(partyName.Length > 0, partyName,
                                If(Text_(header, "DepartmentName").Length > 0,
                                   Text_(header, "DepartmentName"), "—"))
        ' «أعدّه»: مقدّم الطلب (الموظف)، وإلا فالمستخدم الحالي.
        newRow("UserName") = If(Text_(header, "RequesterName").Length > 0,
                                Text_(header, "RequesterName"), AppSession.UserName)

        ' شريط البيانات الجانبي في القالب: رقم المستند مع حالته.
        Dim status As DocStatus = CType(Num(header, "DocStatus"), DocStatus)
        ' The status shown here is read from the stored DocStatus column, not taken from the
        ' status argument that Show was given.
        newRow("SupplierInvoiceNumber") = PurchaseDocTypeInfo.FormatNumber(docType, invoiceId) &
                                          "   •   " & DocStatusInfo.Label(status)

        newRow("Note") = Text_(header, "Note")
        newRow("CoinType") = ""
        ds.Tables("MasterPurchaseInvoice").Rows.Add(newRow)
    End Sub

    ''' <summary>
    ''' Writes the lines into IndexRow as 1, 2, 3… in source order. UnitPrice is copied into
    ''' UnitPrice, Cost and ItemCost. The sales-only columns (sell price, discount, tax, service,
    ''' bonus, first and last cost) always get zero or False, and ExpiryDate always gets the same
    ''' fixed date.
    ''' </summary>
    Private Shared Sub FillLines(ByVal ds As DS_Sales, ByVal lines As DataTable, ByVal invoiceId As Integer)
        Dim rowIndex As Integer = 0
        For Each l As DataRow In lines.Rows
            rowIndex += 1
            Dim w As DataRow = ds.Tables("DetailsPurchaseInvoice").NewRow()
            w("SInvoiceID") = invoiceId
            w("IndexRow") = rowIndex
            w("ProductBarcode") = Text_(l, "ProductBarcode")
            w("PtoductsDesc") = Text_(l, "ProductsDesc")
            w("Qty") = NumD(l, "Qty")
            w("UnitPrice") = NumD(l, "UnitPrice")
            w("Cost") = NumD(l, "UnitPrice")
            w("Total") = NumD(l, "Total")
            w("SellPrice") = 0
            w("DiscountPer") = 0
            w("TaxPer") = 0
            w("ServicePer") = 0
            w("GroupID") = 0
            w("serial") = False
            w("Bouns") = 0
            w("Recycle") = False
            w("TaxValue") = 0
            w("DiscountValue") = 0
            w("FirstCost") = 0
            w("LastCost") = 0
            w("ItemCost") = NumD(l, "UnitPrice")
            w("ExpiryDate") = New DateTime(1990, 1, 1)
            ds.Tables("DetailsPurchaseInvoice").Rows.Add(w)
        Next
    End Sub

#End Region

#Region "إعدادات الطباعة (مطابقة للمستند الافرنجي الأساسي)"

    ''' <summary>
    '''  عناوين القالب — رقم المستند، «أعدّه»، شريط البيانات، ورؤوس جدول
    '''  السعر — تُعدَّل إلى نص المستند في كلّ حالة الطباعة.
    ''' </summary>
    Private Shared Sub ApplyDocumentLabels(ByVal report As CrystalDecisions.CrystalReports.Engine.ReportDocument,
                                            ByVal docType As PurchaseDocType)
        ' Renames the text objects to this document's wording and blanks the three objects in
        ' noCaption. A failure part-way is only logged, so the report prints with whatever
        ' captions were already set.
        Try
            SetText(report, "Text11", UiText.T("رقم ") & PurchaseDocTypeInfo.LabelAr(docType))
            SetText(report, "Text1", UiText.T(" المورّد / الجهة :"))
            SetText(report, "Text10", UiText.T(": أعدّه "))
            SetText(report, "Text5", UiText.T("السعر"))

            Dim noCaption() As String = {"Text2", "Text7", "Text13"}
            For Each objectName As String In noCaption
                SetText(report, objectName, "")
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error("PurchaseDocumentReport", "ApplyDocumentLabels", ex)
        End Try
    End Sub

    ''' <summary>يضبط نص عنوان ثابت في القالب باسمه.</summary>
    Private Shared Sub SetText(ByVal report As CrystalDecisions.CrystalReports.Engine.ReportDocument,
                               ByVal name As String, ByVal value As String)
        ' Walks every section for the first object whose name matches, ignoring case, and stops
        ' there. If that object is not a TextObject it is left unchanged, and an unknown name
        ' changes nothing.
        For Each section As CrystalDecisions.CrystalReports.Engine.Section In report.ReportDefinition.Sections
            For Each obj As CrystalDecisions.CrystalReports.Engine.ReportObject In section.ReportObjects
                If Not String.Equals(obj.Name, name, StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim txt = TryCast(obj, CrystalDecisions.CrystalReports.Engine.TextObject)
                If txt IsNot Nothing Then txt.Text = value
                Return
            Next
        Next
    End Sub

    ''' <summary>ضبط حجم الورقة طولياً عندما تكون A4 في الإعدادات.</summary>
    Private Shared Sub ApplyPaperSize(ByVal report As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Try
            ' When the A4 setting is off, the paper options stay as the layout defines them.
            If Not PurchasePrintSettings.IsA4 Then Return
            report.PrintOptions.PaperSize = CrystalDecisions.Shared.PaperSize.PaperA4
            report.PrintOptions.PaperOrientation =
                CrystalDecisions.Shared.PaperOrientation.Portrait
        Catch ex As Exception
            PublicFunctions.Log_Error("PurchaseDocumentReport", "ApplyPaperSize", ex)
        End Try
    End Sub

    ''' <summary>تثبيت الطابعة المحفوظة في الإعدادات؛ وإن لم تُركَّب يُترك الاختيار لمربع الطباعة.</summary>
    Private Shared Sub ApplyPrinter(ByVal report As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Try
            Dim printer As String = PurchasePrintSettings.ResolvedPrinterName()
            ' An empty name means no printer is saved or the saved one is not installed, so the
            ' layout's printer is kept and the print dialog decides.
            If printer.Length = 0 Then Return
            report.PrintOptions.PrinterName = printer
        Catch ex As Exception
            PublicFunctions.Log_Error("PurchaseDocumentReport", "ApplyPrinter", ex)
        End Try
    End Sub

#End Region

#Region "الحالة"

    ''' <summary>
    ''' Rejected and cancelled documents are always refused. After that check, RFQs and supplier
    ''' quotations print in any status. Other types print once they are past Draft and
    ''' PendingApproval, or in any status when AllowUnapproved is on. For example, a PurchaseOrder
    ''' in PendingApproval with AllowUnapproved False gets the refusal message and returns False.
    ''' </summary>
    Private Shared Function AllowedForStatus(ByVal docType As PurchaseDocType,
                                             ByVal status As DocStatus) As Boolean
        If status = DocStatus.Rejected OrElse status = DocStatus.Cancelled Then
            MessageBox.Show(UiText.T("لا تُطبع المستندات المرفوضة أو الملغاة.") & vbCrLf & vbCrLf &
                            UiText.T("سبب الرفض معروض في مسار المستند."),
                            UiText.T("تنبيه"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' عرض المورّد وطلب العرض مُستندان تجاريان لا يحتاجان اعتماداً.
        If docType = PurchaseDocType.Rfq OrElse docType = PurchaseDocType.SupplierQuotation Then
            Return True
        End If
        If (status <> DocStatus.Draft AndAlso status <> DocStatus.PendingApproval) OrElse
           PurchasePrintSettings.AllowUnapproved Then
            Return True
        End If
        MessageBox.Show(UiText.T("هذا المستند لم يُعتمد بعد، وإعدادات النظام تمنع طباعة غير المعتمد.") &
                        vbCrLf & vbCrLf &
                        UiText.T("أرسِله للموافقة أوّلاً، أو راجع مدير النظام."),
                        UiText.T("الطباعة غير متاحة"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
    End Function

#End Region

#Region "مساعدات قراءة"

    ''' <summary>
    ''' The read helpers return a neutral value instead of throwing when the row is Nothing, the
    ''' column is absent or the value is DBNull. Text comes back empty otherwise trimmed.
    ''' </summary>
    Private Shared Function Text_(ByVal row As DataRow, ByVal column As String) As String
        If row Is Nothing OrElse Not row.Table.Columns.Contains(column) Then Return String.Empty
        If IsDBNull(row(column)) Then Return String.Empty
        Return Convert.ToString(row(column)).Trim()
    End Function

    ''' <summary>
    ''' A value that cannot be converted becomes 0. A numeric 2.5 becomes 2, because Convert.ToInt32
    ''' rounds to even.
    ''' </summary>
    Private Shared Function Num(ByVal row As DataRow, ByVal column As String) As Integer
        If row Is Nothing OrElse Not row.Table.Columns.Contains(column) Then Return 0
        If IsDBNull(row(column)) Then Return 0
        Try
            Return Convert.ToInt32(row(column))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Shared Function NumD(ByVal row As DataRow, ByVal column As String) As Double
        If row Is Nothing OrElse Not row.Table.Columns.Contains(column) Then Return 0
        If IsDBNull(row(column)) Then Return 0
        Try
            Return Convert.ToDouble(row(column))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' A missing or unreadable date becomes the current time, so the printout shows "now" rather
    ''' than failing.
    ''' </summary>
    Private Shared Function DateOr(ByVal row As DataRow, ByVal column As String) As DateTime
        If row Is Nothing OrElse Not row.Table.Columns.Contains(column) Then Return DateTime.Now
        If IsDBNull(row(column)) Then Return DateTime.Now
        Try
            Return Convert.ToDateTime(row(column))
        Catch ex As Exception
            Return DateTime.Now
        End Try
    End Function

#End Region

End Class
