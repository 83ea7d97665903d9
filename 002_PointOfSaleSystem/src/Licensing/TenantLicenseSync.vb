Imports System.Data.SqlClient

Namespace Licensing

''' <summary>
''' يكتب بيانات الترخيص في قاعدة المستأجر عبر الإجراء SP_LicenseInfo.
''' </summary>
Public NotInheritable Class TenantLicenseSync

    ''' <summary>
    ''' Only the shared Write member is meant to be used, so the class cannot be created.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Write targets whatever database GeneralApp.Connection.ConStr currently names, so
    ''' TenantConnection.Apply must have succeeded first. A null payload is ignored silently.
    ''' </summary>
    Public Shared Sub Write(payload As LicensePayload)
        If payload Is Nothing Then Return

        Try
            Using con As New SqlConnection(GeneralApp.Connection.ConStr)
                Using cmd As New SqlCommand("SP_LicenseInfo", con)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandTimeout = 15
                    ' The same procedure serves several operations, and this value selects
                    ' insert-or-update of the tenant's license row.
                    cmd.Parameters.AddWithValue("@Type", "Upsert")
                    cmd.Parameters.AddWithValue("@TenantID", payload.TenantId)
                    cmd.Parameters.AddWithValue("@TenantCode", NullSafe(payload.TenantCode))
                    cmd.Parameters.AddWithValue("@CompanyName", NullSafe(payload.CompanyName))
                    cmd.Parameters.AddWithValue("@TaxNumber", NullSafe(payload.TaxNumber))
                    cmd.Parameters.AddWithValue("@PlanCode", NullSafe(payload.PlanCode))
                    cmd.Parameters.AddWithValue("@LicenseKind", NullSafe(payload.Kind))
                    ' Features are sent as one comma-joined value, so {"POS","Reports"} becomes
                    ' "POS,Reports". A null or empty list becomes "" and is then stored as NULL.
                    cmd.Parameters.AddWithValue("@Features", NullSafe(If(payload.Features Is Nothing, "", String.Join(",", payload.Features))))
                    ' The dates and TenantId bypass NullSafe and are passed exactly as the payload
                    ' holds them.
                    cmd.Parameters.AddWithValue("@IssuedUtc", payload.IssuedAtUtc)
                    cmd.Parameters.AddWithValue("@ExpiresUtc", payload.ExpiresAtUtc)
                    cmd.Parameters.AddWithValue("@DatabaseName", NullSafe(payload.DatabaseName))
                    con.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            ' سطح البرنامج يعتمد على الترخيص المحلي — فشل المزامنة غير كارثي.
            Log_Error("TenantLicenseSync", "Write", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only strings are sent as SQL NULL rather than empty text, so "  "
    ''' arrives as NULL.
    ''' </summary>
    Private Shared Function NullSafe(value As String) As Object
        If String.IsNullOrWhiteSpace(value) Then Return DBNull.Value
        Return value
    End Function

End Class

End Namespace
