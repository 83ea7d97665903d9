<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ItemsGroup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ItemsGroup))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Txt_Ordered = New NumberBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Pic_GroupImage = New System.Windows.Forms.PictureBox()
        Me.Btn_ClearImage = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.Lbl_ErrArName = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmbPrinterName = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Cb_IsActive = New System.Windows.Forms.CheckBox()
        Me.Txt_EnName = New System.Windows.Forms.TextBox()
        Me.Txt_ArName = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ArName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_EnName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Ordered = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupImage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_IsActive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_PrinterName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupItems = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox3.SuspendLayout()
        CType(Me.Txt_Ordered, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.Pic_GroupImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        Me.lbl_Error.ForeColor = System.Drawing.Color.Navy
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Txt_Ordered)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Controls.Add(Me.ToolStrip1)
        Me.GroupBox3.Controls.Add(Me.Lbl_ErrArName)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Controls.Add(Me.cmbPrinterName)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Cb_IsActive)
        Me.GroupBox3.Controls.Add(Me.Txt_EnName)
        Me.GroupBox3.Controls.Add(Me.Txt_ArName)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Txt_Ordered
        '
        resources.ApplyResources(Me.Txt_Ordered, "Txt_Ordered")
        Me.Txt_Ordered.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt_Ordered.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Txt_Ordered.Name = "Txt_Ordered"
        Me.Txt_Ordered.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Name = "Label2"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.Pic_GroupImage)
        Me.Panel3.Controls.Add(Me.Btn_ClearImage)
        Me.Panel3.Name = "Panel3"
        '
        'Pic_GroupImage
        '
        Me.Pic_GroupImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Pic_GroupImage, "Pic_GroupImage")
        Me.Pic_GroupImage.Name = "Pic_GroupImage"
        Me.Pic_GroupImage.TabStop = False
        '
        'Btn_ClearImage
        '
        Me.Btn_ClearImage.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_ClearImage, "Btn_ClearImage")
        Me.Btn_ClearImage.ForeColor = System.Drawing.SystemColors.Window
        Me.Btn_ClearImage.Name = "Btn_ClearImage"
        Me.Btn_ClearImage.UseVisualStyleBackColor = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Add, Me.ToolStripLabel1, Me.Btn_Edit, Me.ToolStripLabel2, Me.Btn_Delete, Me.ToolStripLabel3, Me.Btn_Refresh})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'Btn_Add
        '
        resources.ApplyResources(Me.Btn_Add, "Btn_Add")
        Me.Btn_Add.Image = Global.PointOfSale_System.My.Resources.Resources.add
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
        Me.Btn_Edit.Image = Global.PointOfSale_System.My.Resources.Resources.edit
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
        Me.Btn_Delete.Image = Global.PointOfSale_System.My.Resources.Resources.delete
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
        Me.Btn_Refresh.Image = Global.PointOfSale_System.My.Resources.Resources.refresh
        Me.Btn_Refresh.Name = "Btn_Refresh"
        '
        'Lbl_ErrArName
        '
        resources.ApplyResources(Me.Lbl_ErrArName, "Lbl_ErrArName")
        Me.Lbl_ErrArName.ForeColor = System.Drawing.Color.Red
        Me.Lbl_ErrArName.Name = "Lbl_ErrArName"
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
        'cmbPrinterName
        '
        resources.ApplyResources(Me.cmbPrinterName, "cmbPrinterName")
        Me.cmbPrinterName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbPrinterName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbPrinterName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.cmbPrinterName.FormattingEnabled = True
        Me.cmbPrinterName.Name = "cmbPrinterName"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Name = "Label12"
        '
        'Cb_IsActive
        '
        resources.ApplyResources(Me.Cb_IsActive, "Cb_IsActive")
        Me.Cb_IsActive.Checked = True
        Me.Cb_IsActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_IsActive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cb_IsActive.Name = "Cb_IsActive"
        Me.Cb_IsActive.UseVisualStyleBackColor = True
        '
        'Txt_EnName
        '
        resources.ApplyResources(Me.Txt_EnName, "Txt_EnName")
        Me.Txt_EnName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_EnName.Name = "Txt_EnName"
        '
        'Txt_ArName
        '
        resources.ApplyResources(Me.Txt_ArName, "Txt_ArName")
        Me.Txt_ArName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ArName.Name = "Txt_ArName"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.gv_data)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_ArName, Me.Col_EnName, Me.Col_Ordered, Me.Col_GroupImage, Me.Col_IsActive, Me.Col_PrinterName, Me.Col_GroupItems})
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
        Me.gv_data.RowHeadersVisible = False
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'Col_ArName
        '
        Me.Col_ArName.DataPropertyName = "ArName"
        Me.Col_ArName.FillWeight = 109.893!
        resources.ApplyResources(Me.Col_ArName, "Col_ArName")
        Me.Col_ArName.Name = "Col_ArName"
        Me.Col_ArName.ReadOnly = True
        '
        'Col_EnName
        '
        Me.Col_EnName.DataPropertyName = "EnName"
        Me.Col_EnName.FillWeight = 109.893!
        resources.ApplyResources(Me.Col_EnName, "Col_EnName")
        Me.Col_EnName.Name = "Col_EnName"
        Me.Col_EnName.ReadOnly = True
        '
        'Col_Ordered
        '
        Me.Col_Ordered.DataPropertyName = "Ordered"
        Me.Col_Ordered.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_Ordered, "Col_Ordered")
        Me.Col_Ordered.Name = "Col_Ordered"
        Me.Col_Ordered.ReadOnly = True
        '
        'Col_GroupImage
        '
        Me.Col_GroupImage.DataPropertyName = "GroupImage"
        resources.ApplyResources(Me.Col_GroupImage, "Col_GroupImage")
        Me.Col_GroupImage.Name = "Col_GroupImage"
        Me.Col_GroupImage.ReadOnly = True
        '
        'Col_IsActive
        '
        Me.Col_IsActive.DataPropertyName = "IsActive"
        resources.ApplyResources(Me.Col_IsActive, "Col_IsActive")
        Me.Col_IsActive.Name = "Col_IsActive"
        Me.Col_IsActive.ReadOnly = True
        Me.Col_IsActive.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_IsActive.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_PrinterName
        '
        Me.Col_PrinterName.DataPropertyName = "PrinterName"
        resources.ApplyResources(Me.Col_PrinterName, "Col_PrinterName")
        Me.Col_PrinterName.Name = "Col_PrinterName"
        Me.Col_PrinterName.ReadOnly = True
        '
        'Col_GroupItems
        '
        Me.Col_GroupItems.DataPropertyName = "GroupItems"
        resources.ApplyResources(Me.Col_GroupItems, "Col_GroupItems")
        Me.Col_GroupItems.Name = "Col_GroupItems"
        Me.Col_GroupItems.ReadOnly = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.AutoEllipsis = True
        Me.Button2.BackColor = System.Drawing.Color.White
        Me.Button2.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.closetest
        Me.Button2.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.ForeColor = System.Drawing.SystemColors.Window
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.Window
        Me.Label1.Name = "Label1"
        '
        'Frm_ItemsGroup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_ItemsGroup"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.Button2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.Txt_Ordered, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        CType(Me.Pic_GroupImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents Btn_Refresh As ToolStripButton
    Friend WithEvents Btn_Delete As ToolStripButton
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents Btn_Edit As ToolStripButton
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Btn_Add As ToolStripButton
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Txt_ArName As TextBox
    Friend WithEvents Cb_IsActive As CheckBox
    Friend WithEvents Txt_EnName As TextBox
    Friend WithEvents Btn_ClearImage As Button
    Friend WithEvents Pic_GroupImage As PictureBox
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents cmbPrinterName As ComboBox
    Friend WithEvents Label12 As Label
    Public WithEvents Button2 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Lbl_ErrArName As Label
    Friend WithEvents gv_data As DataGridView
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents Col_ID As DataGridViewTextBoxColumn
    Friend WithEvents Col_ArName As DataGridViewTextBoxColumn
    Friend WithEvents Col_EnName As DataGridViewTextBoxColumn
    Friend WithEvents Col_Ordered As DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupImage As DataGridViewTextBoxColumn
    Friend WithEvents Col_IsActive As DataGridViewCheckBoxColumn
    Friend WithEvents Col_PrinterName As DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupItems As DataGridViewTextBoxColumn
    Friend WithEvents Txt_Ordered As NumericUpDown
End Class
