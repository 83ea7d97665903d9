Imports System.Data.SqlClient
Imports GeneralApp.Connection

''' <summary>Restaurant tables and parked (hold) invoices kept in Tbl_HoldInvoice, with
''' their names/notes (Tbl_HoldInfo), background images and the kitchen quantity journal.</summary>
Public NotInheritable Class DA_HoldTables

    ''' <summary>Key of the shared background image row in Tbl_HoldTableImages.</summary>
    Public Const SharedImageKey As String = "*"

    ''' <summary>
    ''' Only shared members exist here, so the private constructor prevents instances.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Opens a new connection per call and returns the first column of the first row of the first
    ''' result set. Batches passed here must produce no result set before the value they return.
    ''' </summary>
    Private Shared Function Exec(sql As String, ParamArray args As SqlParameter()) As Object
        Using c As New SqlConnection(ConStr)
            Using cmd As New SqlCommand(sql, c)
                ' A SqlParameter can belong to only one parameter collection, so callers build
                ' fresh ones through P for every call.
                cmd.Parameters.AddRange(args)
                c.Open()
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared Function P(name As String, value As Object) As SqlParameter
        ' Nothing becomes DBNull because ADO.NET does not send a parameter whose Value is Nothing.
        ' Zero and empty strings pass through unchanged.
        Return New SqlParameter(name, If(value, DBNull.Value))
    End Function

    ' ===================== Branch context =====================
    ''' <summary>Whether Tbl_HoldTableImages exists in the database.</summary>
    Public Shared Function IsInstalled() As Boolean
        Try
            ' Any failure, including a connection error, is reported as not installed.
            Return Convert.ToInt32(Exec("SELECT CASE WHEN OBJECT_ID(N'dbo.Tbl_HoldTableImages') IS NULL THEN 0 ELSE 1 END")) = 1
        Catch
            Return False
        End Try
    End Function

    ''' <summary>The branch filter when set, otherwise the session branch (0 = all branches).</summary>
    Public Shared Function ViewerBranch() As Integer
        ' A positive branch filter overrides the session branch. A negative session branch is read
        ' as 0, meaning all branches.
        If DocScope.BranchFilter > 0 Then Return DocScope.BranchFilter
        Return Math.Max(0, DocScope.SessionBranch)
    End Function

    ''' <summary>Ids of the hold rows visible in the viewer's branch.</summary>
    Public Shared Function BranchIds() As HashSet(Of String)
        ' Ordinal comparison, so ids match only with identical case. Images uses OrdinalIgnoreCase
        ' instead.
        Dim ids As New HashSet(Of String)(StringComparer.Ordinal)
        Using c As New SqlConnection(ConStr)
            ' A row with no BranchID counts as belonging to FN_Branch_Default(). A @hb of 0 or
            ' less disables the filter.
            Using cmd As New SqlCommand("SELECT h.ID FROM dbo.Tbl_HoldInvoice h " &
                                        "WHERE 1 = 1 " &
                                        "AND (@hb <= 0 OR ISNULL(h.BranchID, dbo.FN_Branch_Default()) = @hb) ", c)
                cmd.Parameters.AddWithValue("@hb", ViewerBranch())
                c.Open()
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        ids.Add(Convert.ToString(r(0)))
                    End While
                End Using
            End Using
        End Using
        Return ids
    End Function

    ''' <summary>Stamps a table that has no branch yet with the viewer's branch (no-op when
    ''' there is no branch context).</summary>
    Public Shared Sub StampBranch(id As String)
        ' Only rows whose BranchID is still NULL are stamped, so an existing branch is never
        ' overwritten.
        If String.IsNullOrEmpty(id) OrElse ViewerBranch() <= 0 Then Return
        Exec("UPDATE dbo.Tbl_HoldInvoice SET BranchID = @hb WHERE ID = @id AND BranchID IS NULL;",
             P("@id", id), P("@hb", ViewerBranch()))
    End Sub

    ''' <summary>All tables of the viewer's branch that have no Tbl_HoldInfo row, ordered by No,
    ''' with their status name and whether they have an image of their own.</summary>
    Public Shared Function List() As DataTable
        Using c As New SqlConnection(ConStr)
            ' Rows with a Tbl_HoldInfo row are parked orders from CreateHold, not tables, and are
            ' left out. The OBJECT_ID test keeps the query working when Tbl_HoldInfo does not
            ' exist. The shared image row only joins a table whose ID equals SharedImageKey.
            Using cmd As New SqlCommand(
                "SELECT h.No, h.ID, CAST(h.HoldStatus AS bit) AS HoldStatus," &
                "        CASE WHEN h.HoldStatus = 1 THEN N'مشغولة' ELSE N'حرّة' END AS StatusName," &
                "        CASE WHEN i.HoldID IS NULL THEN N'' ELSE N'صورة خاصّة' END AS ImageName " &
                "FROM dbo.Tbl_HoldInvoice h " &
                "LEFT JOIN dbo.Tbl_HoldTableImages i ON i.HoldID = h.ID AND i.Image IS NOT NULL " &
                "WHERE (OBJECT_ID(N'dbo.Tbl_HoldInfo') IS NULL OR NOT EXISTS (SELECT 1 FROM dbo.Tbl_HoldInfo n WHERE n.HoldID = h.ID)) " &
                " AND (@hb <= 0 OR ISNULL(h.BranchID, dbo.FN_Branch_Default()) = @hb) ORDER BY h.No", c)
                Using da As New SqlDataAdapter(cmd)
                    ' Adding the parameter after the adapter is built works because the adapter
                    ' holds this same command. Fill opens and closes the connection itself.
                    cmd.Parameters.AddWithValue("@hb", ViewerBranch())
                    Dim dt As New DataTable()
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        End Using
    End Function

    ''' <summary>Next free "Table N" name.</summary>
    Public Shared Function NextName() As String
        ' Returns the first gap in the numbering. For example, with Table 1, Table 2 and Table 4
        ' present it returns "Table 3".
        Return Convert.ToString(Exec(
            "DECLARE @n int = 1; WHILE EXISTS (SELECT 1 FROM dbo.Tbl_HoldInvoice WHERE ID = CONCAT(N'Table ', @n)) SET @n += 1; SELECT CONCAT(N'Table ', @n);"))
    End Function

    ''' <summary>Adds a free table (HoldStatus = 0); fails when the name is taken.</summary>
    Public Shared Sub Add(name As String)
        ' THROW raises a SqlException with Number 53001 and inserts nothing. The -1 values mark a
        ' free table. A branch of 0 is stored as NULL, which the branch filters then read as the
        ' default branch. A Nothing name throws NullReferenceException on Trim.
        Exec("IF EXISTS (SELECT 1 FROM dbo.Tbl_HoldInvoice WHERE ID = @id) " &
             "THROW 53001, N'يوجد طاولة بهذا الاسم.', 1; " &
             "INSERT INTO dbo.Tbl_HoldInvoice (ID, HoldStatus, StoreID, CustomerID, Total, Color, UserID, StartDate, EndDate, BranchID) " &
             "VALUES (@id, 0, -1, -1, 0, N'-1', -1, NULL, NULL, NULLIF(@hb, 0));",
             P("@id", name.Trim()), P("@hb", ViewerBranch()))
    End Sub

    ''' <summary>Renames a free table and carries the id over to its lines and image.</summary>
    Public Shared Sub Rename(oldName As String, newName As String)
        ' The busy check (53002) runs before the name check (53001). Only the new name is trimmed.
        ' Renaming a table to its own trimmed name also raises 53001, because that row exists.
        Exec("IF EXISTS (SELECT 1 FROM dbo.Tbl_HoldInvoice WHERE ID = @old AND HoldStatus = 1) " &
             "THROW 53002, N'الطاولة مشغولة بفاتورة منتظرة — تُعدَّل بعد إنهائها.', 1; " &
             "IF EXISTS (SELECT 1 FROM dbo.Tbl_HoldInvoice WHERE ID = @new) " &
             "THROW 53001, N'يوجد طاولة بهذا الاسم.', 1; " &
             "UPDATE dbo.Tbl_HoldInvoice SET ID = @new WHERE ID = @old; " &
             "UPDATE dbo.Tbl_DetailsHold SET SInvoiceID = @new WHERE CAST(SInvoiceID AS nvarchar(100)) = @old; " &
             "UPDATE dbo.Tbl_HoldTableImages SET HoldID = @new WHERE HoldID = @old;",
             P("@old", oldName), P("@new", newName.Trim()))
    End Sub

    ''' <summary>Deletes a free table and its image; a busy table is refused.</summary>
    Public Shared Sub Delete(name As String)
        ' A busy table raises 53002 before anything is deleted. An unknown name deletes nothing
        ' and raises no error.
        Exec("IF EXISTS (SELECT 1 FROM dbo.Tbl_HoldInvoice WHERE ID = @id AND HoldStatus = 1) " &
             "THROW 53002, N'الطاولة مشغولة بفاتورة منتظرة — تُحذف بعد إنهائها.', 1; " &
             "DELETE FROM dbo.Tbl_HoldTableImages WHERE HoldID = @id; " &
             "DELETE FROM dbo.Tbl_HoldInvoice WHERE ID = @id;",
             P("@id", name))
    End Sub

    ''' <summary>Saves one row's background image (upsert on HoldID).
    ''' image = Nothing clears it.</summary>
    Public Shared Sub SetImage(holdId As String, image As Byte())
        ' Nothing removes the row. A non-Nothing array, even an empty one, is stored.
        If image Is Nothing Then
            Exec("DELETE FROM dbo.Tbl_HoldTableImages WHERE HoldID = @id;", P("@id", holdId))
            Return
        End If
        Using c As New SqlConnection(ConStr)
            Using cmd As New SqlCommand(
                "MERGE dbo.Tbl_HoldTableImages AS t " &
                "USING (SELECT @id AS HoldID) AS s " &
                "ON t.HoldID = s.HoldID " &
                "WHEN MATCHED THEN UPDATE SET Image = @img, UpdatedAt = SYSDATETIME() " &
                "WHEN NOT MATCHED THEN INSERT (HoldID, Image) VALUES (@id, @img);", c)
                cmd.Parameters.Add("@id", SqlDbType.NVarChar, 100).Value = holdId
                ' A size of -1 maps the parameter to varbinary(max).
                cmd.Parameters.Add("@img", SqlDbType.VarBinary, -1).Value = image
                c.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Saves the shared background image and clears every per-table image.</summary>
    Public Shared Sub SetSharedImage(image As Byte())
        ' Per-table rows are removed before the shared row is written. With image Nothing the
        ' shared row is removed too, leaving no images at all.
        Exec("DELETE FROM dbo.Tbl_HoldTableImages WHERE HoldID <> @k;", P("@k", SharedImageKey))
        SetImage(SharedImageKey, image)
    End Sub

    ''' <summary>Saved background images keyed by HoldID (the shared one under SharedImageKey).</summary>
    Public Shared Function Images() As Dictionary(Of String, Byte())
        ' Case-insensitive, so a lookup by table id ignores case. Rows differing only by case
        ' overwrite one another.
        Dim byHoldId As New Dictionary(Of String, Byte())(StringComparer.OrdinalIgnoreCase)
        ' A missing table yields no result set, and any error yields an empty map.
        Try
            Using c As New SqlConnection(ConStr)
                Using cmd As New SqlCommand(
                    "IF OBJECT_ID(N'dbo.Tbl_HoldTableImages') IS NOT NULL " &
                    "SELECT HoldID, Image FROM dbo.Tbl_HoldTableImages WHERE Image IS NOT NULL;", c)
                    c.Open()
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            byHoldId(r.GetString(0)) = DirectCast(r(1), Byte())
                        End While
                    End Using
                End Using
            End Using
        Catch
            ' no backgrounds
        End Try
        Return byHoldId
    End Function

    ''' <summary>Deletes released rows (HoldStatus = 0) that have a Tbl_HoldInfo row, then
    ''' the Tbl_HoldInfo rows left without a hold row.</summary>
    Public Shared Sub SweepReleased()
        ' Hold rows go first so the second statement also removes the info rows they orphaned. In
        ' the reverse order those info rows would remain until the next sweep.
        Exec("DELETE h FROM dbo.Tbl_HoldInvoice h JOIN dbo.Tbl_HoldInfo i ON i.HoldID = h.ID WHERE h.HoldStatus = 0; " &
             "DELETE i FROM dbo.Tbl_HoldInfo i WHERE NOT EXISTS (SELECT 1 FROM dbo.Tbl_HoldInvoice h WHERE h.ID = i.HoldID);")
    End Sub

    ''' <summary>Parks a new order under the next free generated id and returns that id.</summary>
    Public Shared Function CreateHold(userId As Integer, storeId As Integer, customerId As Integer, total As Double) As String
        ' XACT_ABORT + transaction: a failed statement rolls back and releases the table lock.
        Return Convert.ToString(Exec(
            "SET XACT_ABORT ON; BEGIN TRAN; " &
            "DECLARE @n int = 1 + (SELECT COUNT(*) FROM dbo.Tbl_HoldInvoice WITH (TABLOCKX, HOLDLOCK)); " &
            "WHILE EXISTS (SELECT 1 FROM dbo.Tbl_HoldInvoice WHERE ID = CONCAT(N'انتظار ', @n)) SET @n += 1; " &
            "DECLARE @id nvarchar(100) = CONCAT(N'انتظار ', @n); " &
            "INSERT INTO dbo.Tbl_HoldInvoice (ID, HoldStatus, StoreID, CustomerID, Total, Color, UserID, StartDate, EndDate, BranchID) " &
            "VALUES (@id, 1, @store, @cust, @total, N'-1', @user, GETDATE(), NULL, NULLIF(@hb, 0)); " &
            "INSERT INTO dbo.Tbl_HoldInfo (HoldID, UserID) VALUES (@id, @user); " &
            "COMMIT; " &
            "SELECT @id;",
            P("@store", storeId), P("@cust", customerId), P("@total", total), P("@user", userId), P("@hb", ViewerBranch())))
    End Function

    ''' <summary>Number of busy hold rows in the viewer's branch.</summary>
    Public Shared Function HeldCount() As Integer
        ' Counts every busy row, both occupied tables and parked orders.
        Return Convert.ToInt32(Exec(
            "SELECT COUNT(*) FROM dbo.Tbl_HoldInvoice h " &
            "WHERE h.HoldStatus = 1 " &
            "AND (@hb <= 0 OR ISNULL(h.BranchID, dbo.FN_Branch_Default()) = @hb) ;",
            P("@hb", ViewerBranch())))
    End Function

    ''' <summary>Sum of the positive totals of the busy hold rows in the viewer's branch.</summary>
    Public Shared Function HeldTotal() As Decimal
        ' Negative totals add 0, and no rows gives 0. For example, totals 10.5, -3 and 2 give
        ' 12.500.
        Return Convert.ToDecimal(Exec(
            "SELECT CAST(ISNULL(SUM(CASE WHEN h.Total > 0 THEN h.Total ELSE 0 END), 0) AS decimal(19,3)) " &
            "FROM dbo.Tbl_HoldInvoice h WHERE h.HoldStatus = 1 " &
            "AND (@hb <= 0 OR ISNULL(h.BranchID, dbo.FN_Branch_Default()) = @hb) ;",
            P("@hb", ViewerBranch())))
    End Function

    ''' <summary>Busy hold rows of the viewer's branch, one entry per hold id, newest first,
    ''' with title, note, customer name and line count.</summary>
    Public Shared Function Held() As DataTable
        ' CustomerID values of 1 or less get an empty name. An empty or NULL title falls back to
        ' the hold ID. Ties on time are ordered by No descending.
        Using c As New SqlConnection(ConStr)
            Using cmd As New SqlCommand(
                "SELECT h.ID, ISNULL(NULLIF(i.Title, N''), h.ID) AS Title, ISNULL(i.Note, N'') AS Note," &
                "        ISNULL(i.HeldAt, h.StartDate) AS HeldAt, h.Total," &
                "        ISNULL(c.CustName, N'') AS CustName," &
                "        (SELECT COUNT(*) FROM dbo.Tbl_DetailsHold d WHERE d.SInvoiceID = h.ID) AS ItemsCount " &
                "FROM dbo.Tbl_HoldInvoice h " &
                "LEFT JOIN dbo.Tbl_HoldInfo i ON i.HoldID = h.ID " &
                "LEFT JOIN dbo.Tbl_Customers c ON c.ID = h.CustomerID AND h.CustomerID > 1 " &
                "WHERE h.HoldStatus = 1 " &
                "AND (@hb <= 0 OR ISNULL(h.BranchID, dbo.FN_Branch_Default()) = @hb) " &
                "ORDER BY ISNULL(i.HeldAt, h.StartDate) DESC, h.No DESC", c)
                Using da As New SqlDataAdapter(cmd)
                    cmd.Parameters.AddWithValue("@hb", ViewerBranch())
                    Dim dt As New DataTable()
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        End Using
    End Function

    ''' <summary>Updates the title and note of an existing Tbl_HoldInfo row.</summary>
    Public Shared Sub SaveInfo(holdId As String, title As String, note As String)
        ' With only WHEN MATCHED, a hold without a Tbl_HoldInfo row is left unchanged and no error
        ' is raised.
        Exec("MERGE dbo.Tbl_HoldInfo AS t USING (SELECT @id AS HoldID) AS s ON t.HoldID = s.HoldID " &
             "WHEN MATCHED THEN UPDATE SET Title = @title, Note = @note;",
             P("@id", holdId), P("@title", title), P("@note", note))
    End Sub

    ''' <summary>Discards a hold: its lines are deleted; a named hold is removed together with
    ''' its Tbl_HoldInfo row, an unnamed one is released (HoldStatus = 0, total/store/customer reset).</summary>
    Public Shared Sub Discard(holdId As String)
        ' XACT_ABORT + transaction: the line delete and the release succeed or fail together.
        Exec("SET XACT_ABORT ON; BEGIN TRAN; " &
             "DELETE FROM dbo.Tbl_DetailsHold WHERE SInvoiceID = @id; " &
             "IF EXISTS (SELECT 1 FROM dbo.Tbl_HoldInfo WHERE HoldID = @id) " &
             "BEGIN DELETE FROM dbo.Tbl_HoldInfo WHERE HoldID = @id; " &
             "DELETE FROM dbo.Tbl_HoldInvoice WHERE ID = @id; END " &
             "ELSE UPDATE dbo.Tbl_HoldInvoice SET HoldStatus = 0, Total = 0, StoreID = -1, CustomerID = -1 WHERE ID = @id; " &
             "COMMIT;",
             P("@id", holdId))
    End Sub

    ' ========= Kitchen quantity journal (Tbl_KitchenSent) =========
    Private Shared Function Query(sql As String, ParamArray args As SqlParameter()) As DataTable
        ' Fill opens and closes the connection.
        Dim dt As New DataTable()
        Using c As New SqlConnection(ConStr)
            Using da As New SqlDataAdapter(sql, c)
                da.SelectCommand.Parameters.AddRange(args)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>Recomputes the hold's header Total from its lines (line total less its
    ''' discount percent, taken on the total without VAT unless tax-inclusive), stores it
    ''' rounded to 3 decimals and returns it.</summary>
    Public Shared Function SetTotalFromLines(holdId As String, taxInclusive As Boolean) As Double
        ' Example: Total 115, TaxValue 15, DiscountPer 10. Not inclusive this gives 115 - (115 -
        ' 15) * 0.10 = 105; inclusive it gives 115 - 115 * 0.10 = 103.5. No lines gives 0, and an
        ' unknown id updates nothing but still returns 0.
        Return Convert.ToDouble(Exec(
            "DECLARE @t float = ISNULL((SELECT SUM(ISNULL(d.Total, 0) - (ISNULL(d.Total, 0) - CASE WHEN @incl = 1 THEN 0 ELSE ISNULL(d.TaxValue, 0) END) * ISNULL(d.DiscountPer, 0) / 100.0) " &
            "                           FROM dbo.Tbl_DetailsHold d WHERE d.SInvoiceID = @id), 0); " &
            "UPDATE dbo.Tbl_HoldInvoice SET Total = ROUND(@t, 3) WHERE ID = @id; " &
            "SELECT ROUND(@t, 3);",
            P("@id", holdId), P("@incl", If(taxInclusive, 1, 0))))
    End Function

    ''' <summary>Whether the hold row is busy (HoldStatus = 1); no row = not busy.</summary>
    Public Shared Function IsBusy(holdId As String) As Boolean
        ' MAX over no rows is NULL, which ISNULL turns into 0, so a missing row reads as not busy.
        Return Convert.ToInt32(If(Exec("SELECT CAST(ISNULL(MAX(CAST(HoldStatus AS int)), 0) AS int) FROM dbo.Tbl_HoldInvoice WHERE ID = @id;",
                                       P("@id", holdId)), 0)) = 1
    End Function

    ''' <summary>
    ''' Any failure, including a connection error, is reported as not installed.
    ''' </summary>
    Public Shared Function KitchenInstalled() As Boolean
        Try
            Return Convert.ToInt32(Exec("SELECT CASE WHEN OBJECT_ID(N'dbo.Tbl_KitchenSent') IS NULL THEN 0 ELSE 1 END")) = 1
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Barcodes differing only after 200 characters merge into one row. The name falls back from
    ''' the product name to the line description to the barcode. A NULL Qty counts as 0.
    ''' </summary>
    Public Shared Function KitchenCurrent(holdId As String) As DataTable
        ' Current quantities from the hold's lines, grouped by the barcode cut to 200 characters.
        Return Query(
            "SELECT LEFT(d.ProductBarcode, 200) AS ProductBarcode, " &
            "       LEFT(MAX(COALESCE(NULLIF(p.ProductNameAr, N''), NULLIF(d.PtoductsDesc, N''), d.ProductBarcode)), 400) AS ItemName, " &
            "       MAX(d.GroupID) AS GroupID, SUM(ISNULL(d.Qty, 0)) AS Qty " &
            "FROM dbo.Tbl_DetailsHold d " &
            "OUTER APPLY (SELECT TOP (1) pp.ProductNameAr FROM dbo.Tbl_Products pp WHERE pp.ProductBarcode = d.ProductBarcode) p " &
            "WHERE d.SInvoiceID = @id GROUP BY LEFT(d.ProductBarcode, 200);",
            P("@id", holdId))
    End Function

    Public Shared Function KitchenSent(holdId As String) As DataTable
        ' SentQty is aliased to Qty so this table has the same columns as KitchenCurrent.
        Return Query("SELECT ProductBarcode, ItemName, GroupID, SentQty AS Qty FROM dbo.Tbl_KitchenSent WHERE HoldID = @id;",
                     P("@id", holdId))
    End Function

    Public Shared Sub KitchenClear(holdId As String)
        Exec("DELETE FROM dbo.Tbl_KitchenSent WHERE HoldID = @id;", P("@id", holdId))
    End Sub

    ''' <summary>Replaces the hold's sent-quantity snapshot and, when kind is given, appends a
    ''' Tbl_KitchenLog entry, in one transaction. Rows with Qty &lt;= 0 are skipped.</summary>
    Public Shared Sub KitchenSave(holdId As String, items As DataTable, kind As String, body As String, userId As Integer)
        Using c As New SqlConnection(ConStr)
            c.Open()
            ' Any exception before Commit disposes the transaction uncommitted and rolls it back.
            ' The old snapshot therefore survives a failed save.
            Using tx = c.BeginTransaction()
                Using cmd As New SqlCommand("DELETE FROM dbo.Tbl_KitchenSent WHERE HoldID = @id;", c, tx)
                    cmd.Parameters.Add(P("@id", holdId))
                    cmd.ExecuteNonQuery()
                End Using
                For Each r As DataRow In items.Rows
                    Dim qty As Double = If(IsDBNull(r("Qty")), 0, Convert.ToDouble(r("Qty")))
                    ' A DBNull or non-positive Qty leaves the item out of the snapshot entirely.
                    If qty <= 0 Then Continue For
                    Using cmd As New SqlCommand("INSERT INTO dbo.Tbl_KitchenSent (HoldID, ProductBarcode, ItemName, GroupID, SentQty) VALUES (@id, @b, @n, @g, @q);", c, tx)
                        cmd.Parameters.Add(P("@id", holdId))
                        cmd.Parameters.Add(P("@b", Convert.ToString(r("ProductBarcode"))))
                        cmd.Parameters.Add(P("@n", If(IsDBNull(r("ItemName")), Nothing, Convert.ToString(r("ItemName")))))
                        ' CObj types the If as Object. Without it Nothing would become Integer 0
                        ' instead of NULL.
                        cmd.Parameters.Add(P("@g", If(IsDBNull(r("GroupID")), Nothing, CObj(Convert.ToInt32(r("GroupID"))))))
                        cmd.Parameters.Add(P("@q", qty))
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                ' An empty kind writes no log entry. A Nothing body is stored as NULL.
                If Not String.IsNullOrEmpty(kind) Then
                    Using cmd As New SqlCommand("INSERT INTO dbo.Tbl_KitchenLog (HoldID, Kind, Body, UserID) VALUES (@id, @k, @body, @u);", c, tx)
                        cmd.Parameters.Add(P("@id", holdId))
                        cmd.Parameters.Add(P("@k", kind))
                        cmd.Parameters.Add(P("@body", body))
                        cmd.Parameters.Add(P("@u", userId))
                        cmd.ExecuteNonQuery()
                    End Using
                End If
                tx.Commit()
            End Using
        End Using
    End Sub
End Class
