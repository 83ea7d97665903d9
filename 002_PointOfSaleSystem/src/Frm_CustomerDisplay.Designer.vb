<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_CustomerDisplay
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_CustomerDisplay))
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
        Me.GB_C = New System.Windows.Forms.GroupBox()
        Me.Lbl_Total = New System.Windows.Forms.Label()
        Me.Lbl_ProductsNo = New System.Windows.Forms.Label()
        Me.Lbl_Discount = New System.Windows.Forms.Label()
        Me.Lbl_Tax = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TimerSales = New System.Windows.Forms.Timer(Me.components)
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GB_B = New System.Windows.Forms.GroupBox()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ErrorControls = New System.Windows.Forms.ErrorProvider(Me.components)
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
        Me.GB_A = New System.Windows.Forms.GroupBox()
        Me.lbl_TxtTotal = New System.Windows.Forms.Label()
        Me.lbl_ValTotal = New System.Windows.Forms.Label()
        Me.lbl_TxtChange = New System.Windows.Forms.Label()
        Me.lbl_ValChange = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Pic_Logo = New System.Windows.Forms.PictureBox()
        Me.Lbl_CompanyName = New System.Windows.Forms.Label()
        Me.lbl_Phone = New System.Windows.Forms.Label()
        Me.GB_C.SuspendLayout()
        Me.GB_B.SuspendLayout()
        CType(Me.ErrorControls, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_A.SuspendLayout()
        CType(Me.Pic_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        Me.lbl_Error.ForeColor = System.Drawing.Color.Navy
        '
        'GB_C
        '
        Me.GB_C.BackColor = System.Drawing.Color.Transparent
        Me.GB_C.Controls.Add(Me.Lbl_Total)
        resources.ApplyResources(Me.GB_C, "GB_C")
        Me.GB_C.ForeColor = System.Drawing.Color.Navy
        Me.GB_C.Name = "GB_C"
        Me.GB_C.TabStop = False
        '
        'Lbl_Total
        '
        Me.Lbl_Total.BackColor = System.Drawing.Color.Black
        Me.Lbl_Total.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_Total, "Lbl_Total")
        Me.Lbl_Total.ForeColor = System.Drawing.Color.Lime
        Me.Lbl_Total.Name = "Lbl_Total"
        '
        'Lbl_ProductsNo
        '
        resources.ApplyResources(Me.Lbl_ProductsNo, "Lbl_ProductsNo")
        Me.Lbl_ProductsNo.BackColor = System.Drawing.Color.Black
        Me.Lbl_ProductsNo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_ProductsNo.ForeColor = System.Drawing.Color.Lime
        Me.Lbl_ProductsNo.Name = "Lbl_ProductsNo"
        '
        'Lbl_Discount
        '
        Me.Lbl_Discount.BackColor = System.Drawing.Color.Black
        Me.Lbl_Discount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_Discount, "Lbl_Discount")
        Me.Lbl_Discount.ForeColor = System.Drawing.Color.Lime
        Me.Lbl_Discount.Name = "Lbl_Discount"
        '
        'Lbl_Tax
        '
        Me.Lbl_Tax.BackColor = System.Drawing.Color.Black
        Me.Lbl_Tax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_Tax, "Lbl_Tax")
        Me.Lbl_Tax.ForeColor = System.Drawing.Color.Lime
        Me.Lbl_Tax.Name = "Lbl_Tax"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Name = "Label7"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Name = "Label10"
        '
        'TimerSales
        '
        Me.TimerSales.Enabled = True
        Me.TimerSales.Interval = 200
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'GB_B
        '
        Me.GB_B.Controls.Add(Me.Lbl_Discount)
        Me.GB_B.Controls.Add(Me.Label2)
        Me.GB_B.Controls.Add(Me.Label5)
        Me.GB_B.Controls.Add(Me.Label7)
        Me.GB_B.Controls.Add(Me.Lbl_ProductsNo)
        Me.GB_B.Controls.Add(Me.Lbl_Tax)
        resources.ApplyResources(Me.GB_B, "GB_B")
        Me.GB_B.Name = "GB_B"
        Me.GB_B.TabStop = False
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
        'ErrorControls
        '
        Me.ErrorControls.ContainerControl = Me
        resources.ApplyResources(Me.ErrorControls, "ErrorControls")
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        Me.gv_data.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 14.0!)
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Item, Me.Col_Check, Me.Col_ID, Me.Col_Barcode, Me.Col_ItemName, Me.Col_SellPrice, Me.Col_Qty, Me.Col_ReurnQty, Me.Col_Total, Me.Col_Tax, Me.Col_TaxValue, Me.Col_Cost, Me.Col_DiscountPer, Me.Col_DisVal, Me.Col_GroupID, Me.Col_SInvoiceID, Me.Col_SPrintNo, Me.Col_SBranchID, Me.Col_Price, Me.Col_ProductCost, Me.Col_TaxPer, Me.Col_serial, Me.Col_PtoductsDesc, Me.Col_ServicePer, Me.Col_IndexRow, Me.Col_OfferQty, Me.Col_OfferPrice, Me.Col_Recycle})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 14.0!)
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
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 10.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_data.RowHeadersVisible = False
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 10.0!)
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
        Me.Col_Item.Frozen = True
        resources.ApplyResources(Me.Col_Item, "Col_Item")
        Me.Col_Item.Image = My.Resources.Resources.Close
        Me.Col_Item.Name = "Col_Item"
        Me.Col_Item.ReadOnly = True
        Me.Col_Item.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Col_Check
        '
        Me.Col_Check.DataPropertyName = "IsReturnCheck"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.NullValue = False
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
        'GB_A
        '
        Me.GB_A.BackColor = System.Drawing.Color.Transparent
        Me.GB_A.Controls.Add(Me.gv_data)
        resources.ApplyResources(Me.GB_A, "GB_A")
        Me.GB_A.ForeColor = System.Drawing.Color.Navy
        Me.GB_A.Name = "GB_A"
        Me.GB_A.TabStop = False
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
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Pic_Logo
        '
        resources.ApplyResources(Me.Pic_Logo, "Pic_Logo")
        Me.Pic_Logo.Image = My.Resources.Resources.DEEP___3
        Me.Pic_Logo.Name = "Pic_Logo"
        Me.Pic_Logo.TabStop = False
        '
        'Lbl_CompanyName
        '
        Me.Lbl_CompanyName.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lbl_CompanyName, "Lbl_CompanyName")
        Me.Lbl_CompanyName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Lbl_CompanyName.ForeColor = System.Drawing.Color.Black
        Me.Lbl_CompanyName.Name = "Lbl_CompanyName"
        '
        'lbl_Phone
        '
        Me.lbl_Phone.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_Phone, "lbl_Phone")
        Me.lbl_Phone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_Phone.ForeColor = System.Drawing.Color.Black
        Me.lbl_Phone.Name = "lbl_Phone"
        '
        'Frm_CustomerDisplay
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GB_A)
        Me.Controls.Add(Me.GB_B)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.GB_C)
        Me.Controls.Add(Me.lbl_ValChange)
        Me.Controls.Add(Me.lbl_TxtChange)
        Me.Controls.Add(Me.lbl_ValTotal)
        Me.Controls.Add(Me.lbl_TxtTotal)
        Me.Controls.Add(Me.Lbl_CompanyName)
        Me.Controls.Add(Me.Pic_Logo)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.lbl_Phone)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_CustomerDisplay"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Label19, 0)
        Me.Controls.SetChildIndex(Me.Label20, 0)
        Me.Controls.SetChildIndex(Me.lbl_Phone, 0)
        Me.Controls.SetChildIndex(Me.Label18, 0)
        Me.Controls.SetChildIndex(Me.Pic_Logo, 0)
        Me.Controls.SetChildIndex(Me.Lbl_CompanyName, 0)
        Me.Controls.SetChildIndex(Me.lbl_TxtTotal, 0)
        Me.Controls.SetChildIndex(Me.lbl_ValTotal, 0)
        Me.Controls.SetChildIndex(Me.lbl_TxtChange, 0)
        Me.Controls.SetChildIndex(Me.lbl_ValChange, 0)
        Me.Controls.SetChildIndex(Me.GB_C, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.GB_B, 0)
        Me.Controls.SetChildIndex(Me.GB_A, 0)
        Me.GB_C.ResumeLayout(False)
        Me.GB_B.ResumeLayout(False)
        Me.GB_B.PerformLayout()
        CType(Me.ErrorControls, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_A.ResumeLayout(False)
        CType(Me.Pic_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GB_C As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_ProductsNo As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Discount As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Tax As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Total As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TimerSales As System.Windows.Forms.Timer
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GB_B As System.Windows.Forms.GroupBox
    Friend WithEvents ErrorControls As System.Windows.Forms.ErrorProvider
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents GB_A As System.Windows.Forms.GroupBox
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents Col_Item As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Col_Check As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Barcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ItemName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SellPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Qty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ReurnQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Total As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Tax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_DiscountPer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_DisVal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SInvoiceID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SPrintNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SBranchID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Price As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductCost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxPer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_serial As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PtoductsDesc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ServicePer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_IndexRow As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_OfferQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_OfferPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Recycle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lbl_TxtTotal As System.Windows.Forms.Label
    Friend WithEvents lbl_ValTotal As System.Windows.Forms.Label
    Friend WithEvents lbl_TxtChange As System.Windows.Forms.Label
    Friend WithEvents lbl_ValChange As System.Windows.Forms.Label
    Friend WithEvents Pic_Logo As System.Windows.Forms.PictureBox
    Friend WithEvents Lbl_CompanyName As System.Windows.Forms.Label
    Friend WithEvents lbl_Phone As System.Windows.Forms.Label
End Class
