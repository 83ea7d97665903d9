' Reads and updates program-authority data for a point number through the stored procedure
' SP_AuthorityToUseTheProgram, with the @Type parameter choosing the operation. Each call builds
' its own connection and command and, on success, passes both to OpenAndCloseConn.
Imports SELNOLOR
Imports System.Data
Imports System.Data.SqlClient
Imports GeneralApp


Public Class DA_AuthorityToUseTheProgram
    Public Function Update(ByVal Point_Number As Integer, ByVal MainCode As String, ByVal PointKey As String) As Integer

        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim RVal As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_AuthorityToUseTheProgram"
            Cmd.Parameters.AddWithValue("@Type", "Update")
            Cmd.Parameters.AddWithValue("@Point_Number", Point_Number)
            Cmd.Parameters.AddWithValue("@MainCode", MainCode)
            Cmd.Parameters.AddWithValue("@PointKey", PointKey)
            Conn.Open()
            ' ExecuteScalar returns the first column of the first row, which is converted
            ' implicitly to Integer; if no row comes back the result is Nothing, which becomes 0.
            RVal = Cmd.ExecuteScalar()
        Catch ex As Exception
            Throw ex
        End Try

        OpenAndCloseConn(Conn, Cmd)
        Return RVal
    End Function
    Public Function SelectAll(ByVal Point_Number As String) As DataTable

        Dim RVal As New DataTable
        Dim cmd As SqlCommand
        Dim Conn As New SqlConnection(Connection.ConStr)
        Dim Da As New SqlDataAdapter
        Try
            cmd = New SqlCommand
            cmd.Connection = Conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_AuthorityToUseTheProgram"
            cmd.Parameters.AddWithValue("@Type", "select")
            cmd.Parameters.AddWithValue("@Point_Number", Point_Number)
            Da.SelectCommand = cmd
            ' Fill opens the closed connection itself and closes it afterwards, so no Conn.Open()
            ' is needed here; if the procedure returns no rows, RVal is an empty table.
            Da.Fill(RVal)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Conn, cmd)
        Return RVal
    End Function

End Class
