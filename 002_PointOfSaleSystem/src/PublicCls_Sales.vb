' Turns stored sales invoices and held table orders into Crystal Reports receipts and sends them
' to printers. Each print path loads an invoice or hold through DA_MasterInvoice and the first
' company record through DA_CompanyInformations. It copies them into the CompanyInfo,
' MasterInvoice and DetailsInvoice tables of a DS_Sales dataset and binds that dataset to a report
' chosen by the shared PublicVariables flags IsCashPrinter, IsKitchenbySetting and
' IsDistrbuteOrderbyGroup. Those flags select kitchen order tickets, per-group tickets sent to
' each group's printer, or a plain sales or return invoice. PrintInvoice and PrintHoldProForma
' check printer names with GetValidPrinterName, while PrintInvoiceSearch and PrintHoldInvoice use
' the configured names as they are.
Imports System.IO
Imports System.Management
Imports SELNOLOR
Imports CrystalDecisions.CrystalReports.Engine
Imports DA_POS
Imports System.Windows.Media
Imports QRCoder
Imports System.Drawing.Printing

Public Class PublicCls_Sales
    ''' <summary>
    ''' Any input at or below zero gives 0, which also keeps the division away from a zero
    ''' soldGross. The ratio is capped at 1, so a return never gives back more than the whole
    ''' discount. Example: discount 10, returnGross 30, soldGross 120, digits 2 gives 10 × 0.25 =
    ''' 2.5; with returnGross 150 the ratio is capped at 1 and the result is 10.
    ''' </summary>
    Public Shared Function ReturnDiscount(ByVal invoiceDiscount As Double, ByVal returnGross As Double, ByVal soldGross As Double, ByVal digits As Integer) As Double
        ' الخصم المُسترد مع أي فاتورة مرتجع = خصم الفاتورة بنفس نسبة المرتجع من الإجمالي (المواد فقط، بلا ضريبة).
        ' الحساب من GROSS (قبل خصم فاتورة الاصل).
        If invoiceDiscount <= 0 OrElse returnGross <= 0 OrElse soldGross <= 0 Then Return 0
        Return Math.Round(invoiceDiscount * Math.Min(1.0, returnGross / soldGross), digits)
    End Function
    ''' <summary>
    ''' ✅ تحويل Base64 QR باستخدام QRCoder (بدون مشكلة الـ commas)
    ''' </summary>
    Private Shared Function GenerateQRCodeImage(ByVal base64 As String) As Byte()
        ' Encodes the given text exactly as passed, so the caller must supply the final QR payload
        ' from the QR_Code column.
        Try
            ' إنشاء QR بالمكتب (بدون النص الزيادة)
            Dim qrGen As New QRCodeGenerator()
            ' Error correction level Q lets the code still be read if part of the printed image is
            ' damaged, at the cost of a denser symbol.
            Dim qrData As QRCodeData = qrGen.CreateQrCode(base64, QRCodeGenerator.ECCLevel.Q)
            ' ✅ إنشاء الصورة مع PixelSize ثابت
            Using qrCode As New QRCode(qrData)
                ' GetGraphic(20) draws each QR module as a 20 by 20 pixel square, so the bitmap
                ' size grows with the amount of data encoded.
                Using bitmap As Bitmap = qrCode.GetGraphic(20) ' PixelSize = 20
                    Using ms As New MemoryStream()
                        ' ✅ حفظ الصورة بـ Byte Array (من غير file path)
                        bitmap.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                        ' The PNG bytes are returned directly so the report can bind them to a
                        ' Byte() column without writing a temporary file.
                        Return ms.ToArray()
                    End Using
                End Using
            End Using
        Catch ex As Exception
            System.Diagnostics.Debug.Print(ex.Message)
            ' Nothing signals failure; ColumnQRProcessing checks for it and leaves the QRCode
            ' column empty rather than stopping the print.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Adds a QRCode image column to the invoice master table and fills it from the QR_Code text of
    ''' the first row. Every row gets the same byte array, because the master table describes a
    ''' single invoice. Any failure is only written to the debug output, so printing continues
    ''' without a QR image.
    ''' </summary>
    Private Shared Sub ColumnQRProcessing(ByRef dtTable As DataTable, ByVal InvoiceNo As Integer)
        Try
            ' If the table already has a QRCode column, DataColumnCollection.Add throws a
            ' DuplicateNameException, and the Catch below ends the method without regenerating the
            ' image.
            dtTable.Columns.Add("QRCode", GetType(Byte()))
            If dtTable.Rows.Count > 0 Then
                ' A DBNull QR_Code leaves the new column empty on every row, and the report prints
                ' without a code.
                If Not IsDBNull(dtTable.Rows(0).Item("QR_Code")) Then
                    Dim qrBytes As Byte() = GenerateQRCodeImage(dtTable.Rows(0).Item("QR_Code"))
                    If qrBytes IsNot Nothing Then
                        For Each row As DataRow In dtTable.Rows
                            row("QRCode") = qrBytes
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.Print(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prints a saved invoice or return and returns the order number taken from GetOrderNo in
    ''' kitchen or group mode, or 0 otherwise. The mode comes from three PublicVariables flags: cash
    ''' plus kitchen prints a kitchen ticket and an order receipt; cash plus group prints one ticket
    ''' per item group and then an order receipt; any other combination with at least one flag set
    ''' prints a normal or A4 invoice. The receipt is printed CountCopy times, and then a cashier
    ''' slip is requested.
    ''' </summary>
    Public Shared Function PrintInvoice(InvoiceNo, holdID) As Integer
        Dim rtn As Integer = 0
        Dim RptDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' When none of the three printing flags is set, nothing is printed and the placeholder
        ' report is released right away.
        If PublicVariables.IsCashPrinter = False And PublicVariables.IsKitchenbySetting = False And PublicVariables.IsDistrbuteOrderbyGroup = False Then
            RptDoc.Dispose()
            Return 0
        Else
            Try
                Dim CompanyInformations As New DA_POS.DA_CompanyInformations
                Dim FirstCompanyDT As DataTable = CompanyInformations.SelectFirstCompany()
                ' ======================================
                Dim MasterDA As New DA_POS.DA_MasterInvoice
                ' The PrintInvoice result is used as table 0 for the invoice header and table 1
                ' for its detail lines; both are indexed by position throughout this method.
                Dim dt As DataSet = MasterDA.PrintInvoice("PrintInvoice", InvoiceNo)
                Dim dtHold As DataSet = MasterDA.PrintHold(holdID)
                ' ================================      
                Dim dsRpt As New DS_Sales
                '==================
                Dim dr, drr As DataRow
                If FirstCompanyDT IsNot Nothing AndAlso FirstCompanyDT.Rows.Count > 0 Then
                    drr = FirstCompanyDT.Rows(0)
                    Dim Cominfo As DataRow
                    Cominfo = dsRpt.Tables("CompanyInfo").NewRow
                    Cominfo("ArName") = drr("ArName")
                    Cominfo("EnName") = drr("EnName")
                    Cominfo("CompAddress") = drr("CompAddress")
                    Cominfo("Phone") = drr("Phone")
                    Cominfo("Logo") = drr("Logo")
                    Cominfo("TaxNumber") = drr("TaxNumber")
                    ' The CompanyInfo row carries more than company data here: WebSite holds the
                    ' hold ID when a hold is given and found, otherwise an empty string.
                    Cominfo("WebSite") = If(holdID.ToString() <> "-1" AndAlso dtHold.Tables(0).Rows.Count > 0, dtHold.Tables(0).Rows(0)("ID"), "")
                    ' The invoice total is turned into words with ToWord, and the Arabic or
                    ' English result, chosen by LanguageID, is stored in the Email column for the
                    ' report to show.
                    Dim totalVal As Decimal = Convert.ToDecimal(dt.Tables(0).Rows(0).Item("TotalValue"))
                    Dim ToTalBill As New ToWord(totalVal)
                    Cominfo("Email") = If(PublicVariables.LanguageID = Languages.Arabic, ToTalBill.ConvertToArabic(), ToTalBill.ConvertToEnglish())
                    dsRpt.Tables("CompanyInfo").Rows.Add(Cominfo)
                End If
                ' Only the first header row is read, so the dataset must hold at least one header
                ' row for the invoice number.
                drr = dt.Tables(0).Rows(0)
                dr = dsRpt.Tables("MasterInvoice").NewRow
                If dsRpt.Tables("MasterInvoice").Columns.Contains("QRCode") Then
                    ' The QR column is added to the source table before the column copy below,
                    ' because the copy list reads a QRCode value from every header row.
                    ColumnQRProcessing(dt.Tables(0), drr("InvoiceID"))
                End If
                If PublicVariables.IsCashPrinter AndAlso PublicVariables.IsKitchenbySetting AndAlso PublicVariables.IsDistrbuteOrderbyGroup = False Then
                    ' The order number from GetOrderNo is kept in rtn, so it can be written as
                    ' SInvoiceID on each detail line and returned to the caller.
                    rtn = MasterDA.GetOrderNo
                    dr("InvoiceID") = drr("InvoiceID")
                Else
                    dr("InvoiceID") = drr("InvoiceID")
                End If
                ' DisplayNo gets the raw invoice ID and a flag that is True only for InvoiceType
                ' 2, the return type used across this method.
                dr("InvoiceID") = DA_MasterInvoice.DisplayNo(drr("InvoiceID"), Val(drr("InvoiceType")) = 2)

                ' Each name in this list must exist in both the source header row and the
                ' MasterInvoice table, because the copy below reads and writes by column name.
                Dim arr() As String = {"InvoiceDate", "InvoiceTime", "PrintNo", "UserID", "PointNo", "CompanyID", "BranchID", "StoreID", "CustomerID", "PayTypeID", "TotalValue", "PayValue", "PointValue", "TotalTax",
                    "TotalDiscount", "Recycle", "InvoiceType", "Cash", "Visa", "Credit", "UserName", "CustName", "PayName", "QRCode"}
                For Each col As String In arr
                    dr(col) = drr(col)
                Next
                ' The report's Year column shows the stored OrderNo.
                dr("Year") = drr("OrderNo")
                dsRpt.Tables("MasterInvoice").Rows.Add(dr)
                ' ========================
                Dim DetailsInvoice As DataTable = dt.Tables(1)
                ' InvoiceType 2 marks a return; it decides which detail lines are copied and
                ' whether ReurnQty or Qty is shown.
                Dim isReturn As Boolean = (Val(drr("InvoiceType")) = 2)
                dsRpt.Tables("DetailsInvoice").BeginLoadData()
                For DIIndex As Integer = 0 To DetailsInvoice.Rows.Count - 1
                    Dim drT As DataRow = DetailsInvoice.Rows(DIIndex)
                    ' A DBNull IsReturnCheck counts as not returned, so Convert.ToBoolean is
                    ' reached only for real values.
                    Dim rowReturn As Boolean = Not (TypeOf drT("IsReturnCheck") Is System.DBNull) AndAlso Convert.ToBoolean(drT("IsReturnCheck"))
                    ' A return copies only lines flagged as returned, and a sale copies only
                    ' unflagged lines. Example: a sale with lines flagged False, True, DBNull
                    ' copies the first and third; the same lines on a return copy only the second.
                    If isReturn AndAlso rowReturn OrElse (Not isReturn AndAlso Not rowReturn) Then
                        Dim drr2 As DataRow = dsRpt.Tables("DetailsInvoice").NewRow()
                        ' In kitchen mode each line is given the new order number instead of its
                        ' stored invoice ID, so the ticket and receipt show that number.
                        drr2("SInvoiceID") = If(PublicVariables.IsCashPrinter AndAlso PublicVariables.IsKitchenbySetting AndAlso Not PublicVariables.IsDistrbuteOrderbyGroup, rtn, drT("SInvoiceID"))
                        For Each col As String In {"SPrintNo", "SBranchID", "ProductBarcode", "Price", "ProductCost", "DiscountPer", "TaxPer", "TaxValue",
                                               "serial", "PtoductsDesc", "ServicePer", "GroupID", "SellPrice", "IndexRow", "OfferQty", "OfferPrice", "Total", "Recycle", "Cost", "PrinterName"}
                            drr2(col) = drT(col)
                        Next
                        ' Return slips show the returned quantity from the source column ReurnQty
                        ' instead of the sold quantity.
                        drr2("Qty") = If(isReturn, drT("ReurnQty"), drT("Qty"))
                        dsRpt.Tables("DetailsInvoice").Rows.Add(drr2)
                    End If
                Next
                dsRpt.Tables("DetailsInvoice").EndLoadData()
                If PublicVariables.IsCashPrinter AndAlso PublicVariables.IsKitchenbySetting AndAlso PublicVariables.IsDistrbuteOrderbyGroup = False Then
                    ' The kitchen ticket is printed only for a direct sale or return with holdID
                    ' "-1"; an invoice made from a hold skips it and prints only the cash receipt.
                    If holdID.ToString() = "-1" Then
                        Using rpt As New Rpt_Order
                            rpt.SetDataSource(dsRpt)
                            ' The kitchen ticket goes to KitchenPrinterName, replaced by the
                            ' system default printer if that name is not installed.
                            rpt.PrintOptions.PrinterName = GetValidPrinterName(PublicVariables.KitchenPrinterName)
                            rpt.SetParameterValue("HeaderName", "")
                            If dt.Tables(0).Rows(0)("InvoiceType") = 2 Then
                                rpt.SetParameterValue("HeaderName", UiText.T("الغاء الطلب"))
                            Else
                                If PublicVariables.ISDelevery Then
                                    rpt.SetParameterValue("HeaderName", UiText.T("طلب توصيل"))
                                End If
                            End If
                            ' PrintToPrinter(1, True, 1, 5) prints one collated copy of pages 1 to
                            ' 5.
                            rpt.PrintToPrinter(1, True, 1, 5)
                        End Using
                    End If
                    ' Declared As Object so either order report class can be assigned and then
                    ' treated as the ReportDocument held in RptDoc.
                    Dim doc As Object
                    If Not PublicVariables.ISDelevery Then
                        doc = New Rpt_InvoiceArOrder
                    Else
                        doc = New Rpt_InvoiceArOrderDeleviry
                    End If
                    doc.SetDataSource(dsRpt)
                    ' The empty ReportDocument made at the start is disposed before RptDoc is
                    ' pointed at the real report.
                    RptDoc.Dispose()
                    RptDoc = doc
                    RptDoc.PrintOptions.PrinterName = GetValidPrinterName(PublicVariables.CashPrinterName)
                    RptDoc.SetParameterValue("HeaderName", "")
                    ' A return shows the cancel-order header, and a delivery sale shows the
                    ' delivery header together with the customer phone and address parameters.
                    If dt.Tables(0).Rows(0)("InvoiceType") = 2 Then
                        RptDoc.SetParameterValue("HeaderName", UiText.T("الغاء الطلب"))
                    Else
                        If PublicVariables.ISDelevery Then
                            RptDoc.SetParameterValue("HeaderName", UiText.T("طلب توصيل"))
                            RptDoc.SetParameterValue("CustPhone", PublicVariables.CustPhone)
                            RptDoc.SetParameterValue("CustAddress", PublicVariables.CustAddress)
                        End If
                    End If
                ElseIf PublicVariables.IsCashPrinter AndAlso PublicVariables.IsKitchenbySetting = False AndAlso PublicVariables.IsDistrbuteOrderbyGroup = True Then
                    ' Group
                    rtn = MasterDA.GetOrderNo
                    ' Every item group is read, and its PrinterName decides where that group's
                    ' ticket is sent.
                    Dim GroupItems As New DA_POS.DA_GroupItems
                    Dim dtGroups As DataTable = GroupItems.SelectAll()
                    For i As Integer = 0 To dtGroups.Rows.Count - 1
                        ' Group tickets are printed only when holdID is "-1"; for a hold only the
                        ' cash receipt below is printed.
                        If holdID.ToString() = "-1" Then
                            ' The filter string is built from the group ID. Example: group 5 on a
                            ' return gives "GroupID=5 AND IsReturnCheck = true", so only returned
                            ' lines of that group are printed.
                            Dim rowFound = dt.Tables(1).Select("GroupID=" & dtGroups.Rows(i)("ID") & If(isReturn, " AND IsReturnCheck = true", ""))
                            ' The table is cleared for each group, so each ticket holds only that
                            ' group's lines.
                            dsRpt.Tables("DetailsInvoice").Clear()
                            For row As Integer = 0 To rowFound.Length - 1
                                ' Values are added by position, so their order must match the
                                ' column order of the DetailsInvoice table; the first value puts
                                ' the order number rtn into the first column.
                                dsRpt.Tables("DetailsInvoice").Rows.Add(rtn, rowFound(row)("SPrintNo"), rowFound(row)("SBranchID"), rowFound(row)("ProductBarcode"), rowFound(row)("Price"), If(isReturn, rowFound(row)("ReurnQty"), rowFound(row)("Qty")), rowFound(row)("ProductCost"), rowFound(row)("DiscountPer"), rowFound(row)("TaxPer"), rowFound(row)("TaxValue"), rowFound(row)("serial"), rowFound(row)("PtoductsDesc"), rowFound(row)("ServicePer"), rowFound(row)("GroupID"), rowFound(row)("SellPrice"), rowFound(row)("IndexRow"), rowFound(row)("OfferQty"), rowFound(row)("OfferPrice"), rowFound(row)("Total"), rowFound(row)("Recycle"), rowFound(row)("Cost"), rowFound(row)("ReurnQty"), rowFound(row)("PrinterName"))
                            Next
                            ' Groups with no matching lines are skipped, so no empty tickets are
                            ' printed.
                            If dsRpt.Tables("DetailsInvoice").Rows.Count > 0 Then
                                Using rptGroup As New Rpt_Order
                                    rptGroup.SetDataSource(dsRpt)
                                    ' The group's own printer name is used, replaced by the system
                                    ' default when it is not installed.
                                    Dim groupPrinter As String = dtGroups.Rows(i)("PrinterName").ToString()
                                    rptGroup.PrintOptions.PrinterName = GetValidPrinterName(groupPrinter)
                                    rptGroup.SetParameterValue("HeaderName", "")
                                    If dt.Tables(0).Rows(0)("InvoiceType") = 2 Then
                                        rptGroup.SetParameterValue("HeaderName", UiText.T("الغاء الطلب"))
                                    Else
                                        If PublicVariables.ISDelevery Then
                                            rptGroup.SetParameterValue("HeaderName", UiText.T("طلب توصيل"))
                                        End If
                                    End If
                                    rptGroup.PrintToPrinter(1, True, 1, 5)
                                End Using
                            End If
                        End If
                    Next
                    ' The table is refilled for the cash receipt after the group tickets are
                    ' printed: all lines on a sale, only returned lines with ReurnQty on a return.
                    dsRpt.Tables("DetailsInvoice").Clear()
                    For Row As Integer = 0 To dt.Tables(1).Rows.Count - 1
                        Dim rowRet As Boolean = Not (TypeOf dt.Tables(1).Rows(Row)("IsReturnCheck") Is System.DBNull) AndAlso Convert.ToBoolean(dt.Tables(1).Rows(Row)("IsReturnCheck"))
                        ' Lines pass when the invoice is a sale, or when it is a return and the
                        ' line is flagged; a DBNull flag counts as not returned.
                        If Not isReturn OrElse rowRet Then
                        dsRpt.Tables("DetailsInvoice").Rows.Add(rtn, dt.Tables(1).Rows(Row)("SPrintNo"), dt.Tables(1).Rows(Row)("SBranchID"), dt.Tables(1).Rows(Row)("ProductBarcode"), dt.Tables(1).Rows(Row)("Price"), If(isReturn, dt.Tables(1).Rows(Row)("ReurnQty"), dt.Tables(1).Rows(Row)("Qty")), dt.Tables(1).Rows(Row)("ProductCost"), dt.Tables(1).Rows(Row)("DiscountPer"), dt.Tables(1).Rows(Row)("TaxPer"), dt.Tables(1).Rows(Row)("TaxValue"), dt.Tables(1).Rows(Row)("serial"), dt.Tables(1).Rows(Row)("PtoductsDesc"), dt.Tables(1).Rows(Row)("ServicePer"), dt.Tables(1).Rows(Row)("GroupID"), dt.Tables(1).Rows(Row)("SellPrice"), dt.Tables(1).Rows(Row)("IndexRow"), dt.Tables(1).Rows(Row)("OfferQty"), dt.Tables(1).Rows(Row)("OfferPrice"), dt.Tables(1).Rows(Row)("Total"), dt.Tables(1).Rows(Row)("Recycle"), dt.Tables(1).Rows(Row)("Cost"), dt.Tables(1).Rows(Row)("ReurnQty"), dt.Tables(1).Rows(Row)("PrinterName"))
                        End If
                    Next
                    Dim doc As Object
                    If Not PublicVariables.ISDelevery Then
                        doc = New Rpt_InvoiceArOrder
                    Else
                        doc = New Rpt_InvoiceArOrderDeleviry
                    End If
                    doc.SetDataSource(dsRpt)
                    RptDoc.Dispose()
                    RptDoc = doc
                    RptDoc.PrintOptions.PrinterName = GetValidPrinterName(PublicVariables.CashPrinterName)
                    RptDoc.SetParameterValue("HeaderName", "")
                    ' Delivery orders pass the customer phone and address as report parameters; a
                    ' return then overrides the header to the cancel-order text.
                    If PublicVariables.ISDelevery Then
                        RptDoc.SetParameterValue("CustPhone", PublicVariables.CustPhone)
                        RptDoc.SetParameterValue("CustAddress", PublicVariables.CustAddress)
                    End If
                    If dt.Tables(0).Rows(0)("InvoiceType") = 2 Then
                        RptDoc.SetParameterValue("HeaderName", UiText.T("الغاء الطلب"))
                    End If
                Else
                    Dim rpt As Object
                    ' A4Invoice picks the full-page layout over the narrow receipt; both get the
                    ' sales invoice header, replaced by the return header for InvoiceType 2.
                    If PublicVariables.A4Invoice = False Then
                        rpt = New Rpt_InvoiceAr
                    Else
                        rpt = New Rpt_InvoiceArA4
                    End If
                    rpt.SetDataSource(dsRpt)
                    RptDoc.Dispose()
                    RptDoc = rpt
                    RptDoc.PrintOptions.PrinterName = GetValidPrinterName(PublicVariables.CashPrinterName)
                    RptDoc.SetParameterValue("HeaderName", UiText.T("فاتورة مبيعات"))
                    If dt.Tables(0).Rows(0)("InvoiceType") = 2 Then
                        RptDoc.SetParameterValue("HeaderName", UiText.T("فاتورة ارجاع"))
                    End If
                End If
                ' ====================
                If RptDoc.PrintOptions.PrinterName = "" Then
                    ' An empty printer name on the chosen report is replaced by the checked cash
                    ' printer name before printing.
                    RptDoc.PrintOptions.PrinterName = GetValidPrinterName(PublicVariables.CashPrinterName)
                End If
                ' ====================
                For cop As Integer = 0 To PublicVariables.CountCopy - 1
                    ' This runs CountCopy times; with CountCopy at 0 or below, no invoice is
                    ' printed but the cashier slip below is still requested.
                    RptDoc.PrintToPrinter(1, True, 1, 5)
                Next
                ' طباعة ايصال كاشير بعد الفاتورة إذا كان مفعلا
                CashierPrinter.AfterReceipt(Convert.ToString(RptDoc.PrintOptions.PrinterName))
                ' The report is closed and disposed after printing; the Catch below closes it
                ' again only if an error happened first.
                RptDoc.Close()
                RptDoc.Dispose()

            Catch ex As Exception
                Try
                    ' After any error in the steps above, one more print is tried on the system
                    ' default printer with whatever report RptDoc holds; a second error is
                    ' ignored.
                    RptDoc.PrintOptions.PrinterName = New PrinterSettings().PrinterName
                    RptDoc.PrintToPrinter(1, True, 1, 5)
                Catch ex2 As Exception

                End Try
                Try
                    RptDoc.Close()
                    RptDoc.Dispose()
                Catch
                End Try
            End Try
            ' A full collection is forced after printing, and rtn is returned even when printing
            ' failed.
            GC.Collect()
            Return rtn
        End If
    End Function
    ''' <summary>
    ''' Returns the configured printer name when an installed printer matches it, ignoring case and
    ''' surrounding spaces, and otherwise the system default printer name. A null, empty or blank
    ''' name and any error during the lookup also give the default. Example: a configured name "
    ''' Kitchen 1 " matches an installed "kitchen 1" and is returned with its spaces unchanged.
    ''' </summary>
    Private Shared Function GetValidPrinterName(ByVal configuredPrinter As String) As String
        Try
            ' مش محددة يعني الافتراضية
            If String.IsNullOrEmpty(configuredPrinter) OrElse configuredPrinter.Trim() = "" Then
                Return New System.Drawing.Printing.PrinterSettings().PrinterName
            End If
            ' تحقق من وجود الطابعة المحددة في النظام
            Dim printerFound As Boolean = False
            For Each printer As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                ' Both sides are lowered and trimmed for the comparison only; the value returned
                ' is still configuredPrinter as given.
                If printer.ToLower().Trim() = configuredPrinter.ToLower().Trim() Then
                    printerFound = True
                    Exit For
                End If
            Next
            If printerFound Then
                Return configuredPrinter
            Else
                ' الطابعة مش موجودة، يستخدم الافتراضية
                Return New System.Drawing.Printing.PrinterSettings().PrinterName
            End If
        Catch
            Return New System.Drawing.Printing.PrinterSettings().PrinterName
        End Try
    End Function
    ''' <summary>
    ''' Reprints or previews an invoice found by search. Unlike PrintInvoice it copies every detail
    ''' line with its sold Qty and does not filter returned lines. It uses configured printer names
    ''' without checking them and has no early exit when no printing flag is set. With Preview True
    ''' the report opens in a modal Frm_Reports window and is not printed.
    ''' </summary>
    Public Shared Function PrintInvoiceSearch(ByVal InvoiceNo, ByVal holdID, ByVal Preview) As Object
        Dim rtn As Integer = 0
        Dim CompanyInformations As New DA_POS.DA_CompanyInformations
        Dim FirstCompanyDT As DataTable = CompanyInformations.SelectFirstCompany()
        ' ======================================
        Dim MasterDA As New DA_POS.DA_MasterInvoice
        Dim dt As DataSet = MasterDA.PrintInvoice("PrintInvoice", InvoiceNo)
        Dim dtHold As DataSet = MasterDA.PrintHold(holdID)
        ' ================================
        Dim dsRpt As New DS_Sales
        Dim RptDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument
        '==================CompanyInfo
        Dim Cominfo As DataRow
        ' Rows.Add() with no values creates and attaches an empty row, so the assignments below
        ' write straight into the table.
        Cominfo = dsRpt.Tables("CompanyInfo").Rows.Add()
        Cominfo("ArName") = FirstCompanyDT.Rows(0)("ArName")
        Cominfo("EnName") = FirstCompanyDT.Rows(0)("EnName")
        Cominfo("CompAddress") = FirstCompanyDT.Rows(0)("CompAddress")
        Cominfo("Phone") = FirstCompanyDT.Rows(0)("Phone")
        Cominfo("Logo") = FirstCompanyDT.Rows(0)("Logo")
        Cominfo("TaxNumber") = FirstCompanyDT.Rows(0)("TaxNumber")
        ' When a hold is given, its first row must exist, because its ID is read without a row
        ' check.
        If holdID <> "-1" Then
            Cominfo("WebSite") = dtHold.Tables(0).Rows(0)("ID")
        Else
            Cominfo("WebSite") = ""
        End If
        Dim totalVal As Decimal = CDec(dt.Tables(0).Rows(0).Item("TotalValue"))
        Dim ToTalBill As New ToWord(totalVal)
        If PublicVariables.LanguageID = Languages.Arabic Then
            Cominfo("Email") = ToTalBill.ConvertToArabic()
        Else
            Cominfo("Email") = ToTalBill.ConvertToEnglish()
        End If
        ' Clearing the variable only drops the local reference; the row stays in CompanyInfo.
        Cominfo = Nothing
        Dim dr As DataRow
        dr = dsRpt.Tables("MasterInvoice").Rows.Add
        ' In kitchen mode the header shows a fresh order number from GetOrderNo instead of the
        ' stored invoice number.
        If PublicVariables.IsCashPrinter And PublicVariables.IsKitchenbySetting And PublicVariables.IsDistrbuteOrderbyGroup = False Then
            rtn = MasterDA.GetOrderNo
            dr("InvoiceID") = rtn
        Else
            dr("InvoiceID") = DA_MasterInvoice.DisplayNo(dt.Tables(0).Rows(0).Item("InvoiceID"), Val(dt.Tables(0).Rows(0)("InvoiceType")) = 2)
        End If
        dr("InvoiceDate") = dt.Tables(0).Rows(0).Item("InvoiceDate")
        dr("InvoiceTime") = dt.Tables(0).Rows(0)("InvoiceTime")
        dr("PrintNo") = dt.Tables(0).Rows(0)("PrintNo")
        dr("UserID") = dt.Tables(0).Rows(0)("UserID")
        dr("PointNo") = dt.Tables(0).Rows(0)("PointNo")
        dr("CompanyID") = dt.Tables(0).Rows(0)("CompanyID")
        dr("BranchID") = dt.Tables(0).Rows(0)("BranchID")
        dr("StoreID") = dt.Tables(0).Rows(0)("StoreID")
        dr("CustomerID") = dt.Tables(0).Rows(0)("CustomerID")
        dr("Year") = dt.Tables(0).Rows(0)("OrderNo")
        dr("PayTypeID") = dt.Tables(0).Rows(0)("PayTypeID")
        dr("TotalValue") = dt.Tables(0).Rows(0)("TotalValue")
        dr("PayValue") = dt.Tables(0).Rows(0)("PayValue")
        dr("PointValue") = dt.Tables(0).Rows(0)("PointValue")
        dr("TotalTax") = dt.Tables(0).Rows(0)("TotalTax")
        dr("TotalDiscount") = dt.Tables(0).Rows(0)("TotalDiscount")
        dr("Recycle") = dt.Tables(0).Rows(0)("Recycle")
        dr("InvoiceType") = dt.Tables(0).Rows(0)("InvoiceType")
        dr("Cash") = dt.Tables(0).Rows(0)("Cash")
        dr("Visa") = dt.Tables(0).Rows(0)("Visa")
        dr("Credit") = dt.Tables(0).Rows(0)("Credit")
        dr("UserName") = dt.Tables(0).Rows(0)("UserName")
        dr("CustName") = dt.Tables(0).Rows(0)("CustName")
        dr("PayName") = dt.Tables(0).Rows(0)("PayName")
        dr = Nothing
        For i As Integer = 0 To dt.Tables(1).Rows.Count - 1
            Dim dr2 As DataRow
            dr2 = dsRpt.Tables("DetailsInvoice").Rows.Add()
            ' The same kitchen-mode test gives every line the new order number, matching the
            ' header.
            If PublicVariables.IsCashPrinter And PublicVariables.IsKitchenbySetting And PublicVariables.IsDistrbuteOrderbyGroup = False Then
                dr2("SInvoiceID") = rtn
            Else
                dr2("SInvoiceID") = dt.Tables(1).Rows(i).Item("SInvoiceID")
            End If
            dr2("SPrintNo") = dt.Tables(1).Rows(i).Item("SPrintNo")
            dr2("SBranchID") = dt.Tables(1).Rows(i).Item("SBranchID")
            dr2("ProductBarcode") = dt.Tables(1).Rows(i).Item("ProductBarcode")
            dr2("Price") = dt.Tables(1).Rows(i).Item("Price")
            dr2("Qty") = dt.Tables(1).Rows(i).Item("Qty")
            dr2("ProductCost") = dt.Tables(1).Rows(i).Item("ProductCost")
            dr2("DiscountPer") = dt.Tables(1).Rows(i).Item("DiscountPer")
            ' DisVal is copied only in this method; the other print paths leave it at its default.
            dr2("DisVal") = dt.Tables(1).Rows(i).Item("DisVal")
            dr2("TaxPer") = dt.Tables(1).Rows(i).Item("TaxPer")
            dr2("TaxValue") = dt.Tables(1).Rows(i).Item("TaxValue")
            dr2("serial") = dt.Tables(1).Rows(i).Item("serial")
            dr2("PtoductsDesc") = dt.Tables(1).Rows(i).Item("PtoductsDesc")
            dr2("ServicePer") = dt.Tables(1).Rows(i).Item("ServicePer")
            dr2("GroupID") = dt.Tables(1).Rows(i).Item("GroupID")
            dr2("SellPrice") = dt.Tables(1).Rows(i).Item("SellPrice")
            dr2("IndexRow") = dt.Tables(1).Rows(i).Item("IndexRow")
            dr2("OfferQty") = dt.Tables(1).Rows(i).Item("OfferQty")
            dr2("OfferPrice") = dt.Tables(1).Rows(i).Item("OfferPrice")
            dr2("Total") = dt.Tables(1).Rows(i).Item("Total")
            dr2("Recycle") = dt.Tables(1).Rows(i).Item("Recycle")
            dr2("Cost") = dt.Tables(1).Rows(i).Item("Cost")
            dr2("PrinterName") = dt.Tables(1).Rows(i).Item("PrinterName")
            dr2 = Nothing
        Next
        ' A placeholder report is made so RptDoc is never Nothing when the printer fallback in the
        ' Catch below sets its printer name.
        RptDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Try
            ' The flag tests use And, not AndAlso, so all three flags are always evaluated; with
            ' Booleans the result is the same.
            If PublicVariables.IsCashPrinter And PublicVariables.IsKitchenbySetting And PublicVariables.IsDistrbuteOrderbyGroup = False Then
                Dim rpt = New Rpt_InvoiceArOrder()
                rpt.SetDataSource(dsRpt)
                RptDoc.Dispose()
                RptDoc = rpt
                ' The configured cash printer name is used as given, without the installed-printer
                ' check used in PrintInvoice.
                RptDoc.PrintOptions.PrinterName = PublicVariables.CashPrinterName
            ElseIf PublicVariables.IsCashPrinter And PublicVariables.IsKitchenbySetting = False And PublicVariables.IsDistrbuteOrderbyGroup = True Then
                ' Group
                rtn = MasterDA.GetOrderNo
                ' The group list is read here, but only the full line table built after the loop
                ' reaches the receipt.
                Dim GroupItems As New DA_POS.DA_GroupItems
                Dim dtGroups As DataTable = GroupItems.SelectAll()
                Dim dtAllItems As DataTable = dt.Tables(1).Clone
                For i As Integer = 0 To dtGroups.Rows.Count - 1
                    If holdID = "-1" Then
                        Dim rowFound = dt.Tables(1).Select("GroupID=" & dtGroups.Rows(i)("ID"))
                        dsRpt.Tables("DetailsInvoice").Clear()
                        For row As Integer = 0 To rowFound.Length - 1
                            dsRpt.Tables("DetailsInvoice").Rows.Add(rtn, rowFound(row)("SPrintNo"), rowFound(row)("SBranchID"), rowFound(row)("ProductBarcode"), rowFound(row)("Price"), rowFound(row)("Qty"), rowFound(row)("ProductCost"), rowFound(row)("DiscountPer"), rowFound(row)("TaxPer"), rowFound(row)("TaxValue"), rowFound(row)("serial"), rowFound(row)("PtoductsDesc"), rowFound(row)("ServicePer"), rowFound(row)("GroupID"), rowFound(row)("SellPrice"), rowFound(row)("IndexRow"), rowFound(row)("OfferQty"), rowFound(row)("OfferPrice"), rowFound(row)("Total"), rowFound(row)("Recycle"), rowFound(row)("Cost"), rowFound(row)("ReurnQty"), rowFound(row)("PrinterName"))
                        Next
                    End If
                Next
                ' The table is refilled with every detail line and the order number before the
                ' order receipt is bound.
                dsRpt.Tables("DetailsInvoice").Clear()
                For Row As Integer = 0 To dt.Tables(1).Rows.Count - 1
                    dsRpt.Tables("DetailsInvoice").Rows.Add(rtn, dt.Tables(1).Rows(Row)("SPrintNo"), dt.Tables(1).Rows(Row)("SBranchID"), dt.Tables(1).Rows(Row)("ProductBarcode"), dt.Tables(1).Rows(Row)("Price"), dt.Tables(1).Rows(Row)("Qty"), dt.Tables(1).Rows(Row)("ProductCost"), dt.Tables(1).Rows(Row)("DiscountPer"), dt.Tables(1).Rows(Row)("TaxPer"), dt.Tables(1).Rows(Row)("TaxValue"), dt.Tables(1).Rows(Row)("serial"), dt.Tables(1).Rows(Row)("PtoductsDesc"), dt.Tables(1).Rows(Row)("ServicePer"), dt.Tables(1).Rows(Row)("GroupID"), dt.Tables(1).Rows(Row)("SellPrice"), dt.Tables(1).Rows(Row)("IndexRow"), dt.Tables(1).Rows(Row)("OfferQty"), dt.Tables(1).Rows(Row)("OfferPrice"), dt.Tables(1).Rows(Row)("Total"), dt.Tables(1).Rows(Row)("Recycle"), dt.Tables(1).Rows(Row)("Cost"), dt.Tables(1).Rows(Row)("ReurnQty"), dt.Tables(1).Rows(Row)("PrinterName"))
                Next
                Dim doc As New Object
                If Not PublicVariables.ISDelevery Then
                    doc = New Rpt_InvoiceArOrder
                Else
                    doc = New Rpt_InvoiceArOrderDeleviry
                End If
                doc.SetDataSource(dsRpt)
                RptDoc.Dispose()
                RptDoc = doc
                RptDoc.PrintOptions.PrinterName = PublicVariables.CashPrinterName
                If PublicVariables.ISDelevery Then
                    RptDoc.SetParameterValue("CustPhone", PublicVariables.CustPhone)
                    RptDoc.SetParameterValue("CustAddress", PublicVariables.CustAddress)
                End If
            Else
                Dim rpt As New Object
                If PublicVariables.A4Invoice = False Then
                    rpt = New Rpt_InvoiceAr
                Else
                    rpt = New Rpt_InvoiceArA4
                End If
                rpt.SetDataSource(dsRpt)
                RptDoc.Dispose()
                RptDoc = rpt
                RptDoc.PrintOptions.PrinterName = PublicVariables.CashPrinterName
            End If
            ' The sales header is set on every mode's report here, and replaced by the return
            ' header for InvoiceType 2.
            RptDoc.SetParameterValue("HeaderName", UiText.T("فاتورة مبيعات"))
            If dt.Tables(0).Rows(0)("InvoiceType") = 2 Then
                RptDoc.SetParameterValue("HeaderName", UiText.T("فاتورة ارجاع"))
            End If
        Catch ex As Exception
            Try
                Dim nameprin As String = CType(PublicVariables.CashPrinterName, String)
                If nameprin IsNot Nothing Then nameprin = nameprin.Replace("\", "\\").Replace("'", "\'")
                ' Backslashes and single quotes in the name are escaped for the WQL string, and
                ' the LIKE pattern finds any printer whose name contains the configured one.
                Dim printerQuery As ManagementObjectSearcher = New ManagementObjectSearcher("Select * from Win32_Printer where name like '%" & nameprin & "%'")
                Dim printers As ManagementObjectCollection = printerQuery.Get
                Dim printer As ManagementObject
                For Each printer In printers
                    ' Each match overwrites the previous one, so the last printer returned by the
                    ' query is used.
                    RptDoc.PrintOptions.PrinterName = CType(printer.Item("name"), String)
                Next
            Catch ex2 As Exception
            End Try
        End Try
        ' ====================
        If RptDoc.PrintOptions.PrinterName = "" Then
            ' An empty name is replaced by the configured cash printer name.
            RptDoc.PrintOptions.PrinterName = PublicVariables.CashPrinterName
        End If
        ' In preview mode the dialog blocks until closed; the report and form are then disposed
        ' and the function ends without printing.
        If Preview Then
            Dim Frm = New Frm_Reports
            Frm.CRV_Print.ReportSource = RptDoc
            Frm.WindowState = FormWindowState.Maximized
            Frm.ShowDialog()
            RptDoc.Close()
            RptDoc.Dispose()
            Frm.Dispose()
            Exit Function
        End If
        ' Printing happens once here, with no copy count and no cashier slip, unlike PrintInvoice.
        RptDoc.PrintToPrinter(1, True, 1, 5)
        RptDoc.Close()
        RptDoc.Dispose()
        GC.Collect()
    End Function
    ''' <summary>
    ''' طباعة فاتورة بيانات تجريبية (ProForma) لاستعلامات الهولد/الطاولات —
    ''' بدون حفظ فى قاعدة البيانات، وبدون تغيير أى شئ.
    ''' </summary>
    Public Shared Sub PrintHoldProForma(ByVal holdID)
        ' Nothing means the hold has no items, so nothing is printed.
        Dim dsRpt As DS_Sales = BuildHoldProForma(holdID)
        If dsRpt Is Nothing Then Exit Sub
        Using rpt As New Rpt_InvoiceAr
            rpt.SetDataSource(dsRpt)
            ' The report gets the pro forma header text, and the cash printer is checked with
            ' GetValidPrinterName.
            rpt.SetParameterValue("HeaderName", UiText.T("فاتورة مبدئية"))
            rpt.PrintOptions.PrinterName = GetValidPrinterName(PublicVariables.CashPrinterName)
            rpt.PrintToPrinter(1, True, 1, 5)
        End Using
    End Sub

    ''' <summary>
    ''' بناء مجموعة بيانات الفاتورة المبدئية (ProForma) لطلب الهولد/الطاولة —
    ''' بدون حفظ فى قاعدة البيانات، وبدون تغيير أى شئ. تُرجع Nothing لو مافيش
    ''' أصناف.
    ''' </summary>
    Public Shared Function BuildHoldProForma(ByVal holdID) As DS_Sales
        ' PrintHold must return the hold header in table 0 and its item lines in table 1.
        Dim dtHold As DataSet = New DA_POS.DA_MasterInvoice().PrintHold(holdID)
        ' A missing dataset, fewer than two tables or no item lines all give Nothing, which
        ' callers treat as nothing to print.
        If dtHold Is Nothing OrElse dtHold.Tables.Count < 2 OrElse dtHold.Tables(1).Rows.Count = 0 Then Return Nothing
        Dim FirstCompanyDT As DataTable = New DA_POS.DA_CompanyInformations().SelectFirstCompany()
        Dim dsRpt As New DS_Sales
        If FirstCompanyDT IsNot Nothing AndAlso FirstCompanyDT.Rows.Count > 0 Then
            Dim Cominfo As DataRow = dsRpt.Tables("CompanyInfo").NewRow()
            For Each col As String In {"ArName", "EnName", "CompAddress", "Phone", "Logo", "TaxNumber"}
                ' A company column is copied only when both tables have it, so a changed schema
                ' leaves that field empty instead of throwing.
                If FirstCompanyDT.Columns.Contains(col) AndAlso dsRpt.Tables("CompanyInfo").Columns.Contains(col) Then Cominfo(col) = FirstCompanyDT.Rows(0)(col)
            Next
            dsRpt.Tables("CompanyInfo").Rows.Add(Cominfo)
        End If
        Dim DetailsDest As DataTable = dsRpt.Tables("DetailsInvoice")
        Dim totalGross As Double = 0, totalTax As Double = 0, totalDiscount As Double = 0

        For Each srcRow As DataRow In dtHold.Tables(1).Rows
            Dim dstRow As DataRow = DetailsDest.NewRow()
            For Each col As DataColumn In DetailsDest.Columns
                ' Only columns present in both the hold lines and DetailsInvoice are copied, and
                ' DBNull source values are skipped, so those fields keep their defaults.
                If srcRow.Table.Columns.Contains(col.ColumnName) AndAlso Not IsDBNull(srcRow(col.ColumnName)) Then
                    Try
                        ' A value that cannot be stored in the target column's type is skipped
                        ' silently, and the rest of the line is still copied.
                        dstRow(col.ColumnName) = srcRow(col.ColumnName)
                    Catch
                    End Try
                End If
            Next
            DetailsDest.Rows.Add(dstRow)
            ' Missing or DBNull Total and DisVal count as 0, so such lines add nothing to the
            ' totals.
            Dim lineTotal As Double = If(srcRow.Table.Columns.Contains("Total") AndAlso Not IsDBNull(srcRow("Total")), Convert.ToDouble(srcRow("Total")), 0)
            Dim lineDisc As Double = If(srcRow.Table.Columns.Contains("DisVal") AndAlso Not IsDBNull(srcRow("DisVal")), Convert.ToDouble(srcRow("DisVal")), 0)
            ' The header total is the sum of line totals net of line discounts, and the discount
            ' total is the sum of DisVal. Example: a line with Total 50 and DisVal 5 adds 45 to
            ' totalGross and 5 to totalDiscount.
            totalGross += (lineTotal - lineDisc)
            totalDiscount += lineDisc
            If srcRow.Table.Columns.Contains("TaxValue") AndAlso Not IsDBNull(srcRow("TaxValue")) Then
                totalTax += Convert.ToDouble(srcRow("TaxValue"))
            End If
        Next
        Dim drMaster As DataRow = dsRpt.Tables("MasterInvoice").NewRow()
        ' The helper writes a header field only when the MasterInvoice table has that column, and
        ' silently skips any others.
        Dim put As Action(Of String, Object) = Sub(name, value)
                                                   If dsRpt.Tables("MasterInvoice").Columns.Contains(name) Then drMaster(name) = value
                                               End Sub
        ' InvoiceID 0 and InvoiceType 1 mark an unsaved sale; date and time both take the current
        ' moment.
        put("InvoiceID", 0)
        put("InvoiceDate", Date.Now)
        put("InvoiceTime", Date.Now)
        put("InvoiceType", 1)
        put("TotalValue", totalGross)
        put("TotalTax", totalTax)
        put("TotalDiscount", totalDiscount)
        ' The UserName field carries the hold's ID from the header row, or the holdID argument as
        ' text when the header table is empty.
        put("UserName", If(dtHold.Tables(0).Rows.Count > 0, Convert.ToString(dtHold.Tables(0).Rows(0)("ID")), Convert.ToString(holdID)))
        dsRpt.Tables("MasterInvoice").Rows.Add(drMaster)
        Return dsRpt
    End Function

    ''' <summary>
    ''' Prints a held table order, with no invoice number of its own, to kitchen or group printers.
    ''' Kitchen mode prints one Rpt_TableOrder to the kitchen printer; group mode prints one ticket
    ''' per item group that has lines. In every other flag combination nothing is printed. Company
    ''' and hold header rows are read without row checks, so both must exist.
    ''' </summary>
    Public Shared Function PrintHoldInvoice(ByVal holdID)
        Dim rtn As Integer = 0
        Dim CompanyInformations As New DA_POS.DA_CompanyInformations
        Dim FirstCompanyDT As DataTable = CompanyInformations.SelectFirstCompany()
        ' ======================================
        Dim MasterDA As New DA_POS.DA_MasterInvoice
        ' The hold dataset supplies the header in table 0, whose ID goes into UserName, and the
        ' item lines in table 1.
        Dim dt As DataSet = MasterDA.PrintHold(holdID)
        ' ================================
        Dim dsRpt As New DS_Sales
        Dim RptDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument
        '==================CompanyInfo
        Dim Cominfo As DataRow
        Cominfo = dsRpt.Tables("CompanyInfo").Rows.Add()
        Cominfo("ArName") = FirstCompanyDT.Rows(0)("ArName")
        Cominfo("EnName") = FirstCompanyDT.Rows(0)("EnName")
        Cominfo("CompAddress") = FirstCompanyDT.Rows(0)("CompAddress")
        Cominfo("Phone") = FirstCompanyDT.Rows(0)("Phone")
        Cominfo("Logo") = FirstCompanyDT.Rows(0)("Logo")
        Cominfo("TaxNumber") = FirstCompanyDT.Rows(0)("TaxNumber")
        Cominfo = Nothing
        Dim dr As DataRow
        dr = dsRpt.Tables("MasterInvoice").Rows.Add
        ' The header uses a fixed InvoiceID of 1 and the current date and time, because a hold has
        ' no saved invoice yet.
        dr("InvoiceID") = 1
        dr("InvoiceDate") = Date.Now
        dr("InvoiceTime") = Date.Now
        dr("UserName") = dt.Tables(0).Rows(0)("ID")
        dr = Nothing
        For i As Integer = 0 To dt.Tables(1).Rows.Count - 1
            Dim dr2 As DataRow
            dr2 = dsRpt.Tables("DetailsInvoice").Rows.Add()
            dr2("SInvoiceID") = dt.Tables(1).Rows(i).Item("SInvoiceID")
            dr2("SPrintNo") = dt.Tables(1).Rows(i).Item("SPrintNo")
            dr2("SBranchID") = dt.Tables(1).Rows(i).Item("SBranchID")
            dr2("ProductBarcode") = dt.Tables(1).Rows(i).Item("ProductBarcode")
            dr2("Price") = dt.Tables(1).Rows(i).Item("Price")
            dr2("Qty") = dt.Tables(1).Rows(i).Item("Qty")
            dr2("ProductCost") = dt.Tables(1).Rows(i).Item("ProductCost")
            dr2("DiscountPer") = dt.Tables(1).Rows(i).Item("DiscountPer")
            dr2("TaxPer") = dt.Tables(1).Rows(i).Item("TaxPer")
            dr2("TaxValue") = dt.Tables(1).Rows(i).Item("TaxValue")
            dr2("serial") = dt.Tables(1).Rows(i).Item("serial")
            dr2("PtoductsDesc") = dt.Tables(1).Rows(i).Item("PtoductsDesc")
            dr2("ServicePer") = dt.Tables(1).Rows(i).Item("ServicePer")
            dr2("GroupID") = dt.Tables(1).Rows(i).Item("GroupID")
            dr2("SellPrice") = dt.Tables(1).Rows(i).Item("SellPrice")
            dr2("IndexRow") = dt.Tables(1).Rows(i).Item("IndexRow")
            dr2("OfferQty") = dt.Tables(1).Rows(i).Item("OfferQty")
            dr2("OfferPrice") = dt.Tables(1).Rows(i).Item("OfferPrice")
            dr2("Total") = dt.Tables(1).Rows(i).Item("Total")
            dr2("Recycle") = dt.Tables(1).Rows(i).Item("Recycle")
            dr2("Cost") = dt.Tables(1).Rows(i).Item("Cost")
            dr2 = Nothing
        Next
        RptDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Try
            ' The kitchen ticket is printed and disposed inside this branch; the Dispose at the
            ' end of the method runs on it again.
            If PublicVariables.IsCashPrinter And PublicVariables.IsKitchenbySetting And PublicVariables.IsDistrbuteOrderbyGroup = False Then
                Dim rpt = New Rpt_TableOrder
                rpt.SetDataSource(dsRpt)
                RptDoc.Dispose()
                RptDoc = rpt
                ' The kitchen printer name is used as configured, without checking that it is
                ' installed.
                RptDoc.PrintOptions.PrinterName = PublicVariables.KitchenPrinterName
                RptDoc.PrintToPrinter(1, True, 1, 5)
                RptDoc.Close()
                RptDoc.Dispose()
                GC.Collect()
            ElseIf PublicVariables.IsCashPrinter And PublicVariables.IsKitchenbySetting = False And PublicVariables.IsDistrbuteOrderbyGroup = True Then
                ' Group
                rtn = MasterDA.GetOrderNo
                Dim GroupItems As New DA_POS.DA_GroupItems
                Dim dtGroups As DataTable = GroupItems.SelectAll()
                Dim dtAllItems As DataTable = dt.Tables(1).Clone
                For i As Integer = 0 To dtGroups.Rows.Count - 1
                    ' Group tickets print only for a real hold, the reverse of the holdID "-1"
                    ' test in PrintInvoice.
                    If holdID <> "-1" Then
                        Dim rowFound = dt.Tables(1).Select("GroupID=" & dtGroups.Rows(i)("ID"))
                        dsRpt.Tables("DetailsInvoice").Clear()
                        For row As Integer = 0 To rowFound.Length - 1
                            ' These 22 values are positional and stop at ReurnQty, so any
                            ' DetailsInvoice columns after the 22nd keep their defaults.
                            dsRpt.Tables("DetailsInvoice").Rows.Add(rtn, rowFound(row)("SPrintNo"), rowFound(row)("SBranchID"), rowFound(row)("ProductBarcode"), rowFound(row)("Price"), rowFound(row)("Qty"), rowFound(row)("ProductCost"), rowFound(row)("DiscountPer"), rowFound(row)("TaxPer"), rowFound(row)("TaxValue"), rowFound(row)("serial"), rowFound(row)("PtoductsDesc"), rowFound(row)("ServicePer"), rowFound(row)("GroupID"), rowFound(row)("SellPrice"), rowFound(row)("IndexRow"), rowFound(row)("OfferQty"), rowFound(row)("OfferPrice"), rowFound(row)("Total"), rowFound(row)("Recycle"), rowFound(row)("Cost"), rowFound(row)("ReurnQty"))
                        Next
                        If dsRpt.Tables("DetailsInvoice").Rows.Count > 0 Then
                            Dim rptGr As CrystalDecisions.CrystalReports.Engine.ReportDocument
                            Dim rptGrOr = New Rpt_TableOrder
                            rptGrOr.SetDataSource(dsRpt)
                            rptGr = rptGrOr
                            ' Each ticket goes to its group's configured printer, taken from the
                            ' group row without checking that it is installed.
                            rptGr.PrintOptions.PrinterName = dtGroups.Rows(i)("PrinterName")
                            rptGr.PrintToPrinter(1, True, 1, 5)
                            rptGr.Close()
                            rptGr.Dispose()
                            GC.Collect()
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' On any error the configured cash printer name is looked up through WMI with escaped
            ' backslashes and quotes, and the last printer whose name contains it is chosen.
            Try
                Dim nameprin As String = CType(PublicVariables.CashPrinterName, String)
                If nameprin IsNot Nothing Then nameprin = nameprin.Replace("\", "\\").Replace("'", "\'")
                Dim printerQuery As ManagementObjectSearcher = New ManagementObjectSearcher("Select * from Win32_Printer where name like '%" & nameprin & "%'")
                Dim printers As ManagementObjectCollection = printerQuery.Get
                Dim printer As ManagementObject
                For Each printer In printers
                    RptDoc.PrintOptions.PrinterName = CType(printer.Item("name"), String)
                Next
                ' The fallback prints whatever RptDoc holds when the error happened; a second
                ' error is ignored.
                RptDoc.PrintToPrinter(1, True, 1, 5)
            Catch ex2 As Exception
            End Try
        End Try
        RptDoc.Dispose()
    End Function
End Class
