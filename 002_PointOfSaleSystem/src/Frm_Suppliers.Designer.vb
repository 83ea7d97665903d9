<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Suppliers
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Suppliers))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Cmb_GroupID = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txt_SuppName = New System.Windows.Forms.TextBox()
        Me.Btn_addSuppliergroup = New System.Windows.Forms.Button()
        Me.Txt_Phone1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Txt_Address = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Txt_Phone2 = New System.Windows.Forms.TextBox()
        Me.Txt_Fax = New System.Windows.Forms.TextBox()
        Me.Txt_Email = New System.Windows.Forms.TextBox()
        Me.Txt_PersonName = New System.Windows.Forms.TextBox()
        Me.Txt_Notes = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_MainID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SuppName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PersonName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Phone1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Phone2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Fax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Address = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_RegisterDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Notes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Email = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Dtp_RegisterDate = New System.Windows.Forms.DateTimePicker()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'Cmb_GroupID
        '
        resources.ApplyResources(Me.Cmb_GroupID, "Cmb_GroupID")
        Me.Cmb_GroupID.FormattingEnabled = true
        Me.Cmb_GroupID.Name = "Cmb_GroupID"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.ForeColor = System.Drawing.Color.Red
        Me.Label14.Name = "Label14"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Name = "Label1"
        '
        'Txt_SuppName
        '
        resources.ApplyResources(Me.Txt_SuppName, "Txt_SuppName")
        Me.Txt_SuppName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_SuppName.Name = "Txt_SuppName"
        '
        'Btn_addSuppliergroup
        '
        resources.ApplyResources(Me.Btn_addSuppliergroup, "Btn_addSuppliergroup")
        Me.Btn_addSuppliergroup.Image = My.Resources.Resources.addbutton
        Me.Btn_addSuppliergroup.Name = "Btn_addSuppliergroup"
        Me.Btn_addSuppliergroup.UseVisualStyleBackColor = true
        '
        'Txt_Phone1
        '
        resources.ApplyResources(Me.Txt_Phone1, "Txt_Phone1")
        Me.Txt_Phone1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Phone1.Name = "Txt_Phone1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Txt_Address
        '
        resources.ApplyResources(Me.Txt_Address, "Txt_Address")
        Me.Txt_Address.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Address.Name = "Txt_Address"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Name = "Label5"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Name = "Label11"
        '
        'Txt_Phone2
        '
        resources.ApplyResources(Me.Txt_Phone2, "Txt_Phone2")
        Me.Txt_Phone2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Phone2.Name = "Txt_Phone2"
        '
        'Txt_Fax
        '
        resources.ApplyResources(Me.Txt_Fax, "Txt_Fax")
        Me.Txt_Fax.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Fax.Name = "Txt_Fax"
        '
        'Txt_Email
        '
        resources.ApplyResources(Me.Txt_Email, "Txt_Email")
        Me.Txt_Email.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Email.Name = "Txt_Email"
        '
        'Txt_PersonName
        '
        resources.ApplyResources(Me.Txt_PersonName, "Txt_PersonName")
        Me.Txt_PersonName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_PersonName.Name = "Txt_PersonName"
        '
        'Txt_Notes
        '
        resources.ApplyResources(Me.Txt_Notes, "Txt_Notes")
        Me.Txt_Notes.Name = "Txt_Notes"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ButtonHighlight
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
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        '
        'Btn_Edit
        '
        resources.ApplyResources(Me.Btn_Edit, "Btn_Edit")
        Me.Btn_Edit.Image = My.Resources.Resources.edit
        Me.Btn_Edit.Name = "Btn_Edit"
        '
        'ToolStripLabel2
        '
        resources.ApplyResources(Me.ToolStripLabel2, "ToolStripLabel2")
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        '
        'Btn_Delete
        '
        resources.ApplyResources(Me.Btn_Delete, "Btn_Delete")
        Me.Btn_Delete.Image = My.Resources.Resources.delete
        Me.Btn_Delete.Name = "Btn_Delete"
        '
        'ToolStripLabel3
        '
        resources.ApplyResources(Me.ToolStripLabel3, "ToolStripLabel3")
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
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
        Me.GroupBox4.Controls.Add(Me.gv_data)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = false
        '
        'gv_data
        '
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.AllowUserToAddRows = false
        Me.gv_data.AllowUserToDeleteRows = false
        Me.gv_data.AllowUserToResizeColumns = false
        Me.gv_data.AllowUserToResizeRows = false
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Times New Roman", 10!, System.Drawing.FontStyle.Bold)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 10!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_GroupName, Me.Col_GroupID, Me.Col_MainID, Me.Col_SuppName, Me.Col_PersonName, Me.Col_Phone1, Me.Col_Phone2, Me.Col_Fax, Me.Col_Address, Me.Col_RegisterDate, Me.Col_Notes, Me.Col_Email})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 10!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle2
        Me.gv_data.EnableHeadersVisualStyles = false
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = false
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = true
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Times New Roman", 10!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.gv_data.RowHeadersVisible = false
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = true
        '
        'Col_GroupName
        '
        Me.Col_GroupName.DataPropertyName = "GroupName"
        resources.ApplyResources(Me.Col_GroupName, "Col_GroupName")
        Me.Col_GroupName.Name = "Col_GroupName"
        Me.Col_GroupName.ReadOnly = true
        '
        'Col_GroupID
        '
        Me.Col_GroupID.DataPropertyName = "GroupID"
        resources.ApplyResources(Me.Col_GroupID, "Col_GroupID")
        Me.Col_GroupID.Name = "Col_GroupID"
        Me.Col_GroupID.ReadOnly = true
        '
        'Col_MainID
        '
        Me.Col_MainID.DataPropertyName = "MainID"
        resources.ApplyResources(Me.Col_MainID, "Col_MainID")
        Me.Col_MainID.Name = "Col_MainID"
        Me.Col_MainID.ReadOnly = true
        '
        'Col_SuppName
        '
        Me.Col_SuppName.DataPropertyName = "SuppName"
        resources.ApplyResources(Me.Col_SuppName, "Col_SuppName")
        Me.Col_SuppName.Name = "Col_SuppName"
        Me.Col_SuppName.ReadOnly = true
        '
        'Col_PersonName
        '
        Me.Col_PersonName.DataPropertyName = "PersonName"
        resources.ApplyResources(Me.Col_PersonName, "Col_PersonName")
        Me.Col_PersonName.Name = "Col_PersonName"
        Me.Col_PersonName.ReadOnly = true
        '
        'Col_Phone1
        '
        Me.Col_Phone1.DataPropertyName = "Phone1"
        Me.Col_Phone1.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_Phone1, "Col_Phone1")
        Me.Col_Phone1.Name = "Col_Phone1"
        Me.Col_Phone1.ReadOnly = true
        '
        'Col_Phone2
        '
        Me.Col_Phone2.DataPropertyName = "Phone2"
        resources.ApplyResources(Me.Col_Phone2, "Col_Phone2")
        Me.Col_Phone2.Name = "Col_Phone2"
        Me.Col_Phone2.ReadOnly = true
        '
        'Col_Fax
        '
        Me.Col_Fax.DataPropertyName = "Fax"
        resources.ApplyResources(Me.Col_Fax, "Col_Fax")
        Me.Col_Fax.Name = "Col_Fax"
        Me.Col_Fax.ReadOnly = true
        '
        'Col_Address
        '
        Me.Col_Address.DataPropertyName = "Address"
        resources.ApplyResources(Me.Col_Address, "Col_Address")
        Me.Col_Address.Name = "Col_Address"
        Me.Col_Address.ReadOnly = true
        '
        'Col_RegisterDate
        '
        Me.Col_RegisterDate.DataPropertyName = "RegisterDate"
        DataGridViewCellStyle3.Format = "d"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.Col_RegisterDate.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.Col_RegisterDate, "Col_RegisterDate")
        Me.Col_RegisterDate.Name = "Col_RegisterDate"
        Me.Col_RegisterDate.ReadOnly = true
        '
        'Col_Notes
        '
        Me.Col_Notes.DataPropertyName = "Notes"
        resources.ApplyResources(Me.Col_Notes, "Col_Notes")
        Me.Col_Notes.Name = "Col_Notes"
        Me.Col_Notes.ReadOnly = true
        '
        'Col_Email
        '
        Me.Col_Email.DataPropertyName = "Email"
        resources.ApplyResources(Me.Col_Email, "Col_Email")
        Me.Col_Email.Name = "Col_Email"
        Me.Col_Email.ReadOnly = true
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.Panel7)
        Me.GroupBox1.Controls.Add(Me.Panel6)
        Me.GroupBox1.Controls.Add(Me.Panel5)
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.ToolStrip1)
        Me.GroupBox1.Controls.Add(Me.Dtp_RegisterDate)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Txt_Phone2)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Btn_addSuppliergroup)
        Me.GroupBox1.Controls.Add(Me.Txt_Notes)
        Me.GroupBox1.Controls.Add(Me.Txt_SuppName)
        Me.GroupBox1.Controls.Add(Me.Txt_PersonName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Txt_Email)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Txt_Fax)
        Me.GroupBox1.Controls.Add(Me.Txt_Phone1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Txt_Address)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Cmb_GroupID)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = false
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
        'Dtp_RegisterDate
        '
        resources.ApplyResources(Me.Dtp_RegisterDate, "Dtp_RegisterDate")
        Me.Dtp_RegisterDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_RegisterDate.Name = "Dtp_RegisterDate"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.BackColor = System.Drawing.Color.Indigo
        Me.Label16.ForeColor = System.Drawing.SystemColors.Window
        Me.Label16.Name = "Label16"
        '
        'Btn_CloseSol
        '
        resources.ApplyResources(Me.Btn_CloseSol, "Btn_CloseSol")
        Me.Btn_CloseSol.AutoEllipsis = true
        Me.Btn_CloseSol.BackColor = System.Drawing.Color.Transparent
        Me.Btn_CloseSol.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_CloseSol.FlatAppearance.BorderSize = 0
        Me.Btn_CloseSol.ForeColor = System.Drawing.Color.White
        Me.Btn_CloseSol.Name = "Btn_CloseSol"
        Me.Btn_CloseSol.UseVisualStyleBackColor = false
        '
        'Frm_Suppliers
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = false
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label16)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = false
        Me.Name = "Frm_Suppliers"
        Me.Controls.SetChildIndex(Me.Label16, 0)
        Me.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.ToolStrip1.ResumeLayout(false)
        Me.ToolStrip1.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents Cmb_GroupID As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Txt_SuppName As System.Windows.Forms.TextBox
    Friend WithEvents Btn_addSuppliergroup As System.Windows.Forms.Button
    Friend WithEvents Txt_Phone1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Txt_Address As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Txt_Phone2 As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Fax As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Email As System.Windows.Forms.TextBox
    Friend WithEvents Txt_PersonName As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Notes As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Btn_Add As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Dtp_RegisterDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Col_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_MainID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SuppName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PersonName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Phone1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Phone2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Fax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Address As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_RegisterDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Notes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Email As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Btn_CloseSol As System.Windows.Forms.Button
End Class
