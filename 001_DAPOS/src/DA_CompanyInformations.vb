' Wraps the SP_CompanyInformations stored procedure for company records, with @Type choosing the
' operation as in the other data-access classes. Insert and Update map every
' BR_CompanyInformations field to a parameter and return a scalar. Delete and SelectByID need only
' the ID. SelectAll and SelectFirstCompany also send a language flag derived from LanguageID.
' Nothing here goes through LookupCache, so each read hits the database and writes have no cache
' to invalidate.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp
Public Class DA_CompanyInformations
    Public Function Insert(ByVal Obj_BR_CompanyInformations As BR_CompanyInformations) As Integer
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim ret As Integer
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_CompanyInformations"
            With Obj_BR_CompanyInformations
                SQLComm.Parameters.AddWithValue("@Type", "Insert")
                SQLComm.Parameters.AddWithValue("@ArName", .ArName)
                SQLComm.Parameters.AddWithValue("@EnName", .EnName)
                SQLComm.Parameters.AddWithValue("@CompAddress", .CompAddress)
                SQLComm.Parameters.AddWithValue("@Phone", .Phone)
                SQLComm.Parameters.AddWithValue("@Fax", .Fax)
                SQLComm.Parameters.AddWithValue("@Website", .Website)
                SQLComm.Parameters.AddWithValue("@Email", .Email)
                ' AddWithValue infers each parameter's SQL type from the runtime .NET type of the
                ' value, so Logo, TaxDate and the work-time fields are typed by whatever the BR
                ' object holds.
                SQLComm.Parameters.AddWithValue("@Logo", .Logo)
                SQLComm.Parameters.AddWithValue("@UnderTax", .UnderTax)
                SQLComm.Parameters.AddWithValue("@TaxNumber", .TaxNumber)
                SQLComm.Parameters.AddWithValue("@TaxDate", .TaxDate)
                SQLComm.Parameters.AddWithValue("@StartWorkDate", .StartWorkDate)
                SQLComm.Parameters.AddWithValue("@StartWork", .StartWork)
                SQLComm.Parameters.AddWithValue("@EndWork", .EndWork)
            End With
            SQLConn.Open()
            ret = SQLComm.ExecuteScalar()
        Catch ex As Exception
            ' The connection is closed before rethrowing because the OpenAndCloseConn call after
            ' the Try is skipped on failure.
            SQLConn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(SQLConn, SQLComm)
        Return ret
    End Function

    Public Function Update(ByVal Obj_BR_CompanyInformations As BR_CompanyInformations) As Integer
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim ret As Integer
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_CompanyInformations"
            With Obj_BR_CompanyInformations
                SQLComm.Parameters.AddWithValue("@Type", "Update")
                SQLComm.Parameters.AddWithValue("@ID", .ID)
                SQLComm.Parameters.AddWithValue("@ArName", .ArName)
                SQLComm.Parameters.AddWithValue("@EnName", .EnName)
                SQLComm.Parameters.AddWithValue("@CompAddress", .CompAddress)
                SQLComm.Parameters.AddWithValue("@Phone", .Phone)
                SQLComm.Parameters.AddWithValue("@Fax", .Fax)
                SQLComm.Parameters.AddWithValue("@Website", .Website)
                SQLComm.Parameters.AddWithValue("@Email", .Email)
                SQLComm.Parameters.AddWithValue("@Logo", .Logo)
                SQLComm.Parameters.AddWithValue("@UnderTax", .UnderTax)
                SQLComm.Parameters.AddWithValue("@TaxNumber", .TaxNumber)
                SQLComm.Parameters.AddWithValue("@TaxDate", .TaxDate)
                SQLComm.Parameters.AddWithValue("@StartWorkDate", .StartWorkDate)
                SQLComm.Parameters.AddWithValue("@StartWork", .StartWork)
                SQLComm.Parameters.AddWithValue("@EndWork", .EndWork)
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

    Public Function Delete(ByVal Obj_BR_CompanyInformations As BR_CompanyInformations) As Integer
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim ret As Integer
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_CompanyInformations"
            With Obj_BR_CompanyInformations
                SQLComm.Parameters.AddWithValue("@Type", "Delete")
                SQLComm.Parameters.AddWithValue("@ID", .ID)
            End With
            SQLConn.Open()
            ' ret takes the scalar the procedure selects and is 0 when no value is returned.
            ret = SQLComm.ExecuteScalar()
        Catch ex As Exception
            SQLConn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(SQLConn, SQLComm)
        Return ret
    End Function

    ''' <summary>
    ''' The connection is never opened explicitly; SqlDataAdapter.Fill opens and closes it around
    ''' the query.
    ''' </summary>
    Public Function SelectAll() As DataTable
        Dim dt = New DataTable
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_CompanyInformations"
            SQLComm.Parameters.AddWithValue("@Type", "Select")
            ' 0 is sent for Arabic and 1 for any other language, so the procedure receives exactly
            ' one of these two values.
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
    ''' Same as SelectAll except for the "SelectFirstCompany" mode; which row counts as first is
    ''' decided inside the procedure.
    ''' </summary>
    Public Function SelectFirstCompany() As DataTable
        Dim dt = New DataTable
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_CompanyInformations"
            SQLComm.Parameters.AddWithValue("@Type", "SelectFirstCompany")
            SQLComm.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            da.SelectCommand = SQLComm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(SQLConn, SQLComm)
        Return dt
    End Function

    Public Function SelectByID(ByVal Obj_BR_CompanyInformations As BR_CompanyInformations) As DataTable
        Dim dt = New DataTable
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_CompanyInformations"
            SQLComm.Parameters.AddWithValue("@Type", "SelectByID")
            SQLComm.Parameters.AddWithValue("@ID", Obj_BR_CompanyInformations.ID)
            da.SelectCommand = SQLComm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(SQLConn, SQLComm)
        Return dt
    End Function
    ''' <summary>
    ''' Checks only the Arabic name, ArName; EnName is not sent. Any positive scalar becomes 1 and
    ''' anything else becomes 0, so a scalar of 2 returns 1.
    ''' </summary>
    Public Function CheckCompanyNameIsExsist(obj_BR_CompanyInformations As BR_CompanyInformations) As Integer
        Dim _result As Integer = 0
        Dim SQLComm As SqlCommand
        Dim SQLConn As New SqlConnection(Connection.ConStr)
        Try
            SQLComm = New SqlCommand()
            SQLComm.Connection = SQLConn
            SQLComm.CommandType = CommandType.StoredProcedure
            SQLComm.CommandText = "SP_CompanyInformations"
            SQLComm.Parameters.AddWithValue("@Type", "CheckCompanyNameIsExsist")
            SQLComm.Parameters.AddWithValue("@ArName", obj_BR_CompanyInformations.ArName)

            SQLConn.Open()
            ' The implicit Integer conversion turns a Nothing result into 0, which returns 0, but
            ' throws on a database NULL.
            _result = SQLComm.ExecuteScalar
            If _result > 0 Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Finally runs after the Return inside Try as well, so the connection is closed on
            ' both outcomes.
            SQLConn.Close()
        End Try
    End Function
End Class
