Namespace Licensing

    ''' <summary>
    ''' One-time grandfathering for pre-licensing clients. A legacy client already has a
    ''' working installation; the new subscription/activation system is not forced onto
    ''' them. This bridge is the single migration point between the two systems.
    ''' </summary>
    Public NotInheritable Class LegacyLicenseBridge

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Enters legacy-grandfather mode when a connection is configured and the program's
        ''' usage authority yields a positive number of days within the allowed limit.
        ''' Returns True only in that case.
        ''' </summary>
        Public Shared Function TryEnterLegacyMode() As Boolean
            Try
                ' Without a configured connection there is no installation to grandfather.
                If Not GeneralApp.Connection.HasConfiguredConnection Then Return False

                Dim plusMinusDays As Integer = Frm_Login.AuthorityToUseTheProgramInformation()
                ' Only 1 to 3660 days is accepted. Zero, negative or larger values leave the
                ' client to activation.
                If plusMinusDays <= 0 Then Return False
                If plusMinusDays > 3660 Then Return False

                LicenseManager.EnterLegacyMode(plusMinusDays)
                Return True
            Catch ex As Exception
                ' Any failure returns False, so the caller falls back to activation or
                ' subscription.
                Log_Error("LegacyLicenseBridge", "TryEnterLegacyMode", ex)
                Return False
            End Try
        End Function

    End Class
End Namespace
