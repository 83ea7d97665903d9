' Records and reads employee in/out actions through the SP_UserInOut stored procedure, with the
' @Type parameter choosing the branch the procedure runs. Insert writes one action and returns the
' scalar the procedure selects, while GetUserAction reads one user's actions between two dates.
' Each call builds its own connection from Connection.ConStr and keeps no state between calls.
Imports System.Data.Common
Imports SELNOLOR
Imports System.Data
Imports System.Data.SqlClient
Imports GeneralApp

Public Class DA_EmployeesWork
    Public Function Insert(Obj_BR_EmployeesWork As BR_EmployeesWork) As Integer
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim Inserted As Integer
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_UserInOut"
            With Obj_BR_EmployeesWork
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@UserId", .UserId)
                cmd.Parameters.AddWithValue("@TodayDate", .TodayDate)
                cmd.Parameters.AddWithValue("@ActionDate", .ActionDate)
                cmd.Parameters.AddWithValue("@ActionTime", .ActionTime)
                cmd.Parameters.AddWithValue("@InOrOut", .InOrOut)
            End With
            con.Open()
            ' ExecuteScalar yields the first column of the first row; if no row comes back it
            ' yields Nothing, which CInt turns into 0.
            Inserted = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return Inserted
    End Function

    Public Function GetUserAction(Obj_BR_EmployeesWork As BR_EmployeesWork) As DataSet
        Dim ds As New DataSet
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_UserInOut"
            With Obj_BR_EmployeesWork
                cmd.Parameters.AddWithValue("@Type", "GetUserAction")
                cmd.Parameters.AddWithValue("@UserID", .UserId)
                cmd.Parameters.AddWithValue("@Fdate", .Fdate)
                cmd.Parameters.AddWithValue("@TDate", .TDate)
            End With
            da.SelectCommand = cmd
            ' Fill opens and closes the connection itself, and each result set the procedure
            ' returns becomes its own table in ds.
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(con, cmd)
        Return ds
    End Function
End Class
