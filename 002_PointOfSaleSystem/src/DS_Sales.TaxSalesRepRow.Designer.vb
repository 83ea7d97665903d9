Partial Public Class DS_Sales
    Inherits Global.System.Data.DataSet
    
    Partial Public Class TaxSalesRepRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesTaxZeroF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesTaxZeroFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesTaxZeroF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesTaxZeroFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesExportedJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesExportedJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesExportedJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesExportedJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesExportedF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesExportedFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesExportedF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesExportedFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesNotTaxableJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesNotTaxableJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesNotTaxableJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesNotTaxableJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesNotTaxableF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesNotTaxableFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesNotTaxableF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesNotTaxableFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesDefrredTaxJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesDefrredTaxJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesDefrredTaxJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesDefrredTaxJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property SalesDefrredTaxF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.SalesDefrredTaxFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SalesDefrredTaxF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.SalesDefrredTaxFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property NotDeductibleTaxJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.NotDeductibleTaxJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NotDeductibleTaxJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.NotDeductibleTaxJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property NotDeductibleTaxF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.NotDeductibleTaxFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NotDeductibleTaxF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.NotDeductibleTaxFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property RegestrintMovementJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.RegestrintMovementJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'RegestrintMovementJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.RegestrintMovementJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property RegestrintMovementF() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.RegestrintMovementFColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'RegestrintMovementF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.RegestrintMovementFColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property CompanyMovementJ() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.CompanyMovementJColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CompanyMovementJ' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.CompanyMovementJColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property CompanyMovementf() As String
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.CompanyMovementfColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CompanyMovementF' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.CompanyMovementfColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property FDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.FDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FDate' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.FDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Property TDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableTaxSalesRep.TDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TDate' in table 'TaxSalesRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTaxSalesRep.TDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsRoundedLeadFNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.RoundedLeadFColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetRoundedLeadFNull()
            Me(Me.tableTaxSalesRep.RoundedLeadFColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsRoundedLeadJNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.RoundedLeadJColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetRoundedLeadJNull()
            Me(Me.tableTaxSalesRep.RoundedLeadJColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsPurchaseLocalTax16JNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.PurchaseLocalTax16JColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetPurchaseLocalTax16JNull()
            Me(Me.tableTaxSalesRep.PurchaseLocalTax16JColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsPurchaseLocalTax16FNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.PurchaseLocalTax16FColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetPurchaseLocalTax16FNull()
            Me(Me.tableTaxSalesRep.PurchaseLocalTax16FColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsPurchaseLocalTax4JNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.PurchaseLocalTax4JColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetPurchaseLocalTax4JNull()
            Me(Me.tableTaxSalesRep.PurchaseLocalTax4JColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsPurchaseLocalTax4FNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.PurchaseLocalTax4FColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetPurchaseLocalTax4FNull()
            Me(Me.tableTaxSalesRep.PurchaseLocalTax4FColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsPurchaseLocalTax10JNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.PurchaseLocalTax10JColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetPurchaseLocalTax10JNull()
            Me(Me.tableTaxSalesRep.PurchaseLocalTax10JColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsPurchaseLocalTax10FNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.PurchaseLocalTax10FColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetPurchaseLocalTax10FNull()
            Me(Me.tableTaxSalesRep.PurchaseLocalTax10FColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsPurchaseLocalTaxElseJNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.PurchaseLocalTaxElseJColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetPurchaseLocalTaxElseJNull()
            Me(Me.tableTaxSalesRep.PurchaseLocalTaxElseJColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsPurchaseLocalTaxElseFNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.PurchaseLocalTaxElseFColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetPurchaseLocalTaxElseFNull()
            Me(Me.tableTaxSalesRep.PurchaseLocalTaxElseFColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportsTax16PerJNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportsTax16PerJColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportsTax16PerJNull()
            Me(Me.tableTaxSalesRep.ImportsTax16PerJColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportsTax16PerFNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportsTax16PerFColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportsTax16PerFNull()
            Me(Me.tableTaxSalesRep.ImportsTax16PerFColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportsTax10PerJNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportsTax10PerJColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportsTax10PerJNull()
            Me(Me.tableTaxSalesRep.ImportsTax10PerJColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportsTax10PerFNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportsTax10PerFColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportsTax10PerFNull()
            Me(Me.tableTaxSalesRep.ImportsTax10PerFColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportsTax4PerJNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportsTax4PerJColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportsTax4PerJNull()
            Me(Me.tableTaxSalesRep.ImportsTax4PerJColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportsTax4PerFNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportsTax4PerFColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportsTax4PerFNull()
            Me(Me.tableTaxSalesRep.ImportsTax4PerFColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportsTaxElsePerJNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportsTaxElsePerJColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportsTaxElsePerJNull()
            Me(Me.tableTaxSalesRep.ImportsTaxElsePerJColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportsTaxElsePerFNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportsTaxElsePerFColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportsTaxElsePerFNull()
            Me(Me.tableTaxSalesRep.ImportsTaxElsePerFColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportsDefrredperJNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportsDefrredperJColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportsDefrredperJNull()
            Me(Me.tableTaxSalesRep.ImportsDefrredperJColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportsDefrredperFNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportsDefrredperFColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportsDefrredperFNull()
            Me(Me.tableTaxSalesRep.ImportsDefrredperFColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportPurchaseExemptJNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportPurchaseExemptJColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportPurchaseExemptJNull()
            Me(Me.tableTaxSalesRep.ImportPurchaseExemptJColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsImportPurchaseExemptFNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.ImportPurchaseExemptFColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetImportPurchaseExemptFNull()
            Me(Me.tableTaxSalesRep.ImportPurchaseExemptFColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsSalesTax16PerFNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.SalesTax16PerFColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetSalesTax16PerFNull()
            Me(Me.tableTaxSalesRep.SalesTax16PerFColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsSalesTax16PerJNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.SalesTax16PerJColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Sub SetSalesTax16PerJNull()
            Me(Me.tableTaxSalesRep.SalesTax16PerJColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function IsSalesTax10PerJNull() As Boolean
            Return Me.IsNull(Me.tableTaxSalesRep.SalesTax10PerJColumn)
        End Function
        
    End Class
    
End Class
