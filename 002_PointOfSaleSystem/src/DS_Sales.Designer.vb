'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("DS_Sales"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class DS_Sales
    Inherits Global.System.Data.DataSet
    
    Private tableTbl_BarberHistory As Tbl_BarberHistoryDataTable
    
    Private tableTbl_Gen_Users As Tbl_Gen_UsersDataTable
    
    Private tableCompanyInfo As CompanyInfoDataTable
    
    Private tableMasterInvoice As MasterInvoiceDataTable
    
    Private tableDetailsInvoice As DetailsInvoiceDataTable
    
    Private tableUsersInfo As UsersInfoDataTable
    
    Private tableDetailsPurchaseInvoice As DetailsPurchaseInvoiceDataTable
    
    Private tableMasterPurchaseInvoice As MasterPurchaseInvoiceDataTable
    
    Private tableTotalSales As TotalSalesDataTable
    
    Private tableTotalDetails As TotalDetailsDataTable
    
    Private tableInvByCust As InvByCustDataTable
    
    Private tableSalesTax As SalesTaxDataTable
    
    Private tableProducts As ProductsDataTable
    
    Private tableTaxSalesRep As TaxSalesRepDataTable
    
    Private tableBarberHistory As BarberHistoryDataTable
    
    Private tableExpenseReport As ExpenseReportDataTable
    
    Private tableStatmentOfAccCustomers As StatmentOfAccCustomersDataTable
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("Tbl_BarberHistory")) Is Nothing) Then
                MyBase.Tables.Add(New Tbl_BarberHistoryDataTable(ds.Tables("Tbl_BarberHistory")))
            End If
            If (Not (ds.Tables("Tbl_Gen_Users")) Is Nothing) Then
                MyBase.Tables.Add(New Tbl_Gen_UsersDataTable(ds.Tables("Tbl_Gen_Users")))
            End If
            If (Not (ds.Tables("CompanyInfo")) Is Nothing) Then
                MyBase.Tables.Add(New CompanyInfoDataTable(ds.Tables("CompanyInfo")))
            End If
            If (Not (ds.Tables("MasterInvoice")) Is Nothing) Then
                MyBase.Tables.Add(New MasterInvoiceDataTable(ds.Tables("MasterInvoice")))
            End If
            If (Not (ds.Tables("DetailsInvoice")) Is Nothing) Then
                MyBase.Tables.Add(New DetailsInvoiceDataTable(ds.Tables("DetailsInvoice")))
            End If
            If (Not (ds.Tables("UsersInfo")) Is Nothing) Then
                MyBase.Tables.Add(New UsersInfoDataTable(ds.Tables("UsersInfo")))
            End If
            If (Not (ds.Tables("DetailsPurchaseInvoice")) Is Nothing) Then
                MyBase.Tables.Add(New DetailsPurchaseInvoiceDataTable(ds.Tables("DetailsPurchaseInvoice")))
            End If
            If (Not (ds.Tables("MasterPurchaseInvoice")) Is Nothing) Then
                MyBase.Tables.Add(New MasterPurchaseInvoiceDataTable(ds.Tables("MasterPurchaseInvoice")))
            End If
            If (Not (ds.Tables("TotalSales")) Is Nothing) Then
                MyBase.Tables.Add(New TotalSalesDataTable(ds.Tables("TotalSales")))
            End If
            If (Not (ds.Tables("TotalDetails")) Is Nothing) Then
                MyBase.Tables.Add(New TotalDetailsDataTable(ds.Tables("TotalDetails")))
            End If
            If (Not (ds.Tables("InvByCust")) Is Nothing) Then
                MyBase.Tables.Add(New InvByCustDataTable(ds.Tables("InvByCust")))
            End If
            If (Not (ds.Tables("SalesTax")) Is Nothing) Then
                MyBase.Tables.Add(New SalesTaxDataTable(ds.Tables("SalesTax")))
            End If
            If (Not (ds.Tables("Products")) Is Nothing) Then
                MyBase.Tables.Add(New ProductsDataTable(ds.Tables("Products")))
            End If
            If (Not (ds.Tables("TaxSalesRep")) Is Nothing) Then
                MyBase.Tables.Add(New TaxSalesRepDataTable(ds.Tables("TaxSalesRep")))
            End If
            If (Not (ds.Tables("BarberHistory")) Is Nothing) Then
                MyBase.Tables.Add(New BarberHistoryDataTable(ds.Tables("BarberHistory")))
            End If
            If (Not (ds.Tables("ExpenseReport")) Is Nothing) Then
                MyBase.Tables.Add(New ExpenseReportDataTable(ds.Tables("ExpenseReport")))
            End If
            If (Not (ds.Tables("StatmentOfAccCustomers")) Is Nothing) Then
                MyBase.Tables.Add(New StatmentOfAccCustomersDataTable(ds.Tables("StatmentOfAccCustomers")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Tbl_BarberHistory() As Tbl_BarberHistoryDataTable
        Get
            Return Me.tableTbl_BarberHistory
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Tbl_Gen_Users() As Tbl_Gen_UsersDataTable
        Get
            Return Me.tableTbl_Gen_Users
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property CompanyInfo() As CompanyInfoDataTable
        Get
            Return Me.tableCompanyInfo
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property MasterInvoice() As MasterInvoiceDataTable
        Get
            Return Me.tableMasterInvoice
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property DetailsInvoice() As DetailsInvoiceDataTable
        Get
            Return Me.tableDetailsInvoice
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property UsersInfo() As UsersInfoDataTable
        Get
            Return Me.tableUsersInfo
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property DetailsPurchaseInvoice() As DetailsPurchaseInvoiceDataTable
        Get
            Return Me.tableDetailsPurchaseInvoice
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property MasterPurchaseInvoice() As MasterPurchaseInvoiceDataTable
        Get
            Return Me.tableMasterPurchaseInvoice
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TotalSales() As TotalSalesDataTable
        Get
            Return Me.tableTotalSales
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TotalDetails() As TotalDetailsDataTable
        Get
            Return Me.tableTotalDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property InvByCust() As InvByCustDataTable
        Get
            Return Me.tableInvByCust
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SalesTax() As SalesTaxDataTable
        Get
            Return Me.tableSalesTax
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Products() As ProductsDataTable
        Get
            Return Me.tableProducts
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TaxSalesRep() As TaxSalesRepDataTable
        Get
            Return Me.tableTaxSalesRep
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property BarberHistory() As BarberHistoryDataTable
        Get
            Return Me.tableBarberHistory
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ExpenseReport() As ExpenseReportDataTable
        Get
            Return Me.tableExpenseReport
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property StatmentOfAccCustomers() As StatmentOfAccCustomersDataTable
        Get
            Return Me.tableStatmentOfAccCustomers
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As DS_Sales = CType(MyBase.Clone,DS_Sales)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("Tbl_BarberHistory")) Is Nothing) Then
                MyBase.Tables.Add(New Tbl_BarberHistoryDataTable(ds.Tables("Tbl_BarberHistory")))
            End If
            If (Not (ds.Tables("Tbl_Gen_Users")) Is Nothing) Then
                MyBase.Tables.Add(New Tbl_Gen_UsersDataTable(ds.Tables("Tbl_Gen_Users")))
            End If
            If (Not (ds.Tables("CompanyInfo")) Is Nothing) Then
                MyBase.Tables.Add(New CompanyInfoDataTable(ds.Tables("CompanyInfo")))
            End If
            If (Not (ds.Tables("MasterInvoice")) Is Nothing) Then
                MyBase.Tables.Add(New MasterInvoiceDataTable(ds.Tables("MasterInvoice")))
            End If
            If (Not (ds.Tables("DetailsInvoice")) Is Nothing) Then
                MyBase.Tables.Add(New DetailsInvoiceDataTable(ds.Tables("DetailsInvoice")))
            End If
            If (Not (ds.Tables("UsersInfo")) Is Nothing) Then
                MyBase.Tables.Add(New UsersInfoDataTable(ds.Tables("UsersInfo")))
            End If
            If (Not (ds.Tables("DetailsPurchaseInvoice")) Is Nothing) Then
                MyBase.Tables.Add(New DetailsPurchaseInvoiceDataTable(ds.Tables("DetailsPurchaseInvoice")))
            End If
            If (Not (ds.Tables("MasterPurchaseInvoice")) Is Nothing) Then
                MyBase.Tables.Add(New MasterPurchaseInvoiceDataTable(ds.Tables("MasterPurchaseInvoice")))
            End If
            If (Not (ds.Tables("TotalSales")) Is Nothing) Then
                MyBase.Tables.Add(New TotalSalesDataTable(ds.Tables("TotalSales")))
            End If
            If (Not (ds.Tables("TotalDetails")) Is Nothing) Then
                MyBase.Tables.Add(New TotalDetailsDataTable(ds.Tables("TotalDetails")))
            End If
            If (Not (ds.Tables("InvByCust")) Is Nothing) Then
                MyBase.Tables.Add(New InvByCustDataTable(ds.Tables("InvByCust")))
            End If
            If (Not (ds.Tables("SalesTax")) Is Nothing) Then
                MyBase.Tables.Add(New SalesTaxDataTable(ds.Tables("SalesTax")))
            End If
            If (Not (ds.Tables("Products")) Is Nothing) Then
                MyBase.Tables.Add(New ProductsDataTable(ds.Tables("Products")))
            End If
            If (Not (ds.Tables("TaxSalesRep")) Is Nothing) Then
                MyBase.Tables.Add(New TaxSalesRepDataTable(ds.Tables("TaxSalesRep")))
            End If
            If (Not (ds.Tables("BarberHistory")) Is Nothing) Then
                MyBase.Tables.Add(New BarberHistoryDataTable(ds.Tables("BarberHistory")))
            End If
            If (Not (ds.Tables("ExpenseReport")) Is Nothing) Then
                MyBase.Tables.Add(New ExpenseReportDataTable(ds.Tables("ExpenseReport")))
            End If
            If (Not (ds.Tables("StatmentOfAccCustomers")) Is Nothing) Then
                MyBase.Tables.Add(New StatmentOfAccCustomersDataTable(ds.Tables("StatmentOfAccCustomers")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableTbl_BarberHistory = CType(MyBase.Tables("Tbl_BarberHistory"),Tbl_BarberHistoryDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTbl_BarberHistory) Is Nothing) Then
                Me.tableTbl_BarberHistory.InitVars
            End If
        End If
        Me.tableTbl_Gen_Users = CType(MyBase.Tables("Tbl_Gen_Users"),Tbl_Gen_UsersDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTbl_Gen_Users) Is Nothing) Then
                Me.tableTbl_Gen_Users.InitVars
            End If
        End If
        Me.tableCompanyInfo = CType(MyBase.Tables("CompanyInfo"),CompanyInfoDataTable)
        If (initTable = true) Then
            If (Not (Me.tableCompanyInfo) Is Nothing) Then
                Me.tableCompanyInfo.InitVars
            End If
        End If
        Me.tableMasterInvoice = CType(MyBase.Tables("MasterInvoice"),MasterInvoiceDataTable)
        If (initTable = true) Then
            If (Not (Me.tableMasterInvoice) Is Nothing) Then
                Me.tableMasterInvoice.InitVars
            End If
        End If
        Me.tableDetailsInvoice = CType(MyBase.Tables("DetailsInvoice"),DetailsInvoiceDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDetailsInvoice) Is Nothing) Then
                Me.tableDetailsInvoice.InitVars
            End If
        End If
        Me.tableUsersInfo = CType(MyBase.Tables("UsersInfo"),UsersInfoDataTable)
        If (initTable = true) Then
            If (Not (Me.tableUsersInfo) Is Nothing) Then
                Me.tableUsersInfo.InitVars
            End If
        End If
        Me.tableDetailsPurchaseInvoice = CType(MyBase.Tables("DetailsPurchaseInvoice"),DetailsPurchaseInvoiceDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDetailsPurchaseInvoice) Is Nothing) Then
                Me.tableDetailsPurchaseInvoice.InitVars
            End If
        End If
        Me.tableMasterPurchaseInvoice = CType(MyBase.Tables("MasterPurchaseInvoice"),MasterPurchaseInvoiceDataTable)
        If (initTable = true) Then
            If (Not (Me.tableMasterPurchaseInvoice) Is Nothing) Then
                Me.tableMasterPurchaseInvoice.InitVars
            End If
        End If
        Me.tableTotalSales = CType(MyBase.Tables("TotalSales"),TotalSalesDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTotalSales) Is Nothing) Then
                Me.tableTotalSales.InitVars
            End If
        End If
        Me.tableTotalDetails = CType(MyBase.Tables("TotalDetails"),TotalDetailsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTotalDetails) Is Nothing) Then
                Me.tableTotalDetails.InitVars
            End If
        End If
        Me.tableInvByCust = CType(MyBase.Tables("InvByCust"),InvByCustDataTable)
        If (initTable = true) Then
            If (Not (Me.tableInvByCust) Is Nothing) Then
                Me.tableInvByCust.InitVars
            End If
        End If
        Me.tableSalesTax = CType(MyBase.Tables("SalesTax"),SalesTaxDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSalesTax) Is Nothing) Then
                Me.tableSalesTax.InitVars
            End If
        End If
        Me.tableProducts = CType(MyBase.Tables("Products"),ProductsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProducts) Is Nothing) Then
                Me.tableProducts.InitVars
            End If
        End If
        Me.tableTaxSalesRep = CType(MyBase.Tables("TaxSalesRep"),TaxSalesRepDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTaxSalesRep) Is Nothing) Then
                Me.tableTaxSalesRep.InitVars
            End If
        End If
        Me.tableBarberHistory = CType(MyBase.Tables("BarberHistory"),BarberHistoryDataTable)
        If (initTable = true) Then
            If (Not (Me.tableBarberHistory) Is Nothing) Then
                Me.tableBarberHistory.InitVars
            End If
        End If
        Me.tableExpenseReport = CType(MyBase.Tables("ExpenseReport"),ExpenseReportDataTable)
        If (initTable = true) Then
            If (Not (Me.tableExpenseReport) Is Nothing) Then
                Me.tableExpenseReport.InitVars
            End If
        End If
        Me.tableStatmentOfAccCustomers = CType(MyBase.Tables("StatmentOfAccCustomers"),StatmentOfAccCustomersDataTable)
        If (initTable = true) Then
            If (Not (Me.tableStatmentOfAccCustomers) Is Nothing) Then
                Me.tableStatmentOfAccCustomers.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "DS_Sales"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/DS_Sales.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableTbl_BarberHistory = New Tbl_BarberHistoryDataTable()
        MyBase.Tables.Add(Me.tableTbl_BarberHistory)
        Me.tableTbl_Gen_Users = New Tbl_Gen_UsersDataTable()
        MyBase.Tables.Add(Me.tableTbl_Gen_Users)
        Me.tableCompanyInfo = New CompanyInfoDataTable()
        MyBase.Tables.Add(Me.tableCompanyInfo)
        Me.tableMasterInvoice = New MasterInvoiceDataTable()
        MyBase.Tables.Add(Me.tableMasterInvoice)
        Me.tableDetailsInvoice = New DetailsInvoiceDataTable()
        MyBase.Tables.Add(Me.tableDetailsInvoice)
        Me.tableUsersInfo = New UsersInfoDataTable()
        MyBase.Tables.Add(Me.tableUsersInfo)
        Me.tableDetailsPurchaseInvoice = New DetailsPurchaseInvoiceDataTable()
        MyBase.Tables.Add(Me.tableDetailsPurchaseInvoice)
        Me.tableMasterPurchaseInvoice = New MasterPurchaseInvoiceDataTable()
        MyBase.Tables.Add(Me.tableMasterPurchaseInvoice)
        Me.tableTotalSales = New TotalSalesDataTable()
        MyBase.Tables.Add(Me.tableTotalSales)
        Me.tableTotalDetails = New TotalDetailsDataTable()
        MyBase.Tables.Add(Me.tableTotalDetails)
        Me.tableInvByCust = New InvByCustDataTable()
        MyBase.Tables.Add(Me.tableInvByCust)
        Me.tableSalesTax = New SalesTaxDataTable()
        MyBase.Tables.Add(Me.tableSalesTax)
        Me.tableProducts = New ProductsDataTable()
        MyBase.Tables.Add(Me.tableProducts)
        Me.tableTaxSalesRep = New TaxSalesRepDataTable()
        MyBase.Tables.Add(Me.tableTaxSalesRep)
        Me.tableBarberHistory = New BarberHistoryDataTable()
        MyBase.Tables.Add(Me.tableBarberHistory)
        Me.tableExpenseReport = New ExpenseReportDataTable()
        MyBase.Tables.Add(Me.tableExpenseReport)
        Me.tableStatmentOfAccCustomers = New StatmentOfAccCustomersDataTable()
        MyBase.Tables.Add(Me.tableStatmentOfAccCustomers)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Private Function ShouldSerializeTbl_BarberHistory() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Private Function ShouldSerializeTbl_Gen_Users() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
    Private Function ShouldSerializeCompanyInfo() As Boolean
        Return false
    End Function
    
End Class
