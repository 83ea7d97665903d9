Imports System.Windows.Forms

' The number boxes outside HR keep a one-key edit and show their digits
' clear of their up-down buttons, through the program's own screens as its main window opens
' them, against the SQL Server stand-in.
<Collection("Database")>
Public Class NumberBoxTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("NumberBox", _cs)
        PointOfSale_System.Frm_Main.dtMainCompanyInfo = New DA_POS.DA_CompanyInformations().SelectFirstCompany()
        GeneralApp.LookupCache.Clear()
    End Sub

    ' The settings' invoice copies: 3 typed over the box and saved, then 4 and saved: setting 16
    ' holds 3, then 4.
    <Fact>
    Public Sub SettingsCopiesKeepAOneKeyEditMadeTwice()
        Dim saved As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using main As New PointOfSale_System.Frm_Main()
                    main.Show()
                    DialogRunner.Invoke(main, "Sub_ProgramSetting_Click", Nothing, EventArgs.Empty)
                    DialogRunner.Pump()
                    Dim frm = Application.OpenForms.OfType(Of PointOfSale_System.Frm_SystemSettings)().Single()
                    Dim point = CType(DialogRunner.Ctl(frm, "Cmb_PointNo"), ComboBox).SelectedValue
                    Dim edit = DialogRunner.Ctl(frm, "ND_Copy").Controls.OfType(Of TextBox)().Single()
                    Dim save = CType(DialogRunner.Ctl(frm, "Btn_SaveInv"), Button)
                    For Each key In {"3", "4"}
                        edit.Focus()
                        edit.SelectAll()
                        edit.SelectedText = key
                        save.Focus()
                        save.PerformClick()
                        DialogRunner.Pump()
                        saved.Add(Convert.ToString(SqlStandIn.Scalar(_cs, "SELECT Status FROM dbo.Tbl_ProgramSettings WHERE ID = 16 AND PointNumber = @p0", point)))
                    Next
                End Using
            End Sub)
        Assert.Equal({"3", "4"}, saved)
    End Sub

    ' The accounting year, the item group order and the settings' invoice copies, in right-to-left
    ' screens: each box's last digit ends left of its up-down buttons.
    <Fact>
    Public Sub RightToLeftScreensShowTheBoxesDigits()
        Dim overrun As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using main As New PointOfSale_System.Frm_Main()
                    main.Show()
                    For Each opening In {"OpenAccounting|_yearBox", "Sub_ItemsGroup_Click|Txt_Ordered", "Sub_ProgramSetting_Click|ND_Copy"}
                        Dim names = opening.Split("|"c)
                        DialogRunner.Invoke(main, names(0), Nothing, EventArgs.Empty)
                        DialogRunner.Pump()
                        Dim frm = Application.OpenForms.Cast(Of Form)().Last(Function(f) f IsNot main)
                        Dim box = If(frm.Controls.Find(names(1), True).FirstOrDefault(),
                                     CType(frm.GetType().GetField(names(1), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm), Control))
                        overrun.Add($"{names(1)} '{box.Text}' {DialogRunner.DigitOverrun(box)}")
                        frm.Close()
                    Next
                End Using
            End Sub)
        Assert.All(overrun, Sub(o) Assert.True(CInt(o.Split(" "c).Last()) <= 0, o))
    End Sub
End Class
