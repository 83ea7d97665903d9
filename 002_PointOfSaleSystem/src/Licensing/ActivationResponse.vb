Namespace Licensing

    ''' <summary>
    ''' Tenant database connection details carried with an activation response.
    ''' </summary>
    Public Class TenantDbInfo
        ''' <summary>
        ''' The JSON names here must match the activation response exactly; renaming a JsonProperty
        ''' stops that field from loading.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("server")> Public Property Server As String
        <Newtonsoft.Json.JsonProperty("database")> Public Property Database As String
        <Newtonsoft.Json.JsonProperty("user")> Public Property User As String
        <Newtonsoft.Json.JsonProperty("password")> Public Property Password As String
        ''' <summary>
        ''' Stays False when the response omits trustCert.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("trustCert")> Public Property TrustServerCertificate As Boolean = False
    End Class

    ''' <summary>
    ''' Activation response: the signed license plus the tenant database info.
    ''' </summary>
    Public Class ActivationResponse
        ''' <summary>
        ''' Kept as the raw signed string, not the decoded LicensePayload.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("license")> Public Property License As String
        ''' <summary>
        ''' Nothing when the response carries no db object.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("db")> Public Property Db As TenantDbInfo
        ''' <summary>Display text when the response is not acceptable.</summary>
        <Newtonsoft.Json.JsonProperty("message")> Public Property Message As String
    End Class

End Namespace
