Imports System.Drawing
Imports System.Windows.Forms
Imports PointOfSale_System

' The procurement sidebar and the item card, opened from the main
' window at its start size (1148 x 678) through its own handlers, against the SQL Server stand-in.
<Collection("Database")>
Public Class ProcurementItemCardTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("ProcurementItemCard", _cs)
        Frm_Main.dtMainCompanyInfo = New DA_POS.DA_CompanyInformations().SelectFirstCompany()
    End Sub

    Private Shared Function ScreenRect(c As Control) As Rectangle
        Return c.RectangleToScreen(c.ClientRectangle)
    End Function

    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ' The sidebar list scrolls to its end, where the settings entry (approval rules) then lies
    ' inside the list (before: no scroll range, the entry stayed below the list's bottom).
    <Fact>
    Public Sub ProcurementSidebarScrollsToTheSettingsEntry()
        Dim list As Rectangle, entry As Rectangle
        DialogRunner.Run(
            Sub()
                Using main As New Frm_Main()
                    main.Show()
                    main.Size = New Size(1148, 678)
                    DialogRunner.Invoke(main, "OpenProcurementCycle", Nothing, EventArgs.Empty)
                    DialogRunner.Pump()
                    Dim frm = Application.OpenForms.OfType(Of Frm_Procurement)().First()
                    Dim settings = All(frm).OfType(Of Button)().First(Function(b) Equals(b.Tag, "settings"))
                    Dim nav = CType(settings.Parent, ScrollableControl)
                    nav.AutoScrollPosition = New Point(0, 10000)
                    DialogRunner.Pump()
                    list = ScreenRect(nav)
                    entry = ScreenRect(settings)
                End Using
            End Sub)
        Assert.True(list.Contains(entry), entry.ToString() & " outside " & list.ToString())
    End Sub

    ' The barcode, English name and cost boxes lie inside the card, and the third row of the
    ' extra-data panel (first cost), opened, inside its scroll host (before: the right column ran past the
    ' window's edge and the panel showed one row).
    <Fact>
    Public Sub ItemCardAtTheMainWindowsStartSizeShowsItsFields()
        Dim outside As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using main As New Frm_Main()
                    main.Show()
                    main.Size = New Size(1148, 678)
                    DialogRunner.Invoke(main, "btn_Products_Click", Nothing, EventArgs.Empty)
                    DialogRunner.Pump()
                    Dim frm = Application.OpenForms.OfType(Of Frm_Products)().First()
                    CType(DialogRunner.Ctl(frm, "sec_extra"), CollapsibleSection).Expanded = True
                    DialogRunner.Pump()
                    Dim card = ScreenRect(frm)
                    For Each name In {"Txt_ProductBarcode", "Txt_ProductNameEn", "Txt_Cost"}
                        If Not card.Contains(ScreenRect(DialogRunner.Ctl(frm, name))) Then outside.Add(name)
                    Next
                    Dim third = DialogRunner.Ctl(frm, "Txt_FirstCost")
                    If Not ScreenRect(CType(DialogRunner.Ctl(frm, "SplitContainer1"), SplitContainer).Panel2).Contains(ScreenRect(third)) Then outside.Add(third.Name)
                End Using
            End Sub)
        Assert.True(outside.Count = 0, String.Join(";", outside))
    End Sub
End Class
