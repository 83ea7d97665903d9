Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports PointOfSale_System

' The points screen hosted in the main window, and the hold combo's placeholder
' on the points and users screens, through the screens' own code against the SQL Server stand-in.
<Collection("Database")>
Public Class PointsUsersScreensTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("PointsUsersScreens", _cs)
    End Sub

    ' As Frm_Main.MidShowForm hosts a screen: the entry card stays inside the 1072-px host, the grid
    ' box keeps its size, and a point saved with the hold placeholder ('اختر') has no HoldID.
    <Fact>
    Public Sub HostedPointsScreenShowsItsCardAndSavesNoHoldForThePlaceholder()
        Dim card As Rectangle, gridBox As Rectangle, display As Rectangle
        DialogRunner.Run(
            Sub()
                Using host As New Form With {.ClientSize = New Size(1072, 547)}, frm As New Frm_Points()
                    frm.TopLevel = False
                    frm.FormBorderStyle = FormBorderStyle.None
                    frm.Dock = DockStyle.Fill
                    ScreenChrome.Normalize(frm, True)
                    host.Controls.Add(frm)
                    host.Show()
                    frm.Show()
                    Application.DoEvents()
                    card = Ctl(frm, "GroupBox3").Bounds
                    gridBox = Ctl(frm, "GroupBox2").Bounds
                    display = frm.DisplayRectangle
                    Ctl(frm, "Txt_ArName").Text = "Side Till"
                    Ctl(frm, "Txt_ComputerName").Text = "PC-SIDE"
                    DirectCast(Ctl(frm, "Cmb_HoldID"), ComboBox).SelectedIndex = 0
                    Click(frm, "Btn_Add_Click")
                End Using
            End Sub)
        Assert.InRange(card.Right, 1, display.Width)
        Assert.InRange(gridBox.Height, 50, 700)
        Assert.Equal("", Scalar("SELECT HoldID FROM dbo.Tbl_Points WHERE ArName = N'Side Till'"))
    End Sub

    ' Frm_Users.Btn_Add_Click with the placeholder saves an empty HoldID; a table keeps its name.
    <Fact>
    Public Sub UsersScreenSavesTheTableNameOrNoHold()
        Scalar("EXEC dbo.SP_HoldInvoice @Type = N'Insert'")
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Users()
                    frm.Show()
                    Application.DoEvents()
                    For Each u In {New With {.Name = "sara", .Hold = 0}, New With {.Name = "omar", .Hold = 1}}
                        Ctl(frm, "Txt_UserName").Text = u.Name
                        Ctl(frm, "Txt_UserPass").Text = "Pass1234"
                        Ctl(frm, "Txt_UserFullName").Text = u.Name
                        Ctl(frm, "Txt_PhoneNo").Text = "0790000024"
                        DirectCast(Ctl(frm, "Cmb_HoldID"), ComboBox).SelectedIndex = u.Hold
                        Click(frm, "Btn_Add_Click")
                        frm.Clear()
                    Next
                End Using
            End Sub)
        Assert.Equal("", Scalar("SELECT HoldID FROM dbo.Tbl_Gen_Users WHERE UserName = N'sara'"))
        Assert.Equal("Table 1", Scalar("SELECT HoldID FROM dbo.Tbl_Gen_Users WHERE UserName = N'omar'"))
    End Sub

    Private Shared Function Ctl(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True).Single()
    End Function

    Private Shared Sub Click(frm As Form, handler As String)
        frm.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Function Scalar(sqlText As String) As String
        Return Convert.ToString(SqlStandIn.Scalar(_cs, sqlText))
    End Function
End Class
