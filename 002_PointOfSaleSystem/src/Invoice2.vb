' Reads and updates invoice, return, customer and product rows in the point-of-sale database
' through ConStr. Each query function opens its own connection for a single statement and closes
' it before returning. Several public or friend names are thin wrappers that forward to a numbered
' twin holding the SQL. Invoice rows with a non-null QR_Code are what
' Get_MinInvoiceNoTranferedToTax counts, and the two Update_QR paths store a QR code on an invoice
' or on its returns. Most functions catch errors and print them or show a message box, so callers
' get 0, an empty table or Nothing instead of an exception, depending on the function.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports DA_POS

Public Class Invoice2


    ''' <summary>
    ''' Returns the smallest Invoice_No among MasterInvoice rows that have a QR_Code. If no row has
    ''' one, MIN yields NULL and the conversion to Integer fails inside the Try. The function then
    ''' ends without a Return, so the caller gets 0, and any database error gives 0 the same way.
    ''' </summary>
    Public Shared Function Get_MinInvoiceNoTranferedToTax() As Integer
        Dim Con As New SqlConnection(ConStr)
        Dim Com As New SqlCommand

        Dim _Strsql As String = ""
        Try
            Com.Connection = Con
            _Strsql = "SELECT Min(Invoice_No) FROM  MasterInvoice WHERE QR_Code IS NOT NULL"

            Com.CommandText = _Strsql
            Con.Open()
            Return Com.ExecuteScalar

        Catch ex As Exception
            Debug.Print(ex.Message)
        Finally
            Con.Close()
        End Try
    End Function
    Public Shared Function Get_ReturnInvcoiceNo(ByVal invoiceNo As Integer, ByVal CompID As Integer, ByVal BranchID As Integer) As Integer
        Return Get_ReturnInvcoiceNo2(invoiceNo, CompID, BranchID)
    End Function

    ''' <summary>
    ''' Looks up the Master_No of the return that references the given invoice in the same company
    ''' and branch. No matching row makes ExecuteScalar return Nothing, which converts to 0 and is
    ''' then raised to 1. A null Master_No is also raised from 0 to 1, so these cases and a return
    ''' numbered 1 all give 1, while a return with Master_No 57 gives 57. A database error shows a
    ''' message box and leaves result at 0.
    ''' </summary>
    Public Shared Function Get_ReturnInvcoiceNo2(ByVal invoiceNo As Integer, ByVal CompID As Integer, ByVal BranchID As Integer) As Integer
        Dim Con As New SqlConnection(ConStr)
        Dim Com As New SqlCommand

        Dim _Strsql As String = ""
        Dim result As Integer = 0
        Try
            Com.Connection = Con
            Con.Open()
            _Strsql = "SELECT isNull(Master_No,0) FROM MasterReturnsProduct WHERE ReferanceInvoiceNo = @InvoiceNo and Company_No = @CompID and Branch_No =@BranchID "
            Com.Parameters.AddWithValue("@CompID", CompID)
            Com.Parameters.AddWithValue("@BranchID", BranchID)
            Com.Parameters.AddWithValue("@InvoiceNo", invoiceNo)

            Com.CommandText = _Strsql
            ' With several matching returns, ExecuteScalar takes the first column of the first
            ' row, and the query has no ORDER BY to fix which one that is.
            result = Com.ExecuteScalar

            If result = 0 Then
                result = result + 1
            End If

        Catch ex As Exception
            MsgBox(" Get Last Invoice No " & ex.Message)
        Finally
            Con.Close()
            Com.Dispose()
        End Try

        Return result
    End Function

    Shared Function GetCustomerInformations_ByID(ByVal custID As Integer, ByVal CompID As Integer, ByVal BranchID As Integer) As DataSet
        Return SelectCustomerInformations_ByID(custID, CompID, BranchID)
    End Function

    ''' <summary>
    ''' Returns the customer row joined with its region, city, optional ZIP code and optional
    ''' country names. The inner joins to Tbl_Region (also matched on CompID) and Tbl_Cities drop
    ''' any customer whose RegionID or CityID has no match, giving an empty table rather than a
    ''' partial row. When null, Cust_Pay_Type defaults to 1, and PointsCard, ZIPCODE and
    ''' Country_Ename default to empty strings.
    ''' </summary>
    Shared Function SelectCustomerInformations_ByID(ByVal CustID As Integer, ByVal CompID As Integer, ByVal BranchID As Integer) As DataSet
        Dim Con As New SqlClient.SqlConnection(ConStr)
        Dim Com As New SqlClient.SqlCommand
        Dim DS As New DataSet
        Dim DA As New SqlClient.SqlDataAdapter
        Com.Connection = Con
        Com.CommandText = " SELECT dbo.Customers.Cust_ID, dbo.Customers.Cust_Grp_No, dbo.Customers.Cust_SSN, dbo.Customers.Cust_Name, dbo.Customers.Cust_Phone," &
 " dbo.Customers.Cust_Fax,  dbo.Customers.Cust_Address, dbo.Customers.Cust_Email, dbo.Customers.Notes, dbo.Customers.Contact_Person, dbo.Customers.Contact_SSN, " &
" dbo.Customers.Contact_Mobile, dbo.Customers.Contact_Email, dbo.Customers.Cust_Max, dbo.Customers.Cust_Status_No, dbo.Customers.Discount," &
" isnull(dbo.Customers.Cust_Pay_Type,1) as Cust_Pay_Type , dbo.Customers.NeedStamp, dbo.Customers.TaxType, " &
" dbo.Customers.PriceType, dbo.Customers.Client_Identifier_ID, dbo.Customers.Register_Date, isnull(PointsCard,'') as PointsCard , dbo.Customers.StartDate, dbo.Customers.EndDate,  dbo.Customers.Phone2, dbo.Customers.CityID, dbo.Customers.RegionID, dbo.Customers.ExpirationCard," &
" dbo.Customers.CVV2, dbo.Customers.country_ID, dbo.Tbl_Region.EnName,ISNULL(dbo.Tbl_ZIPCode.ZIPCODE, '')  as ZIPCODE, dbo.Tbl_Cities.EnName AS CityName,isnull(dbo.Country.Country_Ename,'') as Country_Ename ,Customers.ZIP_ID,BranchIDCallCenter " &
" From dbo.Customers INNER Join  dbo.Tbl_Region ON dbo.Customers.RegionID = dbo.Tbl_Region.ID  and Tbl_Region.CompID = Customers.CompID   LEFT OUTER JOIN " &
" dbo.Tbl_ZIPCode ON dbo.Customers.ZIP_ID = dbo.Tbl_ZIPCode.ID   INNER JOIN dbo.Tbl_Cities ON dbo.Customers.CityID = dbo.Tbl_Cities.ID  LEFT OUTER JOIN" &
" dbo.Country ON dbo.Customers.country_ID = dbo.Country.Country_ID " &
" Where Customers.Cust_ID =@CustID and Customers.CompID=@CompID  "


        Com.Parameters.AddWithValue("@CustID", CustID)
        Com.Parameters.AddWithValue("@CompID", CompID)
        Com.Parameters.AddWithValue("@BranchID", BranchID)
        Try
            DA.SelectCommand = Com
            ' The connection is still closed here, so Fill opens it and closes it again when done;
            ' no explicit Open or Close is needed.
            DA.Fill(DS)
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        ' Reads Tables(0) only when Fill has created a table.
        If DS.Tables.Count > 0 Then Debug.Print(DS.Tables(0).Rows.Count)
        Return DS
    End Function

    Public Shared Function GetInvoiceMasterInformationByInvNO(InvNo As Integer, ByVal CompID As Integer, ByVal BranchID As Integer) As DataTable
        Return GetInvoiceMasterInformationByInvNO2(InvNo, CompID, BranchID)
    End Function

    Public Shared Function GetInvoiceSlaveInformationByInvNO(InvNo As Integer, ByVal CompID As Integer, ByVal BranchID As Integer) As DataTable
        Return GetInvoiceSlaveInformationByInvNO2(InvNo, CompID, BranchID)
    End Function

    ''' <summary>
    ''' Returns all MasterInvoice columns for one invoice in one company and branch. The table is
    ''' created before the Try, so a failed query still returns an empty DataTable rather than
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetInvoiceMasterInformationByInvNO2(InvNo As Integer, ByVal CompID As Integer, ByVal BranchID As Integer) As DataTable
        Dim Con As New SqlClient.SqlConnection(ConStr)
        Dim Com As New SqlClient.SqlCommand
        Dim adapter As New SqlClient.SqlDataAdapter
        Dim results As New DataTable
        Dim strsql As String = ""
        Try
            Com.Connection = Con
            strsql = " SELECT *  FROM masterInvoice " &
                      "  WHERE Invoice_No = @invoiceNo and Company_No = @CompID and Branch_No = @BranchID "
            Com.CommandText = strsql
            Com.Parameters.AddWithValue("@CompID", CompID)
            Com.Parameters.AddWithValue("@BranchID", BranchID)
            Com.Parameters.AddWithValue("@invoiceNo", InvNo)
            Con.Open()
            adapter.SelectCommand = Com
            adapter.Fill(results)
        Catch ex As Exception
            Debug.Print("Get Information Invoice " & ex.Message)
        Finally
            Con.Close()
            Com.Dispose()
        End Try
        Return results
    End Function

    ''' <summary>
    ''' Same pattern as the master lookup, but against slaveInv, whose key columns are Inv_No,
    ''' CompID and BranchNo instead of Invoice_No, Company_No and Branch_No. Expect zero or more
    ''' line rows.
    ''' </summary>
    Public Shared Function GetInvoiceSlaveInformationByInvNO2(InvNo As Integer, ByVal CompID As Integer, ByVal BranchID As Integer) As DataTable
        Dim Con As New SqlClient.SqlConnection(ConStr)
        Dim Com As New SqlClient.SqlCommand
        Dim adapter As New SqlClient.SqlDataAdapter
        Dim results As New DataTable
        Dim strsql As String = ""

        Try
            Com.Connection = Con
            strsql = " SELECT *  FROM  slaveInv " &
                      "  WHERE Inv_No = @invoiceNo and CompID = @CompID  and BranchNo = @BranchID"
            Com.CommandText = strsql
            Com.Parameters.AddWithValue("@CompID", CompID)
            Com.Parameters.AddWithValue("@BranchID", BranchID)
            Com.Parameters.AddWithValue("@invoiceNo", InvNo)
            Con.Open()
            adapter.SelectCommand = Com
            adapter.Fill(results)
        Catch ex As Exception
            Debug.Print("Get Information Invoice " & ex.Message)
        Finally
            Con.Close()
            Com.Dispose()
        End Try
        Return results
    End Function

    Friend Shared Function GetInvoiceMasterReturnInformationByInvNO(invoiceNo As Integer, ByVal compID As Integer, BranchID As Integer) As DataTable
        Return GetInvoiceMasterReturnInformationByInvNO2(invoiceNo, compID, BranchID)
    End Function

    Friend Shared Function GetInvoiceSlaveReturnInformationByInvNO(invoiceNo As Integer, ByVal compID As Integer, BranchID As Integer) As DataTable
        Return GetInvoiceSlaveReturnInformationByInvNO2(invoiceNo, compID, BranchID)
    End Function

    ''' <summary>
    ''' Matches on Master_No, the return's own number, not on the invoice it refers to;
    ''' Get_ReturnInvcoiceNo2 gives that number for an invoice. The only Return sits inside the Try,
    ''' so after an error the function ends without one and hands back Nothing instead of an empty
    ''' table.
    ''' </summary>
    Public Shared Function GetInvoiceMasterReturnInformationByInvNO2(invoiceNo As Integer, ByVal compID As Integer, BranchID As Integer) As DataTable
        Dim Con As New SqlClient.SqlConnection(ConStr)
        Dim Com As New SqlClient.SqlCommand
        Dim adapter As New SqlClient.SqlDataAdapter
        Dim strsql As String = ""
        Dim results As New DataTable
        Try
            Com.Connection = Con
            strsql = "SELECT * FROM  MasterReturnsProduct WHERE Master_No = @InvoiceId and Company_No =@CompID and Branch_No = @BranchID "
            Com.CommandText = strsql
            Com.Parameters.AddWithValue("@CompID", compID)
            Com.Parameters.AddWithValue("@BranchID", BranchID)
            Com.Parameters.AddWithValue("@InvoiceId", invoiceNo)
            Con.Open()
            adapter.SelectCommand = Com
            adapter.Fill(results)
            Return results
        Catch ex As Exception
            Debug.Print(ex.Message)
        Finally
            Con.Close()
        End Try
    End Function

    ''' <summary>
    ''' Rows are matched on Slave_No, CompID and BranchNo. On error the function returns Nothing.
    ''' </summary>
    Public Shared Function GetInvoiceSlaveReturnInformationByInvNO2(invoiceNo As Integer, ByVal compID As Integer, BranchID As Integer) As DataTable
        Dim Con As New SqlClient.SqlConnection(ConStr)
        Dim Com As New SqlClient.SqlCommand
        Dim adapter As New SqlClient.SqlDataAdapter
        Dim strsql As String = ""
        Dim results As New DataTable
        Try
            Com.Connection = Con
            strsql = "SELECT * FROM  SlaveReturnsProduct WHERE Slave_No = @InvoiceId and CompID = @CompID and  BranchNo= @BranchID  "
            Com.CommandText = strsql
            Com.Parameters.AddWithValue("@InvoiceId", invoiceNo)
            Com.Parameters.AddWithValue("@CompID", compID)
            Com.Parameters.AddWithValue("@BranchID", BranchID)
            Con.Open()
            adapter.SelectCommand = Com
            adapter.Fill(results)
            Return results
        Catch ex As Exception
            Debug.Print(ex.Message)
        Finally
            Con.Close()
        End Try
    End Function
    ''' <summary>
    ''' The parameters are untyped, so any value is passed late-bound to the business object. The
    ''' result of UpdateQRCode is not checked, so True comes back whenever no exception is thrown.
    ''' There is no Try here, so any exception reaches the caller.
    ''' </summary>
    Public Shared Function Update_QRAfterTransferInvoiceNewToTax(ByVal qrBytes, ByVal InvoiceID) As Boolean
        Dim _DA_MasterInvoice As New DA_POS.DA_MasterInvoice
        Dim _BR_MasterInvoice As New SELNOLOR.BR_MasterInvoice
        _BR_MasterInvoice.InvoiceID = InvoiceID
        _BR_MasterInvoice.QR_Code = qrBytes
        _DA_MasterInvoice.UpdateQRCode(_BR_MasterInvoice)

        Return True
    End Function


    Public Shared Function Update_QRAfterTransferInvoiceReturnToTax(qrBytes As Object, InvoiceNo As Object) As Boolean
        Return Update_QRAfterTransferInvoiceReturnToTax2(qrBytes, InvoiceNo)
    End Function

    ''' <summary>
    ''' Writes the QR code to every MasterReturnsProduct row whose ReferanceInvoiceNo equals
    ''' InvoiceNo, with no company or branch filter. The affected row count is ignored, so True
    ''' means the statement ran, even if it matched nothing. A failure shows a message box and
    ''' returns False.
    ''' </summary>
    Public Shared Function Update_QRAfterTransferInvoiceReturnToTax2(qrBytes As Object, InvoiceNo As Object) As Boolean
        Dim Con As New SqlClient.SqlConnection(ConStr)
        Dim Com As New SqlClient.SqlCommand
        Dim strSql As String = ""
        Dim updated As Boolean = False
        Try
            Com.Connection = Con
            Con.Open()
            strSql = "Update MasterReturnsProduct Set qr_code =@qr_code WHERE ReferanceInvoiceNo = @InoiceNo"
            Com.CommandText = strSql
            Com.Parameters.AddWithValue("@qr_code", qrBytes)
            Com.Parameters.AddWithValue("@InoiceNo", InvoiceNo)

            Com.ExecuteNonQuery()
            updated = True
        Catch ex As Exception
            MsgBox(" Get Last Invoice No " & ex.Message)
        Finally
            Con.Close()
            Com.Dispose()
        End Try
        Return updated
    End Function

    Friend Shared Function Get_InformationProduct(barcode As String, compId As Integer, branchId As Integer) As DataTable
        Return Get_InformationProduct2(barcode, compId, branchId)
    End Function

    ''' <summary>
    ''' Finds products by exact barcode within a company and branch. The connection is never opened
    ''' here because Fill opens and closes it. On error the function ends without a Return, so the
    ''' caller gets Nothing rather than an empty table.
    ''' </summary>
    Public Shared Function Get_InformationProduct2(Barcode As String, CompId As Integer, BranchId As Integer) As DataTable
        Dim Con As New SqlConnection(ConStr)
        Dim Com = New SqlCommand
        Dim DT = New DataTable
        Dim DA As New SqlDataAdapter
        Try
            Com.Connection = Con
            Com.CommandText = "SELECT * FROM Products WHERE P_Barcode =@barcode AND CompId = @CompId AND BranchId = @BranchId"
            Com.Parameters.AddWithValue("@barcode", Barcode)
            Com.Parameters.AddWithValue("@CompId", CompId)
            Com.Parameters.AddWithValue("@BranchId", BranchId)
            DA.SelectCommand = Com
            DA.Fill(DT)
            Return DT
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Function

End Class
