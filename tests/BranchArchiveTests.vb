Imports System.Data.SqlClient
Imports System.IO
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' Branches beyond the first: a second branch created and provisioned as Frm_Branches saves it,
' deleted with its archive as BranchArchiveUi does (DA_Branches.PurgePreview / Purge), listed,
' exported, restored and deleted as Frm_Archived does.
<Collection("Database")>
Public Class BranchArchiveTests
    ''' <summary>
    ''' Connection string for the migrated database; the constructor passes it to
    ''' UseMigratedDatabase, and every Scalar, Exec and Count call here runs against it.
    ''' </summary>
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        ' The seeded product with barcode 3001 is what NewBranch's invoice line refers to, and
        ' what the XML round trip later reads back.
        sql.UseMigratedDatabase("BranchArchive", _cs,
            Sub()
                Exec("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductsGroup, SellPrice, Cost, Qty) VALUES (N'3001', N'Milk', 1, 2, 1, 50)")
            End Sub)
        GeneralApp.LookupCache.Clear()
    End Sub

    Private Shared Function Scalar(sql As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sql, args)
    End Function

    Private Shared Sub Exec(sql As String, ParamArray args() As Object)
        ' Statements with no result take the same path as Scalar; the returned value is dropped.
        Scalar(sql, args)
    End Sub

    ' Frm_Branches' save of a new branch: the branch, then its store, point and distribution.
    Private Shared Function NewBranch(name As String) As Integer
        Dim id = New DA_Branches().Insert(New BR_Branches With {.ArName = name, .CompanyID = 1, .Phone1 = "0790000000", .Phone2 = "",
            .Fax = "", .Address1 = "Irbid", .Notes = "", .IsMaster = False, .ServerName = "", .DBName = "", .DBPassword = ""})
        Assert.True(id > 0)
        ' Provision creates the new branch's locations; the first row of its result carries the
        ' new StoreID and PointID, which the sale below is booked against.
        Dim made = New DA_Branches().Provision(id)
        Assert.True(CInt(made.Rows(0)("StoreID")) > 0 AndAlso CInt(made.Rows(0)("PointID")) > 0)
        ' a sale of the new branch with one line
        Exec("INSERT INTO dbo.Tbl_MasterInvoice (InvoiceID, InvoiceDate, InvoiceTime, UserID, PointNo, BranchID, StoreID, CustomerID, TotalValue, Recycle) " &
             "VALUES ((SELECT ISNULL(MAX(InvoiceID), 0) + 1 FROM dbo.Tbl_MasterInvoice), GETDATE(), GETDATE(), 1, @p1, @p0, @p2, 1, 4, 0)", id, made.Rows(0)("PointID"), made.Rows(0)("StoreID"))
        ' The line's SInvoiceID is the branch's highest InvoiceID, which is the invoice just
        ' inserted: if the table's maximum was 7, the master row became 8 and this line links to
        ' 8.
        Exec("INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SBranchID, ProductBarcode, Qty, Price, Total) " &
             "VALUES ((SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterInvoice WHERE BranchID = @p0), @p0, N'3001', 2, 2, 4)", id)
        Return id
    End Function

    Private Shared Function Count(table As String, where As String, ParamArray args() As Object) As Integer
        ' Only the values travel as parameters; the table name and condition are concatenated into
        ' the SQL text.
        Return CInt(Scalar("SELECT COUNT(*) FROM dbo." & table & " WHERE " & where, args))
    End Function

    <Fact>
    Public Sub BranchIsArchivedOnDeleteExportedRestoredAndItsArchiveDeleted()
        Dim b = NewBranch("Irbid")
        ' The preview returns counts per item, keyed by their Arabic labels, in its first table
        ' and the number of transfers shared with other branches in its second; here one sale and
        ' one line, none shared.
        Dim preview = DA_Branches.PurgePreview(b, 1)
        Dim items = preview.Tables(0).Rows.Cast(Of DataRow).ToDictionary(Function(r) CStr(r("Item")), Function(r) CInt(r("Cnt")))
        Assert.Equal(1, items("فواتير المبيعات"))
        Assert.Equal(1, items("أسطر فواتير المبيعات"))
        Assert.Equal(0, CInt(preview.Tables(1).Rows(0)("CrossTransfers")))

        ' Arguments as these tests use them: the branch, the user, whether to keep an archive
        ' (False leaves ArchiveId null), the confirming name, consent to shared transfers, and the
        ' session branch, which must differ from the one purged.
        Dim res = DA_Branches.Purge(b, 1, True, "Irbid", False, 1)
        Dim archiveId = CInt(res.Rows(0)("ArchiveId"))
        Assert.True(CInt(res.Rows(0)("RowsTotal")) >= 5)
        Assert.Equal(0, Count("Tbl_Branches", "ID = @p0", b))
        Assert.Equal(0, Count("Tbl_MasterInvoice", "BranchID = @p0", b))
        Assert.Equal(0, Count("Tbl_Stores", "BranchID = @p0", b))
        Dim listed = DA_Branches.BranchArchives().Select("ArchiveId = " & archiveId)
        Assert.Equal("Irbid", CStr(listed(0)("BranchName")))

        Dim contents = DA_Branches.ArchiveContents(archiveId)
        Dim file = Path.Combine(Path.GetTempPath(), "archive-" & archiveId & ".xml")
        ' The schema is written too, so ReadXml rebuilds the table names and column values for the
        ' checks below.
        contents.WriteXml(file, XmlWriteMode.WriteSchema)
        Dim back As New DataSet()
        back.ReadXml(file)
        Assert.Equal(1, back.Tables("Tbl_MasterInvoice").Rows.Count)
        Assert.Equal("3001", CStr(back.Tables("Tbl_DetailsInvoice").Rows(0)("ProductBarcode")))

        ' Every archived row comes back, the branch keeps its old ID, and the archive stays listed
        ' with RestoredAt set.
        Dim restored = DA_Branches.RestoreArchive(archiveId, 1)
        Assert.Equal(CInt(res.Rows(0)("RowsTotal")), CInt(restored.Rows(0)("RowsRestored")))
        Assert.Equal("Irbid", CStr(Scalar("SELECT ArName FROM dbo.Tbl_Branches WHERE ID = @p0", b)))
        Assert.Equal(1, Count("Tbl_DetailsInvoice", "SInvoiceID IN (SELECT InvoiceID FROM dbo.Tbl_MasterInvoice WHERE BranchID = @p0)", b))
        Assert.False(IsDBNull(DA_Branches.BranchArchives().Select("ArchiveId = " & archiveId)(0)("RestoredAt")))

        ' A second purge makes a fresh archive; deleting it needs the branch's own name, and a
        ' wrong one raises an error whose message names the name.
        Dim again = DA_Branches.Purge(b, 1, True, "Irbid", False, 1)
        Dim second = CInt(again.Rows(0)("ArchiveId"))
        Dim wrong = Assert.Throws(Of SqlException)(Sub() DA_Branches.DeleteArchive(second, 1, "Other"))
        Assert.Contains("الاسم", wrong.Message)
        Dim gone = DA_Branches.DeleteArchive(second, 1, "Irbid")
        Assert.True(CInt(gone.Rows(0)("RowsDeleted")) >= 5)
        Assert.Empty(DA_Branches.BranchArchives().Select("ArchiveId = " & second))
        Assert.Equal(0, Count("Arc_Tbl_MasterInvoice", "Arc_ArchiveId = @p0", second))
    End Sub

    <Fact>
    Public Sub PurgeRefusesTheSessionBranchAWrongNameAndSharedTransfersWithoutConsent()
        Dim b = NewBranch("Zarqa")
        ' Purging the session's own branch is refused, as is a confirming name that only partly
        ' matches.
        Assert.Contains("الجلسة", Assert.Throws(Of SqlException)(Sub() DA_Branches.Purge(b, 1, False, "Zarqa", False, b)).Message)
        Assert.Contains("الاسم", Assert.Throws(Of SqlException)(Sub() DA_Branches.Purge(b, 1, False, "Zarq", False, 1)).Message)
        ' A transfer from branch 1 to the new branch, counted as shared, blocks the purge until
        ' consent is given.
        Exec("INSERT INTO dbo.Tbl_StockDocs (DocType, Status, StoreID, ToStoreID, BranchID, ToBranchID, TransferState) VALUES (2, 2, 1, 1, 1, @p0, 2)", b)
        Assert.Equal(1, CInt(DA_Branches.PurgePreview(b, 1).Tables(1).Rows(0)("CrossTransfers")))
        Assert.Throws(Of SqlException)(Sub() DA_Branches.Purge(b, 1, False, "Zarqa", False, 1))
        Dim res = DA_Branches.Purge(b, 1, False, "Zarqa", True, 1)
        Assert.True(IsDBNull(res.Rows(0)("ArchiveId")))
        Assert.Equal(0, Count("Tbl_Branches", "ID = @p0", b))
        ' With consent the branch is removed without an archive, while the shared transfer row
        ' stays.
        Assert.Equal(1, Count("Tbl_StockDocs", "ToBranchID = @p0", b))
    End Sub

    <Fact>
    Public Sub StoreOrPointIsArchivedAloneButNotTheLastOfItsBranch()
        ' The provisioned store is the branch's only one, so archiving it fails until a second
        ' store exists; passing True afterwards takes it off the Archived list.
        Dim b = NewBranch("Aqaba")
        Dim store = CInt(Scalar("SELECT ID FROM dbo.Tbl_Stores WHERE BranchID = @p0", b))
        Assert.Throws(Of SqlException)(Sub() DA_Branches.ArchiveLocation("Store", store, 1, False))
        Exec("INSERT INTO dbo.Tbl_Stores (BranchID, ArName, EnName) VALUES (@p0, N'Aqaba 2', N'Aqaba 2')", b)
        DA_Branches.ArchiveLocation("Store", store, 1, False)
        Assert.Contains(store, DA_Branches.Archived().Select("Kind = 'Store'").Select(Function(r) CInt(r("ID"))))
        DA_Branches.ArchiveLocation("Store", store, 1, True)
        Assert.Empty(DA_Branches.Archived().Select("Kind = 'Store' AND ID = " & store))
    End Sub
End Class
