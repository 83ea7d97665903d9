'''
''' Cached lookup tables used by the sale screen, loaded through LookupCache.
'''
Friend NotInheritable Class SaleCatalog

    ''' <summary>
    ''' Caps how many groups Warm preloads items for: with ten active groups, only the first six
    ''' rows in table order get an Items call.
    ''' </summary>
    Private Const WarmGroupCount As Integer = 6
    Public Const CustomersKey As String = "Sale.Customers"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The language ID is built into the groups, items and coins keys, so after a language switch
    ''' those lookups read separate cache entries instead of another language's rows.
    ''' </summary>
    Private Shared ReadOnly Property Language As String
        Get
            Return PublicVariables.LanguageID.ToString()
        End Get
    End Property

    Public Shared ReadOnly Property GroupsKey As String
        Get
            Return "Sale.Groups|" & Language
        End Get
    End Property

    ''' <summary>
    ''' For example, language 1 and group "3" give the key "Sale.Items|1|3".
    ''' </summary>
    Public Shared Function ItemsKey(ByVal group As String) As String
        Return "Sale.Items|" & Language & "|" & group
    End Function

    Public Shared ReadOnly Property IsWarm As Boolean
        Get
            ' Only the current language's groups snapshot is checked; cached items, customers and
            ' the other lookups do not affect this value.
            Return LookupCache.HasSnapshot(GroupsKey)
        End Get
    End Property

    Public Shared Function Groups() As Task(Of DataTable)
        Return LookupCache.Snapshot(GroupsKey, Function() New DA_POS.DA_GroupItems().GetItemsGroupIsActive(), True)
    End Function

    Public Shared Function Items(ByVal group As String) As Task(Of DataTable)
        Return LookupCache.Snapshot(ItemsKey(group), Function() ReadItems(group), True)
    End Function

    Public Shared Function ReadItems(ByVal group As String) As DataTable
        ' The group string goes through CInt, so it must be numeric; a value such as "abc" throws
        ' InvalidCastException. Only active products of type 2 are returned.
        Return New DA_POS.DA_Products().GetProductsByProductsGroup(New SELNOLOR.BR_Products() With {.ProductsGroup = CInt(group), .IsActive = True, .ProductType = 2})
    End Function

    Public Shared Function Customers() As Task(Of DataTable)
        Return LookupCache.Snapshot(CustomersKey, Function() New DA_POS.DA_Customers().GetCustomerIsActive(), False)
    End Function

    Public Shared Function Users() As Task(Of DataTable)
        Return LookupCache.Snapshot("Sale.Users", Function() DA_POS.DA_Users.GetUsersIsActive(), False)
    End Function

    Public Shared Function Coins() As Task(Of DataTable)
        Return LookupCache.Snapshot("Sale.Coins|" & Language, Function() New DA_POS.DA_Coins().SelectAll(), False)
    End Function

    Public Shared Function Point(ByVal pointNo As Integer) As Task(Of DataTable)
        ' Each point number gets its own cache entry, so two terminals' points are cached
        ' separately.
        Return LookupCache.Snapshot("Sale.Point|" & CStr(pointNo), Function() New DA_POS.DA_Points().SelectByID(New SELNOLOR.BR_Points() With {.ID = pointNo}), False)
    End Function

    Public Shared Function Appointments() As Task(Of DataTable)
        Return LookupCache.Snapshot("Sale.Appointments", Function() New DA_POS.DA_AppointmentSettings().SelectAll(), False)
    End Function

    ''' <summary>The user's sale permissions (AllowRetrieve, OpenDrawer, PrintBills…), read live, not cached.</summary>
    Public Shared Function Permissions(ByVal userId As Integer) As DataTable
        Return New DA_POS.DA_Users().GetUserbyUserPermitionandGroub(New SELNOLOR.BR_Users() With {.ID = userId})
    End Function

    Public Shared Function Branches() As Task(Of DataTable)
        Return LookupCache.Snapshot("Branches", Function() New DA_POS.DA_Branches().SelectAll(), False)
    End Function

    Public Shared Function Stores() As Task(Of DataTable)
        Return LookupCache.Snapshot("Stores", Function() New DA_POS.DA_Store().SelectAll(), False)
    End Function

    ''' Preloads the sale screen's lookups and the items of the first groups.
    Public Shared Sub Warm(ByVal pointNo As Integer)
        Try
            ' The seven non-group lookups are awaited first; if any faults, WaitAll throws, and
            ' the catch below skips warming groups and items.
            Task.WaitAll(New Task() {Users(), Coins(), Point(pointNo), Customers(), Appointments(), Branches(), Stores()})
            Dim groupsTable As DataTable = Groups().Result
            If groupsTable Is Nothing Then Return

            Dim pending As New List(Of Task)
            For Each row As DataRow In groupsTable.Rows
                ' The count is checked before adding, so exactly WarmGroupCount tasks are started
                ' when there are enough groups.
                If pending.Count = WarmGroupCount Then Exit For
                ' The row's ID is the group string that ItemsKey and ReadItems expect.
                pending.Add(Items(row("ID").ToString()))
            Next
            Task.WaitAll(pending.ToArray())
        Catch ex As Exception
            ' GetBaseException unwraps the AggregateException from WaitAll or Result, so the log
            ' shows the underlying message; Warm itself never throws.
            CrashLog.Trace("SaleCatalog.Warm: " & ex.GetBaseException().Message)
        End Try
    End Sub

End Class
