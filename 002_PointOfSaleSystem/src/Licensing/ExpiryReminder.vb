Namespace Licensing

    ''' <summary>
    ''' Decides when the expiry pop-up shows and when it stays quiet.
    ''' Pop-ups fire at fixed days-before milestones (7 / 3 / 1), and once a day
    ''' during the grace window. The last stage shown is remembered, so the same
    ''' stage is not shown twice in a row.
    ''' </summary>
    Public NotInheritable Class ExpiryReminder

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Stage for a days-remaining count: the smallest milestone (1 / 3 / 7) at or
        ''' above the remaining days. More than seven days remaining returns 0 (silent).
        ''' </summary>
        Public Shared Function StageFor(ByVal daysRemaining As Integer) As Integer
            ' Zero or negative days also map to stage 1, so an expired licence outside grace keeps
            ' the last milestone. For example, 2 days gives 3, 5 gives 7 and 8 gives 0.
            If daysRemaining <= 1 Then Return 1
            If daysRemaining <= 3 Then Return 3
            If daysRemaining <= 7 Then Return 7
            Return 0
        End Function

        ''' <summary>
        ''' True when the stage for this launch differs from the last one recorded,
        ''' and records it. In the grace window each calendar day is its own stage.
        ''' </summary>
        Public Shared Function ShouldPopup(ByVal key As String, ByVal daysRemaining As Integer,
                                           ByVal inGrace As Boolean, ByVal today As Date) As Boolean
            Dim stage As String
            If inGrace Then
                ' The date makes each grace day a new stage, so the pop-up shows at most once per
                ' calendar day.
                stage = "G:" & today.ToString("yyyyMMdd")
            Else
                Dim s = StageFor(daysRemaining)
                If s = 0 Then Return False
                stage = "S:" & s
            End If
            ' The key comes first, so a new licence or expiry date starts the milestones over even
            ' at the same stage.
            Dim fullKey = key & "|" & stage
            If String.Equals(ReadState(), fullKey, StringComparison.Ordinal) Then Return False
            ' Recorded before showing. If the write fails it is only logged, so the same stage
            ' pops again on the next launch.
            WriteState(fullKey)
            Return True
        End Function

        ''' <summary>A stable key for the current license &amp; expiry window.</summary>
        Public Shared Function CurrentKey() As String
            Dim p = LicenseManager.Current
            ' With no current licence, every launch shares this single key.
            If p Is Nothing Then Return "legacy"
            Return p.TenantId.ToString() & ":" & p.ExpiresAtUtc.ToString("yyyyMMdd")
        End Function

        Private Const StateFile As String = "expiry-reminder.txt"

        Private Shared Function ReadState() As String
            Try
                Dim path = IO.Path.Combine(StationFiles.DataFolder, StateFile)
                If Not IO.File.Exists(path) Then Return String.Empty
                ' Trim keeps a trailing newline in the file from breaking the ordinal match.
                Return IO.File.ReadAllText(path).Trim()
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        Private Shared Sub WriteState(ByVal line As String)
            Try
                IO.Directory.CreateDirectory(StationFiles.DataFolder)
                IO.File.WriteAllText(IO.Path.Combine(StationFiles.DataFolder, StateFile), line)
            Catch ex As Exception
                Log_Error("ExpiryReminder", "WriteState", ex)
            End Try
        End Sub

    End Class

End Namespace
