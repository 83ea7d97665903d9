' Records a sales point's opening cash and tracks its cash sessions in SQL Server. The instance
' methods all run one stored procedure whose name the caller supplies, and they choose the action
' with an @Type value. After a successful call they pass the connection and command to
' Connection.OpenAndCloseConn. The shared methods use fixed procedures or inline SQL, open their
' own connections inside Using blocks, and return rows, a single row or a CashSession object. No
' state is kept between calls, so the methods can be called in any order.
Imports System.Data.SqlClient
Imports GeneralApp
Imports SELNOLOR
Public Class DA_BeginCash

    ''' <summary>
    ''' Returns the first column of the first row the procedure yields, converted to Integer. An
    ''' empty result gives Nothing from ExecuteScalar, which converts to 0.
    ''' </summary>
    Public Function Insert(ByVal Obj_BR_BeginCash As BR_BeginCash, ByVal SP As String) As Integer
        Dim _dbconnection As New SqlConnection(Connection.ConStr)
        Dim _dbcommand As SqlCommand
        Dim _retval As Integer

        Try
            _dbcommand = New SqlCommand()
            _dbcommand.Connection = _dbconnection
            _dbcommand.CommandType = CommandType.StoredProcedure
            _dbcommand.CommandText = SP

            With Obj_BR_BeginCash
                _dbcommand.Parameters.AddWithValue("@Type", "Insert")
                _dbcommand.Parameters.AddWithValue("@PointID", .PointID)
                _dbcommand.Parameters.AddWithValue("@OnDate", .OnDate)
                _dbcommand.Parameters.AddWithValue("@CashValue", .CashValue)
                _dbcommand.Parameters.AddWithValue("@UserID", .UserID)
            End With
            _dbconnection.Open()
            _retval = _dbcommand.ExecuteScalar()

        Catch ex As Exception
            ' Closing the connection here matters because the OpenAndCloseConn call below is
            ' skipped when an exception escapes.
            _dbconnection.Close()
            Throw ex
        End Try
        ' Reached only on success, with the connection still open after ExecuteScalar.
        Connection.OpenAndCloseConn(_dbconnection, _dbcommand)
        Return _retval
    End Function

    Public Function Update(ByVal Obj_BR_BeginCash As BR_BeginCash, ByVal SP As String) As Integer
        Dim _dbconnection As New SqlConnection(Connection.ConStr)
        Dim _dbcommand As SqlCommand
        Dim _retval As Integer

        Try
            _dbcommand = New SqlCommand()
            _dbcommand.Connection = _dbconnection
            _dbcommand.CommandType = CommandType.StoredProcedure
            _dbcommand.CommandText = SP

            With Obj_BR_BeginCash
                _dbcommand.Parameters.AddWithValue("@Type", "Update")
                _dbcommand.Parameters.AddWithValue("@ID", .ID)
                _dbcommand.Parameters.AddWithValue("@PointID", .PointID)
                _dbcommand.Parameters.AddWithValue("@OnDate", .OnDate)
                _dbcommand.Parameters.AddWithValue("@CashValue", .CashValue)
                _dbcommand.Parameters.AddWithValue("@UserID", .UserID)
            End With
            _dbconnection.Open()
            _retval = _dbcommand.ExecuteScalar()

        Catch ex As Exception
            _dbconnection.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(_dbconnection, _dbcommand)
        Return _retval
    End Function

    Public Function Delete(ByVal Obj_BR_BeginCash As BR_BeginCash, ByVal SP As String) As Integer
        Dim _dbconnection As New SqlConnection(Connection.ConStr)
        Dim _dbcommand As SqlCommand
        Dim _retval As Integer

        Try
            _dbcommand = New SqlCommand()
            _dbcommand.Connection = _dbconnection
            _dbcommand.CommandType = CommandType.StoredProcedure
            _dbcommand.CommandText = SP

            With Obj_BR_BeginCash
                _dbcommand.Parameters.AddWithValue("@Type", "Delete")
                _dbcommand.Parameters.AddWithValue("@ID", .ID)
                _dbcommand.Parameters.AddWithValue("@UserID", .UserID)
            End With
            _dbconnection.Open()
            _retval = _dbcommand.ExecuteScalar()

        Catch ex As Exception
            _dbconnection.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(_dbconnection, _dbcommand)
        Return _retval
    End Function

    ''' <summary>
    ''' UserID and SP are untyped, so any value reaches AddWithValue and CommandText unchecked. The
    ''' procedure name must still be valid text when the command runs.
    ''' </summary>
    Public Function SelectAll(ByVal UserID, ByVal SP) As DataTable
        Dim _retval As New DataTable
        Dim _dbconnection As New SqlConnection(Connection.ConStr)
        Dim _dbcommand As SqlCommand
        Dim _dbAdapter As New SqlDataAdapter
        Try
            _dbcommand = New SqlCommand
            _dbcommand.Connection = _dbconnection
            _dbcommand.CommandType = CommandType.StoredProcedure
            _dbcommand.CommandText = SP
            _dbcommand.Parameters.AddWithValue("@Type", "Select")
            _dbcommand.Parameters.AddWithValue("@UserID", UserID)
            _dbAdapter.SelectCommand = _dbcommand
            ' Fill opens the closed connection itself and closes it again, so this method never
            ' calls Open. On failure the exception is rethrown and no close is attempted here.
            _dbAdapter.Fill(_retval)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(_dbconnection, _dbcommand)
        Return _retval
    End Function

    Public Function GetDataByDate(ByVal PointNo, ByVal UserID, ByVal SP) As DataTable
        Dim _retval As New DataTable
        Dim _dbconnection As New SqlConnection(Connection.ConStr)
        Dim _dbcommand As SqlCommand
        Dim _dbAdapter As New SqlDataAdapter
        Try
            _dbcommand = New SqlCommand
            _dbcommand.Connection = _dbconnection
            _dbcommand.CommandType = CommandType.StoredProcedure
            _dbcommand.CommandText = SP
            _dbcommand.Parameters.AddWithValue("@Type", "GetDataByDate")
            _dbcommand.Parameters.AddWithValue("@PointID", PointNo)
            _dbcommand.Parameters.AddWithValue("@UserID", UserID)
            _dbAdapter.SelectCommand = _dbcommand
            _dbAdapter.Fill(_retval)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(_dbconnection, _dbcommand)
        Return _retval
    End Function

    ''' <summary>
    ''' Like GetDataByDate, but it also sends OnDate. The caller reads the status from the rows of
    ''' the returned table.
    ''' </summary>
    Public Function CheckStatus(ByVal PointNo, ByVal UserID, ByVal SP, ByVal OnDate) As DataTable
        Dim _retval As New DataTable
        Dim _dbconnection As New SqlConnection(Connection.ConStr)
        Dim _dbcommand As SqlCommand
        Dim _dbAdapter As New SqlDataAdapter
        Try
            _dbcommand = New SqlCommand
            _dbcommand.Connection = _dbconnection
            _dbcommand.CommandType = CommandType.StoredProcedure
            _dbcommand.CommandText = SP
            _dbcommand.Parameters.AddWithValue("@Type", "CheckStatus")
            _dbcommand.Parameters.AddWithValue("@PointID", PointNo)
            _dbcommand.Parameters.AddWithValue("@UserID", UserID)
            _dbcommand.Parameters.AddWithValue("@OnDate", OnDate)
            _dbAdapter.SelectCommand = _dbcommand
            _dbAdapter.Fill(_retval)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(_dbconnection, _dbcommand)
        Return _retval
    End Function

    ''' <summary>
    ''' Lists open sessions from dbo.SP_CashSession_ListOpen for one branch, point and user. The
    ''' Using blocks dispose the adapter, command and connection even when Fill throws.
    ''' </summary>
    Public Shared Function OpenSessions(branchId As Integer, pointId As Integer, userId As Integer) As DataTable
        Dim dt As New DataTable
        Using cn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_CashSession_ListOpen", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@BranchID", branchId)
                cmd.Parameters.AddWithValue("@PointID", pointId)
                cmd.Parameters.AddWithValue("@UserID", userId)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Returns the procedure's first result row, so the caller reads whatever columns the close
    ''' procedure reports.
    ''' </summary>
    Public Shared Function CloseSession(beginId As Integer, cashValue As Double) As DataRow
        Dim dt As New DataTable
        Using cn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_CashSession_Close", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@BeginID", beginId)
                cmd.Parameters.AddWithValue("@CashValue", cashValue)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        ' If the procedure returns no rows, the result is Nothing, and callers must check for it.
        Return If(dt.Rows.Count > 0, dt.Rows(0), Nothing)
    End Function

    ' The most recently closed Tbl_EndCash session for this user, with the
    ' Tbl_BeginCash row that opened it. Returns Nothing if none exist.
    Public Shared Function LastClosedSession(userId As Integer) As DataRow
        Dim dt As New DataTable
        Using cn As New SqlConnection(Connection.ConStr)
            ' ISNULL(..., -1) makes a NULL UserID match a userId of -1. The begin row is the
            ' latest one at the same point and user whose OnDate is not after the close, with ties
            ' broken by the higher ID. For example, a close at 18:00 with opens at 08:00 and 14:00
            ' gives the 14:00 row's ID. BeginID is NULL when no open qualifies.
            Using cmd As New SqlCommand(
                "SELECT TOP (1) " &
                "e.ID AS EndID, e.PointID, e.OnDate AS ClosedAt, " &
                "       (SELECT TOP (1) b.ID FROM dbo.Tbl_BeginCash b " &
                "WHERE b.PointID = e.PointID AND ISNULL(b.UserID, -1) = ISNULL(e.UserID, -1) " &
                "          AND b.OnDate <= e.OnDate ORDER BY b.OnDate DESC, b.ID DESC) AS BeginID " &
                "  FROM dbo.Tbl_EndCash e " &
                "WHERE ISNULL(e.UserID, -1) = @u " &
                "ORDER BY e.OnDate DESC, e.ID DESC", cn)
                ' The parameter is typed from the boxed Integer, so @u is sent as int.
                cmd.Parameters.AddWithValue("@u", CObj(userId))
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return If(dt.Rows.Count > 0, dt.Rows(0), Nothing)
    End Function

    ''' <summary>
    ''' The connection is opened explicitly because a SqlDataReader needs an open connection, unlike
    ''' Fill. Only the first row is read. With no row, the defaults of CashSession are returned:
    ''' Status "Closed", BeginID -1 and BeginValue 0.
    ''' </summary>
    Public Shared Function CurrentSession(pointNo As Integer, userId As Integer) As CashSession
        Dim result As New CashSession
        Using cn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("SP_CashSession", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@PointID", pointNo)
                cmd.Parameters.AddWithValue("@UserID", userId)
                cn.Open()
                Using rd As SqlDataReader = cmd.ExecuteReader()
                    If rd.Read() Then
                        ' Columns are read by position: 0 is the status text, 1 the begin ID, 2
                        ' the begin time and 3 the begin value. Columns 1 and 2 may be NULL and
                        ' then keep their defaults.
                        result.Status = rd.GetString(0)
                        If Not rd.IsDBNull(1) Then result.BeginID = rd.GetInt32(1)
                        If Not rd.IsDBNull(2) Then result.BeginAt = rd.GetDateTime(2)
                        ' No null check is made here, so column 3 must be a non-NULL float for
                        ' GetDouble to succeed.
                        result.BeginValue = rd.GetDouble(3)
                    End If
                End Using
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' A session snapshot returned by CurrentSession. IsOpen and IsStale are derived from Status
    ''' alone.
    ''' </summary>
    Public Class CashSession
        Public Property Status As String = "Closed"
        Public Property BeginID As Integer = -1
        ''' <summary>
        ''' Defaults to the moment the object is created, so with no open session this is the
        ''' current time, not a real start.
        ''' </summary>
        Public Property BeginAt As DateTime = DateTime.Now
        Public Property BeginValue As Double = 0.0
        Public ReadOnly Property IsOpen As Boolean
            Get
                ' The comparison is exact and case-sensitive. Any value other than "Open" or
                ' "Stale", including "Closed", makes both flags False.
                Return Status = "Open"
            End Get
        End Property
        Public ReadOnly Property IsStale As Boolean
            Get
                Return Status = "Stale"
            End Get
        End Property
    End Class

End Class
