' Typed data set of the voucher and barcode-label reports (CR_RecieptVoucher, CR_PaymenttVoucher,
' CR_PrintBarcode): the tables CompanyInfo, dt_Voucher and PrintBarcode with the columns their callers fill.
Public Class DS_Vouchers
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The schema is built in code. The table and column names must match what the reports and the
    ''' code that fills the rows use; a renamed column would no longer match.
    ''' </summary>
    Public Sub New()
        DataSetName = "DS_Vouchers"
        With Tables.Add("CompanyInfo").Columns
            .Add("ID", GetType(Integer))
            For Each name In {"ArName", "EnName", "CompAddress", "Phone", "Fax", "Website", "Email"}
                .Add(name, GetType(String))
            Next
            ' The logo is stored as raw image bytes.
            .Add("Logo", GetType(Byte()))
            .Add("UnderTax", GetType(Boolean))
            .Add("TaxNumber", GetType(String))
            .Add("TaxDate", GetType(Date))
            .Add("StartWorkDate", GetType(Date))
        End With
        With Tables.Add("dt_Voucher").Columns
            ' The voucher number and amount columns are text, so callers store values already
            ' formatted.
            For Each name In {"ID", "JD", "Fils", "Total"}
                .Add(name, GetType(String))
            Next
            .Add("VDate", GetType(Date))
            .Add("ClientName", GetType(String))
            .Add("Statment", GetType(String))
            ' VoucherType is the only integer column apart from CompanyInfo.ID.
            .Add("VoucherType", GetType(Integer))
            For Each name In {"CheckNo", "Bank", "ForValue"}
                .Add(name, GetType(String))
            Next
        End With
        With Tables.Add("PrintBarcode").Columns
            ' Every barcode-label column, Price included, is text.
            For Each name In {"CompanyName", "Barcode", "Code", "ItemName", "Telephone", "Price"}
                .Add(name, GetType(String))
            Next
        End With
    End Sub

End Class
