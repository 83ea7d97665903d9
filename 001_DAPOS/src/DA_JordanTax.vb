' Reads invoice data by calling SP_EInvoiceFatora with @Type GetInvoiceJordan and the invoice,
' company and branch ids. The single shared method needs no instance.
Imports System
  
Imports System.Data
Imports System.Data.SqlClient
Imports GeneralApp.Connection

Public Class DA_JordanTax

    Public Shared Function GetInvoiceJordan(InvoiceID As Integer, CompanyID As Integer, BranchID As Integer) As DataTable

        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Obj_Da As New SqlDataAdapter
        Dim Obj_Dt As New DataTable
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_EInvoiceFatora"
            cmd.Parameters.AddWithValue("@Type", "GetInvoiceJordan")
            cmd.Parameters.AddWithValue("@InvoiceID", InvoiceID)
            cmd.Parameters.AddWithValue("@CompanyID", CompanyID)
            cmd.Parameters.AddWithValue("@BranchID", BranchID)
            Obj_Da.SelectCommand = cmd
            ' Fill opens and closes the connection itself; the connection is then handed to
            ' OpenAndCloseConn.
            Obj_Da.Fill(Obj_Dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Obj_Dt

    End Function

End Class
