' The HR number boxes show their digits clear of their up-down buttons
' and keep a typed value, through the program's own screens as the HR menu opens them, against
' the SQL Server stand-in.
<Collection("Database")>
Public Class HrNumberBoxTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("HrNumberBox", _cs)
        PointOfSale_System.Frm_Main.dtMainCompanyInfo = New DA_POS.DA_CompanyInformations().SelectFirstCompany()
        GeneralApp.LookupCache.Clear()
    End Sub

    ' A count of 3 typed into the advances' installment box, then the Add button: the advance is
    ' saved with 3 installments.
    <Fact>
    Public Sub AdvanceKeepsTypedInstallmentCount()
        Dim job = CInt(SqlStandIn.Scalar(_cs, "INSERT INTO dbo.HR_JobTitles (Name, IsActive) VALUES (N'Night Clerk', 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim emp = DA_POS.DA_HR.SaveEmployee(0, DA_POS.DA_HR.NextEmployeeCode(), "Sami Khalil", Nothing, Nothing, Nothing, Nothing, #1/1/2024#,
                                            Nothing, job, Nothing, 1, 500D, 0D, 0D, 1, Nothing, 1)
        DialogRunner.Run(
            Sub()
                Using main As New PointOfSale_System.Frm_Main()
                    main.Show()
                    Dim frm As Object = New PointOfSale_System.Frm_HR_Advances()
                    main.MidShowForm(frm)
                    DialogRunner.Pump()
                    TypeInto(Box(frm, "_amount"), "300")
                    TypeInto(Box(frm, "_count"), "3")
                    Dim add = All(CType(frm, Windows.Forms.Form)).OfType(Of Windows.Forms.Button)().Single(Function(b) b.Text = PointOfSale_System.UiText.T("إضافة"))
                    add.Focus()
                    add.PerformClick()
                    DialogRunner.Pump()
                End Using
            End Sub)
        Assert.Equal("3", Convert.ToString(SqlStandIn.Scalar(_cs, "SELECT Installments FROM dbo.HR_Advances WHERE EmployeeID = @p0", emp)))
        Assert.Equal("3", Convert.ToString(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.HR_AdvanceInstallments i JOIN dbo.HR_Advances a ON a.ID = i.AdvanceID WHERE a.EmployeeID = @p0", emp)))
    End Sub

    ' The year boxes of payroll, leaves and the HR reports show this year's last digit left of
    ' their up-down buttons.
    <Fact>
    Public Sub YearBoxesShowTheirDigits()
        Dim overrun As New List(Of Integer), texts As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using main As New PointOfSale_System.Frm_Main()
                    main.Show()
                    For Each frm As Object In {New PointOfSale_System.Frm_HR_Payroll(), New PointOfSale_System.Frm_HR_Leaves(), New PointOfSale_System.Frm_HR_Reports()}
                        main.MidShowForm(frm)
                        DialogRunner.Pump()
                        Dim year = Box(frm, "_year")
                        texts.Add(year.Text)
                        overrun.Add(DialogRunner.DigitOverrun(year))
                        CType(frm, Windows.Forms.Form).Close()
                    Next
                End Using
            End Sub)
        Assert.Equal({Date.Today.Year, Date.Today.Year, Date.Today.Year}.Select(Function(y) CStr(y)), texts)
        Assert.All(overrun, Sub(o) Assert.InRange(o, Integer.MinValue, 0))
    End Sub

    Private Shared Function Box(frm As Object, field As String) As Windows.Forms.NumericUpDown
        Return CType(frm.GetType().GetField(field, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm), Windows.Forms.NumericUpDown)
    End Function

    ' As typing over the box's whole text, one key at a time, into its own edit field.
    Private Shared Sub TypeInto(box As Windows.Forms.NumericUpDown, text As String)
        Dim edit = box.Controls.OfType(Of Windows.Forms.TextBox)().Single()
        edit.Focus()
        edit.Text = text.Substring(0, 1)
        For Each c In text.Substring(1) : edit.AppendText(c) : Next
    End Sub

    Private Shared Function All(c As Windows.Forms.Control) As IEnumerable(Of Windows.Forms.Control)
        Return c.Controls.Cast(Of Windows.Forms.Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function
End Class
