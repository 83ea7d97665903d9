' Lists the actions recorded for a chosen user between two dates, and reloads the grid whenever
' the user or either date changes. On load, the header and grid are colored from saved settings,
' and the user combo is filled. When more than one user exists, an ID 0 "all" entry is added to
' the combo; choosing it makes FillGv query each user in turn and merge the rows into one table.
Imports SELNOLOR
Imports DA_POS
Public Class Frm_EmployeesWork
    Public Sub FillColor()
        ' The settings hold colors as integer ARGB text, so CInt throws if a stored value is not
        ' numeric.
        Label16.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        Label16.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    Private Sub Frm_EmployeesWork_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillColor()
        ' Binding the combo can raise SelectedIndexChanged, which runs FillGv, so the colors are
        ' set first.
        Fill_Users()
    End Sub
    Public Sub FillGv()
        Dim objDA_EmployeesWork As New DA_EmployeesWork
        Dim UserId As Integer = PublicFunctions.ToInt(Cmb_UserName.SelectedValue, 0)

        ' UserId is 0 for the "all" row, or when ToInt falls back on a selection it cannot
        ' convert.
        If UserId > 0 Then
            gv_data.DataSource = objDA_EmployeesWork.GetUserAction(New BR_EmployeesWork() With {.UserId = UserId, .Fdate = Dtp_FromDate.Value, .TDate = Dtp_ToDate.Value}).Tables(0)
        Else
            Dim combinedDt As DataTable = Nothing
            For Each drv As DataRowView In Cmb_UserName.Items
                Dim id As Integer = PublicFunctions.ToInt(drv("ID"), 0)
                ' Skips the ID 0 "all" row so only real users are queried.
                If id <= 0 Then Continue For

                Dim dt = objDA_EmployeesWork.GetUserAction(
                New BR_EmployeesWork() With {
                    .UserId = id,
                    .Fdate = Dtp_FromDate.Value,
                    .TDate = Dtp_ToDate.Value}).Tables(0)

                ' The first result's schema is cloned so ImportRow has matching columns; if no
                ' user qualifies, combinedDt stays Nothing and the grid is bound to Nothing.
                If combinedDt Is Nothing Then combinedDt = dt.Clone()
                For Each row As DataRow In dt.Rows
                    combinedDt.ImportRow(row)
                Next
            Next

            gv_data.DataSource = combinedDt
        End If
    End Sub
    Sub Fill_Users()
        Dim obj_DA_Users As New DA_Users
        Try
            Dim Dt_User As DataTable = DA_Users.GetAllUsers()
            ' With three users the table becomes four rows, with "all" first; a single user gets
            ' no "all" row.
            If Dt_User.Rows.Count > 1 Then
                Dim dr As DataRow = Dt_User.NewRow()
                dr("ID") = 0
                dr("UserName") = UiText.T("الكل")
                Dt_User.Rows.InsertAt(dr, 0)
            End If

            ' An empty table leaves the combo unbound.
            If Dt_User.Rows.Count > 0 Then
                Cmb_UserName.ValueMember = "ID"
                Cmb_UserName.DisplayMember = "UserName"
                Cmb_UserName.DataSource = Dt_User
            End If
        Catch ex As Exception
            ' Failures are only logged, so the combo may stay empty without any message.
            PublicFunctions.Log_Error(Me.Text, "Fill_Users", ex)
        End Try
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub
    Private Sub Dtp_FromDate_ValueChanged(sender As Object, e As EventArgs) Handles Dtp_FromDate.ValueChanged
        FillGv()
    End Sub
    Private Sub Dtp_ToDate_ValueChanged(sender As Object, e As EventArgs) Handles Dtp_ToDate.ValueChanged
        FillGv()
    End Sub
    Private Sub Cmb_UserName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_UserName.SelectedIndexChanged
        FillGv()
    End Sub
End Class
