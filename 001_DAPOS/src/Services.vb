' Data access for a SQL Server back end, in two classes. Each method creates its own SqlConnection
' from Connection.ConStr and a SqlCommand, and hands both to Connection.OpenAndCloseConn when it
' finishes. Nearly every call goes to a stored procedure and picks the operation with a @Type
' string. The exception is DA_ProgramSettings.Upsert, which runs its own SQL text. Reads fill a
' DataTable or DataSet through SqlDataAdapter, and writes return an Integer. Program-setting
' writes clear LookupCache entries that SelectAll reads through, and they turn exceptions into 0,
' while appointment methods rethrow to the caller.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp

''' <summary>
''' Reads and writes Tbl_ProgramSettings rows identified by PointNumber and ID, plus the
''' hold-invoice setting. Every write first calls LookupCache.Invalidate with "DA_ProgramSettings.",
''' which is the same prefix every key built by SelectAll starts with.
''' </summary>
Public Class DA_ProgramSettings
    ''' <summary>
    ''' Returns 1 when the batch executes and 0 when any exception is raised. The exception is
    ''' caught here, so the caller only sees the flag.
    ''' </summary>
    Public Function Upsert(ByVal PointNumber As Object,
                           ByVal ID As Object,
                           ByVal Description As Object,
                           ByVal Status As Object,
                           ByVal Password As Object) As Integer

        ' This runs before the connection is opened, so the invalidation happens even when the
        ' write below fails and returns 0.
        Call LookupCache.Invalidate("DA_ProgramSettings.")

        Dim Cmd As New SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Try
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.Text
            ' UPDATE and INSERT run as one batch. @@ROWCOUNT holds the rows affected by the
            ' statement just before it, so the INSERT runs only when the UPDATE matched nothing.
            ' For example, if no row has PointNumber 3 and ID 7, the count is 0 and a new row is
            ' inserted. If that row exists, the count is 1 and nothing is inserted. Putting any
            ' statement between the two would reset the count.
            Cmd.CommandText = "UPDATE Tbl_ProgramSettings SET Description=@Description, Status=@Status, Password=@Password " &
                              "WHERE PointNumber=@PointNumber AND ID=@ID; " &
                              "IF @@ROWCOUNT = 0 INSERT INTO Tbl_ProgramSettings (PointNumber, ID, Description, Status, Password) " &
                              "VALUES (@PointNumber, @ID, @Description, @Status, @Password);"


            Cmd.Parameters.AddWithValue("@PointNumber", PointNumber)
            Cmd.Parameters.AddWithValue("@ID", ID)
            Cmd.Parameters.AddWithValue("@Description", Description)
            Cmd.Parameters.AddWithValue("@Status", Status)
            ' ADO.NET treats a parameter whose Value is Nothing as not supplied, and the command
            ' then fails. DBNull.Value sends SQL NULL, so a missing password is stored as NULL.
            Cmd.Parameters.AddWithValue("@Password", If(Password Is Nothing, DBNull.Value, Password))
            ' ExecuteNonQuery needs an open connection, unlike SqlDataAdapter.Fill used by the
            ' read methods.
            Con.Open()
            Cmd.ExecuteNonQuery()
            Upsert = 1
        Catch ex As Exception
            Upsert = 0
        Finally
            ' Being in Finally, this cleanup runs on both the success path and the error path.
            Connection.OpenAndCloseConn(Con, Cmd)
        End Try
    End Function
    ''' <summary>
    ''' Sends the "Update" branch of SP_ProgramSettings. The result is 1 once the procedure runs
    ''' without raising an error and 0 otherwise, and the scalar value from the procedure is not
    ''' returned. Password is passed as given, with no Nothing-to-DBNull conversion as in Upsert.
    ''' </summary>
    Public Function Update(ByVal PointNumber As Object,
                           ByVal ID As Object,
                           ByVal Description As Object,
                           ByVal Status As Object,
                           ByVal Password As Object) As Integer

        Call LookupCache.Invalidate("DA_ProgramSettings.")

        Dim Cmd As New SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Try
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_ProgramSettings"
            Cmd.Parameters.AddWithValue("@Type", "Update")
            Cmd.Parameters.AddWithValue("@PointNumber ", PointNumber)
            Cmd.Parameters.AddWithValue("@ID", ID)
            Cmd.Parameters.AddWithValue("@Description", Description)
            Cmd.Parameters.AddWithValue("@Status", Status)
            Cmd.Parameters.AddWithValue("@Password", Password)
            Con.Open()
            Update = Cmd.ExecuteScalar
            Update = 1
        Catch ex As Exception
            Update = 0
        Finally
            Connection.OpenAndCloseConn(Con, Cmd)
        End Try
    End Function
    Public Function UpdateHold(ByVal HoldName As Object) As Integer

        Call LookupCache.Invalidate("DA_ProgramSettings.")

        Dim Cmd As New SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Try
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_HoldInvoice"
            Cmd.Parameters.AddWithValue("@Type", "UpdateSetting")
            Cmd.Parameters.AddWithValue("@ID ", HoldName)
            Con.Open()
            UpdateHold = Cmd.ExecuteScalar
            UpdateHold = 1
        Catch ex As Exception
            UpdateHold = 0
        Finally
            Connection.OpenAndCloseConn(Con, Cmd)
        End Try
    End Function

    ''' <summary>
    ''' Returns the "Select" branch of SP_HoldInvoice. There is no Open call because Fill opens a
    ''' closed connection itself and closes it again afterwards.
    ''' </summary>
    Public Function SelectHold() As DataTable
        Dim Dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_HoldInvoice"
            Cmd.Parameters.AddWithValue("@Type", "Select")
            adp.SelectCommand = Cmd
            adp.Fill(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        ' This line is reached only after Fill succeeds, because the rethrow in Catch leaves the
        ' method before it.
        Connection.OpenAndCloseConn(Con, Cmd)
        Return Dt
    End Function

    ''' <summary>
    ''' The cache key combines the current language and the point number. For example, language 1
    ''' and point 2 give "DA_ProgramSettings.SelectAll|1|2", so each language and point pair is
    ''' cached separately. The database query is passed to LookupCache as a lambda along with the
    ''' key.
    ''' </summary>
    Public Function SelectAll(PointNumber As Integer) As DataTable
        Return LookupCache.Get(Of DataTable)("DA_ProgramSettings.SelectAll|" & PublicVariables.LanguageID & "|" & PointNumber, Function() SelectAllFromDb(PointNumber))
    End Function
    ''' <summary>
    ''' Does the database read behind SelectAll, using the "Select" branch of SP_ProgramSettings
    ''' filtered by point number.
    ''' </summary>
    Private Function SelectAllFromDb(PointNumber As Integer) As DataTable
        Dim Dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_ProgramSettings"
            Cmd.Parameters.AddWithValue("@Type", "Select")
            Cmd.Parameters.AddWithValue("@PointNumber ", PointNumber)
            adp.SelectCommand = Cmd
            adp.Fill(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return Dt
    End Function

End Class
Public Class DA_Appointment

    ''' <summary>
    ''' Collapses the procedure's scalar count into a flag. For example, a count of 4 returns 1, and
    ''' 0 returns 0. Exceptions are rethrown after the cleanup in Finally.
    ''' </summary>
    Public Function CheckTaxIsExsist(obj_BR_Appointment As BR_Appointment) As Integer
        Dim Is_Appointment As Integer = 0
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Appointment"
            Cmd.Parameters.AddWithValue("@Type", "CheckTaxIsExsist")
            Con.Open()
            ' The Object from ExecuteScalar is converted to Integer. A Nothing result, which
            ' happens when the procedure returns no rows, becomes 0, so that case returns 0.
            Is_Appointment = Cmd.ExecuteScalar()
            If Is_Appointment > 0 Then
                Return 1
            End If
            ' Returning from inside Try still runs the Finally block before the method exits.
            Return 0
        Catch ex As Exception
            Throw ex
        Finally
            Connection.OpenAndCloseConn(Con, Cmd)
        End Try
    End Function

    ''' <summary>
    ''' Sends every appointment field to the "Insert" branch and returns the procedure's scalar
    ''' converted to Integer. Value stays 0 if the scalar is Nothing. Errors propagate to the caller
    ''' after the connection cleanup.
    ''' </summary>
    Public Function Insert(Obj_BR_Appointment As BR_Appointment) As Integer
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Value As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Appointment"
            With Obj_BR_Appointment
                Cmd.Parameters.AddWithValue("@Type", "Insert")
                Cmd.Parameters.AddWithValue("@AppointmentDate", .AppointmentDate)
                Cmd.Parameters.AddWithValue("@barberID", .barberID)
                Cmd.Parameters.AddWithValue("@AvalableTimeID", .AvalableTimeID)
                Cmd.Parameters.AddWithValue("@CustomerID", .CustomerID)
                Cmd.Parameters.AddWithValue("@TheStatus", .TheStatus)
                Cmd.Parameters.AddWithValue("@FromTime", .FromTime)
                Cmd.Parameters.AddWithValue("@ToTime", .ToTime)
                Cmd.Parameters.AddWithValue("@TotalAppointmentMinute", .TotalAppointmentMinute)
            End With
            Con.Open()
            Value = Cmd.ExecuteScalar
        Catch ex As Exception
            Throw ex
        Finally
            Connection.OpenAndCloseConn(Con, Cmd)
        End Try
        Return Value
    End Function

    Public Function Update(Obj_BR_Appointment As BR_Appointment) As Integer
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Value As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Appointment"
            With Obj_BR_Appointment
                Cmd.Parameters.AddWithValue("@Type", "Update")
                Cmd.Parameters.AddWithValue("@ID", .ID)
                Cmd.Parameters.AddWithValue("@AppointmentDate", .AppointmentDate)
                Cmd.Parameters.AddWithValue("@barberID", .barberID)
                Cmd.Parameters.AddWithValue("@AvalableTimeID", .AvalableTimeID)
                Cmd.Parameters.AddWithValue("@CustomerID", .CustomerID)
                Cmd.Parameters.AddWithValue("@TheStatus", .TheStatus)
                Cmd.Parameters.AddWithValue("@FromTime", .FromTime)
                Cmd.Parameters.AddWithValue("@ToTime", .ToTime)
                Cmd.Parameters.AddWithValue("@TotalAppointmentMinute", .TotalAppointmentMinute)
            End With
            Con.Open()
            Value = Cmd.ExecuteScalar
        Catch ex As Exception
            Throw ex
        Finally
            Connection.OpenAndCloseConn(Con, Cmd)
        End Try
        Return Value
    End Function

    ''' <summary>
    ''' Only the new status and the appointment ID are sent, so every other field of the
    ''' BR_Appointment argument is ignored here.
    ''' </summary>
    Public Function Cancel(Obj_BR_Appointment As BR_Appointment) As Integer
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim Value As Integer
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Appointment"
            With Obj_BR_Appointment
                Cmd.Parameters.AddWithValue("@Type", "Cancel")
                Cmd.Parameters.AddWithValue("@TheStatus", .TheStatus)
                Cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            Con.Open()
            Value = Cmd.ExecuteScalar
        Catch ex As Exception
            Throw ex
        Finally
            Connection.OpenAndCloseConn(Con, Cmd)
        End Try
        Return Value
    End Function

    ''' <summary>
    ''' Lists appointments, with the language flag telling the procedure which language to return
    ''' text in.
    ''' </summary>
    Public Function SelectAll() As DataTable
        Dim Dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Appointment"
            Cmd.Parameters.AddWithValue("@Type", "Select")
            ' The flag is 0 for Arabic and 1 for every other language ID. The same expression is
            ' repeated in each language-aware method below.
            Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            adp.SelectCommand = Cmd
            adp.Fill(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return Dt
    End Function

    Public Function SelectByID(Obj_BR_Appointment As BR_Appointment) As DataTable
        Dim Dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Appointment"
            Cmd.Parameters.AddWithValue("@Type", "SelectByID")
            Cmd.Parameters.AddWithValue("@ID", Obj_BR_Appointment.ID)
            Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            adp.SelectCommand = Cmd
            adp.Fill(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return Dt
    End Function

    ''' <summary>
    ''' Sends customer, date, barber, time slot, ID and IsSales together with the language flag.
    ''' Which of these values narrow the rows is decided by the "FillTreeview" branch of the
    ''' procedure.
    ''' </summary>
    Public Function FillTreeview(Obj_BR_Appointment As BR_Appointment) As DataTable
        Dim Dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Appointment"
            Cmd.Parameters.AddWithValue("@Type", "FillTreeview")
            With Obj_BR_Appointment
                Cmd.Parameters.AddWithValue("@CustomerID", .CustomerID)
                Cmd.Parameters.AddWithValue("@AppointmentDate", .AppointmentDate)
                Cmd.Parameters.AddWithValue("@barberID", .barberID)
                Cmd.Parameters.AddWithValue("@AvalableTimeID", .AvalableTimeID)
                Cmd.Parameters.AddWithValue("@ID", .ID)
                Cmd.Parameters.AddWithValue("@IsSales", .IsSales)
            End With
            Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            adp.SelectCommand = Cmd
            adp.Fill(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return Dt
    End Function

    ''' <summary>
    ''' Filling a DataSet creates one DataTable per result set the procedure returns, named Table,
    ''' Table1 and so on in order. Callers therefore find the master and detail rows by table
    ''' position.
    ''' </summary>
    Public Function FillAppointmentMasterDetails(Obj_BR_Appointment As BR_Appointment) As DataSet
        Dim Ds As New DataSet
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Appointment"
            Cmd.Parameters.AddWithValue("@Type", "FillAppointmentMasterDetails")
            With Obj_BR_Appointment
                Cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            Cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))
            adp.SelectCommand = Cmd
            adp.Fill(Ds)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return Ds
    End Function

    ''' <summary>
    ''' Queries by appointment date and total duration in minutes, the two values the
    ''' "SelectAvalableTime" branch receives.
    ''' </summary>
    Public Function SelectAvalableTime(Obj_BR_Appointment As BR_Appointment) As DataTable
        Dim Dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Appointment"
            Cmd.Parameters.AddWithValue("@Type", "SelectAvalableTime")
            Cmd.Parameters.AddWithValue("@AppointmentDate", Obj_BR_Appointment.AppointmentDate)
            Cmd.Parameters.AddWithValue("@TotalAppointmentMinute", Obj_BR_Appointment.TotalAppointmentMinute)
            adp.SelectCommand = Cmd
            adp.Fill(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return Dt
    End Function

    ''' <summary>
    ''' Sends only the product barcode to the "GetPeriodByProductBarcode" branch and returns its
    ''' rows unchanged.
    ''' </summary>
    Public Function GetPeriodByProductBarcode(Obj_BR_Appointment As BR_Appointment) As DataTable
        Dim Dt As New DataTable
        Dim Cmd As SqlCommand
        Dim Con As New SqlConnection(Connection.ConStr)
        Dim adp As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Appointment"
            Cmd.Parameters.AddWithValue("@Type", "GetPeriodByProductBarcode")
            Cmd.Parameters.AddWithValue("@ProductBarcode", Obj_BR_Appointment.ProductBarcode)
            adp.SelectCommand = Cmd
            adp.Fill(Dt)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
        Return Dt
    End Function

End Class
