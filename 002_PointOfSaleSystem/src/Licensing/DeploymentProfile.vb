' Reads deployment settings from the application's appSettings and turns them into an edition
' choice, database connection details and an encrypted SQL connection string for the control
' database. Every property reads the configuration again through Setting_ on each access, so
' nothing is cached and each TenantDbInfo returned is a new instance. The Has and Can properties
' only check that the fields needed for a connection are non-blank. BuildControlConnectionString
' combines the four control properties into one connection string.
Imports System.Data.SqlClient
Imports System.Configuration

Namespace Licensing
''' <summary>
''' ملف نشر المنتج — يُحدِّد طبقة التركيب (Demo / Local / Full) وإعدادات قواعد البيانات وخادم التحكّم.
''' القيم تُقرأ من &lt;appSettings&gt; في App.config لكل توزيعة ولا تُجمَّع في الكود.
''' </summary>
Public NotInheritable Class DeploymentProfile
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns the trimmed value, or the fallback when the key is missing, empty, whitespace-only,
    ''' or when reading the configuration throws.
    ''' </summary>
    Private Shared Function Setting_(key As String, fallback As String) As String
        Try
            Dim value = ConfigurationManager.AppSettings(key)
            Return If(String.IsNullOrWhiteSpace(value), fallback, value.Trim())
        Catch
            Return fallback
        End Try
    End Function

    Public Shared ReadOnly Property IsDemoBuild As Boolean
        Get
            ' An unset mode falls back to "Customer", which matches neither Demo nor Local, so the
            ' edition then reads as Full; the comparison ignores case, so "demo" also counts.
            Return String.Equals(Setting_("DeepPos:Mode", "Customer"), "Demo", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    Public Shared ReadOnly Property IsLocalBuild As Boolean
        Get
            Return String.Equals(Setting_("DeepPos:Mode", "Customer"), "Local", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    Public Shared ReadOnly Property EditionDisplayName As String
        Get
            ' Demo and Local read the same key, so at most one of them can be true, and the order
            ' of checks only matters for the Full fallback.
            If IsDemoBuild Then Return "POS - Demo"
            If IsLocalBuild Then Return "POS - Local"
            Return "POS - Full"
        End Get
    End Property

    Public Shared ReadOnly Property EditionArabicName As String
        Get
            ' ModernRtl.Says is given the Arabic and the English name for each edition.
            If IsDemoBuild Then Return ModernRtl.Says("نسخة العرض التوضيحي", "Demo edition")
            If IsLocalBuild Then Return ModernRtl.Says("النسخة المحلّية", "Local edition")
            Return ModernRtl.Says("النسخة الكاملة", "Full edition")
        End Get
    End Property

    Public Shared ReadOnly Property SkipFirstRunSetup As Boolean
        Get
            ' Only "1" or "true" in any case turns setup skipping on; values such as "yes" or "0"
            ' give False.
            Dim value = Setting_("DeepPos:SkipFirstRunSetup", "0").Trim()
            Return value = "1" OrElse String.Equals(value, "true", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    Public Shared ReadOnly Property CanSelfProvision As Boolean
        Get
            ' The password and database are not checked here; ControlDatabase always has a
            ' non-blank default.
            Return Not String.IsNullOrWhiteSpace(ControlServer) AndAlso
                   Not String.IsNullOrWhiteSpace(ControlUser)
        End Get
    End Property

    Public Shared ReadOnly Property DemoDb As TenantDbInfo
        Get
            ' Database falls back to POS_DEMO, so it is never blank, and HasDemoDb checks only
            ' server and user; certificate trust is fixed off.
            Return New TenantDbInfo() With {
                .Server = Setting_("DeepPos:DemoServer", ""),
                .Database = Setting_("DeepPos:DemoDatabase", "POS_DEMO"),
                .User = Setting_("DeepPos:DemoUser", ""),
                .Password = Setting_("DeepPos:DemoPassword", ""),
                .TrustServerCertificate = False
            }
        End Get
    End Property

    Public Shared ReadOnly Property HasDemoDb As Boolean
        Get
            Dim info = DemoDb
            Return Not String.IsNullOrWhiteSpace(info.Server) AndAlso Not String.IsNullOrWhiteSpace(info.User)
        End Get
    End Property

    Public Shared ReadOnly Property TenantDb As TenantDbInfo
        Get
            ' Unlike DemoDb, the database has no default here, which is why HasPresetTenant also
            ' requires it.
            Return New TenantDbInfo() With {
                .Server = Setting_("DeepPos:TenantServer", ""),
                .Database = Setting_("DeepPos:TenantDatabase", ""),
                .User = Setting_("DeepPos:TenantUser", ""),
                .Password = Setting_("DeepPos:TenantPassword", ""),
                .TrustServerCertificate = False
            }
        End Get
    End Property

    Public Shared ReadOnly Property HasPresetTenant As Boolean
        Get
            Dim info = TenantDb
            Return Not String.IsNullOrWhiteSpace(info.Server) AndAlso
                   Not String.IsNullOrWhiteSpace(info.Database) AndAlso
                   Not String.IsNullOrWhiteSpace(info.User)
        End Get
    End Property

    Public Shared ReadOnly Property ControlServer As String
        Get
            Return Setting_("DeepPos:ControlServer", "")
        End Get
    End Property

    Public Shared ReadOnly Property ControlDatabase As String
        Get
            Return Setting_("DeepPos:ControlDatabase", "DeepControl")
        End Get
    End Property

    Public Shared ReadOnly Property ControlUser As String
        Get
            Return Setting_("DeepPos:ControlUser", "")
        End Get
    End Property

    Public Shared ReadOnly Property ControlPassword As String
        Get
            Return Setting_("DeepPos:ControlPassword", "")
        End Get
    End Property

    ''' <summary>
    ''' Uses SQL authentication with encryption and certificate validation and a 12-second connect
    ''' timeout; with ControlServer unset the DataSource is empty, so callers can check
    ''' CanSelfProvision first.
    ''' </summary>
    Public Shared Function BuildControlConnectionString() As String
        Dim builder As New SqlConnectionStringBuilder()
        builder.DataSource = ControlServer
        builder.InitialCatalog = ControlDatabase
        builder.UserID = ControlUser
        builder.Password = ControlPassword
        builder.IntegratedSecurity = False
        builder.Encrypt = True
        builder.TrustServerCertificate = False
        builder.ConnectTimeout = 12
        ' With pooling off, each open creates a new physical connection instead of reusing one
        ' from a pool.
        builder.Pooling = False
        builder.ApplicationName = "DeepPOS-Provision"
        Return builder.ConnectionString
    End Function
End Class
End Namespace
