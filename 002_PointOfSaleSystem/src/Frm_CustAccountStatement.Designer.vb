<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_CustAccountStatement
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_CustAccountStatement))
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
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Cmb_PayType = New System.Windows.Forms.ComboBox()
        Me.btn_Keyboard = New System.Windows.Forms.Button()
        Me.Cb_DisValue = New System.Windows.Forms.CheckBox()
        Me.Dtp_ToDate = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Dtp_FromDate = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Cmb_Customers = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lbl_TotalDebitReturn = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lbl_WantedAmount = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbl_Cashed = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbl_TotalCreditSales = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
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
        Me.gv_DetailsInvoice = New System.Windows.Forms.DataGridView()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_RDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CustName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Coم_CustomerIDVoucher = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_JD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Fils = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalVoucher = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TextValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PayType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_VoucherType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CheckNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Bank = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Statment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceIDVoucher = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_UserIDVoucher = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_RecycleVoucher = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_DetailsInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Cb_DisValue)
        Me.GroupBox1.Controls.Add(Me.Cmb_PayType)
        Me.GroupBox1.Controls.Add(Me.Cmb_Customers)
        Me.GroupBox1.Controls.Add(Me.btn_Keyboard)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Dtp_ToDate)
        Me.GroupBox1.Controls.Add(Me.Dtp_FromDate)
        Me.GroupBox1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.ForeColor = System.Drawing.Color.White
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label16.ForeColor = System.Drawing.Color.Indigo
        Me.Label16.Name = "Label16"
        '
        'Cmb_PayType
        '
        resources.ApplyResources(Me.Cmb_PayType, "Cmb_PayType")
        Me.Cmb_PayType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_PayType.FormattingEnabled = True
        Me.Cmb_PayType.Name = "Cmb_PayType"
        '
        'btn_Keyboard
        '
        resources.ApplyResources(Me.btn_Keyboard, "btn_Keyboard")
        Me.btn_Keyboard.AutoEllipsis = True
        Me.btn_Keyboard.BackColor = System.Drawing.Color.Indigo
        Me.btn_Keyboard.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btn_Keyboard.ForeColor = System.Drawing.Color.White
        Me.btn_Keyboard.Name = "btn_Keyboard"
        Me.btn_Keyboard.UseVisualStyleBackColor = False
        '
        'Cb_DisValue
        '
        resources.ApplyResources(Me.Cb_DisValue, "Cb_DisValue")
        Me.Cb_DisValue.Checked = True
        Me.Cb_DisValue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_DisValue.Name = "Cb_DisValue"
        Me.Cb_DisValue.UseVisualStyleBackColor = True
        '
        'Dtp_ToDate
        '
        resources.ApplyResources(Me.Dtp_ToDate, "Dtp_ToDate")
        Me.Dtp_ToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_ToDate.Name = "Dtp_ToDate"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'Dtp_FromDate
        '
        resources.ApplyResources(Me.Dtp_FromDate, "Dtp_FromDate")
        Me.Dtp_FromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_FromDate.Name = "Dtp_FromDate"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Name = "Label15"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbl_TotalDebitReturn)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Controls.Add(Me.Button4)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.lbl_WantedAmount)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.lbl_Cashed)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.lbl_TotalCreditSales)
        Me.GroupBox2.Controls.Add(Me.Label21)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'lbl_TotalDebitReturn
        '
        resources.ApplyResources(Me.lbl_TotalDebitReturn, "lbl_TotalDebitReturn")
        Me.lbl_TotalDebitReturn.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotalDebitReturn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_TotalDebitReturn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TotalDebitReturn.ForeColor = System.Drawing.Color.Navy
        Me.lbl_TotalDebitReturn.Name = "lbl_TotalDebitReturn"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Name = "Label6"
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.ForeColor = System.Drawing.Color.White
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.ForeColor = System.Drawing.Color.White
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'lbl_WantedAmount
        '
        resources.ApplyResources(Me.lbl_WantedAmount, "lbl_WantedAmount")
        Me.lbl_WantedAmount.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_WantedAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_WantedAmount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_WantedAmount.ForeColor = System.Drawing.Color.Navy
        Me.lbl_WantedAmount.Name = "lbl_WantedAmount"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Name = "Label7"
        '
        'lbl_Cashed
        '
        resources.ApplyResources(Me.lbl_Cashed, "lbl_Cashed")
        Me.lbl_Cashed.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Cashed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Cashed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_Cashed.ForeColor = System.Drawing.Color.Navy
        Me.lbl_Cashed.Name = "lbl_Cashed"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'lbl_TotalCreditSales
        '
        resources.ApplyResources(Me.lbl_TotalCreditSales, "lbl_TotalCreditSales")
        Me.lbl_TotalCreditSales.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotalCreditSales.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_TotalCreditSales.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TotalCreditSales.ForeColor = System.Drawing.Color.Navy
        Me.lbl_TotalCreditSales.Name = "lbl_TotalCreditSales"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Name = "Label21"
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
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_InvoiceID, Me.Col_InvoiceDate, Me.Col_InvoiceTime, Me.Col_UserName, Me.Col_CustomerName, Me.Col_PayName, Me.Col_Total, Me.Col_UserID, Me.Col_CompanyID, Me.Col_BranchID, Me.Col_StoreID, Me.Col_CustomerID, Me.Col_Year, Me.Col_TotalValue, Me.Col_PayValue, Me.Col_PointValue, Me.Col_TotalTax, Me.Col_TotalDiscount, Me.Col_Recycle, Me.Col_InvoiceType, Me.Col_PayTypeID, Me.Col_PrintNo, Me.Col_PointNo, Me.Col_Cash, Me.Col_Visa, Me.Col_Credit, Me.Col_CoinType, Me.Col_CurrancyID})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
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
        Me.gv_data.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.gv_data.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowTemplate.Height = 30
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_data.StandardTab = True
        '
        'Col_InvoiceID
        '
        Me.Col_InvoiceID.DataPropertyName = "InvoiceID"
        resources.ApplyResources(Me.Col_InvoiceID, "Col_InvoiceID")
        Me.Col_InvoiceID.Name = "Col_InvoiceID"
        Me.Col_InvoiceID.ReadOnly = True
        '
        'Col_InvoiceDate
        '
        Me.Col_InvoiceDate.DataPropertyName = "InvoiceDate"
        resources.ApplyResources(Me.Col_InvoiceDate, "Col_InvoiceDate")
        Me.Col_InvoiceDate.Name = "Col_InvoiceDate"
        Me.Col_InvoiceDate.ReadOnly = True
        '
        'Col_InvoiceTime
        '
        Me.Col_InvoiceTime.DataPropertyName = "InvoiceTime"
        DataGridViewCellStyle6.Format = "T"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.Col_InvoiceTime.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.Col_InvoiceTime, "Col_InvoiceTime")
        Me.Col_InvoiceTime.Name = "Col_InvoiceTime"
        Me.Col_InvoiceTime.ReadOnly = True
        '
        'Col_UserName
        '
        Me.Col_UserName.DataPropertyName = "UserName"
        resources.ApplyResources(Me.Col_UserName, "Col_UserName")
        Me.Col_UserName.Name = "Col_UserName"
        Me.Col_UserName.ReadOnly = True
        '
        'Col_CustomerName
        '
        Me.Col_CustomerName.DataPropertyName = "CustomerName"
        DataGridViewCellStyle7.Format = "N3"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.Col_CustomerName.DefaultCellStyle = DataGridViewCellStyle7
        resources.ApplyResources(Me.Col_CustomerName, "Col_CustomerName")
        Me.Col_CustomerName.Name = "Col_CustomerName"
        Me.Col_CustomerName.ReadOnly = True
        '
        'Col_PayName
        '
        Me.Col_PayName.DataPropertyName = "PayName"
        resources.ApplyResources(Me.Col_PayName, "Col_PayName")
        Me.Col_PayName.Name = "Col_PayName"
        Me.Col_PayName.ReadOnly = True
        '
        'Col_Total
        '
        Me.Col_Total.DataPropertyName = "Total"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Format = "N3"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.Col_Total.DefaultCellStyle = DataGridViewCellStyle8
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
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.Format = "N3"
        DataGridViewCellStyle9.NullValue = "0"
        Me.Col_TotalValue.DefaultCellStyle = DataGridViewCellStyle9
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
        'gv_DetailsInvoice
        '
        Me.gv_DetailsInvoice.AllowUserToAddRows = False
        Me.gv_DetailsInvoice.AllowUserToDeleteRows = False
        Me.gv_DetailsInvoice.AllowUserToResizeColumns = False
        Me.gv_DetailsInvoice.AllowUserToResizeRows = False
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle10
        Me.gv_DetailsInvoice.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_DetailsInvoice.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_DetailsInvoice.BackgroundColor = System.Drawing.Color.White
        Me.gv_DetailsInvoice.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_DetailsInvoice.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_DetailsInvoice.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.gv_DetailsInvoice.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_DetailsInvoice.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewImageColumn1, Me.Col_ID, Me.Col_RDate, Me.Col_CustName, Me.Coم_CustomerIDVoucher, Me.Col_JD, Me.Col_Fils, Me.Col_TotalVoucher, Me.Col_TextValue, Me.Col_PayType, Me.Col_VoucherType, Me.Col_CheckNumber, Me.Col_Bank, Me.Col_Statment, Me.Col_InvoiceIDVoucher, Me.Col_UserIDVoucher, Me.Col_RecycleVoucher})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.DefaultCellStyle = DataGridViewCellStyle12
        resources.ApplyResources(Me.gv_DetailsInvoice, "gv_DetailsInvoice")
        Me.gv_DetailsInvoice.EnableHeadersVisualStyles = False
        Me.gv_DetailsInvoice.GridColor = System.Drawing.Color.LightCyan
        Me.gv_DetailsInvoice.MultiSelect = False
        Me.gv_DetailsInvoice.Name = "gv_DetailsInvoice"
        Me.gv_DetailsInvoice.ReadOnly = True
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.gv_DetailsInvoice.RowHeadersVisible = False
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.RowsDefaultCellStyle = DataGridViewCellStyle14
        Me.gv_DetailsInvoice.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.RowTemplate.Height = 30
        Me.gv_DetailsInvoice.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_DetailsInvoice.StandardTab = True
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
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        Me.Col_ID.FillWeight = 20.0!
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'Col_RDate
        '
        Me.Col_RDate.DataPropertyName = "RDate"
        DataGridViewCellStyle15.Format = "d"
        DataGridViewCellStyle15.NullValue = Nothing
        Me.Col_RDate.DefaultCellStyle = DataGridViewCellStyle15
        resources.ApplyResources(Me.Col_RDate, "Col_RDate")
        Me.Col_RDate.Name = "Col_RDate"
        Me.Col_RDate.ReadOnly = True
        '
        'Col_CustName
        '
        Me.Col_CustName.DataPropertyName = "CustName"
        resources.ApplyResources(Me.Col_CustName, "Col_CustName")
        Me.Col_CustName.Name = "Col_CustName"
        Me.Col_CustName.ReadOnly = True
        '
        'Coم_CustomerIDVoucher
        '
        Me.Coم_CustomerIDVoucher.DataPropertyName = "CustomerIDVoucher"
        resources.ApplyResources(Me.Coم_CustomerIDVoucher, "Coم_CustomerIDVoucher")
        Me.Coم_CustomerIDVoucher.Name = "Coم_CustomerIDVoucher"
        Me.Coم_CustomerIDVoucher.ReadOnly = True
        '
        'Col_JD
        '
        Me.Col_JD.DataPropertyName = "JD"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle16.Format = "N3"
        Me.Col_JD.DefaultCellStyle = DataGridViewCellStyle16
        resources.ApplyResources(Me.Col_JD, "Col_JD")
        Me.Col_JD.Name = "Col_JD"
        Me.Col_JD.ReadOnly = True
        '
        'Col_Fils
        '
        Me.Col_Fils.DataPropertyName = "Fils"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle17.Format = "N3"
        Me.Col_Fils.DefaultCellStyle = DataGridViewCellStyle17
        resources.ApplyResources(Me.Col_Fils, "Col_Fils")
        Me.Col_Fils.Name = "Col_Fils"
        Me.Col_Fils.ReadOnly = True
        '
        'Col_TotalVoucher
        '
        Me.Col_TotalVoucher.DataPropertyName = "TotalVoucher"
        resources.ApplyResources(Me.Col_TotalVoucher, "Col_TotalVoucher")
        Me.Col_TotalVoucher.Name = "Col_TotalVoucher"
        Me.Col_TotalVoucher.ReadOnly = True
        '
        'Col_TextValue
        '
        Me.Col_TextValue.DataPropertyName = "TextValue"
        resources.ApplyResources(Me.Col_TextValue, "Col_TextValue")
        Me.Col_TextValue.Name = "Col_TextValue"
        Me.Col_TextValue.ReadOnly = True
        '
        'Col_PayType
        '
        Me.Col_PayType.DataPropertyName = "PayType"
        resources.ApplyResources(Me.Col_PayType, "Col_PayType")
        Me.Col_PayType.Name = "Col_PayType"
        Me.Col_PayType.ReadOnly = True
        '
        'Col_VoucherType
        '
        Me.Col_VoucherType.DataPropertyName = "VoucherType"
        resources.ApplyResources(Me.Col_VoucherType, "Col_VoucherType")
        Me.Col_VoucherType.Name = "Col_VoucherType"
        Me.Col_VoucherType.ReadOnly = True
        '
        'Col_CheckNumber
        '
        Me.Col_CheckNumber.DataPropertyName = "CheckNumber"
        resources.ApplyResources(Me.Col_CheckNumber, "Col_CheckNumber")
        Me.Col_CheckNumber.Name = "Col_CheckNumber"
        Me.Col_CheckNumber.ReadOnly = True
        '
        'Col_Bank
        '
        Me.Col_Bank.DataPropertyName = "Bank"
        resources.ApplyResources(Me.Col_Bank, "Col_Bank")
        Me.Col_Bank.Name = "Col_Bank"
        Me.Col_Bank.ReadOnly = True
        '
        'Col_Statment
        '
        Me.Col_Statment.DataPropertyName = "Statment"
        resources.ApplyResources(Me.Col_Statment, "Col_Statment")
        Me.Col_Statment.Name = "Col_Statment"
        Me.Col_Statment.ReadOnly = True
        '
        'Col_InvoiceIDVoucher
        '
        Me.Col_InvoiceIDVoucher.DataPropertyName = "InvoiceIDVoucher"
        resources.ApplyResources(Me.Col_InvoiceIDVoucher, "Col_InvoiceIDVoucher")
        Me.Col_InvoiceIDVoucher.Name = "Col_InvoiceIDVoucher"
        Me.Col_InvoiceIDVoucher.ReadOnly = True
        '
        'Col_UserIDVoucher
        '
        Me.Col_UserIDVoucher.DataPropertyName = "UserIDVoucher"
        resources.ApplyResources(Me.Col_UserIDVoucher, "Col_UserIDVoucher")
        Me.Col_UserIDVoucher.Name = "Col_UserIDVoucher"
        Me.Col_UserIDVoucher.ReadOnly = True
        '
        'Col_RecycleVoucher
        '
        Me.Col_RecycleVoucher.DataPropertyName = "RecycleVoucher"
        resources.ApplyResources(Me.Col_RecycleVoucher, "Col_RecycleVoucher")
        Me.Col_RecycleVoucher.Name = "Col_RecycleVoucher"
        Me.Col_RecycleVoucher.ReadOnly = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.SystemColors.Window
        Me.Label2.Name = "Label2"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.AutoEllipsis = True
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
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
        'Frm_CustAccountStatement
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_CustAccountStatement"
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_DetailsInvoice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Dtp_ToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Dtp_FromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Customers As System.Windows.Forms.ComboBox
    Friend WithEvents Cb_DisValue As System.Windows.Forms.CheckBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lbl_WantedAmount As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lbl_Cashed As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbl_TotalCreditSales As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents gv_DetailsInvoice As System.Windows.Forms.DataGridView
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Col_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_RDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CustName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Coم_CustomerIDVoucher As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_JD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Fils As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalVoucher As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TextValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PayType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_VoucherType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CheckNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Bank As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Statment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceIDVoucher As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_UserIDVoucher As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_RecycleVoucher As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btn_Keyboard As System.Windows.Forms.Button
    Friend WithEvents Col_InvoiceID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_UserName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CustomerName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PayName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Total As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_UserID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CompanyID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_BranchID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_StoreID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CustomerID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Year As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PayValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PointValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalTax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalDiscount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Recycle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PayTypeID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PrintNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PointNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Cash As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Visa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Credit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CoinType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CurrancyID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lbl_TotalDebitReturn As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Cmb_PayType As System.Windows.Forms.ComboBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
End Class
