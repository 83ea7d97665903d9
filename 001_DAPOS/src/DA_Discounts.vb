Imports System.Data.SqlClient
Imports GeneralApp

''' <summary>The discount rules in force at sale time (SP_Offer_ActiveRules, every branch and store): rules, tiers, items.</summary>
Public NotInheritable Class DA_Discounts

    Private Sub New()
    End Sub

    ''' <summary>Empty when the rules procedure is not installed.</summary>
    Public Shared Function GetAllDiscounts() As DataSet
        Dim ds As New DataSet()
        If Not DA_MasterInvoice.HasProcedure("SP_Offer_ActiveRules") Then Return ds
        Using cn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_Offer_ActiveRules", cn) With {.CommandType = CommandType.StoredProcedure}
                cmd.Parameters.AddWithValue("@BranchID", DBNull.Value)
                cmd.Parameters.AddWithValue("@StoreID", DBNull.Value)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
            End Using
        End Using
        Return ds
    End Function

End Class
