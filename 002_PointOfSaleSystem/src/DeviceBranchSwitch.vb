''' <summary>
''' Branch selection for one device: the first binding of a device to a branch, a change of the device's branch,
''' and the choice of a session branch at login.
''' </summary>
Public NotInheritable Class DeviceBranchSwitch
    Private Sub New()
    End Sub

    ''' <summary>The branch this device works from. Falls back to the station file's branch when the lookup fails.</summary>
    Public Shared Function CurrentBranch() As Integer
        Try
            Return DA_POS.DA_Users.DeviceBranch(StationFiles.PointNumber(), StationFiles.BranchNumber())
        Catch ex As Exception
            PublicFunctions.Log_Error("DeviceBranchSwitch", "CurrentBranch", ex)
            Return StationFiles.BranchNumber()
        End Try
    End Function

    ''' <summary>The shop's branches (empty table on error).</summary>
    Public Shared Function Branches() As DataTable
        Try
            Return DA_POS.DA_Users.DeviceBranches()
        Catch ex As Exception
            PublicFunctions.Log_Error("DeviceBranchSwitch", "Branches", ex)
            ' An empty table makes the callers' Rows.Count checks return early.
            Return New DataTable
        End Try
    End Function

    ''' <summary>The name of the branch whose ID is <paramref name="branchId"/>, from a
    ''' <see cref="Branches"/> table. An ID missing from the table gives "".</summary>
    Public Shared Function NameOf_(branches As DataTable, branchId As Integer) As String
        If branches Is Nothing Then Return String.Empty
        For Each row As DataRow In branches.Rows

            If Convert.ToInt32(row("ID")) = branchId Then Return Convert.ToString(row("BranchName"))

        Next
        Return String.Empty
    End Function

    ''' <summary>Makes sure the device is bound to a branch. With one branch the device binds to it; with several
    ''' branches an unbound device offers the first choice.</summary>
    Public Shared Sub EnsureChosen(owner As IWin32Window)
        Dim allBranches As DataTable = Branches()
        If allBranches.Rows.Count = 0 Then Return
        Dim stationBranch As Integer = CurrentBranch()
        ' The Select test still counts the device as bound when its branch row exists but has an
        ' empty BranchName.
        Dim stationBoundToBranch As Boolean = NameOf_(allBranches, stationBranch).Length > 0 OrElse allBranches.Select("ID = " & stationBranch).Length > 0
        If allBranches.Rows.Count = 1 Then
            Dim theBranch As Integer = Convert.ToInt32(allBranches.Rows(0)("ID"))
            If StationFiles.BranchNumber() = theBranch Then Return
            If stationBoundToBranch AndAlso stationBranch = theBranch AndAlso StationFiles.PointNumber() > 0 Then
                ' The device already belongs to this branch: adopt its point quietly.
                StationFiles.Save(StationFiles.PointNumber(), theBranch)
            Else
                ' This is a full move with no user (0), audited with the reason "auto-single".
                Apply(theBranch, 0, allBranches, "auto-single")
            End If
        ElseIf Not stationBoundToBranch Then
            'an unbound multi-branch device does the first choice
            Run(owner, True, 0)
        End If
    End Sub

    ''' <summary>Shows the branch picker and moves the device to the chosen branch. Returns True when the device
    ''' was moved; False on a cancel, the same branch, or a failure.</summary>
    Public Shared Function Run(owner As IWin32Window, Optional firstChoice As Boolean = False, Optional signedInUserId As Integer = 0) As Boolean
        Try
            ' A locked edition must be resolved before any picker is shown.
            If Licensing.Edition.IsLocked AndAlso Not Licensing.Edition.ResolveLock(owner) Then Return False
            Dim allBranches As DataTable = Branches()
            If allBranches.Rows.Count = 0 Then Return False
            Dim current As Integer = CurrentBranch()
            ' The password is asked only on a later change, in an edition without free change,
            ' with no signed-in user. For example, signedInUserId = 0 asks; signedInUserId = 5
            ' does not.
            Dim askPassword As Boolean = Not firstChoice AndAlso Not Licensing.Edition.ChangesBranchFreely AndAlso Not (signedInUserId > 0)
            Dim chosen As Integer
            Dim byUser As Integer = signedInUserId
            Using p As New Frm_BranchPicker(allBranches, current, askPassword, firstChoice)
                If p.ShowDialog(owner) <> DialogResult.OK Then Return False
                chosen = p.ChosenBranchId
                ' A caller's signed-in user wins over whoever authorized in the picker.
                If Not (byUser > 0) Then byUser = p.AuthorizedUserId
            End Using
            ' On a first choice the same branch is still applied, so the choice is bound and
            ' audited as "first-choice"; otherwise choosing the current branch is a no-op.
            If chosen = current AndAlso Not firstChoice Then Return False
            If Not Apply(chosen, byUser, allBranches, If(firstChoice, "first-choice", "changed")) Then
                MessageBox.Show(ModernRtl.Says("تعذّر تغيير الفرع. راجع سجلّ البرنامج.", "Could not change the branch. See the program log."), ModernRtl.Says("الفرع", "Branch"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            Return True
        Catch ex As Exception
            PublicFunctions.Log_Error("DeviceBranchSwitch", "Run", ex)
            Return False
        End Try
    End Function

    ''' <summary>The login picker: the user signs in and chooses the branch to work in. Returns the signed-in user's
    ''' ID, or 0 when nothing was picked (locked edition, one branch or none, a cancel, or a refused branch).</summary>
    Public Shared Function PickForLogin(owner As IWin32Window) As Integer
        If Licensing.Edition.IsLocked AndAlso Not Licensing.Edition.ResolveLock(owner) Then Return 0
        Dim allBranches As DataTable = Branches()
        If allBranches.Rows.Count <= 1 Then Return 0
        Using p As New Frm_BranchPicker(allBranches, CurrentBranch(), Frm_BranchPicker.PickerMode.Login)
            ' A login without an authorized user counts as nothing picked.
            If p.ShowDialog(owner) <> DialogResult.OK OrElse p.AuthorizedUserId <= 0 Then Return 0
            ' fromPill is True, so in an edition with free change the login picker moves the
            ' device itself.
            If Not EnterBranch(owner, p.AuthorizedUserId, p.ChosenBranchId, allBranches, True) Then Return 0
            Return p.AuthorizedUserId
        End Using
    End Function

    ''' <summary>After sign-in, lets the user choose among the branches granted to him. Returns True when the session
    ''' is in the user's branch (he chose it, or there was nothing to choose); False on a cancel.
    ''' </summary>
    Public Shared Function ChooseSessionBranch(owner As IWin32Window, userId As Integer) As Boolean
        Dim allBranches As DataTable = Branches()
        If allBranches.Rows.Count <= 1 Then Return True
        Dim mine As DataTable = UserBranches(userId)
        ' A user granted one branch, or none, has nothing to choose and stays where he is.
        If mine.Rows.Count <= 1 Then Return True
        Using p As New Frm_BranchPicker(mine, CurrentBranch(), Frm_BranchPicker.PickerMode.Session)
            If p.ShowDialog(owner) <> DialogResult.OK Then Return False
            ' fromPill is False here, so free change in the edition does not move the device; only
            ' CanChangeDeviceBranch does.
            Return EnterBranch(owner, userId, p.ChosenBranchId, allBranches, False)
        End Using
    End Function

    ''' <summary>The shop's branches narrowed to those the user is granted.</summary>
    Public Shared Function UserBranches(userId As Integer) As DataTable
        Dim all As DataTable = Branches()
        ' Clone copies only the schema, so imported rows keep the same columns.
        Dim mine As DataTable = all.Clone
        For Each r As DataRow In all.Rows
            ' A failed lookup for one branch leaves out only that branch.
            Try
                If DA_POS.DA_Users.UserInBranch(userId, Convert.ToInt32(r("ID"))) Then mine.ImportRow(r)
            Catch ex As Exception
                PublicFunctions.Log_Error("DeviceBranchSwitch", "UserBranches", ex)
            End Try
        Next
        Return mine
    End Function

    ''' <summary>Puts the user in the <paramref name="target"/> branch. A user who may change the device's branch
    ''' moves the device; any other user works the target branch for this session only, on a point of that branch.
    ''' Returns True when the session is in the target; False on a failure or when the branch has no point.</summary>
    Public Shared Function EnterBranch(owner As IWin32Window, userId As Integer, target As Integer, list As DataTable, fromPill As Boolean) As Boolean
        ' A missing target, or the branch already in use, needs no change and counts as success.
        If target <= 0 OrElse target = CurrentBranch() Then Return True
        Dim roams As Boolean = DA_POS.DA_Users.CanChangeDeviceBranch(userId) OrElse (fromPill AndAlso Licensing.Edition.ChangesBranchFreely)
        If roams Then
            If Apply(target, userId, list, "login") Then Return True
            MessageBox.Show(ModernRtl.Says("تعذّر تغيير الفرع. راجع سجلّ البرنامج.", "Could not change the branch. See the program log."), ModernRtl.Says("الفرع", "Branch"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Dim fp As String = Nothing
        Try
            ' The fingerprint is taken only where the edition registers stations. If it fails, fp
            ' stays Nothing and the search below uses any point of the branch.
            If Licensing.Edition.RegistersStation Then fp = Licensing.MachineFingerprint.Get_()
        Catch ex As Exception
            PublicFunctions.Log_Error("DeviceBranchSwitch", "Fingerprint", ex)
        End Try
        Dim pNo As Integer = DA_POS.DA_Users.PointForBranch(target, fp)   'this PC's own point in the branch
        ' This PC has no point of its own in the branch, so any point of that branch is taken.
        If pNo <= 0 Then pNo = DA_POS.DA_Users.PointForBranch(target, Nothing)
        If pNo <= 0 Then
            MessageBox.Show(If(ModernRtl.IsArabic, UiText.T("لا توجد نقطة بيع في فرع (") & NameOf_(list, target) & ").", "There is no point of sale in branch " & NameOf_(list, target) & "."), ModernRtl.Says("الفرع", "Branch"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        ' Only the session fields change. The device's branch, the station files and
        ' AppSession.BranchID stay as they were.
        AppSession.SessionBranchID = target            'the user in the branch he chose
        AppSession.SessionPointNo = pNo.ToString()
        CrashLog.Trace("DeviceBranch: session-only branch " & target & " point " & pNo & " user=" & userId & " device stays on " & CurrentBranch())
        Return True
    End Function

    ''' <summary>Moves the device to the <paramref name="target"/> branch: a point there is taken, the change is
    ''' traced and audited, and the login and session follow. Returns False when no point could be had.</summary>
    Private Shared Function Apply(target As Integer, byUser As Integer, list As DataTable, reason As String) As Boolean
        ' These are read before SwitchBranch, so the trace and audit record the branch and point
        ' the device is leaving.
        Dim fromBranch As Integer = CurrentBranch()
        Dim retiredPoint As Integer = StationFiles.PointNumber()
        Dim pointNo As Integer = StationIdentity.SwitchBranch(target)
        ' With no point nothing is traced or audited, and the login and session keep their old
        ' values.
        If pointNo <= 0 Then Return False
        Dim edition As String = Licensing.Edition.Current.ToString()
        CrashLog.Trace("DeviceBranch: " & reason & " device=" & PublicFunctions.StationName() & " branch " & fromBranch & " → " & target & " point " & retiredPoint & " → " & pointNo & " by=" & byUser & " edition=" & edition)
        ' A failed audit is only logged; the move already happened and still returns True.
        Try
            DA_POS.DA_Users.LogBranchChange(PublicFunctions.StationName(), fromBranch, target, retiredPoint, pointNo, byUser, edition)
        Catch ex As Exception
            PublicFunctions.Log_Error("DeviceBranchSwitch", "LogBranchChange", ex)
        End Try
        Frm_Login.PointNo = pointNo.ToString()
        Frm_Login.BranchNo = target.ToString()
        AppSession.PointNo = pointNo.ToString()
        AppSession.BranchID = target
        AppSession.BranchName = NameOf_(list, target)
        Return True
    End Function

End Class
