Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' Enter navigation and the login window under Mono, and the settings, backup, users and
' licensing jobs, through the program's own classes against the SQL Server stand-in.
<Collection("Database")>
Public Class SettingsTests
    Private ReadOnly _sql As SqlStandIn
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        _sql = sql
        sql.UseMigratedDatabase("Settings", _cs)
    End Sub

    <Fact>
    Public Sub EnterMovesToTheNextFieldOnTheSettingsScreen()
        Using form As New Frm_SystemSettings()
            form.Show()
            Application.DoEvents()
            ScreenStyle.Apply(form)
            ' A check box: the searchable combos keep Enter for their own search (a key handler of their own).
            Dim fields = AllControls(form).Where(Function(c) TypeOf c Is CheckBox AndAlso c.CanFocus).ToList()
            Assert.NotEmpty(fields)
            Dim first = fields(0)
            first.Focus()
            Assert.Same(first, form.ActiveControl)
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).
                Invoke(first, {New KeyEventArgs(Keys.Enter)})
            Assert.NotSame(first, form.ActiveControl)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub NoOtherWindowCoversTheLoginWindow()
        ' The border form is shown as the login window is made, before the window is placed.
        Using login As New Frm_Login()
            Dim covering = Application.OpenForms.Cast(Of Form)().
                Where(Function(f) f IsNot login AndAlso f.Visible AndAlso f.Owner Is login AndAlso f.Bounds.IntersectsWith(login.Bounds)).ToList()
            Assert.Empty(covering)
        End Using
    End Sub

    ' Where servers can't be browsed (Mono), Get Server keeps the server typed in and lists its databases.
    <Fact>
    Public Sub GetServerListsTheDatabasesOfTheServerTypedIn()
        Using form As New Frm_DatabaseConnection()
            form.Show()
            Application.DoEvents()
            GetType(Frm_DatabaseConnection).GetMethod("Btn_GetServer_Click", BindingFlags.Instance Or BindingFlags.NonPublic).
                Invoke(form, {Nothing, EventArgs.Empty})
            Dim servers = DirectCast(form.Controls.Find("Cmb_GetServer", True).Single(), ComboBox)
            Dim databases = DirectCast(form.Controls.Find("CmbDatabaes", True).Single(), ComboBox)
            Assert.Equal("127.0.0.1," & _sql.Port, CStr(servers.Items(0)))
            Assert.Contains("Settings", databases.Items.Cast(Of Object)().Select(Function(o) CStr(o)))
            form.Close()
        End Using
    End Sub

    ' A point's settings as the settings screen saves them, read back the way it reads them.
    <Fact>
    Public Sub SystemSettingsAreSavedPerPointAndReadBack()
        Dim da As New DA_POS.DA_ProgramSettings
        da.Update(1, 16, "Printer Invoice Copy", 2, DBNull.Value)
        da.Update(1, 8, "Display Screen Active", True, DBNull.Value)
        da.Update(1, 9, "Display Location X", "1366", DBNull.Value)
        Dim rows = da.SelectAll(1).Rows.Cast(Of DataRow)().ToDictionary(Function(r) CInt(r("ID")), Function(r) CStr(r("Status")))
        Assert.Equal("2", rows(16))
        Assert.Contains(rows(8), {"1", "True"})
        Assert.Equal("1366", rows(9))
    End Sub

    ' Five failed sign-ins lock the key; a good sign-in of another key is not affected and OK frees the key.
    <Fact>
    Public Sub FiveFailedSignInsLockTheKeyUntilCleared()
        For i = 1 To 4
            Assert.Equal(0, DA_POS.DA_Users.LoginLock("U:ghost", "FAIL"))
        Next
        Assert.True(DA_POS.DA_Users.LoginLock("U:ghost", "FAIL") > 0)
        Assert.True(DA_POS.DA_Users.LoginLock("U:ghost", "CHECK") > 0)
        Assert.Equal(0, DA_POS.DA_Users.LoginLock("U:owner", "CHECK"))
        DA_POS.DA_Users.LoginLock("U:ghost", "OK")
        Assert.Equal(0, DA_POS.DA_Users.LoginLock("U:ghost", "CHECK"))
    End Sub

    ' A made-up activation code for a remittance code is refused.
    <Fact>
    Public Sub MadeUpLegacyActivationCodeIsRefused()
        Assert.False(Frm_SupportAuthorization.bVerifyTheValidityOfActivationCode("622248330", "12345678"))
        Assert.False(Frm_SupportAuthorization.bVerifyTheValidityOfActivationCode("622248330", "99887766"))
    End Sub

    ' With the database server unreachable the connection probe reports offline (Mono gives error number 0).
    <Fact>
    Public Sub ProbeReportsOfflineWhenTheServerIsUnreachable()
        Dim probe = GetType(Frm_Main).GetMethod("Probe", BindingFlags.Static Or BindingFlags.NonPublic)
        Assert.True(CBool(probe.Invoke(Nothing, Nothing)))
        Dim dead As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        dead.Start()
        Dim port = CType(dead.LocalEndpoint, Net.IPEndPoint).Port
        dead.Stop()
        Try
            GeneralApp.Connection.AddToMySettings("Data Source=127.0.0.1," & port & ";Initial Catalog=Settings;User ID=sa;Password=x;")
            Assert.False(CBool(probe.Invoke(Nothing, Nothing)))
        Finally
            GeneralApp.Connection.AddToMySettings(_cs)
        End Try
    End Sub

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Class
