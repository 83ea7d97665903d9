Partial Class Frm_Purchase
    Inherits PointOfSale_System.Frm_Design

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Purchase))
        Me.Cmb_Supplier = New System.Windows.Forms.ComboBox()
        Me.Cmb_Traans = New System.Windows.Forms.ComboBox()
        Me.btn_Move = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Cmb_Users = New System.Windows.Forms.ComboBox()
        Me.Cmb_PointNo = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Btn_AddSuppName = New System.Windows.Forms.Button()
        Me.Btn_addProducts = New System.Windows.Forms.Button()
        Me.Cmb_Branch = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Cmb_Warehouse = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Txt_Barcode = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_Keyboard = New System.Windows.Forms.Button()
        Me.Lbl_Total = New System.Windows.Forms.Label()
        Me.btn_DeleteInvoice = New System.Windows.Forms.Button()
        Me.Btn_SearchInvoice = New System.Windows.Forms.Button()
        Me.Btn_Save = New System.Windows.Forms.Button()
        Me.Btn_Opendrawer = New System.Windows.Forms.Button()
        Me.Btn_HoldInvoice = New System.Windows.Forms.Button()
        Me.Lbl_ProductsNo = New System.Windows.Forms.Label()
        Me.Lbl_Discount = New System.Windows.Forms.Label()
        Me.Lbl_Tax = New System.Windows.Forms.Label()
        Me.Cb_PrintAfterSave = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Btn_nine = New System.Windows.Forms.Button()
        Me.Gb_Calc = New System.Windows.Forms.GroupBox()
        Me.Btn_HideCalc = New System.Windows.Forms.Button()
        Me.txt_Calc = New System.Windows.Forms.TextBox()
        Me.Btn_Seven = New System.Windows.Forms.Button()
        Me.Btn_Dot = New System.Windows.Forms.Button()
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
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Cmb_CurrancyID = New System.Windows.Forms.ComboBox()
        Me.Txt_SupplierInvoiceNumber = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Txt_Note = New System.Windows.Forms.TextBox()
        Me.RB_InvoiceWithTax = New System.Windows.Forms.RadioButton()
        Me.RB_InvoiceWithoutTax = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Lbl_ٍSupplierInvoiceNo = New System.Windows.Forms.Label()
        Me.Dtp_Date = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Cmb_Users = New System.Windows.Forms.ComboBox()
        Me.Cmb_PointNo = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Btn_AddSuppName = New System.Windows.Forms.Button()
        Me.Btn_addProducts = New System.Windows.Forms.Button()
        Me.Cmb_Branch = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Cmb_Traans = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Cmb_Warehouse = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Cmb_Supplier = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Txt_Barcode = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GB_ShortCut = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GB_Items = New System.Windows.Forms.GroupBox()
        Me.Pnl_Items = New System.Windows.Forms.FlowLayoutPanel()
        Me.Pnl_GroupItems = New System.Windows.Forms.FlowLayoutPanel()
        Me.TimerSales = New System.Windows.Forms.Timer(Me.components)
        Me.btn_Move = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Btn_Delete = New System.Windows.Forms.Button()
        Me.gv_data = New MyDataGridView()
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
        Me.Col_TaxPer = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col_TaxValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SellPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Bouns = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_FirstCost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_LastCost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_UnitPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_serial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ServicePer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_IndexRow = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ExpiryDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Recycle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Btn_AddRow = New System.Windows.Forms.Button()
        Me.lbl_TxtTotal = New System.Windows.Forms.Label()
        Me.lbl_ValTotal = New System.Windows.Forms.Label()
        Me.lbl_TxtChange = New System.Windows.Forms.Label()
        Me.lbl_ValChange = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ErrorControls = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.Gb_Calc.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GB_ShortCut.SuspendLayout()
        Me.GB_Items.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.ErrorControls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        Me.lbl_Error.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.lbl_Error, CType(resources.GetObject("lbl_Error.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.btn_Keyboard)
        Me.GroupBox1.Controls.Add(Me.Lbl_Total)
        Me.GroupBox1.Controls.Add(Me.btn_DeleteInvoice)
        Me.GroupBox1.Controls.Add(Me.Btn_SearchInvoice)
        Me.GroupBox1.Controls.Add(Me.Btn_Save)
        Me.GroupBox1.Controls.Add(Me.Btn_Opendrawer)
        Me.GroupBox1.Controls.Add(Me.Btn_HoldInvoice)
        Me.GroupBox1.Controls.Add(Me.Button2)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.GroupBox1, CType(resources.GetObject("GroupBox1.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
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
        'Lbl_Total
        '
        Me.Lbl_Total.BackColor = System.Drawing.Color.Black
        Me.Lbl_Total.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_Total, "Lbl_Total")
        Me.Lbl_Total.ForeColor = System.Drawing.Color.Lime
        Me.ErrorControls.SetIconAlignment(Me.Lbl_Total, CType(resources.GetObject("Lbl_Total.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Lbl_Total.Name = "Lbl_Total"
        '
        'btn_DeleteInvoice
        '
        Me.btn_DeleteInvoice.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.btn_DeleteInvoice, "btn_DeleteInvoice")
        Me.btn_DeleteInvoice.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_DeleteInvoice.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.btn_DeleteInvoice, CType(resources.GetObject("btn_DeleteInvoice.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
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
        Me.ErrorControls.SetIconAlignment(Me.Btn_SearchInvoice, CType(resources.GetObject("Btn_SearchInvoice.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_SearchInvoice.Image = My.Resources.Resources.searchinvoice1
        Me.Btn_SearchInvoice.Name = "Btn_SearchInvoice"
        Me.Btn_SearchInvoice.UseVisualStyleBackColor = False
        '
        'Btn_Save
        '
        Me.Btn_Save.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Save, "Btn_Save")
        Me.Btn_Save.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Save.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_Save, CType(resources.GetObject("Btn_Save.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_Save.Image = My.Resources.Resources.savesales
        Me.Btn_Save.Name = "Btn_Save"
        Me.Btn_Save.UseVisualStyleBackColor = False
        '
        'Btn_Opendrawer
        '
        Me.Btn_Opendrawer.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Opendrawer, "Btn_Opendrawer")
        Me.Btn_Opendrawer.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Opendrawer.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_Opendrawer, CType(resources.GetObject("Btn_Opendrawer.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_Opendrawer.Image = My.Resources.Resources.Cashdrawer
        Me.Btn_Opendrawer.Name = "Btn_Opendrawer"
        Me.Btn_Opendrawer.UseVisualStyleBackColor = False
        '
        'Btn_HoldInvoice
        '
        Me.Btn_HoldInvoice.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_HoldInvoice, "Btn_HoldInvoice")
        Me.Btn_HoldInvoice.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_HoldInvoice.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_HoldInvoice, CType(resources.GetObject("Btn_HoldInvoice.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_HoldInvoice.Image = My.Resources.Resources.holdinvoice
        Me.Btn_HoldInvoice.Name = "Btn_HoldInvoice"
        Me.Btn_HoldInvoice.UseVisualStyleBackColor = False
        '
        'Lbl_ProductsNo
        '
        resources.ApplyResources(Me.Lbl_ProductsNo, "Lbl_ProductsNo")
        Me.Lbl_ProductsNo.BackColor = System.Drawing.Color.Black
        Me.Lbl_ProductsNo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_ProductsNo.ForeColor = System.Drawing.Color.Lime
        Me.ErrorControls.SetIconAlignment(Me.Lbl_ProductsNo, CType(resources.GetObject("Lbl_ProductsNo.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Lbl_ProductsNo.Name = "Lbl_ProductsNo"
        '
        'Lbl_Discount
        '
        resources.ApplyResources(Me.Lbl_Discount, "Lbl_Discount")
        Me.Lbl_Discount.BackColor = System.Drawing.Color.Black
        Me.Lbl_Discount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_Discount.ForeColor = System.Drawing.Color.Lime
        Me.ErrorControls.SetIconAlignment(Me.Lbl_Discount, CType(resources.GetObject("Lbl_Discount.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Lbl_Discount.Name = "Lbl_Discount"
        '
        'Lbl_Tax
        '
        resources.ApplyResources(Me.Lbl_Tax, "Lbl_Tax")
        Me.Lbl_Tax.BackColor = System.Drawing.Color.Black
        Me.Lbl_Tax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_Tax.ForeColor = System.Drawing.Color.Lime
        Me.ErrorControls.SetIconAlignment(Me.Lbl_Tax, CType(resources.GetObject("Lbl_Tax.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Lbl_Tax.Name = "Lbl_Tax"
        '
        'Cb_PrintAfterSave
        '
        resources.ApplyResources(Me.Cb_PrintAfterSave, "Cb_PrintAfterSave")
        Me.Cb_PrintAfterSave.Checked = True
        Me.Cb_PrintAfterSave.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ErrorControls.SetIconAlignment(Me.Cb_PrintAfterSave, CType(resources.GetObject("Cb_PrintAfterSave.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Cb_PrintAfterSave.Name = "Cb_PrintAfterSave"
        Me.Cb_PrintAfterSave.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label7, CType(resources.GetObject("Label7.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label7.Name = "Label7"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label5, CType(resources.GetObject("Label5.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label5.Name = "Label5"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label2, CType(resources.GetObject("Label2.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label2.Name = "Label2"
        '
        'Btn_nine
        '
        resources.ApplyResources(Me.Btn_nine, "Btn_nine")
        Me.Btn_nine.BackColor = System.Drawing.Color.Indigo
        Me.Btn_nine.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_nine.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_nine, CType(resources.GetObject("Btn_nine.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_nine.Name = "Btn_nine"
        Me.Btn_nine.UseVisualStyleBackColor = False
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
        Me.ErrorControls.SetIconAlignment(Me.Gb_Calc, CType(resources.GetObject("Gb_Calc.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.Gb_Calc, "Gb_Calc")
        Me.Gb_Calc.Name = "Gb_Calc"
        Me.Gb_Calc.TabStop = False
        '
        'Btn_HideCalc
        '
        resources.ApplyResources(Me.Btn_HideCalc, "Btn_HideCalc")
        Me.Btn_HideCalc.BackColor = System.Drawing.Color.Transparent
        Me.Btn_HideCalc.BackgroundImage = My.Resources.Resources.Close
        Me.Btn_HideCalc.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_HideCalc, CType(resources.GetObject("Btn_HideCalc.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_HideCalc.Name = "Btn_HideCalc"
        Me.Btn_HideCalc.UseVisualStyleBackColor = False
        '
        'txt_Calc
        '
        resources.ApplyResources(Me.txt_Calc, "txt_Calc")
        Me.txt_Calc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ErrorControls.SetIconAlignment(Me.txt_Calc, CType(resources.GetObject("txt_Calc.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.txt_Calc.Name = "txt_Calc"
        '
        'Btn_Seven
        '
        resources.ApplyResources(Me.Btn_Seven, "Btn_Seven")
        Me.Btn_Seven.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Seven.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Seven.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_Seven, CType(resources.GetObject("Btn_Seven.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_Seven.Name = "Btn_Seven"
        Me.Btn_Seven.UseVisualStyleBackColor = False
        '
        'Btn_Dot
        '
        resources.ApplyResources(Me.Btn_Dot, "Btn_Dot")
        Me.Btn_Dot.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Dot.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Dot.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_Dot, CType(resources.GetObject("Btn_Dot.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_Dot.Name = "Btn_Dot"
        Me.Btn_Dot.UseVisualStyleBackColor = False
        '
        'Btn_Zero
        '
        resources.ApplyResources(Me.Btn_Zero, "Btn_Zero")
        Me.Btn_Zero.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Zero.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Zero.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_Zero, CType(resources.GetObject("Btn_Zero.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_Zero.Name = "Btn_Zero"
        Me.Btn_Zero.UseVisualStyleBackColor = False
        '
        'Btn_eight
        '
        resources.ApplyResources(Me.Btn_eight, "Btn_eight")
        Me.Btn_eight.BackColor = System.Drawing.Color.Indigo
        Me.Btn_eight.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_eight.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_eight, CType(resources.GetObject("Btn_eight.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_eight.Name = "Btn_eight"
        Me.Btn_eight.UseVisualStyleBackColor = False
        '
        'Btn_Done
        '
        resources.ApplyResources(Me.Btn_Done, "Btn_Done")
        Me.Btn_Done.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_Done.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Done.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_Done, CType(resources.GetObject("Btn_Done.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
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
        Me.ErrorControls.SetIconAlignment(Me.Btn_Five, CType(resources.GetObject("Btn_Five.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_Five.Name = "Btn_Five"
        Me.Btn_Five.UseVisualStyleBackColor = False
        '
        'Btn_BackSpace
        '
        resources.ApplyResources(Me.Btn_BackSpace, "Btn_BackSpace")
        Me.Btn_BackSpace.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_BackSpace.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_BackSpace.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_BackSpace, CType(resources.GetObject("Btn_BackSpace.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_BackSpace.Image = My.Resources.Resources.backspaceNew
        Me.Btn_BackSpace.Name = "Btn_BackSpace"
        Me.Btn_BackSpace.UseVisualStyleBackColor = False
        '
        'Btn_Four
        '
        resources.ApplyResources(Me.Btn_Four, "Btn_Four")
        Me.Btn_Four.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Four.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Four.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_Four, CType(resources.GetObject("Btn_Four.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_Four.Name = "Btn_Four"
        Me.Btn_Four.UseVisualStyleBackColor = False
        '
        'Btn_Three
        '
        resources.ApplyResources(Me.Btn_Three, "Btn_Three")
        Me.Btn_Three.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Three.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Three.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_Three, CType(resources.GetObject("Btn_Three.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_Three.Name = "Btn_Three"
        Me.Btn_Three.UseVisualStyleBackColor = False
        '
        'Btn_Two
        '
        resources.ApplyResources(Me.Btn_Two, "Btn_Two")
        Me.Btn_Two.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Two.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Two.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_Two, CType(resources.GetObject("Btn_Two.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_Two.Name = "Btn_Two"
        Me.Btn_Two.UseVisualStyleBackColor = False
        '
        'Btn_One
        '
        resources.ApplyResources(Me.Btn_One, "Btn_One")
        Me.Btn_One.BackColor = System.Drawing.Color.Indigo
        Me.Btn_One.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_One.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_One, CType(resources.GetObject("Btn_One.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_One.Name = "Btn_One"
        Me.Btn_One.UseVisualStyleBackColor = False
        '
        'Btn_Six
        '
        resources.ApplyResources(Me.Btn_Six, "Btn_Six")
        Me.Btn_Six.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Six.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Six.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_Six, CType(resources.GetObject("Btn_Six.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_Six.Name = "Btn_Six"
        Me.Btn_Six.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.Cmb_CurrancyID)
        Me.GroupBox3.Controls.Add(Me.Txt_SupplierInvoiceNumber)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.Txt_Note)
        Me.GroupBox3.Controls.Add(Me.RB_InvoiceWithTax)
        Me.GroupBox3.Controls.Add(Me.RB_InvoiceWithoutTax)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Lbl_ٍSupplierInvoiceNo)
        Me.GroupBox3.Controls.Add(Me.Dtp_Date)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Cmb_Users)
        Me.GroupBox3.Controls.Add(Me.Cmb_PointNo)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Btn_AddSuppName)
        Me.GroupBox3.Controls.Add(Me.Btn_addProducts)
        Me.GroupBox3.Controls.Add(Me.Cmb_Branch)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Cmb_Traans)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.Cmb_Warehouse)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Cmb_Supplier)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Txt_Barcode)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.GB_ShortCut)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.GroupBox3, CType(resources.GetObject("GroupBox3.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label23.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label23, CType(resources.GetObject("Label23.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label23.Name = "Label23"
        '
        'Cmb_CurrancyID
        '
        resources.ApplyResources(Me.Cmb_CurrancyID, "Cmb_CurrancyID")
        Me.Cmb_CurrancyID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_CurrancyID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_CurrancyID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_CurrancyID.FormattingEnabled = True
        Me.ErrorControls.SetIconAlignment(Me.Cmb_CurrancyID, CType(resources.GetObject("Cmb_CurrancyID.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Cmb_CurrancyID.Name = "Cmb_CurrancyID"
        '
        'Txt_SupplierInvoiceNumber
        '
        resources.ApplyResources(Me.Txt_SupplierInvoiceNumber, "Txt_SupplierInvoiceNumber")
        Me.Txt_SupplierInvoiceNumber.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ErrorControls.SetIconAlignment(Me.Txt_SupplierInvoiceNumber, CType(resources.GetObject("Txt_SupplierInvoiceNumber.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Txt_SupplierInvoiceNumber.Name = "Txt_SupplierInvoiceNumber"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label22.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label22, CType(resources.GetObject("Label22.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label22.Name = "Label22"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label21, CType(resources.GetObject("Label21.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label21.Name = "Label21"
        '
        'Txt_Note
        '
        resources.ApplyResources(Me.Txt_Note, "Txt_Note")
        Me.Txt_Note.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ErrorControls.SetIconAlignment(Me.Txt_Note, CType(resources.GetObject("Txt_Note.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Txt_Note.Name = "Txt_Note"
        '
        'RB_InvoiceWithTax
        '
        resources.ApplyResources(Me.RB_InvoiceWithTax, "RB_InvoiceWithTax")
        Me.ErrorControls.SetIconAlignment(Me.RB_InvoiceWithTax, CType(resources.GetObject("RB_InvoiceWithTax.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.RB_InvoiceWithTax.Name = "RB_InvoiceWithTax"
        Me.RB_InvoiceWithTax.UseVisualStyleBackColor = True
        '
        'RB_InvoiceWithoutTax
        '
        resources.ApplyResources(Me.RB_InvoiceWithoutTax, "RB_InvoiceWithoutTax")
        Me.RB_InvoiceWithoutTax.Checked = True
        Me.ErrorControls.SetIconAlignment(Me.RB_InvoiceWithoutTax, CType(resources.GetObject("RB_InvoiceWithoutTax.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.RB_InvoiceWithoutTax.Name = "RB_InvoiceWithoutTax"
        Me.RB_InvoiceWithoutTax.TabStop = True
        Me.RB_InvoiceWithoutTax.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label4, CType(resources.GetObject("Label4.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label4.Name = "Label4"
        '
        'Lbl_ٍSupplierInvoiceNo
        '
        resources.ApplyResources(Me.Lbl_ٍSupplierInvoiceNo, "Lbl_ٍSupplierInvoiceNo")
        Me.Lbl_ٍSupplierInvoiceNo.BackColor = System.Drawing.Color.Black
        Me.Lbl_ٍSupplierInvoiceNo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_ٍSupplierInvoiceNo.ForeColor = System.Drawing.Color.Lime
        Me.ErrorControls.SetIconAlignment(Me.Lbl_ٍSupplierInvoiceNo, CType(resources.GetObject("Lbl_ٍSupplierInvoiceNo.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Lbl_ٍSupplierInvoiceNo.Name = "Lbl_ٍSupplierInvoiceNo"
        '
        'Dtp_Date
        '
        resources.ApplyResources(Me.Dtp_Date, "Dtp_Date")
        Me.Dtp_Date.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ErrorControls.SetIconAlignment(Me.Dtp_Date, CType(resources.GetObject("Dtp_Date.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Dtp_Date.Name = "Dtp_Date"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label15, CType(resources.GetObject("Label15.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label15.Name = "Label15"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label13, CType(resources.GetObject("Label13.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label13.Name = "Label13"
        '
        'Cmb_Users
        '
        resources.ApplyResources(Me.Cmb_Users, "Cmb_Users")
        Me.Cmb_Users.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Users.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Users.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Users.FormattingEnabled = True
        Me.ErrorControls.SetIconAlignment(Me.Cmb_Users, CType(resources.GetObject("Cmb_Users.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Cmb_Users.Name = "Cmb_Users"
        '
        'Cmb_PointNo
        '
        resources.ApplyResources(Me.Cmb_PointNo, "Cmb_PointNo")
        Me.Cmb_PointNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_PointNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_PointNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_PointNo.FormattingEnabled = True
        Me.ErrorControls.SetIconAlignment(Me.Cmb_PointNo, CType(resources.GetObject("Cmb_PointNo.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Cmb_PointNo.Name = "Cmb_PointNo"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label14, CType(resources.GetObject("Label14.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label14.Name = "Label14"
        '
        'Btn_AddSuppName
        '
        resources.ApplyResources(Me.Btn_AddSuppName, "Btn_AddSuppName")
        Me.Btn_AddSuppName.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_AddSuppName.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_AddSuppName, CType(resources.GetObject("Btn_AddSuppName.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_AddSuppName.Image = My.Resources.Resources.addbutton
        Me.Btn_AddSuppName.Name = "Btn_AddSuppName"
        Me.Btn_AddSuppName.UseVisualStyleBackColor = False
        '
        'Btn_addProducts
        '
        resources.ApplyResources(Me.Btn_addProducts, "Btn_addProducts")
        Me.Btn_addProducts.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_addProducts.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_addProducts, CType(resources.GetObject("Btn_addProducts.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_addProducts.Image = My.Resources.Resources.addbutton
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
        Me.ErrorControls.SetIconAlignment(Me.Cmb_Branch, CType(resources.GetObject("Cmb_Branch.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Cmb_Branch.Name = "Cmb_Branch"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label10, CType(resources.GetObject("Label10.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label10.Name = "Label10"
        '
        'Cmb_Traans
        '
        resources.ApplyResources(Me.Cmb_Traans, "Cmb_Traans")
        Me.Cmb_Traans.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Traans.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Traans.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Traans.FormattingEnabled = True
        Me.ErrorControls.SetIconAlignment(Me.Cmb_Traans, CType(resources.GetObject("Cmb_Traans.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Cmb_Traans.Items.AddRange(New Object() {resources.GetString("Cmb_Traans.Items"), resources.GetString("Cmb_Traans.Items1"), resources.GetString("Cmb_Traans.Items2")})
        Me.Cmb_Traans.Name = "Cmb_Traans"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label20.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label20, CType(resources.GetObject("Label20.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label20.Name = "Label20"
        '
        'Cmb_Warehouse
        '
        resources.ApplyResources(Me.Cmb_Warehouse, "Cmb_Warehouse")
        Me.Cmb_Warehouse.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Warehouse.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Warehouse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Warehouse.FormattingEnabled = True
        Me.ErrorControls.SetIconAlignment(Me.Cmb_Warehouse, CType(resources.GetObject("Cmb_Warehouse.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Cmb_Warehouse.Name = "Cmb_Warehouse"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label12, CType(resources.GetObject("Label12.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label12.Name = "Label12"
        '
        'Cmb_Supplier
        '
        resources.ApplyResources(Me.Cmb_Supplier, "Cmb_Supplier")
        Me.Cmb_Supplier.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Supplier.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Supplier.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Supplier.FormattingEnabled = True
        Me.ErrorControls.SetIconAlignment(Me.Cmb_Supplier, CType(resources.GetObject("Cmb_Supplier.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Cmb_Supplier.Name = "Cmb_Supplier"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label11, CType(resources.GetObject("Label11.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label11.Name = "Label11"
        '
        'Txt_Barcode
        '
        resources.ApplyResources(Me.Txt_Barcode, "Txt_Barcode")
        Me.Txt_Barcode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ErrorControls.SetIconAlignment(Me.Txt_Barcode, CType(resources.GetObject("Txt_Barcode.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Txt_Barcode.Name = "Txt_Barcode"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label9, CType(resources.GetObject("Label9.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label9.Name = "Label9"
        '
        'GB_ShortCut
        '
        Me.GB_ShortCut.Controls.Add(Me.Label1)
        Me.GB_ShortCut.Controls.Add(Me.Label17)
        Me.GB_ShortCut.Controls.Add(Me.Label8)
        Me.GB_ShortCut.Controls.Add(Me.Label16)
        Me.GB_ShortCut.Controls.Add(Me.Label6)
        Me.GB_ShortCut.Controls.Add(Me.Button1)
        resources.ApplyResources(Me.GB_ShortCut, "GB_ShortCut")
        Me.GB_ShortCut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ErrorControls.SetIconAlignment(Me.GB_ShortCut, CType(resources.GetObject("GB_ShortCut.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.GB_ShortCut.Name = "GB_ShortCut"
        Me.GB_ShortCut.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label1, CType(resources.GetObject("Label1.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label1.Name = "Label1"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label17, CType(resources.GetObject("Label17.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label17.Name = "Label17"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label8, CType(resources.GetObject("Label8.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label8.Name = "Label8"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label16, CType(resources.GetObject("Label16.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label16.Name = "Label16"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.Label6, CType(resources.GetObject("Label6.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label6.Name = "Label6"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SkyBlue
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Button1, CType(resources.GetObject("Button1.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'GB_Items
        '
        Me.GB_Items.BackColor = System.Drawing.Color.Transparent
        Me.GB_Items.Controls.Add(Me.Pnl_Items)
        Me.GB_Items.Controls.Add(Me.Pnl_GroupItems)
        resources.ApplyResources(Me.GB_Items, "GB_Items")
        Me.GB_Items.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.GB_Items, CType(resources.GetObject("GB_Items.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.GB_Items.Name = "GB_Items"
        Me.GB_Items.TabStop = False
        '
        'Pnl_Items
        '
        resources.ApplyResources(Me.Pnl_Items, "Pnl_Items")
        Me.Pnl_Items.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ErrorControls.SetIconAlignment(Me.Pnl_Items, CType(resources.GetObject("Pnl_Items.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Pnl_Items.Name = "Pnl_Items"
        '
        'Pnl_GroupItems
        '
        resources.ApplyResources(Me.Pnl_GroupItems, "Pnl_GroupItems")
        Me.Pnl_GroupItems.BackColor = System.Drawing.Color.Indigo
        Me.Pnl_GroupItems.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ErrorControls.SetIconAlignment(Me.Pnl_GroupItems, CType(resources.GetObject("Pnl_GroupItems.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Pnl_GroupItems.Name = "Pnl_GroupItems"
        '
        'TimerSales
        '
        Me.TimerSales.Enabled = True
        Me.TimerSales.Interval = 200
        '
        'btn_Move
        '
        Me.btn_Move.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.btn_Move, "btn_Move")
        Me.btn_Move.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_Move.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.btn_Move, CType(resources.GetObject("btn_Move.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.btn_Move.Name = "btn_Move"
        Me.btn_Move.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Gb_Calc)
        Me.GroupBox2.Controls.Add(Me.Btn_Delete)
        Me.GroupBox2.Controls.Add(Me.gv_data)
        Me.GroupBox2.Controls.Add(Me.Btn_AddRow)
        Me.GroupBox2.Controls.Add(Me.lbl_TxtTotal)
        Me.GroupBox2.Controls.Add(Me.lbl_ValTotal)
        Me.GroupBox2.Controls.Add(Me.lbl_TxtChange)
        Me.GroupBox2.Controls.Add(Me.lbl_ValChange)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.ErrorControls.SetIconAlignment(Me.GroupBox2, CType(resources.GetObject("GroupBox2.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Btn_Delete
        '
        resources.ApplyResources(Me.Btn_Delete, "Btn_Delete")
        Me.Btn_Delete.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Delete.BackgroundImage = My.Resources.Resources.recycle_bin_icon_57163
        Me.Btn_Delete.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_Delete, CType(resources.GetObject("Btn_Delete.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_Delete.Name = "Btn_Delete"
        Me.Btn_Delete.UseVisualStyleBackColor = False
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        Me.gv_data.AllowUserToResizeRows = False
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[None]
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Item, Me.Col_Check, Me.Col_SInvoiceID, Me.Col_ID, Me.Col_ProductBarcode, Me.Col_PtoductsDesc, Me.Col_Qty, Me.Col_ItemCost, Me.Col_DiscountPer, Me.Col_DiscountValue, Me.Col_TaxPer, Me.Col_TaxValue, Me.Col_SellPrice, Me.Col_Bouns, Me.Col_Total, Me.Col_Cost, Me.Col_FirstCost, Me.Col_LastCost, Me.Col_UnitPrice, Me.Col_serial, Me.Col_ServicePer, Me.Col_GroupID, Me.Col_IndexRow, Me.Col_ExpiryDate, Me.Col_Recycle})
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle25.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle25.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle25.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle25
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.ErrorControls.SetIconAlignment(Me.gv_data, CType(resources.GetObject("gv_data.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle21
        Me.gv_data.RowHeadersVisible = False
        DataGridViewCellStyle24.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.gv_data.RowsDefaultCellStyle = DataGridViewCellStyle24
        Me.gv_data.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowTemplate.Height = 30
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.gv_data.StandardTab = True
        '
        'Col_Item
        '
        Me.Col_Item.DataPropertyName = "Item"
        Me.Col_Item.FillWeight = 84.13704!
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
        Me.Col_ProductBarcode.FillWeight = 94.52435!
        resources.ApplyResources(Me.Col_ProductBarcode, "Col_ProductBarcode")
        Me.Col_ProductBarcode.Name = "Col_ProductBarcode"
        Me.Col_ProductBarcode.ReadOnly = True
        '
        'Col_PtoductsDesc
        '
        Me.Col_PtoductsDesc.DataPropertyName = "PtoductsDesc"
        Me.Col_PtoductsDesc.FillWeight = 94.52435!
        resources.ApplyResources(Me.Col_PtoductsDesc, "Col_PtoductsDesc")
        Me.Col_PtoductsDesc.Name = "Col_PtoductsDesc"
        Me.Col_PtoductsDesc.ReadOnly = True
        '
        'Col_Qty
        '
        Me.Col_Qty.DataPropertyName = "Qty"
        DataGridViewCellStyle22.Format = "N3"
        DataGridViewCellStyle22.NullValue = Nothing
        Me.Col_Qty.DefaultCellStyle = DataGridViewCellStyle22
        Me.Col_Qty.FillWeight = 94.52435!
        resources.ApplyResources(Me.Col_Qty, "Col_Qty")
        Me.Col_Qty.Name = "Col_Qty"
        '
        'Col_ItemCost
        '
        Me.Col_ItemCost.DataPropertyName = "ItemCost"
        Me.Col_ItemCost.FillWeight = 94.52435!
        resources.ApplyResources(Me.Col_ItemCost, "Col_ItemCost")
        Me.Col_ItemCost.Name = "Col_ItemCost"
        '
        'Col_DiscountPer
        '
        Me.Col_DiscountPer.DataPropertyName = "DiscountPer"
        Me.Col_DiscountPer.FillWeight = 94.52435!
        resources.ApplyResources(Me.Col_DiscountPer, "Col_DiscountPer")
        Me.Col_DiscountPer.Name = "Col_DiscountPer"
        '
        'Col_DiscountValue
        '
        Me.Col_DiscountValue.DataPropertyName = "DiscountValue"
        DataGridViewCellStyle23.Format = "f3"
        Me.Col_DiscountValue.DefaultCellStyle = DataGridViewCellStyle23
        Me.Col_DiscountValue.FillWeight = 94.52435!
        resources.ApplyResources(Me.Col_DiscountValue, "Col_DiscountValue")
        Me.Col_DiscountValue.Name = "Col_DiscountValue"
        '
        'Col_TaxPer
        '
        Me.Col_TaxPer.DataPropertyName = "TaxPer"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_TaxPer.DefaultCellStyle = DataGridViewCellStyle1
        Me.Col_TaxPer.FillWeight = 94.52435!
        resources.ApplyResources(Me.Col_TaxPer, "Col_TaxPer")
        Me.Col_TaxPer.Name = "Col_TaxPer"
        Me.Col_TaxPer.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_TaxPer.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_TaxValue
        '
        Me.Col_TaxValue.DataPropertyName = "TaxValue"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Format = "N3"
        Me.Col_TaxValue.DefaultCellStyle = DataGridViewCellStyle2
        Me.Col_TaxValue.FillWeight = 94.52435!
        resources.ApplyResources(Me.Col_TaxValue, "Col_TaxValue")
        Me.Col_TaxValue.Name = "Col_TaxValue"
        Me.Col_TaxValue.ReadOnly = True
        '
        'Col_SellPrice
        '
        Me.Col_SellPrice.DataPropertyName = "SellPrice"
        DataGridViewCellStyle3.Format = "N3"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.Col_SellPrice.DefaultCellStyle = DataGridViewCellStyle3
        Me.Col_SellPrice.FillWeight = 75.61948!
        resources.ApplyResources(Me.Col_SellPrice, "Col_SellPrice")
        Me.Col_SellPrice.Name = "Col_SellPrice"
        '
        'Col_Bouns
        '
        Me.Col_Bouns.DataPropertyName = "Bouns"
        DataGridViewCellStyle4.Format = "f3"
        Me.Col_Bouns.DefaultCellStyle = DataGridViewCellStyle4
        Me.Col_Bouns.FillWeight = 94.52435!
        resources.ApplyResources(Me.Col_Bouns, "Col_Bouns")
        Me.Col_Bouns.Name = "Col_Bouns"
        '
        'Col_Total
        '
        Me.Col_Total.DataPropertyName = "Total"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.Format = "N3"
        Me.Col_Total.DefaultCellStyle = DataGridViewCellStyle5
        Me.Col_Total.FillWeight = 94.52435!
        resources.ApplyResources(Me.Col_Total, "Col_Total")
        Me.Col_Total.Name = "Col_Total"
        Me.Col_Total.ReadOnly = True
        '
        'Col_Cost
        '
        Me.Col_Cost.DataPropertyName = "Cost"
        resources.ApplyResources(Me.Col_Cost, "Col_Cost")
        Me.Col_Cost.Name = "Col_Cost"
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
        'Col_Recycle
        '
        Me.Col_Recycle.DataPropertyName = "Recycle"
        resources.ApplyResources(Me.Col_Recycle, "Col_Recycle")
        Me.Col_Recycle.Name = "Col_Recycle"
        '
        'Btn_AddRow
        '
        resources.ApplyResources(Me.Btn_AddRow, "Btn_AddRow")
        Me.Btn_AddRow.BackColor = System.Drawing.Color.Transparent
        Me.Btn_AddRow.BackgroundImage = My.Resources.Resources.addrow___Copy
        Me.Btn_AddRow.ForeColor = System.Drawing.Color.White
        Me.ErrorControls.SetIconAlignment(Me.Btn_AddRow, CType(resources.GetObject("Btn_AddRow.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Btn_AddRow.Name = "Btn_AddRow"
        Me.Btn_AddRow.UseVisualStyleBackColor = False
        '
        'lbl_TxtTotal
        '
        Me.lbl_TxtTotal.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_TxtTotal, "lbl_TxtTotal")
        Me.lbl_TxtTotal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TxtTotal.ForeColor = System.Drawing.Color.Indigo
        Me.ErrorControls.SetIconAlignment(Me.lbl_TxtTotal, CType(resources.GetObject("lbl_TxtTotal.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lbl_TxtTotal.Name = "lbl_TxtTotal"
        '
        'lbl_ValTotal
        '
        Me.lbl_ValTotal.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_ValTotal, "lbl_ValTotal")
        Me.lbl_ValTotal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_ValTotal.ForeColor = System.Drawing.Color.Red
        Me.ErrorControls.SetIconAlignment(Me.lbl_ValTotal, CType(resources.GetObject("lbl_ValTotal.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lbl_ValTotal.Name = "lbl_ValTotal"
        '
        'lbl_TxtChange
        '
        Me.lbl_TxtChange.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_TxtChange, "lbl_TxtChange")
        Me.lbl_TxtChange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_TxtChange.ForeColor = System.Drawing.Color.Indigo
        Me.ErrorControls.SetIconAlignment(Me.lbl_TxtChange, CType(resources.GetObject("lbl_TxtChange.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lbl_TxtChange.Name = "lbl_TxtChange"
        '
        'lbl_ValChange
        '
        Me.lbl_ValChange.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_ValChange, "lbl_ValChange")
        Me.lbl_ValChange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_ValChange.ForeColor = System.Drawing.Color.Red
        Me.ErrorControls.SetIconAlignment(Me.lbl_ValChange, CType(resources.GetObject("lbl_ValChange.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.lbl_ValChange.Name = "lbl_ValChange"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label3, "Label3")
        Me.ErrorControls.SetIconAlignment(Me.Label3, CType(resources.GetObject("Label3.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label3.Name = "Label3"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label18, "Label18")
        Me.ErrorControls.SetIconAlignment(Me.Label18, CType(resources.GetObject("Label18.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label18.Name = "Label18"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label19, "Label19")
        Me.ErrorControls.SetIconAlignment(Me.Label19, CType(resources.GetObject("Label19.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Label19.Name = "Label19"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Lbl_ProductsNo)
        Me.GroupBox4.Controls.Add(Me.Lbl_Tax)
        Me.GroupBox4.Controls.Add(Me.Lbl_Discount)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Cb_PrintAfterSave)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.ErrorControls.SetIconAlignment(Me.GroupBox4, CType(resources.GetObject("GroupBox4.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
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
        'Frm_Purchase
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btn_Move)
        Me.Controls.Add(Me.GB_Items)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_Purchase"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Label19, 0)
        Me.Controls.SetChildIndex(Me.Label18, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.GB_Items, 0)
        Me.Controls.SetChildIndex(Me.btn_Move, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.Gb_Calc.ResumeLayout(False)
        Me.Gb_Calc.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GB_ShortCut.ResumeLayout(False)
        Me.GB_ShortCut.PerformLayout()
        Me.GB_Items.ResumeLayout(False)
        Me.GB_Items.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.ErrorControls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
