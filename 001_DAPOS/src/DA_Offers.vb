Imports System.Data.SqlClient
Imports GeneralApp

''' <summary>Quantity offers as the offers screen lists them (SP_Offer_List): offers, then tiers, then items.</summary>
Public NotInheritable Class DA_Offers

    Private Sub New()
    End Sub

    ''' <summary>Empty when the offers procedure is not installed.</summary>
    Public Shared Function GetAllOffers() As DataSet
        Dim ds As New DataSet()
        If Not DA_MasterInvoice.HasProcedure("SP_Offer_List") Then Return ds
        Using cn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_Offer_List", cn) With {.CommandType = CommandType.StoredProcedure}
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
            End Using
        End Using
        Return ds
    End Function

End Class
