' Wraps the SP_Coins stored procedure for currency records, picking the operation with the @Type
' parameter on every call. Each method builds its own connection and command from
' Connection.ConStr, then either runs ExecuteScalar or fills a DataTable through a SqlDataAdapter.
' SelectAll and GetLocalCoins go through LookupCache under keys starting with "DA_Coins." and fall
' back to their private FromDb loaders. Insert, Update and Delete call LookupCache.Invalidate with
' that same prefix before they write. SelectByID and CheckCoinsIsExsist always query the database
' directly.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp
Public Class DA_Coins
    ''' <summary>
    ''' Runs SP_Coins in "CheckCoinsIsExsist" mode with only the currency name, then turns the
    ''' scalar into a flag: any positive value gives 1 and anything else gives 0, so a scalar of 3
    ''' returns 1.
    ''' </summary>
    Public Function CheckCoinsIsExsist(obj_BR_Coins As BR_Coins) As Integer
        Dim _result As Integer = 0
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_Coins"
            SQLComm.Parameters.AddWithValue("@Type", "CheckCoinsIsExsist")
            SQLComm.Parameters.AddWithValue("@ArEnCurrencyName", obj_BR_Coins.ArEnCurrencyName)
            SQLConn.Open()
            ' The scalar is converted to Integer implicitly. A Nothing result, with no row
            ' returned, becomes 0 and the method returns 0, while a database NULL cannot be
            ' converted and throws.
            _result = SQLComm.ExecuteScalar
            If _result > 0 Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Finally closes the connection on the Return path as well as the exception path, so
            ' the early Return inside Try still releases it.
            SQLConn.Close()
        End Try
    End Function



    Public Function Insert(ByVal Obj_BR_Coins As BR_Coins) As Integer
        ' This call uses the "DA_Coins." prefix that both the SelectAll and GetLocalCoins cache
        ' keys start with. It runs before the command is even built, so it happens even when the
        ' insert then fails.
        LookupCache.Invalidate("DA_Coins.")
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim ret As Integer
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_Coins"
            With Obj_BR_Coins
                SQLComm.Parameters.AddWithValue("@Type", "Insert")
                SQLComm.Parameters.AddWithValue("@ArEnCurrencyName", .ArEnCurrencyName)
                SQLComm.Parameters.AddWithValue("@CurrencySymbol", .CurrencySymbol)
                SQLComm.Parameters.AddWithValue("@NumberOfDecimalPlaces", .NumberOfDecimalPlaces)
                SQLComm.Parameters.AddWithValue("@ConversionFactor", .ConversionFactor)
                SQLComm.Parameters.AddWithValue("@LocalCurrency", .LocalCurrency)
            End With
            SQLConn.Open()
            ' ret is whatever scalar the procedure selects, converted to Integer; it stays 0 when
            ' no value comes back.
            ret = SQLComm.ExecuteScalar()
        Catch ex As Exception
            ' The connection is closed here because the rethrow skips the OpenAndCloseConn call
            ' below, so otherwise the connection opened above would stay open.
            SQLConn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(SQLConn, SQLComm)
        Return ret
    End Function
    Public Function Update(ByVal Obj_BR_Coins As BR_Coins) As Integer
        LookupCache.Invalidate("DA_Coins.")
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim ret As Integer
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_Coins"
            With Obj_BR_Coins
                SQLComm.Parameters.AddWithValue("@Type", "Update")
                SQLComm.Parameters.AddWithValue("@ID", .ID)
                SQLComm.Parameters.AddWithValue("@ArEnCurrencyName", .ArEnCurrencyName)
                SQLComm.Parameters.AddWithValue("@CurrencySymbol", .CurrencySymbol)
                SQLComm.Parameters.AddWithValue("@NumberOfDecimalPlaces", .NumberOfDecimalPlaces)
                SQLComm.Parameters.AddWithValue("@ConversionFactor", .ConversionFactor)
                SQLComm.Parameters.AddWithValue("@LocalCurrency", .LocalCurrency)
            End With
            SQLConn.Open()
            ret = SQLComm.ExecuteScalar()
        Catch ex As Exception
            SQLConn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(SQLConn, SQLComm)
        Return ret
    End Function

    Public Function Delete(ByVal Obj_BR_Coins As BR_Coins) As Integer
        ' Invalidates the shared "DA_Coins." prefix like the other writes, so the cached lists are
        ' covered by deletes too.
        LookupCache.Invalidate("DA_Coins.")
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim ret As Integer
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_Coins"
            With Obj_BR_Coins
                SQLComm.Parameters.AddWithValue("@Type", "Delete")
                ' Only @Type and @ID reach the procedure; the other fields of the object are
                ' ignored for a delete.
                SQLComm.Parameters.AddWithValue("@ID", .ID)
            End With
            SQLConn.Open()
            ret = SQLComm.ExecuteScalar()
        Catch ex As Exception
            SQLConn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(SQLConn, SQLComm)
        Return ret
    End Function

    Public Function SelectAll() As DataTable
        ' The cache key joins the prefix with LanguageID, for example LanguageID 2 gives
        ' "DA_Coins.SelectAll|2", so each language has its own entry. SelectAllFromDb is passed as
        ' a delegate, not called here.
        Return LookupCache.Get(Of DataTable)("DA_Coins.SelectAll|" & CStr(LanguageID), Function() SelectAllFromDb())
    End Function
    Private Function SelectAllFromDb() As DataTable
        Dim dt = New DataTable
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_Coins"
            SQLComm.Parameters.AddWithValue("@Type", "Select")
            da.SelectCommand = SQLComm
            ' The connection is never opened explicitly: SqlDataAdapter.Fill opens a closed
            ' connection itself and closes it again afterwards.
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(SQLConn, SQLComm)
        Return dt
    End Function

    Public Function GetLocalCoins() As DataTable
        ' Uses the same per-language key pattern as SelectAll but with its own name. That keeps
        ' the two lists in separate entries while both stay under the "DA_Coins." prefix that the
        ' writes invalidate.
        Return LookupCache.Get(Of DataTable)("DA_Coins.GetLocalCoins|" & CStr(LanguageID), Function() GetLocalCoinsFromDb())
    End Function
    Private Function GetLocalCoinsFromDb() As DataTable
        Dim dt = New DataTable
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_Coins"
            SQLComm.Parameters.AddWithValue("@Type", "GetLocalCoins")

            ' Sends 0 when the interface language is Arabic and 1 for any other language. IIf
            ' evaluates both branches, which is harmless here because both are constants.
            SQLComm.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            da.SelectCommand = SQLComm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex

        End Try
        Connection.OpenAndCloseConn(SQLConn, SQLComm)
        Return dt
    End Function
    ''' <summary>
    ''' Not cached, so it reflects the latest data on every call. If no row matches the ID, Fill
    ''' leaves the returned table with no rows.
    ''' </summary>
    Public Function SelectByID(ByVal Obj_BR_Coins As BR_Coins) As DataTable
        Dim dt = New DataTable
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_Coins"
            SQLComm.Parameters.AddWithValue("@Type", "SelectByID")
            SQLComm.Parameters.AddWithValue("@ID", Obj_BR_Coins.ID)
            da.SelectCommand = SQLComm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(SQLConn, SQLComm)
        Return dt
    End Function
End Class
