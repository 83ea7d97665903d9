Imports System.Drawing
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports PointOfSale_System

' Under Mono the CRUD toolbar placed the buttons it shows after a mode change only
' after a resize, and a grid bound before the theme was applied drew its cells empty. Through the
' company screen (Frm_Company) as the program makes it, against the SQL Server stand-in.
<Collection("Database")>
Public Class CompanyCrudBarTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("CompanyCrudBar", _cs)
    End Sub

    ' Add shows Save and Cancel, and picking a row shows Edit and Delete, each laid out inside the
    ' toolbar at once, with no resize of the window.
    <Fact>
    Public Sub CrudBarPlacesSaveAndCancelAfterAddAndEditAndDeleteAfterAPickWithoutResize()
        Dim afterAdd As String = Nothing, afterPick As String = Nothing
        Dim size As Size, sizeAfter As Size
        Dim strip As ToolStrip = Nothing
        RunSteps(Function() New Frm_Company(),
                 Sub(frm)
                     strip = DirectCast(Ctl(frm, "ToolStrip1"), ToolStrip)
                     size = frm.Size
                     strip.Items("Btn_Add").PerformClick()
                 End Sub,
                 Sub(frm)
                     afterAdd = Placed(strip, "btn_CrudSave", "btn_CrudCancel")
                     strip.Items("btn_CrudCancel").PerformClick()
                 End Sub,
                 Sub(frm) PickRow(frm, 0),
                 Sub(frm)
                     afterPick = Placed(strip, "Btn_Edit", "Btn_Delete")
                     sizeAfter = frm.Size
                 End Sub)
        Assert.Equal(size, sizeAfter)
        Assert.Equal("btn_CrudSave placed, btn_CrudCancel placed", afterAdd)
        Assert.Equal("Btn_Edit placed, Btn_Delete placed", afterPick)
    End Sub

    ' The company picked in the grid, edited with a tax number and saved through the form's
    ' own Edit and Save, is read back from the database.
    <Fact>
    Public Sub CompanyTaxNumberIsSavedThroughTheCompanyFormsOwnSave()
        Dim shown = DialogRunner.Run(
            Sub()
                Using frm As New Frm_Company()
                    frm.Show()
                    Pump()
                    Dim strip = DirectCast(Ctl(frm, "ToolStrip1"), ToolStrip)
                    PickRow(frm, 0)
                    Pump()
                    strip.Items("Btn_Edit").PerformClick()
                    Pump()
                    Ctl(frm, "Txt_ArName").Text = "شركة الاختبار"
                    Ctl(frm, "Txt_CompAddress").Text = "Amman"
                    Ctl(frm, "Txt_Phone").Text = "0790000025"
                    DirectCast(Ctl(frm, "CB_UnderTax"), CheckBox).Checked = True
                    Ctl(frm, "Txt_TaxNumber").Text = "112233445"
                    strip.Items("btn_CrudSave").PerformClick()
                    Pump()
                End Using
            End Sub)
        Assert.Single(shown)
        Assert.Equal("112233445|Amman|True", Scalar("SELECT TaxNumber + '|' + CompAddress + '|' + CASE WHEN UnderTax = 1 THEN 'True' ELSE 'False' END FROM dbo.Tbl_CompanyInformations WHERE ID = 1"))
    End Sub

    ' A grid filled in the screen's Load, before the theme gives its cells padding, gets rows tall
    ' enough for a line of text (Mono draws nothing in a cell whose text line does not fit).
    <Fact>
    Public Sub GridBoundBeforeTheThemeGetsRowsThatFitALine()
        Dim heights As New List(Of Integer)
        Dim need As Integer
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_Company()
                    frm.Show()
                    Pump()
                    Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    ModernSkin.SkinGrid(grid)
                    Dim pad = grid.DefaultCellStyle.Padding
                    need = grid.DefaultCellStyle.Font.Height + pad.Vertical
                    For Each r As DataGridViewRow In grid.Rows
                        heights.Add(r.Height)
                    Next
                End Using
            End Sub)
        Assert.NotEmpty(heights)
        Assert.All(heights, Sub(h) Assert.True(h >= need + 4, $"row {h} px, a line needs {need} px and borders"))
    End Sub

    ' A toast whose time runs out while a message window is open goes away (under Mono its Close
    ' was ignored while another window was modal, and the toast stayed drawn over the screen).
    <Fact>
    Public Sub ToastGoesAwayWhenAMessageIsOpenedAfterIt()
        Dim left As Integer = -1
        Dim earlier As List(Of Toast) = Nothing
        RunSteps(Function() New Form() With {.Size = New Size(600, 400)},
                 Sub(frm)
                     earlier = Application.OpenForms.OfType(Of Toast)().ToList()
                     Toast.Show(frm, ToastKind.Success, "Invoice closed 1", 1200)
                     Using msg As New Form(), closer As New System.Windows.Forms.Timer With {.Interval = 2500}
                         AddHandler closer.Tick, Sub() msg.Close()
                         closer.Start()
                         msg.ShowDialog(frm)
                     End Using
                 End Sub,
                 Sub(frm) left = Application.OpenForms.OfType(Of Toast)().Except(earlier).Count())
        Assert.Equal(0, left)
    End Sub

    ' Names each item as "placed" when it is shown and laid out inside the strip without
    ' overlapping another shown item.
    Private Shared Function Placed(strip As ToolStrip, ParamArray names As String()) As String
        Dim shownItems = strip.Items.Cast(Of ToolStripItem)().Where(Function(i) i.Available).ToList()
        Return String.Join(", ", names.Select(
            Function(n)
                Dim it = strip.Items(n)
                Dim ok = it.Available AndAlso it.Visible AndAlso Not it.Bounds.IsEmpty AndAlso
                         strip.ClientRectangle.Contains(it.Bounds) AndAlso
                         Not shownItems.Any(Function(o) o IsNot it AndAlso o.Bounds.IntersectsWith(it.Bounds))
                Return n & If(ok, " placed", $" not placed (avail={it.Available} vis={it.Visible} {it.Bounds})")
            End Function))
    End Function

    ' Runs the screen in its own message loop and does one step per timer tick, so the loop's
    ' idle passes run between two steps as they do between two user actions.
    Private Shared Sub RunSteps(make As Func(Of Form), ParamArray steps As Action(Of Form)())
        Dim failure As Exception = Nothing
        Dim worker As New Thread(
            Sub()
                Using frm = make(), timer As New System.Windows.Forms.Timer With {.Interval = 200}
                    Dim i = 0
                    AddHandler timer.Tick,
                        Sub()
                            Try
                                If i < steps.Length Then steps(i)(frm) : i += 1 : Return
                            Catch ex As Exception
                                failure = ex
                            End Try
                            timer.Stop()
                            frm.Close()
                        End Sub
                    AddHandler frm.Shown, Sub() timer.Start()
                    Application.Run(frm)
                End Using
            End Sub)
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        If Not worker.Join(60000) Then Throw New TimeoutException("The screen was left open.")
        If failure IsNot Nothing Then Throw New InvalidOperationException(failure.Message, failure)
    End Sub

    ' A mouse click on a data cell, as DataGridView raises it.
    Private Shared Sub PickRow(frm As Form, row As Integer)
        Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).
            Invoke(grid, {New DataGridViewCellEventArgs(1, row)})
    End Sub

    Private Shared Function Scalar(sqlText As String) As String
        Return Convert.ToString(SqlStandIn.Scalar(_cs, sqlText))
    End Function
End Class
