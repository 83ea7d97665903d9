' Builds a printable A4 report for a receipt or payment voucher from a filled Data object.
' IsReceipt selects the report key, the titles and the party and signatory labels. Build fills a
' two-column field/value table, skipping blank values, and adds a cheque description when IsCheque
' is set. It ends with a signature line as a note. The class has only a private constructor, so
' callers use the shared Build.
Imports System.Globalization

Public NotInheritable Class VoucherPrint

    Private Sub New()
    End Sub

    ' بناء تقرير سند قبض / صرف بصيغة A4
    Public Shared Function Build(d As VoucherPrint.Data) As A4Report
        Dim kind As String = If(d.IsReceipt, UiText.T("سند قبض"), UiText.T("سند صرف"))
        Dim report As New A4Report With {
            .Key = If(d.IsReceipt, "VOUCHER_RECEIPT", "VOUCHER_PAYMENT"),
            .Title = kind & UiText.T("  رقم  ") & d.No,
            .Subtitle = UiText.T("التاريخ: ") & d.VoucherDate.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture),
            .GrandTotals = False
        }
        ' These column keys must match the DataTable column names added below.
        report.AddColumn("Field", UiText.T("البند"), 1.3F, False, False, False, Nothing)
        report.AddColumn("Value", UiText.T("التفصيل"), 4.0F, False, False, False, Nothing)

        Dim table As New DataTable()
        table.Columns.Add("Field", GetType(String))
        table.Columns.Add("Value", GetType(String))

        Dim addRow As Action(Of String, String) =
            Sub(f As String, v As String)
                ' Null or blank values drop the whole row, so optional fields such as Statement
                ' disappear instead of printing empty; kept values are trimmed.
                If Not String.IsNullOrWhiteSpace(v) Then table.Rows.Add(f, v.Trim())
            End Sub

        addRow(UiText.T("رقم السند"), d.No)
        addRow(UiText.T("التاريخ"), d.VoucherDate.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
        addRow(If(d.IsReceipt, UiText.T("استلمنا من"), UiText.T("ادفعوا إلى")), d.PartyName)
        ' Amount is a non-nullable Decimal, so this row always prints; for example, 1234.5 becomes
        ' "1,234.500" under the invariant culture.
        addRow(UiText.T("المبلغ"), d.Amount.ToString("#,0.000", CultureInfo.InvariantCulture))
        addRow(UiText.T("المبلغ كتابةً"), d.AmountInWords)

        Dim payment As String = If(d.IsCheque, UiText.T("شيك"), UiText.T("نقداً"))
        ' A cheque with no number or bank still shows just the cheque label; each non-blank part
        ' is appended after it.
        If d.IsCheque Then
            If Not String.IsNullOrWhiteSpace(d.ChequeNo) Then payment = payment & "  رقم " & d.ChequeNo.Trim()
            If Not String.IsNullOrWhiteSpace(d.Bank) Then payment = payment & "  على بنك " & d.Bank.Trim()
        End If
        addRow(UiText.T("طريقة الدفع"), payment)
        addRow(UiText.T("وذلك قيمة"), d.ForValue)
        addRow(UiText.T("البيان"), d.Statement)

        ' Every table row goes into a single block with no heading.
        report.AddBlock(Nothing, table.Rows.Cast(Of DataRow)(), False)
        report.Notes.Add(" ")
        report.Notes.Add(UiText.T("المحاسب: ____________________        ") & If(d.IsReceipt, UiText.T("الدافع"), UiText.T("المستلم")) & UiText.T(": ____________________        المدير: ____________________"))
        Return report
    End Function

    ' بيانات السند
    Public NotInheritable Class Data
        Public Property IsReceipt As Boolean
        Public Property No As String
        Public Property VoucherDate As Date
        Public Property PartyName As String
        Public Property Amount As Decimal
        Public Property AmountInWords As String
        Public Property IsCheque As Boolean
        Public Property ChequeNo As String
        Public Property Bank As String
        Public Property Statement As String
        Public Property ForValue As String
    End Class

End Class
