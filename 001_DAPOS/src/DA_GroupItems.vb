' Reads and writes item groups through the SP_GroupItems stored procedure, choosing the action
' with a @Type string, and reads active customer groups through SP_CustomersGroups. The list reads
' send @Language as 0 when PublicVariables.LanguageID is Arabic and 1 otherwise. Insert, Update,
' Delete and DeleteWithItems call LookupCache.Invalidate with the prefix "DA_GroupItems.", which
' is the start of the key that SelectAll hands to LookupCache.Get. DeletePreview and
' DeleteWithItems first ask DA_MasterInvoice.HasProcedure whether SP_GroupItems_DeleteSafe exists.
' When it does not, DeletePreview returns Nothing and DeleteWithItems falls back to Delete.
Imports System.Data
Imports System.Data.SqlClient
Imports SELNOLOR
Imports SELNOLOR.BR_GroupItems
Imports GeneralApp
Imports GeneralApp.Connection
Public Class DA_GroupItems
    ''' <summary>
    ''' Returns the active item groups in the current language. SqlDataAdapter.Fill opens a closed
    ''' connection itself and closes it again after filling, so no explicit Open is needed here.
    ''' </summary>
    Public Function GetItemsGroupIsActive() As DataTable
        Dim dt As New DataTable
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_GroupItems"
            comm.Parameters.AddWithValue("@Type", "GetItemsGroupIsActive")
            ' IIf picks 0 only for Arabic; any other LanguageID value sends 1.
            comm.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = comm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(conn, comm)
        Return dt
    End Function
    ''' <summary>
    ''' Follows the same pattern as GetItemsGroupIsActive but runs against SP_CustomersGroups, so
    ''' the language flag rule is the same: Arabic gives 0 and every other language gives 1.
    ''' </summary>
    Public Function GetCustomerGroupIsActive() As DataTable
        Dim dt As New DataTable
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_CustomersGroups"
            comm.Parameters.AddWithValue("@Type", "GetCustomerGroupIsActive")
            comm.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = comm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(conn, comm)
        Return dt
    End Function
    ''' <summary>
    ''' Insert GroupItems
    ''' </summary>
    ''' <param name="Obj_BR_GroupItems"></param>
    ''' <returns></returns>
    Public Function Insert(ByVal Obj_BR_GroupItems As SELNOLOR.BR_GroupItems) As Integer
        ' Invalidate is called before the command runs, so it happens even when the insert later
        ' fails.
        LookupCache.Invalidate("DA_GroupItems.")
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(ConStr)
        Dim result As Integer
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_GroupItems"
            With Obj_BR_GroupItems
                comm.Parameters.AddWithValue("@Type", "Insert")
                comm.Parameters.AddWithValue("@ArName", .ArName)
                comm.Parameters.AddWithValue("@EnName", .EnName)
                comm.Parameters.AddWithValue("@GroupImage", .GroupImage)
                comm.Parameters.AddWithValue("@IsActive", .IsActive)
                comm.Parameters.AddWithValue("@PrinterName", .PrinterName)
                comm.Parameters.AddWithValue("@Ordered", .Ordered)
            End With

            ' ExecuteScalar, unlike Fill, needs an open connection. The first column of the first
            ' returned row becomes the result. If no row comes back, ExecuteScalar gives Nothing
            ' and CInt turns it into 0, while a DBNull value makes CInt throw
            ' InvalidCastException.
            conn.Open()
            result = CInt(comm.ExecuteScalar)
        Catch ex As Exception
            ' The connection is closed before rethrowing, so a failed call does not leave it open.
            conn.Close()
            Throw ex
        End Try
        OpenAndCloseConn(conn, comm)
        Return result
    End Function
    ''' <summary>
    ''' Update GroupItems
    ''' </summary>
    ''' <param name="Obj_BR_GroupItems"></param>
    ''' <returns></returns>
    Public Function Update(ByVal Obj_BR_GroupItems As SELNOLOR.BR_GroupItems) As Integer
        ' Sends the same columns as Insert plus @ID, which selects the row to change. The result
        ' is read the same way as in Insert, with 0 when no row is returned.
        LookupCache.Invalidate("DA_GroupItems.")
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(ConStr)
        Dim result As Integer
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_GroupItems"
            With Obj_BR_GroupItems
                comm.Parameters.AddWithValue("@Type", "Update")
                comm.Parameters.AddWithValue("@ID", .ID)
                comm.Parameters.AddWithValue("@ArName", .ArName)
                comm.Parameters.AddWithValue("@EnName", .EnName)
                comm.Parameters.AddWithValue("@GroupImage", .GroupImage)
                comm.Parameters.AddWithValue("@IsActive", .IsActive)
                comm.Parameters.AddWithValue("@PrinterName", .PrinterName)
                comm.Parameters.AddWithValue("@Ordered", .Ordered)
            End With

            conn.Open()
            result = CInt(comm.ExecuteScalar)
        Catch ex As Exception
            conn.Close()
            Throw ex
        End Try
        OpenAndCloseConn(conn, comm)
        Return result
    End Function
    ''' <summary>
    ''' Delete GroupItems
    ''' </summary>
    ''' <param name="Obj_BR_GroupItems"></param>
    ''' <returns></returns>
    Public Function Delete(ByVal Obj_BR_GroupItems As SELNOLOR.BR_GroupItems) As Integer
        ' Only the ID of the passed object is read; its other properties are ignored.
        LookupCache.Invalidate("DA_GroupItems.")
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(ConStr)
        Dim result As Integer
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_GroupItems"
            With Obj_BR_GroupItems
                comm.Parameters.AddWithValue("@Type", "Delete")
                comm.Parameters.AddWithValue("@ID", .ID)
            End With

            conn.Open()
            result = CInt(comm.ExecuteScalar)
        Catch ex As Exception
            conn.Close()
            Throw ex
        End Try
        OpenAndCloseConn(conn, comm)
        Return result
    End Function

    ''' <summary>
    ''' Preview records that would be deleted along with a group
    ''' </summary>
    ''' <param name="groupId">Group ID</param>
    ''' <returns>DataTable with the preview rows</returns>
    Public Shared Function DeletePreview(ByVal groupId As Integer) As DataTable
        ' Returns Nothing rather than an empty table when the procedure is missing, so callers
        ' must tell "no preview available" apart from "no rows". @Preview is set True here and
        ' left out in DeleteWithItems, which is what separates the preview call from the delete
        ' call on the same procedure.
        If Not DA_MasterInvoice.HasProcedure("SP_GroupItems_DeleteSafe") Then Return Nothing
        Dim dt As New DataTable
        Using con As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_GroupItems_DeleteSafe", con)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@ID", groupId)
                cmd.Parameters.AddWithValue("@Preview", True)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Safely delete a group and all associated items using the SQL SP.
    ''' </summary>
    Public Shared Function DeleteWithItems(ByVal groupId As Integer) As Integer
        ' Invalidates first. Without SP_GroupItems_DeleteSafe, it deletes through an instance
        ' Delete call that sends only the ID, and it returns 0 whatever that call returned; Delete
        ' invalidates again. With the procedure, its scalar result is returned, and
        ' Convert.ToInt32 turns a Nothing result into 0 while a DBNull result throws.
        LookupCache.Invalidate("DA_GroupItems.")
        If Not DA_MasterInvoice.HasProcedure("SP_GroupItems_DeleteSafe") Then
            Dim da As New DA_GroupItems()
            Dim gi As New SELNOLOR.BR_GroupItems()
            gi.ID = groupId
            da.Delete(gi)
            Return 0
        End If
        Using con As New SqlConnection(ConStr)
            Using cmd As New SqlCommand("dbo.SP_GroupItems_DeleteSafe", con)
                cmd.CommandType = Data.CommandType.StoredProcedure
                ' 120 seconds is four times the SqlCommand default of 30 seconds.
                cmd.CommandTimeout = 120
                cmd.Parameters.AddWithValue("@ID", groupId)
                con.Open()
                ' Returning inside the Using blocks still disposes the command and the connection.
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Using
    End Function
    ''' <summary>
    ''' SelectAll GroupItems
    ''' </summary>
    ''' <returns></returns>
    Public Function SelectAll() As DataTable
        ' The key ends with LanguageID, so each language gets its own cache entry; with two
        ' languages in use there are two separate cached lists. SelectAllFromDb is passed as the
        ' loader function.
        Return LookupCache.Get("DA_GroupItems.SelectAll|" & PublicVariables.LanguageID, Function() SelectAllFromDb())
    End Function

    Private Function SelectAllFromDb() As DataTable
        Dim dt As New DataTable
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_GroupItems"
            comm.Parameters.AddWithValue("@Type", "Select")
            comm.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = comm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(conn, comm)
        Return dt
    End Function
    ''' <summary>
    ''' SelectById GroupItems
    ''' </summary>
    ''' <param name="Obj_BR_GroupItems"></param>
    ''' <returns></returns>
    Public Function SelectByID(ByVal Obj_BR_GroupItems As SELNOLOR.BR_GroupItems) As DataTable
        ' Unlike the list reads, this call sends no @Language, only the @Type and the ID of the
        ' passed object.
        Dim dt As New DataTable
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_GroupItems"
            comm.Parameters.AddWithValue("@Type", "SelectByID")
            comm.Parameters.AddWithValue("@ID", Obj_BR_GroupItems.ID)
            da.SelectCommand = comm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(conn, comm)
        Return dt
    End Function
    Public Function CheckGroupItemNameIsExsist(ByVal obj_BR_GroupItems As SELNOLOR.BR_GroupItems) As Integer
        Dim num As Integer = 0
        Dim com As SqlCommand
        Dim con As New SqlConnection(ConStr)
        Try
            com = New SqlCommand
            com.Connection = con
            com.CommandType = CommandType.StoredProcedure
            com.CommandText = "SP_GroupItems"
            com.Parameters.AddWithValue("@Type", "CheckGroupItemNameIsExsist")
            With obj_BR_GroupItems
                com.Parameters.AddWithValue("@ArName", .ArName)
            End With
            con.Open()
            num = CInt(com.ExecuteScalar)
            If num > 0 Then Return 1
            Return 0

        Catch ex As Exception
            Throw ex
        Finally
            con.Close()
        End Try
    End Function

End Class
