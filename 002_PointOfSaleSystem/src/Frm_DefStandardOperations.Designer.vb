<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_DefStandardOperations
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_DefStandardOperations))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtVideoPath = New System.Windows.Forms.TextBox()
        Me.btn_vedio = New System.Windows.Forms.Button()
        Me.Cmb_LocationText = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ND_hight = New NumberBox()
        Me.ND_Width = New NumberBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Cmb_Location = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Cmb_ServiceName = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Pic_StandardImage = New System.Windows.Forms.PictureBox()
        Me.Btn_ClearImage = New System.Windows.Forms.Button()
        Me.Cb_IsActive = New System.Windows.Forms.CheckBox()
        Me.Lbl_ErrArName = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.Txt_Ordered = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txt_EnDescription = New System.Windows.Forms.TextBox()
        Me.Txt_ArDescription = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductNameAr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ArDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_EnDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Ordered = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_StandardImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_IsActive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_ServiceID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductNameEn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Descrip = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Location = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Width = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_hight = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_LocationText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_VideoPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox3.SuspendLayout()
        CType(Me.ND_hight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ND_Width, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.Pic_StandardImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Controls.Add(Me.txtVideoPath)
        Me.GroupBox3.Controls.Add(Me.btn_vedio)
        Me.GroupBox3.Controls.Add(Me.Cmb_LocationText)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.ND_hight)
        Me.GroupBox3.Controls.Add(Me.ND_Width)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Cmb_Location)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Cmb_ServiceName)
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Controls.Add(Me.Cb_IsActive)
        Me.GroupBox3.Controls.Add(Me.Lbl_ErrArName)
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Controls.Add(Me.ToolStrip1)
        Me.GroupBox3.Controls.Add(Me.Txt_Ordered)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Txt_EnDescription)
        Me.GroupBox3.Controls.Add(Me.Txt_ArDescription)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Name = "Panel1"
        '
        'txtVideoPath
        '
        resources.ApplyResources(Me.txtVideoPath, "txtVideoPath")
        Me.txtVideoPath.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtVideoPath.Name = "txtVideoPath"
        '
        'btn_vedio
        '
        resources.ApplyResources(Me.btn_vedio, "btn_vedio")
        Me.btn_vedio.BackColor = System.Drawing.Color.Indigo
        Me.btn_vedio.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_vedio.Name = "btn_vedio"
        Me.btn_vedio.UseVisualStyleBackColor = False
        '
        'Cmb_LocationText
        '
        resources.ApplyResources(Me.Cmb_LocationText, "Cmb_LocationText")
        Me.Cmb_LocationText.FormattingEnabled = True
        Me.Cmb_LocationText.Items.AddRange(New Object() {resources.GetString("Cmb_LocationText.Items"), resources.GetString("Cmb_LocationText.Items1"), resources.GetString("Cmb_LocationText.Items2"), resources.GetString("Cmb_LocationText.Items3"), resources.GetString("Cmb_LocationText.Items4"), resources.GetString("Cmb_LocationText.Items5"), resources.GetString("Cmb_LocationText.Items6"), resources.GetString("Cmb_LocationText.Items7"), resources.GetString("Cmb_LocationText.Items8")})
        Me.Cmb_LocationText.Name = "Cmb_LocationText"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'ND_hight
        '
        resources.ApplyResources(Me.ND_hight, "ND_hight")
        Me.ND_hight.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.ND_hight.Name = "ND_hight"
        '
        'ND_Width
        '
        resources.ApplyResources(Me.ND_Width, "ND_Width")
        Me.ND_Width.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.ND_Width.Name = "ND_Width"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Name = "Label4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
        '
        'Cmb_Location
        '
        resources.ApplyResources(Me.Cmb_Location, "Cmb_Location")
        Me.Cmb_Location.FormattingEnabled = True
        Me.Cmb_Location.Items.AddRange(New Object() {resources.GetString("Cmb_Location.Items"), resources.GetString("Cmb_Location.Items1"), resources.GetString("Cmb_Location.Items2"), resources.GetString("Cmb_Location.Items3"), resources.GetString("Cmb_Location.Items4"), resources.GetString("Cmb_Location.Items5"), resources.GetString("Cmb_Location.Items6"), resources.GetString("Cmb_Location.Items7"), resources.GetString("Cmb_Location.Items8")})
        Me.Cmb_Location.Name = "Cmb_Location"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Name = "Label9"
        '
        'Cmb_ServiceName
        '
        resources.ApplyResources(Me.Cmb_ServiceName, "Cmb_ServiceName")
        Me.Cmb_ServiceName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_ServiceName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_ServiceName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_ServiceName.FormattingEnabled = True
        Me.Cmb_ServiceName.Name = "Cmb_ServiceName"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.Pic_StandardImage)
        Me.Panel3.Controls.Add(Me.Btn_ClearImage)
        Me.Panel3.Name = "Panel3"
        '
        'Pic_StandardImage
        '
        Me.Pic_StandardImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Pic_StandardImage, "Pic_StandardImage")
        Me.Pic_StandardImage.Name = "Pic_StandardImage"
        Me.Pic_StandardImage.TabStop = False
        '
        'Btn_ClearImage
        '
        Me.Btn_ClearImage.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_ClearImage, "Btn_ClearImage")
        Me.Btn_ClearImage.ForeColor = System.Drawing.SystemColors.Window
        Me.Btn_ClearImage.Name = "Btn_ClearImage"
        Me.Btn_ClearImage.UseVisualStyleBackColor = False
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
        'Lbl_ErrArName
        '
        resources.ApplyResources(Me.Lbl_ErrArName, "Lbl_ErrArName")
        Me.Lbl_ErrArName.ForeColor = System.Drawing.Color.Red
        Me.Lbl_ErrArName.Name = "Lbl_ErrArName"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Name = "Panel2"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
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
        'Txt_Ordered
        '
        resources.ApplyResources(Me.Txt_Ordered, "Txt_Ordered")
        Me.Txt_Ordered.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Ordered.Name = "Txt_Ordered"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Name = "Label1"
        '
        'Txt_EnDescription
        '
        resources.ApplyResources(Me.Txt_EnDescription, "Txt_EnDescription")
        Me.Txt_EnDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt_EnDescription.Name = "Txt_EnDescription"
        '
        'Txt_ArDescription
        '
        resources.ApplyResources(Me.Txt_ArDescription, "Txt_ArDescription")
        Me.Txt_ArDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt_ArDescription.Name = "Txt_ArDescription"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.gv_data)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        Me.gv_data.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_ProductNameAr, Me.Col_ArDescription, Me.Col_EnDescription, Me.Col_Ordered, Me.Col_StandardImage, Me.Col_IsActive, Me.Col_ServiceID, Me.Col_ProductNameEn, Me.Col_Descrip, Me.Col_Location, Me.Col_Width, Me.Col_hight, Me.Col_LocationText, Me.Col_VideoPath})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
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
        'Col_ProductNameAr
        '
        Me.Col_ProductNameAr.DataPropertyName = "ProductNameAr"
        resources.ApplyResources(Me.Col_ProductNameAr, "Col_ProductNameAr")
        Me.Col_ProductNameAr.Name = "Col_ProductNameAr"
        Me.Col_ProductNameAr.ReadOnly = True
        '
        'Col_ArDescription
        '
        Me.Col_ArDescription.DataPropertyName = "ArDescription"
        Me.Col_ArDescription.FillWeight = 112.6203!
        resources.ApplyResources(Me.Col_ArDescription, "Col_ArDescription")
        Me.Col_ArDescription.Name = "Col_ArDescription"
        Me.Col_ArDescription.ReadOnly = True
        '
        'Col_EnDescription
        '
        Me.Col_EnDescription.DataPropertyName = "EnDescription"
        Me.Col_EnDescription.FillWeight = 112.6203!
        resources.ApplyResources(Me.Col_EnDescription, "Col_EnDescription")
        Me.Col_EnDescription.Name = "Col_EnDescription"
        Me.Col_EnDescription.ReadOnly = True
        '
        'Col_Ordered
        '
        Me.Col_Ordered.DataPropertyName = "Ordered"
        Me.Col_Ordered.FillWeight = 60.0!
        resources.ApplyResources(Me.Col_Ordered, "Col_Ordered")
        Me.Col_Ordered.Name = "Col_Ordered"
        Me.Col_Ordered.ReadOnly = True
        '
        'Col_StandardImage
        '
        Me.Col_StandardImage.DataPropertyName = "StandardImage"
        resources.ApplyResources(Me.Col_StandardImage, "Col_StandardImage")
        Me.Col_StandardImage.Name = "Col_StandardImage"
        Me.Col_StandardImage.ReadOnly = True
        Me.Col_StandardImage.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Col_IsActive
        '
        Me.Col_IsActive.DataPropertyName = "IsActive"
        resources.ApplyResources(Me.Col_IsActive, "Col_IsActive")
        Me.Col_IsActive.Name = "Col_IsActive"
        Me.Col_IsActive.ReadOnly = True
        '
        'Col_ServiceID
        '
        Me.Col_ServiceID.DataPropertyName = "ServiceID"
        resources.ApplyResources(Me.Col_ServiceID, "Col_ServiceID")
        Me.Col_ServiceID.Name = "Col_ServiceID"
        Me.Col_ServiceID.ReadOnly = True
        '
        'Col_ProductNameEn
        '
        Me.Col_ProductNameEn.DataPropertyName = "ProductNameEn"
        resources.ApplyResources(Me.Col_ProductNameEn, "Col_ProductNameEn")
        Me.Col_ProductNameEn.Name = "Col_ProductNameEn"
        Me.Col_ProductNameEn.ReadOnly = True
        '
        'Col_Descrip
        '
        Me.Col_Descrip.DataPropertyName = "Descrip"
        resources.ApplyResources(Me.Col_Descrip, "Col_Descrip")
        Me.Col_Descrip.Name = "Col_Descrip"
        Me.Col_Descrip.ReadOnly = True
        '
        'Col_Location
        '
        Me.Col_Location.DataPropertyName = "Location"
        resources.ApplyResources(Me.Col_Location, "Col_Location")
        Me.Col_Location.Name = "Col_Location"
        Me.Col_Location.ReadOnly = True
        '
        'Col_Width
        '
        Me.Col_Width.DataPropertyName = "Width"
        resources.ApplyResources(Me.Col_Width, "Col_Width")
        Me.Col_Width.Name = "Col_Width"
        Me.Col_Width.ReadOnly = True
        '
        'Col_hight
        '
        Me.Col_hight.DataPropertyName = "hight"
        resources.ApplyResources(Me.Col_hight, "Col_hight")
        Me.Col_hight.Name = "Col_hight"
        Me.Col_hight.ReadOnly = True
        '
        'Col_LocationText
        '
        Me.Col_LocationText.DataPropertyName = "LocationText"
        resources.ApplyResources(Me.Col_LocationText, "Col_LocationText")
        Me.Col_LocationText.Name = "Col_LocationText"
        Me.Col_LocationText.ReadOnly = True
        '
        'Col_VideoPath
        '
        Me.Col_VideoPath.DataPropertyName = "VideoPath"
        resources.ApplyResources(Me.Col_VideoPath, "Col_VideoPath")
        Me.Col_VideoPath.Name = "Col_VideoPath"
        Me.Col_VideoPath.ReadOnly = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.AutoEllipsis = True
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.BackgroundImage = My.Resources.Resources.closetest
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.ForeColor = System.Drawing.SystemColors.Window
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.SystemColors.Window
        Me.Label3.Name = "Label3"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Frm_DefStandardOperations
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_DefStandardOperations"
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.ND_hight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ND_Width, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        CType(Me.Pic_StandardImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_EnDescription As System.Windows.Forms.TextBox
    Friend WithEvents Txt_ArDescription As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Btn_Add As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents Txt_Ordered As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Lbl_ErrArName As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Pic_StandardImage As System.Windows.Forms.PictureBox
    Friend WithEvents Btn_ClearImage As System.Windows.Forms.Button
    Friend WithEvents Cb_IsActive As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Cmb_ServiceName As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Cmb_Location As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ND_hight As NumericUpDown
    Friend WithEvents ND_Width As NumericUpDown
    Friend WithEvents Cmb_LocationText As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtVideoPath As TextBox
    Friend WithEvents btn_vedio As Button
    Friend WithEvents Col_ID As DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductNameAr As DataGridViewTextBoxColumn
    Friend WithEvents Col_ArDescription As DataGridViewTextBoxColumn
    Friend WithEvents Col_EnDescription As DataGridViewTextBoxColumn
    Friend WithEvents Col_Ordered As DataGridViewTextBoxColumn
    Friend WithEvents Col_StandardImage As DataGridViewImageColumn
    Friend WithEvents Col_IsActive As DataGridViewCheckBoxColumn
    Friend WithEvents Col_ServiceID As DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductNameEn As DataGridViewTextBoxColumn
    Friend WithEvents Col_Descrip As DataGridViewTextBoxColumn
    Friend WithEvents Col_Location As DataGridViewTextBoxColumn
    Friend WithEvents Col_Width As DataGridViewTextBoxColumn
    Friend WithEvents Col_hight As DataGridViewTextBoxColumn
    Friend WithEvents Col_LocationText As DataGridViewTextBoxColumn
    Friend WithEvents Col_VideoPath As DataGridViewTextBoxColumn
End Class
