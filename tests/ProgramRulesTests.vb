Imports PointOfSale_System

' Rules of the program's own shared module that the screens rest on: stored passwords and keys
' round-trip through EncryptXl/DecryptXl, tolerant number reading, and the settings lookup.
Public Class PublicFunctionsTests

    <Fact>
    Public Sub EncryptXlRoundTripsAndLeavesPlainTextAlone()
        For Each secret In {"1", "P@ss word", "كلمة السر", ""}
            Dim stored = PublicFunctions.EncryptXl(secret)
            If secret <> "" Then Assert.NotEqual(secret, stored)
            Assert.Equal(secret, PublicFunctions.DecryptXl(stored))
        Next
        Assert.Equal(PublicFunctions.EncryptXl("1"), PublicFunctions.EncryptXl("1"))
        Assert.Equal("not encrypted", PublicFunctions.DecryptXl("not encrypted"))
        Assert.Equal("", PublicFunctions.DecryptXl(DBNull.Value))
    End Sub

    <Fact>
    Public Sub ToIntAndToDoubleFallBackOnUnreadableValues()
        Assert.Equal(12, PublicFunctions.ToInt("12", 0))
        Assert.Equal(7, PublicFunctions.ToInt(7L, 0))
        For Each bad In New Object() {Nothing, DBNull.Value, "", "abc"}
            Assert.Equal(-1, PublicFunctions.ToInt(bad, -1))
            Assert.Equal(2.5, PublicFunctions.ToDouble(bad, 2.5))
        Next
        Assert.Equal(3.25, PublicFunctions.ToDouble("3.25", 0))
    End Sub

    <Fact>
    Public Sub SelectbyReadsTheStatusOfTheSettingRow()
        Dim t As New DataTable()
        t.Columns.Add("ID", GetType(Integer))
        t.Columns.Add("Status", GetType(Object))
        t.Rows.Add(6, "Receipt printer")
        t.Rows.Add(14, True)
        t.Rows.Add(16, DBNull.Value)
        Assert.Equal("Receipt printer", PublicFunctions.Selectby(t, 6))
        Assert.Equal(True, PublicFunctions.Selectby(t, ProgramSettings.AutoHold))
        Assert.Null(PublicFunctions.Selectby(t, 16))
        Assert.Null(PublicFunctions.Selectby(t, 99))
    End Sub
End Class

' The add/edit/delete tool bar that CrudBar puts on the data screens: under Mono too it takes over
' the screen's own Add click, so Add opens the Save/Cancel bar and Save runs the screen's add.
Public Class CrudBarTests

    <Fact>
    Public Sub AddOpensTheSaveBarAndSaveRunsTheScreensAdd()
        Using form As New System.Windows.Forms.Form(), strip As New System.Windows.Forms.ToolStrip()
            Dim add As New System.Windows.Forms.ToolStripButton("Add"), edit As New System.Windows.Forms.ToolStripButton("Edit")
            Dim delete As New System.Windows.Forms.ToolStripButton("Delete"), refresh As New System.Windows.Forms.ToolStripButton("Refresh")
            strip.Items.AddRange({add, edit, delete, refresh})
            form.Controls.Add(strip)
            Dim added = 0
            AddHandler add.Click, Sub() added += 1
            CrudBar.Bind(form, add, edit, delete, refresh, Function() False)
            Dim save = strip.Items("btn_CrudSave")
            Assert.NotNull(save)
            Assert.False(save.Available)
            add.PerformClick()
            Assert.Equal(0, added)
            Assert.True(save.Available)
            save.PerformClick()
            Assert.Equal(1, added)
        End Using
    End Sub
End Class

' The field-card layout of the small data screens reads each control's own visible flag (also
' before the form is shown), under Mono as on .NET.
Public Class FieldLayoutsTests

    <Fact>
    Public Sub ArrangeFindsTheVisibleFieldsOfAFormNotYetShown()
        Using form As New System.Windows.Forms.Form(), box As New System.Windows.Forms.Panel()
            Dim shown As New System.Windows.Forms.TextBox(), hidden As New System.Windows.Forms.TextBox() With {.Visible = False}
            box.Controls.AddRange({New System.Windows.Forms.Label() With {.Text = "Name"}, shown, hidden})
            form.Controls.Add(box)
            Assert.True(FieldLayouts.Arrange(box))
            Assert.False(FieldLayouts.Arrange(New System.Windows.Forms.Panel()))
        End Using
    End Sub
End Class
