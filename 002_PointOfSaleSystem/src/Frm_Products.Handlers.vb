Partial Public Class Frm_Products

    ' ── Form and toolbar layout ──

    Private Sub OnFormResize(sender As Object, e As EventArgs)
        ApplyFit()
    End Sub

    Private Sub OnFormShown(sender As Object, e As EventArgs)
        ' The first real client size is known only once the form is on screen.
        ' The card fits itself to it, so the design-size scroll area that hosting in the main
        ' window gives it (1150 x 640) is dropped: it laid the card out wider than the window.
        AutoScroll = False
        ApplyFit()
    End Sub

    ''' <summary>Keeps Exit pinned at the left of the bar and lets the heading give way first
    ''' when the bar is too narrow for every action.</summary>
    Private Sub OnToolBarResize(sender As Object, e As EventArgs)
        If _toolBar Is Nothing OrElse _toolFlow Is Nothing Then Return
        If Button2 IsNot Nothing AndAlso Button2.Parent Is _toolBar Then
            Button2.Location = New Point(10, Math.Max(0, (_toolBar.ClientSize.Height - Button2.Height) \ 2))
            Button2.BringToFront()
        End If
        If Label21 Is Nothing OrElse Label21.Parent IsNot _toolFlow Then Return
        Dim actions As Integer = 0
        For Each c As Control In _toolFlow.Controls
            ' The tree toggle takes room only in compact mode.
            If c Is Label21 OrElse (c Is _treeToggle AndAlso Not _compact.GetValueOrDefault()) Then Continue For
            actions += c.Width + c.Margin.Horizontal
        Next
        Dim room As Integer = _toolBar.ClientSize.Width - _toolBar.Padding.Horizontal
        Dim fits As Boolean = actions + Label21.PreferredWidth + Label21.Margin.Horizontal <= room
        If Label21.Visible <> fits Then Label21.Visible = fits
    End Sub

    Private Sub OnSearchHostResize(sender As Object, e As EventArgs)
        LayoutTreeSearch()
    End Sub

    Private Sub ToggleTree(sender As Object, e As EventArgs)
        SetTreeOpen(Not _treeOpen)
    End Sub

    ' ── Accordion ──

    Private Sub OnAccordionActiveChanged(sender As Object, e As EventArgs)
        ' The open section (or "-" when all are closed) is what the next visit restores.
        SaveLastSection()
    End Sub

    ''' <summary>Once the accordion sits in its scrollable host, the host scrolls rather than
    ''' squeezing the sections below 560 px. Applied once.</summary>
    Private Sub OnAccordionParentChanged(sender As Object, e As EventArgs)
        Dim host As ScrollableControl = TryCast(_accordion.Parent, ScrollableControl)
        If host Is Nothing Then Return
        RemoveHandler _accordion.ParentChanged, AddressOf OnAccordionParentChanged
        ScreenFit.SetMinHeight(host, 560)
    End Sub

    ''' <summary>An embedded editor binds its grid in its own Load; columns the binding adds
    ''' would sit after the trash column, so it is moved back to the end.</summary>
    Private Sub OnEditorLoad(sender As Object, e As EventArgs)
        Dim f As Form = TryCast(sender, Form)
        If f Is Nothing Then Return
        Dim grid As DataGridView = TryCast(f.Controls.Find("gv_data", True).FirstOrDefault(), DataGridView)
        If grid Is Nothing OrElse grid.Columns.Count = 0 Then Return
        Dim trash As DataGridViewImageColumn = TryCast(grid.Columns(0), DataGridViewImageColumn)
        If trash IsNot Nothing Then trash.DisplayIndex = grid.Columns.Count - 1
    End Sub

    ' ── Item fields ──

    ''' <summary>The Is-Scale box's designer handler shows the old caption again; the strip
    ''' keeps it dropped and shows only the picker while Is-Scale is checked.</summary>
    Private Sub OnScaleCheckChanged(sender As Object, e As EventArgs)
        If lbl_ScaleKey IsNot Nothing Then lbl_ScaleKey.Visible = False
        If Cmb_ScaleKey IsNot Nothing Then Cmb_ScaleKey.Visible = CB_IsScale.Checked
    End Sub

    ''' <summary>A barcode edit makes the item sections stale; they are refreshed once typing
    ''' pauses.</summary>
    Private Sub OnKeyFieldChanged(sender As Object, e As EventArgs)
        If _staleTimer Is Nothing Then Return
        _staleTimer.Stop()
        _staleTimer.Start()
    End Sub

    Private Sub OnStaleTimerTick(sender As Object, e As EventArgs)
        _staleTimer.Stop()
        If IsDisposed OrElse _accordion Is Nothing Then Return
        SyncAvailability()
        RefreshEditors()
        For Each s As CollapsibleSection In _editors.Keys
            ShowCount(s)
        Next
    End Sub

    Private Sub OnFormDisposed(sender As Object, e As EventArgs)
        If _staleTimer IsNot Nothing Then
            _staleTimer.Stop()
            _staleTimer.Dispose()
            _staleTimer = Nothing
        End If
        If _tips IsNot Nothing Then _tips.Dispose()
    End Sub

    ''' <summary>Redraws the label preview after a printed field or its text changed.</summary>
    Private Sub RebuildLabel()
        If _labelPreview Is Nothing OrElse _cbQr Is Nothing Then Return
        RefreshLabelPreview()
    End Sub

    ' ── Add / Edit / Delete follow the item while the screen is idle ──

    Private Sub Screen_Idle_ItemMode(sender As Object, e As EventArgs)
        ApplyItemMode()
    End Sub

    Private Sub Screen_Unhook_ItemMode(sender As Object, e As EventArgs)
        If _modeIdle IsNot Nothing Then RemoveHandler Application.Idle, _modeIdle
        _modeIdle = Nothing
    End Sub

    ' ── Stores grid ──

    ''' <summary>A store picked in a row shows that store's live balance of the item, taken as
    ''' the row's baseline, so only what the user types afterwards is posted as a change.</summary>
    Private Sub UpdateMasterStoreQuantityBySelection(rowIdx As Integer)
        If IsDisposed OrElse rowIdx < 0 OrElse rowIdx >= gv_MultiStore.Rows.Count Then Return
        Dim row As DataGridViewRow = gv_MultiStore.Rows(rowIdx)
        If row.IsNewRow Then Return
        Dim barcode As String = Txt_ProductBarcode.Text.Trim()
        Dim storeId As Integer = CInt(CellNumber(row.Cells("Col_Storeid").Value))
        If barcode.Length = 0 OrElse storeId <= 0 Then Return
        ' The master row is locked and already shows its live balance.
        If _masterStoreId.HasValue AndAlso storeId = _masterStoreId.Value Then Return
        Try
            Dim isMaster As Boolean
            Dim qty As Double = Convert.ToDouble(DA_POS.DA_MultiStore.ItemQty(barcode, storeId, isMaster))
            Dim view As DataRowView = TryCast(row.DataBoundItem, DataRowView)
            If view Is Nothing OrElse Not view.Row.Table.Columns.Contains("Quantity") Then
                row.Cells("Col_Quantity").Value = qty
                Return
            End If
            ' A row still being added is committed first, so it has a baseline to take.
            If view.IsNew Then
                gv_MultiStore.EndEdit()
                Dim cm As CurrencyManager = TryCast(BindingContext(gv_MultiStore.DataSource), CurrencyManager)
                If cm IsNot Nothing Then cm.EndCurrentEdit()
            End If
            If view.Row.RowState = DataRowState.Detached Then Return
            view.Row("Quantity") = qty
            view.Row.AcceptChanges()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "UpdateMasterStoreQuantityBySelection", ex)
        End Try
    End Sub

End Class
