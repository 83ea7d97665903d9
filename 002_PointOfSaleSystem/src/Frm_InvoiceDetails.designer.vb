<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_InvoiceDetails
    Inherits Frm_Design

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_InvoiceDetails))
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_SumProfit = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbl_SumTotal = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl_SumProduct = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gv_DetailsInvoice = New System.Windows.Forms.DataGridView()
        Me.Col_Item = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_Check = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Barcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ItemName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SellPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DiscountPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gv_DetailsInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.lbl_SumProfit)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lbl_SumTotal)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lbl_SumProduct)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lbl_SumProfit
        '
        resources.ApplyResources(Me.lbl_SumProfit, "lbl_SumProfit")
        Me.lbl_SumProfit.BackColor = System.Drawing.Color.Transparent
        Me.lbl_SumProfit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_SumProfit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_SumProfit.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_SumProfit.Name = "lbl_SumProfit"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.ForeColor = System.Drawing.Color.Indigo
        Me.Label3.Name = "Label3"
        '
        'lbl_SumTotal
        '
        resources.ApplyResources(Me.lbl_SumTotal, "lbl_SumTotal")
        Me.lbl_SumTotal.BackColor = System.Drawing.Color.Transparent
        Me.lbl_SumTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_SumTotal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_SumTotal.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_SumTotal.Name = "lbl_SumTotal"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.ForeColor = System.Drawing.Color.Indigo
        Me.Label1.Name = "Label1"
        '
        'lbl_SumProduct
        '
        resources.ApplyResources(Me.lbl_SumProduct, "lbl_SumProduct")
        Me.lbl_SumProduct.BackColor = System.Drawing.Color.Transparent
        Me.lbl_SumProduct.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_SumProduct.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_SumProduct.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_SumProduct.Name = "lbl_SumProduct"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label21.ForeColor = System.Drawing.Color.Indigo
        Me.Label21.Name = "Label21"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.gv_DetailsInvoice)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'gv_DetailsInvoice
        '
        resources.ApplyResources(Me.gv_DetailsInvoice, "gv_DetailsInvoice")
        Me.gv_DetailsInvoice.AllowUserToAddRows = False
        Me.gv_DetailsInvoice.AllowUserToDeleteRows = False
        Me.gv_DetailsInvoice.AllowUserToResizeColumns = False
        Me.gv_DetailsInvoice.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_DetailsInvoice.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_DetailsInvoice.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_DetailsInvoice.BackgroundColor = System.Drawing.Color.White
        Me.gv_DetailsInvoice.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_DetailsInvoice.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_DetailsInvoice.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_DetailsInvoice.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_DetailsInvoice.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Item, Me.Col_Check, Me.Col_ID, Me.Col_Barcode, Me.Col_ItemName, Me.Col_SellPrice, Me.Col_Qty, Me.Col_DiscountPer, Me.Col_Cost, Me.Col_Tot, Me.Col_Profit, Me.Col_ProfitPer, Me.Col_ReurnQty, Me.Col_Tax, Me.Col_TaxValue, Me.Col_GroupID, Me.Col_SInvoiceID, Me.Col_SPrintNo, Me.Col_SBranchID, Me.Col_Price, Me.Col_ProductCost, Me.Col_TaxPer, Me.Col_serial, Me.Col_PtoductsDesc, Me.Col_ServicePer, Me.Col_IndexRow, Me.Col_OfferQty, Me.Col_OfferPrice, Me.DataGridViewTextBoxColumn2, Me.IsReturnCheck})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.DefaultCellStyle = DataGridViewCellStyle3
        Me.gv_DetailsInvoice.EnableHeadersVisualStyles = False
        Me.gv_DetailsInvoice.GridColor = System.Drawing.Color.LightCyan
        Me.gv_DetailsInvoice.MultiSelect = False
        Me.gv_DetailsInvoice.Name = "gv_DetailsInvoice"
        Me.gv_DetailsInvoice.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_DetailsInvoice.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_DetailsInvoice.RowHeadersVisible = False
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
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
        Me.Col_Item.Image = Global.PointOfSale_System.My.Resources.Resources.Close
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
        DataGridViewCellStyle6.Format = "N3"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.Col_SellPrice.DefaultCellStyle = DataGridViewCellStyle6
        Me.Col_SellPrice.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_SellPrice, "Col_SellPrice")
        Me.Col_SellPrice.Name = "Col_SellPrice"
        Me.Col_SellPrice.ReadOnly = True
        '
        'Col_Qty
        '
        Me.Col_Qty.DataPropertyName = "Qty"
        DataGridViewCellStyle7.Format = "N3"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.Col_Qty.DefaultCellStyle = DataGridViewCellStyle7
        resources.ApplyResources(Me.Col_Qty, "Col_Qty")
        Me.Col_Qty.Name = "Col_Qty"
        Me.Col_Qty.ReadOnly = True
        '
        'Col_DiscountPer
        '
        Me.Col_DiscountPer.DataPropertyName = "DiscountPer"
        DataGridViewCellStyle8.Format = "N3"
        Me.Col_DiscountPer.DefaultCellStyle = DataGridViewCellStyle8
        resources.ApplyResources(Me.Col_DiscountPer, "Col_DiscountPer")
        Me.Col_DiscountPer.Name = "Col_DiscountPer"
        Me.Col_DiscountPer.ReadOnly = True
        '
        'Col_Cost
        '
        Me.Col_Cost.DataPropertyName = "Cost"
        DataGridViewCellStyle9.Format = "N3"
        Me.Col_Cost.DefaultCellStyle = DataGridViewCellStyle9
        resources.ApplyResources(Me.Col_Cost, "Col_Cost")
        Me.Col_Cost.Name = "Col_Cost"
        Me.Col_Cost.ReadOnly = True
        '
        'Col_Tot
        '
        Me.Col_Tot.DataPropertyName = "Total"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.Format = "N3"
        Me.Col_Tot.DefaultCellStyle = DataGridViewCellStyle10
        resources.ApplyResources(Me.Col_Tot, "Col_Tot")
        Me.Col_Tot.Name = "Col_Tot"
        Me.Col_Tot.ReadOnly = True
        '
        'Col_Profit
        '
        Me.Col_Profit.DataPropertyName = "Profit"
        DataGridViewCellStyle11.Format = "N3"
        Me.Col_Profit.DefaultCellStyle = DataGridViewCellStyle11
        resources.ApplyResources(Me.Col_Profit, "Col_Profit")
        Me.Col_Profit.Name = "Col_Profit"
        Me.Col_Profit.ReadOnly = True
        '
        'Col_ProfitPer
        '
        Me.Col_ProfitPer.DataPropertyName = "ProfitPer"
        DataGridViewCellStyle12.Format = "N3"
        Me.Col_ProfitPer.DefaultCellStyle = DataGridViewCellStyle12
        resources.ApplyResources(Me.Col_ProfitPer, "Col_ProfitPer")
        Me.Col_ProfitPer.Name = "Col_ProfitPer"
        Me.Col_ProfitPer.ReadOnly = True
        '
        'Col_ReurnQty
        '
        Me.Col_ReurnQty.DataPropertyName = "ReurnQty"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.Format = "N3"
        DataGridViewCellStyle13.NullValue = "0"
        Me.Col_ReurnQty.DefaultCellStyle = DataGridViewCellStyle13
        resources.ApplyResources(Me.Col_ReurnQty, "Col_ReurnQty")
        Me.Col_ReurnQty.Name = "Col_ReurnQty"
        Me.Col_ReurnQty.ReadOnly = True
        '
        'Col_Tax
        '
        Me.Col_Tax.DataPropertyName = "Tax"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.Format = "N3"
        Me.Col_Tax.DefaultCellStyle = DataGridViewCellStyle14
        resources.ApplyResources(Me.Col_Tax, "Col_Tax")
        Me.Col_Tax.Name = "Col_Tax"
        Me.Col_Tax.ReadOnly = True
        '
        'Col_TaxValue
        '
        Me.Col_TaxValue.DataPropertyName = "TaxValue"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle15.Format = "N3"
        Me.Col_TaxValue.DefaultCellStyle = DataGridViewCellStyle15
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
        'Btn_CloseSol
        '
        resources.ApplyResources(Me.Btn_CloseSol, "Btn_CloseSol")
        Me.Btn_CloseSol.AutoEllipsis = True
        Me.Btn_CloseSol.BackColor = System.Drawing.Color.White
        Me.Btn_CloseSol.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.closetest
        Me.Btn_CloseSol.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Btn_CloseSol.FlatAppearance.BorderSize = 0
        Me.Btn_CloseSol.ForeColor = System.Drawing.SystemColors.Window
        Me.Btn_CloseSol.Name = "Btn_CloseSol"
        Me.Btn_CloseSol.UseVisualStyleBackColor = False
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.BackColor = System.Drawing.Color.Indigo
        Me.Label19.ForeColor = System.Drawing.SystemColors.Window
        Me.Label19.Name = "Label19"
        '
        'Frm_InvoiceDetails
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label19)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_InvoiceDetails"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Label19, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gv_DetailsInvoice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents gv_DetailsInvoice As DataGridView
    Friend WithEvents lbl_SumProfit As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lbl_SumTotal As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lbl_SumProduct As Label
    Friend WithEvents Label21 As Label
    Public WithEvents Btn_CloseSol As Button
    Friend WithEvents Label19 As Label
    Friend WithEvents Col_Item As DataGridViewImageColumn
    Friend WithEvents Col_Check As DataGridViewCheckBoxColumn
    Friend WithEvents Col_ID As DataGridViewTextBoxColumn
    Friend WithEvents Col_Barcode As DataGridViewTextBoxColumn
    Friend WithEvents Col_ItemName As DataGridViewTextBoxColumn
    Friend WithEvents Col_SellPrice As DataGridViewTextBoxColumn
    Friend WithEvents Col_Qty As DataGridViewTextBoxColumn
    Friend WithEvents Col_DiscountPer As DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost As DataGridViewTextBoxColumn
    Friend WithEvents Col_Tot As DataGridViewTextBoxColumn
    Friend WithEvents Col_Profit As DataGridViewTextBoxColumn
    Friend WithEvents Col_ProfitPer As DataGridViewTextBoxColumn
    Friend WithEvents Col_ReurnQty As DataGridViewTextBoxColumn
    Friend WithEvents Col_Tax As DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxValue As DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupID As DataGridViewTextBoxColumn
    Friend WithEvents Col_SInvoiceID As DataGridViewTextBoxColumn
    Friend WithEvents Col_SPrintNo As DataGridViewTextBoxColumn
    Friend WithEvents Col_SBranchID As DataGridViewTextBoxColumn
    Friend WithEvents Col_Price As DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductCost As DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxPer As DataGridViewTextBoxColumn
    Friend WithEvents Col_serial As DataGridViewTextBoxColumn
    Friend WithEvents Col_PtoductsDesc As DataGridViewTextBoxColumn
    Friend WithEvents Col_ServicePer As DataGridViewTextBoxColumn
    Friend WithEvents Col_IndexRow As DataGridViewTextBoxColumn
    Friend WithEvents Col_OfferQty As DataGridViewTextBoxColumn
    Friend WithEvents Col_OfferPrice As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents IsReturnCheck As DataGridViewTextBoxColumn
End Class
