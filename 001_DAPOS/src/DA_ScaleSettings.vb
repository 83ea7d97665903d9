' Stores and reads scale settings through the SP_ScaleSettings stored procedure. @Type chooses the
' procedure branch, and a BR_ScaleSettings object supplies the values. Each method builds its own
' connection and command from Connection.ConStr, so calls share no state beyond that string and
' need no order. Insert, Update and Delete return the first value the procedure yields, the
' existence check folds its scalar into 1 or 0, and the readers return DataTables filled by a data
' adapter.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp
Public Class DA_ScaleSettings
    ''' <summary>
    ''' Uses the same procedure as the write calls, selecting its GetTaxIsActive branch with the
    ''' language flag: 0 for Arabic and 1 for any other language. Fill opens and closes the
    ''' connection on its own, so cn is never opened here.
    ''' </summary>
    Public Function GetTaxIsActive() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ScaleSettings"
            cmd.Parameters.AddWithValue("@Type", "GetTaxIsActive")
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return dt
    End Function
    Public Function CheckTaxIsExsist(ByVal obj_BR_ScaleSettings As BR_ScaleSettings) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer = 0
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ScaleSettings"
            ' Only @Type is sent, so the answer does not vary with the object passed in. Any
            ' positive scalar, such as 2, becomes 1, and anything else becomes 0.
            cmd.Parameters.AddWithValue("@Type", "CheckTaxIsExsist")
            cn.Open()
            Result = cmd.ExecuteScalar()
            If Result > 0 Then
                Return 1 'Found
            End If
            Return 0 ' Not Found
        Catch ex As Exception
            Throw ex
        Finally
            ' Closing in Finally covers both Return paths and the rethrow.
            cn.Close()
        End Try
    End Function
    Public Function Insert(ByVal Obj_BR_ScaleSettings As BR_ScaleSettings) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ScaleSettings"
            With Obj_BR_ScaleSettings
                cmd.Parameters.AddWithValue("@Type", "Insert")
                ' AddWithValue takes the SQL type of each of the nine setting parameters from the
                ' runtime .NET type of the property it is given.
                cmd.Parameters.AddWithValue("@ScaleModel", .ScaleModel)
                cmd.Parameters.AddWithValue("@ClassType", .ClassType)
                cmd.Parameters.AddWithValue("@ScaleName", .ScaleName)
                cmd.Parameters.AddWithValue("@ExportPath", .ExportPath)
                cmd.Parameters.AddWithValue("@RunPath", .RunPath)
                cmd.Parameters.AddWithValue("@ConversionFactor", .ConversionFactor)
                cmd.Parameters.AddWithValue("@ScaleWeight", .ScaleWeight)
                cmd.Parameters.AddWithValue("@ScalePrice", .ScalePrice)
                cmd.Parameters.AddWithValue("@HideFirstRow", .HideFirstRow)
            End With
            cn.Open()
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            ' Closing before the rethrow is needed because the helper call after the Try is
            ' skipped whenever an exception leaves the block.
            cn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return Result
    End Function
    Public Function Update(ByVal Obj_BR_ScaleSettings As BR_ScaleSettings) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ScaleSettings"
            With Obj_BR_ScaleSettings
                cmd.Parameters.AddWithValue("@Type", "Update")
                ' @ID selects the row, and the same nine fields as Insert follow, so every field
                ' of the object is sent whether it changed or not.
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@ScaleModel", .ScaleModel)
                cmd.Parameters.AddWithValue("@ClassType", .ClassType)
                cmd.Parameters.AddWithValue("@ScaleName", .ScaleName)
                cmd.Parameters.AddWithValue("@ExportPath", .ExportPath)
                cmd.Parameters.AddWithValue("@RunPath", .RunPath)
                cmd.Parameters.AddWithValue("@ConversionFactor", .ConversionFactor)
                cmd.Parameters.AddWithValue("@ScaleWeight", .ScaleWeight)
                cmd.Parameters.AddWithValue("@ScalePrice", .ScalePrice)
                cmd.Parameters.AddWithValue("@HideFirstRow", .HideFirstRow)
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
    Public Function Delete(ByVal Obj_BR_ScaleSettings As BR_ScaleSettings) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ScaleSettings"
            With Obj_BR_ScaleSettings
                cmd.Parameters.AddWithValue("@Type", "Delete")
                ' Delete sends only the ID, and the other properties are not passed.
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
            cmd.CommandText = "SP_ScaleSettings"
            cmd.Parameters.AddWithValue("@Type", "Select")
            ' No filtering step follows Fill here, so rows come back exactly as the procedure
            ' returns them, ordered and shaped by the language flag it receives.
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return dt
    End Function
    Public Function SelectByClassType(ByVal ClassType As String) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection(Connection.ConStr)
        Dim da As New SqlClient.SqlDataAdapter
        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ScaleSettings"
            cmd.Parameters.AddWithValue("@Type", "SelectByClassType")
            ' The class type goes to the procedure as the raw string with no language flag, so the
            ' rows returned depend only on that value.
            cmd.Parameters.AddWithValue("@ClassType", ClassType)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

End Class
