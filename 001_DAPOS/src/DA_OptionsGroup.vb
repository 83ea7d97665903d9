' Data access for options groups through SP_OptionsGroup and SP_OptionsGroupDetail_Insert, and for
' appointments through SP_Appointment, with each procedure call choosing its action by a @Type
' string. Some methods build the command by hand, open the connection only for ExecuteScalar,
' close it on error and then call Connection.OpenAndCloseConn; others wrap the connection and
' command in Using blocks. SaveDetails is the only method that groups several statements,
' replacing a group's detail rows inside one transaction. Reads that take a language send 0 for
' Arabic and 1 for any other PublicVariables.LanguageID.
Imports System.Data
Imports System.Data.SqlClient
Imports SELNOLOR
Imports SELNOLOR.BR_OptionsGroup
Imports SELNOLOR.BR_Appointment
Imports GeneralApp
Public Class DA_OptionsGroup
    ''' <summary>
    ''' Reduces the count returned by SP_Appointment to a 0/1 flag, so 2 returns 1 and 0 returns 0;
    ''' if no row comes back, CInt of Nothing also gives 0. The Finally block closes the connection
    ''' on every path.
    ''' </summary>
    Public Function CheckTaxIsExsist(ByVal obj_BR_Appointment As BR_Appointment) As Integer
        Dim num As Integer = 0
        Dim com As SqlCommand
        Dim con As New SqlConnection(Connection.ConStr)
        Try
            com = New SqlCommand
            com.Connection = con
            com.CommandType = CommandType.StoredProcedure
            com.CommandText = "SP_Appointment"
            com.Parameters.AddWithValue("@Type", "CheckTaxIsExsist")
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

    ''' <summary>
    ''' Insert OptionsGroup
    ''' </summary>
    ''' <param name="Obj_BR_OptionsGroup"></param>
    ''' <returns></returns>
    Public Function Insert(ByVal Obj_BR_OptionsGroup As SELNOLOR.BR_OptionsGroup) As Integer
        ' Sends ArName, EnName and IsActive for the Insert action. The procedure's scalar becomes
        ' the result, with CInt turning a missing row into 0 and throwing on DBNull.
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_OptionsGroup"
            With Obj_BR_OptionsGroup
                comm.Parameters.AddWithValue("@Type", "Insert")
                comm.Parameters.AddWithValue("@ArName", .ArName)
                comm.Parameters.AddWithValue("@EnName", .EnName)
                comm.Parameters.AddWithValue("@IsActive", .IsActive)
            End With

            ' An explicit Open is needed because ExecuteScalar, unlike SqlDataAdapter.Fill, does
            ' not open the connection itself.
            conn.Open()
            result = CInt(comm.ExecuteScalar)
        Catch ex As Exception
            ' Closing before the rethrow keeps a failed call from leaving the connection open.
            conn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(conn, comm)
        Return result
    End Function
    ''' <summary>
    ''' Update OptionsGroup
    ''' </summary>
    ''' <param name="Obj_BR_OptionsGroup"></param>
    ''' <returns></returns>
    Public Function Update(ByVal Obj_BR_OptionsGroup As SELNOLOR.BR_OptionsGroup) As Integer
        ' Works like Insert, with @ID added to pick the row to change.
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_OptionsGroup"
            With Obj_BR_OptionsGroup
                comm.Parameters.AddWithValue("@Type", "Update")
                comm.Parameters.AddWithValue("@ID", .ID)
                comm.Parameters.AddWithValue("@ArName", .ArName)
                comm.Parameters.AddWithValue("@EnName", .EnName)
                comm.Parameters.AddWithValue("@IsActive", .IsActive)
            End With

            conn.Open()
            result = CInt(comm.ExecuteScalar)
        Catch ex As Exception
            conn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(conn, comm)
        Return result
    End Function

    ''' <summary>
    ''' Delete OptionsGroup
    ''' </summary>
    ''' <param name="groupId">Group ID</param>
    Public Sub Delete(ByVal groupId As Integer)
        ' Nothing is returned to the caller: ExecuteNonQuery's affected-row count is discarded, so
        ' a missing ID is not reported here. The Using block disposes the connection even when the
        ' command throws.
        Using con As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("SP_OptionsGroup", con)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@ID", groupId)
                con.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Select item details for an options group
    ''' </summary>
    ''' <param name="groupId">Group ID</param>
    ''' <returns>DataTable with item details</returns>
    Public Function SelectDetails(ByVal groupId As Integer) As DataTable
        ' The adapter is built around cmd before its CommandType and parameters are set. This
        ' works because the adapter keeps a reference to the same command object and only uses it
        ' at Fill. Fill opens and closes the connection itself.
        Dim dt As New DataTable
        Using con As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("SP_OptionsGroup", con)
                Using da As New SqlDataAdapter(cmd)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@Type", "SelectDetails")
                    cmd.Parameters.AddWithValue("@ID", groupId)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Save item details for an options group (delete existing + insert new)
    ''' </summary>
    ''' <param name="groupId">Group ID</param>
    ''' <param name="details">DataTable with Descriptions, Price columns</param>
    Public Sub SaveDetails(ByVal groupId As Integer, ByVal details As DataTable)
        ' Deleting the old rows and inserting the new ones share one transaction, so either the
        ' whole replacement is committed or none of it is.
        Using con As New SqlConnection(Connection.ConStr)
            con.Open()
            ' If anything throws before Commit, disposing the uncommitted transaction at End Using
            ' rolls it back, leaving the old details in place.
            Using trans As SqlTransaction = con.BeginTransaction()
                ' Delete existing details
                Using cmd As New SqlCommand("SP_OptionsGroup", con, trans)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@Type", "DeleteDetails")
                    cmd.Parameters.AddWithValue("@ID", groupId)
                    cmd.ExecuteNonQuery()
                End Using

                ' Insert new details
                For i As Integer = 0 To details.Rows.Count - 1
                    Using cmd As New SqlCommand("SP_OptionsGroupDetail_Insert", con, trans)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@GroupID", groupId)
                        cmd.Parameters.AddWithValue("@Descriptions", Convert.ToString(details.Rows(i)("Descriptions")))
                        cmd.Parameters.AddWithValue("@Price", Convert.ToDouble(details.Rows(i)("Price")))
                        ' SortOrder is the row's position in the table, so three rows are stored
                        ' with 0, 1 and 2 and the caller's row order is what is kept.
                        cmd.Parameters.AddWithValue("@SortOrder", i)
                        cmd.ExecuteNonQuery()
                    End Using
                Next

                ' Commit runs only after every row has been inserted without error.
                trans.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Cancel Appointment
    ''' </summary>
    ''' <param name="Obj_BR_Appointment"></param>
    ''' <returns></returns>
    Public Function Cancel(ByVal Obj_BR_Appointment As SELNOLOR.BR_Appointment) As Integer
        ' Sends @TheStatus and @ID for the Cancel action and returns the procedure's scalar as an
        ' Integer, or 0 when no row comes back.
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(Connection.ConStr)
        Dim result As Integer
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_Appointment"
            With Obj_BR_Appointment
                comm.Parameters.AddWithValue("@Type", "Cancel")
                comm.Parameters.AddWithValue("@TheStatus", .TheStatus)
                comm.Parameters.AddWithValue("@ID", .ID)
            End With

            conn.Open()
            result = CInt(comm.ExecuteScalar)
        Catch ex As Exception
            conn.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(conn, comm)
        Return result
    End Function
    ' to select all OptionsGroup
    Public Function SelectAll() As DataTable
        ' Lists all groups, with @Language set to 0 for Arabic and 1 otherwise; Fill handles
        ' opening and closing the connection.
        Dim dt As New DataTable
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_OptionsGroup"
            comm.Parameters.AddWithValue("@Type", "Select")
            comm.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))

            da.SelectCommand = comm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(conn, comm)
        Return dt
    End Function
    ''' <summary>
    ''' Returns a DataSet so that each result set the procedure returns becomes its own table, which
    ''' Fill names Table, Table1 and so on.
    ''' </summary>
    Public Function SelectByID(ByVal Obj_BR_OptionsGroup As SELNOLOR.BR_OptionsGroup) As DataSet
        Dim ds As New DataSet
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_OptionsGroup"
            comm.Parameters.AddWithValue("@Type", "SelectByID")
            comm.Parameters.AddWithValue("@ID", Obj_BR_OptionsGroup.ID)
            comm.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = comm
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(conn, comm)
        Return ds
    End Function
    ''' <summary>
    ''' Sends the group ID and the language flag for the FillTreeview action. Filling a DataTable
    ''' keeps only the first result set.
    ''' </summary>
    Public Function FillTreeview(ByVal Obj_BR_OptionsGroup As BR_OptionsGroup) As DataTable
        Dim dt As New DataTable
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_OptionsGroup"
            comm.Parameters.AddWithValue("@Type", "FillTreeview")
            With Obj_BR_OptionsGroup
                comm.Parameters.AddWithValue("@ID", .ID)
            End With
            comm.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = comm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(conn, comm)
        Return dt
    End Function
    ''' <summary>
    ''' FillAppointmentMasterDetails
    ''' </summary>
    ''' <param name="Obj_BR_Appointment"></param>
    ''' <returns></returns>
    Public Function FillAppointmentMasterDetails(ByVal Obj_BR_Appointment As BR_Appointment) As DataSet
        ' Like SelectByID, fills a DataSet so that several result sets can come back together as
        ' Table, Table1 and so on.
        Dim ds As New DataSet
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_Appointment"
            comm.Parameters.AddWithValue("@Type", "FillAppointmentMasterDetails")
            With Obj_BR_Appointment
                comm.Parameters.AddWithValue("@ID", .ID)
            End With
            comm.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            da.SelectCommand = comm
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(conn, comm)
        Return ds
    End Function
    ''' <summary>
    ''' SelectAvalableTime
    ''' </summary>
    ''' <param name="Obj_BR_Appointment"></param>
    ''' <returns></returns>
    Public Function SelectAvalableTime(ByVal Obj_BR_Appointment As BR_Appointment) As DataTable
        ' Passes the date and the total minutes from the appointment object; no language flag is
        ' sent for this read.
        Dim dt As New DataTable
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_Appointment"
            comm.Parameters.AddWithValue("@Type", "SelectAvalableTime")
            comm.Parameters.AddWithValue("@AppointmentDate", Obj_BR_Appointment.AppointmentDate)
            comm.Parameters.AddWithValue("@TotalAppointmentMinute", Obj_BR_Appointment.TotalAppointmentMinute)
            da.SelectCommand = comm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(conn, comm)
        Return dt
    End Function
    ''' <summary>
    ''' GetPeriodByProductBarcode
    ''' </summary>
    ''' <param name="Obj_BR_Appointment"></param>
    ''' <returns></returns>
    Public Function GetPeriodByProductBarcode(ByVal Obj_BR_Appointment As BR_Appointment) As DataTable
        ' Reads by ProductBarcode alone and returns the first result set as a table.
        Dim dt As New DataTable
        Dim comm As SqlCommand
        Dim conn As New SqlConnection(Connection.ConStr)
        Dim da As New SqlDataAdapter
        Try
            comm = New SqlCommand
            comm.Connection = conn
            comm.CommandType = CommandType.StoredProcedure
            comm.CommandText = "SP_Appointment"
            comm.Parameters.AddWithValue("@Type", "GetPeriodByProductBarcode")
            comm.Parameters.AddWithValue("@ProductBarcode", Obj_BR_Appointment.ProductBarcode)
            da.SelectCommand = comm
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(conn, comm)
        Return dt
    End Function
End Class
