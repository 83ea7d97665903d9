''' <summary>The seller's tax identity sent with e-invoices (JordanTaxService.Get_CompanyInfo).</summary>
Public Structure stCompanyInfo
    Public compId As Integer
    Public CompanyName As String
    Public NumberTax As String
    Public IncomeSequence As String
    Public CompanyUnderTax As Boolean
End Structure

''' <summary>A point of sale's e-invoicing credentials (JordanTaxService.Get_PointInfo).</summary>
Public Structure stPointInfo
    Public pointNo As Integer
    Public pointName As String
    Public clientId As String
    Public secretKey As String
End Structure
