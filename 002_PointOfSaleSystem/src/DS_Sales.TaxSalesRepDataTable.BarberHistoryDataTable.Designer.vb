Partial Public Class DS_Sales
    Inherits Global.System.Data.DataSet
    
    Partial Public Class TaxSalesRepDataTable
        Inherits Global.System.Data.TypedTableBase(Of TaxSalesRepRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Overloads Sub AddTaxSalesRepRow(ByVal row As TaxSalesRepRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Overloads Function AddTaxSalesRepRow(ByVal RoundedLeadF As String, ByVal RoundedLeadJ As String, ByVal PurchaseLocalTax16J As String, ByVal PurchaseLocalTax16F As String, ByVal PurchaseLocalTax4J As String, ByVal PurchaseLocalTax4F As String, ByVal PurchaseLocalTax10J As String, ByVal PurchaseLocalTax10F As String, ByVal PurchaseLocalTaxElseJ As String, ByVal PurchaseLocalTaxElseF As String, ByVal ImportsTax16PerJ As String, ByVal ImportsTax16PerF As String, ByVal ImportsTax10PerJ As String, ByVal ImportsTax10PerF As String, ByVal ImportsTax4PerJ As String, ByVal ImportsTax4PerF As String, ByVal ImportsTaxElsePerJ As String, ByVal ImportsTaxElsePerF As String, ByVal ImportsDefrredperJ As String, ByVal ImportsDefrredperF As String, ByVal ImportPurchaseExemptJ As String, ByVal ImportPurchaseExemptF As String, ByVal SalesTax16PerF As String, ByVal SalesTax16PerJ As String, ByVal SalesTax10PerJ As String, ByVal SalesTax10PerF As String, ByVal SalesTax4PerJ As String, ByVal SalesTax4PerF As String, ByVal SalesTaxElsePerJ As String, ByVal SalesTaxElsePerF As String, ByVal SalesTaxZeroJ As String, ByVal SalesTaxZeroF As String, ByVal SalesExportedJ As String, ByVal SalesExportedF As String, ByVal SalesNotTaxableJ As String, ByVal SalesNotTaxableF As String, ByVal SalesDefrredTaxJ As String, ByVal SalesDefrredTaxF As String, ByVal NotDeductibleTaxJ As String, ByVal NotDeductibleTaxF As String, ByVal RegestrintMovementJ As String, ByVal RegestrintMovementF As String, ByVal CompanyMovementJ As String, ByVal CompanyMovementf As String, ByVal FDate As Date, ByVal TDate As Date) As TaxSalesRepRow
            Dim rowTaxSalesRepRow As TaxSalesRepRow = CType(Me.NewRow,TaxSalesRepRow)
            Dim columnValuesArray() As Object = New Object() {RoundedLeadF, RoundedLeadJ, PurchaseLocalTax16J, PurchaseLocalTax16F, PurchaseLocalTax4J, PurchaseLocalTax4F, PurchaseLocalTax10J, PurchaseLocalTax10F, PurchaseLocalTaxElseJ, PurchaseLocalTaxElseF, ImportsTax16PerJ, ImportsTax16PerF, ImportsTax10PerJ, ImportsTax10PerF, ImportsTax4PerJ, ImportsTax4PerF, ImportsTaxElsePerJ, ImportsTaxElsePerF, ImportsDefrredperJ, ImportsDefrredperF, ImportPurchaseExemptJ, ImportPurchaseExemptF, SalesTax16PerF, SalesTax16PerJ, SalesTax10PerJ, SalesTax10PerF, SalesTax4PerJ, SalesTax4PerF, SalesTaxElsePerJ, SalesTaxElsePerF, SalesTaxZeroJ, SalesTaxZeroF, SalesExportedJ, SalesExportedF, SalesNotTaxableJ, SalesNotTaxableF, SalesDefrredTaxJ, SalesDefrredTaxF, NotDeductibleTaxJ, NotDeductibleTaxF, RegestrintMovementJ, RegestrintMovementF, CompanyMovementJ, CompanyMovementf, FDate, TDate}
            rowTaxSalesRepRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowTaxSalesRepRow)
            Return rowTaxSalesRepRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TaxSalesRepDataTable = CType(MyBase.Clone,TaxSalesRepDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TaxSalesRepDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnRoundedLeadF = MyBase.Columns("RoundedLeadF")
            Me.columnRoundedLeadJ = MyBase.Columns("RoundedLeadJ")
            Me.columnPurchaseLocalTax16J = MyBase.Columns("PurchaseLocalTax16J")
            Me.columnPurchaseLocalTax16F = MyBase.Columns("PurchaseLocalTax16F")
            Me.columnPurchaseLocalTax4J = MyBase.Columns("PurchaseLocalTax4J")
            Me.columnPurchaseLocalTax4F = MyBase.Columns("PurchaseLocalTax4F")
            Me.columnPurchaseLocalTax10J = MyBase.Columns("PurchaseLocalTax10J")
            Me.columnPurchaseLocalTax10F = MyBase.Columns("PurchaseLocalTax10F")
            Me.columnPurchaseLocalTaxElseJ = MyBase.Columns("PurchaseLocalTaxElseJ")
            Me.columnPurchaseLocalTaxElseF = MyBase.Columns("PurchaseLocalTaxElseF")
            Me.columnImportsTax16PerJ = MyBase.Columns("ImportsTax16PerJ")
            Me.columnImportsTax16PerF = MyBase.Columns("ImportsTax16PerF")
            Me.columnImportsTax10PerJ = MyBase.Columns("ImportsTax10PerJ")
            Me.columnImportsTax10PerF = MyBase.Columns("ImportsTax10PerF")
            Me.columnImportsTax4PerJ = MyBase.Columns("ImportsTax4PerJ")
            Me.columnImportsTax4PerF = MyBase.Columns("ImportsTax4PerF")
            Me.columnImportsTaxElsePerJ = MyBase.Columns("ImportsTaxElsePerJ")
            Me.columnImportsTaxElsePerF = MyBase.Columns("ImportsTaxElsePerF")
            Me.columnImportsDefrredperJ = MyBase.Columns("ImportsDefrredperJ")
            Me.columnImportsDefrredperF = MyBase.Columns("ImportsDefrredperF")
            Me.columnImportPurchaseExemptJ = MyBase.Columns("ImportPurchaseExemptJ")
            Me.columnImportPurchaseExemptF = MyBase.Columns("ImportPurchaseExemptF")
            Me.columnSalesTax16PerF = MyBase.Columns("SalesTax16PerF")
            Me.columnSalesTax16PerJ = MyBase.Columns("SalesTax16PerJ")
            Me.columnSalesTax10PerJ = MyBase.Columns("SalesTax10PerJ")
            Me.columnSalesTax10PerF = MyBase.Columns("SalesTax10PerF")
            Me.columnSalesTax4PerJ = MyBase.Columns("SalesTax4PerJ")
            Me.columnSalesTax4PerF = MyBase.Columns("SalesTax4PerF")
            Me.columnSalesTaxElsePerJ = MyBase.Columns("SalesTaxElsePerJ")
            Me.columnSalesTaxElsePerF = MyBase.Columns("SalesTaxElsePerF")
            Me.columnSalesTaxZeroJ = MyBase.Columns("SalesTaxZeroJ")
            Me.columnSalesTaxZeroF = MyBase.Columns("SalesTaxZeroF")
            Me.columnSalesExportedJ = MyBase.Columns("SalesExportedJ")
            Me.columnSalesExportedF = MyBase.Columns("SalesExportedF")
            Me.columnSalesNotTaxableJ = MyBase.Columns("SalesNotTaxableJ")
            Me.columnSalesNotTaxableF = MyBase.Columns("SalesNotTaxableF")
            Me.columnSalesDefrredTaxJ = MyBase.Columns("SalesDefrredTaxJ")
            Me.columnSalesDefrredTaxF = MyBase.Columns("SalesDefrredTaxF")
            Me.columnNotDeductibleTaxJ = MyBase.Columns("NotDeductibleTaxJ")
            Me.columnNotDeductibleTaxF = MyBase.Columns("NotDeductibleTaxF")
            Me.columnRegestrintMovementJ = MyBase.Columns("RegestrintMovementJ")
            Me.columnRegestrintMovementF = MyBase.Columns("RegestrintMovementF")
            Me.columnCompanyMovementJ = MyBase.Columns("CompanyMovementJ")
            Me.columnCompanyMovementf = MyBase.Columns("CompanyMovementF")
            Me.columnFDate = MyBase.Columns("FDate")
            Me.columnTDate = MyBase.Columns("TDate")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Private Sub InitClass()
            Me.columnRoundedLeadF = New Global.System.Data.DataColumn("RoundedLeadF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRoundedLeadF)
            Me.columnRoundedLeadJ = New Global.System.Data.DataColumn("RoundedLeadJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRoundedLeadJ)
            Me.columnPurchaseLocalTax16J = New Global.System.Data.DataColumn("PurchaseLocalTax16J", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPurchaseLocalTax16J)
            Me.columnPurchaseLocalTax16F = New Global.System.Data.DataColumn("PurchaseLocalTax16F", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPurchaseLocalTax16F)
            Me.columnPurchaseLocalTax4J = New Global.System.Data.DataColumn("PurchaseLocalTax4J", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPurchaseLocalTax4J)
            Me.columnPurchaseLocalTax4F = New Global.System.Data.DataColumn("PurchaseLocalTax4F", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPurchaseLocalTax4F)
            Me.columnPurchaseLocalTax10J = New Global.System.Data.DataColumn("PurchaseLocalTax10J", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPurchaseLocalTax10J)
            Me.columnPurchaseLocalTax10F = New Global.System.Data.DataColumn("PurchaseLocalTax10F", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPurchaseLocalTax10F)
            Me.columnPurchaseLocalTaxElseJ = New Global.System.Data.DataColumn("PurchaseLocalTaxElseJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPurchaseLocalTaxElseJ)
            Me.columnPurchaseLocalTaxElseF = New Global.System.Data.DataColumn("PurchaseLocalTaxElseF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPurchaseLocalTaxElseF)
            Me.columnImportsTax16PerJ = New Global.System.Data.DataColumn("ImportsTax16PerJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportsTax16PerJ)
            Me.columnImportsTax16PerF = New Global.System.Data.DataColumn("ImportsTax16PerF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportsTax16PerF)
            Me.columnImportsTax10PerJ = New Global.System.Data.DataColumn("ImportsTax10PerJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportsTax10PerJ)
            Me.columnImportsTax10PerF = New Global.System.Data.DataColumn("ImportsTax10PerF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportsTax10PerF)
            Me.columnImportsTax4PerJ = New Global.System.Data.DataColumn("ImportsTax4PerJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportsTax4PerJ)
            Me.columnImportsTax4PerF = New Global.System.Data.DataColumn("ImportsTax4PerF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportsTax4PerF)
            Me.columnImportsTaxElsePerJ = New Global.System.Data.DataColumn("ImportsTaxElsePerJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportsTaxElsePerJ)
            Me.columnImportsTaxElsePerF = New Global.System.Data.DataColumn("ImportsTaxElsePerF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportsTaxElsePerF)
            Me.columnImportsDefrredperJ = New Global.System.Data.DataColumn("ImportsDefrredperJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportsDefrredperJ)
            Me.columnImportsDefrredperF = New Global.System.Data.DataColumn("ImportsDefrredperF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportsDefrredperF)
            Me.columnImportPurchaseExemptJ = New Global.System.Data.DataColumn("ImportPurchaseExemptJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportPurchaseExemptJ)
            Me.columnImportPurchaseExemptF = New Global.System.Data.DataColumn("ImportPurchaseExemptF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportPurchaseExemptF)
            Me.columnSalesTax16PerF = New Global.System.Data.DataColumn("SalesTax16PerF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTax16PerF)
            Me.columnSalesTax16PerJ = New Global.System.Data.DataColumn("SalesTax16PerJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTax16PerJ)
            Me.columnSalesTax10PerJ = New Global.System.Data.DataColumn("SalesTax10PerJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTax10PerJ)
            Me.columnSalesTax10PerF = New Global.System.Data.DataColumn("SalesTax10PerF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTax10PerF)
            Me.columnSalesTax4PerJ = New Global.System.Data.DataColumn("SalesTax4PerJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTax4PerJ)
            Me.columnSalesTax4PerF = New Global.System.Data.DataColumn("SalesTax4PerF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTax4PerF)
            Me.columnSalesTaxElsePerJ = New Global.System.Data.DataColumn("SalesTaxElsePerJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTaxElsePerJ)
            Me.columnSalesTaxElsePerF = New Global.System.Data.DataColumn("SalesTaxElsePerF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTaxElsePerF)
            Me.columnSalesTaxZeroJ = New Global.System.Data.DataColumn("SalesTaxZeroJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTaxZeroJ)
            Me.columnSalesTaxZeroF = New Global.System.Data.DataColumn("SalesTaxZeroF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTaxZeroF)
            Me.columnSalesExportedJ = New Global.System.Data.DataColumn("SalesExportedJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesExportedJ)
            Me.columnSalesExportedF = New Global.System.Data.DataColumn("SalesExportedF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesExportedF)
            Me.columnSalesNotTaxableJ = New Global.System.Data.DataColumn("SalesNotTaxableJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesNotTaxableJ)
            Me.columnSalesNotTaxableF = New Global.System.Data.DataColumn("SalesNotTaxableF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesNotTaxableF)
            Me.columnSalesDefrredTaxJ = New Global.System.Data.DataColumn("SalesDefrredTaxJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesDefrredTaxJ)
            Me.columnSalesDefrredTaxF = New Global.System.Data.DataColumn("SalesDefrredTaxF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesDefrredTaxF)
            Me.columnNotDeductibleTaxJ = New Global.System.Data.DataColumn("NotDeductibleTaxJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNotDeductibleTaxJ)
            Me.columnNotDeductibleTaxF = New Global.System.Data.DataColumn("NotDeductibleTaxF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNotDeductibleTaxF)
            Me.columnRegestrintMovementJ = New Global.System.Data.DataColumn("RegestrintMovementJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRegestrintMovementJ)
            Me.columnRegestrintMovementF = New Global.System.Data.DataColumn("RegestrintMovementF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRegestrintMovementF)
            Me.columnCompanyMovementJ = New Global.System.Data.DataColumn("CompanyMovementJ", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCompanyMovementJ)
            Me.columnCompanyMovementf = New Global.System.Data.DataColumn("CompanyMovementF", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnCompanyMovementf.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "CompanyMovementf")
            Me.columnCompanyMovementf.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "CompanyMovementfColumn")
            Me.columnCompanyMovementf.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnCompanyMovementf")
            Me.columnCompanyMovementf.ExtendedProperties.Add("Generator_UserColumnName", "CompanyMovementF")
            MyBase.Columns.Add(Me.columnCompanyMovementf)
            Me.columnFDate = New Global.System.Data.DataColumn("FDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFDate)
            Me.columnTDate = New Global.System.Data.DataColumn("TDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTDate)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function NewTaxSalesRepRow() As TaxSalesRepRow
            Return CType(Me.NewRow,TaxSalesRepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TaxSalesRepRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TaxSalesRepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent TaxSalesRepRowChanged(Me, New TaxSalesRepRowChangeEvent(CType(e.Row,TaxSalesRepRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent TaxSalesRepRowChanging(Me, New TaxSalesRepRowChangeEvent(CType(e.Row,TaxSalesRepRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TaxSalesRepRowDeleted(Me, New TaxSalesRepRowChangeEvent(CType(e.Row,TaxSalesRepRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent TaxSalesRepRowDeleting(Me, New TaxSalesRepRowChangeEvent(CType(e.Row,TaxSalesRepRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub RemoveTaxSalesRepRow(ByVal row As TaxSalesRepRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As DS_Sales = New DS_Sales()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "TaxSalesRepDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class BarberHistoryDataTable
        Inherits Global.System.Data.TypedTableBase(Of BarberHistoryRow)
        
        Private columnID As Global.System.Data.DataColumn
        
        Private columnInvoiceID As Global.System.Data.DataColumn
        
        Private columnUserName As Global.System.Data.DataColumn
        
        Private columnFDate As Global.System.Data.DataColumn
        
        Private columnTDate As Global.System.Data.DataColumn
        
        Private columnHoldID As Global.System.Data.DataColumn
        
        Private columnTotalInv As Global.System.Data.DataColumn
        
        Private columnTimeDifference As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "BarberHistory"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property InvoiceIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInvoiceID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property UserNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUserName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property FDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property TDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property HoldIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHoldID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property TotalInvColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalInv
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Event BarberHistoryRowChanging As BarberHistoryRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Event BarberHistoryRowChanged As BarberHistoryRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Event BarberHistoryRowDeleting As BarberHistoryRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Event BarberHistoryRowDeleted As BarberHistoryRowChangeEventHandler
        
    End Class
    
End Class
