<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Company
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Company))
        Dim GroupBox2 As System.Windows.Forms.GroupBox
        Dim DataGridViewCellStyle114 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle115 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle116 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle117 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle118 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle119 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ArName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_EnName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CompAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Phone = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Fax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Website = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Email = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Logo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_UnderTax = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_TaxNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_StartWorkDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CompanyName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_StartWork = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_EndWork = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Pic_Logo = New System.Windows.Forms.PictureBox()
        Me.Btn_ClearImage = New System.Windows.Forms.Button()
        Me.Lbl_ErrArName = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Dtp_StartWork = New System.Windows.Forms.DateTimePicker()
        Me.Dtp_EndWork = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Dtp_StartWorkDate = New System.Windows.Forms.DateTimePicker()
        Me.Txt_Phone = New System.Windows.Forms.TextBox()
        Me.Txt_Email = New System.Windows.Forms.TextBox()
        Me.Txt_Fax = New System.Windows.Forms.TextBox()
        Me.Txt_Website = New System.Windows.Forms.TextBox()
        Me.Txt_CompAddress = New System.Windows.Forms.TextBox()
        Me.Txt_EnName = New System.Windows.Forms.TextBox()
        Me.Txt_ArName = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CB_UnderTax = New System.Windows.Forms.CheckBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Txt_TaxNumber = New System.Windows.Forms.TextBox()
        Me.Dtp_TaxDate = New System.Windows.Forms.DateTimePicker()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        GroupBox2 = New System.Windows.Forms.GroupBox()
        GroupBox2.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.Panel9.SuspendLayout()
        CType(Me.Pic_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox2
        '
        GroupBox2.BackColor = System.Drawing.Color.Transparent
        GroupBox2.Controls.Add(Me.gv_data)
        resources.ApplyResources(GroupBox2, "GroupBox2")
        GroupBox2.Name = "GroupBox2"
        GroupBox2.TabStop = False
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        Me.gv_data.AllowUserToResizeRows = False
        DataGridViewCellStyle114.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle114.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle114
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle115.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle115.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle115.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle115.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle115.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle115.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle115.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle115
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_ArName, Me.Col_EnName, Me.Col_CompAddress, Me.Col_Phone, Me.Col_Fax, Me.Col_Website, Me.Col_Email, Me.Col_Logo, Me.Col_UnderTax, Me.Col_TaxNumber, Me.Col_TaxDate, Me.Col_StartWorkDate, Me.Col_CompanyName, Me.Col_StartWork, Me.Col_EndWork})
        DataGridViewCellStyle116.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle116.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle116.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle116.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle116.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle116.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle116.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle116
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
        DataGridViewCellStyle117.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle117.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle117.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle117.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle117.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle117.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle117.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle117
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
        resources.ApplyResources(Me.Col_ArName, "Col_ArName")
        Me.Col_ArName.Name = "Col_ArName"
        Me.Col_ArName.ReadOnly = True
        '
        'Col_EnName
        '
        Me.Col_EnName.DataPropertyName = "EnName"
        resources.ApplyResources(Me.Col_EnName, "Col_EnName")
        Me.Col_EnName.Name = "Col_EnName"
        Me.Col_EnName.ReadOnly = True
        '
        'Col_CompAddress
        '
        Me.Col_CompAddress.DataPropertyName = "CompAddress"
        Me.Col_CompAddress.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_CompAddress, "Col_CompAddress")
        Me.Col_CompAddress.Name = "Col_CompAddress"
        Me.Col_CompAddress.ReadOnly = True
        '
        'Col_Phone
        '
        Me.Col_Phone.DataPropertyName = "Phone"
        Me.Col_Phone.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_Phone, "Col_Phone")
        Me.Col_Phone.Name = "Col_Phone"
        Me.Col_Phone.ReadOnly = True
        '
        'Col_Fax
        '
        Me.Col_Fax.DataPropertyName = "Fax"
        resources.ApplyResources(Me.Col_Fax, "Col_Fax")
        Me.Col_Fax.Name = "Col_Fax"
        Me.Col_Fax.ReadOnly = True
        '
        'Col_Website
        '
        Me.Col_Website.DataPropertyName = "Website"
        resources.ApplyResources(Me.Col_Website, "Col_Website")
        Me.Col_Website.Name = "Col_Website"
        Me.Col_Website.ReadOnly = True
        '
        'Col_Email
        '
        Me.Col_Email.DataPropertyName = "Email"
        resources.ApplyResources(Me.Col_Email, "Col_Email")
        Me.Col_Email.Name = "Col_Email"
        Me.Col_Email.ReadOnly = True
        '
        'Col_Logo
        '
        Me.Col_Logo.DataPropertyName = "Logo"
        resources.ApplyResources(Me.Col_Logo, "Col_Logo")
        Me.Col_Logo.Name = "Col_Logo"
        Me.Col_Logo.ReadOnly = True
        '
        'Col_UnderTax
        '
        Me.Col_UnderTax.DataPropertyName = "UnderTax"
        resources.ApplyResources(Me.Col_UnderTax, "Col_UnderTax")
        Me.Col_UnderTax.Name = "Col_UnderTax"
        Me.Col_UnderTax.ReadOnly = True
        Me.Col_UnderTax.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_UnderTax.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_TaxNumber
        '
        Me.Col_TaxNumber.DataPropertyName = "TaxNumber"
        resources.ApplyResources(Me.Col_TaxNumber, "Col_TaxNumber")
        Me.Col_TaxNumber.Name = "Col_TaxNumber"
        Me.Col_TaxNumber.ReadOnly = True
        '
        'Col_TaxDate
        '
        Me.Col_TaxDate.DataPropertyName = "TaxDate"
        DataGridViewCellStyle118.Format = "f"
        DataGridViewCellStyle118.NullValue = Nothing
        Me.Col_TaxDate.DefaultCellStyle = DataGridViewCellStyle118
        resources.ApplyResources(Me.Col_TaxDate, "Col_TaxDate")
        Me.Col_TaxDate.Name = "Col_TaxDate"
        Me.Col_TaxDate.ReadOnly = True
        '
        'Col_StartWorkDate
        '
        Me.Col_StartWorkDate.DataPropertyName = "StartWorkDate"
        DataGridViewCellStyle119.Format = "f"
        DataGridViewCellStyle119.NullValue = Nothing
        Me.Col_StartWorkDate.DefaultCellStyle = DataGridViewCellStyle119
        resources.ApplyResources(Me.Col_StartWorkDate, "Col_StartWorkDate")
        Me.Col_StartWorkDate.Name = "Col_StartWorkDate"
        Me.Col_StartWorkDate.ReadOnly = True
        '
        'Col_CompanyName
        '
        Me.Col_CompanyName.DataPropertyName = "CompanyName"
        resources.ApplyResources(Me.Col_CompanyName, "Col_CompanyName")
        Me.Col_CompanyName.Name = "Col_CompanyName"
        Me.Col_CompanyName.ReadOnly = True
        '
        'Col_StartWork
        '
        Me.Col_StartWork.DataPropertyName = "StartWork"
        resources.ApplyResources(Me.Col_StartWork, "Col_StartWork")
        Me.Col_StartWork.Name = "Col_StartWork"
        Me.Col_StartWork.ReadOnly = True
        '
        'Col_EndWork
        '
        Me.Col_EndWork.DataPropertyName = "EndWork"
        resources.ApplyResources(Me.Col_EndWork, "Col_EndWork")
        Me.Col_EndWork.Name = "Col_EndWork"
        Me.Col_EndWork.ReadOnly = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Panel9)
        Me.GroupBox3.Controls.Add(Me.Lbl_ErrArName)
        Me.GroupBox3.Controls.Add(Me.Panel7)
        Me.GroupBox3.Controls.Add(Me.Panel6)
        Me.GroupBox3.Controls.Add(Me.Panel5)
        Me.GroupBox3.Controls.Add(Me.Panel4)
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Controls.Add(Me.ToolStrip1)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.Dtp_StartWorkDate)
        Me.GroupBox3.Controls.Add(Me.Txt_Phone)
        Me.GroupBox3.Controls.Add(Me.Txt_Email)
        Me.GroupBox3.Controls.Add(Me.Txt_Fax)
        Me.GroupBox3.Controls.Add(Me.Txt_Website)
        Me.GroupBox3.Controls.Add(Me.Txt_CompAddress)
        Me.GroupBox3.Controls.Add(Me.Txt_EnName)
        Me.GroupBox3.Controls.Add(Me.Txt_ArName)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Panel9
        '
        resources.ApplyResources(Me.Panel9, "Panel9")
        Me.Panel9.Controls.Add(Me.Pic_Logo)
        Me.Panel9.Controls.Add(Me.Btn_ClearImage)
        Me.Panel9.Name = "Panel9"
        '
        'Pic_Logo
        '
        Me.Pic_Logo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Pic_Logo, "Pic_Logo")
        Me.Pic_Logo.Name = "Pic_Logo"
        Me.Pic_Logo.TabStop = False
        '
        'Btn_ClearImage
        '
        resources.ApplyResources(Me.Btn_ClearImage, "Btn_ClearImage")
        Me.Btn_ClearImage.Name = "Btn_ClearImage"
        Me.Btn_ClearImage.UseVisualStyleBackColor = True
        '
        'Lbl_ErrArName
        '
        resources.ApplyResources(Me.Lbl_ErrArName, "Lbl_ErrArName")
        Me.Lbl_ErrArName.ForeColor = System.Drawing.Color.Red
        Me.Lbl_ErrArName.Name = "Lbl_ErrArName"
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
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Name = "Panel2"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Name = "Panel1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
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
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.Dtp_StartWork)
        Me.GroupBox4.Controls.Add(Me.Dtp_EndWork)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Dtp_StartWork
        '
        resources.ApplyResources(Me.Dtp_StartWork, "Dtp_StartWork")
        Me.Dtp_StartWork.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_StartWork.Name = "Dtp_StartWork"
        '
        'Dtp_EndWork
        '
        resources.ApplyResources(Me.Dtp_EndWork, "Dtp_EndWork")
        Me.Dtp_EndWork.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_EndWork.Name = "Dtp_EndWork"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Dtp_StartWorkDate
        '
        resources.ApplyResources(Me.Dtp_StartWorkDate, "Dtp_StartWorkDate")
        Me.Dtp_StartWorkDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_StartWorkDate.Name = "Dtp_StartWorkDate"
        '
        'Txt_Phone
        '
        resources.ApplyResources(Me.Txt_Phone, "Txt_Phone")
        Me.Txt_Phone.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Phone.Name = "Txt_Phone"
        '
        'Txt_Email
        '
        resources.ApplyResources(Me.Txt_Email, "Txt_Email")
        Me.Txt_Email.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Email.Name = "Txt_Email"
        '
        'Txt_Fax
        '
        resources.ApplyResources(Me.Txt_Fax, "Txt_Fax")
        Me.Txt_Fax.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Fax.Name = "Txt_Fax"
        '
        'Txt_Website
        '
        resources.ApplyResources(Me.Txt_Website, "Txt_Website")
        Me.Txt_Website.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Website.Name = "Txt_Website"
        '
        'Txt_CompAddress
        '
        resources.ApplyResources(Me.Txt_CompAddress, "Txt_CompAddress")
        Me.Txt_CompAddress.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_CompAddress.Name = "Txt_CompAddress"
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
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.CB_UnderTax)
        Me.GroupBox5.Controls.Add(Me.Panel8)
        Me.GroupBox5.Controls.Add(Me.Txt_TaxNumber)
        Me.GroupBox5.Controls.Add(Me.Dtp_TaxDate)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'CB_UnderTax
        '
        resources.ApplyResources(Me.CB_UnderTax, "CB_UnderTax")
        Me.CB_UnderTax.Checked = True
        Me.CB_UnderTax.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_UnderTax.Name = "CB_UnderTax"
        Me.CB_UnderTax.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.SystemColors.ActiveCaption
        resources.ApplyResources(Me.Panel8, "Panel8")
        Me.Panel8.Name = "Panel8"
        '
        'Txt_TaxNumber
        '
        Me.Txt_TaxNumber.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.Txt_TaxNumber, "Txt_TaxNumber")
        Me.Txt_TaxNumber.Name = "Txt_TaxNumber"
        '
        'Dtp_TaxDate
        '
        resources.ApplyResources(Me.Dtp_TaxDate, "Dtp_TaxDate")
        Me.Dtp_TaxDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_TaxDate.Name = "Dtp_TaxDate"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Name = "Label7"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Name = "Label9"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.SystemColors.Window
        Me.Label3.Name = "Label3"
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
        'Frm_Company
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(GroupBox2)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_Company"
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        GroupBox2.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        CType(Me.Pic_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Btn_Add As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents Dtp_StartWorkDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Txt_Phone As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Email As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Fax As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Website As System.Windows.Forms.TextBox
    Friend WithEvents Txt_CompAddress As System.Windows.Forms.TextBox
    Friend WithEvents Txt_EnName As System.Windows.Forms.TextBox
    Friend WithEvents Txt_ArName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CB_UnderTax As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_TaxNumber As System.Windows.Forms.TextBox
    Friend WithEvents Dtp_TaxDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Btn_ClearImage As System.Windows.Forms.Button
    Friend WithEvents Pic_Logo As System.Windows.Forms.PictureBox
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Dtp_EndWork As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Dtp_StartWork As System.Windows.Forms.DateTimePicker
    Friend WithEvents Col_ID As DataGridViewTextBoxColumn
    Friend WithEvents Col_ArName As DataGridViewTextBoxColumn
    Friend WithEvents Col_EnName As DataGridViewTextBoxColumn
    Friend WithEvents Col_CompAddress As DataGridViewTextBoxColumn
    Friend WithEvents Col_Phone As DataGridViewTextBoxColumn
    Friend WithEvents Col_Fax As DataGridViewTextBoxColumn
    Friend WithEvents Col_Website As DataGridViewTextBoxColumn
    Friend WithEvents Col_Email As DataGridViewTextBoxColumn
    Friend WithEvents Col_Logo As DataGridViewTextBoxColumn
    Friend WithEvents Col_UnderTax As DataGridViewCheckBoxColumn
    Friend WithEvents Col_TaxNumber As DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxDate As DataGridViewTextBoxColumn
    Friend WithEvents Col_StartWorkDate As DataGridViewTextBoxColumn
    Friend WithEvents Col_CompanyName As DataGridViewTextBoxColumn
    Friend WithEvents Col_StartWork As DataGridViewTextBoxColumn
    Friend WithEvents Col_EndWork As DataGridViewTextBoxColumn
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel7 As Panel
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel8 As Panel
    Friend WithEvents Lbl_ErrArName As Label
    Friend WithEvents Panel9 As Panel
    Friend WithEvents Btn_CloseSol As Button
End Class
