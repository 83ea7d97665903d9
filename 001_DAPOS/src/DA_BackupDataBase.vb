Imports GeneralApp.Connection
Imports System.Data.SqlClient
Imports SELNOLOR

Public Class DA_BackupDataBase


    ''' <summary>
    ''' Returns the first column of the first row the procedure sends back, converted to Integer.
    ''' </summary>
    Public Function _Insert(ByVal Obj_BR_BackupDataBase As BR_BackupDataBase) As Integer
        ' Each call builds its own connection from ConStr, and it stays closed until Open, so no
        ' connection is shared between calls.
        Dim sqlConnection As New SqlConnection(ConStr)
        Dim cmd As SqlCommand
        Dim ReturnValue As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "Sp_BackupDataBase"
            With Obj_BR_BackupDataBase
                ' No @ID is sent for Insert. The branch gets only the four settings values, and
                ' each parameter's SQL type comes from the runtime type of its property value.
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@AutomaticBackup", .AutomaticBackup)
                cmd.Parameters.AddWithValue("@BathBackup", .BathBackup)
                cmd.Parameters.AddWithValue("@ExternalBath", .ExternalBath)
                cmd.Parameters.AddWithValue("@RefreshedLocation", .RefreshedLocation)

            End With

            sqlConnection.Open()
            ' With Option Strict off, a missing row (Nothing) becomes 0, while a DBNull or
            ' non-numeric value throws InvalidCastException.
            ReturnValue = cmd.ExecuteScalar()
        Catch ex As Exception
            ' The connection is closed before the exception is rethrown, so a failed call does not
            ' leave it open. The OpenAndCloseConn call after the Try runs only when no exception
            ' occurred.
            sqlConnection.Close()
            Throw ex
        End Try
        OpenAndCloseConn(sqlConnection, cmd)
        Return ReturnValue
    End Function

    Public Sub _AdjustStore(ByVal Obj_BR_BackupDataBase As BR_BackupDataBase)
        Dim sqlConnection As New SqlConnection(ConStr)
        Dim cmd As SqlCommand
        Try
            cmd = New SqlCommand
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "Sp_BackupDataBase"
            With Obj_BR_BackupDataBase
                cmd.Parameters.AddWithValue("@Type", "AdjustStore")
            End With
            sqlConnection.Open()
            ' Any scalar the procedure returns is discarded, so this call is used only for its
            ' effect on the database.
            cmd.ExecuteScalar()

        Catch ex As Exception
            sqlConnection.Close()
            Throw ex
        End Try
        OpenAndCloseConn(sqlConnection, cmd)
    End Sub
    Public Sub _DeleteAllDataDeleted(ByVal Obj_BR_BackupDataBase As BR_BackupDataBase)
        Dim sqlConnection As New SqlConnection(ConStr)
        Dim cmd As SqlCommand
        Try
            cmd = New SqlCommand
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "Sp_BackupDataBase"
            With Obj_BR_BackupDataBase
                cmd.Parameters.AddWithValue("@Type", "DeleteAllDataDeleted")
            End With

            sqlConnection.Open()
            cmd.ExecuteScalar()
        Catch ex As Exception
            sqlConnection.Close()
            Throw ex
        End Try
        OpenAndCloseConn(sqlConnection, cmd)
    End Sub

    ''' <summary>
    ''' The row is chosen by .ID. It runs as a non-query, so nothing is returned to the caller.
    ''' </summary>
    Public Sub _Update(ByVal Obj_BR_BackupDataBase As BR_BackupDataBase)
        Dim sqlConnection As New SqlConnection(ConStr)
        Dim cmd As SqlCommand
        Try
            cmd = New SqlCommand
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "Sp_BackupDataBase"
            With Obj_BR_BackupDataBase
                ' The same four settings parameters as in _Insert are sent, plus @ID, so both
                ' branches receive matching names.
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@AutomaticBackup", .AutomaticBackup)
                cmd.Parameters.AddWithValue("@BathBackup", .BathBackup)
                cmd.Parameters.AddWithValue("@ExternalBath", .ExternalBath)
                cmd.Parameters.AddWithValue("@RefreshedLocation", .RefreshedLocation)
            End With

            sqlConnection.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            sqlConnection.Close()
            Throw ex
        End Try
        OpenAndCloseConn(sqlConnection, cmd)
    End Sub


    ''' <summary>
    ''' Returns whatever rows the procedure's Select branch produces. An empty result gives a
    ''' DataTable with the returned columns and no rows.
    ''' </summary>
    Public Function GetBackup() As DataTable
        Dim sqlConnection As New SqlConnection(ConStr)
        Dim dtBackup As New DataTable
        Dim cmd As SqlCommand
        ' The adapter takes the command as its SelectCommand, so Fill runs the stored procedure
        ' and builds the table's columns from the result set.
        Dim sqlDABackup As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = sqlConnection
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "Sp_BackupDataBase"
            cmd.Parameters.AddWithValue("@Type", "Select")
            sqlDABackup.SelectCommand = cmd
            ' Fill opens the closed connection itself and closes it again when done.
            sqlDABackup.Fill(dtBackup)
        Catch ex As Exception
            ' Unlike the other methods, this Catch does not close the connection, because this
            ' method never calls Open.
            Throw ex
        End Try
        OpenAndCloseConn(sqlConnection, cmd)
        'Return a dataTable.
        Return dtBackup
    End Function


End Class
