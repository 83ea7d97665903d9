<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_PurchaseRep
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_PurchaseRep))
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
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.gv_DetailsInvoice = New PointOfSale_System.MyDataGridView()
        Me.Col_Item = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_Check = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_SInvoiceID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductBarcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PtoductsDesc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ItemCost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DiscountPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DiscountValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SellPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Bouns = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_FirstCost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_LastCost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_UnitPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_serial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ServicePer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_IndexRow = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ExpiryDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_InvoiceID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_UserName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SupplierName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_UserID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CompanyID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_BranchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_StoreID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SupplierID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Year = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PurchaseTypeID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ChangeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PointNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceWithTax = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_SupplierInvoiceNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Recycle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Note = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ReceivedStore = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PrintNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CurrancyID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CoinType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Btn_Exit = New System.Windows.Forms.Button()
        Me.lbl_TotalInv = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lbl_TotalCost = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Lbl_InvCont = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RB_InvoiceWithTax = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Txt_SuppIUnvoiceNo = New System.Windows.Forms.TextBox()
        Me.Txt_ProductName = New System.Windows.Forms.TextBox()
        Me.Txt_Barcode = New System.Windows.Forms.TextBox()
        Me.RB_InvoiceWithoutTax = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Txt_FromInvoice = New System.Windows.Forms.TextBox()
        Me.Txt_ToInvoice = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Cmb_ProductsGroup = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Btn_SearchInvoice = New System.Windows.Forms.Button()
        Me.Dtp_FromDate = New System.Windows.Forms.DateTimePicker()
        Me.Dtp_ToDate = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MTxt_FromTime = New System.Windows.Forms.MaskedTextBox()
        Me.MTxt_ToTime = New System.Windows.Forms.MaskedTextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Cmb_Suppliers = New System.Windows.Forms.ComboBox()
        Me.Cmb_Warehouse = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Cmb_PointNo = New System.Windows.Forms.ComboBox()
        Me.Cmb_Users = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Cmb_Traans = New System.Windows.Forms.ComboBox()
        Me.Cmb_GroupID = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Cmb_Branch = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.btn_Keyboard = New System.Windows.Forms.Button()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.gv_DetailsInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox8)
        Me.GroupBox3.Controls.Add(Me.GroupBox7)
        Me.GroupBox3.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.gv_DetailsInvoice)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'gv_DetailsInvoice
        '
        Me.gv_DetailsInvoice.AllowUserToAddRows = False
        Me.gv_DetailsInvoice.AllowUserToDeleteRows = False
        Me.gv_DetailsInvoice.AllowUserToResizeColumns = False
        Me.gv_DetailsInvoice.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.gv_DetailsInvoice.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_DetailsInvoice.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_DetailsInvoice.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_DetailsInvoice.BackgroundColor = System.Drawing.Color.White
        Me.gv_DetailsInvoice.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_DetailsInvoice.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_DetailsInvoice.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_DetailsInvoice.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_DetailsInvoice.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Item, Me.Col_Check, Me.Col_SInvoiceID, Me.Col_ID, Me.Col_ProductBarcode, Me.Col_PtoductsDesc, Me.Col_Qty, Me.Col_ItemCost, Me.Col_DiscountPer, Me.Col_DiscountValue, Me.Col_TaxPer, Me.Col_TaxValue, Me.Col_SellPrice, Me.Col_Bouns, Me.Col_Total, Me.Col_FirstCost, Me.Col_LastCost, Me.Col_Cost, Me.Col_UnitPrice, Me.Col_serial, Me.Col_ServicePer, Me.Col_GroupID, Me.Col_IndexRow, Me.Col_ExpiryDate, Me.DataGridViewTextBoxColumn1})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_DetailsInvoice.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.gv_DetailsInvoice, "gv_DetailsInvoice")
        Me.gv_DetailsInvoice.EnableHeadersVisualStyles = False
        Me.gv_DetailsInvoice.GridColor = System.Drawing.Color.LightCyan
        Me.gv_DetailsInvoice.MultiSelect = False
        Me.gv_DetailsInvoice.Name = "gv_DetailsInvoice"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_DetailsInvoice.RowHeadersVisible = False
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.gv_DetailsInvoice.RowsDefaultCellStyle = DataGridViewCellStyle5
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
        Me.Col_Check.DataPropertyName = "IsCheck"
        Me.Col_Check.FillWeight = 25.0!
        resources.ApplyResources(Me.Col_Check, "Col_Check")
        Me.Col_Check.Name = "Col_Check"
        '
        'Col_SInvoiceID
        '
        Me.Col_SInvoiceID.DataPropertyName = "SInvoiceID"
        resources.ApplyResources(Me.Col_SInvoiceID, "Col_SInvoiceID")
        Me.Col_SInvoiceID.Name = "Col_SInvoiceID"
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        Me.Col_ID.FillWeight = 20.0!
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'Col_ProductBarcode
        '
        Me.Col_ProductBarcode.DataPropertyName = "ProductBarcode"
        resources.ApplyResources(Me.Col_ProductBarcode, "Col_ProductBarcode")
        Me.Col_ProductBarcode.Name = "Col_ProductBarcode"
        '
        'Col_PtoductsDesc
        '
        Me.Col_PtoductsDesc.DataPropertyName = "PtoductsDesc"
        resources.ApplyResources(Me.Col_PtoductsDesc, "Col_PtoductsDesc")
        Me.Col_PtoductsDesc.Name = "Col_PtoductsDesc"
        '
        'Col_Qty
        '
        Me.Col_Qty.DataPropertyName = "Qty"
        DataGridViewCellStyle6.Format = "N3"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.Col_Qty.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.Col_Qty, "Col_Qty")
        Me.Col_Qty.Name = "Col_Qty"
        '
        'Col_ItemCost
        '
        Me.Col_ItemCost.DataPropertyName = "ItemCost"
        resources.ApplyResources(Me.Col_ItemCost, "Col_ItemCost")
        Me.Col_ItemCost.Name = "Col_ItemCost"
        '
        'Col_DiscountPer
        '
        Me.Col_DiscountPer.DataPropertyName = "DiscountPer"
        resources.ApplyResources(Me.Col_DiscountPer, "Col_DiscountPer")
        Me.Col_DiscountPer.Name = "Col_DiscountPer"
        '
        'Col_DiscountValue
        '
        Me.Col_DiscountValue.DataPropertyName = "DiscountValue"
        DataGridViewCellStyle7.Format = "f3"
        Me.Col_DiscountValue.DefaultCellStyle = DataGridViewCellStyle7
        resources.ApplyResources(Me.Col_DiscountValue, "Col_DiscountValue")
        Me.Col_DiscountValue.Name = "Col_DiscountValue"
        '
        'Col_TaxPer
        '
        Me.Col_TaxPer.DataPropertyName = "TaxPer1"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_TaxPer.DefaultCellStyle = DataGridViewCellStyle8
        resources.ApplyResources(Me.Col_TaxPer, "Col_TaxPer")
        Me.Col_TaxPer.Name = "Col_TaxPer"
        '
        'Col_TaxValue
        '
        Me.Col_TaxValue.DataPropertyName = "TaxValue"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.Format = "N3"
        Me.Col_TaxValue.DefaultCellStyle = DataGridViewCellStyle9
        resources.ApplyResources(Me.Col_TaxValue, "Col_TaxValue")
        Me.Col_TaxValue.Name = "Col_TaxValue"
        '
        'Col_SellPrice
        '
        Me.Col_SellPrice.DataPropertyName = "SellPrice"
        DataGridViewCellStyle10.Format = "N3"
        DataGridViewCellStyle10.NullValue = Nothing
        Me.Col_SellPrice.DefaultCellStyle = DataGridViewCellStyle10
        Me.Col_SellPrice.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_SellPrice, "Col_SellPrice")
        Me.Col_SellPrice.Name = "Col_SellPrice"
        '
        'Col_Bouns
        '
        Me.Col_Bouns.DataPropertyName = "Bouns"
        DataGridViewCellStyle11.Format = "f3"
        Me.Col_Bouns.DefaultCellStyle = DataGridViewCellStyle11
        resources.ApplyResources(Me.Col_Bouns, "Col_Bouns")
        Me.Col_Bouns.Name = "Col_Bouns"
        '
        'Col_Total
        '
        Me.Col_Total.DataPropertyName = "Total"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.Format = "N3"
        Me.Col_Total.DefaultCellStyle = DataGridViewCellStyle12
        resources.ApplyResources(Me.Col_Total, "Col_Total")
        Me.Col_Total.Name = "Col_Total"
        Me.Col_Total.ReadOnly = True
        '
        'Col_FirstCost
        '
        Me.Col_FirstCost.DataPropertyName = "FirstCost"
        resources.ApplyResources(Me.Col_FirstCost, "Col_FirstCost")
        Me.Col_FirstCost.Name = "Col_FirstCost"
        '
        'Col_LastCost
        '
        Me.Col_LastCost.DataPropertyName = "LastCost"
        resources.ApplyResources(Me.Col_LastCost, "Col_LastCost")
        Me.Col_LastCost.Name = "Col_LastCost"
        '
        'Col_Cost
        '
        Me.Col_Cost.DataPropertyName = "Cost"
        resources.ApplyResources(Me.Col_Cost, "Col_Cost")
        Me.Col_Cost.Name = "Col_Cost"
        '
        'Col_UnitPrice
        '
        Me.Col_UnitPrice.DataPropertyName = "UnitPrice"
        resources.ApplyResources(Me.Col_UnitPrice, "Col_UnitPrice")
        Me.Col_UnitPrice.Name = "Col_UnitPrice"
        '
        'Col_serial
        '
        Me.Col_serial.DataPropertyName = "serial"
        resources.ApplyResources(Me.Col_serial, "Col_serial")
        Me.Col_serial.Name = "Col_serial"
        '
        'Col_ServicePer
        '
        Me.Col_ServicePer.DataPropertyName = "ServicePer"
        resources.ApplyResources(Me.Col_ServicePer, "Col_ServicePer")
        Me.Col_ServicePer.Name = "Col_ServicePer"
        '
        'Col_GroupID
        '
        Me.Col_GroupID.DataPropertyName = "GroupID"
        resources.ApplyResources(Me.Col_GroupID, "Col_GroupID")
        Me.Col_GroupID.Name = "Col_GroupID"
        '
        'Col_IndexRow
        '
        Me.Col_IndexRow.DataPropertyName = "IndexRow"
        resources.ApplyResources(Me.Col_IndexRow, "Col_IndexRow")
        Me.Col_IndexRow.Name = "Col_IndexRow"
        '
        'Col_ExpiryDate
        '
        Me.Col_ExpiryDate.DataPropertyName = "ExpiryDate"
        resources.ApplyResources(Me.Col_ExpiryDate, "Col_ExpiryDate")
        Me.Col_ExpiryDate.Name = "Col_ExpiryDate"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Recycle"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.gv_data)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        Me.gv_data.AllowUserToResizeRows = False
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Tahoma", 9.75!)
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
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_InvoiceID, Me.Col_InvoiceDate, Me.Col_InvoiceTime, Me.Col_UserName, Me.Col_SupplierName, Me.Col_UserID, Me.Col_CompanyID, Me.Col_BranchID, Me.Col_StoreID, Me.Col_SupplierID, Me.Col_Year, Me.Col_PurchaseTypeID, Me.Col_TotalValue, Me.Col_ChangeValue, Me.Col_PointNo, Me.Col_InvoiceWithTax, Me.Col_SupplierInvoiceNumber, Me.Col_Recycle, Me.Col_Note, Me.Col_ReceivedStore, Me.Col_PrintNo, Me.Col_CurrancyID, Me.Col_CoinType})
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        DataGridViewCellStyle15.ForeColor = System.Drawing.Color.Navy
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
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Tahoma", 9.75!)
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
        DataGridViewCellStyle18.Format = "T"
        DataGridViewCellStyle18.NullValue = Nothing
        Me.Col_InvoiceTime.DefaultCellStyle = DataGridViewCellStyle18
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
        'Col_SupplierName
        '
        Me.Col_SupplierName.DataPropertyName = "SupplierName"
        DataGridViewCellStyle19.Format = "N3"
        DataGridViewCellStyle19.NullValue = Nothing
        Me.Col_SupplierName.DefaultCellStyle = DataGridViewCellStyle19
        resources.ApplyResources(Me.Col_SupplierName, "Col_SupplierName")
        Me.Col_SupplierName.Name = "Col_SupplierName"
        Me.Col_SupplierName.ReadOnly = True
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
        'Col_SupplierID
        '
        Me.Col_SupplierID.DataPropertyName = "SupplierID"
        resources.ApplyResources(Me.Col_SupplierID, "Col_SupplierID")
        Me.Col_SupplierID.Name = "Col_SupplierID"
        Me.Col_SupplierID.ReadOnly = True
        '
        'Col_Year
        '
        Me.Col_Year.DataPropertyName = "Year"
        resources.ApplyResources(Me.Col_Year, "Col_Year")
        Me.Col_Year.Name = "Col_Year"
        Me.Col_Year.ReadOnly = True
        '
        'Col_PurchaseTypeID
        '
        Me.Col_PurchaseTypeID.DataPropertyName = "PurchaseTypeID"
        resources.ApplyResources(Me.Col_PurchaseTypeID, "Col_PurchaseTypeID")
        Me.Col_PurchaseTypeID.Name = "Col_PurchaseTypeID"
        Me.Col_PurchaseTypeID.ReadOnly = True
        '
        'Col_TotalValue
        '
        Me.Col_TotalValue.DataPropertyName = "TotalValue"
        resources.ApplyResources(Me.Col_TotalValue, "Col_TotalValue")
        Me.Col_TotalValue.Name = "Col_TotalValue"
        Me.Col_TotalValue.ReadOnly = True
        '
        'Col_ChangeValue
        '
        Me.Col_ChangeValue.DataPropertyName = "ChangeValue"
        resources.ApplyResources(Me.Col_ChangeValue, "Col_ChangeValue")
        Me.Col_ChangeValue.Name = "Col_ChangeValue"
        Me.Col_ChangeValue.ReadOnly = True
        '
        'Col_PointNo
        '
        Me.Col_PointNo.DataPropertyName = "PointNo"
        resources.ApplyResources(Me.Col_PointNo, "Col_PointNo")
        Me.Col_PointNo.Name = "Col_PointNo"
        Me.Col_PointNo.ReadOnly = True
        '
        'Col_InvoiceWithTax
        '
        Me.Col_InvoiceWithTax.DataPropertyName = "InvoiceWithTax"
        resources.ApplyResources(Me.Col_InvoiceWithTax, "Col_InvoiceWithTax")
        Me.Col_InvoiceWithTax.Name = "Col_InvoiceWithTax"
        Me.Col_InvoiceWithTax.ReadOnly = True
        Me.Col_InvoiceWithTax.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_InvoiceWithTax.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_SupplierInvoiceNumber
        '
        Me.Col_SupplierInvoiceNumber.DataPropertyName = "SupplierInvoiceNumber"
        resources.ApplyResources(Me.Col_SupplierInvoiceNumber, "Col_SupplierInvoiceNumber")
        Me.Col_SupplierInvoiceNumber.Name = "Col_SupplierInvoiceNumber"
        Me.Col_SupplierInvoiceNumber.ReadOnly = True
        '
        'Col_Recycle
        '
        Me.Col_Recycle.DataPropertyName = "Recycle"
        resources.ApplyResources(Me.Col_Recycle, "Col_Recycle")
        Me.Col_Recycle.Name = "Col_Recycle"
        Me.Col_Recycle.ReadOnly = True
        '
        'Col_Note
        '
        Me.Col_Note.DataPropertyName = "Note"
        resources.ApplyResources(Me.Col_Note, "Col_Note")
        Me.Col_Note.Name = "Col_Note"
        Me.Col_Note.ReadOnly = True
        '
        'Col_ReceivedStore
        '
        Me.Col_ReceivedStore.DataPropertyName = "ReceivedStore"
        resources.ApplyResources(Me.Col_ReceivedStore, "Col_ReceivedStore")
        Me.Col_ReceivedStore.Name = "Col_ReceivedStore"
        Me.Col_ReceivedStore.ReadOnly = True
        '
        'Col_PrintNo
        '
        Me.Col_PrintNo.DataPropertyName = "PrintNo"
        resources.ApplyResources(Me.Col_PrintNo, "Col_PrintNo")
        Me.Col_PrintNo.Name = "Col_PrintNo"
        Me.Col_PrintNo.ReadOnly = True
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Btn_Exit)
        Me.GroupBox2.Controls.Add(Me.lbl_TotalInv)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.lbl_TotalCost)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Lbl_InvCont)
        Me.GroupBox2.Controls.Add(Me.Label19)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Btn_Exit
        '
        Me.Btn_Exit.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Exit, "Btn_Exit")
        Me.Btn_Exit.ForeColor = System.Drawing.Color.White
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.UseVisualStyleBackColor = False
        '
        'lbl_TotalInv
        '
        resources.ApplyResources(Me.lbl_TotalInv, "lbl_TotalInv")
        Me.lbl_TotalInv.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotalInv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_TotalInv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TotalInv.ForeColor = System.Drawing.Color.Navy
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
        'lbl_TotalCost
        '
        resources.ApplyResources(Me.lbl_TotalCost, "lbl_TotalCost")
        Me.lbl_TotalCost.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotalCost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_TotalCost.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TotalCost.ForeColor = System.Drawing.Color.Navy
        Me.lbl_TotalCost.Name = "lbl_TotalCost"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label21.ForeColor = System.Drawing.Color.Indigo
        Me.Label21.Name = "Label21"
        '
        'Lbl_InvCont
        '
        resources.ApplyResources(Me.Lbl_InvCont, "Lbl_InvCont")
        Me.Lbl_InvCont.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_InvCont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_InvCont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Lbl_InvCont.ForeColor = System.Drawing.Color.Navy
        Me.Lbl_InvCont.Name = "Lbl_InvCont"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label19.ForeColor = System.Drawing.Color.Indigo
        Me.Label19.Name = "Label19"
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
        Me.GroupBox4.Controls.Add(Me.btn_Keyboard)
        Me.GroupBox4.Controls.Add(Me.Panel4)
        Me.GroupBox4.Controls.Add(Me.Panel2)
        Me.GroupBox4.Controls.Add(Me.Panel1)
        Me.GroupBox4.Controls.Add(Me.Panel3)
        Me.GroupBox4.Controls.Add(Me.RB_InvoiceWithTax)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Txt_SuppIUnvoiceNo)
        Me.GroupBox4.Controls.Add(Me.Txt_ProductName)
        Me.GroupBox4.Controls.Add(Me.Txt_Barcode)
        Me.GroupBox4.Controls.Add(Me.RB_InvoiceWithoutTax)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Txt_FromInvoice)
        Me.GroupBox4.Controls.Add(Me.Txt_ToInvoice)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Cmb_ProductsGroup)
        Me.GroupBox4.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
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
        'RB_InvoiceWithTax
        '
        resources.ApplyResources(Me.RB_InvoiceWithTax, "RB_InvoiceWithTax")
        Me.RB_InvoiceWithTax.Name = "RB_InvoiceWithTax"
        Me.RB_InvoiceWithTax.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label9.ForeColor = System.Drawing.Color.Indigo
        Me.Label9.Name = "Label9"
        '
        'Txt_SuppIUnvoiceNo
        '
        resources.ApplyResources(Me.Txt_SuppIUnvoiceNo, "Txt_SuppIUnvoiceNo")
        Me.Txt_SuppIUnvoiceNo.Name = "Txt_SuppIUnvoiceNo"
        '
        'Txt_ProductName
        '
        resources.ApplyResources(Me.Txt_ProductName, "Txt_ProductName")
        Me.Txt_ProductName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ProductName.Name = "Txt_ProductName"
        '
        'Txt_Barcode
        '
        resources.ApplyResources(Me.Txt_Barcode, "Txt_Barcode")
        Me.Txt_Barcode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Barcode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_Barcode.Name = "Txt_Barcode"
        '
        'RB_InvoiceWithoutTax
        '
        resources.ApplyResources(Me.RB_InvoiceWithoutTax, "RB_InvoiceWithoutTax")
        Me.RB_InvoiceWithoutTax.Checked = True
        Me.RB_InvoiceWithoutTax.Name = "RB_InvoiceWithoutTax"
        Me.RB_InvoiceWithoutTax.TabStop = True
        Me.RB_InvoiceWithoutTax.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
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
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label17.ForeColor = System.Drawing.Color.Indigo
        Me.Label17.Name = "Label17"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label13.ForeColor = System.Drawing.Color.Indigo
        Me.Label13.Name = "Label13"
        '
        'Cmb_ProductsGroup
        '
        resources.ApplyResources(Me.Cmb_ProductsGroup, "Cmb_ProductsGroup")
        Me.Cmb_ProductsGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_ProductsGroup.FormattingEnabled = True
        Me.Cmb_ProductsGroup.Name = "Cmb_ProductsGroup"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label14.ForeColor = System.Drawing.Color.Indigo
        Me.Label14.Name = "Label14"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Btn_SearchInvoice)
        Me.GroupBox5.Controls.Add(Me.Dtp_FromDate)
        Me.GroupBox5.Controls.Add(Me.Dtp_ToDate)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.MTxt_FromTime)
        Me.GroupBox5.Controls.Add(Me.MTxt_ToTime)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Btn_SearchInvoice
        '
        Me.Btn_SearchInvoice.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_SearchInvoice, "Btn_SearchInvoice")
        Me.Btn_SearchInvoice.ForeColor = System.Drawing.Color.White
        Me.Btn_SearchInvoice.Name = "Btn_SearchInvoice"
        Me.Btn_SearchInvoice.UseVisualStyleBackColor = False
        '
        'Dtp_FromDate
        '
        resources.ApplyResources(Me.Dtp_FromDate, "Dtp_FromDate")
        Me.Dtp_FromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_FromDate.Name = "Dtp_FromDate"
        '
        'Dtp_ToDate
        '
        resources.ApplyResources(Me.Dtp_ToDate, "Dtp_ToDate")
        Me.Dtp_ToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_ToDate.Name = "Dtp_ToDate"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'MTxt_FromTime
        '
        resources.ApplyResources(Me.MTxt_FromTime, "MTxt_FromTime")
        Me.MTxt_FromTime.Name = "MTxt_FromTime"
        '
        'MTxt_ToTime
        '
        resources.ApplyResources(Me.MTxt_ToTime, "MTxt_ToTime")
        Me.MTxt_ToTime.Name = "MTxt_ToTime"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Controls.Add(Me.Cmb_Suppliers)
        Me.GroupBox6.Controls.Add(Me.Cmb_Warehouse)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.Cmb_PointNo)
        Me.GroupBox6.Controls.Add(Me.Cmb_Users)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.Cmb_Traans)
        Me.GroupBox6.Controls.Add(Me.Cmb_GroupID)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.Cmb_Branch)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.ForeColor = System.Drawing.Color.Indigo
        Me.Label12.Name = "Label12"
        '
        'Cmb_Suppliers
        '
        resources.ApplyResources(Me.Cmb_Suppliers, "Cmb_Suppliers")
        Me.Cmb_Suppliers.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Suppliers.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Suppliers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Suppliers.FormattingEnabled = True
        Me.Cmb_Suppliers.Name = "Cmb_Suppliers"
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
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label8.ForeColor = System.Drawing.Color.Indigo
        Me.Label8.Name = "Label8"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.Color.Indigo
        Me.Label2.Name = "Label2"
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
        'Cmb_Users
        '
        resources.ApplyResources(Me.Cmb_Users, "Cmb_Users")
        Me.Cmb_Users.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Users.FormattingEnabled = True
        Me.Cmb_Users.Name = "Cmb_Users"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.ForeColor = System.Drawing.Color.Indigo
        Me.Label3.Name = "Label3"
        '
        'Cmb_Traans
        '
        resources.ApplyResources(Me.Cmb_Traans, "Cmb_Traans")
        Me.Cmb_Traans.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Traans.FormattingEnabled = True
        Me.Cmb_Traans.Name = "Cmb_Traans"
        '
        'Cmb_GroupID
        '
        resources.ApplyResources(Me.Cmb_GroupID, "Cmb_GroupID")
        Me.Cmb_GroupID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_GroupID.FormattingEnabled = True
        Me.Cmb_GroupID.Name = "Cmb_GroupID"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label18.ForeColor = System.Drawing.Color.Indigo
        Me.Label18.Name = "Label18"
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
        'Btn_CloseSol
        '
        resources.ApplyResources(Me.Btn_CloseSol, "Btn_CloseSol")
        Me.Btn_CloseSol.AutoEllipsis = True
        Me.Btn_CloseSol.BackColor = System.Drawing.Color.White
        Me.Btn_CloseSol.BackgroundImage = My.Resources.Resources.closetest
        Me.Btn_CloseSol.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Btn_CloseSol.FlatAppearance.BorderSize = 0
        Me.Btn_CloseSol.ForeColor = System.Drawing.SystemColors.Window
        Me.Btn_CloseSol.Name = "Btn_CloseSol"
        Me.Btn_CloseSol.UseVisualStyleBackColor = False
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.ForeColor = System.Drawing.SystemColors.Window
        Me.Label16.Name = "Label16"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Btn_CloseSol)
        Me.GroupBox9.Controls.Add(Me.Label16)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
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
        'Frm_PurchaseRep
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox9)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_PurchaseRep"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.GroupBox9, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.gv_DetailsInvoice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_SearchInvoice As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Dtp_FromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Dtp_ToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MTxt_FromTime As System.Windows.Forms.MaskedTextBox
    Friend WithEvents MTxt_ToTime As System.Windows.Forms.MaskedTextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_InvoiceWithTax As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Txt_ProductName As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Barcode As System.Windows.Forms.TextBox
    Friend WithEvents RB_InvoiceWithoutTax As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Txt_FromInvoice As System.Windows.Forms.TextBox
    Friend WithEvents Txt_ToInvoice As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Cmb_ProductsGroup As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Suppliers As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Warehouse As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Cmb_PointNo As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Users As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Cmb_GroupID As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Branch As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Txt_SuppIUnvoiceNo As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Traans As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents gv_DetailsInvoice As PointOfSale_System.MyDataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_TotalInv As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lbl_TotalCost As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Lbl_InvCont As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Col_Item As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Col_Check As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col_SInvoiceID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductBarcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PtoductsDesc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Qty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ItemCost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_DiscountPer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_DiscountValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxPer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SellPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Bouns As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Total As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_FirstCost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_LastCost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_UnitPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_serial As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ServicePer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_IndexRow As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ExpiryDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Btn_Exit As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents Col_InvoiceID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_UserName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SupplierName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_UserID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CompanyID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_BranchID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_StoreID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SupplierID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Year As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PurchaseTypeID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ChangeValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PointNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceWithTax As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col_SupplierInvoiceNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Recycle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Note As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ReceivedStore As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PrintNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CurrancyID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CoinType As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents Btn_CloseSol As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents btn_Keyboard As Button
End Class
