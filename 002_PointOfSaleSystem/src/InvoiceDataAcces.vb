''' <summary>
''' Empty class that declares no members and performs no data access itself.
''' </summary>
Public Class InvoiceDataAcces
End Class
