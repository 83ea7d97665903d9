<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Branches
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Branches))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CompanyID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CompanyName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_MainID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ArName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Phone1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Phone2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Fax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Address1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Notes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ServerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DBName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_IsMaster = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_DBPassword = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Txt_Address1 = New System.Windows.Forms.TextBox()
        Me.Txt_Notes = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txt_Fax = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Txt_Phone2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Txt_Phone1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Txt_ArName = New System.Windows.Forms.TextBox()
        Me.CB_IsMaster = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Btn_addServer = New System.Windows.Forms.Button()
        Me.Cmb_DBName = New System.Windows.Forms.ComboBox()
        Me.Cmb_ServerName = New System.Windows.Forms.ComboBox()
        Me.Txt_DBPassword = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Btn_addCompany = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Cmb_CompanyID = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.GroupBox4.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.gv_data)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'gv_data
        '
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        Me.gv_data.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_CompanyID, Me.Col_CompanyName, Me.Col_MainID, Me.Col_ArName, Me.Col_Phone1, Me.Col_Phone2, Me.Col_Fax, Me.Col_Address1, Me.Col_Notes, Me.Col_ServerName, Me.Col_DBName, Me.Col_IsMaster, Me.Col_DBPassword})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle3
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!)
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
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'Col_CompanyID
        '
        Me.Col_CompanyID.DataPropertyName = "CompanyID"
        resources.ApplyResources(Me.Col_CompanyID, "Col_CompanyID")
        Me.Col_CompanyID.Name = "Col_CompanyID"
        Me.Col_CompanyID.ReadOnly = True
        '
        'Col_CompanyName
        '
        Me.Col_CompanyName.DataPropertyName = "CompanyName"
        resources.ApplyResources(Me.Col_CompanyName, "Col_CompanyName")
        Me.Col_CompanyName.Name = "Col_CompanyName"
        Me.Col_CompanyName.ReadOnly = True
        '
        'Col_MainID
        '
        Me.Col_MainID.DataPropertyName = "MainID"
        resources.ApplyResources(Me.Col_MainID, "Col_MainID")
        Me.Col_MainID.Name = "Col_MainID"
        Me.Col_MainID.ReadOnly = True
        '
        'Col_ArName
        '
        Me.Col_ArName.DataPropertyName = "ArName"
        resources.ApplyResources(Me.Col_ArName, "Col_ArName")
        Me.Col_ArName.Name = "Col_ArName"
        Me.Col_ArName.ReadOnly = True
        '
        'Col_Phone1
        '
        Me.Col_Phone1.DataPropertyName = "Phone1"
        Me.Col_Phone1.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_Phone1, "Col_Phone1")
        Me.Col_Phone1.Name = "Col_Phone1"
        Me.Col_Phone1.ReadOnly = True
        '
        'Col_Phone2
        '
        Me.Col_Phone2.DataPropertyName = "Phone2"
        resources.ApplyResources(Me.Col_Phone2, "Col_Phone2")
        Me.Col_Phone2.Name = "Col_Phone2"
        Me.Col_Phone2.ReadOnly = True
        '
        'Col_Fax
        '
        Me.Col_Fax.DataPropertyName = "Fax"
        resources.ApplyResources(Me.Col_Fax, "Col_Fax")
        Me.Col_Fax.Name = "Col_Fax"
        Me.Col_Fax.ReadOnly = True
        '
        'Col_Address1
        '
        Me.Col_Address1.DataPropertyName = "Address1"
        resources.ApplyResources(Me.Col_Address1, "Col_Address1")
        Me.Col_Address1.Name = "Col_Address1"
        Me.Col_Address1.ReadOnly = True
        '
        'Col_Notes
        '
        Me.Col_Notes.DataPropertyName = "Notes"
        resources.ApplyResources(Me.Col_Notes, "Col_Notes")
        Me.Col_Notes.Name = "Col_Notes"
        Me.Col_Notes.ReadOnly = True
        '
        'Col_ServerName
        '
        Me.Col_ServerName.DataPropertyName = "ServerName"
        resources.ApplyResources(Me.Col_ServerName, "Col_ServerName")
        Me.Col_ServerName.Name = "Col_ServerName"
        Me.Col_ServerName.ReadOnly = True
        '
        'Col_DBName
        '
        Me.Col_DBName.DataPropertyName = "DBName"
        resources.ApplyResources(Me.Col_DBName, "Col_DBName")
        Me.Col_DBName.Name = "Col_DBName"
        Me.Col_DBName.ReadOnly = True
        '
        'Col_IsMaster
        '
        Me.Col_IsMaster.DataPropertyName = "IsMaster"
        resources.ApplyResources(Me.Col_IsMaster, "Col_IsMaster")
        Me.Col_IsMaster.Name = "Col_IsMaster"
        Me.Col_IsMaster.ReadOnly = True
        '
        'Col_DBPassword
        '
        Me.Col_DBPassword.DataPropertyName = "DBPassword"
        resources.ApplyResources(Me.Col_DBPassword, "Col_DBPassword")
        Me.Col_DBPassword.Name = "Col_DBPassword"
        Me.Col_DBPassword.ReadOnly = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Indigo
        Me.Label10.ForeColor = System.Drawing.SystemColors.Window
        Me.Label10.Name = "Label10"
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
        'miniToolStrip
        '
        resources.ApplyResources(Me.miniToolStrip, "miniToolStrip")
        Me.miniToolStrip.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.Name = "miniToolStrip"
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
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Txt_Address1
        '
        resources.ApplyResources(Me.Txt_Address1, "Txt_Address1")
        Me.Txt_Address1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Address1.Name = "Txt_Address1"
        '
        'Txt_Notes
        '
        resources.ApplyResources(Me.Txt_Notes, "Txt_Notes")
        Me.Txt_Notes.Name = "Txt_Notes"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Txt_Fax
        '
        resources.ApplyResources(Me.Txt_Fax, "Txt_Fax")
        Me.Txt_Fax.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Fax.Name = "Txt_Fax"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Txt_Phone2
        '
        resources.ApplyResources(Me.Txt_Phone2, "Txt_Phone2")
        Me.Txt_Phone2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Phone2.Name = "Txt_Phone2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Txt_Phone1
        '
        resources.ApplyResources(Me.Txt_Phone1, "Txt_Phone1")
        Me.Txt_Phone1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Phone1.Name = "Txt_Phone1"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Txt_ArName
        '
        resources.ApplyResources(Me.Txt_ArName, "Txt_ArName")
        Me.Txt_ArName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ArName.Name = "Txt_ArName"
        '
        'CB_IsMaster
        '
        resources.ApplyResources(Me.CB_IsMaster, "CB_IsMaster")
        Me.CB_IsMaster.Name = "CB_IsMaster"
        Me.CB_IsMaster.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.ForeColor = System.Drawing.Color.Red
        Me.Label14.Name = "Label14"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.Panel6)
        Me.GroupBox1.Controls.Add(Me.Btn_addServer)
        Me.GroupBox1.Controls.Add(Me.Cmb_DBName)
        Me.GroupBox1.Controls.Add(Me.Cmb_ServerName)
        Me.GroupBox1.Controls.Add(Me.Txt_DBPassword)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Panel6
        '
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel6.Name = "Panel6"
        '
        'Btn_addServer
        '
        resources.ApplyResources(Me.Btn_addServer, "Btn_addServer")
        Me.Btn_addServer.Image = My.Resources.Resources.addbutton
        Me.Btn_addServer.Name = "Btn_addServer"
        Me.Btn_addServer.UseVisualStyleBackColor = True
        '
        'Cmb_DBName
        '
        resources.ApplyResources(Me.Cmb_DBName, "Cmb_DBName")
        Me.Cmb_DBName.FormattingEnabled = True
        Me.Cmb_DBName.Name = "Cmb_DBName"
        '
        'Cmb_ServerName
        '
        resources.ApplyResources(Me.Cmb_ServerName, "Cmb_ServerName")
        Me.Cmb_ServerName.FormattingEnabled = True
        Me.Cmb_ServerName.Name = "Cmb_ServerName"
        '
        'Txt_DBPassword
        '
        resources.ApplyResources(Me.Txt_DBPassword, "Txt_DBPassword")
        Me.Txt_DBPassword.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_DBPassword.Name = "Txt_DBPassword"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Btn_addCompany
        '
        resources.ApplyResources(Me.Btn_addCompany, "Btn_addCompany")
        Me.Btn_addCompany.Image = My.Resources.Resources.addbutton
        Me.Btn_addCompany.Name = "Btn_addCompany"
        Me.Btn_addCompany.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Name = "Label9"
        '
        'Cmb_CompanyID
        '
        resources.ApplyResources(Me.Cmb_CompanyID, "Cmb_CompanyID")
        Me.Cmb_CompanyID.FormattingEnabled = True
        Me.Cmb_CompanyID.Name = "Cmb_CompanyID"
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
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel3.Name = "Panel3"
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel4.Name = "Panel4"
        '
        'Panel5
        '
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel5.Name = "Panel5"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.Panel5)
        Me.GroupBox2.Controls.Add(Me.Panel4)
        Me.GroupBox2.Controls.Add(Me.Panel3)
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.Cmb_CompanyID)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Btn_addCompany)
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.CB_IsMaster)
        Me.GroupBox2.Controls.Add(Me.Txt_ArName)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Txt_Phone1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Txt_Phone2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Txt_Fax)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Txt_Notes)
        Me.GroupBox2.Controls.Add(Me.Txt_Address1)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.ToolStrip1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Add, Me.ToolStripLabel1, Me.Btn_Edit, Me.ToolStripLabel2, Me.Btn_Delete, Me.ToolStripLabel3, Me.Btn_Refresh})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'Frm_Branches
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label10)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_Branches"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents Col_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CompanyID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CompanyName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_MainID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ArName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Phone1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Phone2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Fax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Address1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Notes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ServerName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_DBName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_IsMaster As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col_DBPassword As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Btn_CloseSol As System.Windows.Forms.Button
    Friend WithEvents miniToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents Btn_Add As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Txt_Address1 As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Notes As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Txt_Fax As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Txt_Phone2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Txt_Phone1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Txt_ArName As System.Windows.Forms.TextBox
    Friend WithEvents CB_IsMaster As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Btn_addServer As System.Windows.Forms.Button
    Friend WithEvents Cmb_DBName As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_ServerName As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_DBPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Btn_addCompany As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Cmb_CompanyID As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
End Class
