<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_AddProducts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_AddProducts))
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
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txt_AddCost = New System.Windows.Forms.TextBox()
        Me.Pic_Items = New System.Windows.Forms.PictureBox()
        Me.Cmb_Supplier = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Dtp_EndDate = New System.Windows.Forms.DateTimePicker()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Cmb_ScaleKey = New System.Windows.Forms.ComboBox()
        Me.lbl_ScaleKey = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.Txt_SellPrice = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Btn_addGroup = New System.Windows.Forms.Button()
        Me.CB_IsScale = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Cmb_ProductsGroup = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_Qty = New System.Windows.Forms.TextBox()
        Me.Btn_AddQty = New System.Windows.Forms.Button()
        Me.txt_AddQty = New System.Windows.Forms.TextBox()
        Me.Txt_ProductBarcode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CB_IsActive = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Txt_ProductNameAr = New System.Windows.Forms.TextBox()
        Me.Cmb_Tax = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Cmb_Units = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Txt_ProductNameEn = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Txt_Price2 = New System.Windows.Forms.TextBox()
        Me.Txt_Price3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Txt_Cost = New System.Windows.Forms.TextBox()
        Me.Txt_FirstCost = New System.Windows.Forms.TextBox()
        Me.Txt_FinalCost = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Txt_LimitsDemand = New System.Windows.Forms.TextBox()
        Me.Txt_WarnPeriods = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.Pic_Items, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.gv_MultiStore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        Me.lbl_Error.ForeColor = System.Drawing.Color.Navy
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
        'Timer1
        '
        '
        'miniToolStrip
        '
        Me.MiniToolStrip.BackColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.MiniToolStrip, "miniToolStrip")
        Me.MiniToolStrip.CanOverflow = False
        Me.MiniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MiniToolStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MiniToolStrip.Name = "miniToolStrip"
        '
        'Button2
        '
        Me.Button2.AutoEllipsis = True
        Me.Button2.BackColor = System.Drawing.Color.White
        Me.Button2.BackgroundImage = My.Resources.Resources.closetest
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.ForeColor = System.Drawing.SystemColors.Window
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.ForeColor = System.Drawing.SystemColors.Window
        Me.Label18.Name = "Label18"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.White
        Me.GroupBox7.Controls.Add(Me.Panel7)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox7.Controls.Add(Me.txt_AddCost)
        Me.GroupBox7.Controls.Add(Me.Pic_Items)
        Me.GroupBox7.Controls.Add(Me.Cmb_Supplier)
        Me.GroupBox7.Controls.Add(Me.Label15)
        Me.GroupBox7.Controls.Add(Me.Dtp_EndDate)
        Me.GroupBox7.Controls.Add(Me.Label13)
        Me.GroupBox7.Controls.Add(Me.Cmb_ScaleKey)
        Me.GroupBox7.Controls.Add(Me.lbl_ScaleKey)
        Me.GroupBox7.Controls.Add(Me.Panel6)
        Me.GroupBox7.Controls.Add(Me.Panel5)
        Me.GroupBox7.Controls.Add(Me.Panel4)
        Me.GroupBox7.Controls.Add(Me.Panel3)
        Me.GroupBox7.Controls.Add(Me.Panel1)
        Me.GroupBox7.Controls.Add(Me.Panel2)
        Me.GroupBox7.Controls.Add(Me.ToolStrip1)
        Me.GroupBox7.Controls.Add(Me.Txt_SellPrice)
        Me.GroupBox7.Controls.Add(Me.Label2)
        Me.GroupBox7.Controls.Add(Me.Btn_addGroup)
        Me.GroupBox7.Controls.Add(Me.CB_IsScale)
        Me.GroupBox7.Controls.Add(Me.Label14)
        Me.GroupBox7.Controls.Add(Me.Cmb_ProductsGroup)
        Me.GroupBox7.Controls.Add(Me.Label6)
        Me.GroupBox7.Controls.Add(Me.txt_Qty)
        Me.GroupBox7.Controls.Add(Me.Btn_AddQty)
        Me.GroupBox7.Controls.Add(Me.txt_AddQty)
        Me.GroupBox7.Controls.Add(Me.Txt_ProductBarcode)
        Me.GroupBox7.Controls.Add(Me.Label1)
        Me.GroupBox7.Controls.Add(Me.CB_IsActive)
        Me.GroupBox7.Controls.Add(Me.Label16)
        Me.GroupBox7.Controls.Add(Me.Txt_ProductNameAr)
        Me.GroupBox7.Controls.Add(Me.Cmb_Tax)
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.Controls.Add(Me.Cmb_Units)
        Me.GroupBox7.Controls.Add(Me.Label9)
        Me.GroupBox7.Controls.Add(Me.Txt_ProductNameEn)
        Me.GroupBox7.Controls.Add(Me.Label17)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Panel7
        '
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel7.Name = "Panel7"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Name = "Label19"
        '
        'txt_AddCost
        '
        resources.ApplyResources(Me.txt_AddCost, "txt_AddCost")
        Me.txt_AddCost.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_AddCost.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_AddCost.Name = "txt_AddCost"
        '
        'Pic_Items
        '
        Me.Pic_Items.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Pic_Items, "Pic_Items")
        Me.Pic_Items.Name = "Pic_Items"
        Me.Pic_Items.TabStop = False
        '
        'Cmb_Supplier
        '
        resources.ApplyResources(Me.Cmb_Supplier, "Cmb_Supplier")
        Me.Cmb_Supplier.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Supplier.FormattingEnabled = True
        Me.Cmb_Supplier.Name = "Cmb_Supplier"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Name = "Label15"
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
        'Panel6
        '
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel6.Name = "Panel6"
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
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Name = "Panel2"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Add, Me.ToolStripLabel1, Me.Btn_Refresh})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'Btn_Add
        '
        resources.ApplyResources(Me.Btn_Add, "Btn_Add")
        Me.Btn_Add.ForeColor = System.Drawing.Color.Black
        Me.Btn_Add.Image = My.Resources.Resources.add
        Me.Btn_Add.Name = "Btn_Add"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        '
        'Btn_Refresh
        '
        resources.ApplyResources(Me.Btn_Refresh, "Btn_Refresh")
        Me.Btn_Refresh.ForeColor = System.Drawing.Color.Black
        Me.Btn_Refresh.Image = My.Resources.Resources.refresh
        Me.Btn_Refresh.Name = "Btn_Refresh"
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
        'Btn_addGroup
        '
        resources.ApplyResources(Me.Btn_addGroup, "Btn_addGroup")
        Me.Btn_addGroup.Image = My.Resources.Resources.addbutton
        Me.Btn_addGroup.Name = "Btn_addGroup"
        Me.Btn_addGroup.UseVisualStyleBackColor = True
        '
        'CB_IsScale
        '
        resources.ApplyResources(Me.CB_IsScale, "CB_IsScale")
        Me.CB_IsScale.ForeColor = System.Drawing.Color.Black
        Me.CB_IsScale.Name = "CB_IsScale"
        Me.CB_IsScale.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label14.ForeColor = System.Drawing.Color.Black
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
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Name = "Label6"
        '
        'txt_Qty
        '
        resources.ApplyResources(Me.txt_Qty, "txt_Qty")
        Me.txt_Qty.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_Qty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_Qty.Name = "txt_Qty"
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
        Me.txt_AddQty.BorderStyle = System.Windows.Forms.BorderStyle.None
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
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'CB_IsActive
        '
        resources.ApplyResources(Me.CB_IsActive, "CB_IsActive")
        Me.CB_IsActive.Checked = True
        Me.CB_IsActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_IsActive.ForeColor = System.Drawing.Color.Black
        Me.CB_IsActive.Name = "CB_IsActive"
        Me.CB_IsActive.Tag = "1"
        Me.CB_IsActive.UseVisualStyleBackColor = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Name = "Label16"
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
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Name = "Label12"
        '
        'Cmb_Units
        '
        resources.ApplyResources(Me.Cmb_Units, "Cmb_Units")
        Me.Cmb_Units.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Units.FormattingEnabled = True
        Me.Cmb_Units.Name = "Cmb_Units"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Name = "Label9"
        '
        'Txt_ProductNameEn
        '
        resources.ApplyResources(Me.Txt_ProductNameEn, "Txt_ProductNameEn")
        Me.Txt_ProductNameEn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ProductNameEn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_ProductNameEn.Name = "Txt_ProductNameEn"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Name = "Label17"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.GroupBox1)
        Me.GroupBox6.Controls.Add(Me.GroupBox4)
        Me.GroupBox6.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Txt_Price2)
        Me.GroupBox1.Controls.Add(Me.Txt_Price3)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Txt_Price2
        '
        resources.ApplyResources(Me.Txt_Price2, "Txt_Price2")
        Me.Txt_Price2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_Price2.Name = "Txt_Price2"
        '
        'Txt_Price3
        '
        resources.ApplyResources(Me.Txt_Price3, "Txt_Price3")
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
        Me.GroupBox4.Controls.Add(Me.Txt_Cost)
        Me.GroupBox4.Controls.Add(Me.Txt_FirstCost)
        Me.GroupBox4.Controls.Add(Me.Txt_FinalCost)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Txt_Cost
        '
        resources.ApplyResources(Me.Txt_Cost, "Txt_Cost")
        Me.Txt_Cost.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_Cost.Name = "Txt_Cost"
        '
        'Txt_FirstCost
        '
        resources.ApplyResources(Me.Txt_FirstCost, "Txt_FirstCost")
        Me.Txt_FirstCost.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_FirstCost.Name = "Txt_FirstCost"
        '
        'Txt_FinalCost
        '
        resources.ApplyResources(Me.Txt_FinalCost, "Txt_FinalCost")
        Me.Txt_FinalCost.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_FinalCost.Name = "Txt_FinalCost"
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
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Txt_LimitsDemand)
        Me.GroupBox2.Controls.Add(Me.Txt_WarnPeriods)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Txt_LimitsDemand
        '
        resources.ApplyResources(Me.Txt_LimitsDemand, "Txt_LimitsDemand")
        Me.Txt_LimitsDemand.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_LimitsDemand.Name = "Txt_LimitsDemand"
        '
        'Txt_WarnPeriods
        '
        resources.ApplyResources(Me.Txt_WarnPeriods, "Txt_WarnPeriods")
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
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.gv_MultiStore)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'gv_MultiStore
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.gv_MultiStore.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_MultiStore.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_MultiStore.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_MultiStore.BackgroundColor = System.Drawing.Color.White
        Me.gv_MultiStore.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_MultiStore.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_MultiStore.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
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
        Me.Col_Storeid.FillWeight = 243.6549!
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
        Me.Col_AddQty.FillWeight = 67.06503!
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
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'Frm_AddProducts
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label18)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_AddProducts"
        Me.Controls.SetChildIndex(Me.Label18, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.Button2, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.Pic_Items, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.gv_MultiStore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents miniToolStrip As ToolStrip
    Public WithEvents Button2 As Button
    Friend WithEvents Label18 As Label
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Btn_Add As ToolStripButton
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents Btn_Refresh As ToolStripButton
    Friend WithEvents Txt_SellPrice As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Btn_addGroup As Button
    Friend WithEvents CB_IsScale As CheckBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Cmb_ProductsGroup As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txt_Qty As TextBox
    Friend WithEvents Btn_AddQty As Button
    Friend WithEvents txt_AddQty As TextBox
    Friend WithEvents Txt_ProductBarcode As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CB_IsActive As CheckBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Txt_ProductNameAr As TextBox
    Friend WithEvents Cmb_Tax As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Cmb_Units As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Txt_ProductNameEn As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Txt_Price2 As TextBox
    Friend WithEvents Txt_Price3 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Txt_FirstCost As TextBox
    Friend WithEvents Txt_FinalCost As TextBox
    Friend WithEvents Txt_Cost As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Txt_LimitsDemand As TextBox
    Friend WithEvents Txt_WarnPeriods As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents gv_MultiStore As MyDataGridView
    Friend WithEvents Col_Delete As DataGridViewImageColumn
    Friend WithEvents Col_ID As DataGridViewTextBoxColumn
    Friend WithEvents Col_Barcodeno As DataGridViewTextBoxColumn
    Friend WithEvents Col_Storeid As DataGridViewComboBoxColumn
    Friend WithEvents Col_AddQty As DataGridViewTextBoxColumn
    Friend WithEvents Col_Quantity As DataGridViewTextBoxColumn
    Friend WithEvents Col_Firstcost As DataGridViewTextBoxColumn
    Friend WithEvents Col_Lastcost As DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost As DataGridViewTextBoxColumn
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents Cmb_ScaleKey As ComboBox
    Friend WithEvents lbl_ScaleKey As Label
    Friend WithEvents Dtp_EndDate As DateTimePicker
    Friend WithEvents Label13 As Label
    Friend WithEvents Cmb_Supplier As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Pic_Items As PictureBox
    Friend WithEvents Panel7 As Panel
    Friend WithEvents Label19 As Label
    Friend WithEvents txt_AddCost As TextBox

End Class
