' Reads and writes user records, together with the branch, device, PIN, role and program-authority
' data tied to them, in SQL Server. Most instance methods call the multi-purpose procedure
' SP_Gen_Users and pick the operation with an @Type string; they then fill a DataTable or return
' the ExecuteScalar value, and on success pass the connection and command to OpenAndCloseConn. The
' newer shared methods go through the private helpers Table and Scalar, or run inline SQL, with
' connections held in Using blocks. The shared ViewerID property is the one piece of shared state.
' When it is above zero, GetAllUsers, GetuserByusergroup, IsVisible and GetUsersWithUserType (with
' visibleOnly) switch to the viewer-filtered SP_Users_ListVisible. ViewerID is read at call time,
' so it must be set before those calls for the filter to apply.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports GeneralApp.Connection

''' <summary>
''' The class has no instance fields, so the shared ViewerID is the only state; instance and shared
''' methods differ only in how they are called.
''' </summary>
Public Class DA_Users

#Region "Public Function"

    'Insert User in Database.
    Public Function Insert(ByVal Obj_BR_Users As BR_Users) As Integer
        ' Sends every BR_Users field under @Type "Insert" and returns the procedure's first result
        ' cell. That cell is converted to Integer on assignment, and a Nothing result (no rows)
        ' becomes 0.
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            With Obj_BR_Users
                cmd.Parameters.AddWithValue("@Type", "Insert")
                cmd.Parameters.AddWithValue("@UserName", .UserName)
                cmd.Parameters.AddWithValue("@UserPass", .UserPass)
                cmd.Parameters.AddWithValue("@UserFullName", .UserFullName)
                cmd.Parameters.AddWithValue("@UserGroup", .UserGroup)
                cmd.Parameters.AddWithValue("@IsActive", .IsActive)
                cmd.Parameters.AddWithValue("@UserLanguage", .UserLanguage)
                cmd.Parameters.AddWithValue("@ShiftWorkID", .ShiftWorkID)
                cmd.Parameters.AddWithValue("@PhoneNo", .PhoneNo)
                cmd.Parameters.AddWithValue("@CardNo", .CardNo)
                cmd.Parameters.AddWithValue("@HiredDate", .HiredDate)
                cmd.Parameters.AddWithValue("@UserType", .UserType)
                cmd.Parameters.AddWithValue("@HoldID", .HoldID)
                ' UserImg is read directly, so it must not be Nothing. When it is empty, the
                ' parameter value is Nothing, and SqlClient leaves such a parameter out of the
                ' call. The procedure's own default for @UserImg then applies, unlike the SQL NULL
                ' sent for BranchID below.
                If .UserImg.Length = 0 Then
                    cmd.Parameters.AddWithValue("@UserImg", Nothing)
                Else
                    cmd.Parameters.AddWithValue("@UserImg", .UserImg)
                End If
                cmd.Parameters.AddWithValue("@Color", .Color)
                cmd.Parameters.AddWithValue("@TextColor", .TextColor)
                ' A BranchID without a value is sent as SQL NULL. Both branches of If are cast to
                ' Object so the expression has one type.
                cmd.Parameters.AddWithValue("@BranchID", If(.BranchID.HasValue, CType(.BranchID.Value, Object), DBNull.Value))
            End With
            ' The connection is opened only after all parameters are attached. A failure while
            ' building them reaches the Catch with the connection still closed.
            cn.Open()
            Insert = cmd.ExecuteScalar()

        Catch ex As Exception
            ' On failure, the connection is disposed here before the exception is rethrown. Only
            ' the success path reaches OpenAndCloseConn.
            cn.Dispose()
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
    End Function

    'Update User in Database.
    Public Function Update(ByVal Obj_BR_Users As BR_Users) As Integer
        ' Uses the same field set as Insert plus @ID to pick the row. With
        ' CommandType.StoredProcedure, parameters bind by name, so their order differing from
        ' Insert does not matter.
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            With Obj_BR_Users
                cmd.Parameters.AddWithValue("@Type", "Update")
                cmd.Parameters.AddWithValue("@ID", .ID)
                cmd.Parameters.AddWithValue("@UserName", .UserName)
                cmd.Parameters.AddWithValue("@UserPass", .UserPass)
                cmd.Parameters.AddWithValue("@UserFullName", .UserFullName)
                cmd.Parameters.AddWithValue("@UserGroup", .UserGroup)
                cmd.Parameters.AddWithValue("@IsActive", .IsActive)
                cmd.Parameters.AddWithValue("@UserLanguage", .UserLanguage)
                cmd.Parameters.AddWithValue("@ShiftWorkID", .ShiftWorkID)
                cmd.Parameters.AddWithValue("@PhoneNo", .PhoneNo)
                cmd.Parameters.AddWithValue("@CardNo", .CardNo)
                cmd.Parameters.AddWithValue("@HiredDate", .HiredDate)
                If .UserImg.Length = 0 Then
                    cmd.Parameters.AddWithValue("@UserImg", Nothing)
                Else
                    cmd.Parameters.AddWithValue("@UserImg", .UserImg)
                End If
                cmd.Parameters.AddWithValue("@Color", .Color)
                cmd.Parameters.AddWithValue("@TextColor", .TextColor)
                cmd.Parameters.AddWithValue("@HoldID", .HoldID)
                cmd.Parameters.AddWithValue("@UserType", .UserType)
                cmd.Parameters.AddWithValue("@BranchID", If(.BranchID.HasValue, CType(.BranchID.Value, Object), DBNull.Value))
            End With
            cn.Open()
            Update = cmd.ExecuteScalar()

        Catch ex As Exception
            cn.Dispose()
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
    End Function

    'Delete User in Database.
    Public Function Delete(ByVal Obj_BR_Users As BR_Users) As Integer
        ' Only ID is read from the BR_Users object; every other field is ignored for @Type
        ' "Delete".
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            With Obj_BR_Users
                cmd.Parameters.AddWithValue("@Type", "Delete")
                cmd.Parameters.AddWithValue("@ID", .ID)
            End With
            cn.Open()
            Delete = cmd.ExecuteScalar()

        Catch ex As Exception
            cn.Dispose()
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
    End Function

    'Return DataTable of User.
    Public Function SelectAll() As DataTable
        ' No cn.Open here: SqlDataAdapter.Fill opens a closed connection itself and closes it
        ' again after filling.
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "Select")
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    'Return DataTable of a specific User.
    Public Function GetUserbyUserPermitionandGroub(ByVal Obj_BR_Users As BR_Users) As DataTable
        ' The @Type text must match the procedure's branch name exactly, spelling included, or no
        ' branch is chosen.
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "GetUserbyUserPermitionandGroub")
            cmd.Parameters.AddWithValue("@ID", Obj_BR_Users.ID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    Public Function GetShift(ByVal Obj_BR_Users As BR_Users, ByVal ShiftDate As DateTime) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "GetShift")
            cmd.Parameters.AddWithValue("@ID", Obj_BR_Users.ID)
            cmd.Parameters.AddWithValue("@thetime", ShiftDate)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    'Return DataTable of specific User by his ID.
    Public Function SelectByID(ByVal Obj_BR_Users As BR_Users) As DataTable
        ' Returns the rows for one user ID; an ID with no match yields an empty table, not an
        ' error.
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "SelectByID")
            cmd.Parameters.AddWithValue("@ID", Obj_BR_Users.ID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    'Check if UserName is exsist or not. return 1 if it exists, else return 0.
    Public Function CheckuserNameIsExsist(ByVal obj_BR_Users As BR_Users) As Integer
        ' Collapses the scalar count to a flag, for example a count of 3 becomes 1 and 0 stays 0.
        ' The Finally block disposes the connection on both the return and the throw paths.
        Dim num As Integer = 0
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "CheckuserNameIsExsist")
            cmd.Parameters.AddWithValue("@UserName", obj_BR_Users.UserName)
            cn.Open()
            num = cmd.ExecuteScalar()
            If num > 0 Then
                Return 1
            Else
                Return 0
            End If

        Catch ex As Exception
            Throw ex
        Finally
            cn.Dispose()
        End Try
    End Function

    'Return DataTable of User.
    Public Shared Function GetAllUsers() As DataTable
        ' With a viewer set, the unfiltered list is replaced by ListVisible with its defaults:
        ' every group, every user type, inactive users included.
        If ViewerID > 0 Then Return ListVisible()
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "GetAllUsers")
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    'Set the first work date in the authority record.
    Public Function AddFirstDateWorkToAuthority(ByVal StartDateCode) As Boolean
        ' StartDateCode is untyped and passed as given. The point number is fixed at 1. The scalar
        ' result becomes a Boolean on return: nonzero gives True, and 0 or Nothing gives False.
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "AddFirstDateWorkToAuthority")
            cmd.Parameters.AddWithValue("@Point_Number", 1)
            cmd.Parameters.AddWithValue("@StartDateCode", StartDateCode)
            cn.Open()
            AddFirstDateWorkToAuthority = cmd.ExecuteScalar()

        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
    End Function

    Public Shared Function nCountOfRecordOfRemittanceCode(ByVal RemittanceCode) As Integer
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "nCountOfRecordOfRemittanceCode")
            cmd.Parameters.AddWithValue("@RemittnaceCode", RemittanceCode)
            cmd.Parameters.AddWithValue("@PointNumber", 1)
            cn.Open()
            nCountOfRecordOfRemittanceCode = cmd.ExecuteScalar()

        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
    End Function

    ''' <summary>
    ''' Writes the dates, activation and remittance codes and trial flag for point 1. It returns
    ''' True once ExecuteNonQuery completes; a database error propagates as an exception rather than
    ''' a False result.
    ''' </summary>
    Public Shared Function UpdatePointInformationAndActiveIt(ByVal StartDateCode, ByVal LastWorktDateCode, ByVal ActivationCode, ByVal RemittanceCode, ByVal IsTrial) As Boolean
        Dim cn As New SqlConnection(ConStr)
        Dim cmd As New SqlCommand
        UpdatePointInformationAndActiveIt = False
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "UpdatePointInformationAndActiveIt")
            cmd.Parameters.AddWithValue("@Point_Number", 1)
            cmd.Parameters.AddWithValue("@LastWorktDateCode", LastWorktDateCode)
            cmd.Parameters.AddWithValue("@ActivationCode", ActivationCode)
            cmd.Parameters.AddWithValue("@RemittnaceCode", RemittanceCode)
            cmd.Parameters.AddWithValue("@StartDateCode", StartDateCode)
            cmd.Parameters.AddWithValue("@IsTrial", IsTrial)
            cn.Open()
            cmd.ExecuteNonQuery()
            UpdatePointInformationAndActiveIt = True
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
    End Function

    ''' <summary>
    ''' Records the remittance code against point 1 with today's local date, time part zeroed, taken
    ''' from the client machine rather than the server.
    ''' </summary>
    Public Shared Function AddNewRemittanceCodeToHistor(ByVal RemittanceCode) As Boolean
        Dim cn As New SqlConnection(ConStr)
        Dim cmd As New SqlCommand
        AddNewRemittanceCodeToHistor = False
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "AddNewRemittanceCodeToHistor")
            cmd.Parameters.AddWithValue("@PointNumber", 1)
            cmd.Parameters.AddWithValue("@RemittnaceCode", RemittanceCode)
            cmd.Parameters.AddWithValue("@Date", DateTime.Now.Date)
            cn.Open()
            cmd.ExecuteNonQuery()
            AddNewRemittanceCodeToHistor = True
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)

    End Function

    'Update the last run date of the program.
    Public Function UpdateTheLastRunDate(ByVal LastRunDateCode) As Boolean
        ' The run-date code is stored through the @LastWorktDateCode parameter, the same one
        ' UpdatePointInformationAndActiveIt uses, for point 1.
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "UpdateTheLastRunDate")
            cmd.Parameters.AddWithValue("@Point_Number", 1)
            cmd.Parameters.AddWithValue("@LastWorktDateCode", LastRunDateCode)
            cn.Open()
            UpdateTheLastRunDate = cmd.ExecuteScalar()

        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
    End Function

    ''' <summary>
    ''' Inserts a bare row for the point only when the authority table exists and has no row for it
    ''' yet. Calling it repeatedly therefore adds nothing after the first time, and it does nothing
    ''' when the table is absent.
    ''' </summary>
    Public Shared Sub EnsureAuthorityRow(ByVal pointNumber As Integer)
        Using cn As New SqlConnection(ConStr), cmd As New SqlCommand(
            "IF OBJECT_ID(N'dbo.AuthorityToUseTheProgram', N'U') IS NOT NULL " &
            "AND NOT EXISTS (SELECT 1 FROM dbo.AuthorityToUseTheProgram WHERE Point_Number = @p) " &
            "INSERT INTO dbo.AuthorityToUseTheProgram (Point_Number) VALUES (@p);", cn)
            cmd.Parameters.AddWithValue("@p", pointNumber)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Always asks for point number 1, whatever point the device may be using elsewhere.
    ''' </summary>
    Public Function AuthorityToUseTheProgramInformation() As DataTable 'Return All Information about Registration
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "AuthorityToUseTheProgramInformation")
            cmd.Parameters.AddWithValue("@Point_Number", 1)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    Public Function GetuserByusergroup(ByVal obj_BR_Users As BR_Users) As DataTable 'Return DataTable of User.
        ' With a viewer set, the group is passed to ListVisible, where a group of 0 becomes NULL
        ' through NullIfZero.
        If ViewerID > 0 Then Return ListVisible(obj_BR_Users.UserGroup)
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            With obj_BR_Users
                cmd.Parameters.AddWithValue("@Type", "GetuserByusergroup")
                cmd.Parameters.AddWithValue("@UserGroup", .UserGroup)
            End With
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    Public Function GetUserPermissionsAndGroupByUser(ByVal UserID) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "GetUserPermissionsAndGroupByUser")
            cmd.Parameters.AddWithValue("@ID", UserID)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    ''' <summary>
    ''' Sends the user ID and password exactly as given. The caller decides what the returned rows
    ''' mean.
    ''' </summary>
    Public Function ChechUserNamePassAndCardNo(ByVal UserID, ByVal UserPass) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "ChechUserNamePassAndCardNo")
            cmd.Parameters.AddWithValue("@ID", UserID)
            cmd.Parameters.AddWithValue("@UserPass", UserPass)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
        Return dt
    End Function
    ''' <summary>
    ''' Shared by every caller in the process. Zero or less turns the viewer filter off: IsVisible
    ''' returns True without a query, and the list methods use their unfiltered queries.
    ''' </summary>
    Public Shared Property ViewerID As Integer

    ''' <summary>
    ''' Builds a stored-procedure command, lets the callback add parameters, then fills a table. The
    ''' adapter opens and closes the connection, and Using disposes the connection, command and
    ''' adapter even when Fill throws.
    ''' </summary>
    Private Shared Function Table(ByVal proc As String, ByVal fill As Action(Of SqlCommand)) As DataTable
        Dim dt As New DataTable
        Using cn As New SqlConnection(ConStr),
              cmd As New SqlCommand(proc, cn),
              da As New SqlDataAdapter(cmd)
            cmd.CommandType = CommandType.StoredProcedure
            fill(cmd)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Maps positive values through and anything else to SQL NULL, for example 5 stays 5 while 0
    ''' and -3 become DBNull.
    ''' </summary>
    Private Shared Function NullIfZero(v As Integer) As Object
        Return If(v > 0, CType(v, Object), DBNull.Value)
    End Function

    ''' <summary>
    ''' The defaults mean no group filter, no type filter and inactive users included. userType uses
    ''' -1 as its "none" value because 0 is a real type. For example, userType 0 sends 0, while
    ''' userGroup 0 sends NULL.
    ''' </summary>
    Public Shared Function ListVisible(Optional ByVal userGroup As Integer = 0,
                                       Optional ByVal userType As Integer = -1,
                                       Optional ByVal activeOnly As Boolean = False) As DataTable
        Return Table("dbo.SP_Users_ListVisible",
            Sub(c)
                c.Parameters.AddWithValue("@ViewerID", ViewerID)
                c.Parameters.AddWithValue("@UserGroup", NullIfZero(userGroup))
                c.Parameters.AddWithValue("@UserType", If(userType >= 0, CType(userType, Object), DBNull.Value))
                c.Parameters.AddWithValue("@ActiveOnly", activeOnly)
            End Sub)
    End Function

    ''' <summary>
    ''' Runs one ListVisible query per call and scans it row by row, so the result needs an ID
    ''' column. Checking many users this way costs one query each.
    ''' </summary>
    Public Shared Function IsVisible(ByVal userId As Integer) As Boolean
        If ViewerID <= 0 Then Return True
        For Each r As DataRow In ListVisible().Rows
            If Convert.ToInt32(r("ID")) = userId Then Return True
        Next
        Return False
    End Function

    Public Shared Sub AssertEdit(ByVal targetId As Integer, ByVal groupId As Integer,
                                 Optional ByVal isDelete As Boolean = False)
        ' The scalar result is discarded. The only outcome the caller sees is whether the
        ' procedure raises an error, which surfaces as a SqlException before any edit or delete
        ' the caller goes on to do.
        Scalar("dbo.SP_Users_AssertEdit",
            Sub(c)
                c.Parameters.AddWithValue("@ViewerID", ViewerID)
                c.Parameters.AddWithValue("@TargetID", NullIfZero(targetId))
                c.Parameters.AddWithValue("@GroupID", NullIfZero(groupId))
                c.Parameters.AddWithValue("@Delete", isDelete)
            End Sub)
    End Sub

    ''' <summary>
    ''' Reads UserRank from the first returned row. When the procedure returns no row, the fixed
    ''' fallback 4 is returned instead.
    ''' </summary>
    Public Shared Function UserRank(ByVal userId As Integer) As Integer
        Dim dt = Table("dbo.SP_User_Role",
            Sub(c) c.Parameters.AddWithValue("@UserID", userId))
        If dt.Rows.Count = 0 Then Return 4
        Return Convert.ToInt32(dt.Rows(0)("UserRank"))
    End Function

    Public Shared Sub SetOwner(ByVal userId As Integer, ByVal isOwner As Boolean)
        ' Sends the acting viewer along with the target, so the procedure can check who made the
        ' change; the result is discarded.
        Scalar("dbo.SP_UserOwner_Set",
            Sub(c)
                c.Parameters.AddWithValue("@ViewerID", ViewerID)
                c.Parameters.AddWithValue("@UserID", userId)
                c.Parameters.AddWithValue("@IsOwner", isOwner)
            End Sub)
    End Sub

    Public Shared Function UserBranches(ByVal userId As Integer) As DataTable
        ' Passes only the user ID, with no viewer filter; whatever the procedure returns is handed
        ' back unchanged.
        Return Table("dbo.SP_User_Branches", Sub(c) c.Parameters.AddWithValue("@UserID", userId))
    End Function

    Public Shared Sub SetUserBranches(ByVal userId As Integer, ByVal branchIds As IEnumerable(Of Integer))
        ' Branch IDs travel as one comma-separated string, for example {2, 5, 9} becomes "2,5,9"
        ' and an empty set becomes "". A Nothing sequence makes String.Join throw
        ' ArgumentNullException.
        Scalar("dbo.SP_User_Branches_Set",
            Sub(c)
                c.Parameters.AddWithValue("@ViewerID", ViewerID)
                c.Parameters.AddWithValue("@UserID", userId)
                c.Parameters.AddWithValue("@Branches", String.Join(",", branchIds))
            End Sub)
    End Sub

    ''' <summary>
    ''' A Nothing PIN is sent as an empty string. Only the first returned row is used, and Nothing
    ''' is returned when there is none.
    ''' </summary>
    Public Shared Function ResolvePin(ByVal pin As String, ByVal deviceBranch As Integer) As DataRow
        Dim dt As DataTable = Table("dbo.SP_UserPin_Resolve",
            Sub(c)
                c.Parameters.AddWithValue("@Pin", If(pin, ""))
                c.Parameters.AddWithValue("@BranchID", deviceBranch)
            End Sub)
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
    End Function

    ''' <summary>
    ''' Calls the scalar SQL function directly. A NULL or missing result counts as False, not as an
    ''' error.
    ''' </summary>
    Public Shared Function UserInBranch(ByVal userId As Integer, ByVal branchId As Integer) As Boolean
        Using cn As New SqlConnection(ConStr), cmd As New SqlCommand("SELECT dbo.FN_User_InBranch(@u, @b)", cn)
            cmd.Parameters.AddWithValue("@u", userId)
            cmd.Parameters.AddWithValue("@b", branchId)
            cn.Open()
            Dim r = cmd.ExecuteScalar()
            Return r IsNot Nothing AndAlso Not IsDBNull(r) AndAlso Convert.ToBoolean(r)
        End Using
    End Function

    ''' <summary>
    ''' Collects user IDs for a branch into a set, which also removes duplicates coming from the OR
    ''' clauses.
    ''' </summary>
    Public Shared Function BranchUserIds(ByVal branchId As Integer) As HashSet(Of Integer)
        Dim ids As New HashSet(Of Integer)
        ' Users with no branch (NULL or 0) are always included. Users bound to a non-archived
        ' branch are added when @b is -1 (any branch) or equals their branch. Users linked through
        ' Tbl_UserBranches are added only for @b > 0. For example, @b = 0 adds nobody beyond the
        ' unbound users.
        Using cn As New SqlConnection(ConStr),
              cmd As New SqlCommand("SELECT u.ID FROM dbo.Tbl_Gen_Users u " &
                "WHERE ISNULL(u.BranchID, 0) = 0 " &
                "   OR (u.BranchID IN (SELECT ID FROM dbo.Tbl_Branches WHERE ISNULL(IsArchived, 0) = 0) " &
                "AND (@b = -1 OR u.BranchID = @b)) " &
                "   OR (@b > 0 AND EXISTS (SELECT 1 FROM dbo.Tbl_UserBranches x WHERE x.UserID = u.ID AND x.BranchID = @b));", cn)
            cmd.Parameters.AddWithValue("@b", branchId)
            cn.Open()
            Using rd = cmd.ExecuteReader()
                While rd.Read()
                    ids.Add(Convert.ToInt32(rd.GetValue(0)))
                End While
            End Using
        End Using
        Return ids
    End Function

    ''' <summary>
    ''' Returns settings from one active user whose rank is closest to the requested one. For rank 3
    ''' with candidates ranked 2 and 4, both are 1 away: a master-branch user wins, then the lower
    ''' ID. It returns Nothing when no active user has rank 1 or higher.
    ''' </summary>
    Public Shared Function RoleTemplate(ByVal rank As Integer) As DataRow
        Dim dt As New DataTable
        Using cn As New SqlConnection(ConStr),
              cmd As New SqlCommand(
                "SELECT TOP (1) u.UserGroup, u.ShiftWorkID, u.UserLanguage, u.UserType, u.Color, u.TextColor " &
                "FROM dbo.Tbl_Gen_Users u " &
                "WHERE ISNULL(u.IsActive, 0) = 1 AND dbo.FN_User_Rank(u.ID) >= 1 " &
                "ORDER BY ABS(dbo.FN_User_Rank(u.ID) - @r), " &
                "CASE WHEN u.BranchID IN (SELECT ID FROM dbo.Tbl_Branches WHERE IsMaster = 1) THEN 0 ELSE 1 END, u.ID", cn)
            cmd.Parameters.AddWithValue("@r", rank)
            Using da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return If(dt.Rows.Count > 0, dt.Rows(0), Nothing)
    End Function

    Public Shared Function BoundUserCount(ByVal branchId As Integer) As Integer
        ' Counts only direct BranchID bindings. Links in Tbl_UserBranches are not counted, and a
        ' NULL BranchID never matches.
        Using cn As New SqlConnection(ConStr), cmd As New SqlCommand("SELECT COUNT(*) FROM dbo.Tbl_Gen_Users WHERE BranchID = @b", cn)
            cmd.Parameters.AddWithValue("@b", branchId)
            cn.Open()
            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Uses the trimmed full name, or UserName when that is blank or NULL. An unknown ID gives a
    ''' Nothing scalar, which Convert.ToString turns into an empty string.
    ''' </summary>
    Public Shared Function DisplayName(ByVal userId As Integer) As String
        Using cn As New SqlConnection(ConStr),
              cmd As New SqlCommand("SELECT ISNULL(NULLIF(LTRIM(RTRIM(UserFullName)), N''), UserName) FROM dbo.Tbl_Gen_Users WHERE ID = @id", cn)
            cmd.Parameters.AddWithValue("@id", userId)
            cn.Open()
            Return Convert.ToString(cmd.ExecuteScalar())
        End Using
    End Function

    Public Shared Function DeviceBranches() As DataTable
        ' The empty lambda adds no parameters; the procedure takes none here.
        Return Table("dbo.SP_Device_Branches",
            Sub(c)
            End Sub)
    End Function

    ''' <summary>
    ''' An empty or Nothing machine ID is sent as SQL NULL. A missing or NULL result gives 0.
    ''' </summary>
    Public Shared Function PointForBranch(ByVal branchId As Integer, ByVal machineId As String) As Integer
        Dim r = Scalar("dbo.SP_Device_PointForBranch",
            Sub(c)
                c.Parameters.AddWithValue("@BranchID", branchId)
                c.Parameters.AddWithValue("@MachineID", If(String.IsNullOrEmpty(machineId), CType(DBNull.Value, Object), CType(machineId, Object)))
            End Sub)
        Return If(r Is Nothing OrElse IsDBNull(r), 0, Convert.ToInt32(r))
    End Function

    Public Shared Sub LogBranchChange(ByVal device As String, ByVal fromBranch As Integer, ByVal toBranch As Integer,
                                      ByVal fromPoint As Integer, ByVal toPoint As Integer,
                                      ByVal byUserId As Integer, ByVal edition As String)
        ' Nothing strings are sent as empty strings so the log row never gets NULL text for them;
        ' the result is discarded.
        Scalar("dbo.SP_Device_LogBranchChange",
            Sub(c)
                c.Parameters.AddWithValue("@Device", If(device, ""))
                c.Parameters.AddWithValue("@FromBranch", fromBranch)
                c.Parameters.AddWithValue("@ToBranch", toBranch)
                c.Parameters.AddWithValue("@FromPoint", fromPoint)
                c.Parameters.AddWithValue("@ToPoint", toPoint)
                c.Parameters.AddWithValue("@ByUserID", byUserId)
                c.Parameters.AddWithValue("@Edition", If(edition, ""))
            End Sub)
    End Sub

    Public Shared Function BranchHasPins(ByVal branchId As Integer) As Boolean
        ' Gives 1 only when the pins table exists and at least one pin in branch @b belongs to an
        ' active user; otherwise 0, read here as False.
        Using cn As New SqlConnection(ConStr),
              cmd As New SqlCommand("SELECT CASE WHEN OBJECT_ID(N'dbo.Tbl_UserPins', N'U') IS NOT NULL " &
                "AND EXISTS (SELECT 1 FROM dbo.Tbl_UserPins p JOIN dbo.Tbl_Gen_Users u ON u.ID = p.UserID " &
                "WHERE p.BranchID = @b AND ISNULL(u.IsActive, 0) = 1) THEN 1 ELSE 0 END", cn)
            cmd.Parameters.AddWithValue("@b", branchId)
            cn.Open()
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using
    End Function

    Public Shared Function CanChangeDeviceBranch(ByVal userId As Integer) As Boolean
        ' Only a non-NULL result that converts to True allows the change; a missing result means
        ' False.
        Dim r = Scalar("dbo.SP_Device_CanChangeBranch",
            Sub(c) c.Parameters.AddWithValue("@UserID", userId))
        Return r IsNot Nothing AndAlso Not IsDBNull(r) AndAlso Convert.ToBoolean(r)
    End Function

    ''' <summary>
    ''' Opens the connection itself, since no adapter does it. It returns the raw scalar (Nothing,
    ''' DBNull or a value), and each caller turns it into its own type.
    ''' </summary>
    Private Shared Function Scalar(ByVal proc As String, ByVal fill As Action(Of SqlCommand)) As Object
        Using cn As New SqlConnection(ConStr), cmd As New SqlCommand(proc, cn)
            cmd.CommandType = CommandType.StoredProcedure
            fill(cmd)
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Shared Function FindUserId(ByVal userName As String) As Integer
        ' A Nothing user name is sent as an empty string. No match gives 0, so 0 means "not
        ' found".
        Dim r = Scalar("dbo.SP_Login_FindUser", Sub(c) c.Parameters.AddWithValue("@UserName", If(userName, "")))
        Return If(r Is Nothing OrElse IsDBNull(r), 0, Convert.ToInt32(r))
    End Function

    Public Shared Function PinUserId(ByVal pointId As Integer, ByVal branchId As Integer, ByVal pin As String) As Integer
        ' Returns the matched user's ID, or 0 when the procedure finds no user for this point,
        ' branch and PIN.
        Dim r = Scalar("dbo.SP_UserPin_Login",
            Sub(c)
                c.Parameters.AddWithValue("@PointID", pointId)
                c.Parameters.AddWithValue("@BranchID", branchId)
                c.Parameters.AddWithValue("@Pin", If(pin, ""))
            End Sub)
        Return If(r Is Nothing OrElse IsDBNull(r), 0, Convert.ToInt32(r))
    End Function

    Public Shared Function OwnerUserId() As Integer
        ' Tries three steps in order and keeps the first hit. First, the lowest-ID owner in
        ' Tbl_UserRoles, if that table exists. Next, the lowest-ID active user whose group has
        ' TypeGroupID 1. Last, the lowest-ID active user of any kind. If all three find nothing,
        ' it returns 0.
        Using cn As New SqlConnection(ConStr),
              cmd As New SqlCommand("DECLARE @id int; " &
                "IF OBJECT_ID(N'dbo.Tbl_UserRoles', N'U') IS NOT NULL " &
                "  SELECT TOP (1) @id = r.UserID FROM dbo.Tbl_UserRoles r JOIN dbo.Tbl_Gen_Users u ON u.ID = r.UserID WHERE r.IsOwner = 1 ORDER BY r.UserID; " &
                "IF @id IS NULL SELECT TOP (1) @id = u.ID FROM dbo.Tbl_Gen_Users u JOIN dbo.UserGroups g ON g.ID = u.UserGroup " &
                "  WHERE ISNULL(u.IsActive, 0) = 1 AND g.TypeGroupID = 1 ORDER BY u.ID; " &
                "IF @id IS NULL SELECT TOP (1) @id = ID FROM dbo.Tbl_Gen_Users WHERE ISNULL(IsActive, 0) = 1 ORDER BY ID; " &
                "SELECT ISNULL(@id, 0);", cn)
            cn.Open()
            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Accepts only the stored text "1" or "2". Anything else, such as "3" or NULL, gives NULL and
    ''' so 0, and any exception also returns 0.
    ''' </summary>
    Public Shared Function UserLanguage(ByVal userId As Integer) As Integer
        Try
            Using cn As New SqlConnection(ConStr), cmd As New SqlCommand("SELECT CASE WHEN CAST(UserLanguage AS nvarchar(20)) IN (N'1', N'2') THEN CAST(CAST(UserLanguage AS nvarchar(20)) AS int) END FROM dbo.Tbl_Gen_Users WHERE ID = @id", cn)
                cmd.Parameters.AddWithValue("@id", userId)
                cn.Open()
                Dim r = cmd.ExecuteScalar()
                Return If(r Is Nothing OrElse IsDBNull(r), 0, Convert.ToInt32(r))
            End Using
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Stores the value without checking it. A value other than 1 or 2 will read back as 0 through
    ''' UserLanguage.
    ''' </summary>
    Public Shared Sub SetUserLanguage(ByVal userId As Integer, ByVal language As Integer)
        Using cn As New SqlConnection(ConStr), cmd As New SqlCommand("UPDATE dbo.Tbl_Gen_Users SET UserLanguage = @l WHERE ID = @id", cn)
            cmd.Parameters.AddWithValue("@id", userId)
            cmd.Parameters.AddWithValue("@l", language)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Sets the login name and password for a user and marks the user active.
    ''' </summary>
    Public Shared Sub SetOwnerLogin(ByVal userId As Integer, ByVal userName As String, ByVal encryptedPassword As String)
        Using cn As New SqlConnection(ConStr),
              cmd As New SqlCommand("IF EXISTS (SELECT 1 FROM dbo.Tbl_Gen_Users WHERE UserName = @n AND ID <> @id) " &
                "  THROW 50760, N'اسم المستخدم مستعمل لمستخدم آخر — اختر اسماً غيره.', 1; " &
                "UPDATE dbo.Tbl_Gen_Users SET UserName = @n, UserPass = @p, IsActive = 1 WHERE ID = @id;", cn)
            cmd.Parameters.AddWithValue("@id", userId)
            cmd.Parameters.AddWithValue("@n", userName)
            cmd.Parameters.AddWithValue("@p", encryptedPassword)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Shared Sub SetPin(ByVal userId As Integer, ByVal pin As String, ByVal byUserId As Integer)
        ' An empty or Nothing PIN is sent as SQL NULL. The acting user ID is passed as @By.
        Scalar("dbo.SP_UserPin_Set",
            Sub(c)
                c.Parameters.AddWithValue("@UserID", userId)
                c.Parameters.AddWithValue("@Pin", If(String.IsNullOrEmpty(pin), CType(DBNull.Value, Object), CType(pin, Object)))
                c.Parameters.AddWithValue("@By", byUserId)
            End Sub)
    End Sub

    ''' <summary>
    ''' Keeps the saved branch if it still exists in Tbl_Branches; otherwise it falls back to the
    ''' point's BranchID, and then to 0. For example, a deleted saved branch 7 yields the point's
    ''' branch.
    ''' </summary>
    Public Shared Function DeviceBranch(ByVal pointId As Integer, ByVal savedBranch As Integer) As Integer
        Using cn As New SqlConnection(ConStr),
              cmd As New SqlCommand("SELECT ISNULL((SELECT ID FROM dbo.Tbl_Branches WHERE ID = @b), (SELECT BranchID FROM dbo.Tbl_Points WHERE ID = @p))", cn)
            cmd.Parameters.AddWithValue("@p", pointId)
            cmd.Parameters.AddWithValue("@b", savedBranch)
            cn.Open()
            Dim r = cmd.ExecuteScalar()
            Return If(r Is Nothing OrElse IsDBNull(r), 0, Convert.ToInt32(r))
        End Using
    End Function

    Public Shared Function HasPin(ByVal userId As Integer) As Boolean
        ' Only a result of exactly 1 counts as having a PIN; any other value, NULL or no row means
        ' False.
        Dim r = Scalar("dbo.SP_UserPin_Has",
            Sub(c) c.Parameters.AddWithValue("@UserID", userId))
        Return r IsNot Nothing AndAlso Not IsDBNull(r) AndAlso Convert.ToInt32(r) = 1
    End Function

    Public Shared Function LoginLock(ByVal key As String, ByVal action As String) As Integer
        ' Passes the key and action text through unchanged. The procedure's integer result comes
        ' back, with 0 for NULL or nothing.
        Dim r = Scalar("dbo.SP_Login_Lock",
            Sub(c)
                c.Parameters.AddWithValue("@LockKey", key)
                c.Parameters.AddWithValue("@Action", action)
            End Sub)
        Return If(r Is Nothing OrElse IsDBNull(r), 0, Convert.ToInt32(r))
    End Function

    ''' <summary>
    ''' Always unfiltered: ViewerID is not consulted here, unlike GetAllUsers.
    ''' </summary>
    Public Shared Function GetUsersIsActive() As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "GetUsersIsActive")
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

    Public Shared Function GetUsersWithUserType(ByVal UserType As Integer, Optional ByVal visibleOnly As Boolean = False) As DataTable
        ' The viewer filter applies only when the caller asks for visibleOnly and a viewer is set.
        ' That path forces activeOnly to True, while the unfiltered path sends no active flag.
        If visibleOnly AndAlso ViewerID > 0 Then Return ListVisible(0, UserType, True)
        Dim dt As New DataTable
        Dim cmd As SqlCommand
        Dim cn As New SqlConnection(ConStr)
        Dim da As New SqlDataAdapter
        Try
            cmd = New SqlCommand()
            cmd.Connection = cn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Gen_Users"
            cmd.Parameters.AddWithValue("@Type", "GetUsersWithUserType")
            cmd.Parameters.AddWithValue("@UserType", UserType)
            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(cn, cmd)
        Return dt
    End Function

#End Region

End Class
