' Maintains customer records through a searchable tree of groups and customers beside an entry
' form. BuildTreeFromData has two modes. With no search it lists active groups, each holding a
' "..." placeholder child; TV_Data_BeforeExpand swaps that placeholder for customers, which
' LoadCustomersForGroupNode adds 250 at a time. With a search it filters the cached _customersData
' table and expands every matching group. Selecting a customer node fills the form through
' LoadCustomerById, and _ID then decides whether Add, Edit or Delete acts (-1 means no record is
' loaded). Search typing is debounced by a timer, and when IsSales is set, saving a new customer
' or double-clicking the loaded one closes the form with DialogResult.OK.
Imports System.Windows.Forms
Imports System.Drawing

Public Class Frm_Customers
    Inherits Frm_Design
    ''' <summary>
    ''' ID of the customer shown in the form, or -1 for a new unsaved entry. Btn_Add inserts only at
    ''' -1, and Btn_Edit and Btn_Delete act only when it is not -1. Clear and group-node selection
    ''' reset it to -1, and LoadCustomerFromRow sets it from the row.
    ''' </summary>
    Public Property _ID As Integer = -1
    ''' <summary>
    ''' Set to the new ID right after a successful insert, so a caller that opened the form in sales
    ''' mode can read which customer was created once the dialog returns OK.
    ''' </summary>
    Public Property CustomerSalesID As Integer = 0
    ''' <summary>
    ''' Picker mode. When True, Clear keeps the name and phone text, a successful insert closes the
    ''' form with OK, and double-clicking the loaded customer's node closes it with OK.
    ''' </summary>
    Public Property IsSales As Boolean = False
    ''' <summary>
    ''' Cache of DA_Customers.SelectAll, filled lazily by EnsureCustomersDataLoaded and read by
    ''' search, paging and LoadCustomerById. Clear sets it to Nothing, so the next load after a save
    ''' or delete rereads the database.
    ''' </summary>
    Private _customersData As DataTable
    ''' <summary>
    ''' Created once by InitializeSearchTimer. Each keystroke stops and restarts it, so the search
    ''' runs only after typing pauses.
    ''' </summary>
    Private searchTimer As Timer
    ''' <summary>
    ''' Trimmed search text shared by every tree rebuild, group expansion and load-more page, so all
    ''' of them apply the same filter. An empty value means no filter.
    ''' </summary>
    Private lastSearchQuery As String = ""

    ''' <summary>
    ''' Debounce delay in milliseconds. If "a", "b" and "c" are typed less than 300 ms apart, one
    ''' search for "abc" runs 300 ms after the last key.
    ''' </summary>
    Private Const searchDebounceMs As Integer = 300

    Public Sub New()

        ' A LanguagID setting of 1 selects Arabic and any other value selects English. The
        ' language and ChangeLayoutForm run before InitializeComponent. ApplyModernDesign must
        ' follow InitializeComponent because it restyles and reparents controls the designer
        ' creates.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()

        InitializeComponent()

        ' Apply modern design after InitializeComponent()
        ApplyModernDesign()

    End Sub

    ''' <summary>
    ''' Inserts a new customer, but only when no record is loaded. If _ID is not -1, validation
    ''' still runs but nothing is saved. Empty Discount, MaxLimit and CustBalance boxes are stored
    ''' as 0. IIf evaluates both branches, so the text is read in either case.
    ''' </summary>
    Private Sub Btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add.Click
        Dim customer As New SELNOLOR.BR_Customers
        Dim customersDA As New DA_POS.DA_Customers
        Try
            ' IsValid already shows its own message and focuses the offending field, so a failure
            ' here only needs to stop.
            If Not IsValid() Then
                Exit Sub
            End If
            If _ID = -1 Then
                customer.GroupID = Cmb_GroupID.SelectedValue
                customer.CustName = Txt_CustName.Text
                customer.Discount = IIf(Txt_Discount.Text = "", 0, Txt_Discount.Text)
                customer.MaxLimit = IIf(Txt_MaxLimit.Text = "", 0, Txt_MaxLimit.Text)
                customer.Phone1 = Txt_Phone1.Text
                customer.Phone2 = Txt_Phone2.Text
                customer.Fax = Txt_Fax.Text
                customer.Address1 = Txt_Address1.Text
                customer.Email = Txt_Email.Text
                customer.Notes = Txt_Notes.Text
                customer.PriceType = Cmb_PriceType.SelectedValue
                customer.PayType = Cmb_PayType.SelectedValue
                customer.IsActive = CB_IsActive.Checked
                customer.RegisterDate = Dtp_RegisterDate.Value
                customer.CardNo = Txt_CardNo.Text
                customer.CustBalance = IIf(Txt_CustBalance.Text = "", 0, Txt_CustBalance.Text)
                ' The ID returned by Insert becomes both _ID and CustomerSalesID. The form
                ' therefore points at the saved row until Clear resets _ID.
                _ID = customersDA.Insert(customer)
                CustomerSalesID = _ID

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                Dim frmok As New Frm_Message(MessageHandler.ResManager.GetString("SaveDone"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                frmok.ShowDialog()
                Txt_CustName.Text = ""
                Txt_Phone1.Text = ""

                ' In sales mode the form closes with OK so the caller can pick up CustomerSalesID.
                ' Otherwise Clear resets _ID, drops the cache and rebuilds the tree, so the new
                ' customer appears when its group is expanded.
                If IsSales = True Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    Clear()

                End If
            End If
        Catch ex As Exception
            ' Any exception from validation, the insert or the dialogs is only logged. Values
            ' already assigned, such as _ID after a successful Insert, stay as they are.
            PublicFunctions.Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the checks in a fixed order: name not empty, a group selected, then (for new records
    ''' only) the phone not already used. The first failure writes the message in red to lbl_Error,
    ''' shows a modal message, moves focus and returns False. For example, an empty name with no
    ''' group selected reports only the name.
    ''' </summary>
    Public Function IsValid() As Boolean

        Try
            If Txt_CustName.Text = "" Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterCustomerName")
                lbl_Error.ForeColor = Color.Red
                Dim frmok As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterCustomerName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                frmok.ShowDialog()
                Txt_CustName.Focus()
                Return False
            End If

            ' SelectedIndex is also -1 when FillCustomersGroup found no active groups and left the
            ' combo unbound. In that state no customer can be saved.
            If Cmb_GroupID.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterGroupName")
                lbl_Error.ForeColor = Color.Red
                Dim frmok As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterGroupName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                frmok.ShowDialog()
                Cmb_GroupID.Focus()
                Return False
            End If
            ' Check that the phone number is not already used
            If _ID = -1 Then
                ' The duplicate-phone check runs only for inserts, so editing a customer without
                ' changing the phone does not clash with that customer's own row. Any nonzero
                ' result from CheckPhoneIsExsist blocks the save, and the text is passed as typed,
                ' including an empty phone.
                Dim customer As New SELNOLOR.BR_Customers
                Dim customersDA As New DA_POS.DA_Customers
                customer.Phone1 = Txt_Phone1.Text
                If customersDA.CheckPhoneIsExsist(customer) <> 0 Then
                    lbl_Error.Text = MessageHandler.ResManager.GetString("CheckPhoneIsExsist")
                    lbl_Error.ForeColor = Color.Red
                    Dim frmok As New Frm_Message(MessageHandler.ResManager.GetString("CheckPhoneIsExsist"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                    frmok.ShowDialog()
                    Txt_CustName.Focus()
                    Return False
                End If


            End If
        Catch ex As Exception
            ' An exception in any check is logged and shown, and validation fails.
            PublicFunctions.ShowError(Me.Text, "IsValid", ex)
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Updates the loaded customer using the same field mapping as Btn_Add plus the ID. The value
    ''' returned by Update is stored in _ID, but Clear resets it to -1 straight after. After every
    ''' successful edit the form is therefore back in new-entry state with a freshly built tree.
    ''' </summary>
    Private Sub Btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Edit.Click
        Dim customer As New SELNOLOR.BR_Customers
        Dim customersDA As New DA_POS.DA_Customers
        Try
            If Not IsValid() Then
                Exit Sub
            End If
            If _ID <> -1 Then
                customer.ID = _ID
                customer.GroupID = Cmb_GroupID.SelectedValue
                customer.CustName = Txt_CustName.Text
                customer.Discount = IIf(Txt_Discount.Text = "", 0, Txt_Discount.Text)
                customer.MaxLimit = IIf(Txt_MaxLimit.Text = "", 0, Txt_MaxLimit.Text)
                customer.Phone1 = Txt_Phone1.Text
                customer.Phone2 = Txt_Phone2.Text
                customer.Fax = Txt_Fax.Text
                customer.Address1 = Txt_Address1.Text
                customer.Email = Txt_Email.Text
                customer.Notes = Txt_Notes.Text
                customer.PriceType = Cmb_PriceType.SelectedValue
                customer.PayType = Cmb_PayType.SelectedValue
                customer.IsActive = CB_IsActive.Checked
                customer.RegisterDate = Dtp_RegisterDate.Value
                customer.CardNo = Txt_CardNo.Text
                customer.CustBalance = IIf(Txt_CustBalance.Text = "", 0, Txt_CustBalance.Text)
                _ID = customersDA.Update(customer)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("EditDone")
                Dim frmok As New Frm_Message(MessageHandler.ResManager.GetString("EditDone"), MessageHandler.ResManager.GetString("Edit"), False, "", False)
                frmok.ShowDialog()
                ' Clear rebuilds the tree from a dropped cache. The two assignments after it
                ' matter only in sales mode, where Clear keeps the name and phone.
                Clear()
                Txt_CustName.Text = ""
                Txt_Phone1.Text = ""
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the loaded customer unless CheckIfSalesUsed returns any row for its ID; in that case
    ''' a message is shown and nothing changes. With no record loaded it reports NoDataForDelete and
    ''' still calls Clear.
    ''' </summary>
    Private Sub Btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Delete.Click
        Dim customer As New SELNOLOR.BR_Customers
        Dim customersDA As New DA_POS.DA_Customers
        Try
            If _ID <> -1 Then
                customer.ID = _ID
                Dim dt As DataTable
                dt = customersDA.CheckIfSalesUsed(customer)
                If dt.Rows.Count > 0 Then
                    Dim frmok As New Frm_Message(MessageHandler.ResManager.GetString("Thisclientcannotbedeleted"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                    frmok.ShowDialog()
                    Exit Sub

                Else
                    ' Clear runs only after Delete returns, so the rebuilt tree no longer shows
                    ' the deleted customer.
                    customersDA.Delete(customer)
                    lbl_Error.ForeColor = Color.Green
                    lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                    Dim frmok As New Frm_Message(MessageHandler.ResManager.GetString("DeleteDone"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                    frmok.ShowDialog()
                    Clear()
                End If


            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                Dim frmok As New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                frmok.ShowDialog()
                Clear()
                Exit Sub
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clear already blanks the name and phone outside sales mode. The explicit blanking also
    ''' empties them in sales mode, where Clear keeps them.
    ''' </summary>
    Private Sub Btn_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Refresh.Click

        Clear()
        Txt_CustName.Text = ""
        Txt_Phone1.Text = ""
    End Sub
    ''' <summary>
    ''' Returns the form to new-entry state: _ID -1, cache dropped, fields blanked, date set to now,
    ''' active ticked, search reset. It then rebuilds the unfiltered tree. In sales mode the name
    ''' and phone are kept, and focus goes to the name if a phone is present, otherwise to the
    ''' phone.
    ''' </summary>
    Public Sub Clear()
        _ID = -1
        ' Dropping the cache makes the next search, page or lookup reread the customers, so
        ' inserts, edits and deletes made since the last load are picked up.
        _customersData = Nothing
        If IsSales = False Then
            Txt_CustName.Text = ""
            Txt_Phone1.Text = ""
        Else
            If Txt_Phone1.Text.Trim <> "" Then
                Txt_CustName.Select()
            Else
                Txt_Phone1.Select()

            End If
        End If
        Txt_CardNo.Text = ""
        Txt_Phone2.Text = ""
        Txt_Fax.Text = ""
        Txt_Address1.Text = ""
        Txt_Email.Text = ""
        Txt_Notes.Text = ""
        lbl_Error.Text = ""
        Txt_CustBalance.Text = ""
        Txt_Discount.Text = ""
        Txt_MaxLimit.Text = ""
        Dtp_RegisterDate.Value = Date.Now
        CB_IsActive.Checked = True

        ' Clear search field
        lastSearchQuery = ""
        ' Grey text marks the placeholder, which is left alone. Clearing a real query fires
        ' Txt_FastSearch_TextChanged with empty text, which rebuilds the tree right away; FillGV
        ' below then rebuilds it once more.
        If Txt_FastSearch.ForeColor <> Color.Gray Then
            Txt_FastSearch.Clear()
        End If

        If IsSales = False Then
            Txt_CustName.Focus()
        End If

        ' lastSearchQuery is already empty here, so this rebuild always shows the group list
        ' without a filter.
        FillGV()
    End Sub
    ''' <summary>
    ''' The SystemColor and TextColor settings hold ARGB integers stored as text. They are converted
    ''' with CInt and applied to the title label; the search box, info label and tree get fixed
    ''' colours.
    ''' </summary>
    Public Sub FillColor()
        Label16.BackColor = System.Drawing.Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Label16.ForeColor = System.Drawing.Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Txt_FastSearch.BackColor = Color.White
        Txt_FastSearch.ForeColor = Color.FromArgb(50, 50, 50)
        Lbl_SearchInfo.BackColor = Color.Transparent
        Lbl_SearchInfo.ForeColor = Color.FromArgb(100, 150, 100)
        TV_Data.BackColor = Color.White
        TV_Data.ForeColor = Color.Black
    End Sub

    Private Sub Frm_Customers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' FillCustomersGroup is handed to DataWatch.Watch together with the "DA_CustomersGroups."
        ' prefix. This call sits outside the Try, so an exception here is not logged by the
        ' handler below.
        DataWatch.Watch(Me, "DA_CustomersGroups.", AddressOf FillCustomersGroup)
        Try
            ' The images must be registered before any node is created, because every node uses
            ' image index 0 (group) or 1 (customer). The placeholder is set grey before Clear
            ' runs, so Clear's colour check leaves it in place.
            SetupTreeImages()
            InitializeSearchTimer()

            ' Set placeholder text for search field
            Txt_FastSearch.Text = If(LanguageID = Languages.Arabic, UiText.T("بحث سريع..."), "Quick search...")
            Txt_FastSearch.ForeColor = Color.Gray

            ' The combos are bound before Clear so that group, pay type and price type lists exist
            ' before the first tree build and any save.
            FillCustomersGroup()
            FillPaymentType()
            FillPriceType()
            Clear()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Frm_Customers_Load", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 is the group icon and index 1 the customer icon, matching the indexes passed to
    ''' every TreeNode here. The Count check stops a second call from appending duplicate images.
    ''' </summary>
    Private Sub SetupTreeImages()
        ' Load images into ImageList if not already loaded
        If ImageList1.Images.Count = 0 Then
            ImageList1.Images.Add(My.Resources.Groups)      ' Index 0
            ImageList1.Images.Add(My.Resources.Customers)   ' Index 1
        End If
        ' Assign ImageList to TreeView
        TV_Data.ImageList = ImageList1
    End Sub

    Private Sub InitializeSearchTimer()
        ' The Nothing check ensures a single timer with a single Tick handler. A second call would
        ' otherwise create another timer and a duplicate search.
        If searchTimer Is Nothing Then
            searchTimer = New Timer()
            searchTimer.Interval = searchDebounceMs
            AddHandler searchTimer.Tick, AddressOf SearchTimer_Tick
        End If
    End Sub

    ''' <summary>
    ''' Binds pay types only when rows come back. With no rows the combo keeps its previous
    ''' contents, and its SelectedValue is what Btn_Add and Btn_Edit store as PayType.
    ''' </summary>
    Public Sub FillPaymentType()
        Dim customersDA As New DA_POS.DA_Customers
        Dim dt As DataTable
        dt = customersDA.GetPaymentType
        If dt.Rows.Count > 0 Then
            Me.Cmb_PayType.DisplayMember = "PaymentType"
            Me.Cmb_PayType.ValueMember = "Pymnt_Type_ID"
            Me.Cmb_PayType.DataSource = dt
        End If
    End Sub
    ' The POS's price levels, values 1-3.
    Public Sub FillPriceType()
        ' Select's index overload counts from 0, so i + 1 makes the first entry of
        ' Frm_SalesPOS.LevelNames key 1, the second key 2, and so on. LoadCustomerFromRow falls
        ' back to 1 for a null PriceType, which selects that first entry.
        Me.Cmb_PriceType.DisplayMember = "Value"
        Me.Cmb_PriceType.ValueMember = "Key"
        Me.Cmb_PriceType.DataSource = Frm_SalesPOS.LevelNames.Select(Function(n, i) New KeyValuePair(Of Integer, String)(i + 1, n)).ToList()
    End Sub
    ''' <summary>
    ''' Binds only active groups, with ID as value and CustomerGroupName as text. With no rows the
    ''' previous binding stays. Errors are logged under the name "FillUsersGroup".
    ''' </summary>
    Public Sub FillCustomersGroup()
        Dim groupsDA As New DA_POS.DA_CustomersGroups
        Dim dt As DataTable
        Try
            dt = groupsDA.GetCustomerGroupIsActive()
            If dt.Rows.Count > 0 Then
                Me.Cmb_GroupID.ValueMember = "ID"
                Me.Cmb_GroupID.DisplayMember = "CustomerGroupName"
                Me.Cmb_GroupID.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try

    End Sub
    Public Sub FillGV()
        FillTreeView()
    End Sub
    ''' <summary>
    ''' Passes the current cache, which may be Nothing, and lastSearchQuery. BuildTreeFromData loads
    ''' customers itself only when a query is present.
    ''' </summary>
    Public Sub FillTreeView()
        Try
            BuildTreeFromData(_customersData, lastSearchQuery)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillTreeView", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ensures customer data is loaded from database.
    ''' </summary>
    Private Sub EnsureCustomersDataLoaded()
        ' SelectAll runs at most once between Clear calls. If it throws, the error is logged and
        ' the cache stays Nothing, which every caller treats like an empty table.
        Try
            If _customersData Is Nothing Then
                Dim customersDA As New DA_POS.DA_Customers
                _customersData = customersDA.SelectAll()
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "EnsureCustomersDataLoaded", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads customers for a specific group node on demand,
    ''' in batches of 250 starting at startIndex.
    ''' </summary>
    Private Sub LoadCustomersForGroupNode(ByVal groupNode As TreeNode, ByVal groupId As Integer, ByVal startIndex As Integer, Optional ByVal searchQuery As String = "")
        ' Appends one page of up to 250 customers of groupId, sorted by name and filtered by
        ' searchQuery, starting at startIndex in the filtered list. With 600 matches, start 0 adds
        ' rows 0 to 249 plus a node tagged LOADMORE:g:250. Start 250 adds 250 to 499 and a node
        ' tagged 500. Start 500 adds the last 100 and no load-more node.
        Try
            TV_Data.BeginUpdate()

            ' Ensure data is loaded
            EnsureCustomersDataLoaded()

            ' Each early return must call EndUpdate to balance the BeginUpdate above, or the tree
            ' would stay frozen.
            If _customersData Is Nothing OrElse _customersData.Rows.Count = 0 Then
                TV_Data.EndUpdate()
                Return
            End If

            ' Prepare search query
            Dim query As String = searchQuery.Trim().ToLower()
            Dim hasSearch As Boolean = Not String.IsNullOrWhiteSpace(query)

            ' Filter customers for this specific group
            Dim allCustomers As List(Of DataRow) = _customersData.AsEnumerable() _
                .Where(Function(r) (If(IsDBNull(r("GroupID")), -1, Convert.ToInt32(r("GroupID"))) = groupId)) _
                .OrderBy(Function(r) If(IsDBNull(r("CustName")), "", r("CustName").ToString())) _
                .ToList()

            ' The full filtered and sorted list is rebuilt for every page, and the page is taken
            ' by position. Pages therefore line up only while the cache and query stay the same. A
            ' null GroupID counts as -1 and a null name sorts as an empty string.
            Dim filteredCustomers As New List(Of DataRow)
            If Not hasSearch Then
                filteredCustomers = allCustomers
            Else
                ' Check if group name matches
                Dim groupMatches As Boolean = groupNode.Text.ToLower().Contains(query)

                ' Matching is a case-insensitive substring test on name, phone and card number. A
                ' query found in the group node's text keeps every customer of the group; for
                ' example, "tail" in a group named "Retail" matches them all.
                For Each row As DataRow In allCustomers
                    Dim name As String = If(IsDBNull(row("CustName")), "", row("CustName").ToString())
                    Dim phone As String = If(IsDBNull(row("Phone1")), "", row("Phone1").ToString())
                    Dim card As String = If(IsDBNull(row("CardNo")), "", row("CardNo").ToString())
                    Dim match As Boolean = groupMatches _
                                        OrElse name.ToLower().Contains(query) _
                                        OrElse phone.ToLower().Contains(query) _
                                        OrElse card.ToLower().Contains(query)
                    If match Then filteredCustomers.Add(row)
                Next
            End If

            Dim totalCount As Integer = filteredCustomers.Count
            Dim batchSize As Integer = 250
            ' endIndex is clamped to the list length. A start of 500 with 600 matches gives 600,
            ' and a start at or past the total adds nothing.
            Dim endIndex As Integer = Math.Min(startIndex + batchSize, totalCount)

            ' Remove "Load more" node if exists
            If groupNode.Nodes.Count > 0 AndAlso groupNode.Nodes(groupNode.Nodes.Count - 1).Tag IsNot Nothing AndAlso
                   groupNode.Nodes(groupNode.Nodes.Count - 1).Tag.ToString().StartsWith("LOADMORE:") Then
                ' The old load-more node is always the last child. It is removed first so the new
                ' page follows the existing customers and a fresh load-more node, if any, goes at
                ' the end.
                groupNode.Nodes.RemoveAt(groupNode.Nodes.Count - 1)
            End If

            ' Add customers for this group
            For i As Integer = startIndex To endIndex - 1
                Dim row As DataRow = filteredCustomers(i)
                Dim name As String = If(IsDBNull(row("CustName")), "", row("CustName").ToString())
                Dim phone As String = If(IsDBNull(row("Phone1")), "", row("Phone1").ToString())
                Dim displayText As String = name
                If phone <> "" Then displayText &= " - " & phone
                Dim customerNode As New TreeNode(displayText, 1, 1)
                ' Tag formats read elsewhere: "C:id" for customers, "G:id" for groups,
                ' "LOADMORE:groupId:nextStart" for paging, and "DUMMY" for the unloaded
                ' placeholder. TV_Data_AfterSelect and TV_Data_NodeMouseDoubleClick dispatch on
                ' these prefixes.
                customerNode.Tag = "C:" & row("ID").ToString()
                groupNode.Nodes.Add(customerNode)
            Next

            ' Add "Load more" node if there are more customers
            If endIndex < totalCount Then
                Dim loadMoreText As String = If(LanguageID = Languages.Arabic,
                    String.Format("عرض المزيد... (تم عرض {0} من {1})", endIndex, totalCount),
                    String.Format("Load more... (Showing {0} of {1})", endIndex, totalCount))
                Dim loadMoreNode As New TreeNode(loadMoreText, 1, 1)
                ' The tag stores the next start index, so selecting this node resumes right after
                ' the last customer shown.
                loadMoreNode.Tag = $"LOADMORE:{groupId}:{endIndex}"
                loadMoreNode.ForeColor = Color.Blue
                groupNode.Nodes.Add(loadMoreNode)
            End If

            TV_Data.EndUpdate()
        Catch ex As Exception
            ' EndUpdate is repeated in the Catch so an exception part-way through the page still
            ' unfreezes the tree.
            TV_Data.EndUpdate()
            PublicFunctions.Log_Error(Me.Text, "LoadCustomersForGroupNode", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the tree and rebuilds it in one of two modes. Without a query it lists active groups
    ''' with placeholders and no customers. With a query it works from the _customersData cache,
    ''' adding only groups with matches and the first 250 of each.
    ''' </summary>
    Private Sub BuildTreeFromData(ByVal dt As DataTable, Optional ByVal searchQuery As String = "")
        Try
            TV_Data.BeginUpdate()
            TV_Data.Nodes.Clear()

            Dim query As String = searchQuery.Trim().ToLower()
            Dim hasSearch As Boolean = Not String.IsNullOrWhiteSpace(query)

            ' When no search: load groups and show "..." dummy nodes
            If Not hasSearch Then
                ' Groups come straight from GetCustomerGroupIsActive, so an active group with no
                ' customers still appears. Customers stay unloaded until a group is expanded.
                Lbl_SearchInfo.Text = ""
                ' Load groups from database instead of extracting from dt
                Dim groupsDA As New DA_POS.DA_CustomersGroups
                Dim groupsDt As DataTable = groupsDA.GetCustomerGroupIsActive()

                If groupsDt IsNot Nothing AndAlso groupsDt.Rows.Count > 0 Then
                    For Each row As DataRow In groupsDt.Rows
                        Dim groupId As Integer = If(IsDBNull(row("ID")), -1, Convert.ToInt32(row("ID")))
                        Dim groupName As String = If(IsDBNull(row("CustomerGroupName")), "", row("CustomerGroupName").ToString())
                        Dim groupNode As New TreeNode(groupName, 0, 0)
                        groupNode.Tag = "G:" & groupId.ToString()
                        ' This single "..." child shows the expand glyph. Its DUMMY tag is what
                        ' TV_Data_BeforeExpand checks to decide that the group's customers still
                        ' need loading.
                        Dim dummy As New TreeNode("...", 1, 1)
                        dummy.Tag = "DUMMY"
                        groupNode.Nodes.Add(dummy)
                        TV_Data.Nodes.Add(groupNode)
                    Next
                End If
            Else
                ' With search: ensure data and filter
                EnsureCustomersDataLoaded()

                If _customersData Is Nothing OrElse _customersData.Rows.Count = 0 Then
                    Lbl_SearchInfo.Text = ""
                    TV_Data.EndUpdate()
                    Return
                End If

                ' In search mode, groups are built from the customer rows' GroupID and GroupName
                ' columns and ordered by name. A group with no customers never appears. The
                ' anonymous-type Key fields make two rows fall in the same group only when both ID
                ' and name are equal.
                Dim groups = _customersData.AsEnumerable() _
                    .GroupBy(Function(r) New With {
                        Key .GroupID = If(IsDBNull(r("GroupID")), -1, Convert.ToInt32(r("GroupID"))),
                        Key .GroupName = If(IsDBNull(r("GroupName")), "", r("GroupName").ToString())
                    }) _
                    .OrderBy(Function(g) g.Key.GroupName)

                Dim totalCustomers As Integer = 0
                For Each g In groups
                    Dim groupMatches As Boolean = g.Key.GroupName.ToLower().Contains(query)
                    Dim customersForGroup As New List(Of DataRow)
                    ' Sorting uses CustName.ToString(); DBNull converts to an empty string, so
                    ' customers with null names come first.
                    For Each r In g.OrderBy(Function(row) row("CustName").ToString())
                        Dim name As String = If(IsDBNull(r("CustName")), "", r("CustName").ToString())
                        Dim phone As String = If(IsDBNull(r("Phone1")), "", r("Phone1").ToString())
                        Dim card As String = If(IsDBNull(r("CardNo")), "", r("CardNo").ToString())
                        Dim match As Boolean = groupMatches _
                                            OrElse name.ToLower().Contains(query) _
                                            OrElse phone.ToLower().Contains(query) _
                                            OrElse card.ToLower().Contains(query)
                        If match Then customersForGroup.Add(r)
                    Next

                    ' Matched groups are added already filled and without a DUMMY child. The
                    ' ExpandAll below therefore does not trigger lazy loading for them.
                    If customersForGroup.Count > 0 Then
                        Dim groupNode As New TreeNode(g.Key.GroupName, 0, 0)
                        groupNode.Tag = "G:" & g.Key.GroupID.ToString()

                        ' When searching, show limited customers per group (first 250)
                        Dim totalCount As Integer = customersForGroup.Count
                        Dim initialBatchSize As Integer = 250
                        ' The first batch is 250, the same page size LoadCustomersForGroupNode
                        ' uses, so the load-more node's start index of 250 carries on seamlessly.
                        Dim previewCount As Integer = Math.Min(initialBatchSize, totalCount)

                        For i = 0 To previewCount - 1
                            Dim r = customersForGroup(i)
                            Dim name As String = If(IsDBNull(r("CustName")), "", r("CustName").ToString())
                            Dim phone As String = If(IsDBNull(r("Phone1")), "", r("Phone1").ToString())
                            Dim displayText As String = name
                            If phone <> "" Then displayText &= " - " & phone
                            Dim customerNode As New TreeNode(displayText, 1, 1)
                            customerNode.Tag = "C:" & r("ID").ToString()
                            groupNode.Nodes.Add(customerNode)
                            ' Counts only the customers displayed. A group with 300 matches adds
                            ' 250 to the total shown in Lbl_SearchInfo.
                            totalCustomers += 1
                        Next

                        ' Add "Load more" node if there are more customers
                        If previewCount < totalCount Then
                            Dim loadMoreText As String = If(LanguageID = Languages.Arabic,
                                String.Format("عرض المزيد... (تم عرض {0} من {1})", previewCount, totalCount),
                                String.Format("Load more... (Showing {0} of {1})", previewCount, totalCount))
                            Dim loadMoreNode As New TreeNode(loadMoreText, 1, 1)
                            loadMoreNode.Tag = $"LOADMORE:{g.Key.GroupID}:{previewCount}"
                            loadMoreNode.ForeColor = Color.Blue
                            groupNode.Nodes.Add(loadMoreNode)
                        End If

                        TV_Data.Nodes.Add(groupNode)
                    End If
                Next
                TV_Data.ExpandAll()
                Lbl_SearchInfo.Text = If(LanguageID = Languages.Arabic, totalCustomers.ToString() & UiText.T(" عميل"), totalCustomers.ToString() & " customer(s)")
            End If

            TV_Data.EndUpdate()
        Catch ex As Exception
            TV_Data.EndUpdate()
            PublicFunctions.Log_Error(Me.Text, "BuildTreeFromData", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles lazy loading when a group node is expanded.
    ''' </summary>
    Private Sub TV_Data_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles TV_Data.BeforeExpand
        ' Loads a group's first page the first time it is expanded. Only a node whose sole child
        ' is tagged DUMMY is loaded, so collapsing and re-expanding keeps the customers and pages
        ' already shown.
        Try
            Dim expandingNode As TreeNode = e.Node
            If expandingNode IsNot Nothing AndAlso expandingNode.Tag IsNot Nothing Then
                Dim tagStr As String = expandingNode.Tag.ToString()
                If tagStr.StartsWith("G:") Then
                    ' The text after "G:" is parsed as the group ID. A non-numeric tag throws and
                    ' is only logged.
                    Dim groupId As Integer = Convert.ToInt32(tagStr.Substring(2))

                    ' Check if this node only has a dummy node (not loaded yet)
                    If expandingNode.Nodes.Count = 1 AndAlso expandingNode.Nodes(0).Tag IsNot Nothing AndAlso
                       expandingNode.Nodes(0).Tag.ToString() = "DUMMY" Then
                        expandingNode.Nodes.Clear()
                        ' lastSearchQuery may already hold new text whose debounced rebuild has
                        ' not yet run. Expanding a group in that moment loads only customers that
                        ' match the pending query.
                        LoadCustomersForGroupNode(expandingNode, groupId, 0, lastSearchQuery)
                    End If
                End If
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "TV_Data_BeforeExpand", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles node selection in tree.
    ''' </summary>
    Private Sub TV_Data_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TV_Data.AfterSelect
        ' Dispatches on the tag prefix of the selected node. Any other tag, such as DUMMY, does
        ' nothing.
        Try
            If TV_Data.SelectedNode Is Nothing Then Return

            Dim selectedNode As TreeNode = TV_Data.SelectedNode
            Dim tag As String = Convert.ToString(selectedNode.Tag)

            If tag.StartsWith("G:") Then
                ' Group node selected - prepare form for new customer with this group
                Dim groupId As Integer = CInt(tag.Substring(2))
                ' Selecting a group starts a new entry in that group. The fields are blanked much
                ' as Clear does, but the cache, search box and tree are left alone, so the tree
                ' does not rebuild under the cursor.
                _ID = -1
                Txt_CustName.Text = ""
                Txt_Phone1.Text = ""
                Txt_Phone2.Text = ""
                Txt_Fax.Text = ""
                Txt_Address1.Text = ""
                Txt_Email.Text = ""
                Txt_Notes.Text = ""
                Txt_CardNo.Text = ""
                Txt_CustBalance.Text = ""
                Txt_Discount.Text = ""
                Txt_MaxLimit.Text = ""
                CB_IsActive.Checked = True
                Dtp_RegisterDate.Value = Date.Now
                Cmb_GroupID.SelectedValue = groupId
                lbl_Error.Text = ""
            ElseIf tag.StartsWith("C:") Then
                ' Customer node selected - load customer
                Dim customerId As Integer = CInt(tag.Substring(2))
                ' Customer IDs come from the "C:" tags written when the nodes were built.
                LoadCustomerById(customerId)
            ElseIf tag.StartsWith("LOADMORE:") Then
                ' "Load more" node selected - load more customers for that group
                Dim parts() As String = tag.Split(":"c)
                Dim groupId As Integer = Convert.ToInt32(parts(1))
                Dim startIndex As Integer = Convert.ToInt32(parts(2))
                ' Find the parent group node
                Dim parentNode As TreeNode = selectedNode.Parent
                ' The new page is appended to the parent group. LoadCustomersForGroupNode removes
                ' the selected load-more node as part of that.
                LoadCustomersForGroupNode(parentNode, groupId, startIndex, lastSearchQuery)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "TV_Data_AfterSelect", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a customer by ID and populates the form fields.
    ''' </summary>
    Private Sub LoadCustomerById(ByVal customerId As Integer)
        ' Looks in the cache first and falls back to SelectByID. The filter text is built from an
        ' Integer, so it is always of the form "ID = 42". If neither source finds the row, the
        ' form is left unchanged.
        Try
            ' First try to find it in _customersData
            If _customersData IsNot Nothing Then
                Dim rows() As DataRow = _customersData.Select("ID = " & customerId.ToString())
                If rows.Length > 0 Then
                    LoadCustomerFromRow(rows(0))
                    Return
                End If
            End If

            ' If not found, load from database
            Dim customer As New SELNOLOR.BR_Customers
            Dim customersDA As New DA_POS.DA_Customers
            customer.ID = customerId
            Dim dt As DataTable = customersDA.SelectByID(customer)
            If dt.Rows.Count > 0 Then
                LoadCustomerFromRow(dt.Rows(0))
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "LoadCustomerById", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads customer data from a DataRow into form fields.
    ''' </summary>
    Private Sub LoadCustomerFromRow(ByVal row As DataRow)
        ' Each null column maps to a default: empty text, PriceType and PayType 1, IsActive False,
        ' RegisterDate now. A null IsActive therefore loads unticked, while Clear ticks the box
        ' for new entries. IIf evaluates both branches, which here only reads the same column
        ' twice.
        _ID = IIf(IsDBNull(row("ID")), -1, row("ID"))
        Cmb_GroupID.SelectedValue = IIf(IsDBNull(row("GroupID")), "", row("GroupID"))
        Txt_CustName.Text = IIf(IsDBNull(row("CustName")), "", row("CustName"))
        Txt_Phone1.Text = IIf(IsDBNull(row("Phone1")), "", row("Phone1"))
        Txt_Discount.Text = IIf(IsDBNull(row("Discount")), "", row("Discount"))
        Txt_MaxLimit.Text = IIf(IsDBNull(row("MaxLimit")), "", row("MaxLimit"))
        Txt_Phone2.Text = IIf(IsDBNull(row("Phone2")), "", row("Phone2"))
        Txt_Fax.Text = IIf(IsDBNull(row("Fax")), "", row("Fax"))
        Txt_Address1.Text = IIf(IsDBNull(row("Address1")), "", row("Address1"))
        Txt_Email.Text = IIf(IsDBNull(row("Email")), "", row("Email"))
        Txt_Notes.Text = IIf(IsDBNull(row("Notes")), "", row("Notes"))
        Cmb_PriceType.SelectedValue = IIf(IsDBNull(row("PriceType")), 1, row("PriceType"))
        Cmb_PayType.SelectedValue = IIf(IsDBNull(row("PayType")), 1, row("PayType"))
        CB_IsActive.Checked = IIf(IsDBNull(row("IsActive")), False, row("IsActive"))
        Dtp_RegisterDate.Value = IIf(IsDBNull(row("RegisterDate")), DateTime.Now, row("RegisterDate"))
        Txt_CardNo.Text = IIf(IsDBNull(row("CardNo")), "", row("CardNo"))
        Txt_CustBalance.Text = IIf(IsDBNull(row("CustBalance")), "", row("CustBalance"))
    End Sub

    ''' <summary>
    ''' The timer is stopped before searching so it fires once per pause. It reads lastSearchQuery
    ''' at tick time, which holds the latest text typed.
    ''' </summary>
    Private Sub SearchTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        searchTimer.Stop()
        PerformFastSearch(lastSearchQuery)
    End Sub

    ''' <summary>
    ''' Both branches end in BuildTreeFromData. With no cache, FillTreeView uses lastSearchQuery;
    ''' otherwise the argument is used. Every caller passes a value equal to lastSearchQuery, so
    ''' both branches filter the same way.
    ''' </summary>
    Private Sub PerformFastSearch(ByVal searchQuery As String)
        Try
            ' If no data loaded, load it first
            If _customersData Is Nothing Then
                FillTreeView()
            Else
                ' Rebuild tree with search filter, preserving loaded customers
                BuildTreeFromData(_customersData, searchQuery)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "PerformFastSearch", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Grey text means the placeholder is showing, so the change is ignored. Real text is trimmed
    ''' and stored. Empty text rebuilds the group list at once, and anything else restarts the
    ''' debounce timer instead of searching on every key.
    ''' </summary>
    Private Sub Txt_FastSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_FastSearch.TextChanged
        ' Ignore if text is just the placeholder
        If Txt_FastSearch.ForeColor = Color.Gray Then Exit Sub

        If searchTimer IsNot Nothing Then searchTimer.Stop()
        lastSearchQuery = Txt_FastSearch.Text.Trim()

        ' If search is empty, show all groups without filter
        If String.IsNullOrWhiteSpace(lastSearchQuery) Then
            PerformFastSearch("")
        Else
            ' Restart timer for debounced search
            If searchTimer IsNot Nothing Then searchTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Clearing the placeholder fires TextChanged while the text is still grey, so that change is
    ''' ignored. The dark colour is set only afterwards.
    ''' </summary>
    Private Sub Txt_FastSearch_Enter(sender As Object, e As EventArgs) Handles Txt_FastSearch.Enter
        If Txt_FastSearch.ForeColor = Color.Gray Then
            Txt_FastSearch.Text = ""
            Txt_FastSearch.ForeColor = Color.FromArgb(50, 50, 50)
        End If
    End Sub

    ''' <summary>
    ''' Restores the placeholder only when the box is left empty. lastSearchQuery is reset after the
    ''' placeholder text is assigned, so any search started by that text change runs with an empty
    ''' query, and the tree returns to the full group list.
    ''' </summary>
    Private Sub Txt_FastSearch_Leave(sender As Object, e As EventArgs) Handles Txt_FastSearch.Leave
        If Txt_FastSearch.Text.Trim() = "" Then
            Txt_FastSearch.Text = If(LanguageID = Languages.Arabic, UiText.T("بحث سريع..."), "Quick search...")
            Txt_FastSearch.ForeColor = Color.Gray
            lastSearchQuery = ""
            PerformFastSearch("")
        End If
    End Sub

    Private Sub Txt_CustName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_CustName.TextChanged
        lbl_Error.Text = ""
    End Sub
    Private Sub Cmb_GroupID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_GroupID.SelectedIndexChanged
        lbl_Error.Text = ""
    End Sub


    ''' <summary>
    ''' The Enter key moves focus through two chains. The first runs group, name, phone 1, address,
    ''' phone 2, fax, email, notes, discount, max limit, balance and back to group. The second runs
    ''' price type, pay type, active, date, card number, balance. Comparing KeyData exactly means
    ''' Shift+Enter or Ctrl+Enter does not move focus.
    ''' </summary>
    Private Sub Cmb_GroupID_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_GroupID.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_CustName.Focus()
        End If
    End Sub
    Private Sub Txt_CustName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_CustName.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Phone1.Focus()
        End If
    End Sub
    Private Sub Txt_Phone1_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Phone1.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Address1.Focus()
        End If
    End Sub
    Private Sub Txt_Phone2_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Phone2.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Fax.Focus()
        End If
    End Sub
    Private Sub Txt_Fax_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Fax.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Email.Focus()
        End If
    End Sub
    Private Sub Txt_Address1_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Address1.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Phone2.Focus()
        End If
    End Sub
    Private Sub Txt_Email_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Email.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Notes.Focus()
        End If
    End Sub
    Private Sub Txt_Notes_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Notes.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Discount.Focus()
        End If
    End Sub
    Private Sub Cmb_PriceType_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_PriceType.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_PayType.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Each key press in Discount and MaxLimit goes through Text_Double_Validation, which receives
    ''' the event arguments.
    ''' </summary>
    Private Sub Txt_Discount_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_Discount.KeyPress
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_MaxLimit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_MaxLimit.KeyPress
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub


    Private Sub Cmb_PayType_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_PayType.KeyDown
        If e.KeyData = Keys.Enter Then
            CB_IsActive.Focus()
        End If
    End Sub
    Private Sub CB_IsActive_KeyDown(sender As Object, e As KeyEventArgs) Handles CB_IsActive.KeyDown
        If e.KeyData = Keys.Enter Then
            Dtp_RegisterDate.Focus()
        End If
    End Sub
    Private Sub Dtp_RegisterDate_KeyDown(sender As Object, e As KeyEventArgs) Handles Dtp_RegisterDate.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_CardNo.Focus()
        End If
    End Sub
    Private Sub Txt_CardNo_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_CardNo.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_CustBalance.Focus()
        End If
    End Sub

    Private Sub Txt_Discount_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Discount.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_MaxLimit.Focus()
        End If
    End Sub
    Private Sub Txt_MaxLimit_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_MaxLimit.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_CustBalance.Focus()
        End If
    End Sub
    Private Sub Txt_CustBalance_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_CustBalance.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_GroupID.Focus()
        End If
    End Sub

    ''' <summary>
    ''' After ShowSubScreen returns, the group combo is rebound and the tree rebuilt, so groups
    ''' added or renamed there show up.
    ''' </summary>
    Private Sub Btn_addcustomergroup_Click(sender As Object, e As EventArgs) Handles Btn_addcustomergroup.Click
        Dim F As New Frm_CustomersGroups
        ScreenChrome.ShowSubScreen(F, Me)
        FillCustomersGroup()
        FillGV()
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub


    Private Sub TV_Data_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TV_Data.NodeMouseDoubleClick
        ' _ID holds whatever the last selected node loaded, so the form closes only when the
        ' double-clicked node is that customer's node. A group or load-more node does not close it.
        If IsSales And _ID <> -1 AndAlso Convert.ToString(e.Node.Tag) = "C:" & _ID Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    ' ── Modern panel-based re-layout (card form + list card) ──────────────
    Private _custDesignApplied As Boolean
    ''' <summary>
    ''' Panels built in code by ApplyModernDesign: the header holds the title and close button, and
    ''' the body table holds the list card and the form card.
    ''' </summary>
    Private _header As ModernPanel
    Private _body As TableLayoutPanel
    Private _formCard As ModernCard
    Private _listCard As ModernCard
    ''' <summary>
    ''' Pixel sizes: header height, action toolbar height, and the height of the notes row in the
    ''' field grid.
    ''' </summary>
    Private Const HeaderHeight As Integer = 56
    Private Const ActionHeight As Integer = 74
    Private Const NotesHeight As Integer = 78

    ''' <summary>
    ''' Rebuilds the designer layout into a header and a two-card body. The flag is set before the
    ''' Try, so a failed attempt is not retried. LayoutHeader runs after ResumeLayout because it
    ''' positions controls from the header's real size.
    ''' </summary>
    Friend Sub ApplyModernDesign()
        If _custDesignApplied Then Return
        _custDesignApplied = True
        Try
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))

            Me.SuspendLayout()
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            Me.BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)
            ModernSkin.Apply(Me)
            ModernLayout.HideRulerPanels(Me)
            ModernLayout.StatusBar(lbl_Error, 30)

            BuildHeader()
            BuildBody()
            Me.ResumeLayout(True)
            LayoutHeader()

            ' Enforces a minimum of 1024×680 and enlarges only the dimension that is too small;
            ' 900×700 becomes 1024×700.
            MinimumSize = New Size(1024, 680)
            If Height < MinimumSize.Height OrElse Width < MinimumSize.Width Then
                Size = New Size(Math.Max(Width, 1024), Math.Max(Height, 680))
            End If
            StartPosition = FormStartPosition.CenterScreen
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the title label and the close button into a new top panel and undocks them so
    ''' LayoutHeader can place them by hand. The panel re-runs LayoutHeader on every resize.
    ''' </summary>
    Private Sub BuildHeader()
        _header = New ModernPanel()
        _header.Dock = DockStyle.Top
        _header.Height = HeaderHeight
        _header.BackColor = ModernTheme.Surface
        _header.EdgeColor = ModernTheme.Border
        _header.EdgeSide = DockStyle.Bottom

        Label16.Dock = DockStyle.None
        Label16.AutoSize = True
        Label16.BackColor = Color.Transparent
        Label16.ForeColor = ModernTheme.TextPrimary
        Label16.Font = ModernTheme.GetFont(14, FontStyle.Bold)
        _header.Controls.Add(Label16)

        Btn_CloseSol.Dock = DockStyle.None
        Btn_CloseSol.Size = New Size(42, 32)
        Btn_CloseSol.FlatStyle = FlatStyle.Flat
        Btn_CloseSol.FlatAppearance.BorderSize = 0
        Btn_CloseSol.Cursor = Cursors.Hand
        _header.Controls.Add(Btn_CloseSol)

        Controls.Add(_header)
        ' WinForms docks controls from the end of the Controls collection. Putting the header last
        ' makes it claim the top strip before the Fill body at index 0 takes the rest.
        ModernLayout.SetChildIndexSafe(_header, Controls.Count - 1)
        AddHandler _header.Resize, AddressOf LayoutHeader
    End Sub

    Private Sub LayoutHeader()
        If _header Is Nothing Then Return
        Dim h As Integer = _header.ClientSize.Height
        ' The title is placed 24 px from the right edge and the close button 18 px from the left.
        ' Both are centred vertically by integer division; in a 56 px header the 32 px button sits
        ' at y = 12.
        Label16.Location = New Point(_header.ClientSize.Width - Label16.Width - 24, (h - Label16.Height) \ 2)
        Btn_CloseSol.Location = New Point(18, (h - Btn_CloseSol.Height) \ 2)
        _header.Invalidate()
    End Sub

    ''' <summary>
    ''' Two columns: a fixed 340 px column for the search list and a 100% column for the form. The
    ''' body goes to index 0 so it docks last and fills what the header leaves.
    ''' </summary>
    Private Sub BuildBody()
        _body = ModernLayout.Table(2, 1)
        _body.Dock = DockStyle.Fill
        _body.Padding = New Padding(14, 12, 14, 12)
        _body.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 340))
        _body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        _body.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        BuildListCard()
        BuildFormCard()

        _body.Controls.Add(_listCard, 0, 0)
        _body.Controls.Add(_formCard, 1, 0)
        Me.Controls.Add(_body)
        ModernLayout.SetChildIndexSafe(_body, 0)

        ' These designer group boxes are hidden because their fields have been moved into the
        ' cards.
        GroupBox1.Visible = False
        GroupBox4.Visible = False
    End Sub

    ''' <summary>
    ''' The controls are added as tree, info label, then search box. Since the last added docks
    ''' first, the search box sits on top, the count label below it, and the tree fills the
    ''' remaining space.
    ''' </summary>
    Private Sub BuildListCard()
        _listCard = New ModernCard()
        _listCard.Dock = DockStyle.Fill
        _listCard.Margin = New Padding(6, 0, 0, 0)
        _listCard.Padding = New Padding(10, 10, 10, 10)

        Txt_FastSearch.Dock = DockStyle.Top
        Txt_FastSearch.BorderStyle = BorderStyle.FixedSingle
        Txt_FastSearch.BackColor = ModernTheme.Surface
        Txt_FastSearch.Font = ModernTheme.GetFont(10.5!, FontStyle.Regular)
        Txt_FastSearch.Margin = New Padding(0)

        Lbl_SearchInfo.Dock = DockStyle.Top
        Lbl_SearchInfo.Height = 22
        Lbl_SearchInfo.BackColor = Color.Transparent
        Lbl_SearchInfo.ForeColor = ModernTheme.TextSecondary
        Lbl_SearchInfo.Font = ModernTheme.GetFont(8.5!, FontStyle.Regular)
        Lbl_SearchInfo.TextAlign = ContentAlignment.MiddleRight

        TV_Data.Dock = DockStyle.Fill
        TV_Data.BorderStyle = BorderStyle.None
        TV_Data.BackColor = ModernTheme.Surface
        TV_Data.ForeColor = ModernTheme.TextPrimary
        TV_Data.Font = ModernTheme.GetFont(10.0!, FontStyle.Regular)
        TV_Data.ItemHeight = 26
        TV_Data.Indent = 20
        TV_Data.ShowLines = False
        TV_Data.HideSelection = False
        TV_Data.FullRowSelect = True
        ModernTheme.EnableDoubleBuffer(TV_Data)

        _listCard.Controls.Add(TV_Data)
        _listCard.Controls.Add(Lbl_SearchInfo)
        _listCard.Controls.Add(Txt_FastSearch)
    End Sub

    Private Sub BuildFormCard()
        _formCard = New ModernCard()
        _formCard.Dock = DockStyle.Fill
        _formCard.Margin = New Padding(0, 0, 6, 0)
        _formCard.Padding = New Padding(16, 14, 16, 8)

        ' Action bar docked Bottom so the Dock.Top field grid does not slide behind it.
        StyleActionBar()

        ' Fields in a two-column grid
        Dim grid = ModernLayout.FieldGrid(2, 9, 38, False)
        ' A fixed height keeps the Top-docked grid from stretching. Row 8 is given the absolute
        ' notes height so the multiline box has room.
        grid.Dock = DockStyle.Top
        grid.Height = 382          ' room for a comfortable notes box
        grid.RowStyles(8) = New RowStyle(SizeType.Absolute, NotesHeight)

        ' Each Place call puts a label and its editor in a grid cell, given as column then row.
        ' The group combo is paired with the add-group button as a side button.
        ModernLayout.Place(grid, 0, 0, Label10, ModernLayout.WithSideButton(Cmb_GroupID, Btn_addcustomergroup, 34))
        ModernLayout.Place(grid, 1, 0, Nothing, CB_IsActive)
        ModernLayout.Place(grid, 0, 1, Label17, Txt_CustName)
        ModernLayout.Place(grid, 1, 1, Label11, Txt_CardNo)
        ModernLayout.Place(grid, 0, 2, Label3, Txt_Phone1)
        ModernLayout.Place(grid, 1, 2, Label2, Txt_Phone2)
        ModernLayout.Place(grid, 0, 3, Label5, Txt_Address1)
        ModernLayout.Place(grid, 1, 3, Label4, Txt_Fax)
        ModernLayout.Place(grid, 0, 4, Label6, Txt_Email)
        ModernLayout.Place(grid, 1, 4, Label12, Dtp_RegisterDate)
        ModernLayout.Place(grid, 0, 5, Label13, Txt_Discount)
        ModernLayout.Place(grid, 1, 5, Label14, Txt_MaxLimit)
        ModernLayout.Place(grid, 0, 6, Label15, Txt_CustBalance)
        ModernLayout.Place(grid, 1, 6, Label9, Cmb_PayType)
        ' price type, then notes spanning the row
        grid.RowStyles(7) = New RowStyle(SizeType.AutoSize)
        ModernLayout.Place(grid, 0, 7, Label8, Cmb_PriceType)
        ModernLayout.Place(grid, 0, 8, Label7, Nothing)
        StyleNotes()
        ' Notes sits in row 8 from column 1 and spans three columns, with its label placed alone
        ' in column 0.
        grid.Controls.Add(Txt_Notes, 1, 8)
        grid.SetColumnSpan(Txt_Notes, 3)

        StyleActiveBox()

        _formCard.Controls.Add(grid)
        _formCard.Controls.Add(ToolStrip1)
        ' The toolbar at index 1 docks to the bottom before the grid at index 0 docks to the top,
        ' so the grid cannot overlap the toolbar.
        ModernLayout.SetChildIndexSafe(ToolStrip1, 1)
        ModernLayout.SetChildIndexSafe(grid, 0)
    End Sub

    ''' <summary>
    ''' Docking is turned off and all four sides are anchored, so the notes box stretches to fill
    ''' its 78 px row minus the margins.
    ''' </summary>
    Private Sub StyleNotes()
        If Txt_Notes Is Nothing Then Exit Sub
        Txt_Notes.Multiline = True
        Txt_Notes.ScrollBars = ScrollBars.Vertical
        Txt_Notes.BorderStyle = BorderStyle.FixedSingle
        Txt_Notes.BackColor = ModernTheme.Surface
        Txt_Notes.ForeColor = ModernTheme.TextPrimary
        Txt_Notes.Font = ModernTheme.GetFont(10, FontStyle.Regular)
        Txt_Notes.Dock = DockStyle.None
        Txt_Notes.Margin = New Padding(4, 6, 4, 8)
        Txt_Notes.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
    End Sub

    ''' <summary>
    ''' Anchoring left and right lets the auto-sized checkbox follow its cell's width within the
    ''' grid row.
    ''' </summary>
    Private Sub StyleActiveBox()
        If CB_IsActive Is Nothing Then Exit Sub
        CB_IsActive.AutoSize = True
        CB_IsActive.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        CB_IsActive.BackColor = Color.Transparent
        CB_IsActive.ForeColor = ModernTheme.TextPrimary
        CB_IsActive.Font = ModernTheme.GetFont(9.75!, FontStyle.Regular)
    End Sub

    ' Styles the action bar docked on the bottom of the form card.
    Private Sub StyleActionBar()
        ' Turns the toolbar into a flowing right-to-left bar with no overflow menu, so every
        ' button stays visible. Each button shows its image before its text, and labels whose text
        ' is "-" are hidden.
        If ToolStrip1 Is Nothing Then Exit Sub
        ToolStrip1.Dock = DockStyle.Bottom
        ToolStrip1.Height = ActionHeight
        ToolStrip1.BackColor = ModernTheme.Surface
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New Size(20, 20)
        ToolStrip1.RightToLeft = RightToLeft.Yes
        ToolStrip1.Font = ModernTheme.GetFont(9.75!, FontStyle.Bold)
        ToolStrip1.Renderer = New ToolStripProfessionalRenderer()
        ToolStrip1.LayoutStyle = ToolStripLayoutStyle.Flow
        ToolStrip1.CanOverflow = False
        For Each itm As ToolStripItem In ToolStrip1.Items
            Dim b = TryCast(itm, ToolStripButton)
            If b IsNot Nothing Then
                b.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                b.TextImageRelation = TextImageRelation.ImageBeforeText
                b.Padding = New Padding(6, 4, 6, 4)
                b.Margin = New Padding(4, 2, 4, 2)
                b.AutoSize = True
                b.ForeColor = ModernTheme.TextPrimary
            Else
                Dim l = TryCast(itm, ToolStripLabel)
                If l IsNot Nothing AndAlso l.Text = "-" Then l.Visible = False
            End If
        Next
    End Sub
End Class
