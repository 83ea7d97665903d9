<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Alert
    Inherits Frm_Design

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Alert))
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Cb_WithLimit = New System.Windows.Forms.CheckBox()
        Me.Cmb_ProductsGroup = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Txt_Search = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Txt_LimitSearch = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductBarcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductsGroup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_LimitsDemand = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductNameAr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductNameEn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Tax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_IsActive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_Units = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Supplier = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Firstcost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_FinalCost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SellPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Price2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Price3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_WarnPeriods = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_EndDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Items = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Add})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'Btn_Add
        '
        resources.ApplyResources(Me.Btn_Add, "Btn_Add")
        Me.Btn_Add.Image = My.Resources.Resources.printer1
        Me.Btn_Add.Name = "Btn_Add"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Cb_WithLimit)
        Me.GroupBox2.Controls.Add(Me.Cmb_ProductsGroup)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Txt_Search)
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Txt_LimitSearch)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Cb_WithLimit
        '
        resources.ApplyResources(Me.Cb_WithLimit, "Cb_WithLimit")
        Me.Cb_WithLimit.Checked = True
        Me.Cb_WithLimit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_WithLimit.Name = "Cb_WithLimit"
        Me.Cb_WithLimit.UseVisualStyleBackColor = True
        '
        'Cmb_ProductsGroup
        '
        resources.ApplyResources(Me.Cmb_ProductsGroup, "Cmb_ProductsGroup")
        Me.Cmb_ProductsGroup.FormattingEnabled = True
        Me.Cmb_ProductsGroup.Name = "Cmb_ProductsGroup"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Name = "Panel1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Green
        Me.Label4.Name = "Label4"
        '
        'Txt_Search
        '
        resources.ApplyResources(Me.Txt_Search, "Txt_Search")
        Me.Txt_Search.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Search.Name = "Txt_Search"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Name = "Panel2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Name = "Label5"
        '
        'Txt_LimitSearch
        '
        resources.ApplyResources(Me.Txt_LimitSearch, "Txt_LimitSearch")
        Me.Txt_LimitSearch.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_LimitSearch.Name = "Txt_LimitSearch"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.gv_data)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        Me.gv_data.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_ProductBarcode, Me.Col_ProductsGroup, Me.Col_LimitsDemand, Me.Col_Qty, Me.Col_GroupNo, Me.Col_ProductNameAr, Me.Col_ProductNameEn, Me.Col_Tax, Me.Col_IsActive, Me.Col_Units, Me.Col_Supplier, Me.Col_Firstcost, Me.Col_FinalCost, Me.Col_Cost, Me.Col_SellPrice, Me.Col_Price2, Me.Col_Price3, Me.Col_WarnPeriods, Me.Col_EndDate, Me.Col_Items})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_data.RowHeadersVisible = False
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_ID.DefaultCellStyle = DataGridViewCellStyle5
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'Col_ProductBarcode
        '
        Me.Col_ProductBarcode.DataPropertyName = "ProductBarcode"
        Me.Col_ProductBarcode.FillWeight = 75.0!
        resources.ApplyResources(Me.Col_ProductBarcode, "Col_ProductBarcode")
        Me.Col_ProductBarcode.Name = "Col_ProductBarcode"
        Me.Col_ProductBarcode.ReadOnly = True
        Me.Col_ProductBarcode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Col_ProductsGroup
        '
        Me.Col_ProductsGroup.DataPropertyName = "GroupName"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_ProductsGroup.DefaultCellStyle = DataGridViewCellStyle6
        Me.Col_ProductsGroup.FillWeight = 250.0!
        resources.ApplyResources(Me.Col_ProductsGroup, "Col_ProductsGroup")
        Me.Col_ProductsGroup.Name = "Col_ProductsGroup"
        Me.Col_ProductsGroup.ReadOnly = True
        '
        'Col_LimitsDemand
        '
        Me.Col_LimitsDemand.DataPropertyName = "LimitsDemand"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_LimitsDemand.DefaultCellStyle = DataGridViewCellStyle7
        Me.Col_LimitsDemand.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_LimitsDemand, "Col_LimitsDemand")
        Me.Col_LimitsDemand.Name = "Col_LimitsDemand"
        Me.Col_LimitsDemand.ReadOnly = True
        '
        'Col_Qty
        '
        Me.Col_Qty.DataPropertyName = "Qty"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_Qty.DefaultCellStyle = DataGridViewCellStyle8
        Me.Col_Qty.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_Qty, "Col_Qty")
        Me.Col_Qty.Name = "Col_Qty"
        Me.Col_Qty.ReadOnly = True
        '
        'Col_GroupNo
        '
        Me.Col_GroupNo.DataPropertyName = "ProductsGroup"
        resources.ApplyResources(Me.Col_GroupNo, "Col_GroupNo")
        Me.Col_GroupNo.Name = "Col_GroupNo"
        Me.Col_GroupNo.ReadOnly = True
        '
        'Col_ProductNameAr
        '
        Me.Col_ProductNameAr.DataPropertyName = "ProductNameAr"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_ProductNameAr.DefaultCellStyle = DataGridViewCellStyle9
        Me.Col_ProductNameAr.FillWeight = 150.0!
        resources.ApplyResources(Me.Col_ProductNameAr, "Col_ProductNameAr")
        Me.Col_ProductNameAr.Name = "Col_ProductNameAr"
        Me.Col_ProductNameAr.ReadOnly = True
        '
        'Col_ProductNameEn
        '
        Me.Col_ProductNameEn.DataPropertyName = "ProductNameEn"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_ProductNameEn.DefaultCellStyle = DataGridViewCellStyle10
        Me.Col_ProductNameEn.FillWeight = 150.0!
        resources.ApplyResources(Me.Col_ProductNameEn, "Col_ProductNameEn")
        Me.Col_ProductNameEn.Name = "Col_ProductNameEn"
        Me.Col_ProductNameEn.ReadOnly = True
        '
        'Col_Tax
        '
        Me.Col_Tax.DataPropertyName = "Tax"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_Tax.DefaultCellStyle = DataGridViewCellStyle11
        Me.Col_Tax.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_Tax, "Col_Tax")
        Me.Col_Tax.Name = "Col_Tax"
        Me.Col_Tax.ReadOnly = True
        '
        'Col_IsActive
        '
        Me.Col_IsActive.DataPropertyName = "IsActive"
        Me.Col_IsActive.FillWeight = 86.15775!
        resources.ApplyResources(Me.Col_IsActive, "Col_IsActive")
        Me.Col_IsActive.Name = "Col_IsActive"
        Me.Col_IsActive.ReadOnly = True
        Me.Col_IsActive.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_IsActive.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_Units
        '
        Me.Col_Units.DataPropertyName = "Units"
        Me.Col_Units.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_Units, "Col_Units")
        Me.Col_Units.Name = "Col_Units"
        Me.Col_Units.ReadOnly = True
        '
        'Col_Supplier
        '
        Me.Col_Supplier.DataPropertyName = "Supplier"
        Me.Col_Supplier.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_Supplier, "Col_Supplier")
        Me.Col_Supplier.Name = "Col_Supplier"
        Me.Col_Supplier.ReadOnly = True
        '
        'Col_Firstcost
        '
        Me.Col_Firstcost.DataPropertyName = "FirstCost"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_Firstcost.DefaultCellStyle = DataGridViewCellStyle12
        Me.Col_Firstcost.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_Firstcost, "Col_Firstcost")
        Me.Col_Firstcost.Name = "Col_Firstcost"
        Me.Col_Firstcost.ReadOnly = True
        '
        'Col_FinalCost
        '
        Me.Col_FinalCost.DataPropertyName = "FinalCost"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_FinalCost.DefaultCellStyle = DataGridViewCellStyle13
        Me.Col_FinalCost.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_FinalCost, "Col_FinalCost")
        Me.Col_FinalCost.Name = "Col_FinalCost"
        Me.Col_FinalCost.ReadOnly = True
        '
        'Col_Cost
        '
        Me.Col_Cost.DataPropertyName = "Cost"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_Cost.DefaultCellStyle = DataGridViewCellStyle14
        Me.Col_Cost.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_Cost, "Col_Cost")
        Me.Col_Cost.Name = "Col_Cost"
        Me.Col_Cost.ReadOnly = True
        '
        'Col_SellPrice
        '
        Me.Col_SellPrice.DataPropertyName = "SellPrice"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_SellPrice.DefaultCellStyle = DataGridViewCellStyle15
        Me.Col_SellPrice.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_SellPrice, "Col_SellPrice")
        Me.Col_SellPrice.Name = "Col_SellPrice"
        Me.Col_SellPrice.ReadOnly = True
        '
        'Col_Price2
        '
        Me.Col_Price2.DataPropertyName = "Price2"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_Price2.DefaultCellStyle = DataGridViewCellStyle16
        Me.Col_Price2.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_Price2, "Col_Price2")
        Me.Col_Price2.Name = "Col_Price2"
        Me.Col_Price2.ReadOnly = True
        '
        'Col_Price3
        '
        Me.Col_Price3.DataPropertyName = "Price3"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Col_Price3.DefaultCellStyle = DataGridViewCellStyle17
        Me.Col_Price3.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_Price3, "Col_Price3")
        Me.Col_Price3.Name = "Col_Price3"
        Me.Col_Price3.ReadOnly = True
        '
        'Col_WarnPeriods
        '
        Me.Col_WarnPeriods.DataPropertyName = "WarnPeriods"
        Me.Col_WarnPeriods.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_WarnPeriods, "Col_WarnPeriods")
        Me.Col_WarnPeriods.Name = "Col_WarnPeriods"
        Me.Col_WarnPeriods.ReadOnly = True
        '
        'Col_EndDate
        '
        Me.Col_EndDate.DataPropertyName = "EndDate"
        Me.Col_EndDate.FillWeight = 86.15775!
        resources.ApplyResources(Me.Col_EndDate, "Col_EndDate")
        Me.Col_EndDate.Name = "Col_EndDate"
        Me.Col_EndDate.ReadOnly = True
        '
        'Col_Items
        '
        Me.Col_Items.DataPropertyName = "Items"
        resources.ApplyResources(Me.Col_Items, "Col_Items")
        Me.Col_Items.Name = "Col_Items"
        Me.Col_Items.ReadOnly = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.Window
        Me.Label1.Name = "Label1"
        '
        'Btn_CloseSol
        '
        Me.Btn_CloseSol.AutoEllipsis = True
        Me.Btn_CloseSol.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Btn_CloseSol, "Btn_CloseSol")
        Me.Btn_CloseSol.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_CloseSol.FlatAppearance.BorderSize = 0
        Me.Btn_CloseSol.ForeColor = System.Drawing.Color.Transparent
        Me.Btn_CloseSol.Name = "Btn_CloseSol"
        Me.Btn_CloseSol.UseVisualStyleBackColor = False
        '
        'Frm_Alert
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_Alert"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Btn_Add As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Cmb_ProductsGroup As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Txt_LimitSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Txt_Search As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Col_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductBarcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductsGroup As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_LimitsDemand As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Qty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductNameAr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductNameEn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Tax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_IsActive As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col_Units As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Supplier As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Firstcost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_FinalCost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SellPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Price2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Price3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_WarnPeriods As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_EndDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Items As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Cb_WithLimit As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_CloseSol As System.Windows.Forms.Button
End Class
