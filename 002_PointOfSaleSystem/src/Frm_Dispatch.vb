' Runs the delivery dispatch screen, where orders waiting for a driver sit beside the available
' drivers and the drivers already out. Selected orders are assigned to a driver by clicking a
' driver row or the OK button. Each assignment goes through ClsDelivery, which marks the order
' dispatched and sets the driver to status 2. FillData then rereads all three grids. Row picks on
' the order grid are collected on mouse-down and reapplied on mouse click, and IsLoad and IsLeav
' tell those handlers when a reload or a dispatch has made the collected indexes stale. Timer1
' fills in order times, and tiRferesh reloads the grids; an order click stops tiRferesh and
' timCheck turns it back on.
Imports DA_POS
Imports System.Data.OleDb

''' <summary>
''' Dispatch screen built around three grids: waiting orders (gvOrders), available drivers
''' (gv_Drivers) and drivers out (gv_Out). Picks on gvOrders are kept across clicks by pickedRowIndexes and
''' the IsLoad and IsLeav flags.
''' </summary>
Public Class Frm_Dispatch
    Dim dtSelectedRows As DataTable
    ''' <summary>
    ''' Copies the ID and name of each row now in gv_Drivers into a new table named DtDrivers, so
    ''' Frm_AddDrivers gets the values rather than the grid itself.
    ''' </summary>
    Public Function CreatedtDrive() As DataTable
        Dim dt As New DataTable("DtDrivers")
        Dim ID As New DataColumn("ID")
        ID.DataType = System.Type.GetType("System.Int32")

        Dim drivName As New DataColumn("DriverName")
        drivName.DataType = System.Type.GetType("System.String")

        dt.Columns.Add(ID)
        dt.Columns.Add(drivName)

        For i = 0 To gv_Drivers.Rows.Count - 1 Step +1
            dt.Rows.Add(gv_Drivers.Rows(i).Cells("Col_ID").Value, gv_Drivers.Rows(i).Cells("Col_DriverName").Value)
        Next
        Return dt
    End Function
    ''' <summary>
    ''' Builds the same kind of table for drivers out, taken from gv_Out. Its ID column is named
    ''' DriverID rather than ID, so code reading DtOut must use that name.
    ''' </summary>
    Public Function CreatedtOut() As DataTable
        Dim dt As New DataTable("DtOut")
        Dim ID As New DataColumn("DriverID")
        ID.DataType = System.Type.GetType("System.Int32")

        Dim drivName As New DataColumn("DriverName")
        drivName.DataType = System.Type.GetType("System.String")

        dt.Columns.Add(ID)
        dt.Columns.Add(drivName)
        For i = 0 To gv_Out.Rows.Count - 1 Step +1
            dt.Rows.Add(gv_Out.Rows(i).Cells("Col_DrivID").Value, gv_Out.Rows(i).Cells("Col_OutDriverName").Value)
        Next
        Return dt
    End Function
    ''' <summary>
    ''' Reloads only when Frm_AddDrivers ends with OK, so a cancelled dialog leaves the grids and
    ''' the recorded picks untouched.
    ''' </summary>
    Private Sub Btn_AddD_Click(sender As Object, e As EventArgs) Handles Btn_AddD.Click
        Dim frm As New Frm_AddDrivers
        frm.DtDrivers = CreatedtDrive()
        frm.DtOut = CreatedtOut()
        ScreenChrome.ShowSubScreen(frm, Me)
        If frm.DialogResult = DialogResult.OK Then
            FillData()
        End If
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads all three grids. Status 0 feeds the order grid and status 1 feeds the out grid. Rebinding
    ''' gvOrders changes row positions, so recorded indexes are cleared and IsLoad is set so the next
    ''' mouse-down is skipped. Any exception is swallowed, leaving the grids as far as the reload got.
    ''' </summary>
    Sub FillData()
        Try
            Dim delivery As New ClsDelivery
            gvOrders.DataSource = delivery.Get_DispatchDriversByStatus(0)
            ' pickedRowIndexes is Nothing until createTempTable runs, and Load calls FillData
            ' before that, so the first reload must skip the clear.
            If Not IsNothing(pickedRowIndexes) Then
                pickedRowIndexes.Clear()
            End If
            IsLoad = True
            gv_Out.DataSource = delivery.Get_DispatchDriversByStatus(1)
            Me.lbl_OrderCount.Text = gvOrders.Rows.Count
            Me.lbl_OutCount.Text = gv_Out.Rows.Count
            delivery = New ClsDelivery()
            Dim Dt As DataTable = delivery.Get_DriversByStatus(1)
            ' gv_Drivers is filled row by row instead of bound, so it is emptied first; otherwise
            ' each reload would append the drivers again.
            gv_Drivers.Rows.Clear()
            For i = 0 To Dt.Rows.Count - 1 Step +1
                gv_Drivers.Rows.Add(Dt.Rows(i).Item("ID"), Dt.Rows(i).Item("DriverName"))
            Next
            Me.lbl_AvailCount.Text = gv_Drivers.Rows.Count
            ' A fill can leave the first row selected. The dispatch handlers send every selected
            ' order, so clearing this stops the first order from going out unpicked.
            If gv_Drivers.Rows.Count > 0 Then
                gv_Drivers.Rows(0).Selected = False
            End If
            If gv_Out.Rows.Count > 0 Then
                gv_Out.Rows(0).Selected = False
            End If
            If gvOrders.Rows.Count > 0 Then
                gvOrders.Rows(0).Selected = False
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Btn_AddTogv_Click(sender As Object, e As EventArgs) Handles Btn_AddTogv.Click
        FillData()
    End Sub

    ''' <summary>
    ''' Sends every selected order to the driver at gv_Drivers' current row. Each order is marked
    ''' dispatched (status 1, current time) under that driver, the driver is set to status 2, and
    ''' the order numbers are gathered for the reminder dialog.
    ''' </summary>
    Private Sub Btn_OkD_Click(sender As Object, e As EventArgs) Handles Btn_OkD.Click
        Dim lis As New List(Of Integer)
        If gv_Drivers.Rows.Count > 0 Then
            For i As Integer = 0 To gvOrders.Rows.Count - 1
                If gvOrders.Rows(i).Selected = True Then
                    Dim clsDelivery As New ClsDelivery
                    clsDelivery.UpdateDriverDispatch(gvOrders.Rows(i).Cells.Item("Col_OrderNo").Value, Date.Now, 1, gv_Drivers.CurrentRow.Cells("Col_ID").Value, gv_Drivers.CurrentRow.Cells("Col_DriverName").Value)
                    clsDelivery.UpdateDriversAvailable(gv_Drivers.CurrentRow.Cells("Col_ID").Value, 2, False)
                    ' An order number that doesn't convert to Integer is left out of the reminder
                    ' list; its dispatch has already been written.
                    Try
                        lis.Add(gvOrders.Rows(i).Cells.Item("Col_OrderNo").Value)
                    Catch ex As Exception
                    End Try
                End If
            Next
            ' FillData right after this rebuilds gv_Drivers from the status-1 driver list, so the
            ' grid ends up matching the stored statuses rather than this removal.
            gv_Drivers.Rows.RemoveAt(gv_Drivers.CurrentRow.Index)
            FillData()
        End If
        ' Dropping the picks and setting IsLeav makes the next MouseClick on gvOrders discard any
        ' index recorded before it, instead of reselecting rows.
        pickedRowIndexes.Clear()
        For i As Integer = 0 To gvOrders.Rows.Count - 1
            gvOrders.Rows(i).Selected = False
        Next
        IsLeav = True
        ' Timer1 is paused while the reminder dialog is open, so order-time updates don't run
        ' behind it.
        If gv_Drivers.Rows.Count > 0 Then
            Timer1.Enabled = False
            Dim frm As New Frm_RememberDispatch
            frm.Lis = lis
            frm.ShowDialog()
            Timer1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A click in the order-number column opens the order's details, with DB nulls in name, ID and
    ''' phone replaced by empty text or 0. Every data-row click then reselects the current row,
    ''' stops the reload timer and records the time that timCheck compares against.
    ''' </summary>
    Private Sub gvOrders_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gvOrders.CellClick
        ' check if click on header 
        If Not GridGuard.IsDataRow(sender, e) Then Return
        If Me.gvOrders.RowCount = 0 Then Exit Sub
        If e.ColumnIndex = gvOrders.Columns("Col_OrderNo").Index Then
            Dim frm As New Frm_DispatchDetails
            frm.Address = Me.gvOrders.CurrentRow.Cells("Col_DAddress").Value
            frm.OrderNo = Me.gvOrders.CurrentRow.Cells("Col_OrderNo").Value
            frm.CustName = IIf(IsDBNull(Me.gvOrders.CurrentRow.Cells("Col_CustName").Value), "", Me.gvOrders.CurrentRow.Cells("Col_CustName").Value)
            frm.CustID = IIf(IsDBNull(Me.gvOrders.CurrentRow.Cells("Col_CustID").Value), 0, Me.gvOrders.CurrentRow.Cells("Col_CustID").Value)
            frm.D_PhoneNo = IIf(IsDBNull(Me.gvOrders.CurrentRow.Cells("Col_D_PhoneNo").Value), "", Me.gvOrders.CurrentRow.Cells("Col_D_PhoneNo").Value)
            frm.ShowDialog()
        End If

        Me.gvOrders.CurrentRow.Selected = True
        Me.tiRferesh.Enabled = False
        Lastdatetime = Now

    End Sub
    ''' <summary>
    ''' Colours the add button and the headers of all three grids from the SystemColor and TextColor
    ''' settings, each read as an integer ARGB value. A setting that isn't numeric throws from CInt.
    ''' </summary>
    Sub FillColor()

        Me.Btn_AddD.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Me.Btn_AddD.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Me.gv_Drivers.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Me.gv_Drivers.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Me.gv_Drivers.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        Me.gv_Drivers.DefaultCellStyle.ForeColor = Color.Black

        Me.gv_Out.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Me.gv_Out.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Me.gv_Out.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        Me.gv_Out.DefaultCellStyle.ForeColor = Color.Black


        Me.gvOrders.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Me.gvOrders.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Me.gvOrders.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        Me.gvOrders.DefaultCellStyle.ForeColor = Color.Black

    End Sub
    ''' <summary>
    ''' Order matters here. FillData runs before createTempTable, which is why FillData tolerates a
    ''' missing pickedRowIndexes. Selection is then cleared and IsLoad set again, so the first
    ''' mouse-down on gvOrders isn't recorded, and only then does Timer1 start.
    ''' </summary>
    Private Sub Frm_Dispatch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillColor()
        Me.FillData()

        createTempTable()
        For i As Integer = 0 To gvOrders.Rows.Count - 1
            gvOrders.Rows(i).Selected = False
        Next
        IsLoad = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Records the row index of each mouse-down in pickedRowIndexes, except the first one after a load or
    ''' refresh and any while gvOrders has no current row. Any press also shortens the refresh to 20 seconds.
    ''' </summary>
    Private Sub gvOrders_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gvOrders.CellMouseDown
        If IsLoad = True Then
            IsLoad = False
        ElseIf gvOrders.CurrentRow IsNot Nothing Then
            ' The index is stored as text, so row 4 is kept as "4". A row pressed twice is stored
            ' twice, and MouseClick then flips its selection twice, leaving it as it was.
            pickedRowIndexes.Rows.Add(gvOrders.CurrentRow.Index)
        End If
        tiRferesh.Interval = 20000
    End Sub
    ''' <summary>
    ''' pickedRowIndexes holds gvOrders row indexes as strings in column "Name". MouseClick converts them back
    ''' to indexes.
    ''' </summary>
    Sub createTempTable()
        pickedRowIndexes = New DataTable("Temp")
        Dim COl As New DataColumn("Name")
        COl.DataType = System.Type.GetType("System.String")
        pickedRowIndexes.Columns.Add(COl)
    End Sub
    ''' <summary>
    ''' Replays the recorded indexes on each click by flipping every stored row's selection, so
    ''' picks build up across clicks instead of each click replacing the last. The click also
    ''' restarts the reload timer.
    ''' </summary>
    Private Sub gvOrders_MouseClick(sender As Object, e As MouseEventArgs) Handles gvOrders.MouseClick
        If IsLeav = True Then
            pickedRowIndexes.Clear()
        End If
        For i As Integer = 0 To pickedRowIndexes.Rows.Count - 1
            ' Indexes stay within the grid because FillData and tiRferesh_Tick clear the list
            ' whenever gvOrders is rebound.
            If gvOrders.Rows(pickedRowIndexes.Rows(i)("Name")).Selected = True Then
                gvOrders.Rows(pickedRowIndexes.Rows(i)("Name")).Selected = False
            Else
                gvOrders.Rows(pickedRowIndexes.Rows(i)("Name")).Selected = True
                IsSelectGridV = True
            End If
        Next
        IsLeav = False
        tiRferesh.Start()
    End Sub
    ''' <summary>
    ''' Reloads once the out-driver dialog closes, whatever that dialog returned.
    ''' </summary>
    Private Sub Btn_OutDetails_Click(sender As Object, e As EventArgs) Handles btn_OutDetails.Click
        If gv_Out.Rows.Count > 0 Then
            Dim frm As New Frm_OutDispatch()
            frm.DriverID = gv_Out.CurrentRow.Cells("Col_DrivID").Value
            frm.DriverName = gv_Out.CurrentRow.Cells("Col_OutDriverName").Value
            frm.ShowDialog()
            FillData()
        End If
    End Sub

    ''' <summary>
    ''' Walks every waiting order. A Col_Time value without a colon is replaced by the Total_mins
    ''' read for that order number, and a row whose time already contains a colon is painted yellow.
    ''' Any lookup sets later ticks to run once a second.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim Isnew As Boolean = False
        For i As Integer = 0 To gvOrders.Rows.Count - 1
            If gvOrders.Rows(i).Cells("Col_Time").Value.ToString.Contains(":") = False Then
                Dim clsDeliv As New ClsDelivery
                gvOrders.Rows(i).Cells("Col_Time").Value = clsDeliv.Get_Minuets(gvOrders.Rows(i).Cells("Col_OrderNo").Value).Rows(0)("Total_mins")
                Timer1.Interval = 1000
            Else
                gvOrders.Rows(i).DefaultCellStyle.BackColor = Color.Yellow
            End If
            If gvOrders.Rows(i).Selected = True Then
                Isnew = True
            End If
        Next

    End Sub
    ''' <summary>
    ''' Records ID in dtSelectedRows. Once the table already holds an entry, each order row whose
    ''' Col_ID2 equals ID is also selected, coloured blue, made current and recorded again. Any
    ''' exception is discarded, leaving the grid as far as the loop got.
    ''' </summary>
    Private Sub SelectedRows(ID As Object)
        Try
            If dtSelectedRows.Rows.Count <> 0 Then
                For i As Integer = 0 To gvOrders.Rows.Count - 2
                    If gvOrders.Rows(i).Cells("Col_ID2").Value = ID Then
                        gvOrders.MultiSelect = True
                        gvOrders.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                        gvOrders.Rows(i).Selected = True
                        gvOrders.Rows(i).DefaultCellStyle.BackColor = Color.Blue
                        gvOrders.CurrentCell = gvOrders.Rows(i).Cells("Col_OrderNo")
                        dtSelectedRows.Rows.Add(ID)
                    End If
                Next

            Else
                dtSelectedRows.Rows.Add(ID)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Set by each order click and read by timCheck, which compares only its seconds field.
    ''' </summary>
    Dim Lastdatetime As DateTime
    Dim IsLoad As Boolean = False
    Dim pickedRowIndexes As DataTable
    ''' <summary>
    ''' Clicking an out driver either sends the picked orders to that driver or, when nothing was
    ''' sent, opens that driver's details. Sending happens only while IsLeav is False, meaning
    ''' orders were clicked since the last dispatch. The updates match those for an available
    ''' driver.
    ''' </summary>
    Private Sub gv_Out_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_Out.CellClick
        ' check if click on header 
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Dim Isnew As Boolean = False
        If IsLeav = False Then
            If gv_Out.Rows.Count > 0 Then
                For i As Integer = 0 To gvOrders.Rows.Count - 1
                    If gvOrders.Rows(i).Selected = True Then
                        Dim clsDelivery As New ClsDelivery
                        clsDelivery.UpdateDriverDispatch(gvOrders.Rows(i).Cells.Item("Col_OrderNo").Value, Date.Now, 1, gv_Out.CurrentRow.Cells("Col_DrivID").Value, gv_Out.CurrentRow.Cells("Col_OutDriverName").Value)
                        clsDelivery.UpdateDriversAvailable(gv_Out.CurrentRow.Cells("Col_DrivID").Value, 2, False)
                        Isnew = True
                    End If
                Next
                ' Only after a send: a rebind moves CurrentRow to the first driver before the dialog reads it.
                If Isnew Then Me.FillData()
            End If
            ' Picks are dropped and IsLeav is set whether or not anything was sent. Example: with
            ' two orders picked, the first click sends both and skips the dialog; a second click
            ' on the driver finds IsLeav True and opens the details.
            pickedRowIndexes.Clear()
            For i As Integer = 0 To gvOrders.Rows.Count - 1
                gvOrders.Rows(i).Selected = False
            Next
            IsLeav = True
        End If
        If Isnew = False Then

            If gv_Out.Rows.Count > 0 Then
                Dim frm As New Frm_OutDispatch()
                frm.DriverID = gv_Out.CurrentRow.Cells("Col_DrivID").Value
                frm.DriverName = gv_Out.CurrentRow.Cells("Col_OutDriverName").Value
                frm.DriverTime = gv_Out.CurrentRow.Cells("Col_OutTime").Value
                frm.ShowDialog()
                Me.FillData()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Set after every dispatch attempt and cleared by the next MouseClick on gvOrders. While it is
    ''' set, clicks on gv_Out open details instead of dispatching.
    ''' </summary>
    Dim IsLeav As Boolean = False
    Dim IsSelectGridV As Boolean = False
    ''' <summary>
    ''' With no waiting orders, a click offers to close the clicked driver: status 2 with True, then
    ''' the lists are read again. Otherwise selected orders are dispatched as in Btn_OkD_Click.
    ''' </summary>
    Private Sub gv_Drivers_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_Drivers.CellClick
        ' check if click on header 
        If Not GridGuard.IsDataRow(sender, e) Then Return
        ' Closing is offered only while no orders wait. If orders are waiting, or the close form
        ' returns without closing, the click falls through to the dispatch steps below.
        If Me.gvOrders.Rows.Count = 0 Then
            Dim DriverID = gv_Drivers.Rows(e.RowIndex).Cells("Col_ID").Value
            Dim frm As New Frm_CloseDriver
            frm.ShowDialog()
            If frm.IsCloseDriver = True Then
                Dim clsDelivery As New ClsDelivery
                clsDelivery.UpdateDriversAvailable(DriverID, 2, True)

                FillData()
                Exit Sub
            End If
        End If
        Dim Isnew As Boolean = False
        ' The order loop reads only the grid's Selected flags, which MouseClick has already
        ' applied, so the recorded indexes can be dropped first.
        pickedRowIndexes.Clear()
        Dim lis As New List(Of Integer)
        If gv_Drivers.Rows.Count > 0 Then
            For i As Integer = 0 To gvOrders.Rows.Count - 1
                If gvOrders.Rows(i).Selected = True Then
                    Dim clsDelivery As New ClsDelivery
                    clsDelivery.UpdateDriverDispatch(gvOrders.Rows(i).Cells.Item("Col_OrderNo").Value, Date.Now, 1, gv_Drivers.CurrentRow.Cells("Col_ID").Value, gv_Drivers.CurrentRow.Cells("Col_DriverName").Value)
                    clsDelivery.UpdateDriversAvailable(gv_Drivers.CurrentRow.Cells("Col_ID").Value, 2, False)
                    Isnew = True
                    Try
                        lis.Add(gvOrders.Rows(i).Cells.Item("Col_OrderNo").Value)
                    Catch ex As Exception
                    End Try
                End If
            Next
            gv_Drivers.Rows.RemoveAt(gv_Drivers.CurrentRow.Index)
            FillData()
        End If
        IsLeav = True
        If gv_Drivers.Rows.Count > 0 Then
            ' The reminder appears only when at least one order was sent and drivers remain,
            ' unlike Btn_OkD_Click, which shows it even with an empty list.
            If Isnew = True Then
                Timer1.Enabled = False
                Dim frm As New Frm_RememberDispatch
                frm.Lis = lis
                frm.ShowDialog()
                Timer1.Enabled = True
                Isnew = False

            End If

        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a driver offers to close it whether or not orders are waiting. Status 2 with
    ''' True is written only when the close form confirms, and the grids are then reloaded.
    ''' </summary>
    Private Sub gv_Drivers_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gv_Drivers.CellMouseDoubleClick
        ' check the row index that clicked 
        If e.RowIndex = -1 Then Return

        Dim DriverID = gv_Drivers.Rows(e.RowIndex).Cells("Col_ID").Value
        Dim frm As New Frm_CloseDriver
        frm.ShowDialog()
        If frm.IsCloseDriver = True Then
            Dim clsDelivery As New ClsDelivery
            clsDelivery.UpdateDriversAvailable(DriverID, 2, True)
            FillData()
        End If
    End Sub
    ''' <summary>
    ''' FillData clears the indexes and sets IsLoad only if its first read succeeds; repeating both
    ''' steps here resets the pick state even when that read throws.
    ''' </summary>
    Private Sub tiRferesh_Tick(sender As Object, e As EventArgs) Handles tiRferesh.Tick

        Me.FillData()
        If Not IsNothing(pickedRowIndexes) Then
            pickedRowIndexes.Clear()
        End If

        IsLoad = True

    End Sub

    ''' <summary>
    ''' Only the seconds fields are compared. With a click at 10 seconds past the minute, 10 + 20 =
    ''' 30, so the reload timer is re-enabled at any current second from 0 to 30 and left off from
    ''' 31 to 59.
    ''' </summary>
    Private Sub timCheck_Tick(sender As Object, e As EventArgs) Handles timCheck.Tick
        If Not ((Lastdatetime.Second + 20) < Now.Second) Then

            Me.tiRferesh.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The payment form opens only after Frm_Drivers reports a correct password; otherwise the
    ''' click does nothing more.
    ''' </summary>
    Private Sub btntips_Click(sender As Object, e As EventArgs) Handles btntips.Click
        Dim frm As New Frm_Drivers
        frm.ShowDialog()
        If frm.IsCorrectPass = True Then
            Dim paymentForm As New Frm_DeliveryPayment
            paymentForm.ShowDialog()
        End If
    End Sub
End Class
