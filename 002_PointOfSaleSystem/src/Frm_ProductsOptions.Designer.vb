<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ProductsOptions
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ProductsOptions))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TV_Data = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Cancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CB_IsActive = New System.Windows.Forms.CheckBox()
        Me.Lbl_ErrArName = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Txt_ArName = New System.Windows.Forms.TextBox()
        Me.Txt_EnName = New System.Windows.Forms.TextBox()
        Me.Gb_Options = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Txt_Price = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Btn_addOptions = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txt_Descriptions = New System.Windows.Forms.TextBox()
        Me.Btn_Delete = New System.Windows.Forms.Button()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_Item = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_Descriptions = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Price = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GB_OptionD = New System.Windows.Forms.GroupBox()
        Me.GroupBox5.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Gb_Options.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_OptionD.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        Me.lbl_Error.ForeColor = System.Drawing.Color.Navy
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
        Me.ImageList1.Images.SetKeyName(3, "bullet-icon-items-icon-lines-icon-list-icon-menu-icon-options-icon-points-icon-a" &
        "qua-turquoise-blue-png-clipart.jpg")
        Me.ImageList1.Images.SetKeyName(4, "items-icon-29.jpg")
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
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.ForeColor = System.Drawing.SystemColors.Window
        Me.Label21.Name = "Label21"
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
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button2)
        Me.GroupBox5.Controls.Add(Me.Label21)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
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
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Add, Me.ToolStripLabel1, Me.Btn_Edit, Me.ToolStripLabel2, Me.Btn_Cancel, Me.ToolStripLabel3, Me.Btn_Refresh})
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
        'Btn_Cancel
        '
        resources.ApplyResources(Me.Btn_Cancel, "Btn_Cancel")
        Me.Btn_Cancel.Image = My.Resources.Resources.delete
        Me.Btn_Cancel.Name = "Btn_Cancel"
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
        'miniToolStrip
        '
        Me.miniToolStrip.AccessibleRole = System.Windows.Forms.AccessibleRole.ButtonDropDown
        resources.ApplyResources(Me.miniToolStrip, "miniToolStrip")
        Me.miniToolStrip.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.miniToolStrip.Name = "miniToolStrip"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CB_IsActive)
        Me.GroupBox1.Controls.Add(Me.Lbl_ErrArName)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Txt_ArName)
        Me.GroupBox1.Controls.Add(Me.Txt_EnName)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'CB_IsActive
        '
        resources.ApplyResources(Me.CB_IsActive, "CB_IsActive")
        Me.CB_IsActive.Checked = True
        Me.CB_IsActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_IsActive.Name = "CB_IsActive"
        Me.CB_IsActive.UseVisualStyleBackColor = True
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
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel4.Name = "Panel4"
        '
        'Txt_ArName
        '
        resources.ApplyResources(Me.Txt_ArName, "Txt_ArName")
        Me.Txt_ArName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ArName.Name = "Txt_ArName"
        '
        'Txt_EnName
        '
        resources.ApplyResources(Me.Txt_EnName, "Txt_EnName")
        Me.Txt_EnName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_EnName.Name = "Txt_EnName"
        '
        'Gb_Options
        '
        Me.Gb_Options.Controls.Add(Me.Label1)
        Me.Gb_Options.Controls.Add(Me.Panel8)
        Me.Gb_Options.Controls.Add(Me.Txt_Price)
        Me.Gb_Options.Controls.Add(Me.Label6)
        Me.Gb_Options.Controls.Add(Me.Btn_addOptions)
        Me.Gb_Options.Controls.Add(Me.Panel2)
        Me.Gb_Options.Controls.Add(Me.txt_Descriptions)
        resources.ApplyResources(Me.Gb_Options, "Gb_Options")
        Me.Gb_Options.Name = "Gb_Options"
        Me.Gb_Options.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'Panel8
        '
        resources.ApplyResources(Me.Panel8, "Panel8")
        Me.Panel8.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel8.Name = "Panel8"
        '
        'Txt_Price
        '
        resources.ApplyResources(Me.Txt_Price, "Txt_Price")
        Me.Txt_Price.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Price.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Txt_Price.Name = "Txt_Price"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Name = "Label6"
        '
        'Btn_addOptions
        '
        resources.ApplyResources(Me.Btn_addOptions, "Btn_addOptions")
        Me.Btn_addOptions.Image = My.Resources.Resources.addbutton
        Me.Btn_addOptions.Name = "Btn_addOptions"
        Me.Btn_addOptions.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Name = "Panel2"
        '
        'txt_Descriptions
        '
        resources.ApplyResources(Me.txt_Descriptions, "txt_Descriptions")
        Me.txt_Descriptions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_Descriptions.Name = "txt_Descriptions"
        '
        'Btn_Delete
        '
        resources.ApplyResources(Me.Btn_Delete, "Btn_Delete")
        Me.Btn_Delete.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Delete.BackgroundImage = My.Resources.Resources.recycle_bin_icon_57163
        Me.Btn_Delete.ForeColor = System.Drawing.Color.White
        Me.Btn_Delete.Name = "Btn_Delete"
        Me.Btn_Delete.UseVisualStyleBackColor = False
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
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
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
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Item, Me.Col_Descriptions, Me.Col_Price})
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
        Me.gv_data.MultiSelect = False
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
        'Col_Descriptions
        '
        Me.Col_Descriptions.DataPropertyName = "Descriptions"
        Me.Col_Descriptions.FillWeight = 150.0!
        resources.ApplyResources(Me.Col_Descriptions, "Col_Descriptions")
        Me.Col_Descriptions.Name = "Col_Descriptions"
        Me.Col_Descriptions.ReadOnly = True
        '
        'Col_Price
        '
        Me.Col_Price.DataPropertyName = "Price"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.Col_Price.DefaultCellStyle = DataGridViewCellStyle6
        Me.Col_Price.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_Price, "Col_Price")
        Me.Col_Price.Name = "Col_Price"
        Me.Col_Price.ReadOnly = True
        '
        'GB_OptionD
        '
        Me.GB_OptionD.Controls.Add(Me.Btn_Delete)
        Me.GB_OptionD.Controls.Add(Me.gv_data)
        Me.GB_OptionD.Controls.Add(Me.Gb_Options)
        resources.ApplyResources(Me.GB_OptionD, "GB_OptionD")
        Me.GB_OptionD.Name = "GB_OptionD"
        Me.GB_OptionD.TabStop = False
        '
        'Frm_ProductsOptions
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GB_OptionD)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.TV_Data)
        Me.Controls.Add(Me.GroupBox5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_ProductsOptions"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox5, 0)
        Me.Controls.SetChildIndex(Me.TV_Data, 0)
        Me.Controls.SetChildIndex(Me.GroupBox9, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GB_OptionD, 0)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Gb_Options.ResumeLayout(False)
        Me.Gb_Options.PerformLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_OptionD.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TV_Data As System.Windows.Forms.TreeView
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Btn_Add As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Cancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents miniToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Gb_Options As System.Windows.Forms.GroupBox
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents Btn_Delete As System.Windows.Forms.Button
    Friend WithEvents Lbl_ErrArName As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Txt_ArName As System.Windows.Forms.TextBox
    Friend WithEvents Txt_EnName As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt_Descriptions As System.Windows.Forms.TextBox
    Friend WithEvents GB_OptionD As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_addOptions As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Txt_Price As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CB_IsActive As System.Windows.Forms.CheckBox
    Friend WithEvents Col_Item As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Col_Descriptions As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Price As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
