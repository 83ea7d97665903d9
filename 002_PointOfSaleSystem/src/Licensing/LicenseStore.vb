' Persists the activation record as protected JSON in a shared application-data folder and keeps a
' high-water mark of UTC time to detect a clock set backwards. Load and Save pass the JSON through
' LicenseCrypto's local protect and unprotect calls; failures are logged and return Nothing or
' False. The time mark is kept both in the record's LastSeenUtc and in a registry value under
' HKLM. HighestSeen takes the later of the two, IsClockTampered compares the current time with it,
' and TouchClock advances both copies. TouchClock changes the record only in memory, so the caller
' must Save afterwards for the file copy to persist.
Imports System.IO
Imports Microsoft.Win32
Imports Newtonsoft.Json

Namespace Licensing
    ''' <summary>Tiny encrypted store for the activation data + the anti-rollback clock.</summary>
    Public NotInheritable Class LicenseStore
        Private Sub New()
        End Sub

        Public Class LocalLicense
            ''' <summary>The signed activation token (store this opaquely, never parse in the client).</summary>
            <JsonProperty("token")> Public Property Token As String
            <JsonProperty("db")> Public Property Db As TenantDbInfo
            ''' <summary>Highest UTC time we have ever observed - used to detect clock rollback.</summary>
            <JsonProperty("seen")> Public Property LastSeenUtc As DateTime = DateTime.MinValue
            <JsonProperty("hb")> Public Property LastHeartbeatUtc As DateTime = DateTime.MinValue
            <JsonProperty("tid")> Public Property TenantId As Integer
            <JsonProperty("tcode")> Public Property TenantCode As String
            <JsonProperty("trial")> Public Property Trial As LicensePayload
        End Class

        Private Const RegistryPath As String = "SOFTWARE\ZenviVo"
        Private Const ClockValueName As String = "Chk"

        ''' <summary>
        ''' The clock may read up to six hours behind the highest seen time before it counts as
        ''' tampered, which allows small corrections.
        ''' </summary>
        Private Const ClockToleranceHours As Double = 6

        Public Shared ReadOnly Property FolderPath As String
            Get
                ' CommonApplicationData is shared by all users; LocalActivation keeps its own file
                ' in this same folder.
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ZenviVo")
            End Get
        End Property

        Public Shared ReadOnly Property FilePath As String
            Get
                Return Path.Combine(FolderPath, "license.lic")
            End Get
        End Property

        Public Shared Function Load() As LocalLicense
            Try
                If Not File.Exists(FilePath) Then Return Nothing

                Dim protectedText As String = File.ReadAllText(FilePath)
                Dim json As String = LicenseCrypto.UnprotectLocal(protectedText)
                ' An empty or whitespace result from UnprotectLocal is treated the same as a
                ' missing file.
                If String.IsNullOrWhiteSpace(json) Then Return Nothing

                Return JsonConvert.DeserializeObject(Of LocalLicense)(json)
            Catch ex As Exception
                Log_Error("LicenseStore", "Load", ex)
                Return Nothing
            End Try
        End Function

        Public Shared Function Save(license As LocalLicense) As Boolean
            If license Is Nothing Then Return False
            Try
                Directory.CreateDirectory(FolderPath)

                Dim json As String = JsonConvert.SerializeObject(license)
                Dim protectedText As String = LicenseCrypto.ProtectLocal(json)
                If String.IsNullOrEmpty(protectedText) Then Return False

                ' The new content goes to a .tmp sibling first, so a failed write leaves the
                ' existing license file untouched.
                Dim tmp As String = FilePath & ".tmp"
                File.WriteAllText(tmp, protectedText)
                ' File.Move throws when the destination exists, so the old file is deleted first.
                If File.Exists(FilePath) Then File.Delete(FilePath)
                File.Move(tmp, FilePath)
                Return True
            Catch ex As Exception
                Log_Error("LicenseStore", "Save", ex)
                Return False
            End Try
        End Function

        Public Shared Sub Clear()
            Try
                ' Only the file is removed; the registry time mark stays, so rollback detection
                ' still applies after a new activation.
                If File.Exists(FilePath) Then File.Delete(FilePath)
            Catch ex As Exception
                Log_Error("LicenseStore", "Clear", ex)
            End Try
        End Sub

        Public Shared Function IsClockTampered(license As LocalLicense) As Boolean
            Dim high As DateTime = HighestSeen(license)
            ' With no history in either place, as on first run, there is nothing to compare
            ' against.
            If high = DateTime.MinValue Then Return False
            ' With high at 12:00 UTC, a current time of 06:00 or later passes, while 05:59 is
            ' flagged.
            Return DateTime.UtcNow < high.AddHours(-ClockToleranceHours)
        End Function

        Public Shared Sub TouchClock(license As LocalLicense)
            Dim now As DateTime = DateTime.UtcNow
            Dim high As DateTime = HighestSeen(license)
            ' The mark never moves backwards: when the clock is behind, the old maximum is written
            ' again.
            If now <= high Then now = high

            If license IsNot Nothing Then license.LastSeenUtc = now

            WriteRegistryClock(now)
        End Sub

        Private Shared Function HighestSeen(license As LocalLicense) As DateTime
            Dim fromFile As DateTime = If(license Is Nothing, DateTime.MinValue, license.LastSeenUtc)
            Dim fromRegistry As DateTime = ReadRegistryClock()
            ' Either copy can raise the mark, so deleting the file alone does not reset it.
            Return If(fromFile > fromRegistry, fromFile, fromRegistry)
        End Function

        Private Shared Function ReadRegistryClock() As DateTime
            Try
                ' A missing key, a missing value, unreadable text or non-positive ticks all give
                ' MinValue, which means no registry history.
                Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegistryPath)
                    If key Is Nothing Then Return DateTime.MinValue
                    Dim stored As String = TryCast(key.GetValue(ClockValueName), String)
                    If String.IsNullOrWhiteSpace(stored) Then Return DateTime.MinValue
                    Dim ticks As Long
                    ' The value holds DateTime ticks as decimal text, interpreted as UTC.
                    If Long.TryParse(Deobfuscate(stored), ticks) AndAlso ticks > 0 Then
                        Return New DateTime(ticks, DateTimeKind.Utc)
                    End If
                End Using
            Catch ex As Exception
            End Try
            Return DateTime.MinValue
        End Function

        Private Shared Sub WriteRegistryClock(value As DateTime)
            Try
                ' CreateSubKey under LocalMachine normally needs administrator rights; any failure
                ' is ignored silently, so only the file copy then holds the mark.
                Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(RegistryPath)
                    If key IsNot Nothing Then
                        key.SetValue(ClockValueName, Obfuscate(value.Ticks.ToString()), RegistryValueKind.String)
                    End If
                End Using
            Catch ex As Exception
            End Try
        End Sub

        Private Shared Function Obfuscate(value As String) As String
            Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(value)
            For i As Integer = 0 To data.Length - 1
                data(i) = CByte(data(i) Xor CByte(&H5A))
            Next
            Return Convert.ToBase64String(data)
        End Function

        Private Shared Function Deobfuscate(value As String) As String
            Try
                Dim data As Byte() = Convert.FromBase64String(value)
                For i As Integer = 0 To data.Length - 1
                    data(i) = CByte(data(i) Xor CByte(&H5A))
                Next
                Return System.Text.Encoding.UTF8.GetString(data)
            Catch ex As Exception
                ' Bad Base64 gives an empty string, which the Long.TryParse in ReadRegistryClock
                ' rejects.
                Return String.Empty
            End Try
        End Function

    End Class
End Namespace
