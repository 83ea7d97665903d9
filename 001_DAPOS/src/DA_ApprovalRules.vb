Imports System.Data
Imports System.Data.SqlClient

Public Class DA_ApprovalRules

    Public Function List() As DataTable
        Return Query("List", Nothing)
    End Function

    Public Function Coverage() As DataTable
        ' The procedure type is "CheckCoverage", not the method's name.
        Return Query("CheckCoverage", Nothing)
    End Function

    Public Sub Save(id As Integer, typeID As Integer, branchID As Object,
                    minAmount As Double, maxAmount As Object, levelNo As Integer,
                    userID As Object, groupID As Object, isActive As Boolean)
        Query("Save", Sub(cmd)
                          If id > 0 Then cmd.Parameters.AddWithValue("@ID", id)
                          cmd.Parameters.AddWithValue("@TypeID", typeID)
                          ' ADO.NET does not send a parameter whose value is Nothing as SQL NULL,
                          ' so Nothing is swapped for DBNull.Value here and for @MaxAmount,
                          ' @UserID and @GroupID.
                          cmd.Parameters.AddWithValue("@BranchID", If(branchID Is Nothing, CObj(DBNull.Value), branchID))
                          cmd.Parameters.AddWithValue("@MinAmount", minAmount)
                          cmd.Parameters.AddWithValue("@MaxAmount", If(maxAmount Is Nothing, CObj(DBNull.Value), maxAmount))
                          cmd.Parameters.AddWithValue("@LevelNo", levelNo)
                          cmd.Parameters.AddWithValue("@UserID", If(userID Is Nothing, CObj(DBNull.Value), userID))
                          cmd.Parameters.AddWithValue("@GroupID", If(groupID Is Nothing, CObj(DBNull.Value), groupID))
                          cmd.Parameters.AddWithValue("@IsActive", isActive)
                      End Sub)
    End Sub

    Public Sub Delete(id As Integer)
        Query("Delete", Sub(cmd) cmd.Parameters.AddWithValue("@ID", id))
    End Sub

    Private Function Query(type As String, fill As Action(Of SqlClient.SqlCommand)) As DataTable
        Dim dt As New DataTable()
        Dim con As New SqlClient.SqlConnection(GeneralApp.Connection.ConStr)
        Dim cmd As SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter()
        Try
            cmd = New SqlClient.SqlCommand("SP_PurchaseApprovalRule", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 60
            cmd.Parameters.AddWithValue("@Type", type)
            If fill IsNot Nothing Then fill.Invoke(cmd)
            da.SelectCommand = cmd
            ' SqlDataAdapter.Fill opens a closed connection itself and closes it afterwards, so no
            ' explicit Open is needed.
            da.Fill(dt)
        Catch ex As Exception
            Throw
        End Try
        GeneralApp.Connection.OpenAndCloseConn(con, cmd)
        Return dt
    End Function

End Class
