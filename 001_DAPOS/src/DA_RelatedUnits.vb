' Stores and removes related unit links between a master barcode and its product barcodes, plus
' checks that also touch flavor and product rows. Instance methods wrap SP_RelatedUnits, pick the
' operation with @Type, and return either a scalar as Integer or a filled DataTable. Shared
' methods run inline SQL instead. SectionCounts reports how many related unit and flavor rows a
' master has. DeleteItemLinks and DeleteLinkPair delete links in one batch, then clear
' IsRelatedUnit on products left as master of nothing. Every call opens its own connection from
' Connection.ConStr.
Imports SELNOLOR
Imports System.Data.SqlClient
Imports GeneralApp
Public Class DA_RelatedUnits

    Public Function Insert(ByVal Obj_BR_RelatedUnits As BR_RelatedUnits) As Integer
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_RelatedUnits"
                With Obj_BR_RelatedUnits
                    sqlcomm.Parameters.AddWithValue("@Type", "Insert")
                    sqlcomm.Parameters.AddWithValue("@MasterBarcode", .MasterBarcode)
                    sqlcomm.Parameters.AddWithValue("@ItemName", .ItemName)
                    sqlcomm.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                    sqlcomm.Parameters.AddWithValue("@UnitID", .UnitID)
                    sqlcomm.Parameters.AddWithValue("@Rate", .Rate)
                    sqlcomm.Parameters.AddWithValue("@Min", .Min)
                    sqlcomm.Parameters.AddWithValue("@Max", .Max)

                End With
                SqlConn.Open()
                ' The scalar's first value becomes the result; no row yields Nothing, which CInt
                ' turns into 0.
                Insert = CInt(sqlcomm.ExecuteScalar)
            End With
        Catch ex As Exception

            Throw ex
        Finally
            ' Here the cleanup call sits in Finally, so it runs on success and after a failed
            ' write alike.
            Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        End Try

    End Function
    Public Function Delete(ByVal Obj_BR_RelatedUnits As BR_RelatedUnits) As Integer
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_RelatedUnits"
                With Obj_BR_RelatedUnits
                    sqlcomm.Parameters.AddWithValue("@Type", "Delete")
                    ' Only the master barcode is passed; compare DeleteByBarcode, which also sends
                    ' the product barcode.
                    sqlcomm.Parameters.AddWithValue("@MasterBarcode", .MasterBarcode)
                End With
                SqlConn.Open()
                Delete = CInt(sqlcomm.ExecuteScalar)
            End With
        Catch ex As Exception

            Throw ex
        Finally
            Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        End Try

    End Function
    Public Function DeleteByBarcode(ByVal Obj_BR_RelatedUnits As BR_RelatedUnits) As Integer
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_RelatedUnits"
                With Obj_BR_RelatedUnits
                    sqlcomm.Parameters.AddWithValue("@Type", "DeleteByBarcode")
                    sqlcomm.Parameters.AddWithValue("@MasterBarcode", .MasterBarcode)
                    sqlcomm.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                End With
                SqlConn.Open()
                ' Same shape as Delete but with the product barcode added, so the procedure
                ' receives both sides of the link.
                DeleteByBarcode = CInt(sqlcomm.ExecuteScalar)
            End With
        Catch ex As Exception

            Throw ex
        Finally
            Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        End Try

    End Function
    Public Function SelectAll() As DataTable
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Dim dt As New DataTable
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_RelatedUnits"
                .Parameters.AddWithValue("@Type", "Select")
                adp.SelectCommand = sqlcomm
                ' Fill opens and closes the connection itself, which is why no Open precedes it in
                ' the select methods.
                adp.Fill(dt)
            End With
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        Return dt

    End Function
    Public Function SelectByID(ByVal Obj_BR_RelatedUnits As BR_RelatedUnits) As DataTable
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Dim dt As New DataTable
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_RelatedUnits"
                .Parameters.AddWithValue("@Type", "SelectByID")
                .Parameters.AddWithValue("@ID", Obj_BR_RelatedUnits.ID)
                adp.SelectCommand = sqlcomm
                adp.Fill(dt)
            End With
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        Return dt
    End Function
    Public Function SelectByBarcodeNo(ByVal Obj_BR_RelatedUnits As BR_RelatedUnits) As DataTable
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Dim dt As New DataTable
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_RelatedUnits"
                .Parameters.AddWithValue("@Type", "SelectByBarcode")
                ' SelectByBarcode is keyed by the product barcode and SelectByMasterBarcode below
                ' by the master, the two columns a Tbl_RelatedUnits row holds.
                .Parameters.AddWithValue("@ProductBarcode", Obj_BR_RelatedUnits.ProductBarcode)
                adp.SelectCommand = sqlcomm
                adp.Fill(dt)
            End With
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        Return dt
    End Function
    Public Function SelectByMasterBarcodeNo(ByVal Obj_BR_RelatedUnits As BR_RelatedUnits) As DataTable
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Dim dt As New DataTable
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_RelatedUnits"
                .Parameters.AddWithValue("@Type", "SelectByMasterBarcode")
                .Parameters.AddWithValue("@MasterBarcode", Obj_BR_RelatedUnits.MasterBarcode)
                adp.SelectCommand = sqlcomm
                adp.Fill(dt)
            End With
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        Return dt

    End Function

    Public Function CheckItemsIsExsist(ByVal obj_BR_RelatedUnits As BR_RelatedUnits) As Integer
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim count As Integer = 0
        Try
            Dim sqlcomm As New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_RelatedUnits"
                .Parameters.AddWithValue("@Type", "CheckItemsIsExsist")
                .Parameters.AddWithValue("@ProductBarcode", obj_BR_RelatedUnits.ProductBarcode)
                SqlConn.Open()
                count = CInt(.ExecuteScalar())
                ' A count of 2 returns 1; zero, a negative count, or no row (Nothing, made 0 by
                ' CInt) returns 0.
                If count > 0 Then
                    Return 1
                Else
                    Return 0
                End If
            End With
        Catch ex As Exception

            Throw ex

        Finally
            ' Dispose in Finally releases the connection on both returns and on the rethrow.
            SqlConn.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Counts the rows saved for a given master barcode:
    '''   related = count in Tbl_RelatedUnits where MasterBarcode = @b
    '''   flavors = count in Tbl_ProductFlavor where MasterBarcode = @b
    ''' Returns False if no row is read.
    ''' </summary>
    Public Shared Function SectionCounts(ByVal masterBarcode As String, ByRef related As Integer, ByRef flavors As Integer) As Boolean
        ' Both counts come from one row of two scalar subqueries over the same @b, so a single
        ' round trip fills both ByRef values; when Read finds no row they keep whatever the caller
        ' passed in.
        Using conn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("SELECT (SELECT COUNT(*) FROM dbo.Tbl_RelatedUnits WHERE MasterBarcode = @b), (SELECT COUNT(*) FROM dbo.Tbl_ProductFlavor WHERE MasterBarcode = @b)", conn)
                ' A Nothing barcode is sent as an empty string, so the counts are those for rows
                ' whose MasterBarcode is empty.
                cmd.Parameters.Add("@b", SqlDbType.NVarChar, 100).Value = If(masterBarcode, String.Empty)
                conn.Open()
                Using r = cmd.ExecuteReader()
                    If Not r.Read Then Return False
                    ' GetInt32 matches COUNT(*), which SQL Server returns as int.
                    related = r.GetInt32(0)
                    flavors = r.GetInt32(1)
                    Return True
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Deletes every related unit row where this barcode is the master or the
    ''' related unit, and every flavor row where it is the master, then resets
    ''' IsRelatedUnit on any other master item that has no related units left.
    ''' Returns the total number of rows deleted.
    ''' </summary>
    Public Shared Function DeleteItemLinks(ByVal barcode As String) As Integer
        Using conn As New SqlConnection(Connection.ConStr)
            ' The masters that list this barcode as a related unit are saved in @others before the
            ' delete, because once those rows are gone there is nothing left to find them by. The
            ' barcode itself is excluded, so its own product row is never reset here. @@ROWCOUNT
            ' is read straight after each DELETE, so no statement may be placed between a DELETE
            ' and the line that reads it.
            Using cmd As New SqlCommand("DECLARE @others TABLE (Barcode NVARCHAR(100)); " & _
                "INSERT INTO @others SELECT DISTINCT MasterBarcode FROM dbo.Tbl_RelatedUnits WHERE ProductBarcode = @b AND MasterBarcode <> @b; " & _
                "DELETE FROM dbo.Tbl_RelatedUnits WHERE MasterBarcode = @b OR ProductBarcode = @b; " & _
                "DECLARE @n INT = @@ROWCOUNT; " & _
                "DELETE FROM dbo.Tbl_ProductFlavor WHERE MasterBarcode = @b; " & _
                "SET @n = @n + @@ROWCOUNT; " & _
                "UPDATE p SET IsRelatedUnit = 0 " & _
                "FROM dbo.Tbl_Products p JOIN @others o ON o.Barcode = p.ProductBarcode " & _
                "WHERE NOT EXISTS (SELECT 1 FROM dbo.Tbl_RelatedUnits r WHERE r.MasterBarcode = p.ProductBarcode); " & _
                "SELECT @n;", conn)
                ' Nothing becomes an empty string, which then matches rows whose barcodes are
                ' empty.
                cmd.Parameters.Add("@b", SqlDbType.NVarChar, 100).Value = If(barcode, String.Empty)
                conn.Open()
                ' Example: with rows A→B, A→D, B→C and two flavor rows under master B, calling
                ' with B gives @others = {A}. It deletes A→B and B→C (n = 2), then both flavors (n
                ' = 4). A keeps A→D, so its IsRelatedUnit is left alone, and 4 is returned.
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Deletes the RelatedUnits rows for one specific pair where either side could
    ''' be the master in the saved row: (barcode → other) or (other → barcode). Then
    ''' resets IsRelatedUnit on each side that is no longer the master of any
    ''' related unit. Returns the number of rows deleted.
    ''' </summary>
    Public Shared Function DeleteLinkPair(ByVal barcode As String, ByVal other As String) As Integer
        Using conn As New SqlConnection(Connection.ConStr)
            ' Both directions are removed in one DELETE, so the count covers either orientation.
            ' The UPDATE resets only the two given products, and only those that no remaining row
            ' names as master.
            Using cmd As New SqlCommand("DELETE FROM dbo.Tbl_RelatedUnits " & _
                "WHERE (MasterBarcode = @b AND ProductBarcode = @o) OR (MasterBarcode = @o AND ProductBarcode = @b); " & _
                "DECLARE @n INT = @@ROWCOUNT; " & _
                "UPDATE dbo.Tbl_Products SET IsRelatedUnit = 0 " & _
                "WHERE ProductBarcode IN (@b, @o) " & _
                "AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_RelatedUnits r WHERE r.MasterBarcode = dbo.Tbl_Products.ProductBarcode); " & _
                "SELECT @n;", conn)
                cmd.Parameters.Add("@b", SqlDbType.NVarChar, 100).Value = If(barcode, String.Empty)
                cmd.Parameters.Add("@o", SqlDbType.NVarChar, 100).Value = If(other, String.Empty)
                conn.Open()
                ' Example: with rows X→Y, Y→X and X→Z, calling with X and Y deletes 2 rows. Y is
                ' set to 0, X is left alone because X→Z remains, and 2 is returned. If barcode and
                ' other are equal, only a self-link row matches.
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

End Class
