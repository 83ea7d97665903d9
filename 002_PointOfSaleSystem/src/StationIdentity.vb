Imports System.Data.SqlClient
Imports SELNOLOR
Imports DA_POS
Imports GeneralApp
Imports PointOfSale_System.Licensing

''' <summary>
''' The one mapping from a physical seat to a point of sale (Tbl_Points). A seat is
''' recognised by the installation's machine fingerprint, stored in
''' Tbl_Points.MachineID, so its point is bound once.
''' </summary>
Public NotInheritable Class StationIdentity

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Logging failures are swallowed so tracing can never abort station resolution.
    ''' </summary>
    Private Shared Sub Trace(text As String)
        Try
            CrashLog.Trace("Station: " & text)
        Catch
        End Try
    End Sub

    Private Shared Function HasColumn(con As SqlConnection) As Boolean
        Using cmd As New SqlCommand(
          "SELECT CASE WHEN COL_LENGTH(N'dbo.Tbl_Points', N'MachineID') IS NULL THEN 0 ELSE 1 END", con)
            ' COL_LENGTH yields NULL when either the table or the column is absent.
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using
    End Function

    ''' <summary>
    ''' Resolves which point this installation is a seat of and stores it in the
    ''' station file.
    ''' </summary>
    Public Shared Sub Resolve(owner As IWin32Window)
        ' In diagnostic mode nothing is bound and the station file is left as it is.
        If Connection.IsDiagnosticMode Then Return

        ' Editions that register no station take a default point.
        If Not Edition.RegistersStation Then
            UseDefaultPoint()
            Return
        End If

        Dim machine As String
        Try
            machine = MachineFingerprint.Get_()
        Catch ex As Exception
            PublicFunctions.Log_Error("StationIdentity", "Fingerprint", ex)
            ' Without a fingerprint the seat stays unbound and the file is untouched.
            Return
        End Try

        If String.IsNullOrEmpty(machine) Then Return

        Try
            Using con As New SqlConnection(Connection.ConStr)
                con.Open()

                If Not HasColumn(con) Then
                    ' Pre-057 database: keep the file-based identity.
                    Trace("Tbl_Points.MachineID missing (057 not applied) — using PointNo.txt")
                    Return
                End If

                Dim points As DataTable = LoadPoints(con)

                Dim filePoint As Integer = StationFiles.PointNumber()
                ' Only the first 12 characters of the fingerprint go to the trace.
                Trace("machine=" & machine.Substring(0, Math.Min(12, machine.Length)) &
                      "… file point=" & filePoint & " points=" & points.Rows.Count)

                ' Already bound to this machine → nothing to ask, whatever the file says.
                Dim bound As DataRow = points.AsEnumerable().
                    FirstOrDefault(Function(r) String.Equals(Convert.ToString(r("MachineID")), machine, StringComparison.OrdinalIgnoreCase))
                ' A machine match is case-insensitive and wins over the file.
                If bound IsNot Nothing Then
                    Dim boundId As Integer = Convert.ToInt32(bound("ID"))

                    ' Stamp the bound point and its branch back into the file.
                    If boundId <> filePoint Then
                        ' When the ids already agree, the file's branch is not rewritten.
                        StationFiles.Save(boundId, BranchOf(bound))
                        Trace("recognised by machine id → point " & boundId &
                              " (file said " & filePoint & ")")
                    Else
                        Trace("recognised → point " & boundId)
                    End If
                    Return
                End If

                ' A point the file remembers that no machine owns yet is claimed for
                ' this machine.
                If filePoint > 0 Then
                    ' A file point that is archived or gone yields no row and falls through to the
                    ' dialog.
                    Dim fromFile As DataRow = points.AsEnumerable().
                        FirstOrDefault(Function(r) Convert.ToInt32(r("ID")) = filePoint)

                    ' DBNull.Value = never been claimed by anyone.
                    If fromFile IsNot Nothing AndAlso Information.IsDBNull(fromFile("MachineID")) Then
                        ' The file already names this point, so only the database is written.
                        Claim(con, filePoint, machine)
                        Trace("stamped point " & filePoint & " from PointNo.txt")
                        Return
                    End If

                    If fromFile IsNot Nothing Then
                        Trace("point " & filePoint & " belongs to another machine — asking")
                    End If
                End If

                Dim free = points.AsEnumerable().
                    Where(Function(r) Information.IsDBNull(r("MachineID"))).ToArray()

                ' One point in all, and it is free: claim it without asking.
                If points.Rows.Count = 1 AndAlso free.Length = 1 Then
                    Dim [single] As Integer = Convert.ToInt32(free(0)("ID"))
                    Claim(con, [single], machine)
                    StationFiles.Save([single], BranchOf(free(0)))
                    Trace("single free point " & [single] & " assigned automatically")
                    Return
                End If

                ' Everything else: ASK once, with every candidate on screen; the
                ' operator sees which points already have a machine.
                Using dlg As New Frm_AssignStation(points, filePoint, Nothing)
                    ' Cancelling leaves this machine unbound, so the question comes back at the
                    ' next start.
                    If dlg.ShowDialog(owner) <> DialogResult.OK Then
                        Trace("assignment skipped by user")
                        Return
                    End If

                    Dim answerId As Integer = dlg.ChosenPointId

                    ' The dialog leaves ChosenPointId at -1 after "new point"; any non-positive id
                    ' means create.
                    If answerId <= 0 Then answerId = CreatePoint(con, dlg.NewPointName, dlg.ChosenBranchId)
                    ' Claim also clears any other point this machine held; taking a point from
                    ' another machine leaves that machine unbound until it resolves again.
                    Claim(con, answerId, machine)

                    StationFiles.Save(answerId, dlg.ChosenBranchId)
                    Trace("assigned by user → point " & answerId)
                End Using
            End Using
        Catch ex As Exception
            ' Any database failure is logged and the station file keeps its previous content.
            PublicFunctions.Log_Error("StationIdentity", "Resolve", ex)
        End Try
    End Sub

    ''' <summary>Returns the point handling this branch on this machine, creating one
    ''' if it is the first visit, and stores it in the station file; 0 on failure.</summary>
    Public Shared Function SwitchBranch(branchId As Integer) As Integer
        Try
            Dim machine As String = Nothing
            ' Without registration the machine stays Nothing and no point is claimed.
            If Edition.RegistersStation Then machine = MachineFingerprint.Get_()

            Using con As New SqlConnection(Connection.ConStr)
                con.Open()

                Dim point As Integer =
                    DA_Users.PointForBranch(branchId, machine)
                If point <= 0 Then point = CreatePoint(con, UiText.T("نقطة ") & PublicFunctions.StationName(), branchId)
                ' On a database without MachineID the point is still picked and saved, just not
                ' claimed.
                If Not String.IsNullOrEmpty(machine) AndAlso HasColumn(con) Then

                    Claim(con, point, machine)
                End If
                StationFiles.Save(point, branchId)

                Trace("device branch → " & branchId & ", point " & point)
                Return point
            End Using
        Catch ex As Exception
            PublicFunctions.Log_Error("StationIdentity", "SwitchBranch", ex)
            ' 0 signals failure; the file is unchanged if the error came before Save.
            Return 0

        End Try
    End Function

    ''' <summary>Takes a point of the file's branch, or else the first live point, and
    ''' stores it in the station file.</summary>
    Private Shared Sub UseDefaultPoint()
        Try
            Using con As New SqlConnection(Connection.ConStr)
                Dim branchId As Integer
                Dim pointId As Integer
                Dim filePoint As Integer

                con.Open()

                Dim points As DataTable = LoadPoints(con)
                ' With no live points the file is left untouched.
                If points.Rows.Count = 0 Then Return

                branchId = StationFiles.BranchNumber()

                ' A branch of 0 or less matches nothing, so the lowest-ID point is used.
                Dim pos = points.AsEnumerable().
                    FirstOrDefault(Function(r) branchId > 0 AndAlso BranchOf(r) = branchId)

                If pos Is Nothing Then pos = points.Rows(0)

                pointId = Convert.ToInt32(pos("ID"))
                filePoint = StationFiles.PointNumber()

                ' The file is written only when point or branch differs.
                If pointId <> filePoint OrElse BranchOf(pos) <> branchId Then
                    StationFiles.Save(pointId, BranchOf(pos))
                End If

                Trace("demo edition: default point " & pointId)
            End Using
        Catch ex As Exception
            PublicFunctions.Log_Error("StationIdentity", "UseDefaultPoint", ex)

        End Try
    End Sub

    Private Shared Function LoadPoints(con As SqlConnection) _
        As DataTable

        Dim essential As New DataTable()

        ' Points with no branch or branch 0 are kept and report branch 1; points whose branch row
        ' is archived or missing are excluded. Ordered by ID, so Rows(0) is the lowest ID.
        Using cmd As New SqlCommand(
          "SELECT p.ID, ISNULL(p.BranchID, 1) AS BranchID, p.ArName, " &
          "p.MachineID, " &
          "ISNULL(b.ArName, N'') AS BranchName " &
          "FROM dbo.Tbl_Points p LEFT JOIN dbo.Tbl_Branches b ON b.ID = p.BranchID " &
          "WHERE ISNULL(p.IsArchived, 0) = 0 AND " &
          "(p.BranchID IS NULL OR p.BranchID = 0 OR ISNULL(b.IsArchived, 1) = 0) " &
          "ORDER BY p.ID", con)

            Using da As New SqlDataAdapter(cmd)
                da.Fill(essential)
            End Using
        End Using
        Return essential
    End Function

    Private Shared Function BranchOf(r As DataRow) As Integer
        ' Same fallback of 1 as the ISNULL in LoadPoints.
        Return If(Information.IsDBNull(r("BranchID")), 1, Convert.ToInt32(r("BranchID")))
    End Function

    ' One machine owns exactly one point: strip any older claim by this machine first.
    Private Shared Sub Claim(con As SqlConnection, pointId As Integer, machine As String)

        ' Clearing runs before setting, in one batch; if no row has @id the machine ends up owning
        ' no point.
        Using cmd As New SqlCommand(
    "UPDATE dbo.Tbl_Points SET MachineID = NULL WHERE MachineID = @m AND ID <> @id; " &
          "UPDATE dbo.Tbl_Points SET MachineID = @m WHERE ID = @id;", con)

            cmd.Parameters.Add("@m", SqlDbType.NVarChar, 64).Value = machine
            cmd.Parameters.Add("@id", SqlDbType.Int).Value = pointId
            cmd.ExecuteNonQuery()
        End Using
    End Sub


    ' Inserts a new point: identity column when there is one, otherwise MAX(ID) + 1.
    Private Shared Function CreatePoint(con As SqlConnection, name As String, branchId As Integer) As Integer

        Using cmd As New SqlCommand(
            "DECLARE @id int; SET XACT_ABORT ON; " &
          "IF COLUMNPROPERTY(OBJECT_ID(N'dbo.Tbl_Points'), N'ID', N'IsIdentity') = 1 " &
          "BEGIN INSERT INTO dbo.Tbl_Points (BranchID, ArName, EnName) VALUES (@b, @n, @n); " &
          "SET @id = SCOPE_IDENTITY(); END ELSE BEGIN BEGIN TRAN; " &
          "SELECT @id = ISNULL(MAX(ID), 0) + 1 FROM dbo.Tbl_Points WITH (TABLOCKX, HOLDLOCK);   " &
          "INSERT INTO dbo.Tbl_Points (ID, BranchID, ArName, EnName) VALUES (@id, @b, @n, @n); COMMIT TRAN; END " &
          "SELECT @id;", con)
            ' A branch below 1 is stored as 1.
            cmd.Parameters.Add("@b", SqlDbType.Int).Value = Math.Max(1, branchId)
            ' A blank name gets a fixed default; ArName and EnName receive the same text.
            cmd.Parameters.Add("@n", SqlDbType.NVarChar, 100).Value =
    If(String.IsNullOrWhiteSpace(name), "نقطة جديدة", name.Trim())
            Dim newId As Integer = Convert.ToInt32(cmd.ExecuteScalar())
            Trace("created point " & newId)
            Return newId
        End Using
    End Function

End Class
