Imports System.Data.SqlClient
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' Through the program's own classes: held sales, restaurant tables and the
' kitchen ticket, delivery dispatch, and the salon.
<Collection("Database")>
Public Class HoldSalonTests
    Private ReadOnly _sql As SqlStandIn
    ''' <summary>
    ''' Shared across instances, so every test in the class works on the one database the first
    ''' constructor creates; tables, holds and bookings left by one test are still there for the
    ''' next.
    ''' </summary>
    Private Shared _cs As String

    ''' <summary>
    ''' The first instance creates the database, applies the embedded migrations and seeds the
    ''' products and active users. Every later instance only points the program's connection
    ''' settings at the existing connection string.
    ''' </summary>
    Public Sub New(sql As SqlStandIn)
        _sql = sql
        If _cs Is Nothing Then
            _cs = sql.UseNewDatabase("HoldSalon")
            Dim r = DatabaseUpgrader.Run(_cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
            ' Passing r.Message makes a failed migration report its reason rather than a bare
            ' false.
            Assert.True(r.Success, r.Message)
            ' 1001 and 1002 are the café lines used by holds and the kitchen. 2001 and 2002 are
            ' salon services whose WarnPeriods (30 and 15) are read back as a service period in
            ' the appointment test.
            Exec("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, SellPrice, Cost, WarnPeriods) VALUES " &
                 "(N'1001', N'شاي', N'Tea', 1.5, 0.5, 0), (N'1002', N'كعك', N'Cake', 2, 1, 0), " &
                 "(N'2001', N'قص شعر', N'Haircut', 5, 0, 30), (N'2002', N'حلاقة ذقن', N'Shave', 3, 0, 15); " &
                 "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
        Else
            GeneralApp.Connection.AddToMySettings(_cs)
        End If
    End Sub

    ''' <summary>
    ''' Runs one statement against the shared database and returns its first value.
    ''' </summary>
    Private Function Exec(sql As String) As Object
        Return SqlStandIn.Scalar(_cs, sql)
    End Function

    ''' <summary>
    ''' Inserts one held line with no tax, discount or offer, and stores Total as qty times price.
    ''' For example, qty 2 at 1.5 stores 3.
    ''' </summary>
    Private Shared Sub AddLine(holdId As String, barcode As String, qty As Double, price As Double, index As Integer)
        Dim da As New DA_DetailsHold
        da.Insert(New BR_DetailsHold With {.SInvoiceID = holdId, .SPrintNo = 0, .SBranchID = 1, .ProductBarcode = barcode,
            .Price = price, .Qty = qty, .ProductCost = 0, .DiscountPer = 0, .TaxPer = 0, .TaxValue = 0, .serial = 0,
            .PtoductsDesc = "", .ServicePer = 0, .GroupID = 1, .SellPrice = price, .IndexRow = index, .OfferQty = 0,
            .OfferPrice = 0, .Total = qty * price, .Cost = 0, .ReurnQty = 0, .DisVal = 0})
    End Sub

    ''' <summary>
    ''' Reads a hold's lines back through the program's own query, so they come in the shape the
    ''' sales grid binds to.
    ''' </summary>
    Private Shared Function Lines(holdId As String) As DataTable
        Return New DA_DetailsHold()._GetDetails(New BR_DetailsHold With {.SInvoiceID = holdId})
    End Function

    ''' <summary>
    ''' Requires the action to fail with a SqlException and returns its error number. The tests use
    ''' it to check the numbered errors the database raises, such as 53001 or 54003.
    ''' </summary>
    Private Shared Function SqlNumber(a As Action) As Integer
        Return Assert.Throws(Of SqlException)(a).Number
    End Function

    ' What Frm_HoldInvoice does: park, name, list, recall the lines, discard.
    <Fact>
    Public Sub RetailHoldIsNamedListedRecalledAndDeleted()
        Dim first = DA_HoldTables.CreateHold(1, 1, 1, 0)
        AddLine(first, "1001", 2, 1.5, 1)
        AddLine(first, "1002", 1, 2, 2)
        ' The total comes from the stored lines: 2 × 1.5 + 1 × 2 = 5, which is what the Held list
        ' reports below.
        DA_HoldTables.SetTotalFromLines(first, False)
        DA_HoldTables.SaveInfo(first, "Ahmad", "no sugar")
        Dim second = DA_HoldTables.CreateHold(1, 1, 1, 2)
        AddLine(second, "1002", 1, 2, 1)
        Assert.NotEqual(first, second)

        Dim held = DA_HoldTables.Held().Select("ID = '" & first & "'")(0)
        Assert.Equal("Ahmad", held("Title"))
        Assert.Equal(2, CInt(held("ItemsCount")))
        Assert.Equal(5.0, CDbl(held("Total")))
        ' Recalled lines come back in the sales grid's shape, as lines of a sale not yet saved.
        Dim recalled = Lines(first)
        ' Lines come back with their Arabic item names in the order of their index.
        Assert.Equal({"شاي", "كعك"}, recalled.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ItemName"))))
        Assert.Equal(-1, CInt(recalled.Rows(0)("SInvoiceID")))
        ' Parked carts are not restaurant tables.
        Assert.Empty(DA_HoldTables.List().Select("ID = '" & first & "'"))

        ' Discarding removes the hold from the Held list and also deletes its lines.
        DA_HoldTables.Discard(second)
        Assert.Empty(DA_HoldTables.Held().Select("ID = '" & second & "'"))
        Assert.Equal(0, Lines(second).Rows.Count)
    End Sub

    ' Tables are defined, a free one takes a cart, a busy one can't be renamed or deleted.
    <Fact>
    Public Sub FreeAndBusyTables()
        ' A table is a hold row with a fixed ID. Adding a second table with an ID already in use
        ' fails with 53001.
        DA_HoldTables.Add("T-A")
        DA_HoldTables.Add("T-B")
        Assert.Equal(53001, SqlNumber(Sub() DA_HoldTables.Add("T-A")))
        DA_HoldTables.Rename("T-B", "T-C")
        ' Table pictures: one of its own, replaced, then one shared picture for all.
        DA_HoldTables.SetImage("T-C", {1, 2})
        ' A second picture for the same table replaces the first, so only {3} remains.
        DA_HoldTables.SetImage("T-C", {3})
        Assert.Equal({CByte(3)}, DA_HoldTables.Images()("T-C"))
        ' A shared picture takes the place of the per-table ones, leaving SharedImageKey as the
        ' only key.
        DA_HoldTables.SetSharedImage({7})
        Assert.Equal({DA_HoldTables.SharedImageKey}, DA_HoldTables.Images().Keys.ToArray())
        Dim da As New DA_HoldInvoice
        Assert.False(DA_HoldTables.IsBusy("T-A"))
        ' A line on the table plus an update with HoldStatus True makes it busy. 4.5 is 3 × 1.5,
        ' and the update also stamps a StartDate.
        AddLine("T-A", "1001", 3, 1.5, 1)
        da.Update(New BR_HoldInvoice With {.ID = "T-A", .HoldStatus = True, .Total = 4.5, .StoreID = 1, .CustomerID = 1})
        Assert.True(DA_HoldTables.IsBusy("T-A"))
        Dim row = da.SelectByID(New BR_HoldInvoice With {.ID = "T-A"}).Rows(0)
        Assert.Equal(4.5, CDbl(row("Total")))
        Assert.False(IsDBNull(row("StartDate")))
        Assert.Contains("T-A", da.SelectByStatus(True).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID"))))
        Assert.Contains("T-C", da.SelectByStatus(False).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID"))))
        ' A busy table can be neither deleted nor renamed; both attempts fail with 53002.
        Assert.Equal(53002, SqlNumber(Sub() DA_HoldTables.Delete("T-A")))
        Assert.Equal(53002, SqlNumber(Sub() DA_HoldTables.Rename("T-A", "T-Z")))
        ' System settings rename numbered free tables to the new prefix; named and busy ones stay.
        DA_HoldTables.Add("tmp")
        ' The new table is renamed to "Table" plus its own No, so it looks like a numbered table.
        ' The returned count of 1 means the prefix change touches that table alone, and T-A, which
        ' is busy, keeps its ID.
        Dim no = CInt(da.SelectAll().Select("ID = 'tmp'")(0)("No"))
        DA_HoldTables.Rename("tmp", "Table " & no)
        Assert.Equal(1, New DA_ProgramSettings().UpdateHold("Salle"))
        Assert.Single(da.SelectAll().Select("ID = 'Salle " & no & "'"))
        Assert.Single(da.SelectAll().Select("ID = 'T-A'"))
        ' Recalled and paid: the table is free again and can go.
        DA_HoldTables.Discard("T-A")
        Assert.False(DA_HoldTables.IsBusy("T-A"))
        DA_HoldTables.Delete("T-A")
        Assert.Empty(DA_HoldTables.List().Select("ID = 'T-A'"))
    End Sub

    ' The kitchen gets the whole order first, then only new and changed lines; a move
    ' carries the sent quantities to the other table.
    <Fact>
    Public Sub KitchenTicketHoldsOnlyTheChangesAndFollowsAMove()
        DA_HoldTables.Add("K-1")
        DA_HoldTables.Add("K-2")
        AddLine("K-1", "1001", 2, 1.5, 1)
        AddLine("K-1", "1002", 1, 2, 2)
        ' True sends the whole order, so both lines are recorded as sent.
        KitchenTicket.AfterHold("K-1", True)
        Assert.Equal(2, DA_HoldTables.KitchenSent("K-1").Rows.Count)

        ' Replacing the lines with tea × 3 stands for an edited order. Tea goes from 2 to 3 and
        ' cake is dropped to 0, giving two changes.
        Call New DA_DetailsHold().Delete(New BR_DetailsHold With {.SInvoiceID = "K-1"})
        AddLine("K-1", "1001", 3, 1.5, 1)
        Dim changes = KitchenTicket.Diff(DA_HoldTables.KitchenSent("K-1"), DA_HoldTables.KitchenCurrent("K-1"))
        Assert.Equal(2, changes.Count)
        Dim tea = changes.Single(Function(l) l.Barcode = "1001")
        Assert.Equal({2.0, 3.0}, {tea.OldQty, tea.NewQty})
        Assert.Equal(0.0, changes.Single(Function(l) l.Barcode = "1002").NewQty)
        ' False sends only the changes and updates the sent quantities. The kitchen log then has
        ' NEW as its first entry and DELTA as its last, and the hold total becomes 3 × 1.5 = 4.5.
        KitchenTicket.AfterHold("K-1", False)
        Assert.Equal(3.0, CDbl(DA_HoldTables.KitchenSent("K-1").Rows(0)("Qty")))
        Assert.Equal("NEW", CStr(Exec("SELECT Kind FROM dbo.Tbl_KitchenLog WHERE HoldID = N'K-1' AND ID = (SELECT MIN(ID) FROM dbo.Tbl_KitchenLog WHERE HoldID = N'K-1')")))
        Assert.Equal("DELTA", CStr(Exec("SELECT Kind FROM dbo.Tbl_KitchenLog WHERE HoldID = N'K-1' AND ID = (SELECT MAX(ID) FROM dbo.Tbl_KitchenLog WHERE HoldID = N'K-1')")))
        Assert.Equal(4.5, CDbl(Exec("SELECT Total FROM dbo.Tbl_HoldInvoice WHERE ID = N'K-1'")))

        ' Split: one tea moves to K-2.
        KitchenTicket.AfterMove("K-1", "K-2", New List(Of KitchenTicket.Line) From {
            New KitchenTicket.Line With {.Barcode = "1001", .Name = "شاي", .GroupID = 1, .NewQty = 1}}, False)
        ' Moving one tea lowers K-1's sent quantity from 3 to 2 and gives K-2 a sent quantity of
        ' 1.
        Assert.Equal(2.0, CDbl(DA_HoldTables.KitchenSent("K-1").Rows(0)("Qty")))
        Assert.Equal(1.0, CDbl(DA_HoldTables.KitchenSent("K-2").Rows(0)("Qty")))
    End Sub

    ' A delivery sale waits, goes out with a driver on shift, and comes back delivered.
    <Fact>
    Public Sub DeliveryOrdersGoOutWithADriverAndComeBack()
        ' Both orders start at dispatch status 0 (waiting), as the count of 2 below confirms.
        Dim d As New ClsDelivery
        d.InsertDriverDispatch("501", "Street 1", "0791", Now, "10:00", 0, 0, "", 7.5, 1, "Cash")
        d.InsertDriverDispatch("502", "Street 2", "0792", Now, "10:05", 0, 0, "", 3, 1, "Cash")
        Exec("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, UserGroup, IsActive, UserLanguage, UserType) VALUES (N'NightDriver', N'', N'Night Driver', 1, 1, 1, 1)")
        Dim driver = d.GetDrivers().Rows(0)
        ' Putting the first listed driver on shift with status 1 makes them the single available
        ' driver.
        d.InsertDriversAvailable(CInt(driver("ID")), CStr(driver("DriverName")), 1)
        Assert.Equal(1, d.Get_DriversByStatus(1).Rows.Count)
        Assert.Equal(2, d.Get_DispatchDriversByStatus(0).Rows.Count)

        For Each o In {"501", "502"}
            ' Status 1 sends each order out with the driver. Setting the driver to 2 removes them
            ' from the available list, and the out list groups both orders on one row with
            ' OrderCount 2.
            d.UpdateDriverDispatch(o, Now.ToString(), 1, CInt(driver("ID")), CStr(driver("DriverName")))
        Next
        d.UpdateDriversAvailable(CInt(driver("ID")), 2)
        Dim out = d.Get_DispatchDriversByStatus(1)
        Assert.Equal(2, CInt(out.Rows(0)("OrderCount")))
        Assert.Empty(d.Get_DriversByStatus(1).Rows)
        Assert.Equal(2, d.Get_DispatchOutDriversByDriverID(CInt(driver("ID"))).Rows.Count)

        ' Frm_OutDispatch: 501 delivered, 502 back to waiting; the driver is free again.
        d.UpdateDriverDispatch("501", Now.ToString(), 2, CInt(driver("ID")), CStr(driver("DriverName")))
        ' 502 goes back to status 0 (waiting) while 501, at status 2, stays delivered. Setting the
        ' driver back to 1 makes them available again.
        d.UpdateDriverDispatch("502", Now.ToString(), 0, CInt(driver("ID")), CStr(driver("DriverName")))
        d.UpdateDriversAvailable(CInt(driver("ID")), 1)
        Assert.Equal({"502"}, d.Get_DispatchDriversByStatus(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("OrderNo"))))
        Assert.Equal(0, d.Get_DispatchOutDriversByDriverIDandStatus(CInt(driver("ID")), 1))
        Assert.Equal(1, d.Get_DriversByStatus(1).Rows.Count)
        Assert.True(CInt(d.Get_Minuets(502).Rows(0)("Total_mins")) >= 0)
    End Sub

    ''' <summary>
    ''' Lists the free slot labels for a day, given an appointment length in minutes.
    ''' </summary>
    Private Shared Function Slots(day As Date, minutes As Double) As String()
        Return New DA_Appointment().SelectAvalableTime(New BR_Appointment With {.AppointmentDate = day, .TotalAppointmentMinute = minutes}).
            Rows.Cast(Of DataRow).Select(Function(r) CStr(r("AvailableTime"))).ToArray()
    End Function

    ''' <summary>
    ''' Books a 45-minute appointment at status 2 for customer 1 and returns the new appointment ID.
    ''' </summary>
    Private Shared Function Book(day As Date, barber As Integer, slot As Integer, fromTime As String, toTime As String) As Integer
        Return New DA_Appointment().Insert(New BR_Appointment With {.AppointmentDate = day, .barberID = barber, .AvalableTimeID = slot,
            .CustomerID = 1, .TheStatus = 2, .FromTime = fromTime, .ToTime = toTime, .TotalAppointmentMinute = 45})
    End Function

    ' Working hours give the free slots; a booking takes its slot, overlaps are refused,
    ' cancelling frees the slot again.
    <Fact>
    Public Sub AppointmentSlotsAndOverlappingBookings()
        Dim settings As New DA_AppointmentSettings
        ' Working hours of 09:00 to 11:15 make 135 minutes, which is exactly three 45-minute
        ' slots. Hours that end before they start are refused with 54001, and nothing is stored.
        settings.Insert(New BR_AppointmentSettings With {.FromTime = "09:00:00", .ToTime = "11:15:00", .IsActive = True})
        Assert.Equal(54001, SqlNumber(Sub() settings.Insert(New BR_AppointmentSettings With {.FromTime = "12:00", .ToTime = "10:00", .IsActive = True})))
        Assert.Single(settings.SelectAll().Rows)

        ' A day three days ahead keeps every slot in the future.
        Dim day = Date.Today.AddDays(3)
        Assert.Equal({"09:00 AM - 09:45 AM", "09:45 AM - 10:30 AM", "10:30 AM - 11:15 AM"}, Slots(day, 45))
        Dim id = Book(day, 1, 585, "09:45:00", "10:30:00")
        Assert.Equal({"09:00 AM - 09:45 AM", "10:30 AM - 11:15 AM"}, Slots(day, 45))
        ' 10:00 to 10:45 overlaps the booked 09:45 to 10:30, so the insert fails with 54003. A
        ' booking with customer -1 fails with 54002.
        Assert.Equal(54003, SqlNumber(Sub() Book(day, 1, 600, "10:00:00", "10:45:00")))
        Assert.Equal(54002, SqlNumber(Sub() Call New DA_Appointment().Insert(New BR_Appointment With {
            .AppointmentDate = day, .barberID = 1, .AvalableTimeID = 540, .CustomerID = -1, .FromTime = "09:00:00", .ToTime = "09:45:00"})))

        ' With ID 0 the tree lists the day's bookings, here only the one just made.
        Dim tree = New DA_Appointment().FillTreeview(New BR_Appointment With {.AppointmentDate = day, .ID = 0})
        Assert.Equal(1, tree.Rows.Count)
        Assert.Equal("09:45 AM - 10:30 AM", CStr(tree.Select("ID = " & id)(0)("AvailableTimewithoutItems")))
        ' Cancelling with status 3 shows the booking in red and returns its slot to the free list.
        Call New DA_Appointment().Cancel(New BR_Appointment With {.ID = id, .TheStatus = 3})
        Assert.Equal("Red", CStr(New DA_Appointment().FillTreeview(New BR_Appointment With {.AppointmentDate = day, .ID = id}).Rows(0)("Color")))
        Assert.Contains("09:45 AM - 10:30 AM", Slots(day, 45))
        Assert.Equal(30.0, CDbl(New DA_Appointment().GetPeriodByProductBarcode(New BR_Appointment With {.ProductBarcode = "2001"}).Rows(0)("WarnPeriods")))
    End Sub

    ' Steps of a service in their order; a step needs a name; the barber history.
    <Fact>
    Public Sub StandardOperationsAndBarberHistory()
        Dim haircut = CInt(Exec("SELECT ID FROM dbo.Tbl_Products WHERE ProductBarcode = N'2001'"))
        Dim ops As New DA_DefStandardOperations
        ' The steps are inserted out of order, Rinse as 2 and Wash as 1, and are read back by that
        ' order as Wash, Rinse. A blank name is refused with 54004.
        For Each s In {("Rinse", 2), ("Wash", 1)}
            ops.Insert(New BR_DefStandardOperations With {.ArDescription = s.Item1, .EnDescription = s.Item1, .Ordered = s.Item2,
                .IsActive = True, .ServiceID = haircut, .LocationText = 0, .Location = 0, .Width = 100, .hight = 100, .VideoPath = ""})
        Next
        Assert.Equal(54004, SqlNumber(Sub() ops.Insert(New BR_DefStandardOperations With {.ArDescription = " ", .ServiceID = haircut})))
        ' StrProducts is a comma-separated list of service IDs. Each returned step also carries
        ' its service's name.
        Dim steps = ops.SelectByStrProducts(New BR_DefStandardOperations With {.StrProducts = "99," & haircut})
        Assert.Equal({"Wash", "Rinse"}, steps.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ArDescription"))))
        Assert.Equal("قص شعر", CStr(steps.Rows(0)("ProductNameAr")))

        ' The sales screen sends the invoice and the chair only; the barber and times come from the chair.
        DA_HoldTables.Add("Chair 1")
        Dim hold As New DA_HoldInvoice
        ' The chair's start is 25 minutes before its end, which the history later shows as "25
        ' min".
        hold.UpdateStandardOperation(New BR_HoldInvoice With {.ID = "Chair 1", .UserID = 1, .StartDate = Now.AddMinutes(-25)})
        hold.UpdateStandardOperationEndDate(New BR_HoldInvoice With {.ID = "Chair 1", .EndDate = Now})
        Dim da As New DA_DetailsInvoice
        ' Insert_BarberHistory runs on the shared DA_MasterInvoice connection and transaction. The
        ' test therefore opens, begins and commits them itself, as a saved sale would around it.
        DA_MasterInvoice.Con = New SqlConnection(_cs)
        DA_MasterInvoice.Con.Open()
        DA_MasterInvoice.tra = DA_MasterInvoice.Con.BeginTransaction()
        Assert.Equal(1, da.Insert_BarberHistory(New BR_BarberHistory With {.InvoiceID = 9, .HoldID = "Chair 1"}))
        DA_MasterInvoice.tra.Commit()
        DA_MasterInvoice.Con.Close()
        ' The history found by date range shows the chair's time and its user's name. Searching
        ' for Chair 2, which has no history, returns no rows.
        Dim found = da.SearchBarberHistory(New BR_BarberHistory With {.InvoiceID = 0, .HoldID = "-1", .FDate = Now.AddMinutes(-25), .TDate = Today, .UserID = -1})
        Assert.Equal("25 min", CStr(found.Tables(0).Rows(0)("TimeDifference")))
        Assert.Equal("المدير", CStr(found.Tables(0).Rows(0)("UserName")))
        Assert.Equal(1, found.Tables(1).Rows.Count)
        Assert.Empty(da.SearchBarberHistory(New BR_BarberHistory With {.InvoiceID = 0, .HoldID = "Chair 2", .FDate = Today, .TDate = Today, .UserID = -1}).Tables(0).Rows)
    End Sub
End Class
