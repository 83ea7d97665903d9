Partial Class Frm_SalesPOS
    Inherits Frm_Design

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_SalesPOS))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GB_Items = New System.Windows.Forms.SplitContainer()
        Me.Pnl_GroupItems = New System.Windows.Forms.FlowLayoutPanel()
        Me.Pnl_Items = New System.Windows.Forms.FlowLayoutPanel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Lbl_ProductsNo = New System.Windows.Forms.Label()
        Me.Btn_Delete = New System.Windows.Forms.Button()
        Me.Gb_Calc = New System.Windows.Forms.GroupBox()
        Me.Btn_HideCalc = New System.Windows.Forms.Button()
        Me.txt_Calc = New System.Windows.Forms.TextBox()
        Me.Btn_Seven = New System.Windows.Forms.Button()
        Me.Btn_Dot = New System.Windows.Forms.Button()
        Me.Btn_nine = New System.Windows.Forms.Button()
        Me.Btn_Zero = New System.Windows.Forms.Button()
        Me.Btn_eight = New System.Windows.Forms.Button()
        Me.Btn_Done = New System.Windows.Forms.Button()
        Me.Btn_Five = New System.Windows.Forms.Button()
        Me.Btn_BackSpace = New System.Windows.Forms.Button()
        Me.Btn_Four = New System.Windows.Forms.Button()
        Me.Btn_Three = New System.Windows.Forms.Button()
        Me.Btn_Two = New System.Windows.Forms.Button()
        Me.Btn_One = New System.Windows.Forms.Button()
        Me.Btn_Six = New System.Windows.Forms.Button()
        Me.CB_CheckAll = New System.Windows.Forms.CheckBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_Item = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_Check = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Barcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ItemName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SellPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ReurnQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Tax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DiscountPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DisVal = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.Col_Recycle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_IsTaxInclusive = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lbl_TxtTotal = New System.Windows.Forms.Label()
        Me.lbl_ValTotal = New System.Windows.Forms.Label()
        Me.lbl_TxtChange = New System.Windows.Forms.Label()
        Me.lbl_ValChange = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Btn_VisaSure = New System.Windows.Forms.Button()
        Me.Btn_AddCustName = New System.Windows.Forms.Button()
        Me.Cmb_Customers = New System.Windows.Forms.ComboBox()
        Me.Btn_addProducts = New System.Windows.Forms.Button()
        Me.Cmb_Branch = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Cmb_Users = New System.Windows.Forms.ComboBox()
        Me.Cmb_PointNo = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Txt_Barcode = New System.Windows.Forms.TextBox()
        Me.RB_SalesBack = New System.Windows.Forms.RadioButton()
        Me.RB_SalesBills = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Lbl_Total = New System.Windows.Forms.Label()
        Me.Btn_Void = New System.Windows.Forms.Button()
        Me.btn_DeleteInvoice = New System.Windows.Forms.Button()
        Me.Btn_SearchInvoice = New System.Windows.Forms.Button()
        Me.Btn_HoldInvoice = New System.Windows.Forms.Button()
        Me.Btn_Opendrawer = New System.Windows.Forms.Button()
        Me.Btn_Payments = New System.Windows.Forms.Button()
        Me.Btn_Save = New System.Windows.Forms.Button()
        Me.Btn_Expense = New System.Windows.Forms.Button()
        Me.Btn_CloseCash = New System.Windows.Forms.Button()
        Me.Btn_Settings = New System.Windows.Forms.Button()
        Me.btn_Keyboard = New System.Windows.Forms.Button()
        Me.Lbl_Discount = New System.Windows.Forms.Label()
        Me.Lbl_Tax = New System.Windows.Forms.Label()
        Me.Cb_PrintAfterSave = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbl_AlarmMsg = New System.Windows.Forms.Label()
        Me.Cmb_CurrancyID = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Cmb_Warehouse = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Lbl_InvoiceNo = New System.Windows.Forms.Label()
        Me.Cb_DisValue = New System.Windows.Forms.CheckBox()
        Me.Cb_DisPer = New System.Windows.Forms.CheckBox()
        Me.lbl_Phone = New System.Windows.Forms.Label()
        Me.lbl_adress = New System.Windows.Forms.Label()
        Me.TimerSales = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btn_SendTax = New System.Windows.Forms.Button()
        Me.Cb_Discount = New System.Windows.Forms.CheckBox()
        Me.Dtp_Date = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ErrorControls = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lbl_UserName = New System.Windows.Forms.Label()
        Me.lbl_1 = New System.Windows.Forms.Panel()
        Me.btn_Move = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Btn_AlrmMsg = New System.Windows.Forms.Button()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        CType(Me.GB_Items, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_Items.Panel1.SuspendLayout()
        Me.GB_Items.Panel2.SuspendLayout()
        Me.GB_Items.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Gb_Calc.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.ErrorControls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lbl_1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        Me.lbl_Error.ForeColor = System.Drawing.Color.Navy
        '
        'GB_Items
        '
        Me.GB_Items.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.GB_Items, "GB_Items")
        Me.GB_Items.Name = "GB_Items"
        '
        'GB_Items.Panel1
        '
        Me.GB_Items.Panel1.Controls.Add(Me.Pnl_GroupItems)
        resources.ApplyResources(Me.GB_Items.Panel1, "GB_Items.Panel1")
        '
        'GB_Items.Panel2
        '
        Me.GB_Items.Panel2.Controls.Add(Me.Pnl_Items)
        resources.ApplyResources(Me.GB_Items.Panel2, "GB_Items.Panel2")
        '
        'Pnl_GroupItems
        '
        resources.ApplyResources(Me.Pnl_GroupItems, "Pnl_GroupItems")
        Me.Pnl_GroupItems.BackColor = System.Drawing.Color.White
        Me.Pnl_GroupItems.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pnl_GroupItems.Name = "Pnl_GroupItems"
        '
        'Pnl_Items
        '
        resources.ApplyResources(Me.Pnl_Items, "Pnl_Items")
        Me.Pnl_Items.BackColor = System.Drawing.Color.White
        Me.Pnl_Items.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pnl_Items.Name = "Pnl_Items"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GB_Items)
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.Lbl_ProductsNo)
        Me.GroupBox2.Controls.Add(Me.Btn_Delete)
        Me.GroupBox2.Controls.Add(Me.Gb_Calc)
        Me.GroupBox2.Controls.Add(Me.CB_CheckAll)
        Me.GroupBox2.Controls.Add(Me.gv_data)
        Me.GroupBox2.Controls.Add(Me.lbl_TxtTotal)
        Me.GroupBox2.Controls.Add(Me.lbl_ValTotal)
        Me.GroupBox2.Controls.Add(Me.lbl_TxtChange)
        Me.GroupBox2.Controls.Add(Me.lbl_ValChange)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Lbl_ProductsNo
        '
        Me.Lbl_ProductsNo.BackColor = System.Drawing.Color.IndianRed
        resources.ApplyResources(Me.Lbl_ProductsNo, "Lbl_ProductsNo")
        Me.Lbl_ProductsNo.ForeColor = System.Drawing.Color.White
        Me.Lbl_ProductsNo.Name = "Lbl_ProductsNo"
        '
        'Btn_Delete
        '
        resources.ApplyResources(Me.Btn_Delete, "Btn_Delete")
        Me.Btn_Delete.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Delete.ForeColor = System.Drawing.Color.Transparent
        Me.Btn_Delete.Name = "Btn_Delete"
        Me.Btn_Delete.UseVisualStyleBackColor = False
        '
        'Gb_Calc
        '
        Me.Gb_Calc.BackColor = System.Drawing.Color.Transparent
        Me.Gb_Calc.Controls.Add(Me.Btn_HideCalc)
        Me.Gb_Calc.Controls.Add(Me.txt_Calc)
        Me.Gb_Calc.Controls.Add(Me.Btn_Seven)
        Me.Gb_Calc.Controls.Add(Me.Btn_Dot)
        Me.Gb_Calc.Controls.Add(Me.Btn_nine)
        Me.Gb_Calc.Controls.Add(Me.Btn_Zero)
        Me.Gb_Calc.Controls.Add(Me.Btn_eight)
        Me.Gb_Calc.Controls.Add(Me.Btn_Done)
        Me.Gb_Calc.Controls.Add(Me.Btn_Five)
        Me.Gb_Calc.Controls.Add(Me.Btn_BackSpace)
        Me.Gb_Calc.Controls.Add(Me.Btn_Four)
        Me.Gb_Calc.Controls.Add(Me.Btn_Three)
        Me.Gb_Calc.Controls.Add(Me.Btn_Two)
        Me.Gb_Calc.Controls.Add(Me.Btn_One)
        Me.Gb_Calc.Controls.Add(Me.Btn_Six)
        Me.Gb_Calc.ForeColor = System.Drawing.Color.Navy
        resources.ApplyResources(Me.Gb_Calc, "Gb_Calc")
        Me.Gb_Calc.Name = "Gb_Calc"
        Me.Gb_Calc.TabStop = False
        '
        'Btn_HideCalc
        '
        resources.ApplyResources(Me.Btn_HideCalc, "Btn_HideCalc")
        Me.Btn_HideCalc.AutoEllipsis = True
        Me.Btn_HideCalc.BackColor = System.Drawing.Color.Transparent
        Me.Btn_HideCalc.BackgroundImage = My.Resources.Resources.closetest
        Me.Btn_HideCalc.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Btn_HideCalc.FlatAppearance.BorderSize = 0
        Me.Btn_HideCalc.ForeColor = System.Drawing.SystemColors.Window
        Me.Btn_HideCalc.Name = "Btn_HideCalc"
        Me.Btn_HideCalc.UseVisualStyleBackColor = False
        '
        'txt_Calc
        '
        resources.ApplyResources(Me.txt_Calc, "txt_Calc")
        Me.txt_Calc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_Calc.Name = "txt_Calc"
        '
        'Btn_Seven
        '
        resources.ApplyResources(Me.Btn_Seven, "Btn_Seven")
        Me.Btn_Seven.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Seven.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Seven.ForeColor = System.Drawing.Color.White
        Me.Btn_Seven.Name = "Btn_Seven"
        Me.Btn_Seven.UseVisualStyleBackColor = False
        '
        'Btn_Dot
        '
        resources.ApplyResources(Me.Btn_Dot, "Btn_Dot")
        Me.Btn_Dot.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Dot.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Dot.ForeColor = System.Drawing.Color.White
        Me.Btn_Dot.Name = "Btn_Dot"
        Me.Btn_Dot.UseVisualStyleBackColor = False
        '
        'Btn_nine
        '
        resources.ApplyResources(Me.Btn_nine, "Btn_nine")
        Me.Btn_nine.BackColor = System.Drawing.Color.Indigo
        Me.Btn_nine.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_nine.ForeColor = System.Drawing.Color.White
        Me.Btn_nine.Name = "Btn_nine"
        Me.Btn_nine.UseVisualStyleBackColor = False
        '
        'Btn_Zero
        '
        resources.ApplyResources(Me.Btn_Zero, "Btn_Zero")
        Me.Btn_Zero.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Zero.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Zero.ForeColor = System.Drawing.Color.White
        Me.Btn_Zero.Name = "Btn_Zero"
        Me.Btn_Zero.UseVisualStyleBackColor = False
        '
        'Btn_eight
        '
        resources.ApplyResources(Me.Btn_eight, "Btn_eight")
        Me.Btn_eight.BackColor = System.Drawing.Color.Indigo
        Me.Btn_eight.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_eight.ForeColor = System.Drawing.Color.White
        Me.Btn_eight.Name = "Btn_eight"
        Me.Btn_eight.UseVisualStyleBackColor = False
        '
        'Btn_Done
        '
        Me.Btn_Done.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_Done.BackgroundImage = My.Resources.Resources.complete
        resources.ApplyResources(Me.Btn_Done, "Btn_Done")
        Me.Btn_Done.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Done.ForeColor = System.Drawing.Color.White
        Me.Btn_Done.Image = My.Resources.Resources.okNew___Copy
        Me.Btn_Done.Name = "Btn_Done"
        Me.Btn_Done.UseVisualStyleBackColor = False
        '
        'Btn_Five
        '
        resources.ApplyResources(Me.Btn_Five, "Btn_Five")
        Me.Btn_Five.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Five.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Five.ForeColor = System.Drawing.Color.White
        Me.Btn_Five.Name = "Btn_Five"
        Me.Btn_Five.UseVisualStyleBackColor = False
        '
        'Btn_BackSpace
        '
        resources.ApplyResources(Me.Btn_BackSpace, "Btn_BackSpace")
        Me.Btn_BackSpace.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_BackSpace.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_BackSpace.ForeColor = System.Drawing.Color.White
        Me.Btn_BackSpace.Name = "Btn_BackSpace"
        Me.Btn_BackSpace.UseVisualStyleBackColor = False
        '
        'Btn_Four
        '
        resources.ApplyResources(Me.Btn_Four, "Btn_Four")
        Me.Btn_Four.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Four.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Four.ForeColor = System.Drawing.Color.White
        Me.Btn_Four.Name = "Btn_Four"
        Me.Btn_Four.UseVisualStyleBackColor = False
        '
        'Btn_Three
        '
        resources.ApplyResources(Me.Btn_Three, "Btn_Three")
        Me.Btn_Three.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Three.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Three.ForeColor = System.Drawing.Color.White
        Me.Btn_Three.Name = "Btn_Three"
        Me.Btn_Three.UseVisualStyleBackColor = False
        '
        'Btn_Two
        '
        resources.ApplyResources(Me.Btn_Two, "Btn_Two")
        Me.Btn_Two.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Two.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Two.ForeColor = System.Drawing.Color.White
        Me.Btn_Two.Name = "Btn_Two"
        Me.Btn_Two.UseVisualStyleBackColor = False
        '
        'Btn_One
        '
        resources.ApplyResources(Me.Btn_One, "Btn_One")
        Me.Btn_One.BackColor = System.Drawing.Color.Indigo
        Me.Btn_One.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_One.ForeColor = System.Drawing.Color.White
        Me.Btn_One.Name = "Btn_One"
        Me.Btn_One.UseVisualStyleBackColor = False
        '
        'Btn_Six
        '
        resources.ApplyResources(Me.Btn_Six, "Btn_Six")
        Me.Btn_Six.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Six.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Six.ForeColor = System.Drawing.Color.White
        Me.Btn_Six.Name = "Btn_Six"
        Me.Btn_Six.UseVisualStyleBackColor = False
        '
        'CB_CheckAll
        '
        resources.ApplyResources(Me.CB_CheckAll, "CB_CheckAll")
        Me.CB_CheckAll.Name = "CB_CheckAll"
        Me.CB_CheckAll.UseVisualStyleBackColor = True
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        Me.gv_data.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Item, Me.Col_Check, Me.Col_ID, Me.Col_Barcode, Me.Col_ItemName, Me.Col_SellPrice, Me.Col_Qty, Me.Col_ReurnQty, Me.Col_Total, Me.Col_Tax, Me.Col_TaxValue, Me.Col_Cost, Me.Col_DiscountPer, Me.Col_DisVal, Me.Col_GroupID, Me.Col_SInvoiceID, Me.Col_SPrintNo, Me.Col_SBranchID, Me.Col_Price, Me.Col_ProductCost, Me.Col_TaxPer, Me.Col_serial, Me.Col_PtoductsDesc, Me.Col_ServicePer, Me.Col_IndexRow, Me.Col_OfferQty, Me.Col_OfferPrice, Me.Col_Recycle, Me.Col_IsTaxInclusive})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_data.RowHeadersVisible = False
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.gv_data.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowTemplate.Height = 30
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_data.StandardTab = True
        '
        'Col_Item
        '
        Me.Col_Item.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Col_Item.DataPropertyName = "Item"
        Me.Col_Item.FillWeight = 25.0!
        resources.ApplyResources(Me.Col_Item, "Col_Item")
        Me.Col_Item.Image = CType(resources.GetObject("Col_Item.Image"), System.Drawing.Image)
        Me.Col_Item.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.Col_Item.Name = "Col_Item"
        Me.Col_Item.ReadOnly = True
        Me.Col_Item.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Col_Check
        '
        Me.Col_Check.DataPropertyName = "IsReturnCheck"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Col_Check.DefaultCellStyle = DataGridViewCellStyle6
        Me.Col_Check.FillWeight = 35.0!
        resources.ApplyResources(Me.Col_Check, "Col_Check")
        Me.Col_Check.Name = "Col_Check"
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
        DataGridViewCellStyle7.NullValue = Nothing
        Me.Col_SellPrice.DefaultCellStyle = DataGridViewCellStyle7
        Me.Col_SellPrice.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_SellPrice, "Col_SellPrice")
        Me.Col_SellPrice.Name = "Col_SellPrice"
        Me.Col_SellPrice.ReadOnly = True
        '
        'Col_Qty
        '
        Me.Col_Qty.DataPropertyName = "Qty"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.Col_Qty.DefaultCellStyle = DataGridViewCellStyle8
        resources.ApplyResources(Me.Col_Qty, "Col_Qty")
        Me.Col_Qty.Name = "Col_Qty"
        Me.Col_Qty.ReadOnly = True
        '
        'Col_ReurnQty
        '
        Me.Col_ReurnQty.DataPropertyName = "ReurnQty"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.Format = "N3"
        DataGridViewCellStyle9.NullValue = "0"
        Me.Col_ReurnQty.DefaultCellStyle = DataGridViewCellStyle9
        resources.ApplyResources(Me.Col_ReurnQty, "Col_ReurnQty")
        Me.Col_ReurnQty.Name = "Col_ReurnQty"
        Me.Col_ReurnQty.ReadOnly = True
        '
        'Col_Total
        '
        Me.Col_Total.DataPropertyName = "Total"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.NullValue = Nothing
        Me.Col_Total.DefaultCellStyle = DataGridViewCellStyle10
        resources.ApplyResources(Me.Col_Total, "Col_Total")
        Me.Col_Total.Name = "Col_Total"
        Me.Col_Total.ReadOnly = True
        '
        'Col_Tax
        '
        Me.Col_Tax.DataPropertyName = "Tax"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.Format = "N3"
        Me.Col_Tax.DefaultCellStyle = DataGridViewCellStyle11
        resources.ApplyResources(Me.Col_Tax, "Col_Tax")
        Me.Col_Tax.Name = "Col_Tax"
        Me.Col_Tax.ReadOnly = True
        '
        'Col_TaxValue
        '
        Me.Col_TaxValue.DataPropertyName = "TaxValue"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.Format = "N3"
        Me.Col_TaxValue.DefaultCellStyle = DataGridViewCellStyle12
        resources.ApplyResources(Me.Col_TaxValue, "Col_TaxValue")
        Me.Col_TaxValue.Name = "Col_TaxValue"
        Me.Col_TaxValue.ReadOnly = True
        '
        'Col_Cost
        '
        Me.Col_Cost.DataPropertyName = "Cost"
        resources.ApplyResources(Me.Col_Cost, "Col_Cost")
        Me.Col_Cost.Name = "Col_Cost"
        Me.Col_Cost.ReadOnly = True
        '
        'Col_DiscountPer
        '
        Me.Col_DiscountPer.DataPropertyName = "DiscountPer"
        DataGridViewCellStyle13.NullValue = "0"
        Me.Col_DiscountPer.DefaultCellStyle = DataGridViewCellStyle13
        resources.ApplyResources(Me.Col_DiscountPer, "Col_DiscountPer")
        Me.Col_DiscountPer.Name = "Col_DiscountPer"
        '
        'Col_DisVal
        '
        Me.Col_DisVal.DataPropertyName = "DisVal"
        resources.ApplyResources(Me.Col_DisVal, "Col_DisVal")
        Me.Col_DisVal.Name = "Col_DisVal"
        '
        'Col_GroupID
        '
        Me.Col_GroupID.DataPropertyName = "GroupID"
        resources.ApplyResources(Me.Col_GroupID, "Col_GroupID")
        Me.Col_GroupID.Name = "Col_GroupID"
        '
        'Col_SInvoiceID
        '
        Me.Col_SInvoiceID.DataPropertyName = "SInvoiceID"
        resources.ApplyResources(Me.Col_SInvoiceID, "Col_SInvoiceID")
        Me.Col_SInvoiceID.Name = "Col_SInvoiceID"
        '
        'Col_SPrintNo
        '
        Me.Col_SPrintNo.DataPropertyName = "SPrintNo"
        resources.ApplyResources(Me.Col_SPrintNo, "Col_SPrintNo")
        Me.Col_SPrintNo.Name = "Col_SPrintNo"
        '
        'Col_SBranchID
        '
        Me.Col_SBranchID.DataPropertyName = "SBranchID"
        resources.ApplyResources(Me.Col_SBranchID, "Col_SBranchID")
        Me.Col_SBranchID.Name = "Col_SBranchID"
        '
        'Col_Price
        '
        Me.Col_Price.DataPropertyName = "Price"
        resources.ApplyResources(Me.Col_Price, "Col_Price")
        Me.Col_Price.Name = "Col_Price"
        '
        'Col_ProductCost
        '
        Me.Col_ProductCost.DataPropertyName = "ProductCost"
        resources.ApplyResources(Me.Col_ProductCost, "Col_ProductCost")
        Me.Col_ProductCost.Name = "Col_ProductCost"
        '
        'Col_TaxPer
        '
        Me.Col_TaxPer.DataPropertyName = "TaxPer"
        resources.ApplyResources(Me.Col_TaxPer, "Col_TaxPer")
        Me.Col_TaxPer.Name = "Col_TaxPer"
        '
        'Col_serial
        '
        Me.Col_serial.DataPropertyName = "serial"
        resources.ApplyResources(Me.Col_serial, "Col_serial")
        Me.Col_serial.Name = "Col_serial"
        '
        'Col_PtoductsDesc
        '
        Me.Col_PtoductsDesc.DataPropertyName = "PtoductsDesc"
        resources.ApplyResources(Me.Col_PtoductsDesc, "Col_PtoductsDesc")
        Me.Col_PtoductsDesc.Name = "Col_PtoductsDesc"
        '
        'Col_ServicePer
        '
        Me.Col_ServicePer.DataPropertyName = "ServicePer"
        resources.ApplyResources(Me.Col_ServicePer, "Col_ServicePer")
        Me.Col_ServicePer.Name = "Col_ServicePer"
        '
        'Col_IndexRow
        '
        Me.Col_IndexRow.DataPropertyName = "IndexRow"
        resources.ApplyResources(Me.Col_IndexRow, "Col_IndexRow")
        Me.Col_IndexRow.Name = "Col_IndexRow"
        '
        'Col_OfferQty
        '
        Me.Col_OfferQty.DataPropertyName = "OfferQty"
        resources.ApplyResources(Me.Col_OfferQty, "Col_OfferQty")
        Me.Col_OfferQty.Name = "Col_OfferQty"
        '
        'Col_OfferPrice
        '
        Me.Col_OfferPrice.DataPropertyName = "OfferPrice"
        resources.ApplyResources(Me.Col_OfferPrice, "Col_OfferPrice")
        Me.Col_OfferPrice.Name = "Col_OfferPrice"
        '
        'Col_Recycle
        '
        Me.Col_Recycle.DataPropertyName = "Recycle"
        resources.ApplyResources(Me.Col_Recycle, "Col_Recycle")
        Me.Col_Recycle.Name = "Col_Recycle"
        '
        'Col_IsTaxInclusive
        '
        Me.Col_IsTaxInclusive.DataPropertyName = "TaxMode"
        resources.ApplyResources(Me.Col_IsTaxInclusive, "Col_IsTaxInclusive")
        Me.Col_IsTaxInclusive.Name = "Col_IsTaxInclusive"
        '
        'lbl_TxtTotal
        '
        Me.lbl_TxtTotal.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_TxtTotal, "lbl_TxtTotal")
        Me.lbl_TxtTotal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TxtTotal.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_TxtTotal.Name = "lbl_TxtTotal"
        '
        'lbl_ValTotal
        '
        Me.lbl_ValTotal.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_ValTotal, "lbl_ValTotal")
        Me.lbl_ValTotal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_ValTotal.ForeColor = System.Drawing.Color.Red
        Me.lbl_ValTotal.Name = "lbl_ValTotal"
        '
        'lbl_TxtChange
        '
        Me.lbl_TxtChange.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_TxtChange, "lbl_TxtChange")
        Me.lbl_TxtChange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TxtChange.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_TxtChange.Name = "lbl_TxtChange"
        '
        'lbl_ValChange
        '
        Me.lbl_ValChange.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_ValChange, "lbl_ValChange")
        Me.lbl_ValChange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_ValChange.ForeColor = System.Drawing.Color.Red
        Me.lbl_ValChange.Name = "lbl_ValChange"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.White
        Me.GroupBox3.Controls.Add(Me.Btn_VisaSure)
        Me.GroupBox3.Controls.Add(Me.Btn_AddCustName)
        Me.GroupBox3.Controls.Add(Me.Cmb_Customers)
        Me.GroupBox3.Controls.Add(Me.Btn_addProducts)
        Me.GroupBox3.Controls.Add(Me.Cmb_Branch)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Cmb_Users)
        Me.GroupBox3.Controls.Add(Me.Cmb_PointNo)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Txt_Barcode)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Btn_VisaSure
        '
        Me.Btn_VisaSure.AutoEllipsis = True
        Me.Btn_VisaSure.BackColor = System.Drawing.Color.Indigo
        Me.Btn_VisaSure.BackgroundImage = My.Resources.Resources.check
        resources.ApplyResources(Me.Btn_VisaSure, "Btn_VisaSure")
        Me.Btn_VisaSure.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_VisaSure.ForeColor = System.Drawing.Color.White
        Me.Btn_VisaSure.Name = "Btn_VisaSure"
        Me.Btn_VisaSure.UseVisualStyleBackColor = False
        '
        'Btn_AddCustName
        '
        Me.Btn_AddCustName.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Btn_AddCustName, "Btn_AddCustName")
        Me.Btn_AddCustName.ForeColor = System.Drawing.Color.White
        Me.Btn_AddCustName.Name = "Btn_AddCustName"
        Me.Btn_AddCustName.UseVisualStyleBackColor = False
        '
        'Cmb_Customers
        '
        Me.Cmb_Customers.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Customers.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.Cmb_Customers, "Cmb_Customers")
        Me.Cmb_Customers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Customers.FormattingEnabled = True
        Me.Cmb_Customers.Name = "Cmb_Customers"
        '
        'Btn_addProducts
        '
        Me.Btn_addProducts.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Btn_addProducts, "Btn_addProducts")
        Me.Btn_addProducts.ForeColor = System.Drawing.Color.White
        Me.Btn_addProducts.Name = "Btn_addProducts"
        Me.Btn_addProducts.UseVisualStyleBackColor = False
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
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Name = "Label13"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Name = "Label10"
        '
        'Cmb_Users
        '
        resources.ApplyResources(Me.Cmb_Users, "Cmb_Users")
        Me.Cmb_Users.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Users.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Users.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Users.FormattingEnabled = True
        Me.Cmb_Users.Name = "Cmb_Users"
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
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Name = "Label14"
        '
        'Txt_Barcode
        '
        resources.ApplyResources(Me.Txt_Barcode, "Txt_Barcode")
        Me.Txt_Barcode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_Barcode.Name = "Txt_Barcode"
        '
        'RB_SalesBack
        '
        resources.ApplyResources(Me.RB_SalesBack, "RB_SalesBack")
        Me.RB_SalesBack.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RB_SalesBack.Name = "RB_SalesBack"
        Me.RB_SalesBack.UseVisualStyleBackColor = True
        '
        'RB_SalesBills
        '
        resources.ApplyResources(Me.RB_SalesBills, "RB_SalesBills")
        Me.RB_SalesBills.Checked = True
        Me.RB_SalesBills.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RB_SalesBills.Name = "RB_SalesBills"
        Me.RB_SalesBills.TabStop = True
        Me.RB_SalesBills.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Lbl_Total)
        Me.GroupBox1.Controls.Add(Me.Btn_Void)
        Me.GroupBox1.Controls.Add(Me.btn_DeleteInvoice)
        Me.GroupBox1.Controls.Add(Me.Btn_SearchInvoice)
        Me.GroupBox1.Controls.Add(Me.Btn_HoldInvoice)
        Me.GroupBox1.Controls.Add(Me.Btn_Opendrawer)
        Me.GroupBox1.Controls.Add(Me.Btn_Payments)
        Me.GroupBox1.Controls.Add(Me.Btn_Save)
        Me.GroupBox1.Controls.Add(Me.Btn_Expense)
        Me.GroupBox1.Controls.Add(Me.Btn_CloseCash)
        Me.GroupBox1.Controls.Add(Me.Btn_Settings)
        Me.GroupBox1.Controls.Add(Me.btn_Keyboard)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Lbl_Total
        '
        Me.Lbl_Total.BackColor = System.Drawing.Color.Black
        Me.Lbl_Total.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_Total, "Lbl_Total")
        Me.Lbl_Total.ForeColor = System.Drawing.Color.Lime
        Me.Lbl_Total.Name = "Lbl_Total"
        '
        'Btn_Void
        '
        Me.Btn_Void.AutoEllipsis = True
        Me.Btn_Void.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Void.BackgroundImage = My.Resources.Resources.delete1
        resources.ApplyResources(Me.Btn_Void, "Btn_Void")
        Me.Btn_Void.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Void.ForeColor = System.Drawing.Color.White
        Me.Btn_Void.Name = "Btn_Void"
        Me.Btn_Void.UseVisualStyleBackColor = False
        '
        'btn_DeleteInvoice
        '
        Me.btn_DeleteInvoice.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.btn_DeleteInvoice, "btn_DeleteInvoice")
        Me.btn_DeleteInvoice.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_DeleteInvoice.ForeColor = System.Drawing.Color.White
        Me.btn_DeleteInvoice.Image = My.Resources.Resources.DeleteInvoice
        Me.btn_DeleteInvoice.Name = "btn_DeleteInvoice"
        Me.btn_DeleteInvoice.UseVisualStyleBackColor = False
        '
        'Btn_SearchInvoice
        '
        Me.Btn_SearchInvoice.AutoEllipsis = True
        Me.Btn_SearchInvoice.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_SearchInvoice, "Btn_SearchInvoice")
        Me.Btn_SearchInvoice.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_SearchInvoice.ForeColor = System.Drawing.Color.White
        Me.Btn_SearchInvoice.Name = "Btn_SearchInvoice"
        Me.Btn_SearchInvoice.UseVisualStyleBackColor = False
        '
        'Btn_HoldInvoice
        '
        Me.Btn_HoldInvoice.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_HoldInvoice, "Btn_HoldInvoice")
        Me.Btn_HoldInvoice.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_HoldInvoice.ForeColor = System.Drawing.Color.White
        Me.Btn_HoldInvoice.Name = "Btn_HoldInvoice"
        Me.Btn_HoldInvoice.Tag = ""
        Me.Btn_HoldInvoice.UseVisualStyleBackColor = False
        '
        'Btn_Opendrawer
        '
        Me.Btn_Opendrawer.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Opendrawer, "Btn_Opendrawer")
        Me.Btn_Opendrawer.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Opendrawer.ForeColor = System.Drawing.Color.White
        Me.Btn_Opendrawer.Name = "Btn_Opendrawer"
        Me.Btn_Opendrawer.UseVisualStyleBackColor = False
        '
        'Btn_Payments
        '
        Me.Btn_Payments.BackColor = System.Drawing.Color.GhostWhite
        resources.ApplyResources(Me.Btn_Payments, "Btn_Payments")
        Me.Btn_Payments.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Payments.ForeColor = System.Drawing.Color.Black
        Me.Btn_Payments.Name = "Btn_Payments"
        Me.Btn_Payments.UseVisualStyleBackColor = False
        '
        'Btn_Save
        '
        Me.Btn_Save.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Save, "Btn_Save")
        Me.Btn_Save.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Save.ForeColor = System.Drawing.Color.White
        Me.Btn_Save.Name = "Btn_Save"
        Me.Btn_Save.UseVisualStyleBackColor = False
        '
        'Btn_Expense
        '
        Me.Btn_Expense.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Expense.BackgroundImage = My.Resources.Resources.poor
        resources.ApplyResources(Me.Btn_Expense, "Btn_Expense")
        Me.Btn_Expense.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Expense.ForeColor = System.Drawing.Color.White
        Me.Btn_Expense.Name = "Btn_Expense"
        Me.Btn_Expense.UseVisualStyleBackColor = False
        '
        'Btn_CloseCash
        '
        Me.Btn_CloseCash.BackColor = System.Drawing.Color.Indigo
        Me.Btn_CloseCash.BackgroundImage = My.Resources.Resources.wallet
        resources.ApplyResources(Me.Btn_CloseCash, "Btn_CloseCash")
        Me.Btn_CloseCash.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_CloseCash.ForeColor = System.Drawing.Color.White
        Me.Btn_CloseCash.Name = "Btn_CloseCash"
        Me.Btn_CloseCash.UseVisualStyleBackColor = False
        '
        'Btn_Settings
        '
        Me.Btn_Settings.AutoEllipsis = True
        Me.Btn_Settings.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Settings.BackgroundImage = My.Resources.Resources.answer1
        resources.ApplyResources(Me.Btn_Settings, "Btn_Settings")
        Me.Btn_Settings.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Settings.ForeColor = System.Drawing.Color.White
        Me.Btn_Settings.Name = "Btn_Settings"
        Me.Btn_Settings.UseVisualStyleBackColor = False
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
        'Lbl_Discount
        '
        resources.ApplyResources(Me.Lbl_Discount, "Lbl_Discount")
        Me.Lbl_Discount.BackColor = System.Drawing.Color.Black
        Me.Lbl_Discount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_Discount.ForeColor = System.Drawing.Color.Lime
        Me.Lbl_Discount.Name = "Lbl_Discount"
        '
        'Lbl_Tax
        '
        resources.ApplyResources(Me.Lbl_Tax, "Lbl_Tax")
        Me.Lbl_Tax.BackColor = System.Drawing.Color.Black
        Me.Lbl_Tax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_Tax.ForeColor = System.Drawing.Color.Lime
        Me.Lbl_Tax.Name = "Lbl_Tax"
        '
        'Cb_PrintAfterSave
        '
        resources.ApplyResources(Me.Cb_PrintAfterSave, "Cb_PrintAfterSave")
        Me.Cb_PrintAfterSave.Name = "Cb_PrintAfterSave"
        Me.Cb_PrintAfterSave.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Name = "Label2"
        '
        'lbl_AlarmMsg
        '
        Me.lbl_AlarmMsg.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_AlarmMsg, "lbl_AlarmMsg")
        Me.lbl_AlarmMsg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_AlarmMsg.ForeColor = System.Drawing.Color.Red
        Me.lbl_AlarmMsg.Name = "lbl_AlarmMsg"
        '
        'Cmb_CurrancyID
        '
        resources.ApplyResources(Me.Cmb_CurrancyID, "Cmb_CurrancyID")
        Me.Cmb_CurrancyID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_CurrancyID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_CurrancyID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_CurrancyID.FormattingEnabled = True
        Me.Cmb_CurrancyID.Name = "Cmb_CurrancyID"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Name = "Label3"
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
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label12.Name = "Label12"
        '
        'Lbl_InvoiceNo
        '
        Me.Lbl_InvoiceNo.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Lbl_InvoiceNo, "Lbl_InvoiceNo")
        Me.Lbl_InvoiceNo.ForeColor = System.Drawing.Color.Lime
        Me.Lbl_InvoiceNo.Name = "Lbl_InvoiceNo"
        '
        'Cb_DisValue
        '
        resources.ApplyResources(Me.Cb_DisValue, "Cb_DisValue")
        Me.Cb_DisValue.Checked = True
        Me.Cb_DisValue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_DisValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Cb_DisValue.Name = "Cb_DisValue"
        Me.Cb_DisValue.UseVisualStyleBackColor = True
        '
        'Cb_DisPer
        '
        resources.ApplyResources(Me.Cb_DisPer, "Cb_DisPer")
        Me.Cb_DisPer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Cb_DisPer.Name = "Cb_DisPer"
        Me.Cb_DisPer.UseVisualStyleBackColor = True
        '
        'lbl_Phone
        '
        Me.lbl_Phone.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lbl_Phone, "lbl_Phone")
        Me.lbl_Phone.ForeColor = System.Drawing.Color.Lime
        Me.lbl_Phone.Name = "lbl_Phone"
        '
        'lbl_adress
        '
        Me.lbl_adress.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lbl_adress, "lbl_adress")
        Me.lbl_adress.ForeColor = System.Drawing.Color.Lime
        Me.lbl_adress.Name = "lbl_adress"
        '
        'TimerSales
        '
        Me.TimerSales.Enabled = True
        Me.TimerSales.Interval = 200
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RB_SalesBack)
        Me.GroupBox4.Controls.Add(Me.Cmb_Warehouse)
        Me.GroupBox4.Controls.Add(Me.RB_SalesBills)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Cb_PrintAfterSave)
        Me.GroupBox4.Controls.Add(Me.Cmb_CurrancyID)
        Me.GroupBox4.Controls.Add(Me.btn_SendTax)
        Me.GroupBox4.Controls.Add(Me.Cb_Discount)
        Me.GroupBox4.Controls.Add(Me.Dtp_Date)
        Me.GroupBox4.Controls.Add(Me.Lbl_Discount)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Lbl_Tax)
        Me.GroupBox4.Controls.Add(Me.Cb_DisValue)
        Me.GroupBox4.Controls.Add(Me.Cb_DisPer)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'btn_SendTax
        '
        resources.ApplyResources(Me.btn_SendTax, "btn_SendTax")
        Me.btn_SendTax.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btn_SendTax.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_SendTax.ForeColor = System.Drawing.Color.White
        Me.btn_SendTax.Image = My.Resources.Resources.okNew___Copy
        Me.btn_SendTax.Name = "btn_SendTax"
        Me.btn_SendTax.UseVisualStyleBackColor = False
        '
        'Cb_Discount
        '
        resources.ApplyResources(Me.Cb_Discount, "Cb_Discount")
        Me.Cb_Discount.BackColor = System.Drawing.Color.Maroon
        Me.Cb_Discount.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Cb_Discount.Name = "Cb_Discount"
        Me.Cb_Discount.UseVisualStyleBackColor = False
        '
        'Dtp_Date
        '
        resources.ApplyResources(Me.Dtp_Date, "Dtp_Date")
        Me.Dtp_Date.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_Date.Name = "Dtp_Date"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Name = "Label5"
        '
        'ErrorControls
        '
        Me.ErrorControls.ContainerControl = Me
        resources.ApplyResources(Me.ErrorControls, "ErrorControls")
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'lbl_UserName
        '
        Me.lbl_UserName.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lbl_UserName, "lbl_UserName")
        Me.lbl_UserName.ForeColor = System.Drawing.Color.Lime
        Me.lbl_UserName.Name = "lbl_UserName"
        '
        'lbl_1
        '
        Me.lbl_1.Controls.Add(Me.lbl_Phone)
        Me.lbl_1.Controls.Add(Me.lbl_adress)
        Me.lbl_1.Controls.Add(Me.btn_Move)
        Me.lbl_1.Controls.Add(Me.Button2)
        Me.lbl_1.Controls.Add(Me.lbl_UserName)
        Me.lbl_1.Controls.Add(Me.Btn_AlrmMsg)
        Me.lbl_1.Controls.Add(Me.lbl_AlarmMsg)
        Me.lbl_1.Controls.Add(Me.Lbl_InvoiceNo)
        resources.ApplyResources(Me.lbl_1, "lbl_1")
        Me.lbl_1.Name = "lbl_1"
        '
        'btn_Move
        '
        Me.btn_Move.BackColor = System.Drawing.Color.Indigo
        Me.btn_Move.BackgroundImage = My.Resources.Resources.reduce
        resources.ApplyResources(Me.btn_Move, "btn_Move")
        Me.btn_Move.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_Move.FlatAppearance.BorderSize = 0
        Me.btn_Move.ForeColor = System.Drawing.Color.White
        Me.btn_Move.Name = "btn_Move"
        Me.btn_Move.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.AutoEllipsis = True
        Me.Button2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Btn_AlrmMsg
        '
        Me.Btn_AlrmMsg.AutoEllipsis = True
        Me.Btn_AlrmMsg.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Btn_AlrmMsg, "Btn_AlrmMsg")
        Me.Btn_AlrmMsg.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_AlrmMsg.ForeColor = System.Drawing.Color.White
        Me.Btn_AlrmMsg.Name = "Btn_AlrmMsg"
        Me.Btn_AlrmMsg.UseVisualStyleBackColor = False
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewImageColumn1.DataPropertyName = "Item"
        Me.DataGridViewImageColumn1.FillWeight = 25.0!
        Me.DataGridViewImageColumn1.Frozen = True
        resources.ApplyResources(Me.DataGridViewImageColumn1, "DataGridViewImageColumn1")
        Me.DataGridViewImageColumn1.Image = My.Resources.Resources.Close
        Me.DataGridViewImageColumn1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.ReadOnly = True
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Frm_SalesPOS
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lbl_1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_SalesPOS"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.lbl_1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.GB_Items.Panel1.ResumeLayout(False)
        Me.GB_Items.Panel2.ResumeLayout(False)
        CType(Me.GB_Items, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_Items.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Gb_Calc.ResumeLayout(False)
        Me.Gb_Calc.PerformLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.ErrorControls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lbl_1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
