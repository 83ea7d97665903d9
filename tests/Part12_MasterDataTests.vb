Imports System.Data.SqlClient
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' Part 2 of the schema: items, groups, units, taxes, currencies, customers and suppliers, through
' the DA_* classes their screens call, on one migrated database for the class.
<Collection("Database")>
Public Class Part12_MasterDataTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        If _cs Is Nothing Then
            _cs = sql.UseNewDatabase("Part12Master")
            Dim r = DatabaseUpgrader.Run(_cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
            Assert.True(r.Success, r.Message)
        Else
            GeneralApp.Connection.UseManualConnection = False
            GeneralApp.Connection.AddToMySettings(_cs)
        End If
        GeneralApp.LookupCache.Clear()
    End Sub

    Private Shared Function Scalar(sql As String, ParamArray args() As Object) As Object
        Using con As New SqlConnection(_cs), cmd As New SqlCommand(sql, con)
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, args(i))
            Next
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub MigrationsMakeTheMasterTablesWithTheirStartingRows()
        For Each t In {"Tbl_GroupItems", "Tbl_Units", "Tbl_Tax", "Tbl_Coins", "Tbl_PaymentType", "Tbl_Customers", "Tbl_CustomersGroups", "Tbl_Suppliers", "Tbl_SuppliersGroup"}
            Assert.Equal(1, CInt(Scalar("SELECT CASE WHEN COUNT(*) > 0 THEN 1 ELSE 0 END FROM dbo." & t)))
        Next
        For Each t In {"Tbl_RelatedUnits", "Tbl_ProductFlavor", "Tbl_ProductAlternatives", "Tbl_MultiStore", "Tbl_OptionsGroup", "Tbl_OptionsGroupDetail", "Tbl_ScaleSettings"}
            Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM dbo." & t)))
        Next
    End Sub
End Class
