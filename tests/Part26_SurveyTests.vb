Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' Issue 26 (survey): settings screens whose save threw on empty input (logged, nothing saved, no word
' to the user) now refuse it with a message; valid input still saves. Through the screens' own handlers.
<Collection("Database")>
Public Class Part26_SurveyTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        If _cs Is Nothing Then
            _cs = sql.UseNewDatabase("Part26")
            Dim r = DatabaseUpgrader.Run(_cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
            Assert.True(r.Success, r.Message)
        Else
            GeneralApp.Connection.UseManualConnection = False
            GeneralApp.Connection.AddToMySettings(_cs)
        End If
    End Sub

    <Fact>
    Public Sub ScaleSettingsRefusesAnEmptyClassTypeAndSavesANumberOne()
        Dim refused = DialogRunner.Run(Sub() Save(New Frm_ScaleSettings(), "", "Scale 26"))
        Dim saved = DialogRunner.Run(Sub() Save(New Frm_ScaleSettings(), "2", "Scale 26"))
        Assert.Contains(refused, Function(m) m.Contains("معامل التحويل") OrElse m.Contains("conversion factor"))
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM dbo.Tbl_ScaleSettings WHERE ScaleName = N'Scale 26'"))
    End Sub

    <Fact>
    Public Sub AppointmentSettingsRefusesEmptyTimesAndSavesAValidRange()
        Dim before = Scalar("SELECT COUNT(*) FROM dbo.Tbl_AppointmentSettings")
        Dim refused = DialogRunner.Run(Sub() SaveTimes("", ""))
        refused.AddRange(DialogRunner.Run(Sub() SaveTimes("0900", "1700")))
        Assert.Contains(refused, Function(m) m.Contains("وقت البداية") OrElse m.Contains("start time"))
        Assert.Equal(before, Scalar("SELECT COUNT(*) FROM dbo.Tbl_AppointmentSettings"))
        DialogRunner.Run(Sub() SaveTimes("09:00", "17:00"))
        Assert.Equal(CInt(before) + 1, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_AppointmentSettings")))
    End Sub

    Private Shared Sub Save(frm As Frm_ScaleSettings, classType As String, name As String)
        Using frm
            Ctl(frm, "Txt_ClassType").Text = classType
            Ctl(frm, "Txt_ScaleName").Text = name
            Ctl(frm, "Cmb_ConversionFactor").Text = "1"
            Click(frm, "Btn_Add_Click")
        End Using
    End Sub

    Private Shared Sub SaveTimes(fromT As String, toT As String)
        Using frm As New Frm_AppointmentSettings()
            Dim f = DirectCast(Ctl(frm, "MTxt_FromTime"), MaskedTextBox), t = DirectCast(Ctl(frm, "MTxt_ToTime"), MaskedTextBox)
            f.Mask = "" : t.Mask = ""
            f.Text = fromT : t.Text = toT
            Click(frm, "Btn_Add_Click")
        End Using
    End Sub

    Private Shared Function Ctl(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True).Single()
    End Function

    Private Shared Sub Click(frm As Form, handler As String)
        frm.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Function Scalar(sqlText As String) As String
        Using con As New SqlConnection(_cs), cmd As New SqlCommand(sqlText, con)
            con.Open()
            Return Convert.ToString(cmd.ExecuteScalar())
        End Using
    End Function
End Class
