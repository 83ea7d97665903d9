' Loads one product's DataRow into the editor controls, keeps a time-limited cache of the groups
' table and an unexpiring per-group cache of product tables, delays quick-search input through a
' timer, and runs a full product cache load on a background worker. The caches share
' cachedGroupsData, lastTreeRefreshTime and cachedProductsData, so ClearCache or the invalidate
' methods must run after data changes for fresh reads. InitializeBackgroundWorker must run before
' the worker is started, and isLoadingData is set on the worker thread and cleared when it
' completes.
Imports System.ComponentModel

Partial Public Class Frm_Products
    Inherits Frm_Design

    ''' <summary>
    ''' Each column falls back to a default when it holds DBNull: false, empty text, 0, scale key
    ''' 21, group 1, or the current time for the end date. For example, a DBNull Qty shows "0" and
    ''' leaves _loadedQty at 0. Layout is suspended for the whole fill and resumed on both the
    ''' success and the error path.
    ''' </summary>
    Private Sub FillProductInfoOptimized(productId As Integer, productData As DataRow)
        Try
            Me.SuspendLayout()

            Btn_AddFlavor.Enabled = True
            Btn_RelatedUnit.Enabled = True
            Btn_Store.Enabled = True
            Btn_Alternative.Enabled = True

            With productData
                CB_IsScale.Checked = IIf(IsDBNull(.Item("IsScale")), False, .Item("IsScale"))
                Cmb_ScaleKey.Text = IIf(IsDBNull(.Item("ScaleKey")), 21, .Item("ScaleKey"))
                Cmb_ProductsGroup.SelectedValue = CInt(IIf(IsDBNull(.Item("ProductsGroup")), 1, .Item("ProductsGroup")))
                Txt_ProductBarcode.Text = IIf(IsDBNull(.Item("ProductBarcode")), "", .Item("ProductBarcode"))
                Txt_ProductNameAr.Text = IIf(IsDBNull(.Item("ProductNameAr")), "", .Item("ProductNameAr"))
                Txt_ProductNameEn.Text = IIf(IsDBNull(.Item("ProductNameEn")), "", .Item("ProductNameEn"))
                Cmb_Tax.SelectedValue = CInt(IIf(IsDBNull(.Item("Tax")), 0, .Item("Tax")))
                txt_Qty.Text = CDbl(IIf(IsDBNull(.Item("Qty")), 0, .Item("Qty")))
                ShowDisplayQty()
                ' The quantity as loaded is read back from the text box with Val after
                ' ShowDisplayQty has run.
                _loadedQty = Val(txt_Qty.Text)
                CB_IsActive.Checked = IIf(IsDBNull(.Item("IsActive")), False, .Item("IsActive"))
                Cmb_Units.SelectedValue = CInt(IIf(IsDBNull(.Item("Units")), 0, .Item("Units")))
                Cmb_Supplier.SelectedValue = CInt(IIf(IsDBNull(.Item("Supplier")), 0, .Item("Supplier")))
                Txt_FirstCost.Text = CDbl(IIf(IsDBNull(.Item("FirstCost")), 0, .Item("FirstCost")))
                Txt_FinalCost.Text = CDbl(IIf(IsDBNull(.Item("FinalCost")), 0, .Item("FinalCost")))
                Txt_Cost.Text = CDbl(IIf(IsDBNull(.Item("Cost")), 0, .Item("Cost")))
                Txt_SellPrice.Text = CDbl(IIf(IsDBNull(.Item("SellPrice")), 0, .Item("SellPrice")))
                Txt_Price2.Text = CDbl(IIf(IsDBNull(.Item("Price2")), 0, .Item("Price2")))
                Txt_Price3.Text = CDbl(IIf(IsDBNull(.Item("Price3")), 0, .Item("Price3")))
                Txt_LimitsDemand.Text = CDbl(IIf(IsDBNull(.Item("LimitsDemand")), 0, .Item("LimitsDemand")))
                Txt_WarnPeriods.Text = CDbl(IIf(IsDBNull(.Item("WarnPeriods")), 0, .Item("WarnPeriods")))
                Dtp_EndDate.Value = IIf(IsDBNull(.Item("EndDate")), DateTime.Now, .Item("EndDate"))
                CB_OpAlternateName.Checked = IIf(IsDBNull(.Item("OpAlternateName")), False, .Item("OpAlternateName"))
                Txt_AlternatName.Text = IIf(IsDBNull(.Item("AlternatName")), "", .Item("AlternatName"))
                Txt_StartBalance.Text = CDbl(IIf(IsDBNull(.Item("StartBalance")), 0, .Item("StartBalance")))
                Cmb_ProductType.SelectedIndex = IIf(IsDBNull(.Item("ProductType")), 0, .Item("ProductType"))
                Cmb_TaxMode.SelectedIndex = IIf(IsDBNull(.Item("TaxMode")), 0, .Item("TaxMode"))

                ' The image decode has its own Try so that a bad stored image only clears the
                ' picture instead of skipping the remaining fields.
                Try
                    If Not IsDBNull(.Item("Items")) Then
                        Pic_Items.Image = StreamToImage(.Item("Items"), Me.Text)
                    Else
                        Pic_Items.Image = Nothing
                    End If
                Catch
                    Pic_Items.Image = Nothing
                End Try

                ' ID becomes -1 when the row has no ID.
                ID = IIf(IsDBNull(.Item("ID")), -1, .Item("ID"))
                txt_ItemName.Text = Txt_ProductNameAr.Text
                txt_Code.Text = Txt_ProductBarcode.Text
                lbl_Error.Text = ""
            End With

            ' The grid is filled from the barcode text set above, so it must come after the field
            ' assignments.
            FillGvDataByBarcode(Txt_ProductBarcode.Text)

            Me.ResumeLayout()

        Catch ex As Exception
            ' Layout is resumed here too, because the Try was left before its own ResumeLayout
            ' ran.
            Log_Error(Me.Text, "FillProductInfoOptimized", ex)
            Me.ResumeLayout()
        End Try
    End Sub

    Private Sub ClearCache()
        ' Clearing the group table alone already forces a reload, and resetting the timestamp also
        ' makes any later age check fail.
        cachedGroupsData = Nothing
        cachedProductsData.Clear()
        lastTreeRefreshTime = DateTime.MinValue
    End Sub

    Private Function GetGroupsDataCached() As DataTable
        Try
            ' The cached table is returned only while its age in seconds is strictly below
            ' CACHE_REFRESH_SECONDS. For example, a load 30 seconds ago under a 30-second limit
            ' reloads.
            If cachedGroupsData IsNot Nothing AndAlso
           (DateTime.Now - lastTreeRefreshTime).TotalSeconds < CACHE_REFRESH_SECONDS Then
                Return cachedGroupsData
            End If

            Dim BR_GroupItems As New DA_POS.DA_GroupItems
            cachedGroupsData = BR_GroupItems.SelectAll()
            lastTreeRefreshTime = DateTime.Now
            Return cachedGroupsData

        Catch ex As Exception
            Log_Error(Me.Text, "GetGroupsDataCached", ex)
            ' When SelectAll throws, neither the cache nor the timestamp is updated, so the next
            ' call tries again.
            Return New DataTable
        End Try
    End Function

    Private Function GetProductsDataCached(groupId As Integer) As DataTable
        Try
            ' Entries never expire. They stay until InvalidateProductsCache,
            ' InvalidateAllProductsCache or ClearCache removes them. A failed load stores nothing.
            If cachedProductsData.ContainsKey(groupId) Then
                Return cachedProductsData(groupId)
            End If

            Dim BR_Products As New DA_POS.DA_Products
            Dim dt As DataTable = BR_Products.GetProductsOfGroup(groupId)
            cachedProductsData(groupId) = dt
            Return dt

        Catch ex As Exception
            Log_Error(Me.Text, "GetProductsDataCached", ex)
            Return New DataTable
        End Try
    End Function

    ''' <summary>
    ''' Removes only this group's table, so the next GetProductsDataCached call for it reloads from
    ''' the database.
    ''' </summary>
    Private Sub InvalidateProductsCache(groupId As Integer)
        If cachedProductsData.ContainsKey(groupId) Then
            cachedProductsData.Remove(groupId)
        End If
    End Sub

    Private Sub InvalidateAllProductsCache()
        cachedProductsData.Clear()
    End Sub

    ''' <summary>
    ''' Each keystroke stops the timer and then restarts it, so the search runs only after typing
    ''' pauses. An empty or blank query rebuilds the full tree at once without the timer.
    ''' </summary>
    Private Sub Txt_FastSearch_TextChanged(sender As Object, e As EventArgs)
        Try
            If searchTimer IsNot Nothing Then searchTimer.Stop()

            lastSearchQuery = Txt_FastSearch.Text.Trim()

            If String.IsNullOrWhiteSpace(lastSearchQuery) Then
                FillTreeView()
                lbl_Error.Text = ""
            Else
                If searchTimer IsNot Nothing Then searchTimer.Start()
            End If

        Catch ex As Exception
            Log_Error(Me.Text, "Txt_FastSearch_TextChanged", ex)
        End Try
    End Sub

    Private Sub InitializeBackgroundWorker()
        Try
            ' The handlers are attached only when the worker is first created, so repeated calls
            ' do not subscribe them twice.
            If loadingWorker Is Nothing Then
                loadingWorker = New BackgroundWorker()
                AddHandler loadingWorker.DoWork, AddressOf LoadingWorker_DoWork
                AddHandler loadingWorker.RunWorkerCompleted, AddressOf LoadingWorker_Completed
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "InitializeBackgroundWorker", ex)
        End Try
    End Sub

    ''' <summary>
    ''' This runs on the worker thread. A failure is stored in e.Result instead of escaping, so the
    ''' completion handler can log it.
    ''' </summary>
    Private Sub LoadingWorker_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            isLoadingData = True
            LoadAllProductsCache()
        Catch ex As Exception
            e.Result = ex
        End Try
    End Sub

    Private Sub LoadingWorker_Completed(sender As Object, e As RunWorkerCompletedEventArgs)
        Try
            isLoadingData = False
            ' Result is set only by the catch above, so a non-null Exception here means the load
            ' failed.
            If e.Result IsNot Nothing AndAlso TypeOf e.Result Is Exception Then
                Log_Error(Me.Text, "LoadingWorker_Completed", DirectCast(e.Result, Exception).Message)
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "LoadingWorker_Completed", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Groups a button with a function that builds a form and an action that receives that form.
    ''' </summary>
    Private Class EditorSpec
        Public Trigger As Button
        Public Factory As Func(Of Form)
        Public Accept As Action(Of Form)
    End Class

End Class
