Imports SELNOLOR
Imports GeneralApp
Imports System.Data.SqlClient
Imports System.Text

Public Class DA_MasterPurchase
    ''' <summary>
    ''' The shared tra, cmd and Con fields are one slot for the whole process, across every
    ''' instance. Insert or Update fills them, and ApplyStock and RecycleRemovedLines then write
    ''' through them, so only one save can be in progress at a time. Nothing in this class commits
    ''' tra; Insert and Update roll it back only when their own command fails.
    ''' </summary>
    Public Shared tra As SqlTransaction
    Public Shared cmd As New SqlCommand
    Public Shared Con As New SqlConnection(ConStr)

    Public Function GetInvoiceBySearch(ByVal obj_BR_MasterPurchase As BR_MasterPurchase) As DataTable
        'Then, create a datatable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        'Then, create SQLconnection
        Dim myCon As New SqlClient.SqlConnection(ConStr)
        'Then, create SQLDataAdapter
        Dim da As New SqlClient.SqlDataAdapter
        Try
            'Then, create SQLCommand
            cmd = New SqlClient.SqlCommand
            'Then, set sqlCommand connection
            cmd.Connection = myCon
            'Then, set sqlCommand CommandType
            cmd.CommandType = CommandType.StoredProcedure
            'Then, set sqlCommand CommandText
            cmd.CommandText = If(DA_MasterInvoice.HasProcedure("SP_Rpt_PurchaseInvoices"), "SP_Rpt_PurchaseInvoices", "SP_MasterPurchase")
            'Then, add parameters
            With obj_BR_MasterPurchase
                ' @Type is sent only to SP_MasterPurchase, which branches on it.
                If cmd.CommandText = "SP_MasterPurchase" Then
                    cmd.Parameters.AddWithValue("@Type", "GetInvoiceBySearch")
                End If
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@ProductBarcode", .BarcodeNo)
                cmd.Parameters.AddWithValue("@SalePoint", .PointNo)
                ' @SupplierName receives the supplier ID, and @CasherName receives the user ID.
                cmd.Parameters.AddWithValue("@SupplierName", .SupplierID)
                cmd.Parameters.AddWithValue("@Branch", .BranchID)
                cmd.Parameters.AddWithValue("@Store", .StoreID)
                cmd.Parameters.AddWithValue("@CasherName", .UserID)
                cmd.Parameters.AddWithValue("@ProductName", .ProductName)
                cmd.Parameters.AddWithValue("@SuppInvoiceNumber", .SupplierInvoiceNumber)
                cmd.Parameters.AddWithValue("@Transaction", .PurchaseTypeID)
                cmd.Parameters.AddWithValue("@InvoiceWithTax", .InvoiceWithTax)
                cmd.Parameters.AddWithValue("@FromInvoice", .FromInvoice)
                cmd.Parameters.AddWithValue("@ToInvoice", .ToInvoice)
                cmd.Parameters.AddWithValue("@GroupItem", .GroupItem)
                cmd.Parameters.AddWithValue("@GroupID", .GroupID)
                ' @Language is 0 when LanguageID is 1, and 1 for any other language.
                cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
                ' The multi-select lists are added only for the report procedure.
                If cmd.CommandText <> "SP_MasterPurchase" Then
                    AddLists(cmd, obj_BR_MasterPurchase)
                End If
            End With
            'Then, set sqlDataAdapter select command
            da.SelectCommand = cmd
            'Then, fill dataTabel
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        'Then, open and close conn
        OpenAndCloseConn(myCon, cmd)
        ' Rows are passed through FilterInvoices on the InvoiceID and ID columns before the table
        ' is returned.
        FilterInvoices(dt, Masters.Purchase, "InvoiceID", "ID")
        Return dt
    End Function
    Public Function GetProductsByProductsSearch(ByVal obj_BR_MasterPurchase As BR_MasterPurchase) As DataSet
        'Then, create a dataSet
        Dim ds As New DataSet
        Dim cmd As SqlClient.SqlCommand
        'Then, create SQLconnection
        Dim myCon As New SqlClient.SqlConnection(ConStr)
        'Then, create SQLDataAdapter
        Dim da As New SqlClient.SqlDataAdapter
        Try
            'Then, create SQLCommand
            cmd = New SqlClient.SqlCommand
            'Then, set sqlCommand connection
            cmd.Connection = myCon
            'Then, set sqlCommand CommandType
            cmd.CommandType = CommandType.StoredProcedure
            'Then, set sqlCommand CommandText
            cmd.CommandText = "SP_MasterPurchase"
            'Then, add parameters
            With obj_BR_MasterPurchase
                cmd.Parameters.AddWithValue("@Type", "GetProductsBySupplierInvoiceNumberSearch")
                cmd.Parameters.AddWithValue("@Search", .Search)
                cmd.Parameters.AddWithValue("@Like1", .Like1)
                cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
                cmd.Parameters.AddWithValue("@SupplierInvoiceNumber", .SupplierInvoiceNumber)
            End With
            'Then, set sqlDataAdapter select command
            da.SelectCommand = cmd
            'Then, fill dataTabel
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        'Then, open and close conn
        OpenAndCloseConn(myCon, cmd)
        Return ds
    End Function
    ' Purchase cost value.
    Public Function GetCostValue(ByVal obj_BR_MasterPurchase As BR_MasterPurchase) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim myCon As New SqlClient.SqlConnection(ConStr)
        Dim da As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = myCon
            cmd.CommandType = CommandType.StoredProcedure
            ' The same fallback applies as in GetInvoiceBySearch. Unlike the search, this sends no
            ' @Language or @GroupID.
            cmd.CommandText = If(DA_MasterInvoice.HasProcedure("SP_Rpt_PurchaseCost"), "SP_Rpt_PurchaseCost", "SP_MasterPurchase")
            With obj_BR_MasterPurchase
                If cmd.CommandText = "SP_MasterPurchase" Then cmd.Parameters.AddWithValue("@Type", "GetCostValue")
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@ProductBarcode", .BarcodeNo)
                cmd.Parameters.AddWithValue("@SalePoint", .PointNo)
                cmd.Parameters.AddWithValue("@SupplierName", .SupplierID)
                cmd.Parameters.AddWithValue("@Branch", .BranchID)
                cmd.Parameters.AddWithValue("@Store", .StoreID)
                cmd.Parameters.AddWithValue("@CasherName", .UserID)
                cmd.Parameters.AddWithValue("@ProductName", .ProductName)
                cmd.Parameters.AddWithValue("@SuppInvoiceNumber", .SupplierInvoiceNumber)
                cmd.Parameters.AddWithValue("@Transaction", .PurchaseTypeID)
                cmd.Parameters.AddWithValue("@InvoiceWithTax", .InvoiceWithTax)
                cmd.Parameters.AddWithValue("@FromInvoice", .FromInvoice)
                cmd.Parameters.AddWithValue("@ToInvoice", .ToInvoice)
                cmd.Parameters.AddWithValue("@GroupItem", .GroupItem)
                If cmd.CommandText <> "SP_MasterPurchase" Then AddLists(cmd, obj_BR_MasterPurchase)
            End With
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(myCon, cmd)
        Return dt
    End Function
    ' Multi-select lists (users/suppliers/stores/branches).
    Private Shared Sub AddLists(ByVal cmd As SqlCommand, ByVal f As BR_MasterPurchase)
        ' A list left as Nothing is sent as an empty string rather than omitted.
        cmd.Parameters.AddWithValue("@Users", If(f.UsersList, ""))
        cmd.Parameters.AddWithValue("@Suppliers", If(f.SuppliersList, ""))
        cmd.Parameters.AddWithValue("@Stores", If(f.StoresList, ""))
        ' Branches is the one list that goes through DocScope.Branches instead of the
        ' Nothing-to-empty rule.
        cmd.Parameters.AddWithValue("@Branches", DocScope.Branches(f.BranchesList))
    End Sub
    ''' <summary>
    ''' InvoiceID is untyped, so AddWithValue takes the parameter type from whatever runtime value
    ''' is passed.
    ''' </summary>
    Public Function PrintInvoice(ByVal InvoiceID) As DataSet
        'Then, create a dataSet
        Dim ds As New DataSet
        Dim cmd As SqlClient.SqlCommand
        'Then, create SQLconnection
        Dim myCon As New SqlClient.SqlConnection(ConStr)
        'Then, create SQLDataAdapter
        Dim da As New SqlClient.SqlDataAdapter
        Try
            'Then, create SQLCommand
            cmd = New SqlClient.SqlCommand
            'Then, set sqlCommand connection
            cmd.Connection = myCon
            'Then, set sqlCommand CommandType
            cmd.CommandType = CommandType.StoredProcedure
            'Then, set sqlCommand CommandText
            cmd.CommandText = "SP_MasterPurchase"
            'Then, add parameters
            cmd.Parameters.AddWithValue("@Type", "PrintInvoice")
            cmd.Parameters.AddWithValue("@InvoiceID", InvoiceID)
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))

            'Then, set sqlDataAdapter select command
            da.SelectCommand = cmd
            'Then, fill dataTabel
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        'Then, open and close conn
        OpenAndCloseConn(myCon, cmd)
        Return ds
    End Function
    Public Function GetInvoice(ByVal obj_BR_MasterPurchase As BR_MasterPurchase) As DataTable
        'Then, create a datatable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        'Then, create SQLconnection
        Dim myCon As New SqlClient.SqlConnection(ConStr)
        'Then, create SQLDataAdapter
        Dim da As New SqlClient.SqlDataAdapter
        Try
            'Then, create SQLCommand
            cmd = New SqlClient.SqlCommand
            'Then, set sqlCommand connection
            cmd.Connection = myCon
            'Then, set sqlCommand CommandType
            cmd.CommandType = CommandType.StoredProcedure
            'Then, set sqlCommand CommandText
            cmd.CommandText = "SP_MasterPurchase"
            'Then, add parameters
            With obj_BR_MasterPurchase
                ' Only @Type and @Language are sent; none of the object's fields are read.
                cmd.Parameters.AddWithValue("@Type", "GetInvoice")
                cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            End With
            'Then, set sqlDataAdapter select command
            da.SelectCommand = cmd
            'Then, fill dataTabel
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        'Then, open and close conn
        OpenAndCloseConn(myCon, cmd)
        FilterInvoices(dt, Masters.Purchase, "InvoiceID", "ID")
        Return dt
    End Function

    ' Single-invoice header row.
    Public Function GetInvoiceHeader(ByVal invoiceID As Integer, Optional ByVal typeID As Integer = 1) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim myCon As New SqlClient.SqlConnection(ConStr)
        Dim da As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand("SP_PurchaseInvoiceHeader", myCon)
            cmd.CommandType = CommandType.StoredProcedure
            ' This allows 60 seconds instead of the default 30.
            cmd.CommandTimeout = 60
            cmd.Parameters.AddWithValue("@InvoiceID", invoiceID)
            cmd.Parameters.AddWithValue("@TypeID", typeID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace, whereas the other methods here use
            ' Throw ex, which resets it.
            Throw
        End Try
        OpenAndCloseConn(myCon, cmd)
        Return dt
    End Function

    Public Function GetInvoiceByInvoiceSearch(ByVal obj_BR_MasterPurchase As BR_MasterPurchase) As DataTable
        'Then, create a datatable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        'Then, create SQLconnection
        Dim myCon As New SqlClient.SqlConnection(ConStr)
        'Then, create SQLDataAdapter
        Dim da As New SqlClient.SqlDataAdapter
        Try
            'Then, create SQLCommand
            cmd = New SqlClient.SqlCommand
            'Then, set sqlCommand connection
            cmd.Connection = myCon
            'Then, set sqlCommand CommandType
            cmd.CommandType = CommandType.StoredProcedure
            'Then, set sqlCommand CommandText
            cmd.CommandText = "SP_MasterPurchase"
            'Then, add parameters
            With obj_BR_MasterPurchase
                cmd.Parameters.AddWithValue("@Type", "GetInvoiceByInvoiceSearch")
                cmd.Parameters.AddWithValue("@FromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@Like1", .Like1)
                cmd.Parameters.AddWithValue("@isWithTax", .isWithTax)
                cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
                cmd.Parameters.AddWithValue("@Branch", .BranchID)
            End With
            'Then, set sqlDataAdapter select command
            da.SelectCommand = cmd
            'Then, fill dataTabel
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        'Then, open and close conn
        OpenAndCloseConn(myCon, cmd)
        FilterInvoices(dt, Masters.Purchase, "InvoiceID", "ID")
        Return dt
    End Function

    Public Function GetMaxID() As Integer
        Dim cmd As SqlClient.SqlCommand
        'Then, save maxID
        Dim myMaxID As Integer
        'Then, create SQLconnection
        Dim myCon As New SqlClient.SqlConnection(ConStr)
        Try
            'Then, create SQLCommand
            cmd = New SqlClient.SqlCommand
            'Then, set sqlCommand connection
            cmd.Connection = myCon
            'Then, set sqlCommand CommandType
            cmd.CommandType = CommandType.StoredProcedure
            'Then, set sqlCommand CommandText
            cmd.CommandText = "SP_MasterPurchase"
            'Then, add parameters
            cmd.Parameters.AddWithValue("@Type", "GetMaxID")
            'Then, open conn
            myCon.Open()
            ' The scalar is converted implicitly to Integer when it is assigned.
            myMaxID = cmd.ExecuteScalar
        Catch ex As Exception
            myCon.Close()
            Throw ex
        End Try
        'Then, open and close conn
        OpenAndCloseConn(myCon, cmd)
        Return myMaxID
    End Function
    Public Function Insert(ByVal Obj_BR_MasterPurchase As BR_MasterPurchase) As Integer
        'Then, create result
        Dim result As Integer
        Try
            'Then, create SQLCommand
            cmd = New SqlCommand
            'Then, set sqlCommand connection
            cmd.Connection = Con
            'Then, set sqlCommand CommandType
            cmd.CommandType = CommandType.StoredProcedure
            'Then, set sqlCommand CommandText
            cmd.CommandText = "SP_MasterPurchase"
            'Then, add proparties
            With Obj_BR_MasterPurchase
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@InvoiceDate", .InvoiceDate)
                cmd.Parameters.AddWithValue("@InvoiceTime", .InvoiceTime)
                cmd.Parameters.AddWithValue("@PrintNo", .PrintNo)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
                cmd.Parameters.AddWithValue("@PointNo", .PointNo)
                cmd.Parameters.AddWithValue("@CompanyID", .CompanyID)
                cmd.Parameters.AddWithValue("@BranchID", .BranchID)
                cmd.Parameters.AddWithValue("@StoreID", .StoreID)
                cmd.Parameters.AddWithValue("@SupplierID", .SupplierID)
                cmd.Parameters.AddWithValue("@Year", .Year)
                cmd.Parameters.AddWithValue("@InvoiceWithTax", .InvoiceWithTax)
                cmd.Parameters.AddWithValue("@TotalValue", .TotalValue)
                cmd.Parameters.AddWithValue("@PurchaseTypeID", .PurchaseTypeID)
                cmd.Parameters.AddWithValue("@SupplierInvoiceNumber", .SupplierInvoiceNumber)
                cmd.Parameters.AddWithValue("@Note", .Note)
                cmd.Parameters.AddWithValue("@ChangeValue", .ChangeValue)
                cmd.Parameters.AddWithValue("@ReceivedStore", .ReceivedStore)
                cmd.Parameters.AddWithValue("@CurrancyID", .CurrancyID)
            End With
            'Then, open conn
            Con = New SqlClient.SqlConnection(ConStr)
            cmd.Connection = Con
            Con.Open()
            'Then, initialize tra
            tra = Con.BeginTransaction
            'Then, assign tra
            cmd.Transaction = tra
            'Then, execute
            result = cmd.ExecuteScalar
            ' This overwrites the scalar result, so the method only ever returns 1 (the header ran
            ' and tra is left open); any exception rolls tra back and is rethrown. The procedure's
            ' own return value is discarded.
            result = 1
        Catch ex As Exception
            If cmd.Transaction IsNot Nothing AndAlso cmd.Transaction.Connection IsNot Nothing Then cmd.Transaction.Rollback()
            Con.Close()
            Throw
        End Try
        Return result
    End Function
    Public Function Update(ByVal Obj_BR_MasterPurchase As BR_MasterPurchase) As Integer
        'Then, create result
        Dim result As Integer
        Try
            'Then, create SQLCommand
            cmd = New SqlCommand
            'Then, set sqlCommand connection
            cmd.Connection = Con
            'Then, set sqlCommand CommandType
            cmd.CommandType = CommandType.StoredProcedure
            'Then, set sqlCommand CommandText
            cmd.CommandText = "SP_MasterPurchase"
            'Then, add proparties
            With Obj_BR_MasterPurchase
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
                cmd.Parameters.AddWithValue("@SupplierID", .SupplierID)
                cmd.Parameters.AddWithValue("@Year", .Year)
                cmd.Parameters.AddWithValue("@InvoiceWithTax", .InvoiceWithTax)
                cmd.Parameters.AddWithValue("@TotalValue", .TotalValue)
                cmd.Parameters.AddWithValue("@PurchaseTypeID", .PurchaseTypeID)
                cmd.Parameters.AddWithValue("@SupplierInvoiceNumber", .SupplierInvoiceNumber)
                cmd.Parameters.AddWithValue("@Note", .Note)
                cmd.Parameters.AddWithValue("@ChangeValue", .ChangeValue)
                cmd.Parameters.AddWithValue("@ReceivedStore", .ReceivedStore)
                cmd.Parameters.AddWithValue("@CurrancyID", .CurrancyID)
            End With
            'Then, open conn
            Con = New SqlClient.SqlConnection(ConStr)
            cmd.Connection = Con
            Con.Open()
            'Then, initialize tra
            tra = Con.BeginTransaction
            'Then, assign tra
            cmd.Transaction = tra
            'Then, execute
            result = cmd.ExecuteScalar
            ' As in Insert, the scalar is discarded: 1 means the update ran with tra still open,
            ' and an exception rolls tra back and is rethrown.
            result = 1
        Catch ex As Exception
            If cmd.Transaction IsNot Nothing AndAlso cmd.Transaction.Connection IsNot Nothing Then cmd.Transaction.Rollback()
            Con.Close()
            Throw
        End Try
        Return result
    End Function

    ' Applies the invoice's stock effect inside the save transaction.
    Public Shared Sub ApplyStock(ByVal invoiceId As Integer, ByVal userId As Integer)
        ' Once a SqlTransaction has been committed or rolled back, its Connection property is
        ' Nothing. This check therefore refuses to apply stock outside a live save transaction.
        ' The message is shown to the user.
        If tra Is Nothing OrElse tra.Connection Is Nothing Then
            Throw New InvalidOperationException("أُلغيت معاملة الحفظ قبل تطبيق أثر الفاتورة على المخزون، فلم يُحفظ شيء. أعد المحاولة، وإن تكرّر أرسل ملف السجلّ للدعم.")
        End If
        ' This runs on the shared Con and tra, so the stock effect commits or rolls back together
        ' with the invoice header written by Insert or Update.
        Using cmd As New SqlCommand("SP_Purchase_StockApply", Con, tra)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@InvoiceID", invoiceId)
            cmd.Parameters.AddWithValue("@UserID", userId)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' Returns the (trimmed) barcodes that are not in Tbl_Products; empty
    ' when all exist. One query; XML fragments are escaped.
    Public Shared Function MissingBarcodes(ByVal barcodes As IEnumerable(Of String)) As HashSet(Of String)
        ' The result set ignores case, so callers can test membership with any casing of a
        ' barcode.
        Dim missing As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' Barcodes are trimmed, null and blank entries are dropped, and duplicates are removed
        ' ignoring case. For example, {" A1 ", "a1", Nothing, ""} becomes ["A1"].
        Dim uniq = barcodes.Select(Function(b) If(b, "").Trim()) _
                           .Where(Function(b) b <> "").Distinct(StringComparer.OrdinalIgnoreCase).ToList()
        ' With nothing to check, the method returns an empty set and makes no database call.
        If uniq.Count = 0 Then Return missing

        Using myCon As New SqlClient.SqlConnection(ConStr)
            ' A product counts as present if its stored barcode equals the value either exactly or
            ' after trimming. Each value is read as nvarchar(200), so longer barcodes are cut to
            ' 200 characters before the match.
            Using cmd As New SqlClient.SqlCommand("SELECT v.b FROM (SELECT LTRIM(RTRIM(x.v.value('.', 'nvarchar(200)'))) AS b FROM (SELECT CAST(@x AS xml) AS d) t CROSS APPLY t.d.nodes('/r/b') x(v)) v WHERE NOT EXISTS (SELECT 1 FROM dbo.Tbl_Products p WHERE p.ProductBarcode = v.b OR LTRIM(RTRIM(p.ProductBarcode)) = v.b);", myCon)
                Dim sb As New Text.StringBuilder("<r>")
                For Each b In uniq
                    ' Escaping turns characters such as < and & into entities, so a barcode
                    ' containing them still parses in CAST(@x AS xml). For example, ["A1"] becomes
                    ' "<r><b>A1</b></r>".
                    sb.Append("<b>").Append(Security.SecurityElement.Escape(b)).Append("</b>")
                Next
                sb.Append("</r>")
                cmd.Parameters.AddWithValue("@x", sb.ToString())
                myCon.Open()
                Using reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        missing.Add(Convert.ToString(reader(0)))
                    End While
                End Using
            End Using
        End Using
        Return missing
    End Function

    ' Lines removed from an edited invoice are marked Recycle = 1; lines
    ' that keep their IndexRow are left as they are.
    Public Shared Sub RecycleRemovedLines(ByVal invoiceId As Integer, ByVal keptIndexRows As IEnumerable(Of Integer))
        ' The kept rows are formatted with InvariantCulture so the list holds only digits, minus
        ' signs and commas. For example, kept {1, 3} produces " AND IndexRow NOT IN (1,3)".
        Dim keptList = String.Join(",", keptIndexRows.Select(Function(i) i.ToString(System.Globalization.CultureInfo.InvariantCulture)))
        Dim sql = "UPDATE dbo.Tbl_DetailsPurchase SET Recycle = 1 " & _
                  "WHERE SInvoiceID = @InvoiceID AND ISNULL(Recycle, 0) = 0" & _
                  If(keptList = "", "", " AND IndexRow NOT IN (" & keptList & ")")
        ' This uses the shared Con and tra, so it must follow Insert or Update and runs inside the
        ' same save transaction.
        Using cmd As New SqlClient.SqlCommand(sql, Con, tra)
            cmd.Parameters.AddWithValue("@InvoiceID", invoiceId)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' Captures stock for the invoice in its own connection.
    Public Sub CaptureStock(ByVal invoiceId As Integer)
        ' This uses its own connection and no transaction, so its work commits independently of
        ' tra and is not undone if the save transaction rolls back.
        Using myCon As New SqlClient.SqlConnection(ConStr)
            Using cmd As New SqlClient.SqlCommand("SP_Purchase_StockCapture", myCon)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@InvoiceID", invoiceId)
                myCon.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' Deletes a purchase via SP_Purchase_Delete in its own connection.
    ' Returns Nothing when the invoice was not deleted, otherwise the
    ' PurchaseTypeID.
    Public Function DeleteWithStock(ByVal invoiceId As Integer, ByVal userId As Integer) As Integer?
        ' This uses its own connection and does not join the shared save transaction.
        Using myCon As New SqlClient.SqlConnection(ConStr)
            Using cmd As New SqlClient.SqlCommand("SP_Purchase_Delete", myCon)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@InvoiceID", invoiceId)
                cmd.Parameters.AddWithValue("@UserID", userId)
                myCon.Open()
                Using reader = cmd.ExecuteReader()
                    ' Only a first row whose Result is exactly "DELETED" counts as a delete. No
                    ' row, or any other Result, returns Nothing.
                    If reader.Read() AndAlso Convert.ToString(reader("Result")) = "DELETED" Then
                        Return Convert.ToInt32(reader("PurchaseTypeID"))
                    End If
                    Return Nothing
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Callers get a compiler warning that points them to DeleteWithStock.
    ''' </summary>
    <Obsolete("SP_MasterPurchase 'Delete' marks Tbl_DetailsInvoice rows recycled; use DeleteWithStock.")>
    Public Function Delete(ByVal Obj_BR_MasterPurchase As BR_MasterPurchase) As Integer
        Dim cmd As SqlClient.SqlCommand
        'Then, create SQLconnection
        Dim myCon As New SqlClient.SqlConnection(ConStr)
        Dim result As Integer
        Try
            'Then, create SQLCommand
            cmd = New SqlClient.SqlCommand
            'Then, set sqlCommand connection
            cmd.Connection = myCon
            'Then, set sqlCommand CommandType
            cmd.CommandType = CommandType.StoredProcedure
            'Then, set sqlCommand CommandText
            cmd.CommandText = "SP_MasterPurchase"
            'Then, add parameters
            With Obj_BR_MasterPurchase
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@InvoiceID", .InvoiceID)
            End With
            'Then, open conn
            myCon.Open()
            ' The scalar result from the Delete branch is returned unchanged.
            result = cmd.ExecuteScalar
        Catch ex As Exception
            myCon.Close()
            Throw ex
        End Try
        'Then, open and close conn
        OpenAndCloseConn(myCon, cmd)
        Return result
    End Function
    Public Function SelectAll() As DataTable
        'Then, create a datatable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        'Then, create SQLconnection
        Dim myCon As New SqlClient.SqlConnection(ConStr)
        'Then, create SQLDataAdapter
        Dim da As New SqlClient.SqlDataAdapter
        Try
            'Then, create SQLCommand
            cmd = New SqlClient.SqlCommand
            'Then, set sqlCommand connection
            cmd.Connection = myCon
            'Then, set sqlCommand CommandType
            cmd.CommandType = CommandType.StoredProcedure
            'Then, set sqlCommand CommandText
            cmd.CommandText = "SP_MasterPurchase"
            'Then, add parameters
            cmd.Parameters.AddWithValue("@Type", "Select")
            'Then, set sqlDataAdapter select command
            da.SelectCommand = cmd
            'Then, fill dataTabel
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        'Then, open and close conn
        OpenAndCloseConn(myCon, cmd)
        FilterInvoices(dt, Masters.Purchase, "InvoiceID", "ID")
        Return dt
    End Function

    Public Function SelectByInvoiceID(ByVal Obj_BR_MasterPurchase As BR_MasterPurchase) As DataTable
        'Then, create a datatable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        'Then, create SQLconnection
        Dim myCon As New SqlClient.SqlConnection(ConStr)
        'Then, create SQLDataAdapter
        Dim da As New SqlClient.SqlDataAdapter
        Try
            'Then, create SQLCommand
            cmd = New SqlClient.SqlCommand
            'Then, set sqlCommand connection
            cmd.Connection = myCon
            'Then, set sqlCommand CommandType
            cmd.CommandType = CommandType.StoredProcedure
            'Then, set sqlCommand CommandText
            cmd.CommandText = "SP_MasterPurchase"
            'Then, add parameters
            cmd.Parameters.AddWithValue("@Type", "SelectByInvoiceID")
            ' Only InvoiceID is read from the object.
            cmd.Parameters.AddWithValue("@InvoiceID", Obj_BR_MasterPurchase.InvoiceID)
            'Then, set sqlDataAdapter select command
            da.SelectCommand = cmd
            'Then, fill dataTabel
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        'Then, open and close conn
        OpenAndCloseConn(myCon, cmd)
        Return dt
    End Function

End Class
