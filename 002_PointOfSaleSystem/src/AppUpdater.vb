' Downloads the update manifest, picks the package entry for the configured edition, and returns
' its version, size and hash only when that version is newer than the running build.
' CheckForUpdate drives the path: it reads CurrentEditionMode, fetches the manifest, hands it to
' ParseManifest, then compares the result with CurrentVersion through IsNewer. LastCheckFailed is
' shared state that is reset at the start of each check and set when the fetch throws or the
' manifest is unusable, so it must be read right after CheckForUpdate. DownloadPath names a fresh
' temp file, and VerifyFile checks a downloaded file against the Bytes and Sha256 the info
' carries.
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports Newtonsoft.Json.Linq

''' <summary>Checks the published update manifest for a newer version of the
''' per-edition updater package and verifies a downloaded package against
''' the published size and SHA-256.</summary>
Public NotInheritable Class AppUpdater
    Private Sub New()
    End Sub

    Public Const ManifestUrl As String = "https://updates.example/pos/version.json"
    Public Const PackageBaseUrl As String = "https://updates.example/pos/"

    ''' <summary>Per-edition updater package file name (must match the
    ''' version.json package entries).</summary>
    Public Shared Function PackageNameForEdition(mode As String) As String
        ' A null mode becomes empty, and case and surrounding spaces are ignored, so " Demo "
        ' picks the demo package while any unmatched value, including "Customer", gets the default
        ' package.
        Select Case (If(mode, String.Empty)).Trim().ToLowerInvariant()
            Case "demo" : Return "ZenviVoDemoUpdate.exe"
            Case "local" : Return "ZenviVoLocalUpdate.exe"
            Case Else : Return "ZenviVoUpdate.exe"
        End Select
    End Function

    Public NotInheritable Class UpdateInfo
        Public Property Version As Version
        Public Property VersionText As String = String.Empty
        Public Property Released As String = String.Empty
        Public Property FileName As String = String.Empty
        Public Property Bytes As Long
        Public Property Sha256 As String = String.Empty
        Public Property Notes As New List(Of String)
        Public ReadOnly Property Url As String
            Get
                Return PackageBaseUrl & Uri.EscapeDataString(FileName)
            End Get
        End Property
    End Class

    Public Shared Function ParseManifest(json As String, mode As String) As UpdateInfo
        Dim manifest = JObject.Parse(json)
        Dim fileVersion = If(manifest.Value(Of String)("fileVersion"), manifest.Value(Of String)("version"))
        Dim remote As Version = Nothing
        ' A missing or unparsable version returns Nothing, which CheckForUpdate reports as
        ' a failed check.
        If String.IsNullOrWhiteSpace(fileVersion) OrElse Not Version.TryParse(fileVersion, remote) Then Return Nothing

        Dim fileName = PackageNameForEdition(mode)
        Dim package As JToken = Nothing
        Dim packages = TryCast(manifest("packages"), JArray)
        If packages Is Nothing Then Return Nothing
        ' The loop does not stop at the first match, so with duplicate entries for the same file
        ' the last one is used.
        For Each candidate In packages
            If String.Equals(candidate.Value(Of String)("file"), fileName, StringComparison.OrdinalIgnoreCase) Then
                package = candidate
            End If
        Next
        If package Is Nothing Then Return Nothing

        ' Only the length is tested, 64 being the length of a hex SHA-256 digest; a missing hash,
        ' or a size that is missing, zero or negative, rejects the whole manifest.
        Dim sha = (If(package.Value(Of String)("sha256"), String.Empty)).Trim().ToLowerInvariant()
        Dim bytes = package.Value(Of Long?)("bytes").GetValueOrDefault()
        If sha.Length <> 64 OrElse bytes <= 0 Then Return Nothing

        Dim info As New UpdateInfo With {
            .Version = remote,
            .VersionText = If(manifest.Value(Of String)("version"), fileVersion),
            .Released = If(manifest.Value(Of String)("released"), String.Empty),
            .FileName = fileName,
            .Bytes = bytes,
            .Sha256 = sha
        }
        ' Notes may be an array, with blank entries dropped, or a single string.
        Dim notes = TryCast(manifest("notes"), JArray)
        If notes IsNot Nothing Then
            For Each n In notes
                Dim line = Convert.ToString(n).Trim()
                If line.Length > 0 Then info.Notes.Add(line)
            Next
        ElseIf manifest("notes") IsNot Nothing AndAlso manifest("notes").Type = JTokenType.String Then
            info.Notes.Add(manifest.Value(Of String)("notes"))
        End If
        Return info
    End Function

    Public Shared Function IsNewer(remote As Version, current As Version) As Boolean
        If remote Is Nothing OrElse current Is Nothing Then Return False
        Return Normalize(remote) > Normalize(current)
    End Function

    Private Shared Function Normalize(v As Version) As Version
        Return New Version(v.Major, v.Minor, Math.Max(0, v.Build), Math.Max(0, v.Revision))
    End Function

    ''' <summary>Verifies a downloaded file against the published size &amp;
    ''' SHA-256. Returns an empty string when valid, else a human (Arabic)
    ''' reason.</summary>
    Public Shared Function VerifyFile(path As String, expectedBytes As Long, expectedSha256 As String) As String
        If Not File.Exists(path) Then Return UiText.T("الملف غير موجود بعد التنزيل.")
        Dim info As New FileInfo(path)
        ' The size check is skipped when no positive size is expected, and it runs before hashing
        ' so a wrong-sized file is rejected without being read.
        If expectedBytes > 0 AndAlso info.Length <> expectedBytes Then
            Return UiText.T("حجم الملف المنزَّل (") & info.Length & UiText.T(") لا يطابق الإصدار المنشور (") & expectedBytes & ")."
        End If
        Dim actual As String
        Using sha = SHA256.Create(), stream = File.OpenRead(path)
            ' BitConverter gives dash-separated uppercase hex; stripping dashes and lowercasing
            ' matches the form ParseManifest stores.
            actual = BitConverter.ToString(sha.ComputeHash(stream)).Replace("-", "").ToLowerInvariant()
        End Using
        If Not String.Equals(actual, (If(expectedSha256, "")).Trim().ToLowerInvariant(), StringComparison.Ordinal) Then
            Return UiText.T("بصمة الملف المنزَّل لا تطابق الإصدار المنشور — لن يُشغَّل.")
        End If
        Return String.Empty
    End Function

    Public Shared ReadOnly Property CurrentEditionMode As String
        Get
            Try
                ' A missing setting or a configuration error yields "Customer", which maps to the
                ' default package.
                Return If(System.Configuration.ConfigurationManager.AppSettings("ZenviVo:Mode"), "Customer")
            Catch ex As Exception
                Return "Customer"
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property CurrentVersion As Version
        Get
            Dim v As Version = Nothing
            If Version.TryParse(Application.ProductVersion, v) Then Return v
            ' An unparsable product version becomes 0.0, so any valid remote version counts as
            ' newer.
            Return New Version(0, 0)
        End Get
    End Property

    ''' <summary>Silent check. Nothing = no newer version (or the check
    ''' failed). When the check itself failed, <see cref="LastCheckFailed"/>
    ''' is set so the caller can say so truthfully.</summary>
    Public Shared Function CheckForUpdate() As UpdateInfo
        LastCheckFailed = False
        Try
            ' The Or adds TLS 1.2 to the process-wide protocols without removing any already
            ' enabled.
            ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
            Using http As New WebClient()
                http.Encoding = System.Text.Encoding.UTF8
                http.Headers(HttpRequestHeader.CacheControl) = "no-cache"
                ' The tick-count query and no-cache header keep a cached copy of the manifest from
                ' being served.
                Dim json = http.DownloadString(ManifestUrl & "?t=" & Date.UtcNow.Ticks)
                Dim info = ParseManifest(json, CurrentEditionMode)
                ' A usable manifest that is not newer returns Nothing with LastCheckFailed still
                ' False, which tells the caller the app is up to date rather than that the check
                ' failed.
                If info Is Nothing Then LastCheckFailed = True
                If info IsNot Nothing AndAlso IsNewer(info.Version, CurrentVersion) Then Return info
            End Using
        Catch ex As Exception
            LastCheckFailed = True
            Log_Error("AppUpdater", "CheckForUpdate", ex)
        End Try
        Return Nothing
    End Function

    Public Shared Property LastCheckFailed As Boolean

    Public Shared Function DownloadPath(info As UpdateInfo) As String
        Dim dir = Path.Combine(Path.GetTempPath(), "ZenviVo-Update")
        IO.Directory.CreateDirectory(dir)
        ' The eight GUID characters give each call a new name, so repeated downloads of the same
        ' version never overwrite each other: VersionText "2.1" yields something like
        ' "2.1-1a2b3c4d-" followed by the package file name.
        Return Path.Combine(dir, info.VersionText & "-" & Guid.NewGuid().ToString("N").Substring(0, 8) & "-" & info.FileName)
    End Function

End Class
