' Generic wrapper for a call's outcome: Ok sets Success and Data, while Fail leaves Success false
' and records a message and whether the failure was network-related.
Namespace Licensing
    Public Class ApiResult(Of T)
        Public Property Success As Boolean
        Public Property Data As T
        Public Property ErrorMessage As String
        Public Property IsNetworkFailure As Boolean

        Public Shared Function Ok(value As T) As ApiResult(Of T)
            Return New ApiResult(Of T) With {.Success = True, .Data = value}
        End Function

        ''' <summary>
        ''' network defaults to False, so a caller must pass True to mark a failure as a
        ''' connectivity problem rather than an ordinary error.
        ''' </summary>
        Public Shared Function Fail(message As String, Optional network As Boolean = False) As ApiResult(Of T)
            Return New ApiResult(Of T) With {.Success = False, .ErrorMessage = message, .IsNetworkFailure = network}
        End Function
    End Class
End Namespace
