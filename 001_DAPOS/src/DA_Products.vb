' Reads and writes product records in SQL Server. Each method turns a BR_Products object or plain
' arguments into a command and returns a scalar, a DataTable or a DataSet. Most methods call the
' single stored procedure SP_Products and pick its branch with the @Type string, so they differ
' only in @Type and in the parameters they copy from BR_Products; a few build SQL text inline or
' call SP_Products_Search. Calls normally run on a connection of their own built from
' Connection.ConStr. UpdateSaleQty in sale mode and the three GetOldQty methods instead use the
' shared connection and transaction of DA_MasterInvoice or DA_MasterPurchase, so they must be
' called while those are active. Name columns follow PublicVariables.LanguageID, sent as @Language
' 0 for Arabic and 1 otherwise.
Imports SELNOLOR
Imports System.Data
Imports System.Data.SqlClient
Imports GeneralApp

''' <summary>
''' The class holds no fields, so instance methods keep no state between calls and an instance can
''' be reused freely; the Shared methods need no instance at all.
''' </summary>
Public Class DA_Products

    Public Function Insert(ByVal Obj_BR_Products As BR_Products) As Integer
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim ID As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            ' Insert and Update send the same 28 field parameters, and Update adds only @ID, so a
            ' field added to one normally belongs in the other too.
            With Obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "Insert")
                Cmd.Parameters.AddWithValue("@ProductsGroup", .ProductsGroup)
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@ProductNameAr", .ProductNameAr)
                Cmd.Parameters.AddWithValue("@ProductNameEn", .ProductNameEn)
                Cmd.Parameters.AddWithValue("@Tax", .Tax)
                Cmd.Parameters.AddWithValue("@Qty", .Qty)
                Cmd.Parameters.AddWithValue("@IsActive", .IsActive)
                Cmd.Parameters.AddWithValue("@Units", .Units)
                Cmd.Parameters.AddWithValue("@Supplier", .Supplier)
                Cmd.Parameters.AddWithValue("@FirstCost", .FirstCost)
                Cmd.Parameters.AddWithValue("@FinalCost", .FinalCost)
                Cmd.Parameters.AddWithValue("@Cost", .Cost)
                Cmd.Parameters.AddWithValue("@SellPrice", .SellPrice)
                Cmd.Parameters.AddWithValue("@Price2", .Price2)
                Cmd.Parameters.AddWithValue("@Price3", .Price3)
                Cmd.Parameters.AddWithValue("@LimitsDemand", .LimitsDemand)
                Cmd.Parameters.AddWithValue("@WarnPeriods", .WarnPeriods)
                Cmd.Parameters.AddWithValue("@EndDate", .EndDate)
                Cmd.Parameters.AddWithValue("@Items", .Items)
                Cmd.Parameters.AddWithValue("@IsScale", .IsScale)
                Cmd.Parameters.AddWithValue("@ScaleKey", .ScaleKey)
                Cmd.Parameters.AddWithValue("@AlternatName", .AlternatName)
                Cmd.Parameters.AddWithValue("@OpAlternateName", .OpAlternateName)
                Cmd.Parameters.AddWithValue("@StartBalance", .StartBalance)
                Cmd.Parameters.AddWithValue("@IsRelatedUnit", .IsRelatedUnit)
                Cmd.Parameters.AddWithValue("@Discount", .Discount)
                Cmd.Parameters.AddWithValue("@ProductType", .ProductType)
                Cmd.Parameters.AddWithValue("@TaxMode", .TaxMode)

            End With
            Con.Open()
            ID = Cmd.ExecuteScalar()
        Catch ex As Exception
            ' On any failure the connection is closed here and the exception is rethrown, so the
            ' lines after End Try run only after a successful call.
            Con.Close()
            Throw ex
        End Try
        ' After success the connection and command go to Connection.OpenAndCloseConn instead of
        ' being closed here.
        Connection.OpenAndCloseConn(Con, Cmd)
        ' Raised only after the write succeeds; among the write methods, only Insert, Update and
        ' Delete raise this notice, all with the same "DA_Products." text.
        DataEvents.Raise("DA_Products.")
        Return ID
    End Function


    Public Function UpdateScale(ByVal Obj_BR_Products As BR_Products) As Integer
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim ID As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With Obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "UpdateScale")
                Cmd.Parameters.AddWithValue("@ID", .ID)
                Cmd.Parameters.AddWithValue("@ProductsGroup", .ProductsGroup)
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@ProductNameAr", .ProductNameAr)
                Cmd.Parameters.AddWithValue("@ProductNameEn", .ProductNameEn)
                Cmd.Parameters.AddWithValue("@Units", .Units)
                Cmd.Parameters.AddWithValue("@SellPrice", .SellPrice)
                Cmd.Parameters.AddWithValue("@IsScale", .IsScale)
                Cmd.Parameters.AddWithValue("@ScaleKey", .ScaleKey)
            End With
            Con.Open()
            ID = Cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return ID

    End Function
    Public Function Update(ByVal Obj_BR_Products As BR_Products) As Integer
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim ID As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With Obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "Update")
                Cmd.Parameters.AddWithValue("@ID", .ID)
                Cmd.Parameters.AddWithValue("@ProductsGroup", .ProductsGroup)
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@ProductNameAr", .ProductNameAr)
                Cmd.Parameters.AddWithValue("@ProductNameEn", .ProductNameEn)
                Cmd.Parameters.AddWithValue("@Tax", .Tax)
                Cmd.Parameters.AddWithValue("@Qty", .Qty)
                Cmd.Parameters.AddWithValue("@IsActive", .IsActive)
                Cmd.Parameters.AddWithValue("@Units", .Units)
                Cmd.Parameters.AddWithValue("@Supplier", .Supplier)
                Cmd.Parameters.AddWithValue("@FirstCost", .FirstCost)
                Cmd.Parameters.AddWithValue("@FinalCost", .FinalCost)
                Cmd.Parameters.AddWithValue("@Cost", .Cost)
                Cmd.Parameters.AddWithValue("@SellPrice", .SellPrice)
                Cmd.Parameters.AddWithValue("@Price2", .Price2)
                Cmd.Parameters.AddWithValue("@Price3", .Price3)
                Cmd.Parameters.AddWithValue("@LimitsDemand", .LimitsDemand)
                Cmd.Parameters.AddWithValue("@WarnPeriods", .WarnPeriods)
                Cmd.Parameters.AddWithValue("@EndDate", .EndDate)
                Cmd.Parameters.AddWithValue("@Items", .Items)
                Cmd.Parameters.AddWithValue("@IsScale", .IsScale)
                Cmd.Parameters.AddWithValue("@ScaleKey", .ScaleKey)
                Cmd.Parameters.AddWithValue("@AlternatName", .AlternatName)
                Cmd.Parameters.AddWithValue("@OpAlternateName", .OpAlternateName)
                Cmd.Parameters.AddWithValue("@StartBalance", .StartBalance)
                Cmd.Parameters.AddWithValue("@IsRelatedUnit", .IsRelatedUnit)
                Cmd.Parameters.AddWithValue("@Discount", .Discount)
                Cmd.Parameters.AddWithValue("@ProductType", .ProductType)
                Cmd.Parameters.AddWithValue("@TaxMode", .TaxMode)


            End With
            Con.Open()
            ID = Cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        DataEvents.Raise("DA_Products.")
        Return ID
    End Function
    Public Function UpdatePurchaseQty(ByVal Obj_BR_Products As BR_Products) As Integer
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim ID As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With Obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "UpdatePurchaseQty")
                Cmd.Parameters.AddWithValue("@SaleQty", .SaleQty)
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@Cost", .Cost)
                Cmd.Parameters.AddWithValue("@FinalCost", .FinalCost)
            End With
            Con.Open()
            ID = Cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return ID
    End Function
    Public Function UpdateRPurchaseQty(ByVal Obj_BR_Products As BR_Products) As Integer
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim ID As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With Obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "UpdateRPurchaseQty")
                Cmd.Parameters.AddWithValue("@SaleQty", .SaleQty)
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@Cost", .Cost)
                Cmd.Parameters.AddWithValue("@FinalCost", .FinalCost)
            End With
            Con.Open()
            ID = Cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return ID
    End Function
    ''' <summary>
    ''' With inSale False this works like the other updates, on its own connection. With inSale True
    ''' the command joins DA_MasterInvoice.Con and DA_MasterInvoice.tra, so the quantity change
    ''' commits or rolls back with the caller's invoice transaction; the caller must already have
    ''' opened that connection and begun that transaction.
    ''' </summary>
    Public Function UpdateSaleQty(ByVal Obj_BR_Products As BR_Products, Optional ByVal inSale As Boolean = False) As Integer
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim ID As Integer
        Try
            Cmd = New SqlCommand
            ' In sale mode the local Con is built but never opened, because the command runs on
            ' the shared connection.
            Cmd.Connection = If(inSale, DA_MasterInvoice.Con, Con)
            ' ADO.NET refuses to run a command on a connection that has a pending local
            ' transaction unless the command carries that transaction, so this assignment is
            ' required whenever the shared connection is used.
            If inSale Then Cmd.Transaction = DA_MasterInvoice.tra
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With Obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "UpdateSaleQty")
                Cmd.Parameters.AddWithValue("@SaleQty", .SaleQty)
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
            End With
            ' Sale mode skips Open because the shared connection is expected to be open already,
            ' and opening an open connection throws.
            If Not inSale Then Con.Open()
            ID = Cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return ID
    End Function
    ''' <summary>
    ''' Keyed by barcode, it sends stock quantity, start balance, cost, demand limit and the three
    ''' prices under "UpdateQty", and returns the scalar as an Integer.
    ''' </summary>
    Public Function UpdateQty(ByVal Obj_BR_Products As BR_Products) As Integer
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim ID As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With Obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "UpdateQty")
                Cmd.Parameters.AddWithValue("@Qty", .Qty)
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@Cost", .Cost)
                Cmd.Parameters.AddWithValue("@LimitsDemand", .LimitsDemand)
                Cmd.Parameters.AddWithValue("@SellPrice", .SellPrice)
                Cmd.Parameters.AddWithValue("@Price2", .Price2)
                Cmd.Parameters.AddWithValue("@Price3", .Price3)
                Cmd.Parameters.AddWithValue("@StartBalance", .StartBalance)
            End With
            Con.Open()
            ID = Cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return ID
    End Function
    ''' <summary>
    ''' Only ID is read from the object; all other fields are ignored. Like Insert and Update, it
    ''' raises DataEvents after success.
    ''' </summary>
    Public Function Delete(ByVal Obj_BR_Products As BR_Products) As Integer
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim ID As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With Obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "Delete")
                Cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            Con.Open()
            ID = Cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        DataEvents.Raise("DA_Products.")
        Return ID
    End Function

    Public Function SelectAll(Optional ByVal Type As String = "Select") As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"
            Cmd.Parameters.AddWithValue("@Type", Type)
            ' Uses the same 0/1 convention as the inline queries further down, where 0 selects the
            ' Arabic name columns and 1 the English ones.
            Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))

            Da.SelectCommand = Cmd
            ' Fill opens the closed connection itself and closes it again afterwards, which is why
            ' the adapter-based read methods never call Open.
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Only ID is read from the object, and the rows come back exactly as the "SelectByID" branch
    ''' returns them.
    ''' </summary>
    Public Function SelectByID(ByVal Obj_BR_Products As BR_Products) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"
            Cmd.Parameters.AddWithValue("@Type", "SelectByID")
            Cmd.Parameters.AddWithValue("@ID", Obj_BR_Products.ID)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function
    Public Function SelectByBarcodeNo(ByVal Obj_BR_Products As BR_Products) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"
            Cmd.Parameters.AddWithValue("@Type", "SelectByBarcodeNo")
            Cmd.Parameters.AddWithValue("@ProductBarcode", Obj_BR_Products.ProductBarcode)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Reduces the procedure's scalar to a flag: any value above zero becomes 1, and zero or less
    ''' becomes 0. For example, a scalar of 3 returns 1.
    ''' </summary>
    Public Function CheckItemsIsExsist(ByVal obj_BR_Products As BR_Products) As Integer
        Dim count As Integer = 0
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Try

            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"
            Cmd.Parameters.AddWithValue("@Type", "CheckItemsIsExsist")
            Cmd.Parameters.AddWithValue("@ProductBarcode", obj_BR_Products.ProductBarcode)
            Con.Open()
            ' When no row comes back, ExecuteScalar gives Nothing, which converts to 0, so the
            ' method returns 0; a DBNull result would fail the Integer conversion.
            count = Cmd.ExecuteScalar()
            If count > 0 Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception

            Throw ex
        Finally
            ' Unlike the other methods, this one closes the connection in Finally on both the
            ' return and exception paths and never calls Connection.OpenAndCloseConn.
            Con.Close()
        End Try
    End Function

    ''' <summary>
    ''' Filters by group, active flag and product type taken from the object, with names in the
    ''' current language.
    ''' </summary>
    Public Function GetProductsByProductsGroup(ByVal obj_BR_Products As BR_Products) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetProductsByProductsGroup")
                Cmd.Parameters.AddWithValue("@ProductsGroup", .ProductsGroup)
                Cmd.Parameters.AddWithValue("@IsActive", .IsActive)
                Cmd.Parameters.AddWithValue("@ProductType", .ProductType)
                Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            End With
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function

    ''' <summary>
    ''' First 100 products per group (GroupRow ordering inside each group, then by group).
    ''' </summary>
    Public Function GetProductsOfAllGroups() As DataTable
        ' Fetches every group in one round trip, capped at 100 rows per group. For example, a
        ' group with 250 products contributes only its 100 lowest IDs.
        Dim dt As New DataTable()
        Using cn As New SqlConnection(Connection.ConStr)
            ' ROW_NUMBER restarts at 1 for each ProductsGroup and counts in ascending ID order.
            ' The outer WHERE keeps ranks 1 to 100, and the final ORDER BY lists groups in order
            ' with their rows by rank. ProductName takes ProductNameAr when @Language is 0 and
            ' ProductNameEn otherwise.
            Using cmd As New SqlCommand(
                "SELECT * FROM (SELECT p.*, CASE WHEN @Language = 0 THEN p.ProductNameAr ELSE p.ProductNameEn END AS ProductName, ROW_NUMBER() OVER (PARTITION BY p.ProductsGroup ORDER BY p.ID) AS GroupRow FROM dbo.Tbl_Products p) x WHERE x.GroupRow <= 100 ORDER BY x.ProductsGroup, x.GroupRow", cn)
                Using da As New SqlDataAdapter(cmd)
                    ' The parameter is added after the adapter is built; this works because the
                    ' adapter holds the same command object and reads its parameters only when
                    ' Fill runs.
                    cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
                    da.Fill(dt)
                End Using
            End Using
        End Using
        ' GroupRow exists only for the ranking, so it is dropped to leave the same columns
        ' GetProductsOfGroup returns: every product column plus ProductName.
        If dt.Columns.Contains("GroupRow") Then dt.Columns.Remove("GroupRow")
        Return dt
    End Function

    ''' <summary>
    ''' First 100 products of @groupId.
    ''' </summary>
    Public Function GetProductsOfGroup(groupId As Integer) As DataTable
        ' Single-group version of GetProductsOfAllGroups. TOP (100) with ORDER BY p.ID picks the
        ' same 100 lowest IDs, so no ranking column is needed.
        Dim dt As New DataTable()
        Using cn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand(
                "SELECT TOP (100) p.*, CASE WHEN @Language = 0 THEN p.ProductNameAr ELSE p.ProductNameEn END AS ProductName FROM dbo.Tbl_Products p WHERE p.ProductsGroup = @Group ORDER BY p.ID", cn)
                Using da As New SqlDataAdapter(cmd)
                    cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
                    cmd.Parameters.AddWithValue("@Group", groupId)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    Public Function GetProductsByProductsGroupSearch(ByVal obj_BR_Products As BR_Products) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetProductsByProductsGroupSearch")
                Cmd.Parameters.AddWithValue("@ProductsGroup", .ProductsGroup)
                Cmd.Parameters.AddWithValue("@ProductType", .ProductType)
                Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            End With
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Searches products by name (either language) or by barcode. Group name included.
    ''' </summary>
    Public Shared Function SearchForItemCard(ByVal query As String, ByVal english As Boolean) As DataTable
        ' Shared, so it can be called without an instance. Returns at most 300 rows with only the
        ' ID, GroupID, GroupName, ProductName and Barcode columns.
        Dim dt As New DataTable()
        Using cn As New SqlConnection(Connection.ConStr)
            ' The query text is matched as a substring of the barcode and of both names. An exact
            ' barcode match sorts first, then rows by Arabic name. The LEFT JOIN keeps products
            ' with no matching group row, and their GroupName becomes an empty string.
            Using cmd As New SqlCommand(
                "SELECT TOP (300) p.ID, p.ProductsGroup AS GroupID, " &
                "       ISNULL(CASE WHEN @en = 1 THEN NULLIF(g.EnName, N'') END, ISNULL(g.ArName, N'')) AS GroupName, " &
                "       ISNULL(CASE WHEN @en = 1 THEN NULLIF(p.ProductNameEn, N'') END, ISNULL(p.ProductNameAr, N'')) AS ProductName, " &
                "       ISNULL(p.ProductBarcode, N'') AS Barcode " &
                "FROM dbo.Tbl_Products p " &
                "LEFT JOIN dbo.Tbl_GroupItems g ON g.ID = p.ProductsGroup " &
                "WHERE p.ProductBarcode LIKE N'%' + @q + N'%' " &
                "OR p.ProductNameAr LIKE N'%' + @q + N'%' " &
                "OR p.ProductNameEn LIKE N'%' + @q + N'%' " &
                "ORDER BY CASE WHEN p.ProductBarcode = @q THEN 0 ELSE 1 END, " &
                "p.ProductNameAr", cn)
                ' Nothing becomes "" and the text is trimmed. An empty query turns each pattern
                ' into '%%', which matches any non-NULL value, so the 300-row cap alone shapes the
                ' result. Characters % and _ typed by the user act as LIKE wildcards.
                cmd.Parameters.AddWithValue("@q", If(query, "").Trim())
                ' @en = 1 picks the English group and product names. A NULL or empty English name
                ' falls back to the Arabic one through NULLIF, then to an empty string. For
                ' example, english True with EnName '' and ArName 'A' gives 'A'.
                cmd.Parameters.AddWithValue("@en", If(english, 1, 0))
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Returns the products listed by the SP_Products_Search stored procedure.
    ''' </summary>
    Public Function GetAllProductsForSearch() As DataTable
        ' Sends only @Language to SP_Products_Search, while SearchProducts calls the same
        ' procedure with search, group, type and store filters as well.
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Products_Search"
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Sends group and scale key under "GetScale", with names in the current language.
    ''' </summary>
    Public Function GetScale(ByVal obj_BR_Products As BR_Products) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetScale")
                Cmd.Parameters.AddWithValue("@ProductsGroup", .ProductsGroup)
                Cmd.Parameters.AddWithValue("@ScaleKey", .ScaleKey)
                Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            End With
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function
    ''' <summary>
    ''' Builds a stock list per product: system quantity, cost, rounded total, zero ActualQty and
    ''' Diff columns, group name, sell price and start balance. For a store flagged IsMasterCasher,
    ''' quantities and costs come from the product table itself; for any other store they come from
    ''' that store's rows in Tbl_MultiStore.
    ''' </summary>
    Public Function GetJard(ByVal obj_BR_Products As BR_Products) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.Text
            ' @master is 0 when the store row or its flag is missing. OUTER APPLY sums the store's
            ' rows for the barcode; because its WHERE includes @master = 0, it yields NULLs for a
            ' master store. Example for a non-master store with rows of 3 at cost 1.5 and 2 at
            ' cost 1.7: Qty 5, Cost 1.7 (the MAX), TotalCost ROUND(5 * 1.7, 4) = 8.5. With no
            ' store rows, Qty is 0 and Cost falls back to the product's own Cost.
            Cmd.CommandText =
                "DECLARE @master bit = ISNULL((SELECT IsMasterCasher FROM dbo.Tbl_Stores WHERE ID = @StoreID), 0); " &
                "SELECT P.ProductBarcode, CASE WHEN @Language = 0 THEN P.ProductNameAr ELSE P.ProductNameEn END AS Name, " &
                "       CASE WHEN @master = 1 THEN ISNULL(P.Qty, 0) ELSE ISNULL(MS.Quantity, 0) END AS Qty, " &
                "       0 AS ActualQty, 0 AS Diff, " &
                "       CASE WHEN @master = 1 THEN ISNULL(P.Cost, 0) ELSE COALESCE(MS.Cost, P.Cost, 0) END AS Cost, " &
                "       P.LimitsDemand, " &
                "       ROUND(CASE WHEN @master = 1 THEN ISNULL(P.Qty, 0) * ISNULL(P.Cost, 0) " &
                "ELSE ISNULL(MS.Quantity, 0) * COALESCE(MS.Cost, P.Cost, 0) END, 4) AS TotalCost, " &
                "       ISNULL((SELECT CASE WHEN @Language = 0 THEN G.ArName ELSE G.EnName END FROM dbo.Tbl_GroupItems G " &
                "WHERE G.ID = P.ProductsGroup), '') AS GroupName, " &
                "       ISNULL(P.SellPrice, 0) AS SellPrice, ISNULL(P.StartBalance, 0) AS StartBalance " &
                "FROM dbo.Tbl_Products AS P " &
                "OUTER APPLY (SELECT SUM(M.Quantity) AS Quantity, MAX(M.Cost) AS Cost FROM dbo.Tbl_MultiStore M " &
                "             WHERE M.BarcodeNo = P.ProductBarcode AND M.StoreID = @StoreID AND @master = 0) AS MS " &
                "WHERE (P.ProductsGroup = @ProductsGroup OR @ProductsGroup = -1) " &
                "  AND (P.ProductBarcode = @ProductBarcode OR @ProductBarcode = '') " &
                "  AND P.ProductBarcode NOT IN (SELECT F.ProductBarcode FROM dbo.Tbl_ProductFlavor F WHERE F.ProductBarcode IS NOT NULL);"

            ' An @ProductsGroup of -1 means all groups, and an empty @ProductBarcode means all
            ' barcodes. Barcodes listed in Tbl_ProductFlavor are always excluded. The IS NOT NULL
            ' in that subquery matters, because NOT IN against a list that holds a NULL matches no
            ' row at all.
            With obj_BR_Products
                ' A Nothing barcode is sent as an empty string, so it hits the all-barcodes case
                ' instead of matching nothing.
                Cmd.Parameters.AddWithValue("@ProductBarcode", If(.ProductBarcode, String.Empty))
                Cmd.Parameters.AddWithValue("@ProductsGroup", .ProductsGroup)
                ' StoreID drives both the master-store check and the choice of Tbl_MultiStore
                ' rows.
                Cmd.Parameters.AddWithValue("@StoreID", .StoreID)
                Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            End With
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function


    ''' <summary>True when the product row is flagged IsActive = 0 (deleted / inactive).</summary>
    Public Shared Function IsInactive(ByVal dt As DataTable) As Boolean
        ' Only the first row is inspected. A missing table, no rows, no IsActive column or a
        ' DBNull value all count as active and return False.
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return False
        If Not dt.Columns.Contains("IsActive") Then Return False
        Dim v As Object = dt.Rows(0)("IsActive")
        ' For example, an IsActive of 0 converts to False, so the function returns True; an
        ' IsActive of 1 returns False.
        Return Not IsDBNull(v) AndAlso Not Convert.ToBoolean(v)
    End Function

    ''' <summary>
    ''' All barcodes flagged IsActive = 0 (inactive / deleted).
    ''' </summary>
    Public Shared Function InactiveBarcodes() As HashSet(Of String)
        ' The set is case-insensitive and each barcode is trimmed, so a lookup with a trimmed key
        ' matches regardless of letter case or padding stored in the column.
        Dim barcodes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Using cn As New SqlConnection(Connection.ConStr)
            ' ISNULL(IsActive, 1) treats a NULL flag as active, in step with IsInactive, where
            ' DBNull also returns False.
            Using cmd As New SqlCommand(
                "SELECT ProductBarcode FROM dbo.Tbl_Products WHERE ISNULL(IsActive, 1) = 0", cn)
                ' ExecuteReader needs an open connection, unlike the adapter-based methods, hence
                ' the explicit Open; the Using block closes the connection on exit.
                cn.Open()
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        ' NULL barcodes are skipped, and duplicates collapse in the set; GetString
                        ' expects the column to hold strings.
                        If Not r.IsDBNull(0) Then barcodes.Add(r.GetString(0).Trim())
                    End While
                End Using
            End Using
        End Using
        Return barcodes
    End Function

    ''' <summary>
    ''' Find products via the SP_Products_Search stored procedure.
    ''' </summary>
    Public Shared Function SearchProducts(ByVal text As String, ByVal productsGroup As Integer, ByVal productType As Integer, ByVal storeId As Integer?, Optional ByVal activeOnly As Boolean = False) As DataTable
        ' Shared wrapper over SP_Products_Search with text, group, type and store filters. A
        ' Nothing text is sent as an empty string.
        Dim dt As New DataTable()
        Using cn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_Products_Search", cn)
                Using da As New SqlDataAdapter(cmd)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@Search", If(text, String.Empty))
                    cmd.Parameters.AddWithValue("@ProductsGroup", productsGroup)
                    cmd.Parameters.AddWithValue("@ProductType", productType)
                    ' A missing or non-positive storeId is sent as DBNull, so 0 and Nothing are
                    ' treated alike. For example, storeId 3 is sent as 3, while 0 sends NULL. The
                    ' CType to Object gives both branches of If a common type.
                    cmd.Parameters.AddWithValue("@StoreID", If(storeId.HasValue AndAlso storeId.Value > 0, CType(storeId.Value, Object), DBNull.Value))
                    cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
                    ' @ActiveOnly is added only when activeOnly is True; otherwise the parameter
                    ' is left out entirely rather than sent as False.
                    If activeOnly Then cmd.Parameters.AddWithValue("@ActiveOnly", True)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Returns a DataSet because Fill adds one table for each result set this branch returns.
    ''' Search, Like1, WithLimit, group, active flag and type all come from the object.
    ''' </summary>
    Public Function GetProductsByProductsSearch(ByVal obj_BR_Products As BR_Products) As DataSet
        Dim ds As New DataSet
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetProductsByProductsSearch")
                Cmd.Parameters.AddWithValue("@Search", .Search)
                Cmd.Parameters.AddWithValue("@Like1", .Like1)
                Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
                Cmd.Parameters.AddWithValue("@WithLimit", .WithLimit)
                Cmd.Parameters.AddWithValue("@ProductsGroup", .ProductsGroup)
                Cmd.Parameters.AddWithValue("@IsActive", .IsActive)
                Cmd.Parameters.AddWithValue("@ProductType", .ProductType)
            End With
            Da.SelectCommand = Cmd
            ' Filling a DataSet instead of a DataTable keeps every result set rather than only the
            ' first.
            Da.Fill(ds)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return ds
    End Function

    Public Function GetProductsByLimitDemand(ByVal obj_BR_Products As BR_Products) As DataSet
        Dim ds As New DataSet
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetProductsByLimitDemand")
                Cmd.Parameters.AddWithValue("@Search", .Search)
                Cmd.Parameters.AddWithValue("@Like1", .Like1)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(ds)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return ds
    End Function
    Public Function GetProductsByBarcode(ByVal obj_BR_Products As BR_Products) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetProductsByBarcode")
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            End With
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Filters by product type only, with names in the current language.
    ''' </summary>
    Public Function GetProductsByProductType(ByVal obj_BR_Products As BR_Products) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetProductsByProductType")
                Cmd.Parameters.AddWithValue("@ProductType", .ProductType)
                Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            End With
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function

    Public Function GetOldQtyFromPurchase(ByVal obj_BR_Products As BR_Products) As Double
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            ' Fill leaves an already open connection open, so the shared connection stays
            ' available for the caller's later commands in the same transaction.
            Cmd.Connection = DA_MasterPurchase.Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetOldQtyFromPurchase")
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@SInvoiceID", .InvoiceNo)
            End With
            ' Setting the transaction is required because the shared connection carries a pending
            ' local transaction, and ADO.NET refuses to run a command there without it.
            Cmd.Transaction = DA_MasterPurchase.tra
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        ' The procedure must return at least one row with a non-NULL Qty: an empty table fails on
        ' Rows(0), and a DBNull Qty fails CDbl.
        Return CDbl(dt.Rows(0)("Qty"))
    End Function

    ''' <summary>
    ''' Same as GetOldQtyFromPurchase but for "GetOldQtyFromSale". It runs on DA_MasterInvoice.Con
    ''' inside DA_MasterInvoice.tra, the same pair UpdateSaleQty joins in sale mode.
    ''' </summary>
    Public Function GetOldQtyFromSale(ByVal obj_BR_Products As BR_Products) As Double
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = DA_MasterInvoice.Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetOldQtyFromSale")
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@SInvoiceID", .InvoiceNo)
            End With
            Cmd.Transaction = DA_MasterInvoice.tra
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return CDbl(dt.Rows(0)("Qty"))
    End Function

    Public Function GetOldQtyFromRSale(ByVal obj_BR_Products As BR_Products) As Double
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = DA_MasterInvoice.Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetOldQtyFromRSale")
                Cmd.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                Cmd.Parameters.AddWithValue("@SInvoiceID", .InvoiceNo)
            End With
            Cmd.Transaction = DA_MasterInvoice.tra
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return CDbl(dt.Rows(0)("Qty"))
    End Function

    ''' <summary>
    ''' Sends only the group under "GetMaxBarcodeByGroup" and returns the table unchanged.
    ''' </summary>
    Public Function GetMaxBarcodeByGroup(ByVal obj_BR_Products As BR_Products) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetMaxBarcodeByGroup")
                Cmd.Parameters.AddWithValue("@ProductsGroup", .ProductsGroup)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function

    Public Function GetMaxBarcodeByGroupAndIsScale(ByVal obj_BR_Products As BR_Products) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"

            With obj_BR_Products
                Cmd.Parameters.AddWithValue("@Type", "GetMaxBarcodeByGroupAndIsScale")
                Cmd.Parameters.AddWithValue("@ScaleKey", .ScaleKey)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Runs the "CheckBarcodeTransaction" branch for the barcode and returns its rows unchanged;
    ''' only ProductBarcode is read from the object.
    ''' </summary>
    Public Function CheckBarcodeTransaction(ByVal Obj_BR_Products As BR_Products) As DataTable
        Dim dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Products"
            Cmd.Parameters.AddWithValue("@Type", "CheckBarcodeTransaction")
            Cmd.Parameters.AddWithValue("@ProductBarcode", Obj_BR_Products.ProductBarcode)
            Da.SelectCommand = Cmd
            Da.Fill(dt)
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return dt
    End Function


    ''' <summary>Lists blocking rows when deleting by barcode. Empty table if the function is missing.</summary>
    Public Shared Function DeleteBlockers(ByVal barcode As String) As DataTable
        ' Shared; returns the Kind, Place and Qty columns that FN_Product_DeleteBlockers yields
        ' for the barcode.
        Dim dt As New DataTable
        Using Con As New SqlConnection(Connection.ConStr)
            ' OBJECT_ID checks for the function at run time. When it is absent, the first SELECT
            ' with WHERE 1 = 0 returns no rows but still defines Kind as nvarchar(20), Place as
            ' nvarchar(200) and Qty as float, so callers see the same column names either way and
            ' can simply test Rows.Count.
            Using Cmd As New SqlCommand(
                "IF OBJECT_ID(N'dbo.FN_Product_DeleteBlockers') IS NULL " &
                "SELECT CAST(NULL AS nvarchar(20)) AS Kind, CAST(NULL AS nvarchar(200)) AS Place, CAST(NULL AS float) AS Qty WHERE 1 = 0 " &
                "ELSE SELECT Kind, Place, Qty FROM dbo.FN_Product_DeleteBlockers(@b);", Con)
                ' A Nothing barcode is sent as an empty string, so the parameter always carries a
                ' value.
                Cmd.Parameters.AddWithValue("@b", If(barcode, ""))
                Using Da As New SqlDataAdapter(Cmd)
                    Da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

End Class
