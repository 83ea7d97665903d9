' Manages the cash-session lifecycle of the sales screen and its supporting UI. It writes each
' grid line as an appointment detail row and handles terminal void and last-transaction checks.
' Panels scroll by mouse drag and zoom with Ctrl+wheel or double-click, products are cached by
' barcode for a limited time, and background workers load data, play sounds and read held
' invoices. Before selling, EnsureCashSession re-reads the current session until one is open or
' the user exits. When an earlier day's unclosed session still has held tables, it sets
' _settleStale and posts SettleStaleStep. SettleStaleStep reopens held invoices one at a time,
' closes that day's cash, and then calls EnsureCashSession again, with LeaveSaleScreen as the
' common way out.
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Ports
Imports System.Management
Imports System.Net.Security
Imports System.Security.Cryptography
Imports ApexSerialEcr
Imports SELNOLOR
Imports ChilkatDotNet48
Imports Newtonsoft.Json
Imports PointOfSale_System.Frm_Sales.Printing
Imports QRCoder
Imports RestSharp
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Partial Public Class Frm_SalesPOS
    Inherits Frm_Design

    ''' <summary>
    ''' Writes one detail record per grid row under masterID, reusing one business object and
    ''' overwriting its fields on every pass. If any row throws, the loop stops at that row and
    ''' IsClear is skipped, so the grid keeps its lines and the error is shown.
    ''' </summary>
    Public Sub SaveAppointmentDetails(masterID As Integer)
        Obj_BR_DetailsInvoice = New BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_POS.DA_DetailsInvoice

        Try
            Dim SaveInvoiceRes As Integer

            ' With an empty grid no rows are written, but the screen is still cleared and focus
            ' returned.
            For i As Integer = 0 To gv_data.Rows.Count - 1
                Obj_BR_DetailsInvoice.SInvoiceID = masterID
                Obj_BR_DetailsInvoice.SPrintNo = 0
                Obj_BR_DetailsInvoice.SBranchID = Frm_Login.BranchNumber
                Obj_BR_DetailsInvoice.ProductBarcode = gv_data.Rows(i).Cells("Col_Barcode").Value
                Obj_BR_DetailsInvoice.Price = gv_data.Rows(i).Cells("Col_SellPrice").Value
                Obj_BR_DetailsInvoice.Qty = gv_data.Rows(i).Cells("Col_Qty").Value
                Obj_BR_DetailsInvoice.ProductCost = 0
                Obj_BR_DetailsInvoice.DiscountPer = gv_data.Rows(i).Cells("Col_DiscountPer").Value
                Obj_BR_DetailsInvoice.TaxPer = gv_data.Rows(i).Cells("Col_Tax").Value
                Obj_BR_DetailsInvoice.TaxValue = gv_data.Rows(i).Cells("Col_TaxValue").Value
                Obj_BR_DetailsInvoice.serial = gv_data.Rows(i).Cells("Col_ID").Value
                Obj_BR_DetailsInvoice.PtoductsDesc = gv_data.Rows(i).Cells("Col_ItemName").Value
                Obj_BR_DetailsInvoice.ServicePer = 0
                Obj_BR_DetailsInvoice.GroupID = gv_data.Rows(i).Cells("Col_GroupID").Value
                Obj_BR_DetailsInvoice.SellPrice = gv_data.Rows(i).Cells("Col_SellPrice").Value
                Obj_BR_DetailsInvoice.Cost = gv_data.Rows(i).Cells("Col_Cost").Value
                Obj_BR_DetailsInvoice.IndexRow = gv_data.Rows(i).Cells("Col_IndexRow").Value

                ' Val over Convert.ToString turns an empty or DBNull offer cell into 0 instead of
                ' throwing on conversion.
                Obj_BR_DetailsInvoice.OfferQty = Val(Convert.ToString(gv_data.Rows(i).Cells("Col_OfferQty").Value))
                Obj_BR_DetailsInvoice.OfferPrice = Val(Convert.ToString(gv_data.Rows(i).Cells("Col_OfferPrice").Value))
                Obj_BR_DetailsInvoice.Total = gv_data.Rows(i).Cells("Col_Total").Value

                ' In sales mode return quantities are forced to zero. In return mode each row's
                ' returned quantity and check state are taken from the grid, and a DBNull quantity
                ' becomes 0.
                If RB_SalesBills.Checked = True Then
                    Obj_BR_DetailsInvoice.ReurnQty = 0
                    Obj_BR_DetailsInvoice.IsReturnCheck = False
                Else
                    Obj_BR_DetailsInvoice.ReurnQty = IIf(IsDBNull(gv_data.Rows(i).Cells("Col_ReurnQty").Value), 0, gv_data.Rows(i).Cells("Col_ReurnQty").Value)
                    Obj_BR_DetailsInvoice.IsReturnCheck = gv_data.Rows(i).Cells("Col_Check").Value
                End If

                Obj_BR_DetailsInvoice.DisVal = gv_data.Rows(i).Cells("Col_DisVal").Value
                ' A row is updated only when it already carries a saved invoice id and no held
                ' invoice is being resumed. For example, a row with Col_SInvoiceID "-1", or any
                ' row while holdID is "7", goes to InsertAppointment.
                If gv_data.Rows(i).Cells("Col_SInvoiceID").Value <> "-1" And holdID = "-1" Then

                    SaveInvoiceRes = Obj_DA_DetailsInvoice.UpdateAppointment(Obj_BR_DetailsInvoice)
                Else
                    SaveInvoiceRes = Obj_DA_DetailsInvoice.InsertAppointment(Obj_BR_DetailsInvoice)
                End If
            Next

            IsClear()
            Txt_Barcode.Focus()
        Catch ex As Exception
            PublicFunctions.ShowError(Text, "SaveAppointmentDetails", ex, UiText.T("حفظ المواعيد"))
        End Try
    End Sub
    Private Sub gv_data_MouseClick(sender As Object, e As MouseEventArgs) Handles gv_data.MouseClick
        Txt_Barcode.Focus()
    End Sub

    Private Sub btn_SendTax_Click(sender As Object, e As EventArgs) Handles btn_SendTax.Click
        ' Builds the UBL XML for the invoice number currently shown on the screen.
        Dim tax As New JordanTax
        tax.SaveUBLXml(Lbl_InvoiceNo.Text, 1, 1)
    End Sub

    Private Sub Btn_HideCalc_Click(sender As Object, e As EventArgs) Handles Btn_HideCalc.Click
        ' Resets the calculator input and the discount toggle, then restores full-row selection
        ' and re-selects the current row so the grid looks as it did before the keypad opened.
        txt_Calc.Text = ""
        Cb_Discount.Checked = False
        Gb_Calc.Visible = False
        Gb_Calc.Hide()
        Txt_Barcode.Focus()
        gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        If gv_data.CurrentRow IsNot Nothing Then gv_data.Rows(gv_data.CurrentRow.Index).Selected = True
    End Sub

    Private Sub Btn_CloseCash_Click(sender As Object, e As EventArgs) Handles Btn_CloseCash.Click
        ' Both guards must pass before the close form opens. After a saved close, a new session is
        ' demanded at once, and declining it leaves the sale screen.
        If Not Frm_CloseCash.HoldsAllowClosing(Me) Then Exit Sub
        If Not Frm_CloseCash.CanOpenForUser(Me, Frm_Login.SavedUserId) Then Exit Sub
        Dim formCloseCash As New Frm_CloseCash
        ScreenChrome.ShowDialogFit(formCloseCash, Me)
        If formCloseCash.Saved AndAlso Not EnsureCashSession() Then
            LeaveSaleScreen()
        End If
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Returns True once an open session exists, or when settling is handed to SettleStaleStep.
    ''' Returns False when the user picks exit. Each loop pass handles one state and then re-reads
    ''' the session, so a cancelled dialog simply asks again. Passing known skips the first database
    ''' read.
    ''' </summary>
    Private Function EnsureCashSession(Optional known As DA_POS.DA_BeginCash.CashSession = Nothing) As Boolean
        Dim session = If(known, DA_POS.DA_BeginCash.CurrentSession(Frm_Login.PointNumber, Frm_Login.SavedUserId))
        Do
            If session.IsOpen Then Return True
            If session.IsStale Then
                Dim held As Integer = 0
                ' A failed held-count read is logged and treated as zero, so the code falls
                ' through to the plain close prompt.
                Try : held = DA_POS.DA_HoldTables.HeldCount() : Catch ex As Exception : Log_Error(Me.Name, "EnsureCashSession.HeldCount", ex) : End Try
                ' A stale session cannot be closed while tables are held. It returns True so the
                ' screen stays open and defers the work to SettleStaleStep through a posted call
                ' that runs after the message box.
                If held > 0 Then
                    CrashLog.Trace("CashSession: stale with " & held & " held invoice(s) — forced settle then close")
                    MessageBox.Show(Me, UiText.T("صندوق يوم ") & session.BeginAt.ToString("yyyy/MM/dd") & UiText.T(" لم يُقفل، وفي الانتظار ") & held & UiText.T(" طاولة معلّقة.") & vbCrLf & vbCrLf &
                        UiText.T("يجب إغلاق الطاولات المعلّقة أوّلاً (دفعاً أو حذف الفاتورة)، ثم إقفال صندوق ذلك اليوم، قبل أي بيع جديد."),
                        UiText.T("إقفال اليوم السابق"), MessageBoxButtons.OK, MessageBoxIcon.Warning,
                        MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                    _settleStale = True
                    SafeUI.Post(Me, AddressOf SettleStaleStep)
                    Return True
                End If
                ' No held tables: the user either closes the old day's cash or exits. An unsaved
                ' close form just leads to this prompt again on the next pass.
                If Not DialogParts.AskAction(Me, UiText.T("الصندوق"),
                    UiText.T("صندوق يوم ") & session.BeginAt.ToString("yyyy/MM/dd") & UiText.T(" لم يُقفل.") & vbCrLf &
                    UiText.T("أدخل مبلغ إقفاله قبل بدء شفت جديد."),
                    UiText.T("إقفال الصندوق"), UiText.T("خروج")) Then Return False
                Dim closeForm As New Frm_CloseCash
                ScreenChrome.ShowDialogFit(closeForm, Me)
            Else
                ' No session of any kind: the open-cash form is shown in sale mode, then the loop
                ' checks again.
                If Not DialogParts.AskAction(Me, UiText.T("الصندوق غير مفتوح"),
                    UiText.T("لا يوجد صندوق مفتوح لهذا المستخدم على هذه النقطة.") & vbCrLf &
                    UiText.T("افتح الصندوق لتبدأ البيع."),
                    UiText.T("فتح الصندوق"), UiText.T("خروج")) Then Return False
                Dim form As New Frm_BeginCash With {.IsSale = True}
                ScreenChrome.ShowDialogFit(form, Me)
            End If
            session = DA_POS.DA_BeginCash.CurrentSession(Frm_Login.PointNumber, Frm_Login.SavedUserId)
        Loop
    End Function

    Private Sub SettleStaleStep()
        ' Runs only while settling is flagged, never re-entrantly, and only on a live form. With
        ' lines already on the grid it returns without clearing the flag, so a later call can
        ' continue once the grid is empty.
        If Not _settleStale OrElse _settling OrElse Me.IsDisposed Then Return
        If gv_data.Rows.Count > 0 Then Return
        _settling = True
        Try
            Try
                Dim held As Integer = DA_POS.DA_HoldTables.HeldCount()
                If held > 0 Then
                    ' Loads a held invoice through the hold button handler. If one lands on the
                    ' grid, it returns with _settleStale still True so settling resumes after that
                    ' invoice is finished. If the grid stays empty, the user loaded nothing, so
                    ' the screen is left.
                    Btn_HoldInvoice_Click(Btn_HoldInvoice, EventArgs.Empty)
                    If gv_data.Rows.Count = 0 Then
                        MessageBox.Show(Me, UiText.T("لا بيع قبل إغلاق الطاولات المعلّقة وإقفال صندوق اليوم السابق."), UiText.T("إقفال اليوم السابق"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                        _settleStale = False
                        LeaveSaleScreen()
                    End If
                    Return
                End If
                ' No held tables remain, so the old day's cash is closed. The flag is cleared
                ' whatever the outcome: an unsaved close leaves the screen, and a saved one goes
                ' on to open a new session.
                Dim closeForm As New Frm_CloseCash
                ScreenChrome.ShowDialogFit(closeForm, Me)
                _settleStale = False
                If Not closeForm.Saved Then
                    MessageBox.Show(Me, UiText.T("لم يُقفل صندوق اليوم السابق — لا بيع قبل إقفاله."), UiText.T("إقفال اليوم السابق"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                    LeaveSaleScreen()
                ElseIf Not EnsureCashSession() Then
                    LeaveSaleScreen()
                End If
            Catch ex As Exception
                Log_Error(Me.Name, "SettleStaleStep", ex)
            End Try
        Finally
            ' Cleared in Finally so that early returns and logged exceptions never leave the step
            ' locked.
            _settling = False
        End Try
    End Sub

    Private Sub LeaveSaleScreen()
        ' Admins only close this form; other users get an application restart.
        If Frm_Login.ISAdmin Then
            Me.Close()
        Else
            Application.Restart()
        End If
    End Sub

    Private Sub Btn_Expense_Click(sender As Object, e As EventArgs) Handles Btn_Expense.Click
        Frm_AddExpense.Open(Me)
    End Sub

    Private Sub gv_data_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellDoubleClick
        ' Header and out-of-range cells, the first column and the check column are ignored. Any
        ' other cell opens the line-note editor.
        If Not GridGuard.IsDataRow(sender, e) Then Return
        If e.RowIndex < 0 OrElse e.RowIndex >= gv_data.Rows.Count Then Return
        If e.ColumnIndex = 0 OrElse e.ColumnIndex = Col_Check.Index Then Return
        EditLineNote(e.RowIndex)
    End Sub

    Private Sub EditLineNote(rowIndex As Integer)
        ' The dialog starts with the current item name, which is replaced only when the user
        ' confirms with OK.
        Using FrmNote As New Frm_ItemDescriptions
            FrmNote.txt_OldItem.Text = Convert.ToString(gv_data.Rows(rowIndex).Cells("Col_ItemName").Value)
            If ScreenChrome.ShowDialogFit(FrmNote, Me) = System.Windows.Forms.DialogResult.OK Then
                gv_data.Rows(rowIndex).Cells("Col_ItemName").Value = FrmNote.Desc
            End If
        End Using
    End Sub

    ' ------------------------ Items Panel Drag ------------------------
    Private Sub Pnl_Items_MouseDown(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseDown
        ' Records where the drag began so that later moves scroll by the distance from this point.
        isDragging = True
        startPoint = e.Location
    End Sub

    Private Sub Pnl_Items_MouseMove(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseMove
        If isDragging Then
            ' AutoScrollPosition reads back as negative offsets but is set with positive ones,
            ' hence the negation. For example, at offset 100 (read as -100) with a start Y of 50
            ' and the mouse at 30, the new Y is 100 + 50 - 30 = 120, so dragging up 20 pixels
            ' scrolls down 20.
            Pnl_Items.AutoScrollPosition = New Point(-Pnl_Items.AutoScrollPosition.X + startPoint.X - e.X,
                                                     -Pnl_Items.AutoScrollPosition.Y + startPoint.Y - e.Y)
        End If
    End Sub

    Private Sub Pnl_Items_MouseUp(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseUp
        isDragging = False
    End Sub

    ' ------------------------ Items Panel Zoom ------------------------
    Private Sub Pnl_Items_MouseWheel(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseWheel
        ' Zoom responds only while Ctrl is held: each wheel notch moves 0.1, and the result is
        ' clamped to the 0.6 to 1.8 range.
        If Control.ModifierKeys = Keys.Control Then

            If e.Delta > 0 Then
                zoomFactor += 0.1
            Else
                zoomFactor -= 0.1
            End If

            ' حدود آمانی
            If zoomFactor < 0.6 Then zoomFactor = 0.6
            If zoomFactor > 1.8 Then zoomFactor = 1.8

            ResizeAllItems()
        End If
    End Sub

    Private Sub ResizeAllItems()
        ' The product is rounded into an Integer. For example, a base of 100 at zoom 1.3 gives
        ' 130-pixel buttons.
        Dim newSize As Integer = baseItemSize * zoomFactor

        ' Only Button children are resized, and they stay square.
        For Each ctrl As Control In Pnl_Items.Controls
            If TypeOf ctrl Is Button Then
                Dim btn As Button = CType(ctrl, Button)
                btn.Width = newSize
                btn.Height = newSize
            End If
        Next
    End Sub

    Private Sub Pnl_Items_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseDoubleClick
        ' Double-click toggles between a quick zoom and normal size: at 1.2 it jumps to 1.6, while
        ' at 1.5 it resets to 1.0.
        If zoomFactor < 1.4 Then
            zoomFactor = 1.6   ' زوم سريع
        Else
            zoomFactor = 1.0    ' ريسيت
        End If
        ResizeAllItems()
    End Sub

    ' ------------------------ Groups Panel Drag ------------------------
    Private Sub Pnl_GroupItems_MouseDown(sender As Object, e As MouseEventArgs) Handles Pnl_GroupItems.MouseDown
        isDraggingGroups = True
        startPointGroups = e.Location
    End Sub

    Private Sub Pnl_GroupItems_MouseMove(sender As Object, e As MouseEventArgs) Handles Pnl_GroupItems.MouseMove
        If isDraggingGroups Then
            Pnl_GroupItems.AutoScrollPosition =
                New Point(-Pnl_GroupItems.AutoScrollPosition.X + startPointGroups.X - e.X,
                          -Pnl_GroupItems.AutoScrollPosition.Y + startPointGroups.Y - e.Y)
        End If
    End Sub

    Private Sub Pnl_GroupItems_MouseUp(sender As Object, e As MouseEventArgs) Handles Pnl_GroupItems.MouseUp
        isDraggingGroups = False
    End Sub

    ' ------------------------ Groups Panel Zoom ------------------------
    Private Sub Pnl_GroupItems_MouseWheel(sender As Object, e As MouseEventArgs) Handles Pnl_GroupItems.MouseWheel
        ' Group zoom uses its own factor, clamped to the 0.6 to 2.0 range, and changes only button
        ' height and font.
        If Control.ModifierKeys = Keys.Control Then   ' Zoom only with CTRL

            If e.Delta > 0 Then
                groupZoom += 0.1
            Else
                groupZoom -= 0.1
            End If

            If groupZoom < 0.6 Then groupZoom = 0.6
            If groupZoom > 2.0 Then groupZoom = 2.0

            ResizeGroupItems()
        End If
    End Sub

    Private Sub ResizeGroupItems()
        Dim newHeight As Integer = baseGroupButtonHeight * groupZoom

        For Each ctrl As Control In Pnl_GroupItems.Controls
            If TypeOf ctrl Is Button Then
                Dim btn As Button = CType(ctrl, Button)
                btn.Height = newHeight
                ' Font size grows with zoom: 1.0 gives 12pt and 2.0 gives 14pt.
                btn.Font = New Font("Tahoma", CSng(10 + (groupZoom * 2)), FontStyle.Bold)
            End If
        Next
    End Sub

    Private Sub Pnl_GroupItems_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Pnl_GroupItems.MouseDoubleClick
        ' Same toggle as the items panel, but the quick zoom goes to 1.8.
        If groupZoom < 1.4 Then
            groupZoom = 1.8   ' زوم سريع
        Else
            groupZoom = 1.0    ' ريسيت
        End If
        ResizeGroupItems()
    End Sub


    Private Sub Btn_Void_Click(sender As Object, e As EventArgs) Handles Btn_Void.Click
        ' The terminal call blocks, so a loading form is shown and the screen is disabled until it
        ' returns. The invoice is marked cancelled and the screen cleared only when the terminal
        ' reports success.
        Dim form As New Frm_Loading
        form.Show(Me)
        Me.Enabled = False
        Dim f As Boolean = True
        f = ExecuteVisa.ExecutePaymentVISA(config, Lbl_Total.Text, "Void", VisaRefNo, Lbl_InvoiceNo.Text)
        form.Close()
        Me.Enabled = True
        If f = False Then
            Exit Sub
        End If

        Obj_BR_MasterInvoice = New BR_MasterInvoice
        Obj_DA_MasterInvoice = New DA_POS.DA_MasterInvoice

        Obj_DA_MasterInvoice.UpdateStatus(Lbl_InvoiceNo.Text, UiText.T("ملغاه"))
        IsClear()
    End Sub

    Private Sub Btn_VisaSure_Click(sender As Object, e As EventArgs) Handles Btn_VisaSure.Click
        Dim visaOk As Boolean = True
        ' Queries the terminal for its last transaction. The invoice is saved only when it is
        ' missing from the database and the terminal call left a non-empty visaInvoiceNumberError.
        ' A non-numeric invoice label is looked up as 0.
        visaOk = ExecuteVisa.ExecutePaymentVISA(config, Lbl_Total.Text, "GetLastInvoice", VisaRefNo, Lbl_InvoiceNo.Text)
        If visaOk = False Then
            Exit Sub
        End If

        Obj_BR_MasterInvoice = New BR_MasterInvoice
        Obj_DA_MasterInvoice = New DA_POS.DA_MasterInvoice
        Obj_BR_MasterInvoice.InvoiceID = PublicFunctions.ToInt(Lbl_InvoiceNo.Text, 0)

        If (Obj_DA_MasterInvoice.SelectByInvoiceID(Obj_BR_MasterInvoice).Rows.Count = 0) Then

            If ExecuteVisa.visaInvoiceNumberError <> "" Then
                IsCheckVisa = True
                SaveInvoice()
            End If
        End If


    End Sub


    Private Sub Btn_addProducts_Click(sender As Object, e As EventArgs) Handles Btn_addProducts.Click


    End Sub

#Region "Performance Optimization Variables & Methods"
    ''' <summary>
    ''' Returns the cached table for the barcode, or Nothing on a miss or any error. The whole cache
    ''' is dropped once it is older than CACHE_DURATION_SECONDS, and that drop also restarts the
    ''' timer.
    ''' </summary>
    Private Function GetProductByBarcodeOptimized(barcode As String) As DataTable
        Try
            If (DateTime.Now - cachedBarcodeTime).TotalSeconds > CACHE_DURATION_SECONDS Then
                cachedProductsByBarcode.Clear()
                cachedBarcodeTime = DateTime.Now
            End If

            If cachedProductsByBarcode.ContainsKey(barcode) Then
                Return cachedProductsByBarcode(barcode)
            End If

            Return Nothing

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Sub CacheProductByBarcode(barcode As String, data As DataTable)
        Try
            ' Only non-empty results are cached. When MAX_CACHE_SIZE is reached the entire
            ' dictionary is emptied rather than evicting one entry, and an existing key is never
            ' overwritten.
            If data IsNot Nothing AndAlso data.Rows.Count > 0 Then
                If cachedProductsByBarcode.Count >= MAX_CACHE_SIZE Then
                    cachedProductsByBarcode.Clear()
                End If

                If Not cachedProductsByBarcode.ContainsKey(barcode) Then
                    ' A copy is stored so that later edits to the caller's table do not change the
                    ' cached rows.
                    cachedProductsByBarcode.Add(barcode, data.Copy())
                End If
            End If
        Catch ex As Exception
            Log_Error("Frm_SalesPOS", "CacheProductByBarcode", ex)
        End Try
    End Sub

    Private Sub ClearCaches()
        Try
            cachedProductsByBarcode.Clear()
            ' MinValue makes the next lookup see an expired cache and restart the timer.
            cachedBarcodeTime = DateTime.MinValue
        Catch ex As Exception
            Log_Error(Me.Text, "ClearCaches", ex)
        End Try
    End Sub
#End Region

#Region "Background Worker Initialization"
    ' ====================================================================
    ' OPTIMIZATION: Initialize Background Workers
    ' ====================================================================
    Private Sub InitializeBackgroundWorkers()
        ' Safe to call repeatedly, because each worker is created and wired only once. The sound
        ' worker gets no completion handler since nothing follows playback.
        Try
            ' Initialize Fill Data Worker
            If fillDataWorker Is Nothing Then
                fillDataWorker = New BackgroundWorker()
                AddHandler fillDataWorker.DoWork, AddressOf FillDataWorker_DoWork
                AddHandler fillDataWorker.RunWorkerCompleted, AddressOf FillDataWorker_Completed
            End If

            ' Initialize Sound Worker
            If soundWorker Is Nothing Then
                soundWorker = New BackgroundWorker()
                AddHandler soundWorker.DoWork, AddressOf SoundWorker_DoWork
            End If

            ' Initialize Hold Invoice Worker
            If holdInvoiceWorker Is Nothing Then
                holdInvoiceWorker = New BackgroundWorker()
                AddHandler holdInvoiceWorker.DoWork, AddressOf HoldInvoiceWorker_DoWork
                AddHandler holdInvoiceWorker.RunWorkerCompleted, AddressOf HoldInvoiceWorker_Completed
            End If

        Catch ex As Exception
            Log_Error(Me.Text, "InitializeBackgroundWorkers", ex)
        End Try
    End Sub

    ' Fill Data Worker Methods
    Private Sub FillDataWorker_DoWork(sender As Object, e As DoWorkEventArgs)
        ' Exceptions are caught and placed in e.Result so that the completion handler logs them.
        Try
            Dim barcode As String = CStr(e.Argument)
            FillDataSync(barcode)
        Catch ex As Exception
            e.Result = ex
        End Try
    End Sub

    Private Sub FillDataSync(barcode As String)
        Try
        Catch ex As Exception
            Log_Error(Me.Text, "FillDataSync", ex)
        End Try
    End Sub

    Private Sub FillDataWorker_Completed(sender As Object, e As RunWorkerCompletedEventArgs)
        Try
            ' Runs on the UI thread. Barcode entry is re-enabled before any error check, so input
            ' comes back even when the fill failed.
            isProcessingBarcode = False
            Txt_Barcode.Enabled = True
            If e.Result IsNot Nothing AndAlso TypeOf e.Result Is Exception Then
                Dim ex As Exception = CType(e.Result, Exception)
                Log_Error(Me.Text, "FillDataWorker_Completed", ex)
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillDataWorker_Completed", ex)
        End Try
    End Sub

    ' Sound Worker Methods
    Private Sub SoundWorker_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            ' A missing sound file is skipped silently and playback errors are swallowed.
            ' Background play returns at once, so the worker finishes quickly.
            Dim soundFile As String = Application.StartupPath & "\sounds\ItemSelect.wav"
            If File.Exists(soundFile) Then
                My.Computer.Audio.Play(soundFile, AudioPlayMode.Background)
            End If
        Catch
        End Try
    End Sub

    ' Hold Invoice Worker Methods
    Private Sub HoldInvoiceWorker_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            Dim objDaHold As New DA_POS.DA_HoldInvoice
            ' holddt is assigned on the worker thread. The completion handler only logs failures
            ' and does not read it.
            holddt = objDaHold.SelectAll()
        Catch ex As Exception
            e.Result = ex
        End Try
    End Sub

    Private Sub HoldInvoiceWorker_Completed(sender As Object, e As RunWorkerCompletedEventArgs)
        Try
            If e.Result IsNot Nothing AndAlso TypeOf e.Result Is Exception Then
                Dim ex As Exception = CType(e.Result, Exception)
                Log_Error(Me.Text, "HoldInvoiceWorker_Completed", ex)
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "HoldInvoiceWorker_Completed", ex)
        End Try
    End Sub

    ' Sound Playback Helper
    Private Sub PlaySoundAsync()
        Try
            ' A request while the worker is still running is dropped rather than queued.
            If soundWorker IsNot Nothing AndAlso Not soundWorker.IsBusy Then
                soundWorker.RunWorkerAsync()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "PlaySoundAsync", ex)
        End Try
    End Sub

    Private Sub CleanupBackgroundWorkers()
        Try
            If fillDataWorker IsNot Nothing Then
                ' Workers are cancelled only if they allow it, then disposed without waiting for
                ' them to finish.
                If fillDataWorker.IsBusy AndAlso fillDataWorker.WorkerSupportsCancellation Then fillDataWorker.CancelAsync()
                fillDataWorker.Dispose()
            End If

            If soundWorker IsNot Nothing Then
                If soundWorker.IsBusy AndAlso soundWorker.WorkerSupportsCancellation Then soundWorker.CancelAsync()
                soundWorker.Dispose()
            End If

            If holdInvoiceWorker IsNot Nothing Then
                If holdInvoiceWorker.IsBusy AndAlso holdInvoiceWorker.WorkerSupportsCancellation Then holdInvoiceWorker.CancelAsync()
                holdInvoiceWorker.Dispose()
            End If

            ' The barcode cache is emptied together with the workers.
            ClearCaches()

        Catch ex As Exception
            Log_Error(Me.Text, "CleanupWorkers", ex)
        End Try
    End Sub
#End Region


    Private Sub SelectPriceLevel()
        ' When changing the level is not allowed, ShowLevel restores the displayed level and
        ' nothing is applied. Otherwise the choice is marked as the user's own, and combo index 0
        ' maps to price level 1.
        If Not CanChangePriceLevel() Then
            ShowLevel() : Return
        End If
        _priceLevelChosenByUser = True
        ApplyPriceType(_levelCombo.SelectedIndex + 1)
    End Sub


    Private Sub ShowCustomerLevel()
        ApplyCustomerLevel()
    End Sub

    Private Sub HideLevelColumn()
        For Each col As DataGridViewColumn In gv_data.Columns
            ' Hides every column bound to the level field, matched case-insensitively.
            If String.Equals(col.DataPropertyName, LevelColumn, StringComparison.OrdinalIgnoreCase) Then col.Visible = False
        Next
    End Sub

    Private Sub OfferTimer_Tick()
        RefreshOffers()
    End Sub

    Private Sub Warehouse_SelectionCommitted()
        RefreshOffers()
    End Sub

    Private Sub RefreshLineBalance()
        ShowCurrentLineBalance()
    End Sub

    Private Sub ShowHoldCount()
        RefreshHoldCount()
    End Sub


    Private Sub RefreshCurrentCustomer()
        ShowCurrentCustomer()
    End Sub

    Private Sub CustomerCombo_EnabledChanged()
        ' Keeps the customer box's enabled state in step with Cmb_Customers.
        _customerBox.Enabled = Cmb_Customers.Enabled
    End Sub

    Private Sub SetBarcodeCue()
        ApplyBarcodeCue()
    End Sub

    Private Sub CheckEntryMode()
        ApplyEntryMode()
    End Sub

    Private Sub RefitKeypad()
        ' Fits the keypad only while the calculator panel is visible.
        If Me.Gb_Calc.Visible Then FitKeypad()
    End Sub
End Class
