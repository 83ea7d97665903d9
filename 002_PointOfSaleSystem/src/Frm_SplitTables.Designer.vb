<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_SplitTables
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_SplitTables))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GV_From = New System.Windows.Forms.DataGridView()
        Me.Col_ItemName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SellPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductBarcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Price = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DiscountPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DisVal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_serial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_IndexRow = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Btn_FromSelect = New System.Windows.Forms.Button()
        Me.Btn_FromAll = New System.Windows.Forms.Button()
        Me.Btn_ToAll = New System.Windows.Forms.Button()
        Me.Btn_ToSelect = New System.Windows.Forms.Button()
        Me.GV_To = New System.Windows.Forms.DataGridView()
        Me.Col_ItemName1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SellPrice1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Qty1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Total1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductBarcode1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Price1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DiscountPer1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DisVal1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxPer1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxValue1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_serial1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupID1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cost1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_IndexRow1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lbl_TableName = New System.Windows.Forms.Label()
        Me.Cmb_Table = New System.Windows.Forms.ComboBox()
        Me.Btn_Ok = New System.Windows.Forms.Button()
        Me.CB_Concat = New System.Windows.Forms.CheckBox()
        Me.btn_Exit = New System.Windows.Forms.Button()
        CType(Me.GV_From, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GV_To, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GV_From
        '
        Me.GV_From.AllowUserToAddRows = False
        Me.GV_From.AllowUserToDeleteRows = False
        Me.GV_From.AllowUserToResizeColumns = False
        Me.GV_From.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.GV_From.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.GV_From.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GV_From.BackgroundColor = System.Drawing.Color.White
        Me.GV_From.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GV_From.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Red
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GV_From.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.GV_From.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GV_From.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ItemName, Me.Col_SellPrice, Me.Col_Qty, Me.Col_Total, Me.Col_ProductBarcode, Me.Col_Price, Me.Col_DiscountPer, Me.Col_DisVal, Me.Col_TaxPer, Me.Col_TaxValue, Me.Col_serial, Me.Col_GroupID, Me.Col_Cost, Me.Col_IndexRow})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GV_From.DefaultCellStyle = DataGridViewCellStyle2
        Me.GV_From.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.GV_From, "GV_From")
        Me.GV_From.Name = "GV_From"
        Me.GV_From.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.MenuHighlight
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GV_From.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.GV_From.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        Me.GV_From.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.GV_From.RowTemplate.Height = 35
        Me.GV_From.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GV_From.TabStop = False
        '
        'Col_ItemName
        '
        Me.Col_ItemName.DataPropertyName = "ItemName"
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_ItemName.DefaultCellStyle = DataGridViewCellStyle11
        Me.Col_ItemName.FillWeight = 125.0!
        resources.ApplyResources(Me.Col_ItemName, "Col_ItemName")
        Me.Col_ItemName.Name = "Col_ItemName"
        Me.Col_ItemName.ReadOnly = True
        '
        'Col_SellPrice
        '
        Me.Col_SellPrice.DataPropertyName = "SellPrice"
        resources.ApplyResources(Me.Col_SellPrice, "Col_SellPrice")
        Me.Col_SellPrice.Name = "Col_SellPrice"
        Me.Col_SellPrice.ReadOnly = True
        '
        'Col_Qty
        '
        Me.Col_Qty.DataPropertyName = "Qty"
        resources.ApplyResources(Me.Col_Qty, "Col_Qty")
        Me.Col_Qty.Name = "Col_Qty"
        Me.Col_Qty.ReadOnly = True
        '
        'Col_Total
        '
        Me.Col_Total.DataPropertyName = "Total"
        resources.ApplyResources(Me.Col_Total, "Col_Total")
        Me.Col_Total.Name = "Col_Total"
        Me.Col_Total.ReadOnly = True
        '
        'Col_ProductBarcode
        '
        resources.ApplyResources(Me.Col_ProductBarcode, "Col_ProductBarcode")
        Me.Col_ProductBarcode.Name = "Col_ProductBarcode"
        Me.Col_ProductBarcode.ReadOnly = True
        '
        'Col_Price
        '
        resources.ApplyResources(Me.Col_Price, "Col_Price")
        Me.Col_Price.Name = "Col_Price"
        Me.Col_Price.ReadOnly = True
        '
        'Col_DiscountPer
        '
        resources.ApplyResources(Me.Col_DiscountPer, "Col_DiscountPer")
        Me.Col_DiscountPer.Name = "Col_DiscountPer"
        Me.Col_DiscountPer.ReadOnly = True
        '
        'Col_DisVal
        '
        resources.ApplyResources(Me.Col_DisVal, "Col_DisVal")
        Me.Col_DisVal.Name = "Col_DisVal"
        Me.Col_DisVal.ReadOnly = True
        '
        'Col_TaxPer
        '
        resources.ApplyResources(Me.Col_TaxPer, "Col_TaxPer")
        Me.Col_TaxPer.Name = "Col_TaxPer"
        Me.Col_TaxPer.ReadOnly = True
        '
        'Col_TaxValue
        '
        resources.ApplyResources(Me.Col_TaxValue, "Col_TaxValue")
        Me.Col_TaxValue.Name = "Col_TaxValue"
        Me.Col_TaxValue.ReadOnly = True
        '
        'Col_serial
        '
        resources.ApplyResources(Me.Col_serial, "Col_serial")
        Me.Col_serial.Name = "Col_serial"
        Me.Col_serial.ReadOnly = True
        '
        'Col_GroupID
        '
        resources.ApplyResources(Me.Col_GroupID, "Col_GroupID")
        Me.Col_GroupID.Name = "Col_GroupID"
        Me.Col_GroupID.ReadOnly = True
        '
        'Col_Cost
        '
        resources.ApplyResources(Me.Col_Cost, "Col_Cost")
        Me.Col_Cost.Name = "Col_Cost"
        Me.Col_Cost.ReadOnly = True
        '
        'Col_IndexRow
        '
        resources.ApplyResources(Me.Col_IndexRow, "Col_IndexRow")
        Me.Col_IndexRow.Name = "Col_IndexRow"
        Me.Col_IndexRow.ReadOnly = True
        '
        'Btn_FromSelect
        '
        Me.Btn_FromSelect.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Btn_FromSelect, "Btn_FromSelect")
        Me.Btn_FromSelect.Name = "Btn_FromSelect"
        Me.Btn_FromSelect.UseVisualStyleBackColor = False
        '
        'Btn_FromAll
        '
        Me.Btn_FromAll.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Btn_FromAll, "Btn_FromAll")
        Me.Btn_FromAll.Name = "Btn_FromAll"
        Me.Btn_FromAll.UseVisualStyleBackColor = False
        '
        'Btn_ToAll
        '
        Me.Btn_ToAll.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Btn_ToAll, "Btn_ToAll")
        Me.Btn_ToAll.Name = "Btn_ToAll"
        Me.Btn_ToAll.UseVisualStyleBackColor = False
        '
        'Btn_ToSelect
        '
        Me.Btn_ToSelect.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Btn_ToSelect, "Btn_ToSelect")
        Me.Btn_ToSelect.Name = "Btn_ToSelect"
        Me.Btn_ToSelect.UseVisualStyleBackColor = False
        '
        'GV_To
        '
        Me.GV_To.AllowUserToAddRows = False
        Me.GV_To.AllowUserToDeleteRows = False
        Me.GV_To.AllowUserToResizeColumns = False
        Me.GV_To.AllowUserToResizeRows = False
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.White
        Me.GV_To.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle8
        Me.GV_To.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GV_To.BackgroundColor = System.Drawing.Color.White
        Me.GV_To.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GV_To.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.Red
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GV_To.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.GV_To.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GV_To.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ItemName1, Me.Col_SellPrice1, Me.Col_Qty1, Me.Col_Total1, Me.Col_ProductBarcode1, Me.Col_Price1, Me.Col_DiscountPer1, Me.Col_DisVal1, Me.Col_TaxPer1, Me.Col_TaxValue1, Me.Col_serial1, Me.Col_GroupID1, Me.Col_Cost1, Me.Col_IndexRow1})
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GV_To.DefaultCellStyle = DataGridViewCellStyle10
        Me.GV_To.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.GV_To, "GV_To")
        Me.GV_To.Name = "GV_To"
        Me.GV_To.ReadOnly = True
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.MenuHighlight
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GV_To.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.GV_To.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        Me.GV_To.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.GV_To.RowTemplate.Height = 35
        Me.GV_To.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GV_To.TabStop = False
        '
        'Col_ItemName1
        '
        Me.Col_ItemName1.DataPropertyName = "ItemName"
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_ItemName1.DefaultCellStyle = DataGridViewCellStyle12
        Me.Col_ItemName1.FillWeight = 125.0!
        resources.ApplyResources(Me.Col_ItemName1, "Col_ItemName1")
        Me.Col_ItemName1.Name = "Col_ItemName1"
        Me.Col_ItemName1.ReadOnly = True
        '
        'Col_SellPrice1
        '
        Me.Col_SellPrice1.DataPropertyName = "SellPrice"
        resources.ApplyResources(Me.Col_SellPrice1, "Col_SellPrice1")
        Me.Col_SellPrice1.Name = "Col_SellPrice1"
        Me.Col_SellPrice1.ReadOnly = True
        '
        'Col_Qty1
        '
        Me.Col_Qty1.DataPropertyName = "Qty"
        resources.ApplyResources(Me.Col_Qty1, "Col_Qty1")
        Me.Col_Qty1.Name = "Col_Qty1"
        Me.Col_Qty1.ReadOnly = True
        '
        'Col_Total1
        '
        Me.Col_Total1.DataPropertyName = "Total"
        resources.ApplyResources(Me.Col_Total1, "Col_Total1")
        Me.Col_Total1.Name = "Col_Total1"
        Me.Col_Total1.ReadOnly = True
        '
        'Col_ProductBarcode1
        '
        resources.ApplyResources(Me.Col_ProductBarcode1, "Col_ProductBarcode1")
        Me.Col_ProductBarcode1.Name = "Col_ProductBarcode1"
        Me.Col_ProductBarcode1.ReadOnly = True
        '
        'Col_Price1
        '
        resources.ApplyResources(Me.Col_Price1, "Col_Price1")
        Me.Col_Price1.Name = "Col_Price1"
        Me.Col_Price1.ReadOnly = True
        '
        'Col_DiscountPer1
        '
        resources.ApplyResources(Me.Col_DiscountPer1, "Col_DiscountPer1")
        Me.Col_DiscountPer1.Name = "Col_DiscountPer1"
        Me.Col_DiscountPer1.ReadOnly = True
        '
        'Col_DisVal1
        '
        resources.ApplyResources(Me.Col_DisVal1, "Col_DisVal1")
        Me.Col_DisVal1.Name = "Col_DisVal1"
        Me.Col_DisVal1.ReadOnly = True
        '
        'Col_TaxPer1
        '
        resources.ApplyResources(Me.Col_TaxPer1, "Col_TaxPer1")
        Me.Col_TaxPer1.Name = "Col_TaxPer1"
        Me.Col_TaxPer1.ReadOnly = True
        '
        'Col_TaxValue1
        '
        resources.ApplyResources(Me.Col_TaxValue1, "Col_TaxValue1")
        Me.Col_TaxValue1.Name = "Col_TaxValue1"
        Me.Col_TaxValue1.ReadOnly = True
        '
        'Col_serial1
        '
        resources.ApplyResources(Me.Col_serial1, "Col_serial1")
        Me.Col_serial1.Name = "Col_serial1"
        Me.Col_serial1.ReadOnly = True
        '
        'Col_GroupID1
        '
        resources.ApplyResources(Me.Col_GroupID1, "Col_GroupID1")
        Me.Col_GroupID1.Name = "Col_GroupID1"
        Me.Col_GroupID1.ReadOnly = True
        '
        'Col_Cost1
        '
        resources.ApplyResources(Me.Col_Cost1, "Col_Cost1")
        Me.Col_Cost1.Name = "Col_Cost1"
        Me.Col_Cost1.ReadOnly = True
        '
        'Col_IndexRow1
        '
        resources.ApplyResources(Me.Col_IndexRow1, "Col_IndexRow1")
        Me.Col_IndexRow1.Name = "Col_IndexRow1"
        Me.Col_IndexRow1.ReadOnly = True
        '
        'lbl_TableName
        '
        Me.lbl_TableName.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_TableName, "lbl_TableName")
        Me.lbl_TableName.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.lbl_TableName.Name = "lbl_TableName"
        '
        'Cmb_Table
        '
        resources.ApplyResources(Me.Cmb_Table, "Cmb_Table")
        Me.Cmb_Table.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Table.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Table.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Table.FormattingEnabled = True
        Me.Cmb_Table.Name = "Cmb_Table"
        '
        'Btn_Ok
        '
        Me.Btn_Ok.BackColor = System.Drawing.Color.White
        Me.Btn_Ok.BackgroundImage = My.Resources.Resources.ook
        resources.ApplyResources(Me.Btn_Ok, "Btn_Ok")
        Me.Btn_Ok.Name = "Btn_Ok"
        Me.Btn_Ok.UseVisualStyleBackColor = False
        '
        'CB_Concat
        '
        resources.ApplyResources(Me.CB_Concat, "CB_Concat")
        Me.CB_Concat.Name = "CB_Concat"
        Me.CB_Concat.UseVisualStyleBackColor = True
        '
        'btn_Exit
        '
        resources.ApplyResources(Me.btn_Exit, "btn_Exit")
        Me.btn_Exit.AutoEllipsis = True
        Me.btn_Exit.BackColor = System.Drawing.Color.Transparent
        Me.btn_Exit.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btn_Exit.FlatAppearance.BorderSize = 0
        Me.btn_Exit.ForeColor = System.Drawing.Color.Transparent
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.UseVisualStyleBackColor = False
        '
        'Frm_SplitTables
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_Exit)
        Me.Controls.Add(Me.CB_Concat)
        Me.Controls.Add(Me.Btn_Ok)
        Me.Controls.Add(Me.Cmb_Table)
        Me.Controls.Add(Me.lbl_TableName)
        Me.Controls.Add(Me.GV_To)
        Me.Controls.Add(Me.Btn_ToAll)
        Me.Controls.Add(Me.Btn_ToSelect)
        Me.Controls.Add(Me.Btn_FromAll)
        Me.Controls.Add(Me.Btn_FromSelect)
        Me.Controls.Add(Me.GV_From)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_SplitTables"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GV_From, 0)
        Me.Controls.SetChildIndex(Me.Btn_FromSelect, 0)
        Me.Controls.SetChildIndex(Me.Btn_FromAll, 0)
        Me.Controls.SetChildIndex(Me.Btn_ToSelect, 0)
        Me.Controls.SetChildIndex(Me.Btn_ToAll, 0)
        Me.Controls.SetChildIndex(Me.GV_To, 0)
        Me.Controls.SetChildIndex(Me.lbl_TableName, 0)
        Me.Controls.SetChildIndex(Me.Cmb_Table, 0)
        Me.Controls.SetChildIndex(Me.Btn_Ok, 0)
        Me.Controls.SetChildIndex(Me.CB_Concat, 0)
        Me.Controls.SetChildIndex(Me.btn_Exit, 0)
        CType(Me.GV_From, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GV_To, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents GV_From As DataGridView
    Friend WithEvents Btn_FromSelect As Button
    Friend WithEvents Btn_FromAll As Button
    Friend WithEvents Btn_ToAll As Button
    Friend WithEvents Btn_ToSelect As Button
    Public WithEvents GV_To As DataGridView
    Friend WithEvents lbl_TableName As Label
    Friend WithEvents Cmb_Table As ComboBox
    Friend WithEvents Btn_Ok As Button
    Friend WithEvents Col_ItemName As DataGridViewTextBoxColumn
    Friend WithEvents Col_SellPrice As DataGridViewTextBoxColumn
    Friend WithEvents Col_Qty As DataGridViewTextBoxColumn
    Friend WithEvents Col_Total As DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductBarcode As DataGridViewTextBoxColumn
    Friend WithEvents Col_Price As DataGridViewTextBoxColumn
    Friend WithEvents Col_DiscountPer As DataGridViewTextBoxColumn
    Friend WithEvents Col_DisVal As DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxPer As DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxValue As DataGridViewTextBoxColumn
    Friend WithEvents Col_serial As DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupID As DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost As DataGridViewTextBoxColumn
    Friend WithEvents Col_IndexRow As DataGridViewTextBoxColumn
    Friend WithEvents Col_ItemName1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_SellPrice1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_Qty1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_Total1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductBarcode1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_Price1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_DiscountPer1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_DisVal1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxPer1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxValue1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_serial1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupID1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_IndexRow1 As DataGridViewTextBoxColumn
    Friend WithEvents CB_Concat As CheckBox
    Friend WithEvents btn_Exit As Button
End Class
