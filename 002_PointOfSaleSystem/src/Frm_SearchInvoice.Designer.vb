<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_SearchInvoice
    Inherits PointOfSale_System.Frm_Design

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_SearchInvoice))
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.Cmb_Customers = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RB_SalesBills = New System.Windows.Forms.RadioButton()
        Me.RB_SalesBack = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Txt_InvoiceNoSearch = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Dtp_EndDate = New System.Windows.Forms.DateTimePicker()
        Me.Dtp_StartDate = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewImageColumn2 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewImageColumn3 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_InvoiceID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_UserName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CustomerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PayName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Print = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_View = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_UserID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CompanyID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_BranchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_StoreID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CustomerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Year = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PayValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PointValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalTax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalDiscount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Recycle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PayTypeID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PrintNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PointNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CurrancyID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CoinType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Details = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_CNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TypeID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_VoID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_VisaRefNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_VisaStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Btn_CloseSol)
        Me.GroupBox1.Controls.Add(Me.Cmb_Customers)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.RB_SalesBills)
        Me.GroupBox1.Controls.Add(Me.RB_SalesBack)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Txt_InvoiceNoSearch)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Dtp_EndDate)
        Me.GroupBox1.Controls.Add(Me.Dtp_StartDate)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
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
        'Cmb_Customers
        '
        resources.ApplyResources(Me.Cmb_Customers, "Cmb_Customers")
        Me.Cmb_Customers.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Customers.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Customers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Customers.FormattingEnabled = True
        Me.Cmb_Customers.Name = "Cmb_Customers"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label11.Name = "Label11"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Name = "Panel2"
        '
        'RB_SalesBills
        '
        resources.ApplyResources(Me.RB_SalesBills, "RB_SalesBills")
        Me.RB_SalesBills.Checked = True
        Me.RB_SalesBills.Name = "RB_SalesBills"
        Me.RB_SalesBills.TabStop = True
        Me.RB_SalesBills.UseVisualStyleBackColor = True
        '
        'RB_SalesBack
        '
        resources.ApplyResources(Me.RB_SalesBack, "RB_SalesBack")
        Me.RB_SalesBack.Name = "RB_SalesBack"
        Me.RB_SalesBack.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Txt_InvoiceNoSearch
        '
        resources.ApplyResources(Me.Txt_InvoiceNoSearch, "Txt_InvoiceNoSearch")
        Me.Txt_InvoiceNoSearch.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_InvoiceNoSearch.Name = "Txt_InvoiceNoSearch"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Dtp_EndDate
        '
        resources.ApplyResources(Me.Dtp_EndDate, "Dtp_EndDate")
        Me.Dtp_EndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_EndDate.Name = "Dtp_EndDate"
        '
        'Dtp_StartDate
        '
        resources.ApplyResources(Me.Dtp_StartDate, "Dtp_StartDate")
        Me.Dtp_StartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_StartDate.Name = "Dtp_StartDate"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.gv_data)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        Me.gv_data.AllowUserToResizeRows = False
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_InvoiceID, Me.Col_InvoiceDate, Me.Col_InvoiceTime, Me.Col_UserName, Me.Col_CustomerName, Me.Col_PayName, Me.Col_TotalValue, Me.Col_Print, Me.Col_View, Me.Col_UserID, Me.Col_CompanyID, Me.Col_BranchID, Me.Col_StoreID, Me.Col_CustomerID, Me.Col_Year, Me.Col_PayValue, Me.Col_PointValue, Me.Col_TotalTax, Me.Col_TotalDiscount, Me.Col_Recycle, Me.Col_InvoiceType, Me.Col_PayTypeID, Me.Col_PrintNo, Me.Col_PointNo, Me.Col_CurrancyID, Me.Col_CoinType, Me.Col_Details, Me.Col_CNo, Me.Col_TypeID, Me.Col_VoID, Me.Col_VisaRefNo, Me.Col_VisaStatus})
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle15
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.gv_data.RowHeadersVisible = False
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.gv_data.RowsDefaultCellStyle = DataGridViewCellStyle17
        Me.gv_data.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowTemplate.Height = 30
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_data.StandardTab = True
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.FillWeight = 42.76142!
        resources.ApplyResources(Me.DataGridViewImageColumn1, "DataGridViewImageColumn1")
        Me.DataGridViewImageColumn1.Image = Global.PointOfSale_System.My.Resources.Resources.print_icon
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewImageColumn2
        '
        Me.DataGridViewImageColumn2.FillWeight = 138.5787!
        resources.ApplyResources(Me.DataGridViewImageColumn2, "DataGridViewImageColumn2")
        Me.DataGridViewImageColumn2.Image = Global.PointOfSale_System.My.Resources.Resources.InvDeta
        Me.DataGridViewImageColumn2.Name = "DataGridViewImageColumn2"
        Me.DataGridViewImageColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewImageColumn3
        '
        Me.DataGridViewImageColumn3.FillWeight = 35.0!
        resources.ApplyResources(Me.DataGridViewImageColumn3, "DataGridViewImageColumn3")
        Me.DataGridViewImageColumn3.Image = Global.PointOfSale_System.My.Resources.Resources.InvDeta
        Me.DataGridViewImageColumn3.Name = "DataGridViewImageColumn3"
        Me.DataGridViewImageColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_InvoiceID
        '
        Me.Col_InvoiceID.DataPropertyName = "InvoiceID"
        Me.Col_InvoiceID.FillWeight = 40.0!
        resources.ApplyResources(Me.Col_InvoiceID, "Col_InvoiceID")
        Me.Col_InvoiceID.Name = "Col_InvoiceID"
        Me.Col_InvoiceID.ReadOnly = True
        '
        'Col_InvoiceDate
        '
        Me.Col_InvoiceDate.DataPropertyName = "InvoiceDate"
        Me.Col_InvoiceDate.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_InvoiceDate, "Col_InvoiceDate")
        Me.Col_InvoiceDate.Name = "Col_InvoiceDate"
        Me.Col_InvoiceDate.ReadOnly = True
        '
        'Col_InvoiceTime
        '
        Me.Col_InvoiceTime.DataPropertyName = "InvoiceTime"
        DataGridViewCellStyle18.Format = "T"
        DataGridViewCellStyle18.NullValue = Nothing
        Me.Col_InvoiceTime.DefaultCellStyle = DataGridViewCellStyle18
        Me.Col_InvoiceTime.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_InvoiceTime, "Col_InvoiceTime")
        Me.Col_InvoiceTime.Name = "Col_InvoiceTime"
        Me.Col_InvoiceTime.ReadOnly = True
        '
        'Col_UserName
        '
        Me.Col_UserName.DataPropertyName = "UserName"
        Me.Col_UserName.FillWeight = 60.0!
        resources.ApplyResources(Me.Col_UserName, "Col_UserName")
        Me.Col_UserName.Name = "Col_UserName"
        Me.Col_UserName.ReadOnly = True
        '
        'Col_CustomerName
        '
        Me.Col_CustomerName.DataPropertyName = "CustomerName"
        DataGridViewCellStyle19.NullValue = Nothing
        Me.Col_CustomerName.DefaultCellStyle = DataGridViewCellStyle19
        Me.Col_CustomerName.FillWeight = 120.0!
        resources.ApplyResources(Me.Col_CustomerName, "Col_CustomerName")
        Me.Col_CustomerName.Name = "Col_CustomerName"
        Me.Col_CustomerName.ReadOnly = True
        '
        'Col_PayName
        '
        Me.Col_PayName.DataPropertyName = "PayName"
        Me.Col_PayName.FillWeight = 25.0!
        resources.ApplyResources(Me.Col_PayName, "Col_PayName")
        Me.Col_PayName.Name = "Col_PayName"
        Me.Col_PayName.ReadOnly = True
        '
        'Col_TotalValue
        '
        Me.Col_TotalValue.DataPropertyName = "TotalValue"
        DataGridViewCellStyle20.Format = "N3"
        Me.Col_TotalValue.DefaultCellStyle = DataGridViewCellStyle20
        Me.Col_TotalValue.FillWeight = 40.0!
        resources.ApplyResources(Me.Col_TotalValue, "Col_TotalValue")
        Me.Col_TotalValue.Name = "Col_TotalValue"
        Me.Col_TotalValue.ReadOnly = True
        '
        'Col_Print
        '
        Me.Col_Print.FillWeight = 30.0!
        resources.ApplyResources(Me.Col_Print, "Col_Print")
        Me.Col_Print.Image = Global.PointOfSale_System.My.Resources.Resources.print_icon
        Me.Col_Print.Name = "Col_Print"
        Me.Col_Print.ReadOnly = True
        Me.Col_Print.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_Print.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_View
        '
        Me.Col_View.FillWeight = 30.0!
        resources.ApplyResources(Me.Col_View, "Col_View")
        Me.Col_View.Image = Global.PointOfSale_System.My.Resources.Resources.View
        Me.Col_View.Name = "Col_View"
        Me.Col_View.ReadOnly = True
        Me.Col_View.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_View.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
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
        'Col_CurrancyID
        '
        Me.Col_CurrancyID.DataPropertyName = "CurrancyID"
        resources.ApplyResources(Me.Col_CurrancyID, "Col_CurrancyID")
        Me.Col_CurrancyID.Name = "Col_CurrancyID"
        Me.Col_CurrancyID.ReadOnly = True
        '
        'Col_CoinType
        '
        Me.Col_CoinType.DataPropertyName = "CoinType"
        resources.ApplyResources(Me.Col_CoinType, "Col_CoinType")
        Me.Col_CoinType.Name = "Col_CoinType"
        Me.Col_CoinType.ReadOnly = True
        '
        'Col_Details
        '
        Me.Col_Details.FillWeight = 35.0!
        resources.ApplyResources(Me.Col_Details, "Col_Details")
        Me.Col_Details.Image = Global.PointOfSale_System.My.Resources.Resources.InvDeta
        Me.Col_Details.Name = "Col_Details"
        Me.Col_Details.ReadOnly = True
        Me.Col_Details.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_Details.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_CNo
        '
        Me.Col_CNo.DataPropertyName = "CNo"
        Me.Col_CNo.FillWeight = 30.0!
        resources.ApplyResources(Me.Col_CNo, "Col_CNo")
        Me.Col_CNo.Name = "Col_CNo"
        Me.Col_CNo.ReadOnly = True
        '
        'Col_TypeID
        '
        Me.Col_TypeID.DataPropertyName = "TypeID"
        resources.ApplyResources(Me.Col_TypeID, "Col_TypeID")
        Me.Col_TypeID.Name = "Col_TypeID"
        Me.Col_TypeID.ReadOnly = True
        '
        'Col_VoID
        '
        Me.Col_VoID.DataPropertyName = "VoID"
        resources.ApplyResources(Me.Col_VoID, "Col_VoID")
        Me.Col_VoID.Name = "Col_VoID"
        Me.Col_VoID.ReadOnly = True
        '
        'Col_VisaRefNo
        '
        Me.Col_VisaRefNo.DataPropertyName = "VisaRefNo"
        Me.Col_VisaRefNo.FillWeight = 80.0!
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
        'Frm_SearchInvoice
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Frm_SearchInvoice"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_InvoiceNoSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Dtp_EndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Dtp_StartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents RB_SalesBills As System.Windows.Forms.RadioButton
    Friend WithEvents RB_SalesBack As System.Windows.Forms.RadioButton
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn2 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn3 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Cmb_Customers As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Btn_CloseSol As System.Windows.Forms.Button
    Friend WithEvents Col_InvoiceID As DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceDate As DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceTime As DataGridViewTextBoxColumn
    Friend WithEvents Col_UserName As DataGridViewTextBoxColumn
    Friend WithEvents Col_CustomerName As DataGridViewTextBoxColumn
    Friend WithEvents Col_PayName As DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalValue As DataGridViewTextBoxColumn
    Friend WithEvents Col_Print As DataGridViewImageColumn
    Friend WithEvents Col_View As DataGridViewImageColumn
    Friend WithEvents Col_UserID As DataGridViewTextBoxColumn
    Friend WithEvents Col_CompanyID As DataGridViewTextBoxColumn
    Friend WithEvents Col_BranchID As DataGridViewTextBoxColumn
    Friend WithEvents Col_StoreID As DataGridViewTextBoxColumn
    Friend WithEvents Col_CustomerID As DataGridViewTextBoxColumn
    Friend WithEvents Col_Year As DataGridViewTextBoxColumn
    Friend WithEvents Col_PayValue As DataGridViewTextBoxColumn
    Friend WithEvents Col_PointValue As DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalTax As DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalDiscount As DataGridViewTextBoxColumn
    Friend WithEvents Col_Recycle As DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceType As DataGridViewTextBoxColumn
    Friend WithEvents Col_PayTypeID As DataGridViewTextBoxColumn
    Friend WithEvents Col_PrintNo As DataGridViewTextBoxColumn
    Friend WithEvents Col_PointNo As DataGridViewTextBoxColumn
    Friend WithEvents Col_CurrancyID As DataGridViewTextBoxColumn
    Friend WithEvents Col_CoinType As DataGridViewTextBoxColumn
    Friend WithEvents Col_Details As DataGridViewImageColumn
    Friend WithEvents Col_CNo As DataGridViewTextBoxColumn
    Friend WithEvents Col_TypeID As DataGridViewTextBoxColumn
    Friend WithEvents Col_VoID As DataGridViewTextBoxColumn
    Friend WithEvents Col_VisaRefNo As DataGridViewTextBoxColumn
    Friend WithEvents Col_VisaStatus As DataGridViewTextBoxColumn
End Class
