' Reads and writes point records through the SP_Points stored procedure. The @Type parameter picks
' the operation, and the other parameters carry the values of a BR_Points object. Each method
' opens its own connection from Connection.ConStr, so calls share nothing but that string and need
' no particular order. Insert and Update bind the same five tax parameters through
' AddTaxParameters. SelectAll and GetPOints pass the current UI language and then hand the filled
' table to DocScope before returning it. PointBranches and BranchNumbers skip the procedure and
' query dbo.Tbl_Points directly, and GetCustomerGroupIsActive calls SP_CustomersGroups instead.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp
Public Class DA_Points
    ' Returns ID -> BranchID for every point.
    Public Shared Function PointBranches() As System.Collections.Generic.Dictionary(Of Integer, Integer)
        ' The ID column is the key. The indexer assignment below overwrites an existing key
        ' instead of throwing as Add would, so a repeated ID keeps the branch of the last row
        ' read.
        Dim branches As New System.Collections.Generic.Dictionary(Of Integer, Integer)
        Using cn As New SqlConnection(Connection.ConStr)
            ' ISNULL turns a missing branch into 0, so a point with no branch maps to 0 and
            ' Convert.ToInt32 never receives DBNull, which it cannot convert.
            Using cmd As New SqlCommand("SELECT ID, ISNULL(BranchID, 0) FROM dbo.Tbl_Points", cn)
                cn.Open()
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        branches(Convert.ToInt32(dr.GetValue(0))) = Convert.ToInt32(dr.GetValue(1))
                    End While
                End Using
            End Using
        End Using
        ' An empty table gives an empty dictionary, not Nothing.
        Return branches
    End Function

    ''' <summary>
    ''' The If(x, "") coalescing turns a Nothing property into an empty string, so each of the five
    ''' tax parameters reaches the procedure with a string value rather than no value. Because
    ''' Insert and Update both call this, they send the same tax field set.
    ''' </summary>
    Private Shared Sub AddTaxParameters(ByVal cmd As SqlClient.SqlCommand, ByVal Obj_BR_Points As SELNOLOR.BR_Points)
        With Obj_BR_Points
            cmd.Parameters.AddWithValue("@TaxBaseUrl", If(.TaxBaseUrl, ""))
            cmd.Parameters.AddWithValue("@ClientId", If(.ClientId, ""))
            cmd.Parameters.AddWithValue("@ClientSecret", If(.ClientSecret, ""))
            cmd.Parameters.AddWithValue("@TaxRegistrationNo", If(.TaxRegistrationNo, ""))
            cmd.Parameters.AddWithValue("@IncomeSourceSeq", If(.IncomeSourceSeq, ""))
        End With
    End Sub

    Public Function CheckPointIsExsist(ByVal obj_BR_Points As BR_Points) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer = 0
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Points"
            cmd.Parameters.AddWithValue("@Type", "CheckPointIsExsist")
            cmd.Parameters.AddWithValue("@ArName", obj_BR_Points.ArName)
            cn.Open()
            ' The scalar is converted to Integer and then folded to a flag, so a count of 3
            ' returns 1 and zero or a negative value returns 0.
            Result = cmd.ExecuteScalar()
            If Result > 0 Then
                Return 1 'Found
            End If
            Return 0 ' Not Found
        Catch ex As Exception
            Throw ex
        Finally
            ' Finally runs after either Return and after the rethrow, so the connection is closed
            ' on every path.
            cn.Close()
        End Try
    End Function

    Public Function Insert(ByVal Obj_BR_Points As BR_Points) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Points"
            With Obj_BR_Points
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@ArName", .ArName)
                cmd.Parameters.AddWithValue("@EnName", .EnName)
                cmd.Parameters.AddWithValue("@PointKey", .PointKey)
                cmd.Parameters.AddWithValue("@BranchID", .BranchID)
                cmd.Parameters.AddWithValue("@HoldID", .HoldID)
                AddTaxParameters(cmd, Obj_BR_Points)
            End With
            cn.Open()
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            ' The connection is closed here before the exception propagates, because the helper
            ' call after the Try runs only on success.
            cn.Close()
            Throw ex
        End Try
        ' This line is reached only when ExecuteScalar succeeded, and it hands both the connection
        ' and the command to the shared helper before the result is returned.
        Connection.OpenAndCloseConn(cn, cmd)
        Return Result
    End Function
    Public Function Update(ByVal Obj_BR_Points As BR_Points) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Points"
            With Obj_BR_Points
                cmd.Parameters.AddWithValue("@Type", "Update")
                ' Update sends the same field set as Insert plus @ID, so every property of the
                ' object reaches the procedure, changed or not, including the tax fields.
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@ArName", .ArName)
                cmd.Parameters.AddWithValue("@EnName", .EnName)
                cmd.Parameters.AddWithValue("@PointKey", .PointKey)
                cmd.Parameters.AddWithValue("@BranchID", .BranchID)
                cmd.Parameters.AddWithValue("@HoldID", .HoldID)
                AddTaxParameters(cmd, Obj_BR_Points)
            End With
            cn.Open()
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            cn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return Result
    End Function
    Public Function Delete(ByVal Obj_BR_Points As BR_Points) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Points"
            With Obj_BR_Points
                cmd.Parameters.AddWithValue("@Type", "Delete")
                ' Only the ID is sent, and the other properties of the object are not passed.
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            cn.Open()
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            cn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return Result
    End Function
    Public Function SelectAll() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Points"
            cmd.Parameters.AddWithValue("@Type", "Select")
            ' The language flag is 0 when LanguageID is Arabic and 1 for every other language.
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            ' Fill opens and closes the connection itself when it is closed, which is why cn is
            ' never opened in this method.
            da.Fill(dt)
            ' The filled table is handed to DocScope along with the BranchID column name, after
            ' the database read and before the caller sees the rows.
            DocScope.DropArchived(dt, "BranchID")
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    ' Returns ID and PointNo of every point, if the PointNo column exists.
    Public Function BranchNumbers() As DataTable
        Dim dt As New DataTable
        Try
            Using cn As New SqlClient.SqlConnection(Connection.ConStr)
                ' COL_LENGTH yields NULL when the column is absent, so the SELECT never runs and
                ' Fill leaves a table with no columns. Wrapping the SELECT in EXEC lets the batch
                ' compile on a database whose Tbl_Points lacks PointNo.
                Using cmd As New SqlClient.SqlCommand("IF COL_LENGTH(N'dbo.Tbl_Points', N'PointNo') IS NOT NULL EXEC (N'SELECT ID, PointNo FROM dbo.Tbl_Points')", cn)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
        Catch
        End Try
        ' The empty Catch swallows any exception, so callers get whatever Fill loaded, possibly
        ' nothing, and must check for the PointNo column before reading it.
        Return dt
    End Function

    Public Function GetPOints() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Points"
            cmd.Parameters.AddWithValue("@Type", "GetPOints")
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            da.Fill(dt)
            ' Unlike SelectAll, this DocScope call is given the table name Tbl_Points rather than
            ' a column name.
            DocScope.DropArchivedIds(dt, "Tbl_Points")
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    Public Function SelectByID(ByVal Obj_BR_Points As BR_Points) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Points"
            cmd.Parameters.AddWithValue("@Type", "SelectByID")
            ' Only the ID is sent, with no language flag, and the table is returned without the
            ' DocScope step the list readers apply.
            cmd.Parameters.AddWithValue("@ID", Obj_BR_Points.ID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    Public Function GetCustomerGroupIsActive() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            ' Calls SP_CustomersGroups rather than SP_Points, and the result gets no DocScope
            ' step.
            cmd.CommandText = "SP_CustomersGroups"
            cmd.Parameters.AddWithValue("@Type", "GetCustomerGroupIsActive")
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

End Class
