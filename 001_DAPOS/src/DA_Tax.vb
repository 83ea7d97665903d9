' Reads and maintains tax records through the SP_Tax stored procedure, where @Type picks the
' operation and @Language picks which language's text comes back. The active-tax list is served
' through LookupCache under a key that starts with "DA_Tax." and carries LanguageID, so each
' language holds its own table. Insert, Update and Delete clear every entry under that prefix
' before they touch the database. SelectAll and SelectByID always query the database. Each method
' builds its own connection and command and keeps nothing between calls.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp

Public Class DA_Tax

    Public Function GetTaxIsActive() As DataTable
        ' The lambda defers the query to LookupCache, which decides when GetTaxIsActiveFromDb
        ' runs; appending LanguageID keeps the Arabic and non-Arabic tables under separate keys.
        Return LookupCache.Get("DA_Tax.GetTaxIsActive|" & LanguageID, Function() GetTaxIsActiveFromDb())
    End Function

    Private Function GetTaxIsActiveFromDb() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Tax"
            cmd.Parameters.AddWithValue("@Type", "GetTaxIsActive")
            ' IIf sends 0 when LanguageID is Arabic and 1 for any other value.
            cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            ' Fill opens the closed connection for the query and closes it again, so no explicit
            ' Open is needed here.
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function
    Public Function CheckTaxIsExsist(obj_BR_Tax As BR_Tax) As Integer
        Dim count As Integer = 0
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Tax"
            cmd.Parameters.AddWithValue("@Type", "CheckTaxIsExsist")
            cmd.Parameters.AddWithValue("@ArTax", obj_BR_Tax.ArTax)
            con.Open()
            ' The scalar is converted implicitly to Integer; an empty result gives Nothing, which
            ' becomes 0 and so reports no match.
            count = cmd.ExecuteScalar()
            ' This is the only close on the success path, because Return leaves the Try before any
            ' later code runs.
            con.Close()
            ' Any positive count is folded to 1, so callers get a flag rather than the number of
            ' rows sharing this ArTax.
            If count > 0 Then Return 1 Else Return 0
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
    End Function
    Public Function Insert(Obj_BR_Tax As BR_Tax) As Integer
        ' Clearing runs before the procedure executes and uses the bare "DA_Tax." prefix, so the
        ' keys for every language are removed.
        LookupCache.Invalidate("DA_Tax.")
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim Inserted As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Tax"
            With Obj_BR_Tax
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@ArTax", .ArTax)
                cmd.Parameters.AddWithValue("@EnTax", .EnTax)
                cmd.Parameters.AddWithValue("@TaxValue", .TaxValue)
                cmd.Parameters.AddWithValue("@IsActive", .IsActive)
            End With
            con.Open()
            Inserted = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        ' Reached only when no exception was thrown, since the Catch always rethrows.
        Connection.OpenAndCloseConn(con, cmd)
        Return Inserted
    End Function
    Public Function Update(Obj_BR_Tax As BR_Tax) As Integer
        LookupCache.Invalidate("DA_Tax.")
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim Updated As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Tax"
            With Obj_BR_Tax
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@ArTax", .ArTax)
                cmd.Parameters.AddWithValue("@EnTax", .EnTax)
                cmd.Parameters.AddWithValue("@TaxValue", .TaxValue)
                cmd.Parameters.AddWithValue("@IsActive", .IsActive)
            End With
            con.Open()
            Updated = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return Updated
    End Function
    Public Function Delete(Obj_BR_Tax As BR_Tax) As Integer
        LookupCache.Invalidate("DA_Tax.")
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim Deleted As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Tax"
            With Obj_BR_Tax
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            con.Open()
            Deleted = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return Deleted
    End Function

    Public Function SelectAll() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Tax"
            cmd.Parameters.AddWithValue("@Type", "Select")
            ' SelectAll is not cached, so it reflects writes at once even while GetTaxIsActive may
            ' be served from LookupCache.
            cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function
    Public Function SelectByID(Obj_BR_Tax As BR_Tax) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Tax"
            cmd.Parameters.AddWithValue("@Type", "SelectByID")
            ' Only ID is read from the argument; its other properties play no part in this lookup.
            cmd.Parameters.AddWithValue("@ID", Obj_BR_Tax.ID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function
End Class
