Partial Class Frm_SalesPOS
    Inherits Frm_Design

    Private NotInheritable Class ItemButtonPrice
        Public Prices As Double()
        Public TaxFactor As Double = 1
    End Class

    Private NotInheritable Class CustomerKey
        Public Row As DataRow
        Public Name As String
        Public Phones As String
    End Class


End Class
