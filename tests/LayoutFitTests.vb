Imports System.Drawing
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' The login links, the first-run setup's tax step and the payment
' voucher show whole at 1366x768 under Mono, through the program's own forms against the SQL
' Server stand-in. The branches dialog's fit is checked in BranchesDialogTests.
<Collection("Database")>
Public Class LayoutFitTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        ' Past the first-run setup on this station, so the login window stays open.
        sql.UseMigratedDatabase("LayoutFit", _cs,
            Sub()
                Dim points As New DA_Points, point = points.SelectAll().Rows(0)
                points.Update(New BR_Points With {.ID = CInt(point("ID")), .BranchID = CInt(point("BranchID")), .ArName = "Till One", .EnName = "Till One",
                                                  .PointKey = PublicFunctions.EncryptXl(PublicFunctions.StationName())})
                Assert.True(BusinessProfile.MarkSetupCompleted(CInt(point("ID"))))
            End Sub)
        Frm_Main.dtMainCompanyInfo = New DA_CompanyInformations().SelectFirstCompany()
        GeneralApp.LookupCache.Clear()
    End Sub

    ' The two visible links (the language link and the password/PIN link) each draw the whole
    ' of their text.
    <Fact>
    Public Sub LoginLinksDrawTheirWholeText()
        Dim inked As New List(Of Integer), needed As New List(Of Integer)
        DialogRunner.Run(
            Sub()
                Using login As New Frm_Login()
                    login.Show()
                    DialogRunner.Pump()
                    For Each link In All(login).OfType(Of LinkLabel)().Where(Function(l) l.Visible)
                        Using bmp As New Bitmap(link.Width, link.Height)
                            link.DrawToBitmap(bmp, New Rectangle(0, 0, link.Width, link.Height))
                            Dim cols = Enumerable.Range(0, bmp.Width).Where(Function(x) Enumerable.Range(0, bmp.Height).Any(
                                Function(y) Math.Abs(bmp.GetPixel(x, y).GetBrightness() - link.BackColor.GetBrightness()) > 0.25F)).ToList()
                            inked.Add(If(cols.Count = 0, 0, cols.Last() - cols.First() + 1))
                        End Using
                        needed.Add(TextRenderer.MeasureText(link.Text, link.Font).Width)
                    Next
                End Using
            End Sub)
        Assert.Equal(2, inked.Count)
        For i = 0 To 1
            Assert.InRange(inked(i), needed(i) * 3 \ 4, Integer.MaxValue)
        Next
    End Sub

    ' Step 3 of the first-run setup wizard: choosing "taxable" leaves the radio buttons and check boxes clear of any
    ' vertical scrollbar that scrolls them.
    <Fact>
    Public Sub TaxStepKeepsItsChoicesClearOfTheScrollbar()
        Dim covered As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using setup As New Frm_FirstRunSetup(1)
                    setup.Show()
                    DialogRunner.Invoke(setup, "ShowPage", 2)
                    All(setup).OfType(Of RadioButton)().Single(Function(r) r.Text = UiText.T("خاضعة للضريبة")).PerformClick()
                    DialogRunner.Pump()
                    For Each box In All(setup).Where(Function(c) c.Visible AndAlso (TypeOf c Is RadioButton OrElse TypeOf c Is CheckBox))
                        Dim p = box.Parent
                        While p IsNot Nothing
                            Dim sc = TryCast(p, ScrollableControl)
                            If sc IsNot Nothing AndAlso sc.AutoScroll AndAlso sc.VerticalScroll.Visible AndAlso
                               sc.RectangleToClient(box.RectangleToScreen(box.ClientRectangle)).Right > sc.ClientSize.Width - SystemInformation.VerticalScrollBarWidth Then covered.Add(box.Text)
                            p = p.Parent
                        End While
                    Next
                End Using
            End Sub)
        Assert.Empty(covered)
    End Sub

    ' A payment voucher hosted in the main window at its start size: its title starts clear of
    ' the exit button and the Add button lies inside the window.
    <Fact>
    Public Sub PaymentVoucherTitleAndAddButtonShowWhole()
        Dim titleLeft, exitRight As Integer, addInView As Boolean
        DialogRunner.Run(
            Sub()
                Using main As New Frm_Main()
                    main.Show()
                    main.Size = New Size(1148, 678)
                    Dim frm As New Frm_PaymentVoucher()
                    main.MidShowForm(frm)
                    DialogRunner.Pump()
                    Dim title = DialogRunner.Ctl(frm, "pnl_ScreenHeader").Controls.OfType(Of Label)().Single()
                    titleLeft = title.RectangleToScreen(title.ClientRectangle).Left + title.Padding.Left
                    Dim closer = frm.Controls.OfType(Of Button)().Single(Function(b) b.Name = "Btn_Exit")
                    exitRight = closer.RectangleToScreen(closer.ClientRectangle).Right
                    Dim bar = DirectCast(DialogRunner.Ctl(frm, "ToolStrip1"), ToolStrip)
                    Dim add = bar.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Name = "Btn_Add")
                    addInView = frm.Parent.RectangleToScreen(frm.Parent.ClientRectangle).Contains(bar.RectangleToScreen(add.Bounds))
                End Using
            End Sub)
        Assert.InRange(titleLeft, exitRight, Integer.MaxValue)
        Assert.True(addInView)
    End Sub

    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function
End Class
