' Data access for expense records. Each method builds a SqlCommand for a stored procedure and
' binds values from its arguments or from a BR_AddExpense object. It then either fills a DataSet
' or DataTable, or runs ExecuteScalar for writes. Most calls go to SP_EnterExpense, where the
' @Type parameter picks the operation; the list and the report use their own procedures. Some
' calls read DocScope.UserID and PublicVariables.LanguageID, so that shared state must be set
' before calling. Every method except GetReport passes its connection and command to
' OpenAndCloseConn after a successful call.
Imports Microsoft.VisualBasic
Imports System
  
Imports System.Data
Imports System.Data.SqlClient
Imports GeneralApp.Connection
Imports SELNOLOR
Public Class DA_AddExpense

    ''' <summary>
    ''' Returns every result set of SP_Expense_Report as a table of one DataSet. The Using block
    ''' disposes the connection even when Fill throws.
    ''' </summary>
    Public Function GetReport(fromDate As DateTime, toDate As DateTime, expenseId As Integer, branches As String) As DataSet
        Dim Obj_Ds As New DataSet
        Using oConnection As New SqlConnection(ConStr)
            Dim oCommand As New SqlCommand("dbo.SP_Expense_Report", oConnection)
            oCommand.CommandType = CommandType.StoredProcedure
            With oCommand
                .Parameters.AddWithValue("@ViewerID", DocScope.UserID)
                ' Only the date part is sent, so a fromDate or toDate carrying 15:30 goes through
                ' as midnight of that same day.
                .Parameters.AddWithValue("@FromDate", fromDate.Date)
                .Parameters.AddWithValue("@ToDate", toDate.Date)
                .Parameters.AddWithValue("@Expense", expenseId)
                ' A Nothing or empty branches string is sent as SQL NULL rather than as an empty
                ' string.
                .Parameters.AddWithValue("@Branches", If(String.IsNullOrEmpty(branches), DBNull.Value, branches))
                ' The language code is 0 for Arabic and 1 for any other language; the list and
                ' search calls below use the same mapping.
                .Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))

                Using Obj_Da As New SqlDataAdapter(oCommand)
                    ' Fill opens the closed connection itself and closes it again afterwards, so
                    ' no explicit Open is needed here.
                    Obj_Da.Fill(Obj_Ds)
                End Using
            End With
        End Using
        Return Obj_Ds
    End Function

    ''' <summary>
    ''' Unlike GetReport, the dates keep their time parts, and no viewer or branch value is sent.
    ''' </summary>
    Function GetReportBySearch(ByVal Obj_BR_AddExpense As BR_AddExpense) As DataSet

        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Obj_Da As New SqlDataAdapter
        Dim Obj_Ds As New DataSet
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_EnterExpense"
            With Obj_BR_AddExpense
                ' @Type selects which branch of SP_EnterExpense runs; the same procedure serves
                ' insert, update, delete and the lookups below.
                cmd.Parameters.AddWithValue("@Type", "GetReportBySearch")
                cmd.Parameters.AddWithValue("@fromDate", .FromDate)
                cmd.Parameters.AddWithValue("@ToDate", .ToDate)
                cmd.Parameters.AddWithValue("@Expense", .ExpenseID)
                cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            End With
            Obj_Da.SelectCommand = cmd
            Obj_Da.Fill(Obj_Ds)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Obj_Ds

    End Function

    Function Insert(ByVal Obj_BR_AddExpense As BR_AddExpense) As Integer

        'Using ADO.NET
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_EnterExpense"
            With Obj_BR_AddExpense
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@ExpenseID", .ExpenseID)
                cmd.Parameters.AddWithValue("@ExpenseValue", .ExpenseValue)
                cmd.Parameters.AddWithValue("@DateExpense", .DateExpense)
                cmd.Parameters.AddWithValue("@Note", .Note)
            End With
            ' ExecuteScalar, unlike Fill, needs an already open connection. The first column of
            ' the first row is converted to the Integer result.
            Con.Open()
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            ' The connection is closed before the exception is rethrown, because OpenAndCloseConn
            ' below is reached only on success.
            Con.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Result

    End Function

    Function Update(ByVal Obj_BR_AddExpense As BR_AddExpense) As Integer

        'Using ADO.NET
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_EnterExpense"
            With Obj_BR_AddExpense
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@ExpenseID", .ExpenseID)
                cmd.Parameters.AddWithValue("@ExpenseValue", .ExpenseValue)
                cmd.Parameters.AddWithValue("@DateExpense", .DateExpense)
                cmd.Parameters.AddWithValue("@Note", .Note)
            End With
            Con.Open()
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Result

    End Function

    Function Delete(ByVal Obj_BR_AddExpense As BR_AddExpense) As Integer

        'Using ADO.NET
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_EnterExpense"
            With Obj_BR_AddExpense
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@ID", .ID)

            End With
            Con.Open()
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Result

    End Function

    ''' <summary>
    ''' Uses SP_Expense_List instead of SP_EnterExpense and passes the current DocScope.UserID as
    ''' the viewer.
    ''' </summary>
    Function SelectAll() As DataTable

        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Obj_Da As New SqlDataAdapter
        Dim Obj_Dt As New DataTable
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Expense_List"
            cmd.Parameters.AddWithValue("@ViewerID", DocScope.UserID)
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            Obj_Da.SelectCommand = cmd
            Obj_Da.Fill(Obj_Dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Obj_Dt

    End Function
    Public Function GetDistinctYear() As DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Obj_Da As New SqlDataAdapter
        Dim Obj_Dt As New DataTable
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_EnterExpense"
            cmd.Parameters.AddWithValue("@Type", "GetDistinctYear")

            Obj_Da.SelectCommand = cmd
            Obj_Da.Fill(Obj_Dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Obj_Dt

    End Function
    ''' <summary>
    ''' Reads only the object's ID; the table holds whatever rows the procedure returns for that ID.
    ''' </summary>
    Public Function GetExpenseByID(ByVal Obj_BR_AddExpense As BR_AddExpense) As DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Obj_Da As New SqlDataAdapter
        Dim Obj_Dt As New DataTable
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_EnterExpense"
            cmd.Parameters.AddWithValue("@Type", "GetExpenseByID")
            With Obj_BR_AddExpense

                cmd.Parameters.AddWithValue("@ID", .ID)
            End With

            Obj_Da.SelectCommand = cmd
            Obj_Da.Fill(Obj_Dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Obj_Dt

    End Function
End Class
