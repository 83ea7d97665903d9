Partial Public Class DS_Sales
    Inherits Global.System.Data.DataSet
    
    Partial Public Class TotalDetailsDataTable
        Inherits Global.System.Data.TypedTableBase(Of TotalDetailsRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property CostColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCost
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property ReurnQtyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReurnQty
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property IsReturnCheckColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIsReturnCheck
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property UserFullNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUserFullName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property PhoneNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPhoneNo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property CustomerNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCustomerName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property CoinTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCoinType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property ADescColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnADesc
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property EDescColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEDesc
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property ARGroupNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnARGroupName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property EnGroupNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnGroupName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property fromDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfromDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property ToDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnToDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property ARCustGroupNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnARCustGroupName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public ReadOnly Property EnCustGroupNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEnCustGroupName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Default Public ReadOnly Property Item(ByVal index As Integer) As TotalDetailsRow
            Get
                Return CType(Me.Rows(index),TotalDetailsRow)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Overloads Sub AddTotalDetailsRow(ByVal row As TotalDetailsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Overloads Function AddTotalDetailsRow( _
                    ByVal InvoiceID As Integer,  _
                    ByVal InvoiceDate As Date,  _
                    ByVal InvoiceTime As Date,  _
                    ByVal PrintNo As Integer,  _
                    ByVal UserID As Integer,  _
                    ByVal PointNo As Integer,  _
                    ByVal CompanyID As Integer,  _
                    ByVal BranchID As Integer,  _
                    ByVal StoreID As Integer,  _
                    ByVal CustomerID As Integer,  _
                    ByVal Year As Integer,  _
                    ByVal PayTypeID As Integer,  _
                    ByVal TotalValue As Double,  _
                    ByVal PayValue As Double,  _
                    ByVal PointValue As Double,  _
                    ByVal TotalTax As Double,  _
                    ByVal TotalDiscount As Double,  _
                    ByVal Recycle As Boolean,  _
                    ByVal InvoiceType As Integer,  _
                    ByVal Cash As Double,  _
                    ByVal Visa As Double,  _
                    ByVal Credit As Double,  _
                    ByVal UserName As String,  _
                    ByVal CustName As String,  _
                    ByVal PayName As String,  _
                    ByVal SBranchID As Integer,  _
                    ByVal ProductBarcode As String,  _
                    ByVal Price As Double,  _
                    ByVal Qty As Double,  _
                    ByVal ProductCost As Double,  _
                    ByVal DiscountPer As Double,  _
                    ByVal DisVal As Double,  _
                    ByVal TaxPer As Double,  _
                    ByVal TaxValue As Double,  _
                    ByVal serial As Boolean,  _
                    ByVal PtoductsDesc As String,  _
                    ByVal ServicePer As Double,  _
                    ByVal GroupID As Integer,  _
                    ByVal SellPrice As Double,  _
                    ByVal IndexRow As Integer,  _
                    ByVal OfferQty As Double,  _
                    ByVal OfferPrice As Double,  _
                    ByVal Total As Double,  _
                    ByVal Cost As Double,  _
                    ByVal ReurnQty As Double,  _
                    ByVal IsReturnCheck As Boolean,  _
                    ByVal UserFullName As String,  _
                    ByVal PhoneNo As String,  _
                    ByVal CustomerName As String,  _
                    ByVal CoinType As String,  _
                    ByVal ADesc As String,  _
                    ByVal EDesc As String,  _
                    ByVal ARGroupName As String,  _
                    ByVal EnGroupName As String,  _
                    ByVal fromDate As Date,  _
                    ByVal ToDate As Date,  _
                    ByVal ARCustGroupName As String,  _
                    ByVal EnCustGroupName As String) As TotalDetailsRow
            Dim rowTotalDetailsRow As TotalDetailsRow = CType(Me.NewRow,TotalDetailsRow)
            Dim columnValuesArray() As Object = New Object() {InvoiceID, InvoiceDate, InvoiceTime, PrintNo, UserID, PointNo, CompanyID, BranchID, StoreID, CustomerID, Year, PayTypeID, TotalValue, PayValue, PointValue, TotalTax, TotalDiscount, Recycle, InvoiceType, Cash, Visa, Credit, UserName, CustName, PayName, SBranchID, ProductBarcode, Price, Qty, ProductCost, DiscountPer, DisVal, TaxPer, TaxValue, serial, PtoductsDesc, ServicePer, GroupID, SellPrice, IndexRow, OfferQty, OfferPrice, Total, Cost, ReurnQty, IsReturnCheck, UserFullName, PhoneNo, CustomerName, CoinType, ADesc, EDesc, ARGroupName, EnGroupName, fromDate, ToDate, ARCustGroupName, EnCustGroupName}
            rowTotalDetailsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowTotalDetailsRow)
            Return rowTotalDetailsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TotalDetailsDataTable = CType(MyBase.Clone,TotalDetailsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TotalDetailsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnInvoiceID = MyBase.Columns("InvoiceID")
            Me.columnInvoiceDate = MyBase.Columns("InvoiceDate")
            Me.columnInvoiceTime = MyBase.Columns("InvoiceTime")
            Me.columnPrintNo = MyBase.Columns("PrintNo")
            Me.columnUserID = MyBase.Columns("UserID")
            Me.columnPointNo = MyBase.Columns("PointNo")
            Me.columnCompanyID = MyBase.Columns("CompanyID")
            Me.columnBranchID = MyBase.Columns("BranchID")
            Me.columnStoreID = MyBase.Columns("StoreID")
            Me.columnCustomerID = MyBase.Columns("CustomerID")
            Me.columnYear = MyBase.Columns("Year")
            Me.columnPayTypeID = MyBase.Columns("PayTypeID")
            Me.columnTotalValue = MyBase.Columns("TotalValue")
            Me.columnPayValue = MyBase.Columns("PayValue")
            Me.columnPointValue = MyBase.Columns("PointValue")
            Me.columnTotalTax = MyBase.Columns("TotalTax")
            Me.columnTotalDiscount = MyBase.Columns("TotalDiscount")
            Me.columnRecycle = MyBase.Columns("Recycle")
            Me.columnInvoiceType = MyBase.Columns("InvoiceType")
            Me.columnCash = MyBase.Columns("Cash")
            Me.columnVisa = MyBase.Columns("Visa")
            Me.columnCredit = MyBase.Columns("Credit")
            Me.columnUserName = MyBase.Columns("UserName")
            Me.columnCustName = MyBase.Columns("CustName")
            Me.columnPayName = MyBase.Columns("PayName")
            Me.columnSBranchID = MyBase.Columns("SBranchID")
            Me.columnProductBarcode = MyBase.Columns("ProductBarcode")
            Me.columnPrice = MyBase.Columns("Price")
            Me.columnQty = MyBase.Columns("Qty")
            Me.columnProductCost = MyBase.Columns("ProductCost")
            Me.columnDiscountPer = MyBase.Columns("DiscountPer")
            Me.columnDisVal = MyBase.Columns("DisVal")
            Me.columnTaxPer = MyBase.Columns("TaxPer")
            Me.columnTaxValue = MyBase.Columns("TaxValue")
            Me.columnserial = MyBase.Columns("serial")
            Me.columnPtoductsDesc = MyBase.Columns("PtoductsDesc")
            Me.columnServicePer = MyBase.Columns("ServicePer")
            Me.columnGroupID = MyBase.Columns("GroupID")
            Me.columnSellPrice = MyBase.Columns("SellPrice")
            Me.columnIndexRow = MyBase.Columns("IndexRow")
            Me.columnOfferQty = MyBase.Columns("OfferQty")
            Me.columnOfferPrice = MyBase.Columns("OfferPrice")
            Me.columnTotal = MyBase.Columns("Total")
            Me.columnCost = MyBase.Columns("Cost")
            Me.columnReurnQty = MyBase.Columns("ReurnQty")
            Me.columnIsReturnCheck = MyBase.Columns("IsReturnCheck")
            Me.columnUserFullName = MyBase.Columns("UserFullName")
            Me.columnPhoneNo = MyBase.Columns("PhoneNo")
            Me.columnCustomerName = MyBase.Columns("CustomerName")
            Me.columnCoinType = MyBase.Columns("CoinType")
            Me.columnADesc = MyBase.Columns("ADesc")
            Me.columnEDesc = MyBase.Columns("EDesc")
            Me.columnARGroupName = MyBase.Columns("ARGroupName")
            Me.columnEnGroupName = MyBase.Columns("EnGroupName")
            Me.columnfromDate = MyBase.Columns("fromDate")
            Me.columnToDate = MyBase.Columns("ToDate")
            Me.columnARCustGroupName = MyBase.Columns("ARCustGroupName")
            Me.columnEnCustGroupName = MyBase.Columns("EnCustGroupName")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Private Sub InitClass()
            Me.columnInvoiceID = New Global.System.Data.DataColumn("InvoiceID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInvoiceID)
            Me.columnInvoiceDate = New Global.System.Data.DataColumn("InvoiceDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInvoiceDate)
            Me.columnInvoiceTime = New Global.System.Data.DataColumn("InvoiceTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInvoiceTime)
            Me.columnPrintNo = New Global.System.Data.DataColumn("PrintNo", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPrintNo)
            Me.columnUserID = New Global.System.Data.DataColumn("UserID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUserID)
            Me.columnPointNo = New Global.System.Data.DataColumn("PointNo", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPointNo)
            Me.columnCompanyID = New Global.System.Data.DataColumn("CompanyID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCompanyID)
            Me.columnBranchID = New Global.System.Data.DataColumn("BranchID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBranchID)
            Me.columnStoreID = New Global.System.Data.DataColumn("StoreID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStoreID)
            Me.columnCustomerID = New Global.System.Data.DataColumn("CustomerID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerID)
            Me.columnYear = New Global.System.Data.DataColumn("Year", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYear)
            Me.columnPayTypeID = New Global.System.Data.DataColumn("PayTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayTypeID)
            Me.columnTotalValue = New Global.System.Data.DataColumn("TotalValue", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalValue)
            Me.columnPayValue = New Global.System.Data.DataColumn("PayValue", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayValue)
            Me.columnPointValue = New Global.System.Data.DataColumn("PointValue", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPointValue)
            Me.columnTotalTax = New Global.System.Data.DataColumn("TotalTax", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalTax)
            Me.columnTotalDiscount = New Global.System.Data.DataColumn("TotalDiscount", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalDiscount)
            Me.columnRecycle = New Global.System.Data.DataColumn("Recycle", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRecycle)
            Me.columnInvoiceType = New Global.System.Data.DataColumn("InvoiceType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInvoiceType)
            Me.columnCash = New Global.System.Data.DataColumn("Cash", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCash)
            Me.columnVisa = New Global.System.Data.DataColumn("Visa", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVisa)
            Me.columnCredit = New Global.System.Data.DataColumn("Credit", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCredit)
            Me.columnUserName = New Global.System.Data.DataColumn("UserName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUserName)
            Me.columnCustName = New Global.System.Data.DataColumn("CustName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustName)
            Me.columnPayName = New Global.System.Data.DataColumn("PayName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPayName)
            Me.columnSBranchID = New Global.System.Data.DataColumn("SBranchID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSBranchID)
            Me.columnProductBarcode = New Global.System.Data.DataColumn("ProductBarcode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductBarcode)
            Me.columnPrice = New Global.System.Data.DataColumn("Price", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPrice)
            Me.columnQty = New Global.System.Data.DataColumn("Qty", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQty)
            Me.columnProductCost = New Global.System.Data.DataColumn("ProductCost", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCost)
            Me.columnDiscountPer = New Global.System.Data.DataColumn("DiscountPer", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDiscountPer)
            Me.columnDisVal = New Global.System.Data.DataColumn("DisVal", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDisVal)
            Me.columnTaxPer = New Global.System.Data.DataColumn("TaxPer", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTaxPer)
            Me.columnTaxValue = New Global.System.Data.DataColumn("TaxValue", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTaxValue)
            Me.columnserial = New Global.System.Data.DataColumn("serial", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnserial)
            Me.columnPtoductsDesc = New Global.System.Data.DataColumn("PtoductsDesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPtoductsDesc)
            Me.columnServicePer = New Global.System.Data.DataColumn("ServicePer", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnServicePer)
            Me.columnGroupID = New Global.System.Data.DataColumn("GroupID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGroupID)
            Me.columnSellPrice = New Global.System.Data.DataColumn("SellPrice", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSellPrice)
            Me.columnIndexRow = New Global.System.Data.DataColumn("IndexRow", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIndexRow)
            Me.columnOfferQty = New Global.System.Data.DataColumn("OfferQty", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOfferQty)
            Me.columnOfferPrice = New Global.System.Data.DataColumn("OfferPrice", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOfferPrice)
            Me.columnTotal = New Global.System.Data.DataColumn("Total", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotal)
            Me.columnCost = New Global.System.Data.DataColumn("Cost", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCost)
            Me.columnReurnQty = New Global.System.Data.DataColumn("ReurnQty", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReurnQty)
            Me.columnIsReturnCheck = New Global.System.Data.DataColumn("IsReturnCheck", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsReturnCheck)
            Me.columnUserFullName = New Global.System.Data.DataColumn("UserFullName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUserFullName)
            Me.columnPhoneNo = New Global.System.Data.DataColumn("PhoneNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPhoneNo)
            Me.columnCustomerName = New Global.System.Data.DataColumn("CustomerName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerName)
            Me.columnCoinType = New Global.System.Data.DataColumn("CoinType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCoinType)
            Me.columnADesc = New Global.System.Data.DataColumn("ADesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnADesc)
            Me.columnEDesc = New Global.System.Data.DataColumn("EDesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEDesc)
            Me.columnARGroupName = New Global.System.Data.DataColumn("ARGroupName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnARGroupName)
            Me.columnEnGroupName = New Global.System.Data.DataColumn("EnGroupName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnGroupName)
            Me.columnfromDate = New Global.System.Data.DataColumn("fromDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfromDate)
            Me.columnToDate = New Global.System.Data.DataColumn("ToDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnToDate)
            Me.columnARCustGroupName = New Global.System.Data.DataColumn("ARCustGroupName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnARCustGroupName)
            Me.columnEnCustGroupName = New Global.System.Data.DataColumn("EnCustGroupName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEnCustGroupName)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Public Function NewTotalDetailsRow() As TotalDetailsRow
            Return CType(Me.NewRow,TotalDetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TotalDetailsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TotalDetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.TotalDetailsRowChangedEvent) Is Nothing) Then
                RaiseEvent TotalDetailsRowChanged(Me, New TotalDetailsRowChangeEvent(CType(e.Row,TotalDetailsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "18.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.TotalDetailsRowChangingEvent) Is Nothing) Then
                RaiseEvent TotalDetailsRowChanging(Me, New TotalDetailsRowChangeEvent(CType(e.Row,TotalDetailsRow), e.Action))
            End If
        End Sub
        
    End Class
    
End Class
