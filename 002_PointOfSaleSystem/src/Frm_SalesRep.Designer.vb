Partial Class Frm_SalesRep
    Inherits Frm_Design

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_SalesRep))
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle43 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle45 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle46 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle47 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle48 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle49 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle50 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle51 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle52 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle53 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle54 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle55 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle56 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle57 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle58 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_InvoiceID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_UserName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CustomerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PayName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_UserID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CompanyID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_BranchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_StoreID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CustomerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Year = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PayValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PointValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalTax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalDiscount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Recycle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PayTypeID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PrintNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PointNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cash = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Visa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Credit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CoinType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CurrancyID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_VisaRefNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_VisaStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.gv_DetailsInvoice = New System.Windows.Forms.DataGridView()
        Me.Col_Item = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_Check = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Barcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ItemName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SellPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DiscountPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DiscVal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Tot = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Profit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProfitPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ReurnQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Tax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SInvoiceID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SPrintNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SBranchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Price = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductCost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_serial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PtoductsDesc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ServicePer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_IndexRow = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_OfferQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_OfferPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IsReturnCheck = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Txt_ProductName = New System.Windows.Forms.TextBox()
        Me.Txt_FromInvoice = New System.Windows.Forms.TextBox()
        Me.Txt_ToInvoice = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Cmb_Warehouse = New System.Windows.Forms.ComboBox()
        Me.RB_SalesBills = New System.Windows.Forms.RadioButton()
        Me.Txt_Barcode = New System.Windows.Forms.TextBox()
        Me.RB_SalesBack = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Cmb_PayType = New System.Windows.Forms.ComboBox()
        Me.Cmb_Users = New System.Windows.Forms.ComboBox()
        Me.Cmb_ProductsGroup = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Cmb_GroupID = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Lbl_InvCont = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Cmb_Branch = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MTxt_ToTime = New System.Windows.Forms.MaskedTextBox()
        Me.Cmb_PointNo = New System.Windows.Forms.ComboBox()
        Me.MTxt_FromTime = New System.Windows.Forms.MaskedTextBox()
        Me.Cmb_Customers = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbl_TotalExpenses = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbl_Total = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lbl_TotalCost = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lbl_TotalInv = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lbl_VoidTotal = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lbl_CloseCash = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.btn_PrintInv = New System.Windows.Forms.Button()
        Me.Btn_RetSalesRep = New System.Windows.Forms.Button()
        Me.Btn_SalesTax = New System.Windows.Forms.Button()
        Me.Btn_Exit = New System.Windows.Forms.Button()
        Me.Btn_SalesRep = New System.Windows.Forms.Button()
        Me.Btn_Voucher = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lbl_Profit = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lbl_TotalRetInv = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lbl_BeginCash = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Dtp_ToDate = New System.Windows.Forms.DateTimePicker()
        Me.Dtp_FromDate = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Btn_Clean = New System.Windows.Forms.Button()
        Me.btn_Keyboard = New System.Windows.Forms.Button()
        Me.Cmb_Delivery = New System.Windows.Forms.ComboBox()
        Me.CB_Deleviry = New System.Windows.Forms.CheckBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Btn_SearchInv = New System.Windows.Forms.Button()
        Me.Btn_SearchInvoice = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_DetailsInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.gv_data)
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gv_DetailsInvoice)
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        Me.gv_data.AllowUserToResizeRows = False
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle34.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle34.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle34
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle35.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle35.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle35.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle35.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle35.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle35.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle35
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_InvoiceID, Me.Col_InvoiceDate, Me.Col_InvoiceTime, Me.Col_UserName, Me.Col_CustomerName, Me.Col_PayName, Me.Col_Total, Me.Col_UserID, Me.Col_CompanyID, Me.Col_BranchID, Me.Col_StoreID, Me.Col_CustomerID, Me.Col_Year, Me.Col_TotalValue, Me.Col_PayValue, Me.Col_PointValue, Me.Col_TotalTax, Me.Col_TotalDiscount, Me.Col_Recycle, Me.Col_InvoiceType, Me.Col_PayTypeID, Me.Col_PrintNo, Me.Col_PointNo, Me.Col_Cash, Me.Col_Visa, Me.Col_Credit, Me.Col_CoinType, Me.Col_CurrancyID, Me.Col_VisaRefNo, Me.Col_VisaStatus})
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle36.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle36.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle36.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle36.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle36.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle36.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle36.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle36
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle37.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle37.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle37.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle37
        Me.gv_data.RowHeadersVisible = False
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        Me.gv_data.RowsDefaultCellStyle = DataGridViewCellStyle38
        Me.gv_data.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowTemplate.Height = 30
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_data.StandardTab = True
        '
        'Col_InvoiceID
        '
        Me.Col_InvoiceID.DataPropertyName = "InvoiceID"
        Me.Col_InvoiceID.FillWeight = 88.43583!
        resources.ApplyResources(Me.Col_InvoiceID, "Col_InvoiceID")
        Me.Col_InvoiceID.Name = "Col_InvoiceID"
        Me.Col_InvoiceID.ReadOnly = True
        '
        'Col_InvoiceDate
        '
        Me.Col_InvoiceDate.DataPropertyName = "InvoiceDate"
        Me.Col_InvoiceDate.FillWeight = 88.43583!
        resources.ApplyResources(Me.Col_InvoiceDate, "Col_InvoiceDate")
        Me.Col_InvoiceDate.Name = "Col_InvoiceDate"
        Me.Col_InvoiceDate.ReadOnly = True
        '
        'Col_InvoiceTime
        '
        Me.Col_InvoiceTime.DataPropertyName = "InvoiceTime"
        DataGridViewCellStyle39.Format = "T"
        DataGridViewCellStyle39.NullValue = Nothing
        Me.Col_InvoiceTime.DefaultCellStyle = DataGridViewCellStyle39
        Me.Col_InvoiceTime.FillWeight = 88.43583!
        resources.ApplyResources(Me.Col_InvoiceTime, "Col_InvoiceTime")
        Me.Col_InvoiceTime.Name = "Col_InvoiceTime"
        Me.Col_InvoiceTime.ReadOnly = True
        '
        'Col_UserName
        '
        Me.Col_UserName.DataPropertyName = "UserName"
        Me.Col_UserName.FillWeight = 88.43583!
        resources.ApplyResources(Me.Col_UserName, "Col_UserName")
        Me.Col_UserName.Name = "Col_UserName"
        Me.Col_UserName.ReadOnly = True
        '
        'Col_CustomerName
        '
        Me.Col_CustomerName.DataPropertyName = "CustomerName"
        DataGridViewCellStyle40.Format = "N3"
        DataGridViewCellStyle40.NullValue = Nothing
        Me.Col_CustomerName.DefaultCellStyle = DataGridViewCellStyle40
        Me.Col_CustomerName.FillWeight = 88.43583!
        resources.ApplyResources(Me.Col_CustomerName, "Col_CustomerName")
        Me.Col_CustomerName.Name = "Col_CustomerName"
        Me.Col_CustomerName.ReadOnly = True
        '
        'Col_PayName
        '
        Me.Col_PayName.DataPropertyName = "PayName"
        Me.Col_PayName.FillWeight = 88.43583!
        resources.ApplyResources(Me.Col_PayName, "Col_PayName")
        Me.Col_PayName.Name = "Col_PayName"
        Me.Col_PayName.ReadOnly = True
        '
        'Col_Total
        '
        Me.Col_Total.DataPropertyName = "Total"
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle41.Format = "N3"
        DataGridViewCellStyle41.NullValue = "0"
        Me.Col_Total.DefaultCellStyle = DataGridViewCellStyle41
        Me.Col_Total.FillWeight = 58.0!
        resources.ApplyResources(Me.Col_Total, "Col_Total")
        Me.Col_Total.Name = "Col_Total"
        Me.Col_Total.ReadOnly = True
        Me.Col_Total.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Col_UserID
        '
        Me.Col_UserID.DataPropertyName = "UserID"
        resources.ApplyResources(Me.Col_UserID, "Col_UserID")
        Me.Col_UserID.Name = "Col_UserID"
        Me.Col_UserID.ReadOnly = True
        '
        'Col_CompanyID
        '
        Me.Col_CompanyID.DataPropertyName = "CompanyID"
        resources.ApplyResources(Me.Col_CompanyID, "Col_CompanyID")
        Me.Col_CompanyID.Name = "Col_CompanyID"
        Me.Col_CompanyID.ReadOnly = True
        '
        'Col_BranchID
        '
        Me.Col_BranchID.DataPropertyName = "BranchID"
        resources.ApplyResources(Me.Col_BranchID, "Col_BranchID")
        Me.Col_BranchID.Name = "Col_BranchID"
        Me.Col_BranchID.ReadOnly = True
        '
        'Col_StoreID
        '
        Me.Col_StoreID.DataPropertyName = "StoreID"
        resources.ApplyResources(Me.Col_StoreID, "Col_StoreID")
        Me.Col_StoreID.Name = "Col_StoreID"
        Me.Col_StoreID.ReadOnly = True
        '
        'Col_CustomerID
        '
        Me.Col_CustomerID.DataPropertyName = "CustomerID"
        resources.ApplyResources(Me.Col_CustomerID, "Col_CustomerID")
        Me.Col_CustomerID.Name = "Col_CustomerID"
        Me.Col_CustomerID.ReadOnly = True
        '
        'Col_Year
        '
        Me.Col_Year.DataPropertyName = "Year"
        resources.ApplyResources(Me.Col_Year, "Col_Year")
        Me.Col_Year.Name = "Col_Year"
        Me.Col_Year.ReadOnly = True
        '
        'Col_TotalValue
        '
        Me.Col_TotalValue.DataPropertyName = "TotalValue"
        DataGridViewCellStyle42.Format = "N3"
        DataGridViewCellStyle42.NullValue = "0"
        Me.Col_TotalValue.DefaultCellStyle = DataGridViewCellStyle42
        Me.Col_TotalValue.FillWeight = 88.43583!
        resources.ApplyResources(Me.Col_TotalValue, "Col_TotalValue")
        Me.Col_TotalValue.Name = "Col_TotalValue"
        Me.Col_TotalValue.ReadOnly = True
        '
        'Col_PayValue
        '
        Me.Col_PayValue.DataPropertyName = "PayValue"
        resources.ApplyResources(Me.Col_PayValue, "Col_PayValue")
        Me.Col_PayValue.Name = "Col_PayValue"
        Me.Col_PayValue.ReadOnly = True
        '
        'Col_PointValue
        '
        Me.Col_PointValue.DataPropertyName = "PointValue"
        resources.ApplyResources(Me.Col_PointValue, "Col_PointValue")
        Me.Col_PointValue.Name = "Col_PointValue"
        Me.Col_PointValue.ReadOnly = True
        '
        'Col_TotalTax
        '
        Me.Col_TotalTax.DataPropertyName = "TotalTax"
        resources.ApplyResources(Me.Col_TotalTax, "Col_TotalTax")
        Me.Col_TotalTax.Name = "Col_TotalTax"
        Me.Col_TotalTax.ReadOnly = True
        '
        'Col_TotalDiscount
        '
        Me.Col_TotalDiscount.DataPropertyName = "TotalDiscount"
        resources.ApplyResources(Me.Col_TotalDiscount, "Col_TotalDiscount")
        Me.Col_TotalDiscount.Name = "Col_TotalDiscount"
        Me.Col_TotalDiscount.ReadOnly = True
        '
        'Col_Recycle
        '
        Me.Col_Recycle.DataPropertyName = "Recycle"
        resources.ApplyResources(Me.Col_Recycle, "Col_Recycle")
        Me.Col_Recycle.Name = "Col_Recycle"
        Me.Col_Recycle.ReadOnly = True
        '
        'Col_InvoiceType
        '
        Me.Col_InvoiceType.DataPropertyName = "InvoiceType"
        resources.ApplyResources(Me.Col_InvoiceType, "Col_InvoiceType")
        Me.Col_InvoiceType.Name = "Col_InvoiceType"
        Me.Col_InvoiceType.ReadOnly = True
        '
        'Col_PayTypeID
        '
        Me.Col_PayTypeID.DataPropertyName = "PayTypeID"
        resources.ApplyResources(Me.Col_PayTypeID, "Col_PayTypeID")
        Me.Col_PayTypeID.Name = "Col_PayTypeID"
        Me.Col_PayTypeID.ReadOnly = True
        '
        'Col_PrintNo
        '
        Me.Col_PrintNo.DataPropertyName = "PrintNo"
        resources.ApplyResources(Me.Col_PrintNo, "Col_PrintNo")
        Me.Col_PrintNo.Name = "Col_PrintNo"
        Me.Col_PrintNo.ReadOnly = True
        '
        'Col_PointNo
        '
        Me.Col_PointNo.DataPropertyName = "PointNo"
        resources.ApplyResources(Me.Col_PointNo, "Col_PointNo")
        Me.Col_PointNo.Name = "Col_PointNo"
        Me.Col_PointNo.ReadOnly = True
        '
        'Col_Cash
        '
        Me.Col_Cash.DataPropertyName = "Cash"
        resources.ApplyResources(Me.Col_Cash, "Col_Cash")
        Me.Col_Cash.Name = "Col_Cash"
        Me.Col_Cash.ReadOnly = True
        '
        'Col_Visa
        '
        Me.Col_Visa.DataPropertyName = "Visa"
        resources.ApplyResources(Me.Col_Visa, "Col_Visa")
        Me.Col_Visa.Name = "Col_Visa"
        Me.Col_Visa.ReadOnly = True
        '
        'Col_Credit
        '
        Me.Col_Credit.DataPropertyName = "Credit"
        resources.ApplyResources(Me.Col_Credit, "Col_Credit")
        Me.Col_Credit.Name = "Col_Credit"
        Me.Col_Credit.ReadOnly = True
        '
        'Col_CoinType
        '
        Me.Col_CoinType.DataPropertyName = "CoinType"
        resources.ApplyResources(Me.Col_CoinType, "Col_CoinType")
        Me.Col_CoinType.Name = "Col_CoinType"
        Me.Col_CoinType.ReadOnly = True
        '
        'Col_CurrancyID
        '
        Me.Col_CurrancyID.DataPropertyName = "CurrancyID"
        resources.ApplyResources(Me.Col_CurrancyID, "Col_CurrancyID")
        Me.Col_CurrancyID.Name = "Col_CurrancyID"
        Me.Col_CurrancyID.ReadOnly = True
        '
        'Col_VisaRefNo
        '
        Me.Col_VisaRefNo.DataPropertyName = "VisaRefNo"
        Me.Col_VisaRefNo.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_VisaRefNo, "Col_VisaRefNo")
        Me.Col_VisaRefNo.Name = "Col_VisaRefNo"
        Me.Col_VisaRefNo.ReadOnly = True
        '
        'Col_VisaStatus
        '
        Me.Col_VisaStatus.DataPropertyName = "VisaStatus"
        Me.Col_VisaStatus.FillWeight = 40.0!
        resources.ApplyResources(Me.Col_VisaStatus, "Col_VisaStatus")
        Me.Col_VisaStatus.Name = "Col_VisaStatus"
        Me.Col_VisaStatus.ReadOnly = True
        '
        'gv_DetailsInvoice
        '
        Me.gv_DetailsInvoice.AllowUserToAddRows = False
        Me.gv_DetailsInvoice.AllowUserToDeleteRows = False
        Me.gv_DetailsInvoice.AllowUserToResizeColumns = False
        Me.gv_DetailsInvoice.AllowUserToResizeRows = False
        DataGridViewCellStyle43.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle43.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle43.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle43.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle43
        Me.gv_DetailsInvoice.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_DetailsInvoice.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_DetailsInvoice.BackgroundColor = System.Drawing.Color.White
        Me.gv_DetailsInvoice.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_DetailsInvoice.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle44.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle44.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle44.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle44.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle44.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle44.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle44
        Me.gv_DetailsInvoice.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_DetailsInvoice.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Item, Me.Col_Check, Me.Col_ID, Me.Col_Barcode, Me.Col_ItemName, Me.Col_SellPrice, Me.Col_Qty, Me.Col_DiscountPer, Me.Col_DiscVal, Me.Col_Cost, Me.Col_Tot, Me.Col_Profit, Me.Col_ProfitPer, Me.Col_ReurnQty, Me.Col_Tax, Me.Col_TaxValue, Me.Col_GroupID, Me.Col_SInvoiceID, Me.Col_SPrintNo, Me.Col_SBranchID, Me.Col_Price, Me.Col_ProductCost, Me.Col_TaxPer, Me.Col_serial, Me.Col_PtoductsDesc, Me.Col_ServicePer, Me.Col_IndexRow, Me.Col_OfferQty, Me.Col_OfferPrice, Me.DataGridViewTextBoxColumn2, Me.IsReturnCheck})
        DataGridViewCellStyle45.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle45.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle45.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle45.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle45.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle45.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle45.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle45.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.DefaultCellStyle = DataGridViewCellStyle45
        resources.ApplyResources(Me.gv_DetailsInvoice, "gv_DetailsInvoice")
        Me.gv_DetailsInvoice.EnableHeadersVisualStyles = False
        Me.gv_DetailsInvoice.GridColor = System.Drawing.Color.LightCyan
        Me.gv_DetailsInvoice.MultiSelect = False
        Me.gv_DetailsInvoice.Name = "gv_DetailsInvoice"
        Me.gv_DetailsInvoice.ReadOnly = True
        DataGridViewCellStyle46.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle46.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle46.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle46.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle46.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle46.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle46.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.RowHeadersDefaultCellStyle = DataGridViewCellStyle46
        Me.gv_DetailsInvoice.RowHeadersVisible = False
        DataGridViewCellStyle47.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle47.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.RowsDefaultCellStyle = DataGridViewCellStyle47
        Me.gv_DetailsInvoice.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.RowTemplate.Height = 30
        Me.gv_DetailsInvoice.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_DetailsInvoice.StandardTab = True
        '
        'Col_Item
        '
        Me.Col_Item.DataPropertyName = "Item"
        Me.Col_Item.FillWeight = 25.0!
        resources.ApplyResources(Me.Col_Item, "Col_Item")
        Me.Col_Item.Image = My.Resources.Resources.Close
        Me.Col_Item.Name = "Col_Item"
        Me.Col_Item.ReadOnly = True
        Me.Col_Item.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Col_Check
        '
        Me.Col_Check.DataPropertyName = "IsReturnCheck"
        Me.Col_Check.FillWeight = 25.0!
        resources.ApplyResources(Me.Col_Check, "Col_Check")
        Me.Col_Check.Name = "Col_Check"
        Me.Col_Check.ReadOnly = True
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        Me.Col_ID.FillWeight = 20.0!
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'Col_Barcode
        '
        Me.Col_Barcode.DataPropertyName = "ProductBarcode"
        resources.ApplyResources(Me.Col_Barcode, "Col_Barcode")
        Me.Col_Barcode.Name = "Col_Barcode"
        Me.Col_Barcode.ReadOnly = True
        '
        'Col_ItemName
        '
        Me.Col_ItemName.DataPropertyName = "ItemName"
        Me.Col_ItemName.FillWeight = 150.0!
        resources.ApplyResources(Me.Col_ItemName, "Col_ItemName")
        Me.Col_ItemName.Name = "Col_ItemName"
        Me.Col_ItemName.ReadOnly = True
        '
        'Col_SellPrice
        '
        Me.Col_SellPrice.DataPropertyName = "SellPrice"
        DataGridViewCellStyle48.Format = "N3"
        DataGridViewCellStyle48.NullValue = Nothing
        Me.Col_SellPrice.DefaultCellStyle = DataGridViewCellStyle48
        Me.Col_SellPrice.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_SellPrice, "Col_SellPrice")
        Me.Col_SellPrice.Name = "Col_SellPrice"
        Me.Col_SellPrice.ReadOnly = True
        '
        'Col_Qty
        '
        Me.Col_Qty.DataPropertyName = "Qty"
        DataGridViewCellStyle49.Format = "N3"
        DataGridViewCellStyle49.NullValue = Nothing
        Me.Col_Qty.DefaultCellStyle = DataGridViewCellStyle49
        resources.ApplyResources(Me.Col_Qty, "Col_Qty")
        Me.Col_Qty.Name = "Col_Qty"
        Me.Col_Qty.ReadOnly = True
        '
        'Col_DiscountPer
        '
        Me.Col_DiscountPer.DataPropertyName = "DiscountPer"
        DataGridViewCellStyle50.Format = "N3"
        Me.Col_DiscountPer.DefaultCellStyle = DataGridViewCellStyle50
        resources.ApplyResources(Me.Col_DiscountPer, "Col_DiscountPer")
        Me.Col_DiscountPer.Name = "Col_DiscountPer"
        Me.Col_DiscountPer.ReadOnly = True
        '
        'Col_DiscVal
        '
        Me.Col_DiscVal.DataPropertyName = "DisVal"
        DataGridViewCellStyle51.Format = "N3"
        Me.Col_DiscVal.DefaultCellStyle = DataGridViewCellStyle51
        resources.ApplyResources(Me.Col_DiscVal, "Col_DiscVal")
        Me.Col_DiscVal.Name = "Col_DiscVal"
        Me.Col_DiscVal.ReadOnly = True
        '
        'Col_Cost
        '
        Me.Col_Cost.DataPropertyName = "Cost"
        DataGridViewCellStyle52.Format = "N3"
        Me.Col_Cost.DefaultCellStyle = DataGridViewCellStyle52
        resources.ApplyResources(Me.Col_Cost, "Col_Cost")
        Me.Col_Cost.Name = "Col_Cost"
        Me.Col_Cost.ReadOnly = True
        '
        'Col_Tot
        '
        Me.Col_Tot.DataPropertyName = "Total"
        DataGridViewCellStyle53.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle53.Format = "N3"
        Me.Col_Tot.DefaultCellStyle = DataGridViewCellStyle53
        resources.ApplyResources(Me.Col_Tot, "Col_Tot")
        Me.Col_Tot.Name = "Col_Tot"
        Me.Col_Tot.ReadOnly = True
        '
        'Col_Profit
        '
        Me.Col_Profit.DataPropertyName = "Profit"
        DataGridViewCellStyle54.Format = "N3"
        Me.Col_Profit.DefaultCellStyle = DataGridViewCellStyle54
        resources.ApplyResources(Me.Col_Profit, "Col_Profit")
        Me.Col_Profit.Name = "Col_Profit"
        Me.Col_Profit.ReadOnly = True
        '
        'Col_ProfitPer
        '
        Me.Col_ProfitPer.DataPropertyName = "ProfitPer"
        DataGridViewCellStyle55.Format = "N3"
        Me.Col_ProfitPer.DefaultCellStyle = DataGridViewCellStyle55
        resources.ApplyResources(Me.Col_ProfitPer, "Col_ProfitPer")
        Me.Col_ProfitPer.Name = "Col_ProfitPer"
        Me.Col_ProfitPer.ReadOnly = True
        '
        'Col_ReurnQty
        '
        Me.Col_ReurnQty.DataPropertyName = "ReurnQty"
        DataGridViewCellStyle56.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle56.Format = "N3"
        DataGridViewCellStyle56.NullValue = "0"
        Me.Col_ReurnQty.DefaultCellStyle = DataGridViewCellStyle56
        resources.ApplyResources(Me.Col_ReurnQty, "Col_ReurnQty")
        Me.Col_ReurnQty.Name = "Col_ReurnQty"
        Me.Col_ReurnQty.ReadOnly = True
        '
        'Col_Tax
        '
        Me.Col_Tax.DataPropertyName = "Tax"
        DataGridViewCellStyle57.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle57.Format = "N3"
        Me.Col_Tax.DefaultCellStyle = DataGridViewCellStyle57
        resources.ApplyResources(Me.Col_Tax, "Col_Tax")
        Me.Col_Tax.Name = "Col_Tax"
        Me.Col_Tax.ReadOnly = True
        '
        'Col_TaxValue
        '
        Me.Col_TaxValue.DataPropertyName = "TaxValue"
        DataGridViewCellStyle58.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle58.Format = "N3"
        Me.Col_TaxValue.DefaultCellStyle = DataGridViewCellStyle58
        resources.ApplyResources(Me.Col_TaxValue, "Col_TaxValue")
        Me.Col_TaxValue.Name = "Col_TaxValue"
        Me.Col_TaxValue.ReadOnly = True
        '
        'Col_GroupID
        '
        Me.Col_GroupID.DataPropertyName = "GroupID"
        resources.ApplyResources(Me.Col_GroupID, "Col_GroupID")
        Me.Col_GroupID.Name = "Col_GroupID"
        Me.Col_GroupID.ReadOnly = True
        '
        'Col_SInvoiceID
        '
        Me.Col_SInvoiceID.DataPropertyName = "SInvoiceID"
        resources.ApplyResources(Me.Col_SInvoiceID, "Col_SInvoiceID")
        Me.Col_SInvoiceID.Name = "Col_SInvoiceID"
        Me.Col_SInvoiceID.ReadOnly = True
        '
        'Col_SPrintNo
        '
        Me.Col_SPrintNo.DataPropertyName = "SPrintNo"
        resources.ApplyResources(Me.Col_SPrintNo, "Col_SPrintNo")
        Me.Col_SPrintNo.Name = "Col_SPrintNo"
        Me.Col_SPrintNo.ReadOnly = True
        '
        'Col_SBranchID
        '
        Me.Col_SBranchID.DataPropertyName = "SBranchID"
        resources.ApplyResources(Me.Col_SBranchID, "Col_SBranchID")
        Me.Col_SBranchID.Name = "Col_SBranchID"
        Me.Col_SBranchID.ReadOnly = True
        '
        'Col_Price
        '
        Me.Col_Price.DataPropertyName = "Price"
        resources.ApplyResources(Me.Col_Price, "Col_Price")
        Me.Col_Price.Name = "Col_Price"
        Me.Col_Price.ReadOnly = True
        '
        'Col_ProductCost
        '
        Me.Col_ProductCost.DataPropertyName = "ProductCost"
        resources.ApplyResources(Me.Col_ProductCost, "Col_ProductCost")
        Me.Col_ProductCost.Name = "Col_ProductCost"
        Me.Col_ProductCost.ReadOnly = True
        '
        'Col_TaxPer
        '
        Me.Col_TaxPer.DataPropertyName = "TaxPer"
        resources.ApplyResources(Me.Col_TaxPer, "Col_TaxPer")
        Me.Col_TaxPer.Name = "Col_TaxPer"
        Me.Col_TaxPer.ReadOnly = True
        '
        'Col_serial
        '
        Me.Col_serial.DataPropertyName = "serial"
        resources.ApplyResources(Me.Col_serial, "Col_serial")
        Me.Col_serial.Name = "Col_serial"
        Me.Col_serial.ReadOnly = True
        '
        'Col_PtoductsDesc
        '
        Me.Col_PtoductsDesc.DataPropertyName = "PtoductsDesc"
        resources.ApplyResources(Me.Col_PtoductsDesc, "Col_PtoductsDesc")
        Me.Col_PtoductsDesc.Name = "Col_PtoductsDesc"
        Me.Col_PtoductsDesc.ReadOnly = True
        '
        'Col_ServicePer
        '
        Me.Col_ServicePer.DataPropertyName = "ServicePer"
        resources.ApplyResources(Me.Col_ServicePer, "Col_ServicePer")
        Me.Col_ServicePer.Name = "Col_ServicePer"
        Me.Col_ServicePer.ReadOnly = True
        '
        'Col_IndexRow
        '
        Me.Col_IndexRow.DataPropertyName = "IndexRow"
        resources.ApplyResources(Me.Col_IndexRow, "Col_IndexRow")
        Me.Col_IndexRow.Name = "Col_IndexRow"
        Me.Col_IndexRow.ReadOnly = True
        '
        'Col_OfferQty
        '
        Me.Col_OfferQty.DataPropertyName = "OfferQty"
        resources.ApplyResources(Me.Col_OfferQty, "Col_OfferQty")
        Me.Col_OfferQty.Name = "Col_OfferQty"
        Me.Col_OfferQty.ReadOnly = True
        '
        'Col_OfferPrice
        '
        Me.Col_OfferPrice.DataPropertyName = "OfferPrice"
        resources.ApplyResources(Me.Col_OfferPrice, "Col_OfferPrice")
        Me.Col_OfferPrice.Name = "Col_OfferPrice"
        Me.Col_OfferPrice.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Recycle"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'IsReturnCheck
        '
        Me.IsReturnCheck.DataPropertyName = "IsReturnCheck"
        resources.ApplyResources(Me.IsReturnCheck, "IsReturnCheck")
        Me.IsReturnCheck.Name = "IsReturnCheck"
        Me.IsReturnCheck.ReadOnly = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label17.ForeColor = System.Drawing.Color.Indigo
        Me.Label17.Name = "Label17"
        '
        'Txt_ProductName
        '
        resources.ApplyResources(Me.Txt_ProductName, "Txt_ProductName")
        Me.Txt_ProductName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ProductName.Name = "Txt_ProductName"
        '
        'Txt_FromInvoice
        '
        resources.ApplyResources(Me.Txt_FromInvoice, "Txt_FromInvoice")
        Me.Txt_FromInvoice.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_FromInvoice.Name = "Txt_FromInvoice"
        '
        'Txt_ToInvoice
        '
        resources.ApplyResources(Me.Txt_ToInvoice, "Txt_ToInvoice")
        Me.Txt_ToInvoice.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ToInvoice.Name = "Txt_ToInvoice"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.ForeColor = System.Drawing.Color.Indigo
        Me.Label12.Name = "Label12"
        '
        'Cmb_Warehouse
        '
        resources.ApplyResources(Me.Cmb_Warehouse, "Cmb_Warehouse")
        Me.Cmb_Warehouse.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Warehouse.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Warehouse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Warehouse.FormattingEnabled = True
        Me.Cmb_Warehouse.Name = "Cmb_Warehouse"
        '
        'RB_SalesBills
        '
        resources.ApplyResources(Me.RB_SalesBills, "RB_SalesBills")
        Me.RB_SalesBills.Checked = True
        Me.RB_SalesBills.Name = "RB_SalesBills"
        Me.RB_SalesBills.TabStop = True
        Me.RB_SalesBills.UseVisualStyleBackColor = True
        '
        'Txt_Barcode
        '
        resources.ApplyResources(Me.Txt_Barcode, "Txt_Barcode")
        Me.Txt_Barcode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Barcode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_Barcode.Name = "Txt_Barcode"
        '
        'RB_SalesBack
        '
        resources.ApplyResources(Me.RB_SalesBack, "RB_SalesBack")
        Me.RB_SalesBack.Name = "RB_SalesBack"
        Me.RB_SalesBack.UseVisualStyleBackColor = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label13.ForeColor = System.Drawing.Color.Indigo
        Me.Label13.Name = "Label13"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label8.ForeColor = System.Drawing.Color.Indigo
        Me.Label8.Name = "Label8"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label16.ForeColor = System.Drawing.Color.Indigo
        Me.Label16.Name = "Label16"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label14.ForeColor = System.Drawing.Color.Indigo
        Me.Label14.Name = "Label14"
        '
        'Cmb_PayType
        '
        resources.ApplyResources(Me.Cmb_PayType, "Cmb_PayType")
        Me.Cmb_PayType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_PayType.FormattingEnabled = True
        Me.Cmb_PayType.Name = "Cmb_PayType"
        '
        'Cmb_Users
        '
        resources.ApplyResources(Me.Cmb_Users, "Cmb_Users")
        Me.Cmb_Users.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Users.FormattingEnabled = True
        Me.Cmb_Users.Name = "Cmb_Users"
        '
        'Cmb_ProductsGroup
        '
        resources.ApplyResources(Me.Cmb_ProductsGroup, "Cmb_ProductsGroup")
        Me.Cmb_ProductsGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_ProductsGroup.FormattingEnabled = True
        Me.Cmb_ProductsGroup.Name = "Cmb_ProductsGroup"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label9.ForeColor = System.Drawing.Color.Indigo
        Me.Label9.Name = "Label9"
        '
        'Cmb_GroupID
        '
        resources.ApplyResources(Me.Cmb_GroupID, "Cmb_GroupID")
        Me.Cmb_GroupID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_GroupID.FormattingEnabled = True
        Me.Cmb_GroupID.Name = "Cmb_GroupID"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label21.ForeColor = System.Drawing.Color.Indigo
        Me.Label21.Name = "Label21"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label32.ForeColor = System.Drawing.Color.Indigo
        Me.Label32.Name = "Label32"
        '
        'Lbl_InvCont
        '
        resources.ApplyResources(Me.Lbl_InvCont, "Lbl_InvCont")
        Me.Lbl_InvCont.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_InvCont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_InvCont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Lbl_InvCont.ForeColor = System.Drawing.Color.Indigo
        Me.Lbl_InvCont.Name = "Lbl_InvCont"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label15.ForeColor = System.Drawing.Color.Indigo
        Me.Label15.Name = "Label15"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label11.ForeColor = System.Drawing.Color.Indigo
        Me.Label11.Name = "Label11"
        '
        'Cmb_Branch
        '
        resources.ApplyResources(Me.Cmb_Branch, "Cmb_Branch")
        Me.Cmb_Branch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Branch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Branch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Branch.FormattingEnabled = True
        Me.Cmb_Branch.Name = "Cmb_Branch"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.ForeColor = System.Drawing.Color.Indigo
        Me.Label3.Name = "Label3"
        '
        'MTxt_ToTime
        '
        resources.ApplyResources(Me.MTxt_ToTime, "MTxt_ToTime")
        Me.MTxt_ToTime.Name = "MTxt_ToTime"
        '
        'Cmb_PointNo
        '
        resources.ApplyResources(Me.Cmb_PointNo, "Cmb_PointNo")
        Me.Cmb_PointNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_PointNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_PointNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_PointNo.FormattingEnabled = True
        Me.Cmb_PointNo.Name = "Cmb_PointNo"
        '
        'MTxt_FromTime
        '
        resources.ApplyResources(Me.MTxt_FromTime, "MTxt_FromTime")
        Me.MTxt_FromTime.Name = "MTxt_FromTime"
        '
        'Cmb_Customers
        '
        resources.ApplyResources(Me.Cmb_Customers, "Cmb_Customers")
        Me.Cmb_Customers.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Customers.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Customers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Customers.FormattingEnabled = True
        Me.Cmb_Customers.Name = "Cmb_Customers"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.Color.Indigo
        Me.Label2.Name = "Label2"
        '
        'lbl_TotalExpenses
        '
        resources.ApplyResources(Me.lbl_TotalExpenses, "lbl_TotalExpenses")
        Me.lbl_TotalExpenses.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotalExpenses.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_TotalExpenses.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TotalExpenses.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_TotalExpenses.Name = "lbl_TotalExpenses"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'lbl_Total
        '
        resources.ApplyResources(Me.lbl_Total, "lbl_Total")
        Me.lbl_Total.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_Total.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Total.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_Total.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_Total.Name = "lbl_Total"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label30.ForeColor = System.Drawing.Color.Indigo
        Me.Label30.Name = "Label30"
        '
        'lbl_TotalCost
        '
        resources.ApplyResources(Me.lbl_TotalCost, "lbl_TotalCost")
        Me.lbl_TotalCost.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotalCost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_TotalCost.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TotalCost.ForeColor = System.Drawing.Color.Navy
        Me.lbl_TotalCost.Name = "lbl_TotalCost"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label25.ForeColor = System.Drawing.Color.Indigo
        Me.Label25.Name = "Label25"
        '
        'lbl_TotalInv
        '
        resources.ApplyResources(Me.lbl_TotalInv, "lbl_TotalInv")
        Me.lbl_TotalInv.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotalInv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_TotalInv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TotalInv.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_TotalInv.Name = "lbl_TotalInv"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label23.ForeColor = System.Drawing.Color.Indigo
        Me.Label23.Name = "Label23"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbl_VoidTotal)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.lbl_CloseCash)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.btn_PrintInv)
        Me.GroupBox2.Controls.Add(Me.Btn_RetSalesRep)
        Me.GroupBox2.Controls.Add(Me.Btn_SalesTax)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Btn_Exit)
        Me.GroupBox2.Controls.Add(Me.Lbl_InvCont)
        Me.GroupBox2.Controls.Add(Me.Btn_SalesRep)
        Me.GroupBox2.Controls.Add(Me.Btn_Voucher)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.lbl_Profit)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.lbl_TotalRetInv)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.lbl_Total)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.lbl_TotalCost)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.lbl_TotalInv)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.lbl_BeginCash)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.lbl_TotalExpenses)
        Me.GroupBox2.Controls.Add(Me.Label32)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.ForeColor = System.Drawing.Color.Indigo
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'lbl_VoidTotal
        '
        resources.ApplyResources(Me.lbl_VoidTotal, "lbl_VoidTotal")
        Me.lbl_VoidTotal.BackColor = System.Drawing.Color.Transparent
        Me.lbl_VoidTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_VoidTotal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_VoidTotal.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_VoidTotal.Name = "lbl_VoidTotal"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label26.ForeColor = System.Drawing.Color.Indigo
        Me.Label26.Name = "Label26"
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.ForeColor = System.Drawing.Color.White
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'lbl_CloseCash
        '
        resources.ApplyResources(Me.lbl_CloseCash, "lbl_CloseCash")
        Me.lbl_CloseCash.BackColor = System.Drawing.Color.LightGray
        Me.lbl_CloseCash.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_CloseCash.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_CloseCash.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_CloseCash.Name = "lbl_CloseCash"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label24.ForeColor = System.Drawing.Color.Indigo
        Me.Label24.Name = "Label24"
        '
        'btn_PrintInv
        '
        Me.btn_PrintInv.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.btn_PrintInv, "btn_PrintInv")
        Me.btn_PrintInv.ForeColor = System.Drawing.Color.White
        Me.btn_PrintInv.Name = "btn_PrintInv"
        Me.btn_PrintInv.UseVisualStyleBackColor = False
        '
        'Btn_RetSalesRep
        '
        Me.Btn_RetSalesRep.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_RetSalesRep, "Btn_RetSalesRep")
        Me.Btn_RetSalesRep.ForeColor = System.Drawing.Color.White
        Me.Btn_RetSalesRep.Name = "Btn_RetSalesRep"
        Me.Btn_RetSalesRep.UseVisualStyleBackColor = False
        '
        'Btn_SalesTax
        '
        Me.Btn_SalesTax.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_SalesTax, "Btn_SalesTax")
        Me.Btn_SalesTax.ForeColor = System.Drawing.Color.White
        Me.Btn_SalesTax.Name = "Btn_SalesTax"
        Me.Btn_SalesTax.UseVisualStyleBackColor = False
        '
        'Btn_Exit
        '
        Me.Btn_Exit.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Exit, "Btn_Exit")
        Me.Btn_Exit.ForeColor = System.Drawing.Color.White
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.UseVisualStyleBackColor = False
        '
        'Btn_SalesRep
        '
        Me.Btn_SalesRep.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_SalesRep, "Btn_SalesRep")
        Me.Btn_SalesRep.ForeColor = System.Drawing.Color.White
        Me.Btn_SalesRep.Name = "Btn_SalesRep"
        Me.Btn_SalesRep.UseVisualStyleBackColor = False
        '
        'Btn_Voucher
        '
        Me.Btn_Voucher.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Voucher, "Btn_Voucher")
        Me.Btn_Voucher.ForeColor = System.Drawing.Color.White
        Me.Btn_Voucher.Name = "Btn_Voucher"
        Me.Btn_Voucher.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'lbl_Profit
        '
        resources.ApplyResources(Me.lbl_Profit, "lbl_Profit")
        Me.lbl_Profit.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Profit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Profit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_Profit.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_Profit.Name = "lbl_Profit"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label20.ForeColor = System.Drawing.Color.Indigo
        Me.Label20.Name = "Label20"
        '
        'lbl_TotalRetInv
        '
        resources.ApplyResources(Me.lbl_TotalRetInv, "lbl_TotalRetInv")
        Me.lbl_TotalRetInv.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotalRetInv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_TotalRetInv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TotalRetInv.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_TotalRetInv.Name = "lbl_TotalRetInv"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label18.ForeColor = System.Drawing.Color.Indigo
        Me.Label18.Name = "Label18"
        '
        'lbl_BeginCash
        '
        resources.ApplyResources(Me.lbl_BeginCash, "lbl_BeginCash")
        Me.lbl_BeginCash.BackColor = System.Drawing.Color.Transparent
        Me.lbl_BeginCash.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_BeginCash.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_BeginCash.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_BeginCash.Name = "lbl_BeginCash"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Dtp_ToDate
        '
        resources.ApplyResources(Me.Dtp_ToDate, "Dtp_ToDate")
        Me.Dtp_ToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_ToDate.Name = "Dtp_ToDate"
        '
        'Dtp_FromDate
        '
        resources.ApplyResources(Me.Dtp_FromDate, "Dtp_FromDate")
        Me.Dtp_FromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_FromDate.Name = "Dtp_FromDate"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox6)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Btn_Clean)
        Me.GroupBox4.Controls.Add(Me.btn_Keyboard)
        Me.GroupBox4.Controls.Add(Me.Cmb_Delivery)
        Me.GroupBox4.Controls.Add(Me.CB_Deleviry)
        Me.GroupBox4.Controls.Add(Me.Panel4)
        Me.GroupBox4.Controls.Add(Me.Panel2)
        Me.GroupBox4.Controls.Add(Me.Panel1)
        Me.GroupBox4.Controls.Add(Me.Panel3)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Txt_ProductName)
        Me.GroupBox4.Controls.Add(Me.Txt_Barcode)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Txt_FromInvoice)
        Me.GroupBox4.Controls.Add(Me.Txt_ToInvoice)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Cmb_ProductsGroup)
        Me.GroupBox4.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.ForeColor = System.Drawing.Color.Indigo
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Btn_Clean
        '
        Me.Btn_Clean.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Clean, "Btn_Clean")
        Me.Btn_Clean.ForeColor = System.Drawing.Color.White
        Me.Btn_Clean.Name = "Btn_Clean"
        Me.Btn_Clean.UseVisualStyleBackColor = False
        '
        'btn_Keyboard
        '
        Me.btn_Keyboard.AutoEllipsis = True
        Me.btn_Keyboard.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.btn_Keyboard, "btn_Keyboard")
        Me.btn_Keyboard.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btn_Keyboard.ForeColor = System.Drawing.Color.White
        Me.btn_Keyboard.Name = "btn_Keyboard"
        Me.btn_Keyboard.UseVisualStyleBackColor = False
        '
        'Cmb_Delivery
        '
        resources.ApplyResources(Me.Cmb_Delivery, "Cmb_Delivery")
        Me.Cmb_Delivery.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Delivery.FormattingEnabled = True
        Me.Cmb_Delivery.Name = "Cmb_Delivery"
        '
        'CB_Deleviry
        '
        resources.ApplyResources(Me.CB_Deleviry, "CB_Deleviry")
        Me.CB_Deleviry.Name = "CB_Deleviry"
        Me.CB_Deleviry.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel4.Name = "Panel4"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Name = "Panel2"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Name = "Panel1"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel3.Name = "Panel3"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Btn_SearchInv)
        Me.GroupBox5.Controls.Add(Me.Dtp_FromDate)
        Me.GroupBox5.Controls.Add(Me.Btn_SearchInvoice)
        Me.GroupBox5.Controls.Add(Me.Dtp_ToDate)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.MTxt_FromTime)
        Me.GroupBox5.Controls.Add(Me.MTxt_ToTime)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.ForeColor = System.Drawing.Color.Indigo
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Btn_SearchInv
        '
        Me.Btn_SearchInv.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_SearchInv, "Btn_SearchInv")
        Me.Btn_SearchInv.ForeColor = System.Drawing.Color.White
        Me.Btn_SearchInv.Name = "Btn_SearchInv"
        Me.Btn_SearchInv.UseVisualStyleBackColor = False
        '
        'Btn_SearchInvoice
        '
        Me.Btn_SearchInvoice.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        resources.ApplyResources(Me.Btn_SearchInvoice, "Btn_SearchInvoice")
        Me.Btn_SearchInvoice.ForeColor = System.Drawing.Color.White
        Me.Btn_SearchInvoice.Name = "Btn_SearchInvoice"
        Me.Btn_SearchInvoice.UseVisualStyleBackColor = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Controls.Add(Me.Cmb_Customers)
        Me.GroupBox6.Controls.Add(Me.Cmb_Warehouse)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.RB_SalesBack)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.Cmb_PayType)
        Me.GroupBox6.Controls.Add(Me.RB_SalesBills)
        Me.GroupBox6.Controls.Add(Me.Cmb_PointNo)
        Me.GroupBox6.Controls.Add(Me.Cmb_Users)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.Cmb_GroupID)
        Me.GroupBox6.Controls.Add(Me.Cmb_Branch)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.ForeColor = System.Drawing.Color.Indigo
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.ForeColor = System.Drawing.SystemColors.Window
        Me.Label19.Name = "Label19"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Btn_CloseSol)
        Me.GroupBox9.Controls.Add(Me.Label19)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'Btn_CloseSol
        '
        resources.ApplyResources(Me.Btn_CloseSol, "Btn_CloseSol")
        Me.Btn_CloseSol.AutoEllipsis = True
        Me.Btn_CloseSol.BackColor = System.Drawing.Color.Transparent
        Me.Btn_CloseSol.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_CloseSol.FlatAppearance.BorderSize = 0
        Me.Btn_CloseSol.ForeColor = System.Drawing.Color.White
        Me.Btn_CloseSol.Name = "Btn_CloseSol"
        Me.Btn_CloseSol.UseVisualStyleBackColor = False
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.DataPropertyName = "Item"
        Me.DataGridViewImageColumn1.FillWeight = 25.0!
        resources.ApplyResources(Me.DataGridViewImageColumn1, "DataGridViewImageColumn1")
        Me.DataGridViewImageColumn1.Image = My.Resources.Resources.Close
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.ReadOnly = True
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Frm_SalesRep
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox9)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_SalesRep"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox9, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_DetailsInvoice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
