Partial Class Frm_Users
    Inherits PointOfSale_System.Frm_Design

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Users))
        Me.TV_Users = New System.Windows.Forms.TreeView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Cmb_HoldID = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Cmb_UserType = New System.Windows.Forms.ComboBox()
        Me.Lbl_Branch = New System.Windows.Forms.Label()
        Me.Cmb_Branch = New System.Windows.Forms.ComboBox()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Pic_UserImg = New System.Windows.Forms.PictureBox()
        Me.Btn_ClearImage = New System.Windows.Forms.Button()
        Me.btn_test = New System.Windows.Forms.Button()
        Me.Btn_TextColor = New System.Windows.Forms.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_TextColor = New System.Windows.Forms.TextBox()
        Me.Btn_Color = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CB_IsActive = New System.Windows.Forms.CheckBox()
        Me.Cmb_UserGroup = New System.Windows.Forms.ComboBox()
        Me.Cmb_ShiftWorkID = New System.Windows.Forms.ComboBox()
        Me.Cmb_UserLanguage = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Dtp_HiredDate = New System.Windows.Forms.DateTimePicker()
        Me.Txt_CardNo = New System.Windows.Forms.TextBox()
        Me.txt_Color = New System.Windows.Forms.TextBox()
        Me.Txt_UserFullName = New System.Windows.Forms.TextBox()
        Me.Txt_PhoneNo = New System.Windows.Forms.TextBox()
        Me.Txt_UserPass = New System.Windows.Forms.TextBox()
        Me.Txt_UserName = New System.Windows.Forms.TextBox()
        Me.Btn_addusergroup = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ND_OpenBalVal = New NumberBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ND_DiscountLimitVal = New NumberBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ND_DiscountLimit = New NumberBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Txt_Hold = New System.Windows.Forms.TextBox()
        Me.Cb_AllowHold = New System.Windows.Forms.CheckBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Txt_OpenCash = New System.Windows.Forms.TextBox()
        Me.Cb_AllowOpenCash = New System.Windows.Forms.CheckBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Txt_ExitSys = New System.Windows.Forms.TextBox()
        Me.Cb_AllowExitSys = New System.Windows.Forms.CheckBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Txt_ItemsPassword = New System.Windows.Forms.TextBox()
        Me.Cb_AllowItemsPassword = New System.Windows.Forms.CheckBox()
        Me.Cb_OpenDrawer = New System.Windows.Forms.CheckBox()
        Me.Cb_ChangePermissions = New System.Windows.Forms.CheckBox()
        Me.Cb_SelectAll = New System.Windows.Forms.CheckBox()
        Me.Cb_UpdateUsersPass = New System.Windows.Forms.CheckBox()
        Me.Cb_UpdateBills = New System.Windows.Forms.CheckBox()
        Me.Cb_PrintBills = New System.Windows.Forms.CheckBox()
        Me.Cb_PrintSalesReport = New System.Windows.Forms.CheckBox()
        Me.Cb_ChangeSalePrice = New System.Windows.Forms.CheckBox()
        Me.Cb_AllowRetrieve = New System.Windows.Forms.CheckBox()
        Me.Cb_ChangeinBillsSum = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Btn_SaveUpdate = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Cmb_GroupUserID = New System.Windows.Forms.ComboBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Dim GroupBox2 As System.Windows.Forms.GroupBox
        GroupBox2 = New System.Windows.Forms.GroupBox()
        GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel12.SuspendLayout()
        CType(Me.Pic_UserImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.ND_OpenBalVal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ND_DiscountLimitVal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ND_DiscountLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox2
        '
        GroupBox2.Controls.Add(Me.TV_Users)
        resources.ApplyResources(GroupBox2, "GroupBox2")
        GroupBox2.Name = "GroupBox2"
        GroupBox2.TabStop = False
        '
        'TV_Users
        '
        resources.ApplyResources(Me.TV_Users, "TV_Users")
        Me.TV_Users.Name = "TV_Users"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ToolStrip1)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Cmb_HoldID)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Cmb_UserType)
        Me.GroupBox3.Controls.Add(Me.Lbl_Branch)
        Me.GroupBox3.Controls.Add(Me.Cmb_Branch)
        Me.GroupBox3.Controls.Add(Me.Panel12)
        Me.GroupBox3.Controls.Add(Me.btn_test)
        Me.GroupBox3.Controls.Add(Me.Btn_TextColor)
        Me.GroupBox3.Controls.Add(Me.Panel7)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.txt_TextColor)
        Me.GroupBox3.Controls.Add(Me.Btn_Color)
        Me.GroupBox3.Controls.Add(Me.Panel5)
        Me.GroupBox3.Controls.Add(Me.Panel4)
        Me.GroupBox3.Controls.Add(Me.Panel6)
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Controls.Add(Me.CB_IsActive)
        Me.GroupBox3.Controls.Add(Me.Cmb_UserGroup)
        Me.GroupBox3.Controls.Add(Me.Cmb_ShiftWorkID)
        Me.GroupBox3.Controls.Add(Me.Cmb_UserLanguage)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Dtp_HiredDate)
        Me.GroupBox3.Controls.Add(Me.Txt_CardNo)
        Me.GroupBox3.Controls.Add(Me.txt_Color)
        Me.GroupBox3.Controls.Add(Me.Txt_UserFullName)
        Me.GroupBox3.Controls.Add(Me.Txt_PhoneNo)
        Me.GroupBox3.Controls.Add(Me.Txt_UserPass)
        Me.GroupBox3.Controls.Add(Me.Txt_UserName)
        Me.GroupBox3.Controls.Add(Me.Btn_addusergroup)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Cmb_HoldID
        '
        resources.ApplyResources(Me.Cmb_HoldID, "Cmb_HoldID")
        Me.Cmb_HoldID.FormattingEnabled = True
        Me.Cmb_HoldID.Items.AddRange(New Object() {resources.GetString("Cmb_HoldID.Items"), resources.GetString("Cmb_HoldID.Items1"), resources.GetString("Cmb_HoldID.Items2")})
        Me.Cmb_HoldID.Name = "Cmb_HoldID"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Cmb_UserType
        '
        resources.ApplyResources(Me.Cmb_UserType, "Cmb_UserType")
        Me.Cmb_UserType.FormattingEnabled = True
        Me.Cmb_UserType.Items.AddRange(New Object() {resources.GetString("Cmb_UserType.Items"), resources.GetString("Cmb_UserType.Items1"), resources.GetString("Cmb_UserType.Items2")})
        Me.Cmb_UserType.Name = "Cmb_UserType"
        '
        'Lbl_Branch
        '
        resources.ApplyResources(Me.Lbl_Branch, "Lbl_Branch")
        Me.Lbl_Branch.Name = "Lbl_Branch"
        '
        'Cmb_Branch
        '
        resources.ApplyResources(Me.Cmb_Branch, "Cmb_Branch")
        Me.Cmb_Branch.FormattingEnabled = True
        Me.Cmb_Branch.Name = "Cmb_Branch"
        '
        'Panel12
        '
        resources.ApplyResources(Me.Panel12, "Panel12")
        Me.Panel12.Controls.Add(Me.Pic_UserImg)
        Me.Panel12.Controls.Add(Me.Btn_ClearImage)
        Me.Panel12.Name = "Panel12"
        '
        'Pic_UserImg
        '
        Me.Pic_UserImg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Pic_UserImg, "Pic_UserImg")
        Me.Pic_UserImg.Name = "Pic_UserImg"
        Me.Pic_UserImg.TabStop = False
        '
        'Btn_ClearImage
        '
        resources.ApplyResources(Me.Btn_ClearImage, "Btn_ClearImage")
        Me.Btn_ClearImage.Name = "Btn_ClearImage"
        Me.Btn_ClearImage.UseVisualStyleBackColor = True
        '
        'btn_test
        '
        resources.ApplyResources(Me.btn_test, "btn_test")
        Me.btn_test.FlatAppearance.BorderSize = 0
        Me.btn_test.Name = "btn_test"
        Me.btn_test.UseVisualStyleBackColor = True
        '
        'Btn_TextColor
        '
        resources.ApplyResources(Me.Btn_TextColor, "Btn_TextColor")
        Me.Btn_TextColor.Name = "Btn_TextColor"
        Me.Btn_TextColor.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel7.Name = "Panel7"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'txt_TextColor
        '
        resources.ApplyResources(Me.txt_TextColor, "txt_TextColor")
        Me.txt_TextColor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_TextColor.Name = "txt_TextColor"
        '
        'Btn_Color
        '
        resources.ApplyResources(Me.Btn_Color, "Btn_Color")
        Me.Btn_Color.Name = "Btn_Color"
        Me.Btn_Color.UseVisualStyleBackColor = True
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
        'Panel6
        '
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel6.Name = "Panel6"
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
        'CB_IsActive
        '
        resources.ApplyResources(Me.CB_IsActive, "CB_IsActive")
        Me.CB_IsActive.Checked = True
        Me.CB_IsActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_IsActive.Name = "CB_IsActive"
        Me.CB_IsActive.UseVisualStyleBackColor = True
        '
        'Cmb_UserGroup
        '
        resources.ApplyResources(Me.Cmb_UserGroup, "Cmb_UserGroup")
        Me.Cmb_UserGroup.FormattingEnabled = True
        Me.Cmb_UserGroup.Name = "Cmb_UserGroup"
        '
        'Cmb_ShiftWorkID
        '
        resources.ApplyResources(Me.Cmb_ShiftWorkID, "Cmb_ShiftWorkID")
        Me.Cmb_ShiftWorkID.FormattingEnabled = True
        Me.Cmb_ShiftWorkID.Name = "Cmb_ShiftWorkID"
        '
        'Cmb_UserLanguage
        '
        resources.ApplyResources(Me.Cmb_UserLanguage, "Cmb_UserLanguage")
        Me.Cmb_UserLanguage.FormattingEnabled = True
        Me.Cmb_UserLanguage.Name = "Cmb_UserLanguage"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Name = "Label2"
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
        'Dtp_HiredDate
        '
        resources.ApplyResources(Me.Dtp_HiredDate, "Dtp_HiredDate")
        Me.Dtp_HiredDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_HiredDate.Name = "Dtp_HiredDate"
        '
        'Txt_CardNo
        '
        resources.ApplyResources(Me.Txt_CardNo, "Txt_CardNo")
        Me.Txt_CardNo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_CardNo.Name = "Txt_CardNo"
        '
        'txt_Color
        '
        resources.ApplyResources(Me.txt_Color, "txt_Color")
        Me.txt_Color.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_Color.Name = "txt_Color"
        '
        'Txt_UserFullName
        '
        resources.ApplyResources(Me.Txt_UserFullName, "Txt_UserFullName")
        Me.Txt_UserFullName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_UserFullName.Name = "Txt_UserFullName"
        '
        'Txt_PhoneNo
        '
        resources.ApplyResources(Me.Txt_PhoneNo, "Txt_PhoneNo")
        Me.Txt_PhoneNo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_PhoneNo.Name = "Txt_PhoneNo"
        '
        'Txt_UserPass
        '
        resources.ApplyResources(Me.Txt_UserPass, "Txt_UserPass")
        Me.Txt_UserPass.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_UserPass.Name = "Txt_UserPass"
        '
        'Txt_UserName
        '
        resources.ApplyResources(Me.Txt_UserName, "Txt_UserName")
        Me.Txt_UserName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_UserName.Name = "Txt_UserName"
        '
        'Btn_addusergroup
        '
        resources.ApplyResources(Me.Btn_addusergroup, "Btn_addusergroup")
        Me.Btn_addusergroup.Image = My.Resources.Resources.addbutton
        Me.Btn_addusergroup.Name = "Btn_addusergroup"
        Me.Btn_addusergroup.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(GroupBox2)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GroupBox4)
        Me.GroupBox5.Controls.Add(Me.GroupBox7)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ND_OpenBalVal)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.ND_DiscountLimitVal)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.ND_DiscountLimit)
        Me.GroupBox4.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'ND_OpenBalVal
        '
        resources.ApplyResources(Me.ND_OpenBalVal, "ND_OpenBalVal")
        Me.ND_OpenBalVal.DecimalPlaces = 3
        Me.ND_OpenBalVal.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.ND_OpenBalVal.Name = "ND_OpenBalVal"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'ND_DiscountLimitVal
        '
        resources.ApplyResources(Me.ND_DiscountLimitVal, "ND_DiscountLimitVal")
        Me.ND_DiscountLimitVal.DecimalPlaces = 3
        Me.ND_DiscountLimitVal.Name = "ND_DiscountLimitVal"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'ND_DiscountLimit
        '
        resources.ApplyResources(Me.ND_DiscountLimit, "ND_DiscountLimit")
        Me.ND_DiscountLimit.DecimalPlaces = 3
        Me.ND_DiscountLimit.Name = "ND_DiscountLimit"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Panel11)
        Me.GroupBox7.Controls.Add(Me.Txt_Hold)
        Me.GroupBox7.Controls.Add(Me.Cb_AllowHold)
        Me.GroupBox7.Controls.Add(Me.Panel10)
        Me.GroupBox7.Controls.Add(Me.Txt_OpenCash)
        Me.GroupBox7.Controls.Add(Me.Cb_AllowOpenCash)
        Me.GroupBox7.Controls.Add(Me.Panel9)
        Me.GroupBox7.Controls.Add(Me.Txt_ExitSys)
        Me.GroupBox7.Controls.Add(Me.Cb_AllowExitSys)
        Me.GroupBox7.Controls.Add(Me.Panel8)
        Me.GroupBox7.Controls.Add(Me.Txt_ItemsPassword)
        Me.GroupBox7.Controls.Add(Me.Cb_AllowItemsPassword)
        Me.GroupBox7.Controls.Add(Me.Cb_OpenDrawer)
        Me.GroupBox7.Controls.Add(Me.Cb_ChangePermissions)
        Me.GroupBox7.Controls.Add(Me.Cb_SelectAll)
        Me.GroupBox7.Controls.Add(Me.Cb_UpdateUsersPass)
        Me.GroupBox7.Controls.Add(Me.Cb_UpdateBills)
        Me.GroupBox7.Controls.Add(Me.Cb_PrintBills)
        Me.GroupBox7.Controls.Add(Me.Cb_PrintSalesReport)
        Me.GroupBox7.Controls.Add(Me.Cb_ChangeSalePrice)
        Me.GroupBox7.Controls.Add(Me.Cb_AllowRetrieve)
        Me.GroupBox7.Controls.Add(Me.Cb_ChangeinBillsSum)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Panel11
        '
        resources.ApplyResources(Me.Panel11, "Panel11")
        Me.Panel11.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel11.Name = "Panel11"
        '
        'Txt_Hold
        '
        resources.ApplyResources(Me.Txt_Hold, "Txt_Hold")
        Me.Txt_Hold.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Hold.Name = "Txt_Hold"
        Me.Txt_Hold.UseSystemPasswordChar = True
        '
        'Cb_AllowHold
        '
        resources.ApplyResources(Me.Cb_AllowHold, "Cb_AllowHold")
        Me.Cb_AllowHold.ForeColor = System.Drawing.Color.Red
        Me.Cb_AllowHold.Name = "Cb_AllowHold"
        Me.Cb_AllowHold.UseVisualStyleBackColor = True
        '
        'Panel10
        '
        resources.ApplyResources(Me.Panel10, "Panel10")
        Me.Panel10.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel10.Name = "Panel10"
        '
        'Txt_OpenCash
        '
        resources.ApplyResources(Me.Txt_OpenCash, "Txt_OpenCash")
        Me.Txt_OpenCash.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_OpenCash.Name = "Txt_OpenCash"
        Me.Txt_OpenCash.UseSystemPasswordChar = True
        '
        'Cb_AllowOpenCash
        '
        resources.ApplyResources(Me.Cb_AllowOpenCash, "Cb_AllowOpenCash")
        Me.Cb_AllowOpenCash.ForeColor = System.Drawing.Color.Red
        Me.Cb_AllowOpenCash.Name = "Cb_AllowOpenCash"
        Me.Cb_AllowOpenCash.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        resources.ApplyResources(Me.Panel9, "Panel9")
        Me.Panel9.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel9.Name = "Panel9"
        '
        'Txt_ExitSys
        '
        resources.ApplyResources(Me.Txt_ExitSys, "Txt_ExitSys")
        Me.Txt_ExitSys.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ExitSys.Name = "Txt_ExitSys"
        Me.Txt_ExitSys.UseSystemPasswordChar = True
        '
        'Cb_AllowExitSys
        '
        resources.ApplyResources(Me.Cb_AllowExitSys, "Cb_AllowExitSys")
        Me.Cb_AllowExitSys.ForeColor = System.Drawing.Color.Red
        Me.Cb_AllowExitSys.Name = "Cb_AllowExitSys"
        Me.Cb_AllowExitSys.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        resources.ApplyResources(Me.Panel8, "Panel8")
        Me.Panel8.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel8.Name = "Panel8"
        '
        'Txt_ItemsPassword
        '
        resources.ApplyResources(Me.Txt_ItemsPassword, "Txt_ItemsPassword")
        Me.Txt_ItemsPassword.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ItemsPassword.Name = "Txt_ItemsPassword"
        Me.Txt_ItemsPassword.UseSystemPasswordChar = True
        '
        'Cb_AllowItemsPassword
        '
        resources.ApplyResources(Me.Cb_AllowItemsPassword, "Cb_AllowItemsPassword")
        Me.Cb_AllowItemsPassword.ForeColor = System.Drawing.Color.Red
        Me.Cb_AllowItemsPassword.Name = "Cb_AllowItemsPassword"
        Me.Cb_AllowItemsPassword.UseVisualStyleBackColor = True
        '
        'Cb_OpenDrawer
        '
        resources.ApplyResources(Me.Cb_OpenDrawer, "Cb_OpenDrawer")
        Me.Cb_OpenDrawer.Name = "Cb_OpenDrawer"
        Me.Cb_OpenDrawer.UseVisualStyleBackColor = True
        '
        'Cb_ChangePermissions
        '
        resources.ApplyResources(Me.Cb_ChangePermissions, "Cb_ChangePermissions")
        Me.Cb_ChangePermissions.Name = "Cb_ChangePermissions"
        Me.Cb_ChangePermissions.UseVisualStyleBackColor = True
        '
        'Cb_SelectAll
        '
        resources.ApplyResources(Me.Cb_SelectAll, "Cb_SelectAll")
        Me.Cb_SelectAll.Name = "Cb_SelectAll"
        Me.Cb_SelectAll.UseVisualStyleBackColor = True
        '
        'Cb_UpdateUsersPass
        '
        resources.ApplyResources(Me.Cb_UpdateUsersPass, "Cb_UpdateUsersPass")
        Me.Cb_UpdateUsersPass.Name = "Cb_UpdateUsersPass"
        Me.Cb_UpdateUsersPass.UseVisualStyleBackColor = True
        '
        'Cb_UpdateBills
        '
        resources.ApplyResources(Me.Cb_UpdateBills, "Cb_UpdateBills")
        Me.Cb_UpdateBills.Name = "Cb_UpdateBills"
        Me.Cb_UpdateBills.UseVisualStyleBackColor = True
        '
        'Cb_PrintBills
        '
        resources.ApplyResources(Me.Cb_PrintBills, "Cb_PrintBills")
        Me.Cb_PrintBills.Name = "Cb_PrintBills"
        Me.Cb_PrintBills.UseVisualStyleBackColor = True
        '
        'Cb_PrintSalesReport
        '
        resources.ApplyResources(Me.Cb_PrintSalesReport, "Cb_PrintSalesReport")
        Me.Cb_PrintSalesReport.Name = "Cb_PrintSalesReport"
        Me.Cb_PrintSalesReport.UseVisualStyleBackColor = True
        '
        'Cb_ChangeSalePrice
        '
        resources.ApplyResources(Me.Cb_ChangeSalePrice, "Cb_ChangeSalePrice")
        Me.Cb_ChangeSalePrice.Name = "Cb_ChangeSalePrice"
        Me.Cb_ChangeSalePrice.UseVisualStyleBackColor = True
        '
        'Cb_AllowRetrieve
        '
        resources.ApplyResources(Me.Cb_AllowRetrieve, "Cb_AllowRetrieve")
        Me.Cb_AllowRetrieve.Name = "Cb_AllowRetrieve"
        Me.Cb_AllowRetrieve.UseVisualStyleBackColor = True
        '
        'Cb_ChangeinBillsSum
        '
        resources.ApplyResources(Me.Cb_ChangeinBillsSum, "Cb_ChangeinBillsSum")
        Me.Cb_ChangeinBillsSum.Name = "Cb_ChangeinBillsSum"
        Me.Cb_ChangeinBillsSum.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.Btn_SaveUpdate)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.Cmb_GroupUserID)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'Label11
        '
        Me.Label11.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Btn_SaveUpdate
        '
        resources.ApplyResources(Me.Btn_SaveUpdate, "Btn_SaveUpdate")
        Me.Btn_SaveUpdate.BackColor = System.Drawing.Color.White
        Me.Btn_SaveUpdate.Image = My.Resources.Resources.download1
        Me.Btn_SaveUpdate.Name = "Btn_SaveUpdate"
        Me.Btn_SaveUpdate.UseVisualStyleBackColor = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Name = "Label7"
        '
        'Cmb_GroupUserID
        '
        resources.ApplyResources(Me.Cmb_GroupUserID, "Cmb_GroupUserID")
        Me.Cmb_GroupUserID.FormattingEnabled = True
        Me.Cmb_GroupUserID.Name = "Cmb_GroupUserID"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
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
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ForeColor = System.Drawing.SystemColors.Window
        Me.Label12.Name = "Label12"
        '
        'Frm_Users
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.Label12)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_Users"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        CType(Me.Pic_UserImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.ND_OpenBalVal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ND_DiscountLimitVal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ND_DiscountLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
