' Stand-in for the ApexSerialEcr payment terminal SDK: the terminal's reply types.
Namespace ApexSerialEcr.Interface

    ''' <summary>A terminal reply. code "00" is approved; "xx" means the terminal gave no answer.</summary>
    Public Class EcrRsp_Common
        Public Property isApproved As Boolean
        Public Property code As String = "xx"
        Public Property authCode As String = ""
        Public Property invoice As String = ""
        Public Property ecrRef As String = ""
        ''' <summary>The reply exactly as the terminal sent it.</summary>
        Public Property jsonData As String = ""
    End Class

    Public Class EcrRsp_Sale
        Inherits EcrRsp_Common
    End Class

    Public Class EcrRsp_Refund
        Inherits EcrRsp_Common
    End Class

    Public Class EcrRsp_Void
        Inherits EcrRsp_Common
    End Class

End Namespace
