Imports System.Data
Imports System.Data.SqlClient

Public Class DA_ProcurementReports

    Public Function Run(type As String, fromDate As Date, toDate As Date, branchID As Integer) As DataTable
        Dim dt As New DataTable()
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter()
        Try
            cmd = New SqlClient.SqlCommand("SP_ProcurementReports", con)
            cmd.CommandType = CommandType.StoredProcedure
            ' Reports get the longer 180-second timeout.
            cmd.CommandTimeout = 180
            cmd.Parameters.AddWithValue("@Type", type)
            cmd.Parameters.AddWithValue("@FromDate", fromDate)
            cmd.Parameters.AddWithValue("@ToDate", toDate)
            ' This parameter is named @Branch, not @BranchID as in the other data classes.
            cmd.Parameters.AddWithValue("@Branch", branchID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

End Class
