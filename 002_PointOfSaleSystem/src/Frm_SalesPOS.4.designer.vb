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

    Public Enum ValidType As Integer
        Number = 1
        Srt = 2
        Dob = 3
    End Enum

End Class
