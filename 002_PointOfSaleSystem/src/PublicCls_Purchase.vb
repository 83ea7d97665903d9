' Builds and shows a purchase invoice report. It fetches the invoice data through
' DA_MasterPurchase and copies the first header row and every line item into the typed DS_Sales
' tables. It binds that set to Rpt_PurchaseInvoiceAr and shows the report modally in a maximized
' Frm_Reports. The form and the report are disposed once the viewer closes.
Imports System.Data.OleDb
Imports PointOfSale_System.Frm_SupperMarket
Imports PointOfSale_System.Users
Imports System.IO.Ports
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Newtonsoft.Json

Public Class PublicCls_Purchase

    ''' <summary>
    ''' InvoiceNo and the return type are untyped, so InvoiceNo is Object and the function returns
    ''' Nothing; callers get no value back.
    ''' </summary>
    Public Shared Function PrintInvoice(InvoiceNo)
        Dim DA As New DA_POS.DA_MasterPurchase
        ' The result is read through Tables. Table 0 supplies the invoice header and table 1
        ' supplies the lines. If table 0 has no rows, Rows(0) throws before anything is shown.
        Dim DT = DA.PrintInvoice(InvoiceNo)
        Dim DS_Rpt As New DS_Sales
        ' Rows.Add with no values appends an empty row, and each column is then filled in turn.
        ' Any column not assigned keeps its default.
        Dim R As DataRow = DS_Rpt.Tables("MasterPurchaseInvoice").Rows.Add
        ' Only the first header row is copied. Each column name must exist in both the source and
        ' report tables, or the indexer throws.
        R("InvoiceID") = DT.Tables(0).Rows(0)("InvoiceID")
        R("InvoiceDate") = DT.Tables(0).Rows(0)("InvoiceDate")
        R("InvoiceTime") = DT.Tables(0).Rows(0)("InvoiceTime")
        R("PrintNo") = DT.Tables(0).Rows(0)("PrintNo")
        R("UserID") = DT.Tables(0).Rows(0)("UserID")
        R("PointNo") = DT.Tables(0).Rows(0)("PointNo")
        R("CompanyID") = DT.Tables(0).Rows(0)("CompanyID")
        R("BranchID") = DT.Tables(0).Rows(0)("BranchID")
        R("StoreID") = DT.Tables(0).Rows(0)("StoreID")
        R("SupplierID") = DT.Tables(0).Rows(0)("SupplierID")
        R("Year") = DT.Tables(0).Rows(0)("Year")
        R("InvoiceWithTax") = DT.Tables(0).Rows(0)("InvoiceWithTax")
        R("PurchaseTypeID") = DT.Tables(0).Rows(0)("PurchaseTypeID")
        R("SupplierInvoiceNumber") = DT.Tables(0).Rows(0)("SupplierInvoiceNumber")
        R("Note") = DT.Tables(0).Rows(0)("Note")
        R("TotalValue") = DT.Tables(0).Rows(0)("TotalValue")
        R("ChangeValue") = DT.Tables(0).Rows(0)("ChangeValue")
        R("ReceivedStore") = DT.Tables(0).Rows(0)("ReceivedStore")
        R("Recycle") = DT.Tables(0).Rows(0)("Recycle")
        R("CurrancyID") = DT.Tables(0).Rows(0)("CurrancyID")
        R("UserName") = DT.Tables(0).Rows(0)("UserName")
        R("SuppName") = DT.Tables(0).Rows(0)("SuppName")
        R("CoinType") = DT.Tables(0).Rows(0)("CoinType")
        ' Adds one detail row per returned line. With no lines the loop is skipped and the report
        ' shows the header only.
        For i As Integer = 0 To DT.Tables(1).Rows.Count - 1
            Dim R1 As DataRow = DS_Rpt.Tables("DetailsPurchaseInvoice").Rows.Add
            R1("SInvoiceID") = DT.Tables(1).Rows(i)("SInvoiceID")
            R1("ProductBarcode") = DT.Tables(1).Rows(i)("ProductBarcode")
            R1("UnitPrice") = DT.Tables(1).Rows(i)("UnitPrice")
            R1("Qty") = DT.Tables(1).Rows(i)("Qty")
            R1("Cost") = DT.Tables(1).Rows(i)("Cost")
            R1("DiscountPer") = DT.Tables(1).Rows(i)("DiscountPer")
            R1("TaxPer") = DT.Tables(1).Rows(i)("TaxPer")
            R1("serial") = DT.Tables(1).Rows(i)("serial")
            ' Column names are matched exactly as spelled in both tables.
            R1("PtoductsDesc") = DT.Tables(1).Rows(i)("PtoductsDesc")
            R1("ServicePer") = DT.Tables(1).Rows(i)("ServicePer")
            R1("GroupID") = DT.Tables(1).Rows(i)("GroupID")
            R1("SellPrice") = DT.Tables(1).Rows(i)("SellPrice")
            R1("IndexRow") = DT.Tables(1).Rows(i)("IndexRow")
            R1("ExpiryDate") = DT.Tables(1).Rows(i)("ExpiryDate")
            R1("Bouns") = DT.Tables(1).Rows(i)("Bouns")
            R1("Recycle") = DT.Tables(1).Rows(i)("Recycle")
            R1("TaxValue") = DT.Tables(1).Rows(i)("TaxValue")
            R1("DiscountValue") = DT.Tables(1).Rows(i)("DiscountValue")
            R1("Total") = DT.Tables(1).Rows(i)("Total")
            R1("FirstCost") = DT.Tables(1).Rows(i)("FirstCost")
            R1("LastCost") = DT.Tables(1).Rows(i)("LastCost")
            R1("ItemCost") = DT.Tables(1).Rows(i)("ItemCost")
        Next

        ' Because RPT is declared as Object, SetDataSource and Dispose are late-bound and resolved
        ' at run time.
        Dim RPT As Object = New Rpt_PurchaseInvoiceAr
        RPT.SetDataSource(DS_Rpt)

        Dim FRC As New Frm_Reports
        FRC.CRV_Print.ReportSource = RPT
        FRC.WindowState = FormWindowState.Maximized
        ' ShowDialog blocks until the viewer is closed. The disposal calls run only after that,
        ' and are skipped if an earlier line throws.
        FRC.ShowDialog()
        FRC.Dispose()
        RPT.Dispose()
    End Function

End Class
