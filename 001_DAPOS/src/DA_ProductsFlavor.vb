' Wraps the SP_ProductFlavor stored procedure for product flavor rows. Each call picks the
' operation by the @Type text it sends and passes only the fields that operation needs. Writes
' return the procedure's first scalar as an Integer, and reads fill a DataTable through a
' SqlDataAdapter. SelectByBarcodeNo goes through LookupCache under a key starting with
' "DA_ProductsFlavor.", and Insert and Delete invalidate that prefix so cached barcode lookups do
' not outlive a change. Each call opens its own connection from Connection.ConStr.
Imports SELNOLOR
Imports System.Data.SqlClient
Imports GeneralApp
Public Class DA_ProductsFlavor

    Public Function Insert(ByVal Obj_BR_ProductsFlavor As BR_ProductsFlavor) As Integer
        ' The cache is invalidated before and after the write. The prefix covers the keys built in
        ' SelectByBarcodeNo, so any renamed key must keep the "DA_ProductsFlavor." start.
        LookupCache.Invalidate("DA_ProductsFlavor.")

        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_ProductFlavor"
                With Obj_BR_ProductsFlavor
                    sqlcomm.Parameters.AddWithValue("@Type", "Insert")
                    sqlcomm.Parameters.AddWithValue("@MasterBarcode", .MasterBarcode)
                    sqlcomm.Parameters.AddWithValue("@ItemName", .ItemName)
                    sqlcomm.Parameters.AddWithValue("@ProductBarcode", .ProductBarcode)
                End With
                SqlConn.Open()
                ' ExecuteScalar returns the first column of the first row; when the procedure
                ' returns no rows it gives Nothing, which CInt turns into 0.
                Insert = CInt(sqlcomm.ExecuteScalar)
            End With
        Catch ex As Exception
            ' On failure the connection is closed and the exception rethrown, so the second
            ' invalidation below is skipped and only the one made before the write has happened.
            SqlConn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        LookupCache.Invalidate("DA_ProductsFlavor.")

    End Function
    ''' <summary>
    ''' Only the master barcode is sent, so the procedure decides from that one value which rows to
    ''' remove; the cache prefix is cleared before and after, as in Insert.
    ''' </summary>
    Public Function Delete(ByVal Obj_BR_ProductsFlavor As BR_ProductsFlavor) As Integer
        LookupCache.Invalidate("DA_ProductsFlavor.")

        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_ProductFlavor"
                With Obj_BR_ProductsFlavor
                    sqlcomm.Parameters.AddWithValue("@Type", "Delete")
                    sqlcomm.Parameters.AddWithValue("@MasterBarcode", .MasterBarcode)
                End With
                SqlConn.Open()
                Delete = CInt(sqlcomm.ExecuteScalar)
            End With
        Catch ex As Exception
            SqlConn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        LookupCache.Invalidate("DA_ProductsFlavor.")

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
                .CommandText = "SP_ProductFlavor"
                .Parameters.AddWithValue("@Type", "Select")

                ' The procedure gets 0 when the program language is Arabic and 1 for any other
                ' language.
                .Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))


                adp.SelectCommand = sqlcomm
                ' Fill opens the closed connection itself and closes it again when done, so no
                ' explicit Open is needed before it.
                adp.Fill(dt)
            End With
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        Return dt

    End Function
    Public Function SelectByID(ByVal Obj_BR_ProductsFlavor As BR_ProductsFlavor) As DataTable
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Dim dt As New DataTable
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_ProductFlavor"
                .Parameters.AddWithValue("@Type", "SelectByID")
                .Parameters.AddWithValue("@ID", Obj_BR_ProductsFlavor.ID)
                adp.SelectCommand = sqlcomm
                adp.Fill(dt)
            End With
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        Return dt
    End Function
    Public Function SelectByBarcodeNo(ByVal Obj_BR_ProductsFlavor As BR_ProductsFlavor) As DataTable
        ' The key joins method name, language and barcode with "|"; for barcode "123" it ends in
        ' "|123", and a Nothing barcode becomes an empty string through Convert.ToString, so it
        ' shares one entry with an empty barcode.
        Dim key As String = "DA_ProductsFlavor.SelectByBarcodeNo|" & _
                            CStr(PublicVariables.LanguageID) & "|" & _
                            Convert.ToString(Obj_BR_ProductsFlavor.ProductBarcode)
        ' The lambda runs the database query only when LookupCache calls it; it captures the
        ' passed object, so its ProductBarcode is read at that moment.
        Return LookupCache.[Get](key, Function() Me.SelectByBarcodeNoFromDb(Obj_BR_ProductsFlavor))
    End Function
    ''' <summary>
    ''' Uncached query behind SelectByBarcodeNo; it sends no language parameter, so the language
    ''' only separates cache entries.
    ''' </summary>
    Private Function SelectByBarcodeNoFromDb(ByVal Obj_BR_ProductsFlavor As BR_ProductsFlavor) As DataTable
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Dim dt As New DataTable
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_ProductFlavor"

                .Parameters.AddWithValue("@Type", "SelectByBarcode")
                .Parameters.AddWithValue("@ProductBarcode", Obj_BR_ProductsFlavor.ProductBarcode)
                adp.SelectCommand = sqlcomm
                adp.Fill(dt)
            End With
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        Return dt
    End Function
    Public Function SelectByMasterBarcodeNo(ByVal Obj_BR_ProductsFlavor As BR_ProductsFlavor) As DataTable
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Dim dt As New DataTable
        Dim sqlcomm As SqlCommand
        Try
            sqlcomm = New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_ProductFlavor"

                .Parameters.AddWithValue("@Type", "SelectByMasterBarcode")
                .Parameters.AddWithValue("@MasterBarcode", Obj_BR_ProductsFlavor.MasterBarcode)
                adp.SelectCommand = sqlcomm
                adp.Fill(dt)
            End With
        Catch ex As Exception

            Throw ex
        End Try
        Connection.OpenAndCloseConn(SqlConn, sqlcomm)
        Return dt

    End Function

    ''' <summary>
    ''' Turns the procedure's count into a flag: a count of 3 returns 1, while zero or a negative
    ''' count returns 0. A row-less result gives Nothing, which CInt makes 0; a DBNull scalar would
    ''' make CInt throw.
    ''' </summary>
    Public Function CheckItemsIsExsist(ByVal obj_BR_ProductsFlavor As BR_ProductsFlavor) As Integer
        Dim SqlConn As New SqlConnection(Connection.ConStr)
        Dim count As Integer = 0
        Try
            Dim sqlcomm As New SqlCommand
            With sqlcomm
                .Connection = SqlConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SP_ProductFlavor"
                .Parameters.AddWithValue("@Type", "CheckItemsIsExsist")
                .Parameters.AddWithValue("@ProductBarcode", obj_BR_ProductsFlavor.ProductBarcode)
                SqlConn.Open()
                count = CInt(.ExecuteScalar())
                If count > 0 Then
                    Return 1
                Else
                    Return 0
                End If
            End With
        Catch ex As Exception

            Throw ex

        Finally
            ' The Finally closes the connection on both return paths and when the exception is
            ' rethrown.
            SqlConn.Close()
        End Try
    End Function

End Class
