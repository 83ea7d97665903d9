Imports System.Windows.Forms
Imports PointOfSale_System
Imports DA_POS

' Driver names of 30 characters, English and Arabic, on the dispatch board
' and in the out-driver dialog, through the program's own forms against the stand-in.
<Collection("Database")>
Public Class DispatchNamesTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("DispatchNames", _cs)
    End Sub

    ' Two drivers on shift and two out, 30-character names of wide letters, read whole on both grids
    ' (before: "Abdulrahman Mohamm..." in 250 px at 14.25 pt bold; "Mamdouh Mohammed Waleed Ham..." at 9.75 pt).
    <Fact>
    Public Sub BoardShowsThirtyCharacterNamesWhole()
        Dim d As New ClsDelivery
        d.InsertDriversAvailable(4401, "Mamdouh Mohammed Waleed Hammam", 1)
        d.InsertDriversAvailable(4402, "عبدالرحمن سليمان عبدالله العمر", 1)
        For Each o In {New With {.No = "4403", .Id = 4405, .Name = "Mamdouh Mohammed Waleed Hammam"}, New With {.No = "4404", .Id = 4406, .Name = "محمد عبدالكريم مصطفى المومني"}}
            d.InsertDriverDispatch(o.No, "Amman", "0790000000", Now, Now.ToLocalTime, 0, 0, "", 5, 1, "Cust")
            d.UpdateDriverDispatch(o.No, Now.ToString(), 1, o.Id, o.Name)
        Next
        Dim cut As New List(Of String), shown As Integer
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Dispatch()
                    frm.Show()
                    DialogRunner.Pump()
                    Dim cells = DirectCast(DialogRunner.Ctl(frm, "gv_Drivers"), DataGridView).Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("Col_DriverName")).
                        Concat(DirectCast(DialogRunner.Ctl(frm, "gv_Out"), DataGridView).Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("Col_OutDriverName"))).ToList()
                    shown = cells.Count
                    cut = DialogRunner.CutCells(cells)
                End Using
            End Sub)
        Assert.Equal(4, shown)
        Assert.Empty(cut)
    End Sub

    ' The out dialog, opened with the values the board's out grid passes, shows the whole name
    ' beside the caption "السائق" and the out time beside "وقت الخروج"; in English, as the program
    ' styles each shown window, "Driver" and "Out time" (before: "السائقون المتاحون" beside a cut
    ' name, "السائق" beside the time).
    <Fact>
    Public Sub OutDialogShowsTheWholeNameAndCaptionsThatNameTheirValues()
        Dim lang = PointOfSale_System.PublicVariables.LanguageID
        Dim seen As New List(Of String)
        Try
            For Each language In {MyEnum.Arabic_Language, MyEnum.English_Language}
                PointOfSale_System.PublicVariables.LanguageID = language
                DialogRunner.Run(
                    Sub()
                        Using frm As New Frm_OutDispatch With {.DriverID = 4407, .DriverName = "Mamdouh Mohammed Waleed Hammam", .DriverTime = CStr(Now)}
                            frm.Show()
                            ScreenStyle.Apply(frm)
                            DialogRunner.Pump()
                            For Each value In {DialogRunner.Ctl(frm, "lblDriverName"), DialogRunner.Ctl(frm, "lblTime")}
                                Dim caption = value.Parent.Controls.OfType(Of Label)().Single(Function(l) l IsNot value AndAlso l.Top = value.Top)
                                seen.Add(caption.Text & If(TextRenderer.MeasureText(value.Text, value.Font).Width <= value.Width, "", " cuts " & value.Text))
                            Next
                        End Using
                    End Sub)
            Next
        Finally
            PointOfSale_System.PublicVariables.LanguageID = lang
        End Try
        Assert.Equal({"السائق", "وقت الخروج", "Driver", "Out time"}, seen)
    End Sub
End Class
