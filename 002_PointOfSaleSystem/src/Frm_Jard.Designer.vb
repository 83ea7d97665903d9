<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Jard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Jard))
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
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_ProductBarcode = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.Col_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ActualQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Diff = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalCost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SellPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_LimitsDemand = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_StartBalance = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lbl_ShowItemZeroL = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.lbl_StartBalL = New System.Windows.Forms.Label()
        Me.CB_StartBal = New System.Windows.Forms.CheckBox()
        Me.Cb_ShowStore = New System.Windows.Forms.CheckBox()
        Me.Cb_Show = New System.Windows.Forms.CheckBox()
        Me.lbl_ItemGroupL = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbl_BarcodeL = New System.Windows.Forms.Label()
        Me.Txt_Barcode = New System.Windows.Forms.TextBox()
        Me.Cmb_ProductsGroup = New System.Windows.Forms.ComboBox()
        Me.lbl_StoreL = New System.Windows.Forms.Label()
        Me.Cmb_Warehouse = New System.Windows.Forms.ComboBox()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.lbl_TotalCost = New System.Windows.Forms.Label()
        Me.lbl_TotalQtyL = New System.Windows.Forms.Label()
        Me.Lbl_NetTotalCostL = New System.Windows.Forms.Label()
        Me.lbl_CountL = New System.Windows.Forms.Label()
        Me.lbl_Count = New System.Windows.Forms.Label()
        Me.lbl_TotalCostL = New System.Windows.Forms.Label()
        Me.lbl_TotalAcualQtyL = New System.Windows.Forms.Label()
        Me.Lbl_TotalDiffL = New System.Windows.Forms.Label()
        Me.lbl_qty = New System.Windows.Forms.Label()
        Me.lbl_cost = New System.Windows.Forms.Label()
        Me.lbl_AcctualQty = New System.Windows.Forms.Label()
        Me.lbl_diff = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ErrorControls = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ErrorControls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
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
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ProductBarcode, Me.Col_Name, Me.Col_Qty, Me.Col_ActualQty, Me.Col_Diff, Me.Col_Cost, Me.Col_TotalCost, Me.Col_SellPrice, Me.Col_LimitsDemand, Me.Col_GroupName, Me.Col_StartBalance})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle3
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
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
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.gv_data.StandardTab = True
        Me.gv_data.TabStop = False
        '
        'Col_ProductBarcode
        '
        Me.Col_ProductBarcode.DataPropertyName = "ProductBarcode"
        resources.ApplyResources(Me.Col_ProductBarcode, "Col_ProductBarcode")
        Me.Col_ProductBarcode.Name = "Col_ProductBarcode"
        Me.Col_ProductBarcode.ReadOnly = True
        Me.Col_ProductBarcode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_ProductBarcode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_Name
        '
        Me.Col_Name.DataPropertyName = "Name"
        resources.ApplyResources(Me.Col_Name, "Col_Name")
        Me.Col_Name.Name = "Col_Name"
        Me.Col_Name.ReadOnly = True
        '
        'Col_Qty
        '
        Me.Col_Qty.DataPropertyName = "Qty"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.Col_Qty.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.Col_Qty, "Col_Qty")
        Me.Col_Qty.Name = "Col_Qty"
        Me.Col_Qty.ReadOnly = True
        '
        'Col_ActualQty
        '
        Me.Col_ActualQty.DataPropertyName = "ActualQty"
        resources.ApplyResources(Me.Col_ActualQty, "Col_ActualQty")
        Me.Col_ActualQty.Name = "Col_ActualQty"
        '
        'Col_Diff
        '
        Me.Col_Diff.DataPropertyName = "Diff"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.Col_Diff.DefaultCellStyle = DataGridViewCellStyle7
        resources.ApplyResources(Me.Col_Diff, "Col_Diff")
        Me.Col_Diff.Name = "Col_Diff"
        Me.Col_Diff.ReadOnly = True
        '
        'Col_Cost
        '
        Me.Col_Cost.DataPropertyName = "Cost"
        DataGridViewCellStyle8.Format = "N3"
        DataGridViewCellStyle8.NullValue = "0"
        Me.Col_Cost.DefaultCellStyle = DataGridViewCellStyle8
        resources.ApplyResources(Me.Col_Cost, "Col_Cost")
        Me.Col_Cost.Name = "Col_Cost"
        '
        'Col_TotalCost
        '
        Me.Col_TotalCost.DataPropertyName = "TotalCost"
        DataGridViewCellStyle9.Format = "N3"
        Me.Col_TotalCost.DefaultCellStyle = DataGridViewCellStyle9
        resources.ApplyResources(Me.Col_TotalCost, "Col_TotalCost")
        Me.Col_TotalCost.Name = "Col_TotalCost"
        Me.Col_TotalCost.ReadOnly = True
        '
        'Col_SellPrice
        '
        Me.Col_SellPrice.DataPropertyName = "SellPrice"
        resources.ApplyResources(Me.Col_SellPrice, "Col_SellPrice")
        Me.Col_SellPrice.Name = "Col_SellPrice"
        '
        'Col_LimitsDemand
        '
        Me.Col_LimitsDemand.DataPropertyName = "LimitsDemand"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.NullValue = "0"
        Me.Col_LimitsDemand.DefaultCellStyle = DataGridViewCellStyle10
        Me.Col_LimitsDemand.FillWeight = 65.0!
        resources.ApplyResources(Me.Col_LimitsDemand, "Col_LimitsDemand")
        Me.Col_LimitsDemand.Name = "Col_LimitsDemand"
        Me.Col_LimitsDemand.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Col_GroupName
        '
        Me.Col_GroupName.DataPropertyName = "GroupName"
        resources.ApplyResources(Me.Col_GroupName, "Col_GroupName")
        Me.Col_GroupName.Name = "Col_GroupName"
        Me.Col_GroupName.ReadOnly = True
        '
        'Col_StartBalance
        '
        Me.Col_StartBalance.DataPropertyName = "StartBalance"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.Format = "N3"
        DataGridViewCellStyle11.NullValue = "0"
        Me.Col_StartBalance.DefaultCellStyle = DataGridViewCellStyle11
        resources.ApplyResources(Me.Col_StartBalance, "Col_StartBalance")
        Me.Col_StartBalance.Name = "Col_StartBalance"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lbl_ShowItemZeroL)
        Me.GroupBox5.Controls.Add(Me.CheckBox1)
        Me.GroupBox5.Controls.Add(Me.lbl_StartBalL)
        Me.GroupBox5.Controls.Add(Me.CB_StartBal)
        Me.GroupBox5.Controls.Add(Me.Cb_ShowStore)
        Me.GroupBox5.Controls.Add(Me.Cb_Show)
        Me.GroupBox5.Controls.Add(Me.lbl_ItemGroupL)
        Me.GroupBox5.Controls.Add(Me.Panel1)
        Me.GroupBox5.Controls.Add(Me.lbl_BarcodeL)
        Me.GroupBox5.Controls.Add(Me.Txt_Barcode)
        Me.GroupBox5.Controls.Add(Me.Cmb_ProductsGroup)
        Me.GroupBox5.Controls.Add(Me.lbl_StoreL)
        Me.GroupBox5.Controls.Add(Me.Cmb_Warehouse)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'lbl_ShowItemZeroL
        '
        resources.ApplyResources(Me.lbl_ShowItemZeroL, "lbl_ShowItemZeroL")
        Me.lbl_ShowItemZeroL.BackColor = System.Drawing.Color.Transparent
        Me.lbl_ShowItemZeroL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_ShowItemZeroL.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_ShowItemZeroL.Name = "lbl_ShowItemZeroL"
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'lbl_StartBalL
        '
        resources.ApplyResources(Me.lbl_StartBalL, "lbl_StartBalL")
        Me.lbl_StartBalL.BackColor = System.Drawing.Color.Transparent
        Me.lbl_StartBalL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_StartBalL.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_StartBalL.Name = "lbl_StartBalL"
        '
        'CB_StartBal
        '
        resources.ApplyResources(Me.CB_StartBal, "CB_StartBal")
        Me.CB_StartBal.Checked = True
        Me.CB_StartBal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_StartBal.Name = "CB_StartBal"
        Me.CB_StartBal.UseVisualStyleBackColor = True
        '
        'Cb_ShowStore
        '
        resources.ApplyResources(Me.Cb_ShowStore, "Cb_ShowStore")
        Me.Cb_ShowStore.Checked = True
        Me.Cb_ShowStore.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_ShowStore.Name = "Cb_ShowStore"
        Me.Cb_ShowStore.UseVisualStyleBackColor = True
        '
        'Cb_Show
        '
        resources.ApplyResources(Me.Cb_Show, "Cb_Show")
        Me.Cb_Show.Name = "Cb_Show"
        Me.Cb_Show.UseVisualStyleBackColor = True
        '
        'lbl_ItemGroupL
        '
        resources.ApplyResources(Me.lbl_ItemGroupL, "lbl_ItemGroupL")
        Me.lbl_ItemGroupL.BackColor = System.Drawing.Color.Transparent
        Me.lbl_ItemGroupL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_ItemGroupL.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_ItemGroupL.Name = "lbl_ItemGroupL"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Name = "Panel1"
        '
        'lbl_BarcodeL
        '
        resources.ApplyResources(Me.lbl_BarcodeL, "lbl_BarcodeL")
        Me.lbl_BarcodeL.BackColor = System.Drawing.Color.Transparent
        Me.lbl_BarcodeL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_BarcodeL.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_BarcodeL.Name = "lbl_BarcodeL"
        '
        'Txt_Barcode
        '
        resources.ApplyResources(Me.Txt_Barcode, "Txt_Barcode")
        Me.Txt_Barcode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Barcode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_Barcode.Name = "Txt_Barcode"
        '
        'Cmb_ProductsGroup
        '
        resources.ApplyResources(Me.Cmb_ProductsGroup, "Cmb_ProductsGroup")
        Me.Cmb_ProductsGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_ProductsGroup.FormattingEnabled = True
        Me.Cmb_ProductsGroup.Name = "Cmb_ProductsGroup"
        '
        'lbl_StoreL
        '
        resources.ApplyResources(Me.lbl_StoreL, "lbl_StoreL")
        Me.lbl_StoreL.BackColor = System.Drawing.Color.Transparent
        Me.lbl_StoreL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_StoreL.ForeColor = System.Drawing.Color.Indigo
        Me.lbl_StoreL.Name = "lbl_StoreL"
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
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.ForeColor = System.Drawing.SystemColors.Window
        Me.Label19.Name = "Label19"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Btn_CloseSol)
        Me.GroupBox9.Controls.Add(Me.Label19)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Edit, Me.ToolStripLabel1, Me.Btn_Add, Me.ToolStripLabel2, Me.Btn_Refresh})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'Btn_Edit
        '
        resources.ApplyResources(Me.Btn_Edit, "Btn_Edit")
        Me.Btn_Edit.Image = My.Resources.Resources.edit
        Me.Btn_Edit.Name = "Btn_Edit"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        '
        'Btn_Add
        '
        resources.ApplyResources(Me.Btn_Add, "Btn_Add")
        Me.Btn_Add.Image = My.Resources.Resources.printer1
        Me.Btn_Add.Name = "Btn_Add"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        resources.ApplyResources(Me.ToolStripLabel2, "ToolStripLabel2")
        '
        'Btn_Refresh
        '
        resources.ApplyResources(Me.Btn_Refresh, "Btn_Refresh")
        Me.Btn_Refresh.Image = My.Resources.Resources.refresh
        Me.Btn_Refresh.Name = "Btn_Refresh"
        '
        'lbl_TotalCost
        '
        resources.ApplyResources(Me.lbl_TotalCost, "lbl_TotalCost")
        Me.lbl_TotalCost.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotalCost.Name = "lbl_TotalCost"
        '
        'lbl_TotalQtyL
        '
        resources.ApplyResources(Me.lbl_TotalQtyL, "lbl_TotalQtyL")
        Me.lbl_TotalQtyL.Name = "lbl_TotalQtyL"
        '
        'Lbl_NetTotalCostL
        '
        resources.ApplyResources(Me.Lbl_NetTotalCostL, "Lbl_NetTotalCostL")
        Me.Lbl_NetTotalCostL.Name = "Lbl_NetTotalCostL"
        '
        'lbl_CountL
        '
        resources.ApplyResources(Me.lbl_CountL, "lbl_CountL")
        Me.lbl_CountL.Name = "lbl_CountL"
        '
        'lbl_Count
        '
        resources.ApplyResources(Me.lbl_Count, "lbl_Count")
        Me.lbl_Count.Name = "lbl_Count"
        '
        'lbl_TotalCostL
        '
        resources.ApplyResources(Me.lbl_TotalCostL, "lbl_TotalCostL")
        Me.lbl_TotalCostL.Name = "lbl_TotalCostL"
        '
        'lbl_TotalAcualQtyL
        '
        resources.ApplyResources(Me.lbl_TotalAcualQtyL, "lbl_TotalAcualQtyL")
        Me.lbl_TotalAcualQtyL.Name = "lbl_TotalAcualQtyL"
        '
        'Lbl_TotalDiffL
        '
        resources.ApplyResources(Me.Lbl_TotalDiffL, "Lbl_TotalDiffL")
        Me.Lbl_TotalDiffL.Name = "Lbl_TotalDiffL"
        '
        'lbl_qty
        '
        resources.ApplyResources(Me.lbl_qty, "lbl_qty")
        Me.lbl_qty.Name = "lbl_qty"
        '
        'lbl_cost
        '
        resources.ApplyResources(Me.lbl_cost, "lbl_cost")
        Me.lbl_cost.Name = "lbl_cost"
        '
        'lbl_AcctualQty
        '
        resources.ApplyResources(Me.lbl_AcctualQty, "lbl_AcctualQty")
        Me.lbl_AcctualQty.Name = "lbl_AcctualQty"
        '
        'lbl_diff
        '
        resources.ApplyResources(Me.lbl_diff, "lbl_diff")
        Me.lbl_diff.Name = "lbl_diff"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbl_CountL)
        Me.GroupBox1.Controls.Add(Me.lbl_Count)
        Me.GroupBox1.Controls.Add(Me.lbl_TotalCost)
        Me.GroupBox1.Controls.Add(Me.Lbl_NetTotalCostL)
        Me.GroupBox1.Controls.Add(Me.lbl_cost)
        Me.GroupBox1.Controls.Add(Me.lbl_diff)
        Me.GroupBox1.Controls.Add(Me.lbl_TotalCostL)
        Me.GroupBox1.Controls.Add(Me.lbl_TotalQtyL)
        Me.GroupBox1.Controls.Add(Me.lbl_AcctualQty)
        Me.GroupBox1.Controls.Add(Me.Lbl_TotalDiffL)
        Me.GroupBox1.Controls.Add(Me.lbl_qty)
        Me.GroupBox1.Controls.Add(Me.lbl_TotalAcualQtyL)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ErrorControls
        '
        Me.ErrorControls.ContainerControl = Me
        resources.ApplyResources(Me.ErrorControls, "ErrorControls")
        '
        'Frm_Jard
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gv_data)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.GroupBox9)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_Jard"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox9, 0)
        Me.Controls.SetChildIndex(Me.ToolStrip1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox5, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.gv_data, 0)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ErrorControls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Public WithEvents Btn_CloseSol As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Btn_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbl_BarcodeL As System.Windows.Forms.Label
    Friend WithEvents Txt_Barcode As System.Windows.Forms.TextBox
    Friend WithEvents Cmb_ProductsGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_StoreL As System.Windows.Forms.Label
    Friend WithEvents Cmb_Warehouse As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Add As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbl_ItemGroupL As System.Windows.Forms.Label
    Friend WithEvents Cb_Show As System.Windows.Forms.CheckBox
    Friend WithEvents Cb_ShowStore As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_TotalCost As System.Windows.Forms.Label
    Friend WithEvents lbl_TotalQtyL As System.Windows.Forms.Label
    Friend WithEvents Lbl_NetTotalCostL As System.Windows.Forms.Label
    Friend WithEvents lbl_CountL As System.Windows.Forms.Label
    Friend WithEvents lbl_Count As System.Windows.Forms.Label
    Friend WithEvents lbl_TotalCostL As System.Windows.Forms.Label
    Friend WithEvents lbl_TotalAcualQtyL As System.Windows.Forms.Label
    Friend WithEvents Lbl_TotalDiffL As System.Windows.Forms.Label
    Friend WithEvents lbl_qty As System.Windows.Forms.Label
    Friend WithEvents lbl_cost As System.Windows.Forms.Label
    Friend WithEvents lbl_AcctualQty As System.Windows.Forms.Label
    Friend WithEvents lbl_diff As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CB_StartBal As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_StartBalL As System.Windows.Forms.Label
    Friend WithEvents lbl_ShowItemZeroL As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ErrorControls As System.Windows.Forms.ErrorProvider
    Friend WithEvents Col_ProductBarcode As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents Col_Name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Qty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ActualQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Diff As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalCost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SellPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_LimitsDemand As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_StartBalance As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
