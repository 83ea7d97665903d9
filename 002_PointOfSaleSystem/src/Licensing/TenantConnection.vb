Imports System.Data.SqlClient

Namespace Licensing

''' <summary>
''' يبني اتصال قاعدة بيانات كل مستأجر من بيانات الترخيص ويطبّق الاتصال على GeneralApp.Connection.
''' </summary>
Public NotInheritable Class TenantConnection

    ''' <summary>
    ''' The private constructor keeps the class from being instantiated, so it is used only through
    ''' its shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>يبني نص الاتصال كاملاً من بيانات المستأجر.</summary>
    Public Shared Function Build(db As TenantDbInfo) As String
        ' A null tenant gives an empty string, so Test with a null argument fails at Open and
        ' reports that exception's message instead of throwing.
        If db Is Nothing Then Return String.Empty

        ' Every tenant uses SQL login credentials with encryption on, and a pool of 2 to 100
        ' connections tagged with the application name.
        Dim csb As New SqlConnectionStringBuilder() With {
            .DataSource = db.Server,
            .InitialCatalog = db.Database,
            .UserID = db.User,
            .Password = db.Password,
            .IntegratedSecurity = False,
            .Encrypt = True,
            .TrustServerCertificate = db.TrustServerCertificate,
            .ConnectTimeout = 30,
            .Pooling = True,
            .MaxPoolSize = 100,
            .MinPoolSize = 2,
            .ApplicationName = "DeepPOS"
        }

        Return csb.ConnectionString
    End Function

    ''' <summary>
    ''' يطبّق اتصال المستأجر على GeneralApp.Connection.
    ''' </summary>
    Public Shared Function Apply(db As TenantDbInfo) As Boolean
        ' Only Server and Database are required to be non-blank, and a missing user or password is
        ' left for the server to reject.
        If db Is Nothing OrElse String.IsNullOrWhiteSpace(db.Server) OrElse
           String.IsNullOrWhiteSpace(db.Database) Then Return False

        Try
            ' Any exception from building or storing the string is logged and turned into False,
            ' so callers only ever see a Boolean.
            GeneralApp.Connection.AddToMySettings(Build(db))
            Return True
        Catch ex As Exception
            Log_Error("TenantConnection", "Apply", ex)
            Return False
        End Try
    End Function

    ''' <summary>يختبر الاتصال دون تغيير الإعدادات الحالية (لشاشة التفعيل).</summary>
    Public Shared Function Test(db As TenantDbInfo, ByRef errorMessage As String) As Boolean
        errorMessage = String.Empty
        Try
            ' Using disposes the trial connection on every path, so nothing stays open and the
            ' shared settings are untouched.
            Using con As New SqlConnection(Build(db))
                con.Open()
                Return con.State = ConnectionState.Open
            End Using
        Catch ex As SqlException
            errorMessage = ex.Message
            Return False
        Catch ex As Exception
            errorMessage = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>اسم قاعدة المستأجر الحالي (فارغ قبل التفعيل).</summary>
    Public Shared ReadOnly Property CurrentDatabaseName As String
        Get
            Try
                ' The name is parsed from the stored connection string, and if that string is
                ' malformed the builder throws and the property yields an empty name.
                Return New SqlConnectionStringBuilder(GeneralApp.Connection.ConStr).InitialCatalog
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

End Class

End Namespace
