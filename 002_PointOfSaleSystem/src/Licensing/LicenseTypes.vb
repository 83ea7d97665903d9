Imports Newtonsoft.Json

Namespace Licensing

    Public Enum LicenseState
        NotActivated
        Demo
        Active
        Grace
        Expired
        Invalid
        WrongMachine
        Revoked
        ClockTampered
        Legacy
        Unmanaged
    End Enum

    Public Enum EditionKind
        Full
        Demo
        Local
    End Enum

    ''' <summary>A subscription plan, from the licence server (/v1/plans) or the control database.</summary>
    Public Class PlanInfo
        Public Property Code As String
        Public Property ArName As String
        Public Property EnName As String
        Public Property Months As Integer
        Public Property Price As Decimal
        Public Property Currency As String
        Public Property Devices As Integer
        Public Property Features As String() = New String() {}
        Public Property Highlight As Boolean

        ''' <summary>The name in the interface language, the other one when that is blank.</summary>
        <JsonIgnore> Public ReadOnly Property DisplayName As String
            Get
                Dim ar = If(String.IsNullOrWhiteSpace(ArName), EnName, ArName)
                Dim en = If(String.IsNullOrWhiteSpace(EnName), ArName, EnName)
                Return If(ModernRtl.Says(ar, en), Code)
            End Get
        End Property
    End Class

    Public Class CheckoutResponse
        Public Property PaymentUrl As String
    End Class

    Public Class PaymentRequestResult
        Public Property PaymentId As Integer
        Public Property Reference As String
        Public Property Amount As Decimal
        Public Property Currency As String
        Public Property PlanCode As String
    End Class

    Public Class PaymentMethodInfo
        Public Property Code As String
        Public Property ArName As String
        Public Property EnName As String
        Public Property Account As String
        Public Property HolderName As String
        Public Property Instructions As String
        Public Property RequiresReference As Boolean
    End Class

    ''' <summary>The licence server's error body: {"error": "...", "message": "..."}.</summary>
    Public Class ApiError
        Public Property [Error] As String
        Public Property Message As String

        <JsonIgnore> Public ReadOnly Property Display As String
            Get
                Return If(String.IsNullOrWhiteSpace(Message), [Error], Message)
            End Get
        End Property
    End Class

End Namespace
