Imports Newtonsoft.Json

Namespace Licensing

    ''' <summary>
    ''' The signed license payload (claims). Short JSON property names keep the
    ''' signed token compact.
    ''' </summary>
    Public Class LicensePayload

        ''' <summary>Schema version.</summary>
        <JsonProperty("v")> Public Property Version As Integer = 1

        ''' <summary>Tenant id.</summary>
        <JsonProperty("tid")> Public Property TenantId As Integer

        ''' <summary>Tenant code.</summary>
        <JsonProperty("code")> Public Property TenantCode As String

        ''' <summary>Company name.</summary>
        <JsonProperty("cname")> Public Property CompanyName As String

        ''' <summary>Tax number.</summary>
        <JsonProperty("tax")> Public Property TaxNumber As String

        ''' <summary>Plan code.</summary>
        <JsonProperty("plan")> Public Property PlanCode As String

        ''' <summary>Duration kind, e.g. DEMO.</summary>
        <JsonProperty("kind")> Public Property Kind As String

        ''' <summary>Included feature codes.</summary>
        <JsonProperty("feat")> Public Property Features As String() = New String() {}

        ''' <summary>
        ''' Issue time of the token, in UTC.
        ''' </summary>
        <JsonProperty("iat")> Public Property IssuedAtUtc As DateTime

        ''' <summary>End of the current licensed period (UTC).</summary>
        <JsonProperty("exp")> Public Property ExpiresAtUtc As DateTime

        ''' <summary>Extra days added to ExpiresAtUtc by HardExpiryUtc (negative values count as 0).</summary>
        <JsonProperty("grace")> Public Property GraceDays As Integer = 0

        ''' <summary>How many devices the plan allows.</summary>
        <JsonProperty("devs")> Public Property MaxDevices As Integer = 1

        ''' <summary>Machine fingerprint.</summary>
        <JsonProperty("fp")> Public Property Fingerprint As String

        ''' <summary>Tenant database name.</summary>
        <JsonProperty("db")> Public Property DatabaseName As String

        ''' <summary>Random token.</summary>
        <JsonProperty("nonce")> Public Property Nonce As String

        ''' <summary>
        ''' True only when Kind is "DEMO" in any letter case; a Nothing Kind gives False.
        ''' </summary>
        <JsonIgnore> Public ReadOnly Property IsDemo As Boolean
            Get
                Return String.Equals(Kind, "DEMO", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>
        ''' The hard stop: ExpiresAtUtc plus GraceDays (never less than zero).
        ''' </summary>
        <JsonIgnore> Public ReadOnly Property HardExpiryUtc As DateTime
            Get
                ' For example, exp plus grace 7 gives exp + 7 days; grace -3 counts as 0 and gives
                ' exp itself.
                Return ExpiresAtUtc.AddDays(Math.Max(0, GraceDays))
            End Get
        End Property

        ''' <summary>Capability check (case-insensitive).</summary>
        Public Function HasFeature(ByVal featureCode As String) As Boolean
            ' A Nothing feature list or an empty code always gives False.
            If Features Is Nothing OrElse String.IsNullOrEmpty(featureCode) Then Return False
            For Each f As String In Features
                If String.Equals(f, featureCode, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

    End Class

End Namespace
