Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Loads the data behind the procurement dashboard in one call to SP_ProcurementDashboard.
''' </summary>
Public Class DA_ProcurementDashboard

    ''' <summary>
    ''' Returns a DataSet with one table per result set the procedure returns, named Table, Table1
    ''' and so on by Fill. A missing date is sent as SQL NULL.
    ''' </summary>
    Public Function Load(ByVal fromDate As Date?, ByVal toDate As Date?, ByVal branchID As Integer) As DataSet
        Dim ds As New DataSet()
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlCommand
        Dim da As New SqlDataAdapter()

        Try
            cmd = New SqlCommand()
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_ProcurementDashboard"
            ' Allows 90 seconds instead of the default 30.
            cmd.CommandTimeout = 90
            ' A Date? without a value maps to DBNull.Value, because AddWithValue cannot take a
            ' Nothing nullable. CObj is needed under Option Strict so that both branches of If
            ' share the Object type.
            cmd.Parameters.AddWithValue("@FromDate", If(fromDate.HasValue, CObj(fromDate.Value), DBNull.Value))
            cmd.Parameters.AddWithValue("@ToDate", If(toDate.HasValue, CObj(toDate.Value), DBNull.Value))
            cmd.Parameters.AddWithValue("@Branch", branchID)

            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As Exception
            ' Throw without an argument rethrows and keeps the original stack trace. The
            ' OpenAndCloseConn call below is then skipped.
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return ds
    End Function

End Class
