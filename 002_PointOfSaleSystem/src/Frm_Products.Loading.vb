Imports System.Drawing.Printing
Imports System.Security
Imports DA_POS
Imports SELNOLOR
Imports GeneralApp
Imports System.ComponentModel

Partial Public Class Frm_Products
    Inherits Frm_Design

    ' Caching للتحسين

    ' Caching والـ Debouncing للتحسين

    Private Sub Frm_Products_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CH_018
        HookItemMode()

        ' ParallelData prefetch. يجلب lookup data لـ ComboBoxes
        _pre = ParallelData.Prefetch(New Dictionary(Of String, Func(Of DataTable)) From {
            {"settings", Function() New DA_ProgramSettings().SelectAll(Frm_Login.PointNumber)},
            {"coins", Function() New DA_Coins().GetLocalCoins()},
            {"stores", Function() New DA_Store().SelectAll()},
            {"groups", Function() New DA_GroupItems().GetItemsGroupIsActive()},
            {"units", Function() New DA_Units().SelectAll()},
            {"tax", Function() New DA_Tax().SelectAll()}
        })

        ApplyManualQtyLock()

        ' Live refresh when settings change in the Settings form
        DataWatch.Watch(Me, "DA_Suppliers.", AddressOf FillSuppliers)
        DataWatch.Watch(Me, "DA_GroupItems.", AddressOf FillItemsGroup)
        DataWatch.Watch(Me, "DA_Units.", AddressOf FillUnits)
        DataWatch.Watch(Me, "DA_Tax.", AddressOf FillTax)
        DataWatch.Watch(Me, "DA_Store.", AddressOf FillGvComboBox)

        SplitContainer1.SplitterDistance = 280


        FillSetting()

        ' تحميل الأصناف في الشجرة
        FillTreeViewFast() ' كامل TreeView


        ' تحميل البيانات
        FillTax()
        FillItemsGroup()
        FillGvComboBox()
        FillUnits()
        CoinsDetails()
        FillSuppliers()

        IsClear()
        ' Both labels must be empty for the print button to be disabled; text in either one
        ' enables it.
        If lbl_barcode.Text = "" And lbl_ItemName.Text = "" Then
            Btn_PrintBarcodee.Enabled = False
        Else
            Btn_PrintBarcodee.Enabled = True
        End If
        Txt_ProductBarcode.Focus()
        Txt_ProductBarcode.Select()
        If BarcodeV <> "" Then
            ' البحث عن المنتجات باستخدام الباركود
            SearchProductsByBarcode(BarcodeV.Trim())
            Txt_ProductNameAr.Focus()
            Txt_ProductNameAr.Select()
            BarcodeV = "" ' نقترح مسح المتغير بعد الاستخدام لتجنب أي حالات غير مرغوب فيها
        End If

        ' تهيئة Timer للـ Debouncing
        InitializeSearchTimer()

        ' إضافة Event Handler للبحث السريع
        AddHandler Txt_FastSearch.TextChanged, AddressOf Txt_FastSearch_TextChanged

    End Sub

    Private Sub Frm_Products_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' تنظيف Timer
            If searchTimer IsNot Nothing Then
                ' The timer is stopped before Dispose so no Tick fires during form teardown.
                searchTimer.Stop()
                searchTimer.Dispose()
            End If

            ' تنظيف BackgroundWorker
            If loadingWorker IsNot Nothing Then
                loadingWorker.Dispose()
            End If

            ' تنظيف Cache
            ClearCache()

            ' تنظيف DataTable
            If cachedProductsList IsNot Nothing Then
                cachedProductsList.Dispose()
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Frm_Products_FormClosing", ex)
        End Try
    End Sub

    Private Sub ApplyModernUITheme()
        Try
            ' Apply professional color scheme
            Txt_FastSearch.BackColor = Color.White
            Txt_FastSearch.ForeColor = Color.FromArgb(50, 50, 50)
            Txt_FastSearch.Font = New Font("Segoe UI", 11, FontStyle.Regular)
            Txt_FastSearch.Padding = New Padding(5, 5, 5, 5)
            
            Lbl_SearchInfo.BackColor = Color.Transparent
            Lbl_SearchInfo.ForeColor = Color.FromArgb(100, 150, 100)
            Lbl_SearchInfo.Font = New Font("Segoe UI", 9, FontStyle.Regular)
            
            ' TreeView modern styling
            TV_Data.BackColor = Color.White
            TV_Data.ForeColor = Color.FromArgb(50, 50, 50)
            TV_Data.Font = New Font("Segoe UI", 10, FontStyle.Regular)
            
            ' Button styling updates
            Dim button As Object
            ' Me.Controls holds only top-level controls; buttons inside containers such as
            ' SplitContainer1 are not restyled.
            For Each button In Me.Controls
                If TypeOf button Is Button Then
                    Dim btn As Button = CType(button, Button)
                    btn.FlatStyle = FlatStyle.Flat
                    btn.Font = New Font("Segoe UI", 10, FontStyle.Regular)
                    btn.ForeColor = Color.White
                    
                    ' Different colors for different buttons
                    If btn.BackColor = Color.Indigo Then
                        btn.BackColor = Color.FromArgb(70, 100, 180)
                    End If
                End If
            Next
            
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "ApplyModernUITheme", ex)
        End Try
    End Sub

    Public Sub CoinsDetails()
        Dim coinsDA As New DA_Coins
        Dim coinsRules As New BR_Coins
        Try
            ' Prefer the preloaded currency row from ParallelData.Take,
            ' falling back to querying the currency details directly.
            Dim dt As DataTable = ParallelData.Take(_pre, "coins", Function() coinsDA.GetLocalCoins)
            ' Only the first row is read. An empty table throws, and the Catch logs it and leaves the
            ' previous currency values in place.
            VarCurrencyValue = dt.Rows(0)("ConversionFactor")
            VarCurrencyDecimalDigit = dt.Rows(0)("NumberOfDecimalPlaces")
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "CoinsDetails", ex)
        End Try

    End Sub

    Public Sub FillGvComboBox()
        Try
            Dim dao As New DA_Store
            Dim dt As DataTable = ParallelData.Take(_pre, "stores", Function() dao.SelectAll)
            ' Column index 3 is the store combo column that the DataBindingComplete handler also
            ' reads as Cells(3).
            Dim dgvcmb = DirectCast(gv_MultiStore.Columns(3), DataGridViewComboBoxColumn)
            ' Respect branch scope: only stores the logged-in branch is allowed
            ' to see are valid targets for a stock transfer.
            If dt IsNot Nothing Then
                ' FilterStoresTable runs on a copy, so the table handed back by Take is left as it
                ' was for any other reader.
                dt = dt.Copy()
                AppSession.FilterStoresTable(dt)
            End If
            _allStores = dt
            ' HideForeignStoreRows and the DataBindingComplete handler read _allStores and
            ' _masterStoreId, so this method must run before the grid is bound.
            _masterStoreId = DisplayStoreId()

            Dim displayDt As DataTable = dt
            If _masterStoreId.HasValue AndAlso dt IsNot Nothing Then
                ' Clone copies only the columns, so displayDt starts empty and gets every allowed
                ' store except the master store. Rows with a null ID are kept.
                displayDt = dt.Clone()
                For Each r As DataRow In dt.Rows
                    ' Convert.ToInt32 is guarded by the IsDBNull test, so rows without an ID never
                    ' throw here.
                    If IsDBNull(r("ID")) OrElse Convert.ToInt32(r("ID")) <> _masterStoreId.Value Then
                        displayDt.ImportRow(r)
                    End If
                Next
            End If

            dgvcmb.DataSource = displayDt
            dgvcmb.DisplayMember = "StoreName"
            dgvcmb.ValueMember = "ID"
            ' Mono sets these on the column's template only: rows already in the grid (the new row
            ' of an unbound grid) get them here, else their dropdown lists no store.
            For Each r As DataGridViewRow In gv_MultiStore.Rows
                Dim c = TryCast(r.Cells(3), DataGridViewComboBoxCell)
                If c IsNot Nothing AndAlso Not c.ReadOnly Then c.DataSource = displayDt : c.DisplayMember = "StoreName" : c.ValueMember = "ID"
            Next

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillGvComboBox", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Store this display is scoped to: the main store of the current branch.
    ''' </summary>
    Private Shared Function DisplayStoreId() As Integer?
        ' This can return Nothing when the branch has no main store. In that case no row is hidden
        ' as the master row and the dropdown lists every allowed store.
        Return DA_MultiStore.BranchMainStoreId(AppSession.BranchID)
    End Function

    ''' <summary>
    ''' When the display is scoped to a branch store other than the master store,
    ''' override the Qty text box with that store's own balance.
    ''' Otherwise this is a no-op.
    ''' </summary>
    Private Sub ShowDisplayQty()
        Try
            Dim itemId As String = Txt_ProductBarcode.Text.Trim()
            If itemId = "" Then Return

            Dim selectedStore As Integer? = DisplayStoreId()
            Dim masterStoreId As Integer? = DA_MultiStore.MasterStoreId()
            ' The Qty box keeps its value when the branch has no main store or when that store is
            ' the master store.
            If Not selectedStore.HasValue OrElse
               (masterStoreId.HasValue AndAlso masterStoreId.Value = selectedStore.Value) Then Return

            Dim isMaster As Boolean
            Dim qty As Double = DA_MultiStore.ItemQty(itemId, selectedStore.Value, isMaster)
            txt_Qty.Text = qty.ToString()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "ShowDisplayQty", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Defense-in-depth at the row layer: hide the DataGridView rows that
    ''' point at stores outside the caller's allowed set, and the master-store row.
    ''' The column-level datasource already filters the dropdown to only the scoped
    ''' stores, but this keeps foreign stores out of the grid itself.
    ''' </summary>
    Private Sub HideForeignStoreRows()
        If _allStores Is Nothing Then Return

        ' Resolve allowed store IDs from the already-filtered _allStores table.
        Dim allowedStoreIds As New HashSet(Of Integer)
        For Each r As DataRow In _allStores.Rows
            If Not IsDBNull(r("ID")) Then allowedStoreIds.Add(Convert.ToInt32(r("ID")))
        Next

        ' Detach the grid from UI hooks while we edit row state so we don't
        ' fire selection events in the middle of the loop.
        Dim cm = TryCast(Me.BindingContext(gv_MultiStore.DataSource), CurrencyManager)
        If cm IsNot Nothing Then cm.SuspendBinding()

        Try
            For Each row As DataGridViewRow In gv_MultiStore.Rows
                If row.IsNewRow Then Continue For

                ' A store id of 0 fails the "> 0" test below, so such rows are hidden only if the
                ' master store id is 0.
                Dim cellStoreId As Integer = CInt(CellNumber(row.Cells("Col_Storeid").Value))
                ' Hide the master-store row AND any row whose store is outside the
                ' allowed set. Rows with unknown or zero store_id stay visible.
                ' When allowed set is nothing (super admin), the second term never
                ' fires and only the master row is hidden.
                Dim shouldHide As Boolean = _
                    (_masterStoreId.HasValue AndAlso cellStoreId = _masterStoreId.Value) OrElse _
                    (AppSession.AllowedBranches IsNot Nothing AndAlso _
                     cellStoreId > 0 AndAlso Not allowedStoreIds.Contains(cellStoreId))
                ' A DataGridView refuses to hide the row at the currency manager's position, which
                ' is why binding is suspended above and the row is deselected before it is hidden.
                If shouldHide AndAlso row.Selected Then row.Selected = False
                ' Visible is assigned only when it differs from the wanted state, so rows already
                ' in that state are not touched again.
                If row.Visible = shouldHide Then row.Visible = Not shouldHide
            Next
        Finally
            If cm IsNot Nothing Then cm.ResumeBinding()
        End Try
    End Sub

    ''' <summary>
    ''' Once the grid finishes binding its DataSource, hide the foreign-store rows
    ''' and make the Store cell of the master-store row read-only.
    ''' </summary>
    Private Sub gv_MultiStore_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles gv_MultiStore.DataBindingComplete
        Try
            HideForeignStoreRows()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "HideForeignStoreRows", ex)
        End Try

        ' The master row is left unlocked when there is no main store or the store list never
        ' loaded.
        If Not _masterStoreId.HasValue OrElse _allStores Is Nothing Then Return
        Try
            For Each row As DataGridViewRow In gv_MultiStore.Rows
                If row.IsNewRow Then Continue For
                If CInt(CellNumber(row.Cells("Col_Storeid").Value)) <> _masterStoreId.Value Then Continue For

                ' Index 3 must stay the same column that FillGvComboBox binds through Columns(3).
                Dim cell = TryCast(row.Cells(3), DataGridViewComboBoxCell)
                If cell Is Nothing Then Continue For

                ' Replace the filtered per-row datasource with _allStores (which
                ' FillGvComboBox already scoped to the allowed branches) and make
                ' the Store cell read-only so the master row cannot be retargeted.
                cell.DataSource = _allStores
                cell.DisplayMember = "StoreName"
                cell.ValueMember = "ID"
                cell.ReadOnly = True
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "gv_MultiStore_DataBindingComplete", ex)
        End Try
    End Sub

    Public Sub FillTreeView()
        Try
            TV_Data.Nodes.Clear()

            ' ✅ جلب البيانات من الـ Cache أو من الـ Database
            Dim dtGroups As DataTable = GetGroupsDataCached()

            ' نبحث عن الـ Groups اللي مش موجودة في الـ Cache
            Dim missingGroupIds As New List(Of Integer)
            For i As Integer = 0 To dtGroups.Rows.Count - 1
                Dim groupId = CInt(dtGroups.Rows(i)("ID"))
                If Not cachedProductsData.ContainsKey(groupId) Then
                    missingGroupIds.Add(groupId)
                End If
            Next

            ' ✅ جلب الأصناف للمجموعات المفقودة فقط
            If missingGroupIds.Count > 0 Then
                ' One query loads the products of every group, and the rows are then split per
                ' group below.
                Dim dtAllProducts = New DA_Products().GetProductsOfAllGroups()
                For Each groupId In missingGroupIds
                    ' Clone gives each missing group an empty table with the product columns. A
                    ' group with no products still gets a cache entry and is not queried again on
                    ' the next fill.
                    cachedProductsData(groupId) = dtAllProducts.Clone()
                Next


                For Each row As DataRow In dtAllProducts.Rows
                    Dim groupTable As DataTable = Nothing
                    If IsDBNull(row("ProductsGroup")) = False AndAlso
                       cachedProductsData.TryGetValue(CInt(row("ProductsGroup")), groupTable) AndAlso
                       missingGroupIds.Contains(CInt(row("ProductsGroup"))) Then
                        groupTable.ImportRow(row)
                    End If
                Next
            End If

            ' ✅ ربط الـ ImageList
            TV_Data.ImageList = ImageList1

            ' ✅ لكل مجموعة، أضف العقدة الرئيسية والعقد الفرعية للأصناف
            For i As Integer = 0 To dtGroups.Rows.Count - 1
                Dim groupId = CInt(dtGroups.Rows(i)("ID"))
                ' Group name column is ItemsGroupName when present, otherwise ArName.
                Dim groupName = Convert.ToString(dtGroups.Rows(i)(If(dtGroups.Columns.Contains("ItemsGroupName"), "ItemsGroupName", "ArName")))

                ' العقدة الرئيسية للمجموعة (ستحتوي على الأصناف كـ Child Nodes)
                Dim groupNode As New TreeNode(groupName, 0, 0)
                ' The Tag is the group id as a string; RefreshGroupNode finds the node by
                ' comparing it with groupId.ToString().
                groupNode.Tag = groupId.ToString()

                ' ✅ استخدام الـ Cache بدل جلب البيانات مرة أخرى
                Dim dtProducts As DataTable = GetProductsDataCached(groupId)

                ' ✅ أضف الأصناف كـ Child Nodes داخل العقدة الرئيسية
                If dtProducts.Rows.Count > 0 Then
                    For j As Integer = 0 To dtProducts.Rows.Count - 1
                        Dim productName = dtProducts.Rows(j)("ProductName").ToString()
                        Dim productNode As New TreeNode(productName, 1, 1)
                        productNode.Tag = dtProducts.Rows(j)("ID").ToString()
                        groupNode.Nodes.Add(productNode)
                    Next
                End If

                ' إضافة العقدة الرئيسية للشجرة
                TV_Data.Nodes.Add(groupNode)
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillTree", ex)
        End Try
    End Sub
    Public Sub FillTreeViewFast()
        Try
            ' ✅ إذا كان الـ TreeView فارغ أو التحديثة قدمت، نعيد الملء
            If TV_Data.Nodes.Count > 0 AndAlso
           (DateTime.Now - lastTreeRefreshTime).TotalSeconds < CACHE_REFRESH_SECONDS Then
                ' البيانات لسه fresh (أقل من 5 دقايق)
                Return
            End If

            ' ✅ ملء الـ TreeView من الـ Cache
            FillTreeView()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillTreeViewFast", ex)
        End Try
    End Sub

    Public Sub RefreshGroupNode(ByVal groupId As Integer, Optional ByVal selectId As Integer = 0)
        ' The previous flag value is saved so that a nested call restores its caller's state
        ' rather than clearing it.
        Dim wasRebuilding As Boolean = _treeRebuilding
        _treeRebuilding = True
        ' EndUpdate in Finally always pairs with this call, including on the early Exit Sub and on
        ' exceptions.
        TV_Data.BeginUpdate()
        Try
            ' Keep the grid's own cache in sync so subsequent tab switches hit
            ' the in-memory copy instead of re-querying the DB.
            InvalidateProductsCache(groupId)

            Dim groupNode As TreeNode = Nothing
            For Each node As TreeNode In TV_Data.Nodes
                If node.Tag IsNot Nothing AndAlso node.Tag.ToString() = groupId.ToString() Then
                    groupNode = node
                ElseIf selectId > 0 Then
                    ' Heal any stale duplicate of the new product that may have
                    ' been added to a sibling group during a failed move (ESC).
                    For i As Integer = node.Nodes.Count - 1 To 0 Step -1
                        If Convert.ToString(node.Nodes(i).Tag) = selectId.ToString() Then
                            node.Nodes.RemoveAt(i)
                        End If
                    Next
                End If
            Next

            ' Exit Sub inside Try still runs Finally, so EndUpdate and the flag restore still
            ' happen when the group is not in the tree.
            If groupNode Is Nothing Then Exit Sub

            groupNode.Nodes.Clear()

            Dim products As DataTable = GetProductsDataCached(groupId)
            Dim targetNode As TreeNode = Nothing

            For j As Integer = 0 To products.Rows.Count - 1
                Dim productNode As New TreeNode(products.Rows(j)("ProductName").ToString(), 1, 1)
                productNode.Tag = products.Rows(j)("ID").ToString()
                groupNode.Nodes.Add(productNode)
                ' A selectId of 0 means nothing is selected after the refresh.
                If selectId > 0 AndAlso productNode.Tag.ToString() = selectId.ToString() Then
                    targetNode = productNode
                End If
            Next

            If targetNode IsNot Nothing Then
                groupNode.Expand()
                TV_Data.SelectedNode = targetNode
                targetNode.EnsureVisible()
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "RefreshGroupNode", ex)
        Finally
            TV_Data.EndUpdate()
            _treeRebuilding = wasRebuilding
        End Try
    End Sub
    Public Sub FillItemsGroup()
        Dim ItemGroup As New DA_GroupItems
        Try
            ' Prefer the preloaded DataTable from ParallelData.Take.
            Dim dt As DataTable = ParallelData.Take(_pre, "groups", Function() ItemGroup.GetItemsGroupIsActive)
            ' An empty table leaves the combo's previous binding unchanged.
            If dt.Rows.Count > 0 Then
                Cmb_ProductsGroup.ValueMember = "ID"
                Cmb_ProductsGroup.DisplayMember = "ItemsGroupName"
                ' ValueMember and DisplayMember are set before DataSource, so binding happens once
                ' with the right members.
                Cmb_ProductsGroup.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillItemsGroup", ex)
        End Try

    End Sub

    Public Sub FillUnits()
        Dim unit As New DA_Units
        Try
            Dim dt As DataTable = ParallelData.Take(_pre, "units", Function() unit.SelectAll)
            If dt.Rows.Count > 0 Then
                Cmb_Units.ValueMember = "ID"
                Cmb_Units.DisplayMember = "Unit"
                Cmb_Units.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillItemsGroup", ex)
        End Try

    End Sub
    Public Sub FillSuppliers()
        Try
            SupplierCombo.Bind(Cmb_Supplier, False)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillItemsGroup", ex)
        End Try
    End Sub
End Class
