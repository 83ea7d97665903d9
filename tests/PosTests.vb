Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' Held tables, the barber hold, the dispatch reminder, F1 on the
' POS and typing in the POS customer box, through the program's own classes against the
' SQL Server stand-in.
<Collection("Database")>
Public Class PosTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("Pos", _cs,
            Sub()
                Scalar("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductNameEn, SellPrice, Cost, WarnPeriods) VALUES " &
                       "(N'2701', N'شاي', N'Tea', 2, 1, 0), (N'2702', N'قهوة', N'Coffee', 3, 1, 0); " &
                       "UPDATE dbo.Tbl_Gen_Users SET IsActive = 1")
            End Sub)
    End Sub

    ' A recalled table, a line removed with the cross, parked again: the hold keeps only the
    ' other line and its total, and the kitchen gets a DELTA cancelling the removed one.
    <Fact>
    Public Sub LineRemovedFromARecalledTableStaysRemovedAndTheKitchenGetsItsCancel()
        DA_HoldTables.Add("Terrace")
        AddLine("Terrace", "2701", 1, 2, 1)
        AddLine("Terrace", "2702", 1, 3, 2)
        KitchenTicket.AfterHold("Terrace", True)
        Frm_Login.ID = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        Dim gridRows As Integer = -1
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS()
                    Dim h = frm.Handle
                    frm.ScreenPermissions()
                    Dim grid = DirectCast(Ctl(frm, "gv_data"), DataGridView)
                    ' Recalled as Btn_HoldInvoice_Click binds it; the cross is column 0 of the coffee line.
                    Dim recalled = New DA_DetailsHold()._GetDetails(New BR_DetailsHold With {.SInvoiceID = "Terrace"})
                    grid.DataSource = recalled
                    Dim coffee = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("Col_Barcode").Value) = "2702").Index
                    Invoke(frm, "gv_data_CellClick", grid, New DataGridViewCellEventArgs(0, coffee))
                    gridRows = grid.Rows.Count
                    ' F3 on the recalled table: the bound table is written back and the kitchen told.
                    recalled.AcceptChanges()
                    frm.UpdateHoldDetails("Terrace", recalled)
                    KitchenTicket.AfterHold("Terrace", False)
                End Using
            End Sub)
        Assert.Equal(1, gridRows)
        Assert.Equal("1:2701", Scalar("SELECT CAST(COUNT(*) AS nvarchar(10)) + N':' + MIN(ProductBarcode) FROM dbo.Tbl_DetailsHold WHERE SInvoiceID = N'Terrace'"))
        Assert.Equal(2.0, CDbl(Scalar("SELECT Total FROM dbo.Tbl_HoldInvoice WHERE ID = N'Terrace'")))
        Assert.Equal("DELTA|2702:1->0", Scalar("SELECT TOP 1 Kind + N'|' + Body FROM dbo.Tbl_KitchenLog WHERE HoldID = N'Terrace' ORDER BY ID DESC"))
    End Sub

    ' A barber's F3 on a point with no table of its own opens the table map without a cast
    ' error; the chair picked then takes the lines.
    <Fact>
    Public Sub BarberHoldOnAPointWithoutATableOpensTheMapAndParksOnTheChairPicked()
        DA_HoldTables.Add("Chair 1")
        Scalar("INSERT INTO dbo.Tbl_Points (ArName, EnName, BranchID, HoldID) VALUES (N'Salon', N'Salon', 1, N'')")
        Frm_Login.PointNo = Scalar("SELECT MAX(ID) FROM dbo.Tbl_Points")
        Dim lines As New DataTable()
        For Each c In {"ProductBarcode", "PtoductsDesc"}
            lines.Columns.Add(c, GetType(String))
        Next
        For Each c In {"Price", "Qty", "DiscountPer", "TaxPer", "TaxValue", "serial", "GroupID", "SellPrice", "Cost", "IndexRow", "Total", "SInvoiceID"}
            lines.Columns.Add(c, GetType(Double))
        Next
        lines.Rows.Add("2701", "شاي", 2, 1, 0, 0, 0, 0, 1, 2, 1, 1, 2, -1)
        Dim userBefore = AppSession.UserID
        AppSession.UserID = CInt(Scalar("SELECT MIN(ID) FROM dbo.Tbl_Gen_Users"))
        Dim mapOpen As Boolean
        Try
            Dim shown = DialogRunner.Run(
                Sub()
                    Using frm As New Frm_HoldInvoiceRestaurants With {.Isbarber = True, .DtDetailsInvoice = lines, .Total = 2, .StoreID = 1, .CustomerID = 1}
                        frm.Show()
                        Application.DoEvents()
                        mapOpen = frm.Visible AndAlso Not frm.IsDisposed
                        Invoke(frm, "Pnl_Hold_Click", New Button With {.Name = "Chair 1", .Text = "Chair 1"}, EventArgs.Empty)
                    End Using
                End Sub)
            Assert.Empty(shown)
        Finally
            AppSession.UserID = userBefore
        End Try
        Assert.True(mapOpen)
        Assert.Equal("1:2701", Scalar("SELECT CAST(COUNT(*) AS nvarchar(10)) + N':' + MIN(ProductBarcode) FROM dbo.Tbl_DetailsHold WHERE SInvoiceID = N'Chair 1'"))
        Assert.Equal("True", Scalar("SELECT HoldStatus FROM dbo.Tbl_HoldInvoice WHERE ID = N'Chair 1'"))
    End Sub

    ' The reminder counts down from its start value and closes itself at zero.
    <Fact>
    Public Sub DispatchReminderCountsDownFromItsStartAndClosesItself()
        Dim start As String = Nothing, lastShown As String = Nothing, openBeforeLast As Boolean, closedAtZero As Boolean
        DialogRunner.Run(
            Sub()
                Dim frm As New Frm_RememberDispatch With {.Lis = New List(Of Integer)}
                frm.Show()
                Application.DoEvents()
                Dim label = Ctl(frm, "lbl_Time")
                start = label.Text
                Dim ticks = CInt(Val(start))
                For i = 1 To ticks - 1
                    Invoke(frm, "Timer1_Tick", Nothing, EventArgs.Empty)
                Next
                lastShown = label.Text
                openBeforeLast = Not frm.IsDisposed
                Invoke(frm, "Timer1_Tick", Nothing, EventArgs.Empty)
                closedAtZero = frm.IsDisposed
                If Not frm.IsDisposed Then frm.Dispose()
            End Sub)
        Assert.True(Val(start) > 1, "start value: '" & start & "'")
        Assert.Equal("1", lastShown)
        Assert.True(openBeforeLast)
        Assert.True(closedAtZero)
    End Sub

    ' F1 on the POS opens the item search, as the magnifier button does.
    <Fact>
    Public Sub F1OnThePosOpensTheItemSearch()
        Dim shown = DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesPOS()
                    Dim h = frm.Handle
                    Invoke(frm, "Frm_SalesPOS_KeyDown", frm, New KeyEventArgs(Keys.F1))
                End Using
            End Sub)
        Assert.Contains(shown, Function(s) s.StartsWith(New Frm_SearchProducts(True, "").Text))
    End Sub

    ' Typing into a lookup box keeps the keys in the box while its list opens, so the text is
    ' searched and Enter on a name that matches nobody hands it to the add action.
    <Fact>
    Public Sub TypingInTheLookupBoxKeepsTheFocusAndEnterAddsAnUnknownName()
        Dim focusedAfterList As Boolean, listOpen As Boolean, added As String = Nothing, searched As New List(Of String)
        DialogRunner.Run(
            Sub()
                Using host As New Form With {.Width = 900, .Height = 200}
                    Dim box As New LookupBox With {.MinChars = 1, .PopupWidth = 860,
                        .LocalSearch = Function(t, n)
                                           searched.Add(t)
                                           Return New DataTable()
                                       End Function,
                        .NoMatchAction = Sub(t) added = t}
                    host.Controls.Add(box)
                    host.Show()
                    Application.DoEvents()
                    box.Input.Focus()
                    box.Input.Text = "Samir"
                    Application.DoEvents()
                    listOpen = box.IsPopupOpen
                    focusedAfterList = box.Input.Focused
                    Dim m As New Message()
                    GetType(LookupBox).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {m, Keys.Enter})
                End Using
            End Sub)
        Assert.True(listOpen)
        Assert.True(focusedAfterList)
        Assert.Contains("Samir", searched)
        Assert.Equal("Samir", added)
    End Sub

    Private Shared Sub AddLine(holdId As String, barcode As String, qty As Double, price As Double, index As Integer)
        Call New DA_DetailsHold().Insert(New BR_DetailsHold With {.SInvoiceID = holdId, .SPrintNo = 0, .SBranchID = 1, .ProductBarcode = barcode,
            .Price = price, .Qty = qty, .ProductCost = 0, .DiscountPer = 0, .TaxPer = 0, .TaxValue = 0, .serial = 0,
            .PtoductsDesc = "", .ServicePer = 0, .GroupID = 1, .SellPrice = price, .IndexRow = index, .OfferQty = 0,
            .OfferPrice = 0, .Total = qty * price, .Cost = 0, .ReurnQty = 0, .DisVal = 0})
    End Sub

    Private Shared Sub Invoke(target As Object, method As String, ParamArray args As Object())
        target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public) _
            .First(Function(m) m.Name = method AndAlso m.GetParameters().Length = args.Length).Invoke(target, args)
    End Sub

    Private Shared Function Scalar(sqlText As String) As String
        Return Convert.ToString(SqlStandIn.Scalar(_cs, sqlText))
    End Function
End Class
