Imports System
  
Imports System.Data
Imports System.Data.SqlClient
Imports GeneralApp.Connection
Imports SELNOLOR
Public Class DA_Expenses

    Function GetExpenseIsActive() As DataTable

        Dim cmd As SqlCommand
        ' A new connection is built from the shared ConStr on each call, so no connection state is
        ' carried between methods.
        Dim Con As New SqlConnection(ConStr)
        Dim Obj_Da As New SqlDataAdapter
        ' The caller always gets a DataTable back when Fill succeeds; if no rows are selected it
        ' is empty rather than Nothing.
        Dim Obj_Dt As New DataTable
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Expenses"
            cmd.Parameters.AddWithValue("@Type", "GetExpenseIsActive")
            ' This uses the same reversed flag as elsewhere: LanguageID 1 sends 0, and any other
            ' ID sends 1.
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            Obj_Da.SelectCommand = cmd
            ' Fill opens the closed connection itself and closes it again after reading, so this
            ' method has no explicit Open, unlike the scalar methods below.
            Obj_Da.Fill(Obj_Dt)
        Catch ex As Exception
            Throw ex
        End Try
        ' This is reached only when Fill succeeds, because the catch rethrows; the command and
        ' connection are then passed to OpenAndCloseConn.
        OpenAndCloseConn(Con, cmd)
        Return Obj_Dt

    End Function

    ''' <summary>
    ''' Existence is checked by ArExpense alone, and EnExpense plays no part.
    ''' </summary>
    Function CheckExpenseIsExsist(ByVal obj_BR_Expenses As BR_Expenses) As Integer
        Dim Result As Integer = 0
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Expenses"
            cmd.Parameters.AddWithValue("@Type", "CheckExpenseIsExsist")

            ' Only the Arabic name is bound, so two records with the same Arabic name and
            ' different English names count as a match.
            cmd.Parameters.AddWithValue("@ArExpense", obj_BR_Expenses.ArExpense)

            ' ExecuteScalar needs an open connection, so it is opened by hand here. The Finally
            ' block closes it on every path, including both early Return statements.
            Con.Open()
            ' The scalar is reduced to a flag: 3 matches give 1, and zero or no row give 0. A
            ' DBNull result throws on conversion to Integer.
            Result = cmd.ExecuteScalar()
            If Result > 0 Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        Finally
            Con.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column of the first row as an Integer. No row gives 0.
    ''' </summary>
    Function Insert(ByVal Obj_BR_Expenses As BR_Expenses) As Integer
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Expenses"
            With Obj_BR_Expenses
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@ArExpense", .ArExpense)
                cmd.Parameters.AddWithValue("@EnExpense", .EnExpense)
                cmd.Parameters.AddWithValue("@IsActive", .IsActive)
              
            End With
            ' The connection is opened explicitly for ExecuteScalar. On failure the catch closes
            ' it before rethrowing; on success it is still open when it is handed to
            ' OpenAndCloseConn.
            Con.Open()
            ' The scalar object is converted to Integer on assignment. A value that cannot convert
            ' throws, and that exception goes through the catch, which closes the connection
            ' first.
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Result

    End Function

    ''' <summary>
    ''' Overwrites ArExpense, EnExpense and IsActive for the given ID.
    ''' </summary>
    Function Update(ByVal Obj_BR_Expenses As BR_Expenses) As Integer

        'Using ADO.NET
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Expenses"
            With Obj_BR_Expenses
                cmd.Parameters.AddWithValue("@Type", "Update")
                ' Every field is sent together with ID, so a caller that changes only one field
                ' must still supply the stored values of the others.
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@ArExpense", .ArExpense)
                cmd.Parameters.AddWithValue("@EnExpense", .EnExpense)
                cmd.Parameters.AddWithValue("@IsActive", .IsActive)
                 
            End With
            Con.Open()
            ' Open, execute and close follow the same pattern as Insert. The Integer is whatever
            ' the procedure selects for the Update operation, and no row gives 0.
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Result

    End Function


    ''' <summary>
    ''' Only ID is sent, and the rest of the argument is ignored.
    ''' </summary>
    Function Delete(ByVal Obj_BR_Expenses As BR_Expenses) As Integer

        'Using ADO.NET
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Result As Integer
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Expenses"
            With Obj_BR_Expenses
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@ID", .ID)

            End With
            Con.Open()
            ' The same conversion applies here: the first column of the first row becomes the
            ' Integer result, and no row yields 0.
            Result = cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Result

    End Function

    ''' <summary>
    ''' Unlike GetExpenseIsActive, no active-only operation is requested here.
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
            cmd.CommandText = "SP_Expenses"
            cmd.Parameters.AddWithValue("@Type", "Select")
            ' The same reversed language flag as in GetExpenseIsActive is sent, so both listings
            ' pass identical values for a given LanguageID.
            cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            Obj_Da.SelectCommand = cmd
            Obj_Da.Fill(Obj_Dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Obj_Dt

    End Function

    ''' <summary>
    ''' Lookup by ID sends no language flag.
    ''' </summary>
    Function SelectByID(ByVal Obj_BR_Expenses As BR_Expenses) As DataTable

        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Obj_Da As New SqlDataAdapter
        Dim Obj_Dt As New DataTable
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Expenses"
            cmd.Parameters.AddWithValue("@Type", "SelectByID")
            ' ID is the only field read from the argument, so a caller only needs to set that
            ' property before the call.
            cmd.Parameters.AddWithValue("@ID", Obj_BR_Expenses.ID)
            Obj_Da.SelectCommand = cmd
            Obj_Da.Fill(Obj_Dt)
        Catch ex As Exception
            Throw ex
        End Try
        ' The connection is handed off after a successful fill, as in the other two listing
        ' methods.
        OpenAndCloseConn(Con, cmd)
        Return Obj_Dt

    End Function


End Class
