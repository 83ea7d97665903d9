Public NotInheritable Class AppPermissions

#Region " Per-screen permission model (View / Add / Edit / Delete / Print) "
    ' Each user group has a View/Add/Edit/Delete/Print matrix per screen.
    ' Loaded once at logon: every row is fetched into a dictionary, so screens
    ' open with no per-launcher DB hits. Missing row or missing flag = allowed;
    ' unloaded state = no restriction; a load that throws denies everything.
    Private NotInheritable Class Rule
        Public View As Boolean = True
        Public Add As Boolean = True
        Public Edit As Boolean = True
        Public Delete As Boolean = True
        Public Print As Boolean = True
    End Class

    Private Shared ReadOnly _rules As New Dictionary(Of String, Rule)(StringComparer.OrdinalIgnoreCase)
    Private Shared _loaded As Boolean = False
    Private Shared _rank As Integer = -1   ' user's group rank; 0 / 1 = admin
    Private Shared _loadFailed As Boolean = False
    Private Shared ReadOnly _denyAll As New Rule() With {.View = False, .Add = False, .Edit = False, .Delete = False, .Print = False}

    Private Sub New()
    End Sub

    ''' <summary>Loads the user's group screen/action permissions once at logon.</summary>
    Public Shared Sub LoadForUser(ByVal userID As Integer)
        _rules.Clear()
        _loaded = False
        _rank = -1
        _loadFailed = False
        If userID <= 0 Then Exit Sub

        Try
            _rank = DA_POS.DA_Users.UserRank(userID)
        Catch ex As Exception
            Log_Error("AppPermissions", "LoadForUser.Rank", ex)
        End Try

        Try
            Dim dt As DataTable = (New DA_POS.DA_ScreenPermissions()).ForUser(userID)
            If dt Is Nothing Then Exit Sub
            For Each dr As DataRow In dt.Rows
                Dim key As String = Convert.ToString(dr("ScreenKey"))
                If String.IsNullOrWhiteSpace(key) Then Continue For
                Dim r As New Rule()
                r.View = Flag(dr, "CanView")
                r.Add = Flag(dr, "CanAdd")
                r.Edit = Flag(dr, "CanEdit")
                r.Delete = Flag(dr, "CanDelete")
                r.Print = Flag(dr, "CanPrint")
                _rules(key.Trim()) = r
            Next
            _loaded = True
        Catch ex As Exception
            _loadFailed = True
            Log_Error("AppPermissions", "LoadForUser", ex)
        End Try
    End Sub

    Private Shared Function Flag(ByVal row As DataRow, ByVal column As String) As Boolean
        If Not row.Table.Columns.Contains(column) Then Return True
        If IsDBNull(row(column)) Then Return True
        Return Convert.ToBoolean(row(column))
    End Function

    Private Shared Function Find(ByVal screenKey As String) As Rule
        If _loadFailed Then Return _denyAll
        If String.IsNullOrWhiteSpace(screenKey) Then Return Nothing
        Dim r As Rule = Nothing
        If _rules.TryGetValue(screenKey.Trim(), r) Then Return r
        Return Nothing
    End Function

    Public Shared ReadOnly Property IsLoaded As Boolean
        Get
            Return _loaded
        End Get
    End Property

    Public Shared ReadOnly Property CanUsePriceLevels As Boolean
        Get
            Return CanView(PriceLevelsKey)
        End Get
    End Property

    ''' <summary>True when no restrictions are in effect (not loaded / no rules).</summary>
    Public Shared ReadOnly Property IsUnrestricted As Boolean
        Get
            Return Not _loadFailed AndAlso (Not _loaded OrElse _rules.Count = 0)
        End Get
    End Property

    ' ----- High-risk action keys.
    Public Const PriceLevelsKey As String = "Sale_PriceLevels"
    Public Const CloseOtherShiftsKey As String = "Sale_CloseOtherShifts"
    Public Const SetUserPinKey As String = "Users_SetPin"
    Public Const DeviceChangeBranchKey As String = "Device_ChangeBranch"
    Public Shared ReadOnly ActionKeys As String() = {CloseOtherShiftsKey, SetUserPinKey, DeviceChangeBranchKey}

    ''' <summary>Final authority for a high-risk action. If loading threw, deny.
    ''' With no loaded rules, grant. With a loaded matrix, honor an explicit
    ''' action key; when the key has no rule, grant to admins only.</summary>
    Public Shared Function IsGranted(ByVal actionKey As String) As Boolean
        If _loadFailed Then Return False
        If Not _loaded OrElse _rules.Count = 0 Then Return True
        Dim r As Rule = Find(actionKey)
        If r IsNot Nothing Then Return r.View
        Return _rank >= 0 AndAlso _rank <= 1
    End Function

    ''' <summary>Default (no row / no flag / not loaded) = allowed.</summary>
    Public Shared Function CanView(ByVal screenKey As String) As Boolean
        Dim r As Rule = Find(screenKey)
        Return r Is Nothing OrElse r.View
    End Function
    Public Shared Function CanAdd(ByVal screenKey As String) As Boolean
        Dim r As Rule = Find(screenKey)
        Return r Is Nothing OrElse r.Add
    End Function
    Public Shared Function CanEdit(ByVal screenKey As String) As Boolean
        Dim r As Rule = Find(screenKey)
        Return r Is Nothing OrElse r.Edit
    End Function
    Public Shared Function CanDelete(ByVal screenKey As String) As Boolean
        Dim r As Rule = Find(screenKey)
        Return r Is Nothing OrElse r.Delete
    End Function
    Public Shared Function CanPrint(ByVal screenKey As String) As Boolean
        Dim r As Rule = Find(screenKey)
        Return r Is Nothing OrElse r.Print
    End Function

    ''' <summary>Screen key = the form's class name (matches the ScreenKey column).</summary>
    Public Shared Function ScreenKeyOf(ByVal screen As Form) As String
        If screen Is Nothing Then Return String.Empty
        Return screen.GetType().Name
    End Function

    ''' <summary>Blocks OPENING a screen the user cannot view.
    ''' Returns False (and tells the user) when denied.</summary>
    Public Shared Function GuardOpen(ByVal screen As Form) As Boolean
        Dim key As String = ScreenKeyOf(screen)
        If CanView(key) Then Return True
        MessageBox.Show(UiText.T("لا تملك صلاحية فتح شاشة «") & AppScreens.DisplayName(key) & "»." & vbCrLf & vbCrLf & _
                        UiText.T("راجع مدير النظام لتعديل صلاحيات مجموعتك."), _
                        UiText.T("صلاحيات غير كافية"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
    End Function

    ''' <summary>Disables and hides the action buttons per the screen's
    ''' permissions: Delete/Remove -> Delete; Print -> Print;
    ''' Save/Update/Edit -> Edit; Add/New -> Add. Safe no-op when not loaded /
    ''' no rule.</summary>
    Public Shared Sub Apply(ByVal screen As Form)
        If screen Is Nothing Then Exit Sub
        Dim key As String = ScreenKeyOf(screen)
        If Find(key) Is Nothing Then Exit Sub
        Try
            ApplyToTree(screen, key)
        Catch ex As Exception
            Log_Error("AppPermissions", "Apply", ex)
        End Try
    End Sub

    ''' <summary>Centralized screen OPEN for the menu launchers / reports list:
    ''' applies permissions (View denial blocks entirely), maximizes it, styles
    ''' it on Load, re-applies permissions on Shown and shows it modally.</summary>
    Public Shared Sub ShowAsMenuScreen(ByVal screen As Form, Optional ByVal owner As IWin32Window = Nothing)
        If screen Is Nothing Then Exit Sub
        If Not GuardOpen(screen) Then Exit Sub

        ScreenChrome.Normalize(screen, False)
        Apply(screen)
        screen.WindowState = FormWindowState.Maximized

        AddHandler screen.Load,
            Sub()
                Try
                    ScreenStyle.Apply(screen)
                    ScreenFit.Apply(screen)
                    RowActions.Apply(screen)
                    ToolbarMode.Attach(screen)
                Catch ex As Exception
                    Log_Error(screen.Name, "ShowAsMenuScreen", ex)
                End Try
            End Sub

        AddHandler screen.Shown, Sub() Apply(screen)

        If owner Is Nothing Then screen.ShowDialog() Else screen.ShowDialog(owner)
    End Sub

    ''' <summary>Dispatching entry for the menu launchers. A denied screen is
    ''' disposed. A dialog screen gets its permissions applied and is shown
    ''' through ScreenChrome.ShowSubScreen; any other screen is normalized,
    ''' gets its permissions applied (again on Shown) and is shown modally.</summary>
    Public Shared Sub ShowGuarded(ByVal screen As Form, Optional ByVal owner As IWin32Window = Nothing)
        If screen Is Nothing Then Exit Sub
        If Not GuardOpen(screen) Then screen.Dispose() : Exit Sub
        If ScreenChrome.IsDialogScreen(screen) Then
            Apply(screen)
            ScreenChrome.ShowSubScreen(screen, owner)
        Else
            ScreenChrome.Normalize(screen, False)
            Apply(screen)
            AddHandler screen.Shown, Sub() Apply(screen)
            If owner Is Nothing Then screen.ShowDialog() Else screen.ShowDialog(owner)
        End If
    End Sub

    ''' <summary>Menu control: hides and disables whatever launcher controls and
    ''' menu options open a screen the user cannot view. The join is by
    ''' launcher-control name -> screen (shared AppScreens catalogue), so
    ''' controls need no extra tags.</summary>
    Public Shared Sub ApplyLaunchers(ByVal screen As Form)
        If screen Is Nothing Then Exit Sub
        Try
            HideDeniedLaunchers(screen)
            For Each ms As MenuStrip In FindMenuStrips(screen)
                For Each ti As ToolStripItem In ms.Items
                    HideDeniedMenuItems(ti)
                Next
            Next
        Catch ex As Exception
            Log_Error("AppPermissions", "ApplyLaunchers", ex)
        End Try
    End Sub

    ' Controls opening a denied screen -> disabled+hidden.
    Private Shared Sub HideDeniedLaunchers(ByVal parent As Control)
        For Each c As Control In parent.Controls
            If IsDeniedLauncher(c.Name) Then
                c.Visible = False
                c.Enabled = False
            End If
            HideDeniedLaunchers(c)
        Next
    End Sub

    ' Menu item opening a denied screen -> hidden+disabled; a parent stays
    ' visible only if some child stays. Returns whether it remains visible.
    Private Shared Function HideDeniedMenuItems(ByVal item As ToolStripItem) As Boolean
        If IsDeniedLauncher(item.Name) Then
            item.Available = False
            item.Enabled = False
            Return False
        End If
        Dim ddi As ToolStripDropDownItem = TryCast(item, ToolStripDropDownItem)
        If ddi Is Nothing Then Return item.Available
        Dim entries As Integer = 0
        For Each ch As ToolStripItem In ddi.DropDownItems
            If Not TypeOf ch Is ToolStripSeparator Then entries += 1
        Next
        If entries = 0 Then Return item.Available
        Dim anyChildVisible As Boolean = False
        For Each ch As ToolStripItem In ddi.DropDownItems
            If TypeOf ch Is ToolStripSeparator Then Continue For
            If HideDeniedMenuItems(ch) Then anyChildVisible = True
        Next
        If Not anyChildVisible Then
            ddi.Available = False
            Return False
        End If
        Return ddi.Available
    End Function

    Private Shared Function IsDeniedLauncher(ByVal launcherName As String) As Boolean
        Dim screenKey As String = AppScreens.LauncherScreenKey(launcherName)
        If screenKey.Length = 0 Then Return False
        Return Not CanView(screenKey)
    End Function

    Private Shared Function FindMenuStrips(ByVal parent As Control) As List(Of MenuStrip)
        Dim found As New List(Of MenuStrip)()
        For Each c As Control In parent.Controls
            Dim ms As MenuStrip = TryCast(c, MenuStrip)
            If ms IsNot Nothing Then found.Add(ms)
            found.AddRange(FindMenuStrips(c))
        Next
        Return found
    End Function

    Private Shared Sub ApplyToTree(ByVal parent As Control, ByVal key As String)
        For Each c As Control In parent.Controls
            ' ToolStrip: disable/hide the items per the screen's permissions
            ' (so denied options are unusable/invisible).
            Dim ts As ToolStrip = TryCast(c, ToolStrip)
            If ts IsNot Nothing Then
                For Each ti As ToolStripItem In ts.Items
                    If Not Allowed(ti.Name, key) Then
                        ti.Available = False
                        ti.Enabled = False
                    End If
                Next
            End If

            ' Buttons / LinkLabels: hide and disable the command buttons
            ' (Add/Edit/Delete/Print ...) when not granted.
            If (TypeOf c Is Button OrElse TypeOf c Is LinkLabel) AndAlso Not Allowed(c.Name, key) Then
                c.Visible = False
                c.Enabled = False
            End If
            ApplyToTree(c, key)
        Next
    End Sub

    ''' <summary>Single-control gate primitive for an inline button Click guard:
    ''' If Not AppPermissions.IsControlAllowed(Me.btnSave.Name, Me) Then Exit Sub</summary>
    Public Shared Function IsControlAllowed(ByVal controlName As String, ByVal screen As Form) As Boolean
        Return Allowed(controlName, ScreenKeyOf(screen))
    End Function

    ' Classify by the control NAME: only names containing btn or cmd are gated.
    ' Checked in order Delete, Print, Edit (save/update/edit), Add (add/new),
    ' so combined names such as Save & New fall to Edit.
    Private Shared Function Allowed(ByVal controlName As String, ByVal key As String) As Boolean
        If String.IsNullOrWhiteSpace(controlName) Then Return True
        Dim n As String = controlName.ToLowerInvariant()
        If n.IndexOf("btn") < 0 AndAlso n.IndexOf("cmd") < 0 Then Return True
        If Contains(n, "delete") OrElse Contains(n, "remove") Then Return CanDelete(key)
        If Contains(n, "print") Then Return CanPrint(key)
        If Contains(n, "save") OrElse Contains(n, "update") OrElse Contains(n, "edit") Then Return CanEdit(key)
        If Contains(n, "add") OrElse Contains(n, "new") Then Return CanAdd(key)
        Return True
    End Function

    Private Shared Function Contains(ByVal name As String, ByVal token As String) As Boolean
        Return name.IndexOf(token, StringComparison.Ordinal) >= 0
    End Function
#End Region

End Class
