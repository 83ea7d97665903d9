Partial Public Class DS_Sales
    Inherits Global.System.Data.DataSet
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub ExpenseReportRowChangeEventHandler(ByVal sender As Object, ByVal e As ExpenseReportRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub InvByCustRowChangeEventHandler(ByVal sender As Object, ByVal e As InvByCustRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub MasterInvoiceRowChangeEventHandler(ByVal sender As Object, ByVal e As MasterInvoiceRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub MasterPurchaseInvoiceRowChangeEventHandler(ByVal sender As Object, ByVal e As MasterPurchaseInvoiceRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub ProductsRowChangeEventHandler(ByVal sender As Object, ByVal e As ProductsRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub SalesTaxRowChangeEventHandler(ByVal sender As Object, ByVal e As SalesTaxRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub StatmentOfAccCustomersRowChangeEventHandler(ByVal sender As Object, ByVal e As StatmentOfAccCustomersRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub TaxSalesRepRowChangeEventHandler(ByVal sender As Object, ByVal e As TaxSalesRepRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub Tbl_BarberHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As Tbl_BarberHistoryRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub Tbl_Gen_UsersRowChangeEventHandler(ByVal sender As Object, ByVal e As Tbl_Gen_UsersRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub TotalDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As TotalDetailsRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub TotalSalesRowChangeEventHandler(ByVal sender As Object, ByVal e As TotalSalesRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Delegate Sub UsersInfoRowChangeEventHandler(ByVal sender As Object, ByVal e As UsersInfoRowChangeEvent)
    
End Class
