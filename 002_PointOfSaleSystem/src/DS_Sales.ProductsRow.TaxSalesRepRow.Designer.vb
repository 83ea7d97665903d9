Option Strict Off
Option Explicit On

Partial Public Class DS_Sales
    Inherits Global.System.Data.DataSet
    
    Partial Public Class ProductsRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetIDNull()
            Me(Me.tableProducts.IDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsProductBarcodeNull() As Boolean
            Return Me.IsNull(Me.tableProducts.ProductBarcodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetProductBarcodeNull()
            Me(Me.tableProducts.ProductBarcodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsProductNameArNull() As Boolean
            Return Me.IsNull(Me.tableProducts.ProductNameArColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetProductNameArNull()
            Me(Me.tableProducts.ProductNameArColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsProductNameEnNull() As Boolean
            Return Me.IsNull(Me.tableProducts.ProductNameEnColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetProductNameEnNull()
            Me(Me.tableProducts.ProductNameEnColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsQtyNull() As Boolean
            Return Me.IsNull(Me.tableProducts.QtyColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetQtyNull()
            Me(Me.tableProducts.QtyColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsLimitsDemandNull() As Boolean
            Return Me.IsNull(Me.tableProducts.LimitsDemandColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetLimitsDemandNull()
            Me(Me.tableProducts.LimitsDemandColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class TaxSalesRepRow
        Inherits Global.System.Data.DataRow
        
        Private tableTaxSalesRep As TaxSalesRepDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTaxSalesRep = CType(Me.Table,TaxSalesRepDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property RoundedLeadF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.RoundedLeadFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'RoundedLeadF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.RoundedLeadFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property RoundedLeadJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.RoundedLeadJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'RoundedLeadJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.RoundedLeadJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property PurchaseLocalTax16J() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.PurchaseLocalTax16JColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PurchaseLocalTax16J' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.PurchaseLocalTax16JColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property PurchaseLocalTax16F() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.PurchaseLocalTax16FColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PurchaseLocalTax16F' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.PurchaseLocalTax16FColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property PurchaseLocalTax4J() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.PurchaseLocalTax4JColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PurchaseLocalTax4J' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.PurchaseLocalTax4JColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property PurchaseLocalTax4F() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.PurchaseLocalTax4FColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PurchaseLocalTax4F' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.PurchaseLocalTax4FColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property PurchaseLocalTax10J() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.PurchaseLocalTax10JColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PurchaseLocalTax10J' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.PurchaseLocalTax10JColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property PurchaseLocalTax10F() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.PurchaseLocalTax10FColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PurchaseLocalTax10F' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.PurchaseLocalTax10FColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property PurchaseLocalTaxElseJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.PurchaseLocalTaxElseJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PurchaseLocalTaxElseJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.PurchaseLocalTaxElseJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property PurchaseLocalTaxElseF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.PurchaseLocalTaxElseFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PurchaseLocalTaxElseF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.PurchaseLocalTaxElseFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportsTax16PerJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportsTax16PerJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportsTax16PerJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportsTax16PerJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportsTax16PerF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportsTax16PerFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportsTax16PerF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportsTax16PerFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportsTax10PerJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportsTax10PerJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportsTax10PerJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportsTax10PerJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportsTax10PerF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportsTax10PerFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportsTax10PerF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportsTax10PerFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportsTax4PerJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportsTax4PerJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportsTax4PerJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportsTax4PerJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportsTax4PerF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportsTax4PerFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportsTax4PerF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportsTax4PerFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportsTaxElsePerJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportsTaxElsePerJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportsTaxElsePerJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportsTaxElsePerJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportsTaxElsePerF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportsTaxElsePerFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportsTaxElsePerF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportsTaxElsePerFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportsDefrredperJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportsDefrredperJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportsDefrredperJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportsDefrredperJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportsDefrredperF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportsDefrredperFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportsDefrredperF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportsDefrredperFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportPurchaseExemptJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportPurchaseExemptJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportPurchaseExemptJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportPurchaseExemptJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property ImportPurchaseExemptF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.ImportPurchaseExemptFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImportPurchaseExemptF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.ImportPurchaseExemptFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesTax16PerF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesTax16PerFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesTax16PerF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesTax16PerFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesTax16PerJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesTax16PerJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesTax16PerJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesTax16PerJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesTax10PerJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesTax10PerJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesTax10PerJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesTax10PerJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesTax10PerF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesTax10PerFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesTax10PerF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesTax10PerFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesTax4PerJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesTax4PerJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesTax4PerJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesTax4PerJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesTax4PerF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesTax4PerFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesTax4PerF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesTax4PerFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesTaxElsePerJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesTaxElsePerJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesTaxElsePerJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesTaxElsePerJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesTaxElsePerF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesTaxElsePerFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesTaxElsePerF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesTaxElsePerFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesTaxZeroJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesTaxZeroJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesTaxZeroJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesTaxZeroJColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
