''' <summary>
''' Lists the delivery drivers in the combo box on load, then checks a password entered through a
''' keypad dialog. The check uses the user number from My.Settings.UserName and the EncryptXl form
''' of the password. IsCorrectPass becomes True only on a match, and Cancel sets it False; the
''' caller reads it after the form closes.
''' </summary>
Public Class Frm_Drivers

    Property IsCorrectPass As Boolean = False

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        IsCorrectPass = False
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' An empty password does nothing and the form stays open.
        If txtPassword.Text.Length > 0 Then

            Dim matchingUsers As New DataTable
            Dim Da As New DA_POS.DA_Users

            ' Val gives 0 for a non-numeric setting.
            matchingUsers = Da.ChechUserNamePassAndCardNo(Val(My.Settings.UserName), PublicFunctions.EncryptXl(txtPassword.Text))
            ' No rows means the password did not match: beep, warn, and leave the form open for
            ' retry.
            If matchingUsers.Rows.Count < 1 Then
                Console.Beep()
                Console.Beep()
                Console.Beep()

                If LanguageID = Languages.Arabic Then
                    MessageBox.Show(UiText.T("كلمة سر خاطئة  ") + Environment.NewLine + UiText.T("حاول مرة اخرى"))
                Else
                    MessageBox.Show("Password is incorrect" + Environment.NewLine + "Please try again")
                End If
                Exit Sub
            End If
            IsCorrectPass = True
            Me.Close()
        End If

    End Sub

    Private Sub Frm_Drivers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim da As New DA_POS.ClsDelivery
        Dim dt As DataTable
        dt = da.GetDrivers()
        ' Members are set before DataSource so the binding uses them when it is assigned.
        cmdUsersName.ValueMember = "ID"
        cmdUsersName.DisplayMember = "DriverName"
        cmdUsersName.DataSource = dt
    End Sub

    Private Sub txtPassword_Click(sender As Object, e As EventArgs) Handles txtPassword.Click
        Dim keyPad As New Frm_KeyPad
        keyPad.ShowDialog()
        ' ReturnVlue is read before Dispose.
        Dim password As String = keyPad.ReturnVlue
        keyPad.Dispose()
        txtPassword.Text = password
    End Sub
End Class
