Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System

' HR master data, hosted in the main window as the HR menu opens it,
' takes new rows under Mono, through the program's own forms against the SQL Server stand-in.
<Collection("Database")>
Public Class HrMasterDataTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("HrMasterData", _cs)
        Frm_Main.dtMainCompanyInfo = New DA_CompanyInformations().SelectFirstCompany()
        GeneralApp.LookupCache.Clear()
    End Sub

    ' Two departments, each typed in a click on the sheet's last row, are stored by the Save
    ' button with no empty row (before: the click committed empty rows and Save was refused).
    <Fact>
    Public Sub TwoDepartmentsTypedInTheLastRowAreSaved()
        DialogRunner.Run(
            Sub()
                Using main As New Frm_Main()
                    main.Show()
                    Dim frm As New Frm_HR_MasterData()
                    main.MidShowForm(frm)
                    DialogRunner.Pump()
                    Dim grid = frm.Controls.OfType(Of TabControl)().Single().TabPages(0).Controls.OfType(Of DataGridView)().Single()
                    For Each name In {"Field Sales", "Main Stores"}
                        Dim box = grid.GetCellDisplayRectangle(grid.Columns("Name").Index, grid.Rows.Count - 1, False)
                        GetType(DataGridView).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid,
                            {New MouseEventArgs(MouseButtons.Left, 1, box.X + box.Width \ 2, box.Y + box.Height \ 2, 0)})
                        DialogRunner.Pump()
                        grid.BeginEdit(True)
                        grid.EditingControl.Text = name
                        grid.EndEdit()
                        DialogRunner.Pump()
                    Next
                    frm.Controls.OfType(Of FlowLayoutPanel)().SelectMany(Function(p) p.Controls.OfType(Of Button)()).First(Function(b) b.Text = UiText.T("حفظ")).PerformClick()
                    DialogRunner.Pump()
                End Using
            End Sub)
        Assert.Equal("2", Convert.ToString(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.HR_Departments")))
        Assert.Equal("2", Convert.ToString(SqlStandIn.Scalar(_cs, "SELECT COUNT(*) FROM dbo.HR_Departments WHERE Name IN (N'Field Sales', N'Main Stores')")))
    End Sub
End Class
