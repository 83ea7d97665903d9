' Layout of CR_PrintBarcode (CR_PrintBarcode.Designer.vb), whose .rpt is missing: the five sections its
' Section1..Section5 return and the six parameters its Parameter_* properties return, in that order.
Partial Public Class CR_PrintBarcode

    Public Sub New()
        MyBase.New()
        For i = 1 To 5
            AddSection()
        Next
        AddParameters("IsCompany", "IsTel", "IsBarcode", "IsCode", "IsItemName", "IsPrice")
    End Sub

End Class
