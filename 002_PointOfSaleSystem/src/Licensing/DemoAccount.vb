' Prepares the fixed demo login and PINs in the database, but only in a demo build that is not
' using a manual connection. Ensure must run first: it chooses and updates one user row and keeps
' its ID in _adminId. EnsurePins exits unless that ID is positive, gives the admin the manager PIN
' and a chosen cashier the cashier PIN, and keeps the cashier ID for HasCashier. IsLockedUser also
' reads _adminId. Both methods log and swallow exceptions, so after a failure the IDs keep their
' earlier values.
Imports System.Data.SqlClient

Namespace Licensing
    Public NotInheritable Class DemoAccount
        Public Const UserName As String = "المدير"
        Public Const Password As String = "1"

        Public Const CashierPin As String = "1111"
        Public Const ManagerPin As String = "2222"

        ''' <summary>
        ''' Stays -1 until Ensure succeeds, and the SQL returns -1 again when Tbl_Gen_Users has no
        ''' rows.
        ''' </summary>
        Private Shared _adminId As Integer = -1

        Private Shared _cashierId As Integer = -1

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property AdminId As Integer
            Get
                Return _adminId
            End Get
        End Property

        Public Shared ReadOnly Property IsActive As Boolean
            Get
                ' Both conditions are read on every access, so switching to a manual connection
                ' turns off all demo behaviour, including the user lock.
                Return DeploymentProfile.IsDemoBuild AndAlso Not GeneralApp.Connection.UseManualConnection
            End Get
        End Property

        Public Shared Sub Ensure()
            If Not IsActive Then Exit Sub

            Try
                Using cn As New SqlConnection(GeneralApp.Connection.ConStr)
                    ' Picks the row already named @name first, then the alternative name, with
                    ' lower ID breaking ties; otherwise it falls back to the lowest ID. The UPDATE
                    ' runs only when name, password or active flag differ, so repeated calls write
                    ' nothing.
                    Using cmd As New SqlCommand("DECLARE @id INT = (SELECT TOP 1 ID FROM Tbl_Gen_Users WHERE UserName IN (@name, N'مدير')                    ORDER BY CASE WHEN UserName = @name THEN 0 ELSE 1 END, ID);IF @id IS NULL SET @id = (SELECT MIN(ID) FROM Tbl_Gen_Users);IF @id IS NOT NULL UPDATE Tbl_Gen_Users SET UserName = @name, UserPass = @pass, IsActive = 1    WHERE ID = @id AND (UserName IS NULL OR UserName <> @name OR UserPass IS NULL OR UserPass <> @pass OR ISNULL(IsActive, 0) <> 1);SELECT ISNULL(@id, -1);", cn)
                        cmd.Parameters.Add("@name", SqlDbType.NVarChar, 100).Value = UserName
                        ' The password is compared and written in its EncryptXl form, not as plain
                        ' text.
                        cmd.Parameters.Add("@pass", SqlDbType.NVarChar, -1).Value = PublicFunctions.EncryptXl(Password)

                        cn.Open()
                        _adminId = Convert.ToInt32(cmd.ExecuteScalar())
                    End Using
                End Using
            Catch ex As Exception
                Log_Error("DemoAccount", "Ensure", ex)
            End Try
        End Sub

        Public Shared ReadOnly Property HasCashier As Boolean
            Get
                Return _cashierId > 0
            End Get
        End Property

        Public Shared Sub EnsurePins()
            ' Needs an admin ID from Ensure, because the manager PIN is assigned to that user.
            If Not IsActive OrElse _adminId <= 0 Then Exit Sub

            Try
                Using cn As New SqlConnection(GeneralApp.Connection.ConStr)
                    ' Returns -1 and changes nothing when SP_UserPin_Set is absent. The cashier is
                    ' the first active user in a group with TypeGroupID 3, preferring one name,
                    ' then users with no branch, then lowest ID. If that user is the admin, only
                    ' the admin gets a PIN. For each user, a zero or null BranchID resolves to
                    ' FN_Branch_Default. Any other user's PIN with the same hash on that branch is
                    ' deleted before setting, so the PIN stays unique within the branch.
                    Using cmd As New SqlCommand("IF OBJECT_ID(N'dbo.SP_UserPin_Set', N'P') IS NULL BEGIN SELECT -1; RETURN; END;DECLARE @cashier int = (SELECT TOP (1) u.ID FROM dbo.Tbl_Gen_Users u JOIN dbo.UserGroups g ON g.ID = u.UserGroup   WHERE g.TypeGroupID = 3 AND ISNULL(u.IsActive, 0) = 1   ORDER BY CASE WHEN u.UserName = N'كاشير' THEN 0 ELSE 1 END, CASE WHEN u.BranchID IS NULL THEN 0 ELSE 1 END, u.ID);DECLARE @set TABLE (UserID int, Pin nvarchar(10));INSERT INTO @set VALUES (@admin, @managerPin);IF @cashier IS NOT NULL AND @cashier <> @admin INSERT INTO @set VALUES (@cashier, @cashierPin);DECLARE @u int, @p nvarchar(10), @b int;DECLARE c CURSOR LOCAL FAST_FORWARD FOR SELECT UserID, Pin FROM @set;OPEN c; FETCH NEXT FROM c INTO @u, @p;WHILE @@FETCH_STATUS = 0 BEGIN   SET @b = (SELECT ISNULL(NULLIF(BranchID, 0), dbo.FN_Branch_Default()) FROM dbo.Tbl_Gen_Users WHERE ID = @u);   DELETE FROM dbo.Tbl_UserPins WHERE BranchID = @b AND PinHash = dbo.FN_Login_PinHash(@b, @p) AND UserID <> @u;   EXEC dbo.SP_UserPin_Set @UserID = @u, @Pin = @p;   FETCH NEXT FROM c INTO @u, @p;END; CLOSE c;SELECT ISNULL(@cashier, -1);", cn)
                        cmd.Parameters.Add("@admin", SqlDbType.Int).Value = _adminId
                        cmd.Parameters.Add("@managerPin", SqlDbType.NVarChar, 10).Value = ManagerPin
                        cmd.Parameters.Add("@cashierPin", SqlDbType.NVarChar, 10).Value = CashierPin

                        cn.Open()
                        ' No qualifying cashier or a missing procedure yields -1, which makes
                        ' HasCashier false.
                        _cashierId = Convert.ToInt32(cmd.ExecuteScalar())
                    End Using
                End Using
            Catch ex As Exception
                Log_Error("DemoAccount", "EnsurePins", ex)
            End Try
        End Sub

        Public Shared Function IsLockedUser(userId As Integer) As Boolean
            ' True only for the row Ensure picked, and only while demo mode is active.
            Return IsActive AndAlso _adminId > 0 AndAlso userId = _adminId
        End Function
    End Class
End Namespace
