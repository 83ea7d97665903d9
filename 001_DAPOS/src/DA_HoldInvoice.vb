' Wraps the SP_HoldInvoice stored procedure for hold-invoice records, choosing the operation
' through the @Type parameter and taking the other parameters from a BR_HoldInvoice object. Write
' methods open their own connection and run ExecuteScalar, converting the first value returned to
' Integer. Read methods fill a DataTable through a SqlDataAdapter and then pass it to
' OnlyViewerBranch, which can trim rows to the IDs supplied by DA_HoldTables. Insert hands each
' new ID to DA_HoldTables.StampBranch as a string, the same string form the read filter compares.
' Every method builds a fresh SqlConnection from GeneralApp.Connection.ConStr and ends by calling
' GeneralApp.Connection.OpenAndCloseConn.
Imports System.Data
Imports System.Data.SqlClient
Imports SELNOLOR
Public Class DA_HoldInvoice

    ''' <summary>
    ''' Returns the value produced by the procedure's Insert branch, which this method also treats
    ''' as the new record's ID.
    ''' </summary>
    Public Function Insert(ByVal Obj_BR_HoldInvoice As BR_HoldInvoice) As Integer
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_HoldInvoice"
            With Obj_BR_HoldInvoice
                ' The @Type text selects the branch inside SP_HoldInvoice, so it must match a
                ' branch the procedure handles.
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@HoldStatus", .HoldStatus)
                cmd.Parameters.AddWithValue("@StoreID", .StoreID)
                cmd.Parameters.AddWithValue("@CustomerID", .CustomerID)
                cmd.Parameters.AddWithValue("@Total", .Total)
                cmd.Parameters.AddWithValue("@Color", .Color)
            End With
            con.Open()
            Insert = cmd.ExecuteScalar
            ' Runs only after ExecuteScalar succeeds, so a failed insert never reaches
            ' StampBranch. The Integer is passed as text, e.g. 42 becomes "42".
            Call DA_HoldTables.StampBranch(Convert.ToString(Insert))
        Catch ex As Exception
            ' On failure the connection is closed here and the exception is rethrown, so the
            ' OpenAndCloseConn call below is skipped.
            con.Close()
            Throw ex
        End Try
        Call GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function

    Public Function Update(ByVal Obj_BR_HoldInvoice As BR_HoldInvoice) As Integer
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_HoldInvoice"
            With Obj_BR_HoldInvoice
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@HoldStatus", .HoldStatus)
                cmd.Parameters.AddWithValue("@StoreID", .StoreID)
                cmd.Parameters.AddWithValue("@CustomerID", .CustomerID)
                cmd.Parameters.AddWithValue("@Total", .Total)
                cmd.Parameters.AddWithValue("@Color", .Color)
            End With
            con.Open()
            Update = cmd.ExecuteScalar
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        Call GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function

    ''' <summary>
    ''' Trims a filled table in place. It changes nothing when the table is Nothing, when it has no
    ''' ID column, or when ViewerBranch returns zero or less.
    ''' </summary>
    Private Shared Sub OnlyViewerBranch(ByVal t As DataTable)
        If t Is Nothing OrElse Not t.Columns.Contains("ID") Then Return
        If DA_HoldTables.ViewerBranch() <= 0 Then Return
        ' Each row is kept only if the string form of its ID is in this set. For example, with
        ' ViewerBranch returning 3 and the set holding "5" and "9", rows with IDs 5, 7 and 9
        ' become rows 5 and 9.
        Dim allow = DA_HoldTables.BranchIds()
        ' Walks from the last row down so that RemoveAt does not shift rows that have not been
        ' checked yet.
        For i As Integer = t.Rows.Count - 1 To 0 Step -1
            If Not allow.Contains(Convert.ToString(t.Rows(i)("ID"))) Then
                t.Rows.RemoveAt(i)
            End If
        Next
        ' Commits the table's current state, so callers receive it with no pending row changes.
        t.AcceptChanges()
    End Sub

    Public Function SelectAll() As DataTable
        Dim Dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Dataadp As New SqlDataAdapter
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            Cmd = New SqlCommand
            Cmd.Connection = con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_HoldInvoice"
            Cmd.Parameters.AddWithValue("@Type", "Select")
            Dataadp.SelectCommand = Cmd
            ' Fill opens and closes the connection itself when it finds it closed, which is why
            ' the read methods never call con.Open.
            Dataadp.Fill(Dt)
            ' The branch filter applies to every read method, so each returned table may hold
            ' fewer rows than the procedure produced.
            OnlyViewerBranch(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        Call GeneralApp.Connection.OpenAndCloseConn(con, Cmd)
        Return Dt
    End Function

    Public Function SelectByStatus(ByVal HoldStatus As Boolean) As DataTable
        Dim Dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Dataadp As New SqlDataAdapter
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            Cmd = New SqlCommand
            Cmd.Connection = con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_HoldInvoice"
            Cmd.Parameters.AddWithValue("@Type", "SelectByStatus")
            ' The Boolean is passed unchanged, so a table can be fetched for held records (True)
            ' or for the other state (False).
            Cmd.Parameters.AddWithValue("@HoldStatus", HoldStatus)
            Dataadp.SelectCommand = Cmd
            Dataadp.Fill(Dt)
            OnlyViewerBranch(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        Call GeneralApp.Connection.OpenAndCloseConn(con, Cmd)
        Return Dt
    End Function

    Public Function SelectByID(ByVal Obj_BR_HoldInvoice As BR_HoldInvoice) As DataTable
        Dim Dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Dataadp As New SqlDataAdapter
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            Cmd = New SqlCommand
            Cmd.Connection = con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_HoldInvoice"
            Cmd.Parameters.AddWithValue("@Type", "SelectByID")
            Cmd.Parameters.AddWithValue("@ID", Obj_BR_HoldInvoice.ID)
            Dataadp.SelectCommand = Cmd
            Dataadp.Fill(Dt)
            ' A record whose ID is outside the allowed set is removed here, so a lookup by an
            ' existing ID can still return an empty table.
            OnlyViewerBranch(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        Call GeneralApp.Connection.OpenAndCloseConn(con, Cmd)
        Return Dt
    End Function

    Public Function SelectByUserID(ByVal Obj_BR_HoldInvoice As BR_HoldInvoice) As DataTable
        Dim Dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Dataadp As New SqlDataAdapter
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            Cmd = New SqlCommand
            Cmd.Connection = con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_HoldInvoice"
            Cmd.Parameters.AddWithValue("@Type", "SelectByUserID")
            ' Only UserID is read from the object; other fields of Obj_BR_HoldInvoice are ignored
            ' by this query.
            Cmd.Parameters.AddWithValue("@UserID", Obj_BR_HoldInvoice.UserID)
            Dataadp.SelectCommand = Cmd
            Dataadp.Fill(Dt)
            OnlyViewerBranch(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        Call GeneralApp.Connection.OpenAndCloseConn(con, Cmd)
        Return Dt
    End Function

    ''' <summary>
    ''' Sends only ID, UserID and StartDate; the procedure's UpdateStandardOperation branch decides
    ''' which columns these touch.
    ''' </summary>
    Public Function UpdateStandardOperation(ByVal Obj_BR_HoldInvoice As BR_HoldInvoice) As Integer
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_HoldInvoice"
            With Obj_BR_HoldInvoice
                cmd.Parameters.AddWithValue("@Type", "UpdateStandardOperation")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@UserID", .UserID)
                cmd.Parameters.AddWithValue("@StartDate", .StartDate)
            End With
            con.Open()
            UpdateStandardOperation = cmd.ExecuteScalar
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        Call GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function

    ''' <summary>
    ''' Sets only the end date for the record picked by ID; it is a separate call from
    ''' UpdateStandardOperation, which supplies the start date.
    ''' </summary>
    Public Function UpdateStandardOperationEndDate(ByVal Obj_BR_HoldInvoice As BR_HoldInvoice) As Integer
        Dim cmd As SqlCommand
        Dim con As New SqlConnection(GeneralApp.Connection.ConStr)
        Try
            cmd = New SqlCommand
            cmd.Connection = con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_HoldInvoice"
            With Obj_BR_HoldInvoice
                cmd.Parameters.AddWithValue("@Type", "UpdateStandardOperationEndDate")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@EndDate", .EndDate)
            End With
            con.Open()
            UpdateStandardOperationEndDate = cmd.ExecuteScalar
        Catch ex As Exception
            con.Close()
            Throw ex
        End Try
        Call GeneralApp.Connection.OpenAndCloseConn(con, cmd)
    End Function

End Class
