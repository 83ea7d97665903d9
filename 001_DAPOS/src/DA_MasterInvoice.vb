Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp
Imports System.Globalization

Public Class DA_MasterInvoice
    ''' <summary>
    ''' Shared by every instance and thread. Insert, Update, Clean, UpdateStatus and UpdateQRCode
    ''' assign this field instead of using a local, so it holds the command of whichever of them ran
    ''' last.
    ''' </summary>
    Public Shared cmd As New SqlCommand
    ''' <summary>
    ''' Created once when the type is first used. Insert, Update and Clean replace it with a new
    ''' connection. UpdateStatus, UpdateQRCode and AbortSave work on whatever connection it holds at
    ''' the moment they run.
    ''' </summary>
    Public Shared Con As New SqlConnection(Connection.ConStr)
    ''' <summary>
    ''' Holds the transaction that the latest Insert or Update began. It stays open after those
    ''' methods return, and AbortSave rolls it back if it is still live.
    ''' </summary>
    Public Shared tra As SqlTransaction
    ' لوحة المعلومات: الأصناف الأكثر مبيعاً هذا الشهر، الأصناف تحت حد الطلب، مبيعات آخر ستة أشهر
    Public Shared Function DashboardInsights(branchId As Integer) As DataSet
        ' Runs three SELECTs in one batch, so the DataSet gets Tables(0) with the top 5 products
        ' by quantity sold this month, Tables(1) with up to 8 products at or under their reorder
        ' limit, and Tables(2) with monthly sales totals. Only non-recycled invoices with
        ' InvoiceType 1 are counted. A @branch of -1 disables the branch condition. Tables(1)
        ' ignores the branch because it reads Tbl_Products only.
        Using c As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand(
                "SELECT TOP (5) d.ProductBarcode, MAX(p.ProductNameAr) AS ItemName, SUM(d.Qty) AS Qty, " &
                "       SUM(ISNULL(d.Total, 0) - ISNULL(d.DisVal, 0)) AS Net " &
                "FROM dbo.Tbl_MasterInvoice m " &
                "JOIN dbo.Tbl_DetailsInvoice d ON d.SInvoiceID = m.InvoiceID AND d.SBranchID = m.BranchID " &
                "LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode " &
                "WHERE ISNULL(m.Recycle, 0) = 0 AND ISNULL(d.Recycle, 0) = 0 AND m.InvoiceType = 1 AND m.InvoiceDate >= @m0 " &
                "  AND (@branch = -1 OR m.BranchID = @branch) " &
                "GROUP BY d.ProductBarcode ORDER BY SUM(d.Qty) DESC; " &
                "SELECT TOP (8) p.ProductBarcode, p.ProductNameAr AS ItemName, ISNULL(p.Qty, 0) AS Qty, p.LimitsDemand " &
                "FROM dbo.Tbl_Products p " &
                "WHERE ISNULL(p.IsActive, 1) = 1 AND ISNULL(p.ProductType, 0) <> 1 AND ISNULL(p.LimitsDemand, 0) > 0 " &
                "  AND ISNULL(p.Qty, 0) <= p.LimitsDemand " &
                "ORDER BY ISNULL(p.Qty, 0) - p.LimitsDemand, p.ProductNameAr; " &
                "SELECT YEAR(m.InvoiceDate) AS Y, MONTH(m.InvoiceDate) AS M, SUM(ISNULL(m.TotalValue, 0)) AS Total " &
                "FROM dbo.Tbl_MasterInvoice m " &
                "WHERE ISNULL(m.Recycle, 0) = 0 AND m.InvoiceType = 1 AND m.InvoiceDate >= DATEADD(MONTH, -5, @m0) " &
                "  AND (@branch = -1 OR m.BranchID = @branch) " &
                "GROUP BY YEAR(m.InvoiceDate), MONTH(m.InvoiceDate);", c)
                cmd.CommandTimeout = 30
                cmd.Parameters.Add("@branch", SqlDbType.Int).Value = branchId
                ' The first day of the current month by the local clock. It bounds both the
                ' top-items query and the six-month trend.
                cmd.Parameters.Add("@m0", SqlDbType.Date).Value = New DateTime(DateTime.Today.Year, DateTime.Today.Month, 1)
                Dim ds As New DataSet
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
                Return ds
            End Using
        End Using
    End Function
    ' قوائم التصفية المتعددة (المستخدمون/العملاء/المخازن/الفروع)
    Private Shared Sub AddLists(cmd As SqlCommand, f As BR_MasterInvoice)
        ' A null user, customer or store list is sent as an empty string. The branch list always
        ' goes through DocScope.Branches first. Callers add these parameters only when the target
        ' procedure declares them.
        cmd.Parameters.AddWithValue("@Users", If(f.UsersList, ""))
        cmd.Parameters.AddWithValue("@Customers", If(f.CustomersList, ""))
        cmd.Parameters.AddWithValue("@Stores", If(f.StoresList, ""))
        cmd.Parameters.AddWithValue("@Branches", DocScope.Branches(f.BranchesList))
    End Sub
    ' الفرع المختار، أو رمز كل الفروع
    Private Shared Function ScopedBranch(branchId As Integer) As Integer
        ' Keeps a real branch id and turns 0 or any negative id into DocScope.AllToken. For
        ' example, 3 stays 3, while 0 and −1 both become AllToken.
        Return If(branchId > 0, branchId, DocScope.AllToken)
    End Function
    Private Shared Function SalesTotal(what As String, f As BR_MasterInvoice) As DataTable
        If Not HasProcedure("SP_Rpt_SalesTotals") Then Return Nothing
        Dim dt As New DataTable
        Using Con As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_Rpt_SalesTotals", Con)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = 600
                cmd.Parameters.AddWithValue("@What", what)
                cmd.Parameters.AddWithValue("@fromDate", f.FromDate)
                cmd.Parameters.AddWithValue("@ToDate", f.ToDate)
                cmd.Parameters.AddWithValue("@ProductBarcode", If(f.BarcodeNo, ""))
                cmd.Parameters.AddWithValue("@SalePoint", f.PointNo)
                cmd.Parameters.AddWithValue("@CustomerName", f.CustomerID)
                cmd.Parameters.AddWithValue("@Branch", ScopedBranch(f.BranchID))
                cmd.Parameters.AddWithValue("@Store", f.StoreID)
                cmd.Parameters.AddWithValue("@CasherName", f.UserID)
                cmd.Parameters.AddWithValue("@ProductName", If(f.ProductName, ""))
                cmd.Parameters.AddWithValue("@PayType", f.PayTypeID)
                cmd.Parameters.AddWithValue("@InvoiceType", f.InvoiceType)
                cmd.Parameters.AddWithValue("@FromInvoice", If(f.FromInvoice, ""))
                cmd.Parameters.AddWithValue("@ToInvoice", If(f.ToInvoice, ""))
                cmd.Parameters.AddWithValue("@GroupItem", f.GroupItem)
                AddLists(cmd, f)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function
    ' تقرير مبيعات الفروع — الأصناف الأكثر بيعاً في فرع (أو كل الفروع).
    Public Shared Function BranchTopItems(fromDate As Date, toDate As Date,
                                          branchId As Integer, top As Integer) As DataTable
        ' Unlike SalesTotal and CashBox, a missing procedure yields an empty DataTable, so callers
        ' never receive Nothing here. branchId and top go to the procedure unchanged, without
        ' ScopedBranch, and the command timeout is 300 seconds.
        Dim dt As New DataTable
        If Not HasProcedure("SP_Rpt_BranchTopItems") Then Return dt
        Using Con As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_Rpt_BranchTopItems", Con)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = 300
                cmd.Parameters.AddWithValue("@fromDate", fromDate)
                cmd.Parameters.AddWithValue("@ToDate", toDate)
                cmd.Parameters.AddWithValue("@Branch", branchId)
                cmd.Parameters.AddWithValue("@Top", top)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function
    ' Reports - Cash
    Public Shared Function CashBox(f As BR_MasterInvoice) As DataTable
        ' Returns Nothing when SP_Rpt_CashBox is absent. No CommandTimeout is set, so the
        ' SqlCommand default of 30 seconds applies. The branch is scoped through ScopedBranch, and
        ' the multi-value lists are added as in SalesTotal.
        If Not HasProcedure("SP_Rpt_CashBox") Then Return Nothing
        Dim dt As New DataTable
        Using Con As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_Rpt_CashBox", Con)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@FromDate", f.FromDate)
                cmd.Parameters.AddWithValue("@ToDate", f.ToDate)
                cmd.Parameters.AddWithValue("@Branch", ScopedBranch(f.BranchID)) ' نطاق data-level
                cmd.Parameters.AddWithValue("@CasherName", f.UserID)
                cmd.Parameters.AddWithValue("@SalePoint", f.PointNo)
                cmd.Parameters.AddWithValue("@CustomerName", f.CustomerID)
                cmd.Parameters.AddWithValue("@Store", f.StoreID)
                AddLists(cmd, f)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function
    ' كشف حساب العملاء — SP_Rpt_CustomerStatement. branchId: -2 = الكل
    Public Shared Function CustomerStatement(fromDate As Date, toDate As Date, customerId As Integer,
                                             mode As Integer, Optional branchId As Integer = -2) As DataTable
        ' Returns Nothing when the procedure is absent. The branch is not sent directly:
        ' DocScope.ViewerFor turns it into the @Branch value, starting from the default of −2 when
        ' the caller omits it. mode is passed through as @Mode.
        If Not HasProcedure("SP_Rpt_CustomerStatement") Then Return Nothing
        Dim dt As New DataTable
        Using Con As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_Rpt_CustomerStatement", Con)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@FromDate", fromDate)
                cmd.Parameters.AddWithValue("@ToDate", toDate)
                cmd.Parameters.AddWithValue("@CustomerID", customerId)
                cmd.Parameters.AddWithValue("@Branch", DocScope.ViewerFor(branchId))
                cmd.Parameters.AddWithValue("@Mode", mode)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function
    ' كاش وجود الإجراء لكل اتصال
    Private Shared ReadOnly _procs As _
        New System.Collections.Concurrent.ConcurrentDictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Checks with OBJECT_ID(..., 'P') whether dbo.&lt;name&gt; exists as a stored procedure. The
    ''' key joins the connection string and the name, so a changed connection string is probed
    ''' again. Keys compare case-insensitively. Only a completed probe is cached: if the query
    ''' throws, False is returned without caching, and the next call tries again.
    ''' </summary>
    Friend Shared Function HasProcedure(name As String) As Boolean
        Dim key As String = Connection.ConStr & "|" & name
        Dim found As Boolean
        ' Two threads that miss the cache together both query the database. Both write the same
        ' answer, so whichever write lands last changes nothing.
        If _procs.TryGetValue(key, found) Then Return found
        Try
            Using c As New SqlClient.SqlConnection(Connection.ConStr)
                Using cmd As New SqlClient.SqlCommand("SELECT OBJECT_ID(@n, N'P')", c)
                    cmd.Parameters.AddWithValue("@n", "dbo." & name)
                    c.Open()
                    ' OBJECT_ID returns NULL when no procedure has that name, which ExecuteScalar
                    ' delivers as DBNull.
                    found = Not IsDBNull(cmd.ExecuteScalar())
                End Using
            End Using
            _procs(key) = found
            Return found
        Catch
            Return False
        End Try
    End Function
    ' إجماليات المبيعات (المجموع + العدد) عبر GetInvoiceBySearch
    Public Shared Function SalesSummary(fromAt As DateTime, toAt As DateTime,
                                        branchId As Integer) As Tuple(Of Double, Integer)
        ' Builds a filter where −1 means "any" for every id and empty strings mean no text filter.
        ' This way only the time window and, for a positive branchId, the branch restrict the
        ' search. A branchId of 0 or less becomes −1.
        Dim f As New BR_MasterInvoice With {
            .FromDate = fromAt, .ToDate = toAt, .BarcodeNo = "", .PointNo = -1,
            .CustomerID = -1, .BranchID = If(branchId > 0, branchId, -1), .StoreID = -1,
            .UserID = -1, .ProductName = "", .PayTypeID = -1, .InvoiceType = -1,
            .FromInvoice = "", .ToInvoice = "", .GroupItem = -1, .GroupID = -1,
            .IsDeleviry = False, .Delivery_Man_No = -1}
        ' GetInvoiceBySearch is an instance method, so a throwaway instance is created. The table
        ' it returns has already passed through DocScope.FilterInvoices, so the sums cover only
        ' the rows kept there.
        Dim dt As DataTable = New DA_MasterInvoice().GetInvoiceBySearch(f)
        ' With no rows, or a result shape lacking TotalValue, the summary is (0, 0) rather than an
        ' error.
        If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse Not dt.Columns.Contains("TotalValue") Then
            Return Tuple.Create(0.0, 0)
        End If
        ' المجموع = قيمة المبيعات
        If dt.Columns.Contains("SaleValue") Then
            ' When the procedure supplies SaleValue, the total is its sum and the count is only
            ' the rows with SoldIn = 1. For example, rows with SaleValue 10, 20 and NULL, two of
            ' them with SoldIn = 1, give (30, 2), because Compute skips NULLs.
            Dim saleTotal = dt.Compute("SUM(SaleValue)", "")
            Return Tuple.Create(If(IsDBNull(saleTotal), 0, Convert.ToDouble(saleTotal)),
                                dt.Select("SoldIn = 1").Length)
        End If
        ' Older result shapes lack SaleValue, so TotalValue is summed and every row counts as one
        ' invoice.
        Dim total = dt.Compute("SUM(TotalValue)", "")
        Return Tuple.Create(If(IsDBNull(total), 0, Convert.ToDouble(total)), dt.Rows.Count)
    End Function
    Public Function GetInvoiceBySearch(obj_BR_MasterInvoice As BR_MasterInvoice) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            ' الإجراء المقنن SP_Rpt_SalesInvoices إن وُجد، والاحتياط SP_MasterInvoice
            cmd.CommandText = If(HasProcedure("SP_Rpt_SalesInvoices"), "SP_Rpt_SalesInvoices", "SP_MasterInvoice")
            With obj_BR_MasterInvoice
                ' Only the shared legacy procedure needs @Type to select its search branch; the
                ' dedicated procedure would not take it.
                If cmd.CommandText = "SP_MasterInvoice" Then cmd.Parameters.AddWithValue("@Type", "GetInvoiceBySearch")
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@ProductBarcode", .BarcodeNo)
                cmd.Parameters.AddWithValue("@SalePoint", .PointNo)
                cmd.Parameters.AddWithValue("@CustomerName", .CustomerID)
                cmd.Parameters.AddWithValue("@Branch", .BranchID)
                cmd.Parameters.AddWithValue("@Store", .StoreID)
                cmd.Parameters.AddWithValue("@CasherName", .UserID)
                cmd.Parameters.AddWithValue("@ProductName", .ProductName)
                cmd.Parameters.AddWithValue("@PayType", .PayTypeID)
                cmd.Parameters.AddWithValue("@InvoiceType", .InvoiceType)
                cmd.Parameters.AddWithValue("@FromInvoice", .FromInvoice)
                cmd.Parameters.AddWithValue("@ToInvoice", .ToInvoice)
                cmd.Parameters.AddWithValue("@GroupItem", .GroupItem)
                cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                ' Sends 0 for Arabic and 1 for any other interface language.
                cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
                cmd.Parameters.AddWithValue("@IsDeleviry", .IsDeleviry)
                cmd.Parameters.AddWithValue("@Delivery_Man_No", .Delivery_Man_No)
                ' قوائم التصفية المتعددة مع الإجراء المقنن فقط
                If cmd.CommandText = "SP_Rpt_SalesInvoices" AndAlso HasProcedure("SP_Rpt_SalesTotals") Then
                    AddLists(cmd, obj_BR_MasterInvoice)
                End If
            End With
            ' The value is in seconds, 200000 seconds being about 55 hours, so a long search is
            ' not cut off by the 30-second default.
            cmd.CommandTimeout = 200000
            da.SelectCommand = cmd
            ' The connection is never opened here. SqlDataAdapter.Fill opens a closed connection
            ' for the duration of the fill and closes it again.
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        DocScope.FilterInvoices(dt, DocScope.Masters.Sale, "InvoiceID", "ID")
        Return dt
    End Function

    Public Function GetInvoiceBySearchCustID(obj_BR_MasterInvoice As BR_MasterInvoice) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            ' الإجراء المقنن SP_Rpt_CustomerInvoices إن وُجد، والاحتياط SP_MasterInvoice
            cmd.CommandText = If(HasProcedure("SP_Rpt_CustomerInvoices"), "SP_Rpt_CustomerInvoices", "SP_MasterInvoice")
            With obj_BR_MasterInvoice
                If cmd.CommandText = "SP_MasterInvoice" Then cmd.Parameters.AddWithValue("@Type", "GetInvoiceBySearchCustID")
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@CustomerName", .CustomerID)
                cmd.Parameters.AddWithValue("@PayTypeID", .PayTypeID)
                cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            End With
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        DocScope.FilterInvoices(dt, DocScope.Masters.Sale, "InvoiceID", "ID")
        Return dt
    End Function
    Public Function SalesInv(obj_BR_MasterInvoice As BR_MasterInvoice) As DataSet
        Dim ds As New DataSet
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "RepSalesInv")
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@CustomerName", .CustomerID)
                cmd.Parameters.AddWithValue("@Branch", .BranchID)
                cmd.Parameters.AddWithValue("@Store", .StoreID)
                cmd.Parameters.AddWithValue("@CasherName", .UserID)
                cmd.Parameters.AddWithValue("@InvoiceType", .InvoiceType)
                cmd.Parameters.AddWithValue("@IsDeleviry", .IsDeleviry)
                cmd.Parameters.AddWithValue("@Delivery_Man_No", .Delivery_Man_No)
                cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return ds
    End Function


    ''' <summary>
    ''' Sends the same filter set as GetInvoiceBySearch to SP_MasterInvoice 'TotalSalesDetails'. It
    ''' always uses the legacy procedure, adds no multi-value lists, uses the default timeout, and
    ''' applies no DocScope filtering.
    ''' </summary>
    Public Function TotalSalesDetails(obj_BR_MasterInvoice As BR_MasterInvoice) As DataSet
        Dim ds As New DataSet
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "TotalSalesDetails")
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@ProductBarcode", .BarcodeNo)
                cmd.Parameters.AddWithValue("@SalePoint", .PointNo)
                cmd.Parameters.AddWithValue("@CustomerName", .CustomerID)
                cmd.Parameters.AddWithValue("@Branch", .BranchID)
                cmd.Parameters.AddWithValue("@Store", .StoreID)
                cmd.Parameters.AddWithValue("@CasherName", .UserID)
                cmd.Parameters.AddWithValue("@ProductName", .ProductName)
                cmd.Parameters.AddWithValue("@PayType", .PayTypeID)
                cmd.Parameters.AddWithValue("@InvoiceType", .InvoiceType)
                cmd.Parameters.AddWithValue("@FromInvoice", .FromInvoice)
                cmd.Parameters.AddWithValue("@ToInvoice", .ToInvoice)
                cmd.Parameters.AddWithValue("@GroupItem", .GroupItem)
                cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
                cmd.Parameters.AddWithValue("@IsDeleviry", .IsDeleviry)
                cmd.Parameters.AddWithValue("@Delivery_Man_No", .Delivery_Man_No)
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return ds
    End Function

    ''' <summary>
    ''' Only the date range reaches the 'SalesTax' branch. The other fields of the object are
    ''' ignored.
    ''' </summary>
    Public Function SalesTax(obj_BR_MasterInvoice As BR_MasterInvoice) As DataSet
        Dim ds As New DataSet
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "SalesTax")
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return ds
    End Function
    Public Function GetInvoiceBySearchCustIDRpt(obj_BR_MasterInvoice As BR_MasterInvoice) As DataSet
        Dim ds As New DataSet
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "GetInvoiceBySearchCustID")
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@CustomerName", .CustomerID)
                cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return ds
    End Function
    ' سندات القبض الظاهرة في فرع
    Public Shared Function ReceiptIdsInBranch(branchId As Integer) As HashSet(Of Integer)
        ' Collects the IDs of receipt vouchers that dbo.FN_Branch_Visible accepts for branch @b.
        ' An unstamped voucher reaches the function with a NULL BranchID because of the LEFT JOIN,
        ' so whether it is included depends on that function's handling of NULL.
        Dim ids As New HashSet(Of Integer)
        Using c As New SqlClient.SqlConnection(Connection.ConStr)
            ' LEFT JOIN: لا نُسقط سندات قديمة بلا ختم فرع
            Using cmd As New SqlClient.SqlCommand(
                "SELECT v.ID " &
                "FROM dbo.Tbl_ReceiptVouchers v " &
                "LEFT JOIN dbo.Tbl_DocStamp s ON s.DocType = 'RECEIPT' AND s.DocID = v.ID " &
                "WHERE dbo.FN_Branch_Visible(@b, s.BranchID) = 1", c)
                cmd.Parameters.AddWithValue("@b", branchId)
                c.Open()
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        ids.Add(Convert.ToInt32(dr(0)))
                    End While
                End Using
            End Using
        End Using
        Return ids
    End Function
    ''' <summary>
    ''' Converts through the string form, so 12 and "12" both give 12. Nothing, DBNull, "12.5" or
    ''' "True" give the fallback instead of throwing.
    ''' </summary>
    Private Shared Function IntOr(v As Object, fallback As Integer) As Integer
        Dim n As Integer
        If v Is Nothing OrElse IsDBNull(v) OrElse Not Integer.TryParse(Convert.ToString(v), n) Then Return fallback
        Return n
    End Function
    ''' <summary>
    ''' Chooses between SP_Rpt_TotalSales and the legacy SP_MasterInvoice 'TotalSales' branch. The
    ''' two receive different parameters: the new one gets a scoped branch and point, while the
    ''' legacy one gets the delivery fields and the invoice type.
    ''' </summary>
    Public Function ToltaSales(obj_BR_MasterInvoice As BR_MasterInvoice) As DataSet
        Dim ds As New DataSet
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            ' The dedicated procedure takes no delivery parameters, so it is used only for a
            ' non-delivery request whose Delivery_Man_No parses to −1. An unparsable value also
            ' counts as −1.
            Dim custOnlyOk As Boolean = HasProcedure("SP_Rpt_TotalSales") AndAlso
                                        Not obj_BR_MasterInvoice.IsDeleviry AndAlso
                                        IntOr(obj_BR_MasterInvoice.Delivery_Man_No, -1) = -1
            If custOnlyOk Then
                Dim requestedBranch As Integer = IntOr(obj_BR_MasterInvoice.BranchID, -1)
                ' Keeps the requested branch when it is positive and the scope is All or
                ' DocScope.CanAccess allows it. Otherwise, under All it uses −1; outside All it
                ' uses BranchFilter if positive, else the requested value. For example: request 3
                ' with access gives 3; request 3 without access and BranchFilter 5 gives 5;
                ' request −1 under All gives −1.
                Dim branchForReport As Integer = If(requestedBranch > 0 AndAlso (DocScope.Mode = DocScope.ScopeMode.All OrElse DocScope.CanAccess(requestedBranch)),
                                                    requestedBranch,
                                                    If(DocScope.Mode = DocScope.ScopeMode.All, -1,
                                                       If(DocScope.BranchFilter > 0, DocScope.BranchFilter, requestedBranch)))
                ' Replaces the "SP_MasterInvoice" text set above, so no @Type parameter is added
                ' on this path.
                cmd.CommandText = "dbo.SP_Rpt_TotalSales"
                cmd.Parameters.AddWithValue("@FromDate", obj_BR_MasterInvoice.FromDate)
                cmd.Parameters.AddWithValue("@ToDate", obj_BR_MasterInvoice.ToDate)
                cmd.Parameters.AddWithValue("@UserID", IntOr(obj_BR_MasterInvoice.UserID, -1))
                cmd.Parameters.AddWithValue("@PointNo", IntOr(obj_BR_MasterInvoice.PointNo, -1))
                cmd.Parameters.AddWithValue("@Branch", branchForReport)
                cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
                da.SelectCommand = cmd
                da.Fill(ds)
                ' Returns early, so the legacy parameters below are never added to this command.
                ' @InvoiceType is not sent on this path.
                OpenAndCloseConn(Con, cmd)
                Return ds
            End If
            ' The legacy branch sends no branch or point filter; it gets the delivery fields, the
            ' invoice type and the user.
            With obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "TotalSales")
                cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
                cmd.Parameters.AddWithValue("@FromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@IsDeleviry", .IsDeleviry)
                cmd.Parameters.AddWithValue("@Delivery_Man_No", .Delivery_Man_No)
                cmd.Parameters.AddWithValue("@InvoiceType", .InvoiceType)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return ds
    End Function

    Public Function PrintInvoice(OperTyper, InvoiceID) As DataSet
        Dim ds As New DataSet
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            cmd.Parameters.AddWithValue("@Type", OperTyper)
            cmd.Parameters.AddWithValue("@InvoiceID", InvoiceID)
            cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return ds
    End Function
    ''' <summary>
    ''' Returns the first column of the first row, converted implicitly to Integer. If the procedure
    ''' returns no rows, Rows(0) throws, and a NULL value fails the conversion.
    ''' </summary>
    Public Function GetOrderNo() As Integer
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            cmd.Parameters.AddWithValue("@Type", "GetOrderNo")
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return dt.Rows(0).Item(0)
    End Function
    Public Function PrintHold(InvoiceID) As DataSet
        Dim ds As New DataSet
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_HoldInvoice"
            cmd.Parameters.AddWithValue("@Type", "PrintHold")
            cmd.Parameters.AddWithValue("@ID", InvoiceID)
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return ds
    End Function
    Public Function GetInvoice(obj_BR_MasterInvoice As BR_MasterInvoice) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "GetInvoice")
                cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            End With
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        ' شجرة الفواتير (بيع)
        DocScope.FilterInvoices(dt, DocScope.Masters.Sale, "InvoiceID", "ID")
        Return dt
    End Function

    ''' <summary>فصل ترقيم الفواتير لكل فرع لكل نوع (بيع/مرتجع)؟ — من إعدادات الترقيم</summary>
    Public Shared Function NumberingPerBranch(docType As String) As Boolean
        ' Reloads the flag map when it has never been loaded, was reset, or is over 60 seconds
        ' old; otherwise it answers from memory. The query runs only when Tbl_DocNumbering exists.
        ' If the table is missing, no result set comes back and the map stays empty.
        If _perBranch Is Nothing OrElse (DateTime.Now - _perBranchAt).TotalSeconds > 60 Then
            Dim perBranch As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
            Try
                Using c As New SqlClient.SqlConnection(Connection.ConStr),
                      cmd As New SqlClient.SqlCommand(
                        "IF OBJECT_ID(N'dbo.Tbl_DocNumbering') IS NOT NULL " &
                        "SELECT DocType, CAST(CASE WHEN PerBranch = 1 AND Enabled = 1 THEN 1 ELSE 0 END AS bit) " &
                        "FROM dbo.Tbl_DocNumbering", c)
                    c.Open()
                    Using dr = cmd.ExecuteReader()
                        While dr.Read()
                            ' A type counts as per-branch only when both PerBranch and Enabled are
                            ' 1. Any other combination stores False.
                            perBranch(dr.GetString(0)) = dr.GetBoolean(1)
                        End While
                    End Using
                End Using
            Catch ex As Exception
                Trace.WriteLine("NumberingPerBranch: " & ex.Message)
            End Try
            ' Even after a failed read, the empty map is stored with a fresh timestamp. Every type
            ' then answers False until 60 seconds pass or the cache is reset.
            _perBranch = perBranch
            _perBranchAt = DateTime.Now
        End If
        Dim v As Boolean
        ' A docType that has no row answers False. The lookup ignores case, so "sale" matches
        ' "Sale".
        Return _perBranch.TryGetValue(docType, v) AndAlso v
    End Function
    ''' <summary>
    ''' Nothing means "not loaded". NumberingPerBranch treats it like an expired cache.
    ''' </summary>
    Private Shared _perBranch As Dictionary(Of String, Boolean)
    ''' <summary>
    ''' Starts at MinValue, so the age check also forces a load on first use.
    ''' </summary>
    Private Shared _perBranchAt As DateTime = DateTime.MinValue
    ''' <summary>إلغاء كاش إعدادات الترقيم</summary>
    Public Shared Sub ResetNumberingCache()
        ' Clearing the map, not the timestamp, is enough: the next NumberingPerBranch call sees
        ' Nothing and reloads regardless of age.
        _perBranch = Nothing
    End Sub
    ''' <summary>هل فُصل الترقيم لكل فرع للمبيعات أو المرتجعات؟</summary>
    Public Shared Function AnyPerBranch() As Boolean
        ' The two calls share one cache, so at most the first of them reloads from the database.
        Return NumberingPerBranch("Sale") OrElse NumberingPerBranch("Return")
    End Function
    ''' <summary>العرض الرقمي لفاتورة (رقم المعروض في شاشة المبيعات)</summary>
    Public Shared Function DocNumbers(invoiceIds As IEnumerable(Of Integer)) As Dictionary(Of Integer, String)
        ' Returns invoice id → prefix + DocNo for invoices that have a stored DocNo. Ids without
        ' one are simply absent from the map. Errors are traced and whatever was read so far is
        ' returned.
        Dim numbers As New Dictionary(Of Integer, String)
        ' عرض: عمود DocNo المخزّن (لو موجود) — عرض فقط (الدخول بـ InvoiceID)
        Dim ids As String = String.Join(",", invoiceIds.Where(Function(x) x > 0).Distinct())
        ' An empty list skips the database entirely and yields an empty map.
        If ids.Length = 0 Then Return numbers
        Try
            Using c As New SqlClient.SqlConnection(Connection.ConStr),
                  cmd As New SqlClient.SqlCommand(
                    "IF COL_LENGTH(N'dbo.Tbl_MasterInvoice', N'DocNo') IS NOT NULL " &
                    "EXEC (N'SELECT InvoiceID, ISNULL(DocPrefix, N'''') + CAST(DocNo AS nvarchar(20)) FROM dbo.Tbl_MasterInvoice " &
                    "WHERE DocNo IS NOT NULL AND InvoiceID IN (" & ids & ")')", c)
                c.Open()
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        numbers(Convert.ToInt32(dr.GetValue(0))) = dr.GetString(1)
                    End While
                End Using
            End Using
        Catch ex As Exception
            Trace.WriteLine("DocNumbers: " & ex.Message)
        End Try
        Return numbers
    End Function
    ''' <summary>الرقم العرضي لفاتورة واحدة</summary>
    Public Shared Function DisplayNo(invoiceId As Integer, isReturn As Boolean) As Integer
        ' Returns the stored DocNo only when per-branch numbering is on for the sale or return
        ' type and the row has one. In every other case, including a database error, the invoice
        ' id itself is the display number.
        If Not NumberingPerBranch(If(isReturn, "Return", "Sale")) Then Return invoiceId
        Try
            Using c As New SqlClient.SqlConnection(Connection.ConStr),
                  cmd As New SqlClient.SqlCommand(
                    "SELECT TOP (1) DocNo FROM dbo.Tbl_MasterInvoice " &
                    "WHERE InvoiceID = @id AND DocNo IS NOT NULL", c)
                cmd.Parameters.AddWithValue("@id", invoiceId)
                c.Open()
                Dim v = cmd.ExecuteScalar()
                If v IsNot Nothing AndAlso Not IsDBNull(v) Then Return Convert.ToInt32(v)
            End Using
        Catch ex As Exception
            Trace.WriteLine("DisplayNo: " & ex.Message)
        End Try
        ' لا يوجد DocNo — نعرض رقم الفاتورة نفسه
        Return invoiceId
    End Function
    ''' <summary>معرفات الفواتير التي تحمل رقماً عرضياً (داخل نطاق المشاهد)</summary>
    Public Shared Function InvoiceIdsForDocNo(docNo As Integer, isReturn As Boolean,
                                              viewer As Integer) As List(Of Integer)
        ' Uses DocKind 2 for returns and 1 for sales. Because the same DocNo can repeat per
        ' branch, several invoice ids may match, and FN_Branch_Visible limits them to what the
        ' viewer may see. A database error yields an empty or partial list instead of an
        ' exception.
        Dim ids As New List(Of Integer)
        Try
            Using c As New SqlClient.SqlConnection(Connection.ConStr),
                  cmd As New SqlClient.SqlCommand(
                    "SELECT InvoiceID FROM dbo.Tbl_MasterInvoice " &
                    "WHERE DocNo = @n AND DocKind = @k AND dbo.FN_Branch_Visible(@v, BranchID) = 1", c)
                cmd.Parameters.AddWithValue("@n", docNo)
                cmd.Parameters.AddWithValue("@k", If(isReturn, 2, 1))
                cmd.Parameters.AddWithValue("@v", viewer)
                c.Open()
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        ids.Add(Convert.ToInt32(dr.GetValue(0)))
                    End While
                End Using
            End Using
        Catch ex As Exception
            Trace.WriteLine("InvoiceIdsForDocNo: " & ex.Message)
        End Try
        Return ids
    End Function

    ''' <summary>قراءة إعدادات الترقيم (كل الأنواع + شجرة الفروع) — شاشة الإعدادات</summary>
    Public Shared Function NumberingSettings() As DataSet
        ' Fills Tables(0) with every numbering row, ordered Sale, then Return, then the rest.
        ' Tables(1) lists non-archived branches with their Sale and Return prefixes, using an
        ' empty string where no prefix row exists. Unlike the lookup helpers above, errors
        ' propagate to the caller.
        Dim ds As New DataSet
        Using c As New SqlClient.SqlConnection(Connection.ConStr)
            Using cmd As New SqlClient.SqlCommand(
                "SELECT * FROM dbo.Tbl_DocNumbering " &
                "ORDER BY CASE DocType WHEN N'Sale' THEN 1 WHEN N'Return' THEN 2 ELSE 3 END; " &
                "SELECT b.ID AS BranchID, b.ArName AS BranchName, " &
                " ISNULL((SELECT Prefix FROM dbo.Tbl_DocNumberPrefix p WHERE p.DocType = N'Sale' AND p.BranchID = b.ID), N'') AS SalePrefix, " &
                " ISNULL((SELECT Prefix FROM dbo.Tbl_DocNumberPrefix p WHERE p.DocType = N'Return' AND p.BranchID = b.ID), N'') AS ReturnPrefix " &
                "FROM dbo.Tbl_Branches b WHERE b.IsArchived = 0 ORDER BY b.ID;", c)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
            End Using
        End Using
        Return ds
    End Function

    ''' <summary>حفظ إعداد ترقيم عبر الـ SP</summary>
    Public Shared Function SaveNumbering(docType As String, perBranch As Boolean,
                                         startNo As Integer, userId As Integer) As DataTable
        ' The procedure's result rows are returned as a table. The numbering cache is cleared only
        ' after the call succeeds, since an exception skips ResetNumberingCache.
        Dim dt As New DataTable
        Using c As New SqlClient.SqlConnection(Connection.ConStr),
              cmd As New SqlClient.SqlCommand("dbo.SP_DocNumbering_Save", c)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@DocType", docType)
            cmd.Parameters.AddWithValue("@PerBranch", perBranch)
            cmd.Parameters.AddWithValue("@StartNo", startNo)
            cmd.Parameters.AddWithValue("@UserID", userId)
            Using da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        ResetNumberingCache()
        Return dt
    End Function

    ''' <summary>شجرة الفروع + بادئة + الرقم التالي (محسوبة دون حجز) لنوع ترقيم</summary>
    Public Shared Function NumberingBranches(docType As String) As DataTable
        ' When dbo.FN_Doc_NextFor exists, each non-archived branch gets its prefix and the next
        ' number, computed by that function. The function is named only inside sp_executesql,
        ' which runs only in that case. Without the function, NextNo is NULL and archived branches
        ' are included too. Doubled quotes again yield N'' inside the dynamic text.
        Dim dt As New DataTable
        Using c As New SqlClient.SqlConnection(Connection.ConStr),
              cmd As New SqlClient.SqlCommand(
                "IF OBJECT_ID(N'dbo.FN_Doc_NextFor') IS NOT NULL " &
                "  EXEC sp_executesql N'SELECT b.ID AS BranchID, b.ArName AS BranchName, " &
                "ISNULL((SELECT Prefix FROM dbo.Tbl_DocNumberPrefix p WHERE p.DocType = @t AND p.BranchID = b.ID), N'''') AS Prefix, " &
                "         dbo.FN_Doc_NextFor(@t, b.ID) AS NextNo FROM dbo.Tbl_Branches b WHERE b.IsArchived = 0 ORDER BY b.ID;', " &
                "N'@t nvarchar(20)', @t = @t; " &
                "ELSE SELECT b.ID AS BranchID, b.ArName AS BranchName, " &
                "ISNULL((SELECT Prefix FROM dbo.Tbl_DocNumberPrefix p WHERE p.DocType = @t AND p.BranchID = b.ID), N'') AS Prefix, " &
                "     CAST(NULL AS int) AS NextNo FROM dbo.Tbl_Branches b ORDER BY b.ID;", c)
            cmd.Parameters.AddWithValue("@t", docType)
            Using da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>الرقم المعروض لمستند (بادئة+رقم) — للطباعة</summary>
    Public Shared Function DocDisplay(docType As String, sourceId As Long) As String
        ' Returns prefix + number for the document of that type and source, considering only rows
        ' where CounterBranch is not 0. A missing table, a missing row, a NULL value or any error
        ' all give "", because Convert.ToString of Nothing or DBNull is an empty string.
        Try
            Using c As New SqlClient.SqlConnection(Connection.ConStr),
                  cmd As New SqlClient.SqlCommand(
                    "IF OBJECT_ID(N'dbo.Tbl_DocNumbers', N'U') IS NOT NULL " &
                    "  SELECT ISNULL(DocPrefix, N'') + CAST(DocNo AS nvarchar(20)) FROM dbo.Tbl_DocNumbers " &
                    "WHERE DocType = @t AND SourceID = @id AND CounterBranch <> 0;", c)
                cmd.Parameters.AddWithValue("@t", docType)
                cmd.Parameters.AddWithValue("@id", sourceId)
                c.Open()
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        Catch ex As Exception
            Trace.WriteLine("DocDisplay: " & ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>تحديث بادئة الترقيم العامة</summary>
    Public Shared Sub SaveDefaultPrefix(docType As String, prefix As String)
        ' Trims the prefix and cuts it to 6 characters; " AB " becomes "AB". An empty prefix is
        ' stored as NULL through NULLIF. The UPDATE sits in dynamic SQL run only when the
        ' DefaultPrefix column exists, so without that column nothing is written and no error is
        ' raised.
        Using c As New SqlClient.SqlConnection(Connection.ConStr),
              cmd As New SqlClient.SqlCommand(
                "IF COL_LENGTH(N'dbo.Tbl_DocNumbering', N'DefaultPrefix') IS NOT NULL " &
                "  EXEC sp_executesql N'UPDATE dbo.Tbl_DocNumbering SET DefaultPrefix = NULLIF(@p, N'''') " &
                "WHERE DocType = @t', N'@t nvarchar(20), @p nvarchar(6)', @t = @t, @p = @p;", c)
            cmd.Parameters.AddWithValue("@t", docType)
            cmd.Parameters.AddWithValue("@p", Left(If(prefix, "").Trim(), 6))
            c.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Replaces a branch's prefix by deleting any existing row and then inserting the new one. A
    ''' blank prefix therefore only removes the branch override. Prefixes are trimmed and cut to 10
    ''' characters, against 6 for the default prefix.
    ''' </summary>
    Public Shared Sub SavePrefix(docType As String, branchId As Integer, prefix As String)
        Using c As New SqlClient.SqlConnection(Connection.ConStr),
              cmd As New SqlClient.SqlCommand(
                "DELETE FROM dbo.Tbl_DocNumberPrefix WHERE DocType = @t AND BranchID = @b; " &
                "IF LEN(@p) > 0 INSERT INTO dbo.Tbl_DocNumberPrefix (DocType, BranchID, Prefix) VALUES (@t, @b, @p);", c)
            cmd.Parameters.AddWithValue("@t", docType)
            cmd.Parameters.AddWithValue("@b", branchId)
            cmd.Parameters.AddWithValue("@p", Left(If(prefix, "").Trim(), 10))
            c.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub
    ''' <summary>قائمة العملاء لكشف الحساب: "الكل" أولاً ثم النشطون ومن لهم حركة</summary>
    Public Shared Function StatementCustomers(allText As String) As DataTable
        ' Puts a synthetic row with CustomerID −1 first (Ord 0), labelled with allText or the
        ' Arabic default when it is Nothing. It is followed by active customers and by inactive
        ' customers that appear on any invoice, sorted by trimmed name.
        Dim dt As New DataTable
        Using c As New SqlClient.SqlConnection(Connection.ConStr),
              cmd As New SqlClient.SqlCommand(
                "SELECT CustomerID, CustomerName, Phone FROM ( " &
                "SELECT -1 AS CustomerID, @all AS CustomerName, N'' AS Phone, 0 AS Ord " &
                "UNION ALL SELECT c.ID, LTRIM(RTRIM(ISNULL(c.CustName, N''))), ISNULL(c.Phone1, N''), 1 " &
                "FROM dbo.Tbl_Customers c WHERE ISNULL(c.IsActive, 1) = 1 " &
                "OR EXISTS (SELECT 1 FROM dbo.Tbl_MasterInvoice m WHERE m.CustomerID = c.ID)) x " &
                "ORDER BY Ord, CustomerName", c)
            cmd.Parameters.AddWithValue("@all", If(allText, "الكل"))
            Using da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function
    ''' <summary>
    ''' Returns whatever the 'GetCustCredit' branch selects. No filter parameters are sent.
    ''' </summary>
    Public Function GetCustCredit() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            cmd.Parameters.AddWithValue("@Type", "GetCustCredit")
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return dt
    End Function
    ' Report - CostValue
    ' التكلفة والمرتجع مجمّعَين لقائمة فواتير، بدفعات من 900 فاتورة لكل استعلام
    Public Shared Function CostAndReturnsOf(
            invoiceIds As IEnumerable(Of Integer),
            productBarcode As String) As Tuple(Of Decimal, Decimal)
        ' Duplicate invoice ids are removed before batching, so an invoice is summed at most once.
        ' An empty list skips the loop and returns (0, 0).
        Dim ids As List(Of Integer) = invoiceIds.Distinct().ToList()
        Dim cost As Decimal = 0, returned As Decimal = 0
        ' Each pass handles up to 900 ids. For example, 2000 ids run at offsets 0, 900 and 1800,
        ' with batches of 900, 900 and 200.
        For off As Integer = 0 To ids.Count - 1 Step 900
            ' Each id becomes a "(n)" row of a VALUES list, formatted with the invariant culture
            ' so that only digits and an optional minus sign appear.
            Dim inClause As String = String.Join(",",
                ids.Skip(off).Take(900).Select(
                    Function(i) "(" & i.ToString(CultureInfo.InvariantCulture) & ")"))
            Using c As New SqlConnection(Connection.ConStr),
                  cmd As New SqlCommand(
                "SELECT ISNULL(SUM(D.Cost * D.Qty), 0), " &
                "ISNULL(SUM(CASE WHEN M.InvoiceType = 2 THEN D.Total ELSE 0 END), 0) " &
                "FROM dbo.Tbl_MasterInvoice M " &
                "JOIN dbo.Tbl_DetailsInvoice D ON M.InvoiceID = D.SInvoiceID " &
                "JOIN (VALUES " & inClause & ") v(ID) ON v.ID = M.InvoiceID " &
                "WHERE (D.ProductBarcode = @pb OR @pb = '')", c)
                cmd.Parameters.AddWithValue("@pb", If(productBarcode, ""))
                c.Open()
                Using dr = cmd.ExecuteReader()
                    ' SUM wrapped in ISNULL always yields one row, so each batch adds a value, 0
                    ' when no line matched.
                    If dr.Read() Then
                        cost += Convert.ToDecimal(dr.GetValue(0))
                        returned += Convert.ToDecimal(dr.GetValue(1))
                    End If
                End Using
            End Using
        Next
        Return Tuple.Create(cost, returned)
    End Function
    ' إغلاقات الصندوق في فترة
    Public Shared Function GetCloseCashRows(fromDate As Date, toDate As Date,
                                            pointId As Integer, userId As Integer,
                                            branchId As Integer) As DataTable
        ' Inclusive date range, with −1 disabling the point, user or branch filter. The branch
        ' comes from the point through a LEFT JOIN. When a branch is given, closings whose point
        ' row is missing have a NULL BranchID and drop out. CashValue is NULL-safe and cast to
        ' decimal(19,3).
        Dim dt As New DataTable
        Using c As New SqlConnection(Connection.ConStr),
              cmd As New SqlCommand(
                "SELECT e.ID, e.UserID, e.PointID, p.BranchID, CAST(ISNULL(e.CashValue, 0) AS decimal(19,3)) AS CashValue " &
                "FROM dbo.Tbl_EndCash e LEFT JOIN dbo.Tbl_Points p ON p.ID = e.PointID " &
                "WHERE e.OnDate >= @FromDate AND e.OnDate <= @ToDate " &
                "AND (@PointID = -1 OR e.PointID = @PointID) AND (@UserID = -1 OR e.UserID = @UserID) " &
                "AND (@BranchID = -1 OR p.BranchID = @BranchID)", c)
            cmd.Parameters.AddWithValue("@FromDate", fromDate)
            cmd.Parameters.AddWithValue("@ToDate", toDate)
            cmd.Parameters.AddWithValue("@PointID", pointId)
            cmd.Parameters.AddWithValue("@UserID", userId)
            cmd.Parameters.AddWithValue("@BranchID", branchId)
            Using da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function
    ' بدايات الصندوق عبر الإجراء SP_Report_BeginCash
    Public Shared Function GetBeginCashSessions(fromDate As Date, toDate As Date,
                                                pointId As Integer, userId As Integer,
                                                branchId As Integer) As DataTable
        ' Passes the same five filters as GetCloseCashRows to SP_Report_BeginCash. Any −1 meaning
        ' is left to the procedure.
        Dim dt As New DataTable
        Using c As New SqlConnection(Connection.ConStr),
              cmd As New SqlCommand("dbo.SP_Report_BeginCash", c)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@FromDate", fromDate)
            cmd.Parameters.AddWithValue("@ToDate", toDate)
            cmd.Parameters.AddWithValue("@PointID", pointId)
            cmd.Parameters.AddWithValue("@UserID", userId)
            cmd.Parameters.AddWithValue("@BranchID", branchId)
            Using da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' The caller's Type string selects the SP_MasterInvoice branch directly. Only the date range,
    ''' point and user are sent.
    ''' </summary>
    Public Function GetCash(obj_BR_MasterInvoice As BR_MasterInvoice, Type As String) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", Type)
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@SalePoint", .PointNo)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
            End With
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return dt
    End Function
    ' إجماليات قيمة المرتجع — SP_Rpt_SalesTotals ('RETURN')
    Public Function GetReturnValue(obj_BR_MasterInvoice As BR_MasterInvoice) As DataTable
        ' A non-Nothing result, even an empty table, comes from SP_Rpt_SalesTotals and is returned
        ' as is. The legacy query below runs only when that procedure does not exist.
        Dim totals As DataTable = SalesTotal("RETURN", obj_BR_MasterInvoice)
        If totals IsNot Nothing Then Return totals
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With obj_BR_MasterInvoice
                ' This legacy branch receives no @InvoiceType, unlike the cost query.
                cmd.Parameters.AddWithValue("@Type", "GetReturnValue")
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@ProductBarcode", .BarcodeNo)
                cmd.Parameters.AddWithValue("@SalePoint", .PointNo)
                cmd.Parameters.AddWithValue("@CustomerName", .CustomerID)
                cmd.Parameters.AddWithValue("@Branch", .BranchID)
                cmd.Parameters.AddWithValue("@Store", .StoreID)
                cmd.Parameters.AddWithValue("@CasherName", .UserID)
                cmd.Parameters.AddWithValue("@ProductName", .ProductName)
                cmd.Parameters.AddWithValue("@PayType", .PayTypeID)
                cmd.Parameters.AddWithValue("@FromInvoice", .FromInvoice)
                cmd.Parameters.AddWithValue("@ToInvoice", .ToInvoice)
                cmd.Parameters.AddWithValue("@GroupItem", .GroupItem)
            End With
            cmd.CommandTimeout = 200000
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return dt
    End Function
    Public Function GetCostValue(obj_BR_MasterInvoice As BR_MasterInvoice) As DataTable
        ' The same rule as GetReturnValue applies: only Nothing, meaning the procedure is missing,
        ' leads to the legacy SP_MasterInvoice 'GetCostValue' query.
        Dim totals As DataTable = SalesTotal("COST", obj_BR_MasterInvoice)
        If totals IsNot Nothing Then Return totals
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "GetCostValue")
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@ProductBarcode", .BarcodeNo)
                cmd.Parameters.AddWithValue("@SalePoint", .PointNo)
                cmd.Parameters.AddWithValue("@CustomerName", .CustomerID)
                cmd.Parameters.AddWithValue("@Branch", .BranchID)
                cmd.Parameters.AddWithValue("@Store", .StoreID)
                cmd.Parameters.AddWithValue("@CasherName", .UserID)
                cmd.Parameters.AddWithValue("@ProductName", .ProductName)
                cmd.Parameters.AddWithValue("@PayType", .PayTypeID)
                cmd.Parameters.AddWithValue("@InvoiceType", .InvoiceType)
                cmd.Parameters.AddWithValue("@FromInvoice", .FromInvoice)
                cmd.Parameters.AddWithValue("@ToInvoice", .ToInvoice)
                cmd.Parameters.AddWithValue("@GroupItem", .GroupItem)
            End With
            cmd.CommandTimeout = 200000
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return dt
    End Function
    ''' <summary>
    ''' When DocScope.Installed() is true, SP_Rpt_Expenses is used with DocScope.BranchFilter as the
    ''' branch, not the object's BranchID. Otherwise the legacy 'GetExpenses' branch receives the
    ''' dates only.
    ''' </summary>
    Public Function GetExpenses(obj_BR_MasterInvoice As BR_MasterInvoice) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            If DocScope.Installed() Then
                cmd.CommandText = "SP_Rpt_Expenses"
                cmd.Parameters.AddWithValue("@FromDate", obj_BR_MasterInvoice.FromDate)
                cmd.Parameters.AddWithValue("@ToDate", obj_BR_MasterInvoice.ToDate)
                cmd.Parameters.AddWithValue("@Branch", DocScope.BranchFilter)
            Else
                cmd.CommandText = "SP_MasterInvoice"
                With obj_BR_MasterInvoice
                    cmd.Parameters.AddWithValue("@Type", "GetExpenses")
                    cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                    cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                End With
            End If
            cmd.CommandTimeout = 200000
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Free-text invoice lookup: Like1 carries the search text, and isReturn, customer and branch
    ''' narrow it. The rows are filtered through DocScope.FilterInvoices like the other sale lists.
    ''' </summary>
    Public Function GetInvoiceByInvoiceSearch(obj_BR_MasterInvoice As BR_MasterInvoice) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "GetInvoiceByInvoiceSearch")
                cmd.Parameters.AddWithValue("@FromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@Like1", .Like1)
                cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
                cmd.Parameters.AddWithValue("@isReturn", .isReturn)
                cmd.Parameters.AddWithValue("@CustomerID", .CustomerID)
                cmd.Parameters.AddWithValue("@Branch", .BranchID)
            End With
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        ' بحث الفواتير (شاشة البحث وعن فاتورة) — شجرة المبيعات
        DocScope.FilterInvoices(dt, DocScope.Masters.Sale, "InvoiceID", "ID")
        Return dt
    End Function
    ''' <summary>
    ''' Reads a single scalar and assigns it to the Integer return value. A NULL from the procedure
    ''' cannot convert and throws. On any failure the local connection is closed before the
    ''' exception is rethrown.
    ''' </summary>
    Public Function GetMaxID() As Integer
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            cmd.Parameters.AddWithValue("@Type", "GetMaxID")
            Con.Open()
            GetMaxID = cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
    End Function

    ''' <summary>
    ''' Returns the first column of the first row, or 1 when the procedure finds no row for that
    ''' InvoiceID.
    ''' </summary>
    Public Function GetInvTypeByID(Obj_BR_MasterInvoice As BR_MasterInvoice) As Integer
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            cmd.Parameters.AddWithValue("@Type", "GeInvTypeByID")
            cmd.Parameters.AddWithValue("@InvoiceID", Obj_BR_MasterInvoice.InvoiceID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        If dt.Rows.Count > 0 Then
            Return dt.Rows(0).Item(0)
        Else
            Return 1
        End If

    End Function
    ' سلامة مراجع البيع قبل الحفظ: الفرع/النقطة/المخزن/المستخدم المحذوف أو المؤرشف
    ' يُرجع اسم المرجع المعطوب، أو نصاً فارغاً
    Public Shared Function SaleReferencesProblem(branchId As Integer, pointId As Integer,
                                                 storeId As Integer, userId As Integer) As String
        ' Checks the references in a fixed order, and the first failure decides the answer:
        ' 'branch', 'point', 'store', 'user', or '' when all pass. The branch is checked only when
        ' the id is positive, while point, store and user are always checked. For example, branch
        ' 0 with an archived point gives 'point'. A NULL IsArchived counts as not archived, and a
        ' NULL IsActive counts as active.
        Using c As New SqlClient.SqlConnection(Connection.ConStr),
              cmd As New SqlClient.SqlCommand(
                "SELECT CASE " &
                " WHEN @b > 0 AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_Branches WHERE ID = @b AND ISNULL(IsArchived, 0) = 0) THEN N'branch' " &
                " WHEN NOT EXISTS (SELECT 1 FROM dbo.Tbl_Points WHERE ID = @p AND ISNULL(IsArchived, 0) = 0) THEN N'point' " &
                " WHEN NOT EXISTS (SELECT 1 FROM dbo.Tbl_Stores WHERE ID = @s AND ISNULL(IsArchived, 0) = 0) THEN N'store' " &
                " WHEN NOT EXISTS (SELECT 1 FROM dbo.Tbl_Gen_Users WHERE ID = @u AND ISNULL(IsActive, 1) = 1) THEN N'user' " &
                " ELSE N'' END;", c)
            cmd.Parameters.AddWithValue("@b", branchId)
            cmd.Parameters.AddWithValue("@p", pointId)
            cmd.Parameters.AddWithValue("@s", storeId)
            cmd.Parameters.AddWithValue("@u", userId)
            c.Open()
            Return Convert.ToString(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Opens a new shared connection, begins a transaction on it, takes an exclusive application
    ''' lock, runs the 'Insert' branch, and writes the returned id into InvoiceID. On success it
    ''' returns 1 with the connection still open, the transaction still uncommitted in tra, and the
    ''' lock still held. Any failure calls AbortSave and rethrows the original exception.
    ''' </summary>
    Public Function Insert(ByVal Obj_BR_MasterInvoice As BR_MasterInvoice) As Integer
        Dim newInvoiceId
        Try
            Con = New SqlConnection(Connection.ConStr)
            cmd = New SqlCommand
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With Obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@InvoiceDate", .InvoiceDate)
                cmd.Parameters.AddWithValue("@InvoiceTime", .InvoiceTime)
                cmd.Parameters.AddWithValue("@PrintNo", .PrintNo)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
                cmd.Parameters.AddWithValue("@PointNo", .PointNo)
                cmd.Parameters.AddWithValue("@CompanyID", .CompanyID)
                cmd.Parameters.AddWithValue("@BranchID", .BranchID)
                cmd.Parameters.AddWithValue("@StoreID", .StoreID)
                cmd.Parameters.AddWithValue("@CustomerID", .CustomerID)
                cmd.Parameters.AddWithValue("@Year", .Year)
                cmd.Parameters.AddWithValue("@PayTypeID", .PayTypeID)
                cmd.Parameters.AddWithValue("@TotalValue", .TotalValue)
                cmd.Parameters.AddWithValue("@PayValue", .PayValue)
                cmd.Parameters.AddWithValue("@PointValue", .PointValue)
                cmd.Parameters.AddWithValue("@TotalTax", .TotalTax)
                cmd.Parameters.AddWithValue("@TotalDiscount", .TotalDiscount)
                cmd.Parameters.AddWithValue("@InvoiceType", .InvoiceType)
                cmd.Parameters.AddWithValue("@Cash", .Cash)
                cmd.Parameters.AddWithValue("@Visa", .Visa)
                cmd.Parameters.AddWithValue("@Credit", .Credit)
                cmd.Parameters.AddWithValue("@CurrancyID", .CurrancyID)
                cmd.Parameters.AddWithValue("@Delivery_Man_No", .Delivery_Man_No)
                cmd.Parameters.AddWithValue("@OrderNo", .OrderNo)
                cmd.Parameters.AddWithValue("@VisaRefNo", .VisaRefNo)
                cmd.Parameters.AddWithValue("@VisaStatus", .VisaStatus)
            End With
            Con.Open()
            tra = Con.BeginTransaction
            ' قفل تطبيقي لتسلسل حجز رقم الفاتورة عبر نقاط البيع (انتظار حتى 15 ثانية)،
            ' يبقى حتى انتهاء هذه المعاملة
            Using appLock As New SqlCommand(
                  "DECLARE @r int; EXEC @r = sp_getapplock @Resource = N'Tbl_MasterInvoice.NextID', " &
                  "@LockMode = N'Exclusive', @LockOwner = N'Transaction', @LockTimeout = 15000; SELECT @r;", Con, tra)
                If Convert.ToInt32(appLock.ExecuteScalar()) < 0 Then
                    Throw New TimeoutException("تعذّر حجز رقم الفاتورة — نقطة أخرى تحفظ الآن")
                End If
            End Using
            cmd.Transaction = tra
            ' The invoice command joins the same transaction after the lock is held, so two points
            ' cannot reach the id step at once.
            newInvoiceId = cmd.ExecuteScalar()
            ' InvoiceID is set only when the procedure returned a value. Otherwise the object
            ' keeps the id it had.
            If newInvoiceId IsNot Nothing AndAlso Not IsDBNull(newInvoiceId) Then
                Obj_BR_MasterInvoice.InvoiceID = Convert.ToInt32(newInvoiceId)
            End If
            Insert = 1
        Catch ex As Exception
            ' أي فشل → إغلاق المعاملة فوراً لتحرير الأقفال
            AbortSave()
            Throw
        End Try
    End Function
    Public Function Update(ByVal Obj_BR_MasterInvoice As BR_MasterInvoice) As Integer
        Try
            Con = New SqlConnection(Connection.ConStr)
            cmd = New SqlCommand
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With Obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@InvoiceID", .InvoiceID)
                cmd.Parameters.AddWithValue("@InvoiceDate", .InvoiceDate)
                cmd.Parameters.AddWithValue("@InvoiceTime", .InvoiceTime)
                cmd.Parameters.AddWithValue("@PrintNo", .PrintNo)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
                cmd.Parameters.AddWithValue("@PointNo", .PointNo)
                cmd.Parameters.AddWithValue("@CompanyID", .CompanyID)
                cmd.Parameters.AddWithValue("@BranchID", .BranchID)
                cmd.Parameters.AddWithValue("@StoreID", .StoreID)
                cmd.Parameters.AddWithValue("@CustomerID", .CustomerID)
                cmd.Parameters.AddWithValue("@Year", .Year)
                cmd.Parameters.AddWithValue("@PayTypeID", .PayTypeID)
                cmd.Parameters.AddWithValue("@TotalValue", .TotalValue)
                cmd.Parameters.AddWithValue("@PayValue", .PayValue)
                cmd.Parameters.AddWithValue("@PointValue", .PointValue)
                cmd.Parameters.AddWithValue("@TotalTax", .TotalTax)
                cmd.Parameters.AddWithValue("@TotalDiscount", .TotalDiscount)
                cmd.Parameters.AddWithValue("@InvoiceType", .InvoiceType)
                cmd.Parameters.AddWithValue("@Cash", .Cash)
                cmd.Parameters.AddWithValue("@Visa", .Visa)
                cmd.Parameters.AddWithValue("@Credit", .Credit)
                cmd.Parameters.AddWithValue("@CurrancyID", .CurrancyID)
                cmd.Parameters.AddWithValue("@Delivery_Man_No", .Delivery_Man_No)
                cmd.Parameters.AddWithValue("@OrderNo", .OrderNo)
                cmd.Parameters.AddWithValue("@VisaStatus", .VisaStatus)
            End With
            Con.Open()
            tra = Con.BeginTransaction
            cmd.Transaction = tra
            Update = cmd.ExecuteScalar()
            Update = 1
        Catch ex As Exception
            ' أي فشل → إغلاق المعاملة فوراً لتحرير الأقفال
            AbortSave()
            Throw
        End Try
    End Function

    ''' <summary>إغلاق معاملة الحفظ المفتوحة على خطأ — لتحرير الأقفال فوراً</summary>
    Public Shared Sub AbortSave()
        ' After a commit or rollback, SqlTransaction.Connection becomes Nothing, so this check
        ' skips a transaction that is already finished. Errors from rollback or close are
        ' swallowed, so calling this twice, or after a success, raises nothing.
        Try
            If tra IsNot Nothing AndAlso tra.Connection IsNot Nothing Then tra.Rollback()
        Catch
        End Try
        Try
            If Con IsNot Nothing Then Con.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the shared Con as it stands instead of making a new connection. Any exception,
    ''' including a failed Open, is swallowed and the method returns 0. The procedure's scalar
    ''' result is returned implicitly converted to Integer.
    ''' </summary>
    Public Function UpdateStatus(InvoiceID As Integer, VisaStatus As String) As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            cmd.Parameters.AddWithValue("@Type", "UpdateStatus")
            cmd.Parameters.AddWithValue("@InvoiceID", InvoiceID)
            cmd.Parameters.AddWithValue("@VisaStatus", VisaStatus)
            Con.Open()
            UpdateStatus = cmd.ExecuteScalar()
        Catch ex As Exception
            UpdateStatus = 0
        End Try
        OpenAndCloseConn(Con, cmd)
    End Function
    ''' <summary>
    ''' Opens a new shared connection for the 'Clean' branch and returns its scalar, or 0 when
    ''' anything throws.
    ''' </summary>
    Public Function Clean(BranchID As Integer) As Integer
        Try
            Con = New SqlConnection(Connection.ConStr)
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            cmd.Parameters.AddWithValue("@Type", "Clean")
            cmd.Parameters.AddWithValue("@BranchID", BranchID)
            Con.Open()
            Clean = cmd.ExecuteScalar()
        Catch ex As Exception
            Clean = 0
        End Try
        OpenAndCloseConn(Con, cmd)
    End Function
    ''' <summary>
    ''' Like UpdateStatus, it uses the shared Con without replacing it and turns any failure into 0.
    ''' </summary>
    Public Function UpdateQRCode(Obj_BR_MasterInvoice As BR_MasterInvoice) As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With Obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "UpdateQRCode")
                cmd.Parameters.AddWithValue("@InvoiceID", .InvoiceID)
                cmd.Parameters.AddWithValue("@QR_Code", .QR_Code)
            End With
            Con.Open()
            UpdateQRCode = cmd.ExecuteScalar()
        Catch ex As Exception
            UpdateQRCode = 0
        End Try
        OpenAndCloseConn(Con, cmd)
    End Function
    ''' <summary>
    ''' Uses a local connection, unlike the save methods. On failure it closes that connection and
    ''' rethrows. On success it returns the procedure's scalar converted to Integer.
    ''' </summary>
    Public Function Delete(ByVal Obj_BR_MasterInvoice As BR_MasterInvoice) As Integer
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            With Obj_BR_MasterInvoice
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@InvoiceID", .InvoiceID)
            End With
            Con.Open()
            Delete = cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
    End Function
    ''' <summary>
    ''' Lists invoices through the 'Select' branch, then passes the table through
    ''' DocScope.FilterInvoices like the other sale lists.
    ''' </summary>
    Public Function SelectAll() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            cmd.Parameters.AddWithValue("@Type", "Select")
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        ' شجرة الفواتير (بيع)
        DocScope.FilterInvoices(dt, DocScope.Masters.Sale, "InvoiceID", "ID")
        Return dt
    End Function


    ''' <summary>
    ''' Returns the 'SelectByInvoiceID' rows for the object's InvoiceID without DocScope filtering.
    ''' </summary>
    Public Function SelectByInvoiceID(Obj_BR_MasterInvoice As BR_MasterInvoice) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_MasterInvoice"
            cmd.Parameters.AddWithValue("@Type", "SelectByInvoiceID")
            cmd.Parameters.AddWithValue("@InvoiceID", Obj_BR_MasterInvoice.InvoiceID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return dt
    End Function

End Class
