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
