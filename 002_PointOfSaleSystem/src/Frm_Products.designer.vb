Partial Class Frm_Products
    Inherits PointOfSale_System.Frm_Design

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Products))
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TV_Data = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Txt_Discount = New System.Windows.Forms.TextBox()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Txt_StartBalance = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Txt_LimitsDemand = New System.Windows.Forms.TextBox()
        Me.Txt_WarnPeriods = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Cmb_TaxMode = New System.Windows.Forms.ComboBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Txt_SellPrice = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Txt_Price2 = New System.Windows.Forms.TextBox()
        Me.Txt_Price3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Txt_FirstCost = New System.Windows.Forms.TextBox()
        Me.Txt_FinalCost = New System.Windows.Forms.TextBox()
        Me.Txt_Cost = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Cmb_ProductType = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.gv_MultiStore = New PointOfSale_System.MyDataGridView()
        Me.Col_Delete = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Barcodeno = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Storeid = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col_AddQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Quantity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Firstcost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Lastcost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.Btn_ClearImage = New System.Windows.Forms.Button()
        Me.Pic_Items = New System.Windows.Forms.PictureBox()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Txt_AlternatName = New System.Windows.Forms.TextBox()
        Me.CB_OpAlternateName = New System.Windows.Forms.CheckBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Btn_addGroup = New System.Windows.Forms.Button()
        Me.Cmb_ScaleKey = New System.Windows.Forms.ComboBox()
        Me.lbl_ScaleKey = New System.Windows.Forms.Label()
        Me.CB_IsScale = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Cmb_ProductsGroup = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_Qty = New System.Windows.Forms.TextBox()
        Me.Btn_Barcode = New System.Windows.Forms.Button()
        Me.Btn_AddQty = New System.Windows.Forms.Button()
        Me.txt_AddQty = New System.Windows.Forms.TextBox()
        Me.Txt_ProductBarcode = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Dtp_EndDate = New System.Windows.Forms.DateTimePicker()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CB_IsActive = New System.Windows.Forms.CheckBox()
        Me.Txt_ProductNameAr = New System.Windows.Forms.TextBox()
        Me.Cmb_Tax = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Cmb_Units = New System.Windows.Forms.ComboBox()
        Me.Cmb_Supplier = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Txt_ProductNameEn = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lbl_ItemName = New System.Windows.Forms.Label()
        Me.lbl_Price = New System.Windows.Forms.Label()
        Me.lbl_Tell = New System.Windows.Forms.Label()
        Me.lbl_Code = New System.Windows.Forms.Label()
        Me.lbl_Company = New System.Windows.Forms.Label()
        Me.CB_Tel = New System.Windows.Forms.CheckBox()
        Me.CB_Code = New System.Windows.Forms.CheckBox()
        Me.CB_ItemName = New System.Windows.Forms.CheckBox()
        Me.txt_Code = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txt_ItemName = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txt_Tel = New System.Windows.Forms.TextBox()
        Me.txt_Company = New System.Windows.Forms.TextBox()
        Me.lbl_barcode = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New NumberBox()
        Me.CB_Price = New System.Windows.Forms.CheckBox()
        Me.CB_Barcode = New System.Windows.Forms.CheckBox()
        Me.CB_Company = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.RB_PrintRF = New System.Windows.Forms.RadioButton()
        Me.RB_PrintBarcode = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Btn_View = New System.Windows.Forms.Button()
        Me.Btn_PrintBarcodee = New System.Windows.Forms.Button()
        Me.Btn_Excel = New System.Windows.Forms.Button()
        Me.Btn_RelatedUnit = New System.Windows.Forms.Button()
        Me.Btn_ExportToExcel = New System.Windows.Forms.Button()
        Me.Btn_Store = New System.Windows.Forms.Button()
        Me.Btn_Scales = New System.Windows.Forms.Button()
        Me.Btn_AddFlavor = New System.Windows.Forms.Button()
        Me.Txt_FastSearch = New System.Windows.Forms.TextBox()
        Me.Lbl_SearchInfo = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Btn_Alternative = New System.Windows.Forms.Button()
        Me.Btn_Search = New System.Windows.Forms.Button()
        Me.Btn_Exp = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.gv_MultiStore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel15.SuspendLayout()
        CType(Me.Pic_Items, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        Me.lbl_Error.ForeColor = System.Drawing.Color.Navy
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TV_Data)
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        '
        'TV_Data
        '
        resources.ApplyResources(Me.TV_Data, "TV_Data")
        Me.TV_Data.ImageList = Me.ImageList1
        Me.TV_Data.Name = "TV_Data"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Add-item-icon.png")
        Me.ImageList1.Images.SetKeyName(1, "categories-512.png")
        Me.ImageList1.Images.SetKeyName(2, "computer-icons-business-contact-page-google-forms.jpg")
        Me.ImageList1.Images.SetKeyName(3, "bullet-icon-items-icon-lines-icon-list-icon-menu-icon-options-icon-points-icon-aqua-tur" &
        "quoise-blue-png-clipart.jpg")
        Me.ImageList1.Images.SetKeyName(4, "items-icon-29.jpg")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.GroupBox2)
        Me.GroupBox6.Controls.Add(Me.GroupBox1)
        Me.GroupBox6.Controls.Add(Me.GroupBox4)
        Me.GroupBox6.Controls.Add(Me.GroupBox9)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Panel16)
        Me.GroupBox2.Controls.Add(Me.Txt_Discount)
        Me.GroupBox2.Controls.Add(Me.Panel14)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Txt_StartBalance)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.Panel12)
        Me.GroupBox2.Controls.Add(Me.Panel11)
        Me.GroupBox2.Controls.Add(Me.Txt_LimitsDemand)
        Me.GroupBox2.Controls.Add(Me.Txt_WarnPeriods)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Panel16
        '
        resources.ApplyResources(Me.Panel16, "Panel16")
        Me.Panel16.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel16.Name = "Panel16"
        '
        'Txt_Discount
        '
        resources.ApplyResources(Me.Txt_Discount, "Txt_Discount")
        Me.Txt_Discount.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Discount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_Discount.Name = "Txt_Discount"
        '
        'Panel14
        '
        resources.ApplyResources(Me.Panel14, "Panel14")
        Me.Panel14.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel14.Name = "Panel14"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label23.ForeColor = System.Drawing.Color.Navy
        Me.Label23.Name = "Label23"
        '
        'Txt_StartBalance
        '
        resources.ApplyResources(Me.Txt_StartBalance, "Txt_StartBalance")
        Me.Txt_StartBalance.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_StartBalance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_StartBalance.Name = "Txt_StartBalance"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label22.ForeColor = System.Drawing.Color.Navy
        Me.Label22.Name = "Label22"
        '
        'Panel12
        '
        resources.ApplyResources(Me.Panel12, "Panel12")
        Me.Panel12.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel12.Name = "Panel12"
        '
        'Panel11
        '
        resources.ApplyResources(Me.Panel11, "Panel11")
        Me.Panel11.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel11.Name = "Panel11"
        '
        'Txt_LimitsDemand
        '
        resources.ApplyResources(Me.Txt_LimitsDemand, "Txt_LimitsDemand")
        Me.Txt_LimitsDemand.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_LimitsDemand.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_LimitsDemand.Name = "Txt_LimitsDemand"
        '
        'Txt_WarnPeriods
        '
        resources.ApplyResources(Me.Txt_WarnPeriods, "Txt_WarnPeriods")
        Me.Txt_WarnPeriods.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_WarnPeriods.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_WarnPeriods.Name = "Txt_WarnPeriods"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Name = "Label8"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.Cmb_TaxMode)
        Me.GroupBox1.Controls.Add(Me.Panel10)
        Me.GroupBox1.Controls.Add(Me.Panel9)
        Me.GroupBox1.Controls.Add(Me.Panel8)
        Me.GroupBox1.Controls.Add(Me.Txt_SellPrice)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Txt_Price2)
        Me.GroupBox1.Controls.Add(Me.Txt_Price3)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Name = "Label25"
        '
        'Cmb_TaxMode
        '
        resources.ApplyResources(Me.Cmb_TaxMode, "Cmb_TaxMode")
        Me.Cmb_TaxMode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_TaxMode.FormattingEnabled = True
        Me.Cmb_TaxMode.Items.AddRange(New Object() {resources.GetString("Cmb_TaxMode.Items"), resources.GetString("Cmb_TaxMode.Items1"), resources.GetString("Cmb_TaxMode.Items2")})
        Me.Cmb_TaxMode.Name = "Cmb_TaxMode"
        '
        'Panel10
        '
        resources.ApplyResources(Me.Panel10, "Panel10")
        Me.Panel10.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel10.Name = "Panel10"
        '
        'Panel9
        '
        resources.ApplyResources(Me.Panel9, "Panel9")
        Me.Panel9.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel9.Name = "Panel9"
        '
        'Panel8
        '
        resources.ApplyResources(Me.Panel8, "Panel8")
        Me.Panel8.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel8.Name = "Panel8"
        '
        'Txt_SellPrice
        '
        resources.ApplyResources(Me.Txt_SellPrice, "Txt_SellPrice")
        Me.Txt_SellPrice.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_SellPrice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_SellPrice.Name = "Txt_SellPrice"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Name = "Label2"
        '
        'Txt_Price2
        '
        resources.ApplyResources(Me.Txt_Price2, "Txt_Price2")
        Me.Txt_Price2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Price2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_Price2.Name = "Txt_Price2"
        '
        'Txt_Price3
        '
        resources.ApplyResources(Me.Txt_Price3, "Txt_Price3")
        Me.Txt_Price3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Price3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_Price3.Name = "Txt_Price3"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Name = "Label4"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.Panel7)
        Me.GroupBox4.Controls.Add(Me.Panel6)
        Me.GroupBox4.Controls.Add(Me.Panel2)
        Me.GroupBox4.Controls.Add(Me.Txt_FirstCost)
        Me.GroupBox4.Controls.Add(Me.Txt_FinalCost)
        Me.GroupBox4.Controls.Add(Me.Txt_Cost)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Panel7
        '
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel7.Name = "Panel7"
        '
        'Panel6
        '
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel6.Name = "Panel6"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Name = "Panel2"
        '
        'Txt_FirstCost
        '
        resources.ApplyResources(Me.Txt_FirstCost, "Txt_FirstCost")
        Me.Txt_FirstCost.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_FirstCost.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_FirstCost.Name = "Txt_FirstCost"
        '
        'Txt_FinalCost
        '
        resources.ApplyResources(Me.Txt_FinalCost, "Txt_FinalCost")
        Me.Txt_FinalCost.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_FinalCost.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_FinalCost.Name = "Txt_FinalCost"
        '
        'Txt_Cost
        '
        resources.ApplyResources(Me.Txt_Cost, "Txt_Cost")
        Me.Txt_Cost.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Cost.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_Cost.Name = "Txt_Cost"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Name = "Label11"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Add, Me.ToolStripLabel1, Me.Btn_Edit, Me.ToolStripLabel2, Me.Btn_Delete, Me.ToolStripLabel3, Me.Btn_Refresh})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'Btn_Add
        '
        resources.ApplyResources(Me.Btn_Add, "Btn_Add")
        Me.Btn_Add.Image = My.Resources.Resources.add
        Me.Btn_Add.Name = "Btn_Add"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        '
        'Btn_Edit
        '
        resources.ApplyResources(Me.Btn_Edit, "Btn_Edit")
        Me.Btn_Edit.Image = My.Resources.Resources.edit
        Me.Btn_Edit.Name = "Btn_Edit"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        resources.ApplyResources(Me.ToolStripLabel2, "ToolStripLabel2")
        '
        'Btn_Delete
        '
        resources.ApplyResources(Me.Btn_Delete, "Btn_Delete")
        Me.Btn_Delete.Image = My.Resources.Resources.delete
        Me.Btn_Delete.Name = "Btn_Delete"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        resources.ApplyResources(Me.ToolStripLabel3, "ToolStripLabel3")
        '
        'Btn_Refresh
        '
        resources.ApplyResources(Me.Btn_Refresh, "Btn_Refresh")
        Me.Btn_Refresh.Image = My.Resources.Resources.refresh
        Me.Btn_Refresh.Name = "Btn_Refresh"
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox7.Controls.Add(Me.GroupBox3)
        Me.GroupBox7.Controls.Add(Me.Panel15)
        Me.GroupBox7.Controls.Add(Me.ProgressBar2)
        Me.GroupBox7.Controls.Add(Me.Panel13)
        Me.GroupBox7.Controls.Add(Me.Txt_AlternatName)
        Me.GroupBox7.Controls.Add(Me.CB_OpAlternateName)
        Me.GroupBox7.Controls.Add(Me.Panel5)
        Me.GroupBox7.Controls.Add(Me.Panel4)
        Me.GroupBox7.Controls.Add(Me.Panel3)
        Me.GroupBox7.Controls.Add(Me.Panel1)
        Me.GroupBox7.Controls.Add(Me.Btn_addGroup)
        Me.GroupBox7.Controls.Add(Me.Cmb_ScaleKey)
        Me.GroupBox7.Controls.Add(Me.lbl_ScaleKey)
        Me.GroupBox7.Controls.Add(Me.CB_IsScale)
        Me.GroupBox7.Controls.Add(Me.Label14)
        Me.GroupBox7.Controls.Add(Me.Cmb_ProductsGroup)
        Me.GroupBox7.Controls.Add(Me.Label6)
        Me.GroupBox7.Controls.Add(Me.txt_Qty)
        Me.GroupBox7.Controls.Add(Me.Btn_Barcode)
        Me.GroupBox7.Controls.Add(Me.Btn_AddQty)
        Me.GroupBox7.Controls.Add(Me.txt_AddQty)
        Me.GroupBox7.Controls.Add(Me.Txt_ProductBarcode)
        Me.GroupBox7.Controls.Add(Me.Label17)
        Me.GroupBox7.Controls.Add(Me.Label16)
        Me.GroupBox7.Controls.Add(Me.Label1)
        Me.GroupBox7.Controls.Add(Me.Dtp_EndDate)
        Me.GroupBox7.Controls.Add(Me.Label13)
        Me.GroupBox7.Controls.Add(Me.CB_IsActive)
        Me.GroupBox7.Controls.Add(Me.Txt_ProductNameAr)
        Me.GroupBox7.Controls.Add(Me.Cmb_Tax)
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.Controls.Add(Me.Cmb_Units)
        Me.GroupBox7.Controls.Add(Me.Cmb_Supplier)
        Me.GroupBox7.Controls.Add(Me.Label9)
        Me.GroupBox7.Controls.Add(Me.Txt_ProductNameEn)
        Me.GroupBox7.Controls.Add(Me.Label15)
        Me.GroupBox7.Controls.Add(Me.Cmb_ProductType)
        Me.GroupBox7.Controls.Add(Me.Label24)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Cmb_ProductType
        '
        resources.ApplyResources(Me.Cmb_ProductType, "Cmb_ProductType")
        Me.Cmb_ProductType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_ProductType.FormattingEnabled = True
        Me.Cmb_ProductType.Items.AddRange(New Object() {resources.GetString("Cmb_ProductType.Items"), resources.GetString("Cmb_ProductType.Items1"), resources.GetString("Cmb_ProductType.Items2")})
        Me.Cmb_ProductType.Name = "Cmb_ProductType"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Name = "Label24"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.GroupBox3.Controls.Add(Me.gv_MultiStore)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.BackColor = System.Drawing.Color.Indigo
        Me.Button4.BackgroundImage = My.Resources.Resources.closetest
        Me.Button4.ForeColor = System.Drawing.Color.White
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'gv_MultiStore
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 9.0!)
        Me.gv_MultiStore.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_MultiStore.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_MultiStore.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_MultiStore.BackgroundColor = System.Drawing.Color.White
        Me.gv_MultiStore.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_MultiStore.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_MultiStore.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_MultiStore.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_MultiStore.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_MultiStore.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Delete, Me.Col_ID, Me.Col_Barcodeno, Me.Col_Storeid, Me.Col_AddQty, Me.Col_Quantity, Me.Col_Firstcost, Me.Col_Lastcost, Me.Col_Cost})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_MultiStore.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.gv_MultiStore, "gv_MultiStore")
        Me.gv_MultiStore.EnableHeadersVisualStyles = False
        Me.gv_MultiStore.Name = "gv_MultiStore"
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.gv_MultiStore.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_MultiStore.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_MultiStore.RowTemplate.Height = 30
        Me.gv_MultiStore.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        '
        'Col_Delete
        '
        Me.Col_Delete.DataPropertyName = "Delete"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_Delete.DefaultCellStyle = DataGridViewCellStyle5
        Me.Col_Delete.FillWeight = 20.62631!
        resources.ApplyResources(Me.Col_Delete, "Col_Delete")
        Me.Col_Delete.Image = My.Resources.Resources.Close
        Me.Col_Delete.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.Col_Delete.Name = "Col_Delete"
        Me.Col_Delete.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        '
        'Col_Barcodeno
        '
        Me.Col_Barcodeno.DataPropertyName = "Barcodeno"
        resources.ApplyResources(Me.Col_Barcodeno, "Col_Barcodeno")
        Me.Col_Barcodeno.Name = "Col_Barcodeno"
        '
        'Col_Storeid
        '
        Me.Col_Storeid.DataPropertyName = "Storeid"
        Me.Col_Storeid.FillWeight = 180.6549!
        resources.ApplyResources(Me.Col_Storeid, "Col_Storeid")
        Me.Col_Storeid.Name = "Col_Storeid"
        Me.Col_Storeid.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_Storeid.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_AddQty
        '
        Me.Col_AddQty.DataPropertyName = "AddQty"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_AddQty.DefaultCellStyle = DataGridViewCellStyle6
        Me.Col_AddQty.FillWeight = 80.06503!
        resources.ApplyResources(Me.Col_AddQty, "Col_AddQty")
        Me.Col_AddQty.Name = "Col_AddQty"
        '
        'Col_Quantity
        '
        Me.Col_Quantity.DataPropertyName = "Quantity"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_Quantity.DefaultCellStyle = DataGridViewCellStyle7
        Me.Col_Quantity.FillWeight = 97.76312!
        resources.ApplyResources(Me.Col_Quantity, "Col_Quantity")
        Me.Col_Quantity.Name = "Col_Quantity"
        '
        'Col_Firstcost
        '
        Me.Col_Firstcost.DataPropertyName = "Firstcost"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_Firstcost.DefaultCellStyle = DataGridViewCellStyle8
        Me.Col_Firstcost.FillWeight = 75.95979!
        resources.ApplyResources(Me.Col_Firstcost, "Col_Firstcost")
        Me.Col_Firstcost.Name = "Col_Firstcost"
        '
        'Col_Lastcost
        '
        Me.Col_Lastcost.DataPropertyName = "Lastcost"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_Lastcost.DefaultCellStyle = DataGridViewCellStyle9
        Me.Col_Lastcost.FillWeight = 59.6903!
        resources.ApplyResources(Me.Col_Lastcost, "Col_Lastcost")
        Me.Col_Lastcost.Name = "Col_Lastcost"
        '
        'Col_Cost
        '
        Me.Col_Cost.DataPropertyName = "Cost"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_Cost.DefaultCellStyle = DataGridViewCellStyle10
        Me.Col_Cost.FillWeight = 75.24079!
        resources.ApplyResources(Me.Col_Cost, "Col_Cost")
        Me.Col_Cost.Name = "Col_Cost"
        '
        'Panel15
        '
        resources.ApplyResources(Me.Panel15, "Panel15")
        Me.Panel15.Controls.Add(Me.Btn_ClearImage)
        Me.Panel15.Controls.Add(Me.Pic_Items)
        Me.Panel15.Name = "Panel15"
        '
        'Btn_ClearImage
        '
        Me.Btn_ClearImage.BackColor = System.Drawing.Color.Indigo
        Me.Btn_ClearImage.BackgroundImage = My.Resources.Resources.Close
        resources.ApplyResources(Me.Btn_ClearImage, "Btn_ClearImage")
        Me.Btn_ClearImage.ForeColor = System.Drawing.Color.White
        Me.Btn_ClearImage.Name = "Btn_ClearImage"
        Me.Btn_ClearImage.UseVisualStyleBackColor = False
        '
        'Pic_Items
        '
        Me.Pic_Items.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Pic_Items, "Pic_Items")
        Me.Pic_Items.Name = "Pic_Items"
        Me.Pic_Items.TabStop = False
        '
        'ProgressBar2
        '
        resources.ApplyResources(Me.ProgressBar2, "ProgressBar2")
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Step = 15
        '
        'Panel13
        '
        resources.ApplyResources(Me.Panel13, "Panel13")
        Me.Panel13.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel13.Name = "Panel13"
        '
        'Txt_AlternatName
        '
        resources.ApplyResources(Me.Txt_AlternatName, "Txt_AlternatName")
        Me.Txt_AlternatName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_AlternatName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_AlternatName.Name = "Txt_AlternatName"
        '
        'CB_OpAlternateName
        '
        resources.ApplyResources(Me.CB_OpAlternateName, "CB_OpAlternateName")
        Me.CB_OpAlternateName.Name = "CB_OpAlternateName"
        Me.CB_OpAlternateName.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel5.Name = "Panel5"
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel4.Name = "Panel4"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel3.Name = "Panel3"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Name = "Panel1"
        '
        'Btn_addGroup
        '
        resources.ApplyResources(Me.Btn_addGroup, "Btn_addGroup")
        Me.Btn_addGroup.Image = My.Resources.Resources.addbutton
        Me.Btn_addGroup.Name = "Btn_addGroup"
        Me.Btn_addGroup.UseVisualStyleBackColor = True
        '
        'Cmb_ScaleKey
        '
        resources.ApplyResources(Me.Cmb_ScaleKey, "Cmb_ScaleKey")
        Me.Cmb_ScaleKey.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_ScaleKey.FormattingEnabled = True
        Me.Cmb_ScaleKey.Items.AddRange(New Object() {resources.GetString("Cmb_ScaleKey.Items"), resources.GetString("Cmb_ScaleKey.Items1"), resources.GetString("Cmb_ScaleKey.Items2"), resources.GetString("Cmb_ScaleKey.Items3"), resources.GetString("Cmb_ScaleKey.Items4")})
        Me.Cmb_ScaleKey.Name = "Cmb_ScaleKey"
        '
        'lbl_ScaleKey
        '
        resources.ApplyResources(Me.lbl_ScaleKey, "lbl_ScaleKey")
        Me.lbl_ScaleKey.BackColor = System.Drawing.Color.Transparent
        Me.lbl_ScaleKey.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_ScaleKey.ForeColor = System.Drawing.Color.Navy
        Me.lbl_ScaleKey.Name = "lbl_ScaleKey"
        '
        'CB_IsScale
        '
        resources.ApplyResources(Me.CB_IsScale, "CB_IsScale")
        Me.CB_IsScale.Name = "CB_IsScale"
        Me.CB_IsScale.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Name = "Label14"
        '
        'Cmb_ProductsGroup
        '
        resources.ApplyResources(Me.Cmb_ProductsGroup, "Cmb_ProductsGroup")
        Me.Cmb_ProductsGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_ProductsGroup.FormattingEnabled = True
        Me.Cmb_ProductsGroup.Name = "Cmb_ProductsGroup"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Name = "Label6"
        '
        'txt_Qty
        '
        resources.ApplyResources(Me.txt_Qty, "txt_Qty")
        Me.txt_Qty.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_Qty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_Qty.Name = "txt_Qty"
        '
        'Btn_Barcode
        '
        resources.ApplyResources(Me.Btn_Barcode, "Btn_Barcode")
        Me.Btn_Barcode.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Barcode.ForeColor = System.Drawing.Color.White
        Me.Btn_Barcode.Name = "Btn_Barcode"
        Me.Btn_Barcode.UseVisualStyleBackColor = False
        '
        'Btn_AddQty
        '
        resources.ApplyResources(Me.Btn_AddQty, "Btn_AddQty")
        Me.Btn_AddQty.BackColor = System.Drawing.Color.Indigo
        Me.Btn_AddQty.ForeColor = System.Drawing.Color.White
        Me.Btn_AddQty.Name = "Btn_AddQty"
        Me.Btn_AddQty.UseVisualStyleBackColor = False
        '
        'txt_AddQty
        '
        resources.ApplyResources(Me.txt_AddQty, "txt_AddQty")
        Me.txt_AddQty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_AddQty.Name = "txt_AddQty"
        '
        'Txt_ProductBarcode
        '
        resources.ApplyResources(Me.Txt_ProductBarcode, "Txt_ProductBarcode")
        Me.Txt_ProductBarcode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ProductBarcode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_ProductBarcode.Name = "Txt_ProductBarcode"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Name = "Label17"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Name = "Label16"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'Dtp_EndDate
        '
        resources.ApplyResources(Me.Dtp_EndDate, "Dtp_EndDate")
        Me.Dtp_EndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_EndDate.Name = "Dtp_EndDate"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Name = "Label13"
        '
        'CB_IsActive
        '
        resources.ApplyResources(Me.CB_IsActive, "CB_IsActive")
        Me.CB_IsActive.Checked = True
        Me.CB_IsActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_IsActive.Name = "CB_IsActive"
        Me.CB_IsActive.UseVisualStyleBackColor = True
        '
        'Txt_ProductNameAr
        '
        resources.ApplyResources(Me.Txt_ProductNameAr, "Txt_ProductNameAr")
        Me.Txt_ProductNameAr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ProductNameAr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_ProductNameAr.Name = "Txt_ProductNameAr"
        '
        'Cmb_Tax
        '
        resources.ApplyResources(Me.Cmb_Tax, "Cmb_Tax")
        Me.Cmb_Tax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Tax.FormattingEnabled = True
        Me.Cmb_Tax.Name = "Cmb_Tax"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Name = "Label12"
        '
        'Cmb_Units
        '
        resources.ApplyResources(Me.Cmb_Units, "Cmb_Units")
        Me.Cmb_Units.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Units.FormattingEnabled = True
        Me.Cmb_Units.Name = "Cmb_Units"
        '
        'Cmb_Supplier
        '
        resources.ApplyResources(Me.Cmb_Supplier, "Cmb_Supplier")
        Me.Cmb_Supplier.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Supplier.FormattingEnabled = True
        Me.Cmb_Supplier.Name = "Cmb_Supplier"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Name = "Label9"
        '
        'Txt_ProductNameEn
        '
        resources.ApplyResources(Me.Txt_ProductNameEn, "Txt_ProductNameEn")
        Me.Txt_ProductNameEn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ProductNameEn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_ProductNameEn.Name = "Txt_ProductNameEn"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Name = "Label15"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lbl_ItemName)
        Me.TabPage2.Controls.Add(Me.lbl_Price)
        Me.TabPage2.Controls.Add(Me.lbl_Tell)
        Me.TabPage2.Controls.Add(Me.lbl_Code)
        Me.TabPage2.Controls.Add(Me.lbl_Company)
        Me.TabPage2.Controls.Add(Me.CB_Tel)
        Me.TabPage2.Controls.Add(Me.CB_Code)
        Me.TabPage2.Controls.Add(Me.CB_ItemName)
        Me.TabPage2.Controls.Add(Me.txt_Code)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.txt_ItemName)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.txt_Tel)
        Me.TabPage2.Controls.Add(Me.txt_Company)
        Me.TabPage2.Controls.Add(Me.lbl_barcode)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.NumericUpDown1)
        Me.TabPage2.Controls.Add(Me.CB_Price)
        Me.TabPage2.Controls.Add(Me.CB_Barcode)
        Me.TabPage2.Controls.Add(Me.CB_Company)
        Me.TabPage2.Controls.Add(Me.PictureBox1)
        Me.TabPage2.Controls.Add(Me.ProgressBar1)
        Me.TabPage2.Controls.Add(Me.RB_PrintRF)
        Me.TabPage2.Controls.Add(Me.RB_PrintBarcode)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.Btn_View)
        Me.TabPage2.Controls.Add(Me.Btn_PrintBarcodee)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lbl_ItemName
        '
        resources.ApplyResources(Me.lbl_ItemName, "lbl_ItemName")
        Me.lbl_ItemName.BackColor = System.Drawing.Color.Transparent
        Me.lbl_ItemName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_ItemName.ForeColor = System.Drawing.Color.Navy
        Me.lbl_ItemName.Name = "lbl_ItemName"
        '
        'lbl_Price
        '
        resources.ApplyResources(Me.lbl_Price, "lbl_Price")
        Me.lbl_Price.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Price.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_Price.ForeColor = System.Drawing.Color.Navy
        Me.lbl_Price.Name = "lbl_Price"
        '
        'lbl_Tell
        '
        resources.ApplyResources(Me.lbl_Tell, "lbl_Tell")
        Me.lbl_Tell.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Tell.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_Tell.ForeColor = System.Drawing.Color.Navy
        Me.lbl_Tell.Name = "lbl_Tell"
        '
        'lbl_Code
        '
        resources.ApplyResources(Me.lbl_Code, "lbl_Code")
        Me.lbl_Code.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Code.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_Code.ForeColor = System.Drawing.Color.Navy
        Me.lbl_Code.Name = "lbl_Code"
        '
        'lbl_Company
        '
        resources.ApplyResources(Me.lbl_Company, "lbl_Company")
        Me.lbl_Company.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Company.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_Company.ForeColor = System.Drawing.Color.Navy
        Me.lbl_Company.Name = "lbl_Company"
        '
        'CB_Tel
        '
        resources.ApplyResources(Me.CB_Tel, "CB_Tel")
        Me.CB_Tel.ForeColor = System.Drawing.Color.Navy
        Me.CB_Tel.Name = "CB_Tel"
        Me.CB_Tel.UseVisualStyleBackColor = True
        '
        'CB_Code
        '
        resources.ApplyResources(Me.CB_Code, "CB_Code")
        Me.CB_Code.ForeColor = System.Drawing.Color.Navy
        Me.CB_Code.Name = "CB_Code"
        Me.CB_Code.UseVisualStyleBackColor = True
        '
        'CB_ItemName
        '
        resources.ApplyResources(Me.CB_ItemName, "CB_ItemName")
        Me.CB_ItemName.ForeColor = System.Drawing.Color.Navy
        Me.CB_ItemName.Name = "CB_ItemName"
        Me.CB_ItemName.UseVisualStyleBackColor = True
        '
        'txt_Code
        '
        resources.ApplyResources(Me.txt_Code, "txt_Code")
        Me.txt_Code.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_Code.Name = "txt_Code"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label20.ForeColor = System.Drawing.Color.Navy
        Me.Label20.Name = "Label20"
        '
        'txt_ItemName
        '
        resources.ApplyResources(Me.txt_ItemName, "txt_ItemName")
        Me.txt_ItemName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_ItemName.Name = "txt_ItemName"
        Me.txt_ItemName.ReadOnly = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Name = "Label19"
        '
        'txt_Tel
        '
        resources.ApplyResources(Me.txt_Tel, "txt_Tel")
        Me.txt_Tel.ForeColor = System.Drawing.Color.Navy
        Me.txt_Tel.Name = "txt_Tel"
        '
        'txt_Company
        '
        resources.ApplyResources(Me.txt_Company, "txt_Company")
        Me.txt_Company.ForeColor = System.Drawing.Color.Navy
        Me.txt_Company.Name = "txt_Company"
        '
        'lbl_barcode
        '
        resources.ApplyResources(Me.lbl_barcode, "lbl_barcode")
        Me.lbl_barcode.BackColor = System.Drawing.Color.Transparent
        Me.lbl_barcode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_barcode.ForeColor = System.Drawing.Color.Navy
        Me.lbl_barcode.Name = "lbl_barcode"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Name = "Label18"
        '
        'NumericUpDown1
        '
        resources.ApplyResources(Me.NumericUpDown1, "NumericUpDown1")
        Me.NumericUpDown1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CB_Price
        '
        resources.ApplyResources(Me.CB_Price, "CB_Price")
        Me.CB_Price.ForeColor = System.Drawing.Color.Navy
        Me.CB_Price.Name = "CB_Price"
        Me.CB_Price.UseVisualStyleBackColor = True
        '
        'CB_Barcode
        '
        resources.ApplyResources(Me.CB_Barcode, "CB_Barcode")
        Me.CB_Barcode.ForeColor = System.Drawing.Color.Navy
        Me.CB_Barcode.Name = "CB_Barcode"
        Me.CB_Barcode.UseVisualStyleBackColor = True
        '
        'CB_Company
        '
        resources.ApplyResources(Me.CB_Company, "CB_Company")
        Me.CB_Company.ForeColor = System.Drawing.Color.Navy
        Me.CB_Company.Name = "CB_Company"
        Me.CB_Company.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'RB_PrintRF
        '
        resources.ApplyResources(Me.RB_PrintRF, "RB_PrintRF")
        Me.RB_PrintRF.ForeColor = System.Drawing.Color.Navy
        Me.RB_PrintRF.Name = "RB_PrintRF"
        Me.RB_PrintRF.UseVisualStyleBackColor = True
        '
        'RB_PrintBarcode
        '
        resources.ApplyResources(Me.RB_PrintBarcode, "RB_PrintBarcode")
        Me.RB_PrintBarcode.Checked = True
        Me.RB_PrintBarcode.ForeColor = System.Drawing.Color.Navy
        Me.RB_PrintBarcode.Name = "RB_PrintBarcode"
        Me.RB_PrintBarcode.TabStop = True
        Me.RB_PrintBarcode.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackColor = System.Drawing.Color.Indigo
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Btn_View
        '
        resources.ApplyResources(Me.Btn_View, "Btn_View")
        Me.Btn_View.BackColor = System.Drawing.Color.Indigo
        Me.Btn_View.ForeColor = System.Drawing.Color.White
        Me.Btn_View.Name = "Btn_View"
        Me.Btn_View.UseVisualStyleBackColor = False
        '
        'Btn_PrintBarcodee
        '
        resources.ApplyResources(Me.Btn_PrintBarcodee, "Btn_PrintBarcodee")
        Me.Btn_PrintBarcodee.BackColor = System.Drawing.Color.Indigo
        Me.Btn_PrintBarcodee.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Btn_PrintBarcodee.Name = "Btn_PrintBarcodee"
        Me.Btn_PrintBarcodee.UseVisualStyleBackColor = False
        '
        'Btn_Excel
        '
        resources.ApplyResources(Me.Btn_Excel, "Btn_Excel")
        Me.Btn_Excel.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Excel.ForeColor = System.Drawing.Color.White
        Me.Btn_Excel.Name = "Btn_Excel"
        Me.Btn_Excel.UseVisualStyleBackColor = False
        '
        'Btn_RelatedUnit
        '
        resources.ApplyResources(Me.Btn_RelatedUnit, "Btn_RelatedUnit")
        Me.Btn_RelatedUnit.BackColor = System.Drawing.Color.Indigo
        Me.Btn_RelatedUnit.ForeColor = System.Drawing.Color.White
        Me.Btn_RelatedUnit.Name = "Btn_RelatedUnit"
        Me.Btn_RelatedUnit.UseVisualStyleBackColor = False
        '
        'Btn_ExportToExcel
        '
        resources.ApplyResources(Me.Btn_ExportToExcel, "Btn_ExportToExcel")
        Me.Btn_ExportToExcel.BackColor = System.Drawing.Color.Indigo
        Me.Btn_ExportToExcel.ForeColor = System.Drawing.Color.White
        Me.Btn_ExportToExcel.Name = "Btn_ExportToExcel"
        Me.Btn_ExportToExcel.UseVisualStyleBackColor = False
        '
        'Btn_Store
        '
        resources.ApplyResources(Me.Btn_Store, "Btn_Store")
        Me.Btn_Store.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Store.ForeColor = System.Drawing.Color.White
        Me.Btn_Store.Name = "Btn_Store"
        Me.Btn_Store.UseVisualStyleBackColor = False
        '
        'Btn_Scales
        '
        resources.ApplyResources(Me.Btn_Scales, "Btn_Scales")
        Me.Btn_Scales.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Scales.ForeColor = System.Drawing.Color.White
        Me.Btn_Scales.Name = "Btn_Scales"
        Me.Btn_Scales.UseVisualStyleBackColor = False
        '
        'Btn_AddFlavor
        '
        resources.ApplyResources(Me.Btn_AddFlavor, "Btn_AddFlavor")
        Me.Btn_AddFlavor.BackColor = System.Drawing.Color.Indigo
        Me.Btn_AddFlavor.ForeColor = System.Drawing.Color.White
        Me.Btn_AddFlavor.Name = "Btn_AddFlavor"
        Me.Btn_AddFlavor.UseVisualStyleBackColor = False
        '
        'Txt_FastSearch
        '
        Me.Txt_FastSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt_FastSearch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        resources.ApplyResources(Me.Txt_FastSearch, "Txt_FastSearch")
        Me.Txt_FastSearch.Name = "Txt_FastSearch"
        '
        'Lbl_SearchInfo
        '
        Me.Lbl_SearchInfo.ForeColor = System.Drawing.Color.Green
        resources.ApplyResources(Me.Lbl_SearchInfo, "Lbl_SearchInfo")
        Me.Lbl_SearchInfo.Name = "Lbl_SearchInfo"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.DataPropertyName = "Delete"
        Me.DataGridViewImageColumn1.FillWeight = 94.21321!
        resources.ApplyResources(Me.DataGridViewImageColumn1, "DataGridViewImageColumn1")
        Me.DataGridViewImageColumn1.Image = My.Resources.Resources.Close
        Me.DataGridViewImageColumn1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewImageColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Btn_Alternative)
        Me.GroupBox8.Controls.Add(Me.Btn_Search)
        Me.GroupBox8.Controls.Add(Me.Btn_Exp)
        Me.GroupBox8.Controls.Add(Me.Btn_Excel)
        Me.GroupBox8.Controls.Add(Me.Btn_RelatedUnit)
        Me.GroupBox8.Controls.Add(Me.Btn_Store)
        Me.GroupBox8.Controls.Add(Me.Btn_AddFlavor)
        Me.GroupBox8.Controls.Add(Me.Btn_ExportToExcel)
        Me.GroupBox8.Controls.Add(Me.Btn_Scales)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'Btn_Alternative
        '
        resources.ApplyResources(Me.Btn_Alternative, "Btn_Alternative")
        Me.Btn_Alternative.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Alternative.ForeColor = System.Drawing.Color.White
        Me.Btn_Alternative.Name = "Btn_Alternative"
        Me.Btn_Alternative.UseVisualStyleBackColor = False
        '
        'Btn_Search
        '
        Me.Btn_Search.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Search, "Btn_Search")
        Me.Btn_Search.ForeColor = System.Drawing.Color.White
        Me.Btn_Search.Name = "Btn_Search"
        Me.Btn_Search.UseVisualStyleBackColor = False
        '
        'Btn_Exp
        '
        Me.Btn_Exp.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Exp, "Btn_Exp")
        Me.Btn_Exp.ForeColor = System.Drawing.Color.White
        Me.Btn_Exp.Name = "Btn_Exp"
        Me.Btn_Exp.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.ForeColor = System.Drawing.SystemColors.Window
        Me.Label21.Name = "Label21"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button2)
        Me.GroupBox5.Controls.Add(Me.Label21)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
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
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'Frm_Products
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.Lbl_SearchInfo)
        Me.Controls.Add(Me.Txt_FastSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_Products"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.Txt_FastSearch, 0)
        Me.Controls.SetChildIndex(Me.Lbl_SearchInfo, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox5, 0)
        Me.Controls.SetChildIndex(Me.GroupBox8, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.gv_MultiStore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel15.ResumeLayout(False)
        CType(Me.Pic_Items, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
