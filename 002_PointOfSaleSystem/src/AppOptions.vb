Imports DA_POS
Imports SELNOLOR

''' <summary>
''' Reads a program setting with an in-memory cache.
''' <c>Flag</c> hits the database once per setting per run; after that it is a
''' dictionary lookup. Call <see cref="Invalidate"/> after a setting is saved.
''' </summary>
Public NotInheritable Class AppOptions

    ''' <summary>
    ''' The cache is keyed by setting id alone, so a value read for one point number is returned for
    ''' every point until Invalidate runs.
    ''' </summary>
    Private Shared ReadOnly _flags As New Dictionary(Of Integer, Boolean)

    Public Const SettingClosePreviousScreen As Integer = 23

    Public Const SettingPrintOnHoldRecall As Integer = 24

    Public Const SettingRestaurantMode As Integer = 11

    Public Const SettingQrPrinter As Integer = 25

    Public Const SettingLabelPrinter As Integer = 26

    ''' <summary>Read it through <see cref="SalonMode"/>, never <see cref="Flag"/>, so the
    ''' business type can switch it on by default.</summary>
    Public Const SettingSalonMode As Integer = 27

    Public Const SettingAutoNumPad As Integer = 28

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property ClosePreviousScreen As Boolean
        Get
            Return Flag(SettingClosePreviousScreen, True)
        End Get
    End Property

    ''' <summary>Default off.</summary>
    Public Shared ReadOnly Property PrintOnHoldRecall As Boolean
        Get
            Return Flag(SettingPrintOnHoldRecall, False)
        End Get
    End Property

    ''' <summary>Default off.</summary>
    Public Shared ReadOnly Property RestaurantMode As Boolean
        Get
            Return Flag(SettingRestaurantMode, False)
        End Get
    End Property

    ''' <summary>
    ''' Defaults to on when the current business kind is a salon; an explicit stored
    ''' value wins both ways.
    ''' </summary>
    Public Shared ReadOnly Property SalonMode As Boolean
        Get
            Dim detected As Boolean
            ' Any failure while detecting the business kind counts as not a salon.
            Try
                detected = BusinessProfile.CurrentKind(Frm_Login.PointNumber) = BusinessKind.Salon
            Catch
                detected = False
            End Try

            Return Flag(SettingSalonMode, detected)
        End Get
    End Property

    Public Shared Function Flag(settingId As Integer, fallback As Boolean) As Boolean
        ' The lock is released during the database read, so two threads may both read the same
        ' setting; each stores the same result.
        SyncLock _flags
            Dim cached As Boolean
            If _flags.TryGetValue(settingId, cached) Then Return cached
        End SyncLock

        ' Whatever comes back first is cached, including the fallback, so a different fallback
        ' passed later for the same id is ignored until Invalidate.
        Dim raw As String = BusinessProfile.ReadSetting(Frm_Login.PointNumber, settingId).Trim()

        Dim value = fallback
        ' Only "1"/"true" and "0"/"false" (any case) are recognised; empty or other text keeps the
        ' fallback.
        If raw = "1" OrElse raw.Equals("true", StringComparison.OrdinalIgnoreCase) Then value = True
        If raw = "0" OrElse raw.Equals("false", StringComparison.OrdinalIgnoreCase) Then value = False

        SyncLock _flags
            _flags(settingId) = value
        End SyncLock

        Return value
    End Function

    ''' <summary>Writes one setting and drops the cache so every screen sees it.</summary>
    Public Shared Sub SetFlag(pointNumber As Integer, settingId As Integer,
                              description As String, value As Boolean)
        Call New DA_ProgramSettings().Upsert(pointNumber, settingId, description,
                                             If(value, "1", "0"), DBNull.Value)

        ' Clears every cached setting, not only this one.
        Invalidate()
    End Sub

    ''' <summary>
    ''' Writes one non-boolean setting and drops the cache.
    ''' </summary>
    Public Shared Sub SetText(pointNumber As Integer, settingId As Integer,
                              description As String, value As String)
        Call New DA_ProgramSettings().Upsert(pointNumber, settingId, description, value, DBNull.Value)

        Invalidate()
    End Sub

    Public Shared Sub Invalidate()
        SyncLock _flags
            _flags.Clear()
        End SyncLock
    End Sub

End Class
