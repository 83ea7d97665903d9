Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' Issue 22: Enter navigation and the login window under Mono, and the settings, backup, users and
' licensing jobs, through the program's own classes against the SQL Server stand-in.
<Collection("Database")>
Public Class Part22_SettingsTests
    Private ReadOnly _sql As SqlStandIn
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        _sql = sql
        If _cs Is Nothing Then
            _cs = sql.UseNewDatabase("Part22")
            Dim r = DatabaseUpgrader.Run(_cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
            Assert.True(r.Success, r.Message)
        Else
            GeneralApp.Connection.UseManualConnection = False
            GeneralApp.Connection.AddToMySettings(_cs)
        End If
    End Sub

    <Fact>
    Public Sub EnterMovesToTheNextFieldOnTheSettingsScreen()
        Using form As New Frm_SystemSettings()
            form.Show()
            Application.DoEvents()
            ScreenStyle.Apply(form)
            Dim fields = AllControls(form).Where(Function(c) (TypeOf c Is ComboBox OrElse TypeOf c Is CheckBox) AndAlso c.CanFocus).ToList()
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

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Class
