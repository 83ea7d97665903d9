<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_DispatchDetails
    Inherits System.Windows.Forms.Form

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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_DispatchDetails))
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.gv_Items = New System.Windows.Forms.DataGridView()
        Me.Col_Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Item_Barcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ItemNameD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PriceD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lbl_sum = New System.Windows.Forms.Label()
        Me.lbl_material = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbl_Phone = New System.Windows.Forms.Label()
        Me.lbl_CustomerName = New System.Windows.Forms.Label()
        Me.lbl_DAddress = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.lbl_RemindMe = New System.Windows.Forms.Label()
        Me.Gv_Remember = New System.Windows.Forms.DataGridView()
        Me.Col_Barcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ID1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ItemNameA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lbl_OrderNo = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.gv_Items, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.Gv_Remember, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.gv_Items)
        Me.GroupBox1.Controls.Add(Me.lbl_sum)
        Me.GroupBox1.Controls.Add(Me.lbl_material)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'gv_Items
        '
        Me.gv_Items.AllowUserToAddRows = False
        Me.gv_Items.AllowUserToResizeColumns = False
        Me.gv_Items.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.gv_Items.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_Items.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_Items.BackgroundColor = System.Drawing.Color.White
        Me.gv_Items.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.gv_Items.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Red
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_Items.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_Items.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_Items.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Qty, Me.Col_Item_Barcode, Me.Col_ItemNameD, Me.Col_PriceD})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_Items.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.gv_Items, "gv_Items")
        Me.gv_Items.Name = "gv_Items"
        Me.gv_Items.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_Items.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_Items.RowHeadersVisible = False
        Me.gv_Items.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.gv_Items.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.gv_Items.RowTemplate.Height = 35
        Me.gv_Items.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_Items.TabStop = False
        '
        'Col_Qty
        '
        Me.Col_Qty.DataPropertyName = "ID"
        Me.Col_Qty.FillWeight = 25.0!
        resources.ApplyResources(Me.Col_Qty, "Col_Qty")
        Me.Col_Qty.Name = "Col_Qty"
        Me.Col_Qty.ReadOnly = True
        '
        'Col_Item_Barcode
        '
        Me.Col_Item_Barcode.DataPropertyName = "Item_Barcode"
        resources.ApplyResources(Me.Col_Item_Barcode, "Col_Item_Barcode")
        Me.Col_Item_Barcode.Name = "Col_Item_Barcode"
        Me.Col_Item_Barcode.ReadOnly = True
        '
        'Col_ItemNameD
        '
        Me.Col_ItemNameD.DataPropertyName = "ItemName"
        Me.Col_ItemNameD.FillWeight = 170.0!
        resources.ApplyResources(Me.Col_ItemNameD, "Col_ItemNameD")
        Me.Col_ItemNameD.Name = "Col_ItemNameD"
        Me.Col_ItemNameD.ReadOnly = True
        '
        'Col_PriceD
        '
        Me.Col_PriceD.DataPropertyName = "Price"
        DataGridViewCellStyle6.Format = "N3"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.Col_PriceD.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.Col_PriceD, "Col_PriceD")
        Me.Col_PriceD.Name = "Col_PriceD"
        Me.Col_PriceD.ReadOnly = True
        '
        'lbl_sum
        '
        Me.lbl_sum.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.lbl_sum, "lbl_sum")
        Me.lbl_sum.ForeColor = System.Drawing.Color.Red
        Me.lbl_sum.Name = "lbl_sum"
        '
        'lbl_material
        '
        Me.lbl_material.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.lbl_material, "lbl_material")
        Me.lbl_material.Name = "lbl_material"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.Cancel)
        Me.GroupBox2.Controls.Add(Me.lbl_RemindMe)
        Me.GroupBox2.Controls.Add(Me.Gv_Remember)
        Me.GroupBox2.Controls.Add(Me.lbl_OrderNo)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.RoyalBlue
        Me.Panel1.Controls.Add(Me.lbl_Phone)
        Me.Panel1.Controls.Add(Me.lbl_CustomerName)
        Me.Panel1.Controls.Add(Me.lbl_DAddress)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lbl_Phone
        '
        Me.lbl_Phone.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_Phone, "lbl_Phone")
        Me.lbl_Phone.ForeColor = System.Drawing.Color.Yellow
        Me.lbl_Phone.Name = "lbl_Phone"
        '
        'lbl_CustomerName
        '
        Me.lbl_CustomerName.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_CustomerName, "lbl_CustomerName")
        Me.lbl_CustomerName.ForeColor = System.Drawing.Color.Yellow
        Me.lbl_CustomerName.Name = "lbl_CustomerName"
        '
        'lbl_DAddress
        '
        Me.lbl_DAddress.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbl_DAddress, "lbl_DAddress")
        Me.lbl_DAddress.ForeColor = System.Drawing.Color.Yellow
        Me.lbl_DAddress.Name = "lbl_DAddress"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.DimGray
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Cancel
        '
        Me.Cancel.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Cancel, "Cancel")
        Me.Cancel.Name = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = False
        '
        'lbl_RemindMe
        '
        Me.lbl_RemindMe.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.lbl_RemindMe, "lbl_RemindMe")
        Me.lbl_RemindMe.ForeColor = System.Drawing.Color.Cornsilk
        Me.lbl_RemindMe.Name = "lbl_RemindMe"
        '
        'Gv_Remember
        '
        Me.Gv_Remember.AllowUserToAddRows = False
        Me.Gv_Remember.AllowUserToResizeColumns = False
        Me.Gv_Remember.AllowUserToResizeRows = False
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.Red
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Yellow
        Me.Gv_Remember.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.Gv_Remember.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Gv_Remember.BackgroundColor = System.Drawing.Color.Red
        Me.Gv_Remember.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Gv_Remember.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.Red
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Gv_Remember.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.Gv_Remember.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Gv_Remember.ColumnHeadersVisible = False
        Me.Gv_Remember.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Barcode, Me.Col_ID1, Me.Col_ItemNameA})
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.Red
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Gv_Remember.DefaultCellStyle = DataGridViewCellStyle9
        resources.ApplyResources(Me.Gv_Remember, "Gv_Remember")
        Me.Gv_Remember.MultiSelect = False
        Me.Gv_Remember.Name = "Gv_Remember"
        Me.Gv_Remember.ReadOnly = True
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.Red
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Gv_Remember.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.Gv_Remember.RowHeadersVisible = False
        Me.Gv_Remember.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.Red
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Yellow
        Me.Gv_Remember.RowsDefaultCellStyle = DataGridViewCellStyle11
        Me.Gv_Remember.RowTemplate.Height = 35
        Me.Gv_Remember.TabStop = False
        '
        'Col_Barcode
        '
        Me.Col_Barcode.DataPropertyName = "Item_Barcode"
        resources.ApplyResources(Me.Col_Barcode, "Col_Barcode")
        Me.Col_Barcode.Name = "Col_Barcode"
        Me.Col_Barcode.ReadOnly = True
        '
        'Col_ID1
        '
        Me.Col_ID1.DataPropertyName = "ID"
        Me.Col_ID1.FillWeight = 10.0!
        resources.ApplyResources(Me.Col_ID1, "Col_ID1")
        Me.Col_ID1.Name = "Col_ID1"
        Me.Col_ID1.ReadOnly = True
        '
        'Col_ItemNameA
        '
        Me.Col_ItemNameA.DataPropertyName = "ItemName"
        Me.Col_ItemNameA.FillWeight = 47.41374!
        resources.ApplyResources(Me.Col_ItemNameA, "Col_ItemNameA")
        Me.Col_ItemNameA.Name = "Col_ItemNameA"
        Me.Col_ItemNameA.ReadOnly = True
        '
        'lbl_OrderNo
        '
        Me.lbl_OrderNo.BackColor = System.Drawing.Color.OliveDrab
        resources.ApplyResources(Me.lbl_OrderNo, "lbl_OrderNo")
        Me.lbl_OrderNo.ForeColor = System.Drawing.Color.White
        Me.lbl_OrderNo.Name = "lbl_OrderNo"
        '
        'Frm_DispatchDetails
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_DispatchDetails"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.gv_Items, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.Gv_Remember, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents gv_Items As System.Windows.Forms.DataGridView
    Friend WithEvents lbl_material As System.Windows.Forms.Label
    Friend WithEvents lbl_RemindMe As System.Windows.Forms.Label
    Public WithEvents Gv_Remember As System.Windows.Forms.DataGridView
    Friend WithEvents lbl_OrderNo As System.Windows.Forms.Label
    Friend WithEvents Col_Barcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ID1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ItemNameA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lbl_sum As System.Windows.Forms.Label
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbl_Phone As System.Windows.Forms.Label
    Friend WithEvents lbl_CustomerName As System.Windows.Forms.Label
    Friend WithEvents lbl_DAddress As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Col_Qty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Item_Barcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ItemNameD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PriceD As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
