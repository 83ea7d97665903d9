<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Disposables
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Disposables))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductsGroup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Barcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ItemName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Tax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SellPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Btn_Complete = New System.Windows.Forms.Button()
        Me.Gb_Calc = New System.Windows.Forms.GroupBox()
        Me.Btn_HideCalc = New System.Windows.Forms.Button()
        Me.txt_Calc = New System.Windows.Forms.TextBox()
        Me.Btn_Seven = New System.Windows.Forms.Button()
        Me.Btn_Dot = New System.Windows.Forms.Button()
        Me.Btn_nine = New System.Windows.Forms.Button()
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
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Gb_Calc.SuspendLayout()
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
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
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
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_ProductsGroup, Me.Col_Barcode, Me.Col_ItemName, Me.Col_Tax, Me.Col_Qty, Me.Col_Cost, Me.Col_SellPrice})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.Name = "gv_data"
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
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.gv_data.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowTemplate.Height = 50
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_data.ShowCellErrors = False
        Me.gv_data.ShowCellToolTips = False
        Me.gv_data.ShowEditingIcon = False
        Me.gv_data.ShowRowErrors = False
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        Me.Col_ID.FillWeight = 20.0!
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'Col_ProductsGroup
        '
        Me.Col_ProductsGroup.DataPropertyName = "ProductsGroup"
        resources.ApplyResources(Me.Col_ProductsGroup, "Col_ProductsGroup")
        Me.Col_ProductsGroup.Name = "Col_ProductsGroup"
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
        Me.Col_ItemName.FillWeight = 201.3964!
        resources.ApplyResources(Me.Col_ItemName, "Col_ItemName")
        Me.Col_ItemName.Name = "Col_ItemName"
        Me.Col_ItemName.ReadOnly = True
        '
        'Col_Tax
        '
        Me.Col_Tax.DataPropertyName = "Tax"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.Format = "N3"
        Me.Col_Tax.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.Col_Tax, "Col_Tax")
        Me.Col_Tax.Name = "Col_Tax"
        Me.Col_Tax.ReadOnly = True
        '
        'Col_Qty
        '
        Me.Col_Qty.DataPropertyName = "Qty"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.Col_Qty.DefaultCellStyle = DataGridViewCellStyle7
        Me.Col_Qty.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_Qty, "Col_Qty")
        Me.Col_Qty.Name = "Col_Qty"
        Me.Col_Qty.ReadOnly = True
        '
        'Col_Cost
        '
        Me.Col_Cost.DataPropertyName = "Cost"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Format = "N3"
        DataGridViewCellStyle8.NullValue = "0"
        Me.Col_Cost.DefaultCellStyle = DataGridViewCellStyle8
        resources.ApplyResources(Me.Col_Cost, "Col_Cost")
        Me.Col_Cost.Name = "Col_Cost"
        Me.Col_Cost.ReadOnly = True
        '
        'Col_SellPrice
        '
        Me.Col_SellPrice.DataPropertyName = "SellPrice"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.Col_SellPrice.DefaultCellStyle = DataGridViewCellStyle9
        Me.Col_SellPrice.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_SellPrice, "Col_SellPrice")
        Me.Col_SellPrice.Name = "Col_SellPrice"
        Me.Col_SellPrice.ReadOnly = True
        '
        'Btn_Complete
        '
        Me.Btn_Complete.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Btn_Complete, "Btn_Complete")
        Me.Btn_Complete.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.Btn_Complete.FlatAppearance.BorderSize = 0
        Me.Btn_Complete.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.Btn_Complete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.Btn_Complete.Image = Global.PointOfSale_System.My.Resources.Resources.complete
        Me.Btn_Complete.Name = "Btn_Complete"
        Me.Btn_Complete.UseVisualStyleBackColor = False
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
        resources.ApplyResources(Me.Gb_Calc, "Gb_Calc")
        Me.Gb_Calc.Name = "Gb_Calc"
        Me.Gb_Calc.TabStop = False
        '
        'Btn_HideCalc
        '
        resources.ApplyResources(Me.Btn_HideCalc, "Btn_HideCalc")
        Me.Btn_HideCalc.BackColor = System.Drawing.Color.Transparent
        Me.Btn_HideCalc.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.Close
        Me.Btn_HideCalc.ForeColor = System.Drawing.Color.White
        Me.Btn_HideCalc.Name = "Btn_HideCalc"
        Me.Btn_HideCalc.UseVisualStyleBackColor = False
        '
        'txt_Calc
        '
        resources.ApplyResources(Me.txt_Calc, "txt_Calc")
        Me.txt_Calc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_Calc.Name = "txt_Calc"
        '
        'Btn_Seven
        '
        resources.ApplyResources(Me.Btn_Seven, "Btn_Seven")
        Me.Btn_Seven.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Seven.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Seven.ForeColor = System.Drawing.Color.White
        Me.Btn_Seven.Name = "Btn_Seven"
        Me.Btn_Seven.UseVisualStyleBackColor = False
        '
        'Btn_Dot
        '
        resources.ApplyResources(Me.Btn_Dot, "Btn_Dot")
        Me.Btn_Dot.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Dot.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Dot.ForeColor = System.Drawing.Color.White
        Me.Btn_Dot.Name = "Btn_Dot"
        Me.Btn_Dot.UseVisualStyleBackColor = False
        '
        'Btn_nine
        '
        resources.ApplyResources(Me.Btn_nine, "Btn_nine")
        Me.Btn_nine.BackColor = System.Drawing.Color.Indigo
        Me.Btn_nine.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_nine.ForeColor = System.Drawing.Color.White
        Me.Btn_nine.Name = "Btn_nine"
        Me.Btn_nine.UseVisualStyleBackColor = False
        '
        'Btn_Zero
        '
        resources.ApplyResources(Me.Btn_Zero, "Btn_Zero")
        Me.Btn_Zero.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Zero.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Zero.ForeColor = System.Drawing.Color.White
        Me.Btn_Zero.Name = "Btn_Zero"
        Me.Btn_Zero.UseVisualStyleBackColor = False
        '
        'Btn_eight
        '
        resources.ApplyResources(Me.Btn_eight, "Btn_eight")
        Me.Btn_eight.BackColor = System.Drawing.Color.Indigo
        Me.Btn_eight.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_eight.ForeColor = System.Drawing.Color.White
        Me.Btn_eight.Name = "Btn_eight"
        Me.Btn_eight.UseVisualStyleBackColor = False
        '
        'Btn_Done
        '
        resources.ApplyResources(Me.Btn_Done, "Btn_Done")
        Me.Btn_Done.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_Done.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Done.ForeColor = System.Drawing.Color.White
        Me.Btn_Done.Image = Global.PointOfSale_System.My.Resources.Resources.okNew___Copy
        Me.Btn_Done.Name = "Btn_Done"
        Me.Btn_Done.UseVisualStyleBackColor = False
        '
        'Btn_Five
        '
        resources.ApplyResources(Me.Btn_Five, "Btn_Five")
        Me.Btn_Five.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Five.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Five.ForeColor = System.Drawing.Color.White
        Me.Btn_Five.Name = "Btn_Five"
        Me.Btn_Five.UseVisualStyleBackColor = False
        '
        'Btn_BackSpace
        '
        resources.ApplyResources(Me.Btn_BackSpace, "Btn_BackSpace")
        Me.Btn_BackSpace.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_BackSpace.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_BackSpace.ForeColor = System.Drawing.Color.White
        Me.Btn_BackSpace.Image = Global.PointOfSale_System.My.Resources.Resources.backspaceNew
        Me.Btn_BackSpace.Name = "Btn_BackSpace"
        Me.Btn_BackSpace.UseVisualStyleBackColor = False
        '
        'Btn_Four
        '
        resources.ApplyResources(Me.Btn_Four, "Btn_Four")
        Me.Btn_Four.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Four.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Four.ForeColor = System.Drawing.Color.White
        Me.Btn_Four.Name = "Btn_Four"
        Me.Btn_Four.UseVisualStyleBackColor = False
        '
        'Btn_Three
        '
        resources.ApplyResources(Me.Btn_Three, "Btn_Three")
        Me.Btn_Three.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Three.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Three.ForeColor = System.Drawing.Color.White
        Me.Btn_Three.Name = "Btn_Three"
        Me.Btn_Three.UseVisualStyleBackColor = False
        '
        'Btn_Two
        '
        resources.ApplyResources(Me.Btn_Two, "Btn_Two")
        Me.Btn_Two.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Two.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Two.ForeColor = System.Drawing.Color.White
        Me.Btn_Two.Name = "Btn_Two"
        Me.Btn_Two.UseVisualStyleBackColor = False
        '
        'Btn_One
        '
        resources.ApplyResources(Me.Btn_One, "Btn_One")
        Me.Btn_One.BackColor = System.Drawing.Color.Indigo
        Me.Btn_One.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_One.ForeColor = System.Drawing.Color.White
        Me.Btn_One.Name = "Btn_One"
        Me.Btn_One.UseVisualStyleBackColor = False
        '
        'Btn_Six
        '
        resources.ApplyResources(Me.Btn_Six, "Btn_Six")
        Me.Btn_Six.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Six.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Six.ForeColor = System.Drawing.Color.White
        Me.Btn_Six.Name = "Btn_Six"
        Me.Btn_Six.UseVisualStyleBackColor = False
        '
        'Frm_Disposables
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Gb_Calc)
        Me.Controls.Add(Me.gv_data)
        Me.Controls.Add(Me.Btn_Complete)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_Disposables"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Btn_Complete, 0)
        Me.Controls.SetChildIndex(Me.gv_data, 0)
        Me.Controls.SetChildIndex(Me.Gb_Calc, 0)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Gb_Calc.ResumeLayout(False)
        Me.Gb_Calc.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents Gb_Calc As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_HideCalc As System.Windows.Forms.Button
    Friend WithEvents txt_Calc As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Seven As System.Windows.Forms.Button
    Friend WithEvents Btn_Dot As System.Windows.Forms.Button
    Friend WithEvents Btn_nine As System.Windows.Forms.Button
    Friend WithEvents Btn_Zero As System.Windows.Forms.Button
    Friend WithEvents Btn_eight As System.Windows.Forms.Button
    Friend WithEvents Btn_Done As System.Windows.Forms.Button
    Friend WithEvents Btn_Five As System.Windows.Forms.Button
    Friend WithEvents Btn_BackSpace As System.Windows.Forms.Button
    Friend WithEvents Btn_Four As System.Windows.Forms.Button
    Friend WithEvents Btn_Three As System.Windows.Forms.Button
    Friend WithEvents Btn_Two As System.Windows.Forms.Button
    Friend WithEvents Btn_One As System.Windows.Forms.Button
    Friend WithEvents Btn_Six As System.Windows.Forms.Button
    Friend WithEvents Btn_Complete As System.Windows.Forms.Button
    Friend WithEvents Col_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductsGroup As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Barcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ItemName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Tax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Qty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SellPrice As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
