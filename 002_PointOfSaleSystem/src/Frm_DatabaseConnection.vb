Imports System.Data.Sql
Imports System.Data.SqlClient
Imports GeneralApp

''' <summary>
''' Form for choosing a SQL Server instance, listing its databases, choosing SQL or Windows
''' authentication, and testing the result before saving it as the application's connection string
''' and restarting.
''' </summary>
Public Class Frm_DatabaseConnection

    Dim srvName As String
    Dim LoginPass As String
    Dim DBName As String
    Dim DBName1 As String
    Dim sereverName As String
    Dim server As String
    ''' <summary>
    ''' Btn_Save_Click assigns this before the test connection, so it holds the last built string
    ''' even when the test fails and nothing is persisted.
    ''' </summary>
    Public ConnStr As String = ""


    ''' <summary>
    ''' The typed server name is read before the list is cleared so it can be offered again if
    ''' network enumeration throws. A successful but empty enumeration falls back to the local
    ''' registry. The first entry is then selected, which raises SelectedIndexChanged and loads that
    ''' server's databases.
    ''' </summary>
    Private Sub Btn_GetServer_Click(sender As Object, e As EventArgs) Handles Btn_GetServer.Click
        Dim typed As String = Cmb_GetServer.Text.Trim()
        Cmb_GetServer.Items.Clear()
        Dim dTable As DataTable

        Try
            dTable = SqlDataSourceEnumerator.Instance.GetDataSources()
            DisplayData(dTable)
        Catch ex As Exception
            ' No server browsing (Mono has no enumerator): the server typed in is listed and its databases read.
            If typed <> "" Then Cmb_GetServer.Items.Add(typed) : Cmb_GetServer.SelectedIndex = 0
            Exit Sub
        End Try

        If dTable.Rows.Count = 0 Then
            LoadSQLServers(Cmb_GetServer)

        End If
        If Cmb_GetServer.Items.Count > 0 Then
            Call SafeUI.SelectFirst(Cmb_GetServer)
            srvName = Cmb_GetServer.Text
        End If
    End Sub
    ''' <summary>
    ''' Lists local instances named in the InstalledInstances registry value as machine\instance;
    ''' for example, instance SQLEXPRESS on machine POS01 gives "POS01\SQLEXPRESS". A missing key
    ''' leaves baseKey as Nothing, and the resulting exception is shown in a message box.
    ''' </summary>
    Private Sub LoadSQLServers(ByVal sqlCombo As ComboBox)

        Dim knownServers As New List(Of String)
        sqlCombo.Items.Clear()
        Try

            ' Try registry
            Dim baseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server")
            Dim instances() As String = CType(baseKey.GetValue("InstalledInstances"), String())
            If instances.Length > 0 Then
                For Each element As String In instances

                    If Not knownServers.Contains(Environment.MachineName & "\" & element) Then
                        ' An instance name of a single space is listed as SQLEXPRESS.
                        Cmb_GetServer.Items.Add(Environment.MachineName & "\" & IIf(element.ToString = " ", "SQLEXPRESS", element.ToString()))
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Each enumerated row adds two entries, the bare server name from column 0 and server\instance
    ''' from column 1. For example, row ("SRV1", " ") yields "SRV1" and "SRV1\SQLEXPRESS".
    ''' </summary>
    Private Sub DisplayData(ByVal table As DataTable)
        For i As Integer = 0 To table.Rows.Count - 1
            Cmb_GetServer.Items.Add(table.Rows(i)(0).ToString)
            Cmb_GetServer.Items.Add(table.Rows(i)(0).ToString & "\" & IIf(table.Rows(i)(1).ToString = " ", "SQLEXPRESS", table.Rows(i)(1).ToString))
        Next
    End Sub
    ''' <summary>
    ''' Targets master so the database list can be read before a database is chosen. It uses the
    ''' same login rules as Btn_Save_Click: a blank login becomes "sa", and the password is taken as
    ''' typed.
    ''' </summary>
    Private Function BuildMasterConnection(serverName As String) As String
        Dim b As New SqlConnectionStringBuilder()
        b.DataSource = serverName
        b.InitialCatalog = "master"
        b.ConnectTimeout = 15
        ' The server certificate is accepted without validation, so encrypted connections work
        ' with self-signed certificates.
        b.TrustServerCertificate = True

        If rdoSSA.Checked Then
            b.IntegratedSecurity = False
            b.UserID = If(String.IsNullOrWhiteSpace(Cmb_Login.Text), "sa", Cmb_Login.Text.Trim())
            b.Password = txtLoginPassword.Text
        Else
            b.IntegratedSecurity = True ' WA
        End If

        Return b.ConnectionString
    End Function

    ''' <summary>
    ''' Not wired to a button; Cmb_GetServer_SelectedIndexChanged calls it each time the server
    ''' selection changes.
    ''' </summary>
    Private Sub btGetDatabaes_Click()
        Dim listDB As New List(Of String)
        If Cmb_GetServer.Text = "" Then Exit Sub
        server = Cmb_GetServer.Text
        Dim Dir As String
        Dim con As SqlConnection = New SqlConnection(BuildMasterConnection(server))
        Using con
            Try
                con.Open()
                sereverName = con.ConnectionString
                Dir = " select name from sys.databases ORDER BY name ;"
                Dim com As SqlCommand = New SqlCommand(Dir, con)
                Dim reader As SqlDataReader
                reader = com.ExecuteReader
                While (reader.Read())
                    listDB.Add(reader.Item(0).ToString())

                End While
            Catch ex As Exception
                ' Any connection or query failure returns silently, leaving the database combo as
                ' it was.
                Exit Sub
            End Try
        End Using
        ' Binding only a non-empty list keeps the previous choices when the server has no readable
        ' databases.
        If listDB.Count > 0 Then
            CmbDatabaes.DataSource = listDB
        End If

    End Sub

    Private Sub Cmb_GetServer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_GetServer.SelectedIndexChanged
        btGetDatabaes_Click()
    End Sub

    ''' <summary>
    ''' Login and password fields apply only to SQL authentication, so they are shown here and
    ''' hidden when Windows authentication is chosen.
    ''' </summary>
    Private Sub rdoSSA_CheckedChanged(sender As Object, e As EventArgs) Handles rdoSSA.CheckedChanged
        lbl_Login.Visible = True
        Cmb_Login.Visible = True
        lblLoginPassword.Visible = True
        txtLoginPassword.Visible = True
    End Sub

    Private Sub rdoWA_CheckedChanged(sender As Object, e As EventArgs) Handles rdoWA.CheckedChanged
        lbl_Login.Visible = False
        Cmb_Login.Visible = False
        lblLoginPassword.Visible = False
        txtLoginPassword.Visible = False
    End Sub

    ''' <summary>
    ''' Builds the connection from the chosen server and database, opens it once as a test, and only
    ''' after that succeeds persists it and restarts. A failed test returns before any setting is
    ''' touched.
    ''' </summary>
    Private Sub Btn_Save_Click(sender As Object, e As EventArgs) Handles Btn_Save.Click
        Try
            ' بدون أي افتراضات: لازم الاسم والقاعدة
            If Cmb_GetServer.Text.Trim() = "" OrElse CmbDatabaes.Text.Trim() = "" Then
                MessageBox.Show(UiText.T("يرجى تحديد اسم الخادم واسم قاعدة البيانات."),
                            UiText.T("بيانات ناقصة"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' نبني سلسلة اتصال "دقيقة" بدون Application Name
            Dim b As New SqlConnectionStringBuilder()
            b.DataSource = Cmb_GetServer.Text.Trim()
            b.InitialCatalog = CmbDatabaes.Text.Trim()
            b.TrustServerCertificate = True
            If Type.GetType("Mono.Runtime") IsNot Nothing Then b.Enlist = False ' as the App.config connection: under Mono an enlisted connection fails the item save with "Transaction failed"

            If rdoSSA.Checked Then
                ' SQL Login
                b.IntegratedSecurity = False
                b.UserID = If(String.IsNullOrWhiteSpace(Cmb_Login.Text), "sa", Cmb_Login.Text.Trim())
                b.Password = txtLoginPassword.Text
            Else
                ' Windows Authentication
                b.IntegratedSecurity = True
            End If

            ConnStr = b.ConnectionString

            ' تأكيد الاتصال قبل الحفظ (يمنع حفظ سلسلة خاطئة)
            Using c As New SqlConnection(ConnStr)
                Try
                    c.Open()
                Catch agc As Exception
                    MessageBox.Show(UiText.T("تعذّر الاتصال بهذه الإعدادات:") & vbCrLf & agc.Message,
                                UiText.T("فشل الاتصال"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End Using

            ' الحفظ المحصور + تفعيل الوضع اليدوي
            Connection.AddToMySettings(ConnStr)
            Connection.UseManualConnection = True
            My.Settings.Save()

            Dim msg As String =
            UiText.T("تم حفظ إعدادات الاتصال. سيُعاد تشغيل البرنامج على هذه القاعدة.")
            MessageBox.Show(msg, UiText.T("تم الحفظ"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Application.Restart()
            End ' under Mono Restart starts the new copy but leaves this one running without a window
            ' Not reached, because End terminates the process first.
            Exit Sub

        Catch ex As Exception
            MessageBox.Show(UiText.T("خطأ أثناء حفظ الاتصال:") & vbCrLf & ex.Message,
                        UiText.T("خطأ"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Only a Yes answer clears the manual flag, saves settings and restarts; No leaves everything
    ''' unchanged.
    ''' </summary>
    Private Sub Btn_UseSubscription_Click(sender As Object, e As EventArgs) Handles Btn_UseSubscription.Click
        Dim msg As String =
        UiText.T("العودة إلى نسخة الاشتراك على الخادم؟ سيُعاد تشغيل البرنامج.")
        If MessageBox.Show(msg, UiText.T("تأكيد"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Connection.UseManualConnection = False
            My.Settings.Save()
            Application.Restart()
        End If
    End Sub
    ''' <summary>
    ''' Runs once when the form opens.
    ''' </summary>
    Private Sub Frm_DatabaseConnection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' اعرض زر "العودة" فقط لو فيه وضع يدوي مفعّل
        Btn_UseSubscription.Visible = Connection.UseManualConnection

        ' عبّي الحقول من الإعداد القديم لو موجود
        Try
            Dim cur As String = Connection.ConStr
            If String.IsNullOrWhiteSpace(cur) Then Exit Sub

            ' The builder throws on a malformed string, and the empty Catch below then leaves the
            ' fields blank.
            Dim bld As New SqlConnectionStringBuilder(cur)

            Cmb_GetServer.Text = bld.DataSource
            CmbDatabaes.Text = bld.InitialCatalog

            If bld.IntegratedSecurity Then
                ' Checking a radio button raises its CheckedChanged handler, which shows or hides
                ' the login fields to match the stored authentication mode.
                rdoWA.Checked = True
            Else
                rdoSSA.Checked = True
                Cmb_Login.Text = bld.UserID
                txtLoginPassword.Text = bld.Password
            End If
        Catch
            ' لو فشل التحليل، مش مشكلة.. تجاهل
        End Try
    End Sub

End Class
